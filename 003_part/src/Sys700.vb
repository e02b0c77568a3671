' Starts Internet Explorer from a shared handler that takes no parameters.
Imports SoltaTroV5R2_Lib.DataTableExtensions
Imports SoltaTroV5R2_DB
Imports System.Data.SqlClient

Public Class Sys700


    Public Shared Sub Infomation_Click()
        Dim cBrowser As String = String.Empty
        cBrowser = ""
        ' cBrowser is empty, so IEXPLORE.EXE starts without a URL argument.
        System.Diagnostics.Process.Start("IEXPLORE.EXE", cBrowser)
    End Sub

End Class

Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D

#Region ""

''' <summary>
''' Each picture box loads its image from this class's resources by name.
''' </summary>
Public Class SelabelData

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
#End Region

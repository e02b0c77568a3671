Imports System.Data.SqlClient

Partial Public Module JboxV5R2_Init

    ''' <summary>
    ''' Brings m18_authoperate up to the layout in SoltatroV2R2_DbDef.TblSqlDef: every column the
    ''' definition lists and the table lacks is added with its definition's type and default, so
    ''' an older database gets the newer operator flags (counters, system and search flags) that
    ''' the login reads.
    ''' </summary>
    Private Sub mod_00001_m18_authoperate(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)
        Dim SQL_Com As SqlCommand
        Dim inTable As Boolean = False
        Dim col_def As String
        Dim col_name As String

        ststus_msg.Text = msg
        Application.DoEvents()

        For Each line As String In SoltatroV2R2_DbDef.TblSqlDef
            If line.StartsWith("CREATE TABLE m18_authoperate(") Then
                inTable = True
                Continue For
            End If
            If Not inTable Then Continue For
            col_def = line
            If col_def.IndexOf("--") >= 0 Then col_def = col_def.Substring(0, col_def.IndexOf("--"))
            col_def = col_def.Trim
            If col_def.Length = 0 Then Continue For
            ' The last column line closes the CREATE TABLE with ")".
            Dim last As Boolean = col_def.Length - col_def.Replace(")", "").Length > col_def.Length - col_def.Replace("(", "").Length
            col_def = col_def.TrimEnd(","c)
            If last Then col_def = col_def.Substring(0, col_def.Length - 1).TrimEnd
            col_name = col_def.Split(" "c)(0)

            Try
                SQL_Com = New SqlCommand("SELECT TOP 1 " & col_name & " FROM m18_authoperate", SQL_Con)
                SQL_Com.ExecuteScalar()
                SQL_Com.Dispose()
            Catch ex As SqlException
                SQL_Com = New SqlCommand("ALTER TABLE m18_authoperate ADD " & col_def, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            End Try
            If last Then Exit For
        Next
    End Sub

End Module

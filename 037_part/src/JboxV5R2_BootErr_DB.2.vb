' A form whose Yes button drops and rebuilds database tables from a list of SQL lines, restores
' data from a file in the startup folder, then closes; No only closes.
Partial Class JboxV5R2_BootErr_DB

    ''' <summary>
    ''' Returns True once the loop ends, and any SQL or connection error is thrown rather than
    ''' returned as False. For example, ["a","b","","c","END"] runs "a" and "b" joined with CrLf as
    ''' one command and never runs "c".
    ''' </summary>
    Public Function JboxV5R2_MakeTableDB(ByVal Sql_Cons_w As String, _
                                     ByRef SqlDef As String()) As Boolean
        Dim Sql_Cons_L As System.Data.SqlClient.SqlConnection
        Dim cm As System.Data.SqlClient.SqlCommand = Nothing
        Dim Rc As Boolean
        Dim sqldef_s As String
        Dim sql_one As String
        Sql_Cons_L = New System.Data.SqlClient.SqlConnection(Sql_Cons_w)           '.net Conversion 
        Try
        Sql_Cons_L.Open()                                  '.net Conversion 
        sql_one = ""
        For Each sqldef_s In SqlDef
            ' A blank line ends a batch. Consecutive blanks send nothing because the buffer is
            ' empty.
            If sqldef_s.Length = 0 Then
                If sql_one.Length > 0 Then
                    cm = New System.Data.SqlClient.SqlCommand(sql_one, Sql_Cons_L)    '.net Conversion 
                    cm.ExecuteNonQuery()                                             '.net Conversion 
                    cm.Dispose()                                                     '.net Conversion 
                End If
                sql_one = ""
                Continue For
            End If
            ' "END" stops reading. Any unflushed text is dropped.
            If sqldef_s = "END" Then
                Exit For
            End If

            sql_one = sql_one & sqldef_s & vbCrLf
        Next
        Rc = True
        Finally
        ' This covers a command whose ExecuteNonQuery threw before its own Dispose ran.
        If cm IsNot Nothing Then cm.Dispose()
        Sql_Cons_L.Close()                                '.net Conversion 
        Sql_Cons_L.Dispose()                             '.net Conversion 
        End Try

        Return Rc
    End Function

    Private Sub bt_Yes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Yes.Click
        ' The steps run in order: drop, recreate from the same definition list, then restore the
        ' data.
        CreateNewDB.JboxV5R2_DropTableDB(Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
        JboxV5R2_MakeTableDB(Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
        JboxV5R2_Backup.DbRestoreData(Application.StartupPath & "\jboxV5R2_R2.29_NullDB.jzp", RestoreStatusTtl_w, RestoreStatusMsg_w)
        Me.Close()
    End Sub

    Private Sub bt_No_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_No.Click
        Me.Close()
    End Sub

End Class

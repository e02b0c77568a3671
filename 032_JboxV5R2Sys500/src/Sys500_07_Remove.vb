' A maintenance form that deletes user and circulation data from the SQL Server database. Three
' check boxes choose the jobs, and the run button is shown only while at least one is ticked.
' RemoveGo runs the chosen jobs in a fixed order: invalid users, then graduated users, then all
' lending data. Each job opens and closes its own connection and reports failure through the
' shared ResNg flag. Clearing the lending data also recounts the per-title totals in j23_book5 on
' the same open connection.
Partial Public Class Sys500_07_Remove

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Failure flag shared by the three delete jobs. RemoveGo resets it before each run and reads
    ''' it after all chosen jobs finish, so one failure keeps the form open even if later jobs
    ''' succeed.
    ''' </summary>
    Dim ResNg As Boolean = False

#Region " 削除 "
    ''' <summary>
    ''' Hides the run button, rather than disabling it, whenever no deletion is ticked. The three
    ''' CheckedChanged handlers call this so the button follows every tick change.
    ''' </summary>
    Private Sub CheckExecBt()
        Dim EnableBtExec As Boolean = False
        If ck_Valid.Checked Then EnableBtExec = True
        If ck_grad.Checked Then EnableBtExec = True
        If ck_lend.Checked Then EnableBtExec = True
        bt_RemoveGo.Visible = EnableBtExec
    End Sub

    Private Sub ck_Valid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_Valid.CheckedChanged
        CheckExecBt()
    End Sub

    Private Sub ck_grad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_grad.CheckedChanged
        CheckExecBt()
    End Sub

    Private Sub ck_lend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_lend.CheckedChanged
        CheckExecBt()
    End Sub

    ''' <summary>
    ''' Deletes users whose valid flag is nonzero, then removes lending, return and reservation rows
    ''' left without a user. The users must go first, because the later statements find orphans by a
    ''' LEFT JOIN that yields NULL only once the user row is gone.
    ''' </summary>
    Private Sub Remove_Valid()
        Dim SQLcmd As System.Data.SqlClient.SqlCommand
        Dim WK_SQL As String
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        Try
            SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            ' Any nonzero flag counts as a mark for deletion, negative values included.
            WK_SQL = "DELETE FROM m22_user    WHERE m22_validflg <> 0"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            ' The LEFT JOIN keeps every lending row and leaves m22_code NULL where no user
            ' matches. For example, if user 5 was just deleted, a d01_lend row with d01_m22_code=5
            ' gets NULL and is removed. Rows that pointed to users missing before this run are
            ' removed too.
            WK_SQL = "DELETE FROM d01_lend    FROM d01_lend    LEFT JOIN m22_user ON d01_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d02_return  FROM d02_return  LEFT JOIN m22_user ON d02_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d03_reserve FROM d03_reserve LEFT JOIN m22_user ON d03_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
        Catch ex As Exception
            ResNg = True
            MessageBox.Show("処理中にエラーが発生しました。もう一度実行して下さい。", "実行エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Closing is kept in its own Try so that an error while closing is ignored and never shows
        ' a second message.
        Try
            SQL_Con.Close()
            SQL_Con.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Remove_Valid, but selects users by the graduation flag instead of the valid
    ''' flag.
    ''' </summary>
    Private Sub Remove_grad()
        Dim SQLcmd As System.Data.SqlClient.SqlCommand
        Dim WK_SQL As String
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        Try
            SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            WK_SQL = "DELETE FROM m22_user    WHERE m22_graduationflg <> 0"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d01_lend    FROM d01_lend    LEFT JOIN m22_user ON d01_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d02_return  FROM d02_return  LEFT JOIN m22_user ON d02_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d03_reserve FROM d03_reserve LEFT JOIN m22_user ON d03_m22_code=m22_code WHERE m22_code IS NULL"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
        Catch ex As Exception
            ResNg = True
            MessageBox.Show("処理中にエラーが発生しました。もう一度実行して下さい。", "実行エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Try
            SQL_Con.Close()
            SQL_Con.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the lending, return and reservation tables, clears every collection item's lending
    ''' flag, and then recounts the title totals. The recount must run last so that it sees the
    ''' emptied tables and reset flags.
    ''' </summary>
    Private Sub Remove_lend()
        Dim SQLcmd As System.Data.SqlClient.SqlCommand
        Dim WK_SQL As String
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        Try
            SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            WK_SQL = "DELETE FROM d01_lend   "
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d02_return "
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            WK_SQL = "DELETE FROM d03_reserve"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()

            ' The greater-than test skips rows that are already 0, so only rows that actually
            ' change are written.
            WK_SQL = "UPDATE m30_collection SET m30_lendingflg=0 WHERE m30_lendingflg>0"
            SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()

            ' Runs on this same open connection. Any exception it throws is caught by the Catch
            ' below.
            mod_j23_book5(SQL_Con)

        Catch ex As Exception
            ResNg = True
            MessageBox.Show("処理中にエラーが発生しました。もう一度実行して下さい。", "実行エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Try
            SQL_Con.Close()
            SQL_Con.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes ten stored counts in j23_book5 from m30_collection and d03_reserve. There are
    ''' five counts for each of the two search flags: available for lending, lent, reserved,
    ''' stopped, and stopped while lent. The caller owns the connection and must open it first. This
    ''' method neither closes it nor catches errors.
    ''' </summary>
    Private Sub mod_j23_book5(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQLcmd As System.Data.SqlClient.SqlCommand
        Dim WK_SQL As String

        ' The WHERE clause repeats the subquery so that only titles whose stored value differs are
        ' written. For example, a title with 3 matching items and a stored 5 is set to 3, while
        ' one that already stores 3 is left alone. count returns 0 when no items match, so titles
        ' without items become 0.
        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_forlend1   =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
                 "WHERE j23_bk_n_forlend1   <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        ' Lets the form process pending window messages between the long statements.
        Application.DoEvents()

        ' This matches the previous count but also requires m30_lendingflg=1. Because Remove_lend
        ' has just reset every lending flag, this count comes out 0 for every title.
        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_lend1      =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend1      <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        ' The reservation count does not filter by search flag, so reserve1 and reserve2 get the
        ' same value. After d03_reserve is emptied it is 0.
        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_reserve1   =  ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
        "WHERE j23_bk_n_reserve1   <> ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_stop1      =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_stop1      <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop1 =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend_stop1 <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg1=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        ' The second group repeats the first five counts with m30_search_flg2 in place of
        ' m30_search_flg1.
        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_forlend2   =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_forlend2   <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_lend2      =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend2      <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_reserve2   =  ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
        "WHERE j23_bk_n_reserve2   <> ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_stop2      =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )" & _
        "WHERE j23_bk_n_stop2      <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()

        WK_SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop2 =  ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
        "WHERE j23_bk_n_lend_stop2 <> ( SELECT count(m30_code) FROM m30_collection WHERE m30_search_flg2=1 AND m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )"
        SQLcmd = New System.Data.SqlClient.SqlCommand(WK_SQL, SQL_Con)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs the ticked jobs in a fixed order, and a failure in one does not stop the later ones.
    ''' The completion message appears, and the form closes, only when no job set ResNg.
    ''' </summary>
    Private Sub RemoveGo()
        ResNg = False
        If ck_Valid.Checked Then Remove_Valid()
        If ck_grad.Checked Then Remove_grad()
        If ck_lend.Checked Then Remove_lend()

        If ResNg = False Then
            MessageBox.Show("削除を完了しました。", "削除完了", MessageBoxButtons.OK, MessageBoxIcon.None)
            Me.Close()
        End If
    End Sub

    Private Sub bt_RemoveGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_RemoveGo.Click
        RemoveGo()
    End Sub
    ''' <summary>
    ''' Closes the form without deleting anything.
    ''' </summary>
    Private Sub bt_Ret_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Ret.Click
        Me.Close()
    End Sub
#End Region

End Class

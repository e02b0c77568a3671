Imports System.Data.SqlClient

''' <summary>
''' A settings form that wipes library data in bulk. A master checkbox shows a panel, and per-action
''' checkboxes show the two execute buttons. Each button asks for Yes/No confirmation, then opens a
''' connection from JboxV5R2_ConfigIO.DB_Sql_Cons and runs its routines on that one connection. The
''' user wipe runs DelCmd1_go followed by DelCmd2_go. The history wipe runs only DelCmd2_go. The
''' statements run one after another with no enclosing transaction, so an exception stops the rest
''' and leaves the earlier statements applied.
''' </summary>
Public Class Sys500_05_OptOther
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#Region "イベント処理 - ボタン"


    ''' <summary>
    ''' The deletes run synchronously on the UI thread, so closing the form never interrupts one
    ''' that is in progress.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

#End Region

#Region "データ消去機能"

    Private Sub cb_DelCmd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DelCmd.CheckedChanged
        ' The panel starts hidden. Each execute button is shown only while both this box and its
        ' own box are ticked, so a deletion needs two checks.
        If Me.cb_DelCmd.Checked = True Then
            Me.PnlDel.Visible = True
        Else
            Me.PnlDel.Visible = False
        End If
    End Sub

    Private Sub cb_DelCmd1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DelCmd1.CheckedChanged
        If Me.cb_DelCmd1.Checked = True Then
            Me.bt_DelCmd1.Visible = True
        Else
            Me.bt_DelCmd1.Visible = False
        End If
    End Sub

    Private Sub cb_DelCmd2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DelCmd2.CheckedChanged
        If Me.cb_DelCmd2.Checked = True Then
            Me.bt_DelCmd2.Visible = True
        Else
            Me.bt_DelCmd2.Visible = False
        End If
    End Sub

    '利用者全削除
    Private Sub bt_DelCmd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DelCmd1.Click
        Me.Cursor = Cursors.WaitCursor
        ' The form stays disabled until the end of this handler on both the Yes and No paths, so
        ' the button cannot be pressed again while the deletes run.
        Me.Enabled = False

        Try
            If MessageBox.Show("本当に削除しますか？", "削除確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' A fresh connection is made for each click. The inner Finally closes and disposes
                ' it even when Open or a statement throws.
                Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                Try
                    ' If Open or any statement throws, the completion message is skipped. The
                    ' outer Finally still restores the cursor and re-enables the form before the
                    ' exception leaves the handler.
                    SQL_Con.Open()
                    ' DelCmd1_go removes only m22_user rows. The DelCmd2_go call that follows is what
                    ' makes the checkbox text, "loan history also disappears", hold true.
                    DelCmd1_go(SQL_Con)
                    '整合性を保つ為に貸出履歴もクリア
                    DelCmd2_go(SQL_Con)
                Finally
                    SQL_Con.Close()
                    SQL_Con.Dispose()
                End Try
                ' The cursor is reset before the completion message so it is not shown over that
                ' dialog. The reset after End If covers the No path.
                Me.Cursor = Cursors.Default
                MsgBox("削除しました。", MsgBoxStyle.OKOnly, "完了確認")
            End If
        Finally
            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub

    '貸出履歴全削除
    Private Sub bt_DelCmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DelCmd2.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        Try
            ' Answering No skips every statement and goes straight to the outer Finally.
            If MessageBox.Show("本当に削除しますか？", "削除確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                Try
                    SQL_Con.Open()
                    ' Only the history and its flags are cleared here. The m22_user rows stay.
                    DelCmd2_go(SQL_Con)
                Finally
                    SQL_Con.Close()
                    SQL_Con.Dispose()
                End Try
                Me.Cursor = Cursors.Default
                MsgBox("削除しました。", MsgBoxStyle.OKOnly, "完了確認")
            End If
        Finally
            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub


    '選択で「データ消去機能」を使った場合、利用者をすべて削除する
    Private Sub DelCmd1_go(ByRef SQL_Con As SqlConnection)
        Dim SQL_Cmd As SqlCommand
        Dim sqlDR As SqlDataReader
        Dim SQL As String
        Dim Ret As Integer

        '利用者をすべて削除する
        SQL = "DELETE FROM m22_user   "
        ' There is no WHERE clause, so every user row is removed. The affected-row count in Ret is
        ' not checked.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub

    '貸出予約データを削除するにあたり、データの整合性をとるため、
    '一緒に貸出データと返却データもクリア
    Private Sub DelCmd2_go(ByRef SQL_Con As SqlConnection)
        Dim SQL_Cmd As SqlCommand
        Dim sqlDR As SqlDataReader
        Dim SQL As String
        Dim Ret As Integer

        '貸出履歴データをすべて削除する
        SQL = "DELETE FROM d01_lend   "
        ' The three history tables are emptied in this order: lend, return, then reserve. The flag
        ' resets that follow run after all three are empty.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '返却履歴データをすべて削除する
        SQL = "DELETE FROM d02_return "
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '貸出予約データをすべて削除する
        SQL = "DELETE FROM d03_reserve"
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '所蔵フラグ更新 貸出、予約=0
        SQL = "UPDATE m30_collection SET m30_lendingflg=0 , m30_syncflg = m30_syncflg + 1 WHERE m30_lendingflg<>0 AND m30_valid=0"
        ' Only rows with m30_valid=0 and a nonzero flag are changed, so the sync counter rises
        ' only on rows that actually change. For example, lendingflg 2 with syncflg 5 becomes 0
        ' and 6. A row already at 0, or with m30_valid other than 0, keeps its values.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE m30_collection SET m30_reserve   =0 , m30_syncflg = m30_syncflg + 1 WHERE m30_reserve   <>0 AND m30_valid=0"
        ' This is a separate statement, so a row with both lending and reserve nonzero is counted
        ' twice. For example, syncflg 5 becomes 7.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '書誌 貸出、予約、貸出中止=0
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend1     =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend1     >0"
        ' Each of the six book counters is reset by its own statement, and only where it is
        ' greater than 0. A negative count is left unchanged. A book with all six counters above 0
        ' gains 6 on j23_syncflg.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend2     =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend2     >0"
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE j23_book5 SET j23_bk_n_reserve1  =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_reserve1  >0"
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE j23_book5 SET j23_bk_n_reserve2  =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_reserve2  >0"
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop1=0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend_stop1>0"
        ' The lend-stop counters are zeroed as well, so no book stays marked as stopped once the
        ' history is cleared.
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL = "UPDATE j23_book5 SET j23_bk_n_lend_stop2=0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend_stop2>0"
        SQL_Cmd = New SqlCommand(SQL, SQL_Con)
        Ret = SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub

#End Region

End Class

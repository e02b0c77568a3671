' A Windows Forms options dialog that shows the caller's current settings and hands the user's
' choices back through GetOptVar. The parameterized constructor turns its arguments into
' radio-button states. The text encoding is kept in a string field that the two encoding buttons'
' handlers overwrite. The plan and delay day counts live in a separately built admin panel that
' new2 attaches only when the Admin_001 setting is "On". The form also has delete buttons that
' open a SQL Server connection and empty or reset catalog and lending tables.
Option Strict On


Public Class Sys300_02_OptOther
    Inherits System.Windows.Forms.Form

    '書き出し時の文字コード初期値 V2.3.0.0
    Private opt_moji_code As String = "Shift_JIS"
    Private opt_plandayDays As Integer = 7
    Private opt_delayDays As Integer = 7
    ''' <summary>
    ''' Holds the raw constructor argument; GetOptVar does not read it and instead rebuilds 0 or 1
    ''' from the radio buttons.
    ''' </summary>
    Private opt_Reserve1_res1 As Integer = 0 '0:割付なし 1:備考に割付
    Private Sys300_02_OptOther_admin_opt As Sys300_02_OptOther_admin

    ''' <summary>
    ''' Reads the designed form height first so the admin panel sits directly below the existing
    ''' controls; for example, form height 300 and panel height 120 put the panel at Y=300 and grow
    ''' the form to 420. The panel is always created, so GetOptVar can read it, but it is added and
    ''' the form enlarged only when Admin_001 is "On".
    ''' </summary>
    Private Sub new2(ByVal OptPlandayDays As Integer, OPtDelayDays As Integer)
        Dim ipoint As Integer = Me.Height
        Sys300_02_OptOther_admin_opt = New Sys300_02_OptOther_admin(OptPlandayDays, OPtDelayDays)
        Dim ipoint2 As Integer = ipoint + Sys300_02_OptOther_admin_opt.Height
        Sys300_02_OptOther_admin_opt.Location = New Drawing.Point(0, ipoint)
        If JboxV5R2_ConfigIO.ConfigVar.Admin_001 = "On" Then
            Me.Height = ipoint2
            Me.Controls.Add(Sys300_02_OptOther_admin_opt)
        End If
    End Sub

    Public Sub New(ByVal moji_code As String, ByVal FileOut_none As Boolean, ByVal FileOut_error As Boolean, ByVal FileOut_both As Boolean, ByVal Lend_Check_on As Boolean, ByVal Reserve1_res1 As Integer, ByVal OptPlandayDays As Integer, ByVal OPtDelayDays As Integer)

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        '引数チェック
        '書き出し時の文字コード初期値 V2.3.0.0
        Me.opt_moji_code = moji_code
        ' The comparison ignores case, so "UTF-8" also selects the UTF-8 button. Any other string
        ' leaves the buttons as the designer set them while the field keeps the passed value.
        If String.Compare(Me.opt_moji_code, "utf-8", True) = 0 Then
            rb_RdUTF8.Checked = True
        End If

        ' Precedence is none, then error, then both. If all three flags are False, "both" is
        ' selected.
        If FileOut_none Then
            rb_FileOut_none.Checked = True
            rb_FileOut_error.Checked = False
            rb_FileOut_both.Checked = False
        ElseIf FileOut_error Then
            rb_FileOut_none.Checked = False
            rb_FileOut_error.Checked = True
            rb_FileOut_both.Checked = False
        Else
            rb_FileOut_none.Checked = False
            rb_FileOut_error.Checked = False
            rb_FileOut_both.Checked = True
        End If

        If Lend_Check_on Then
            rb_lend_1.Checked = True
            rb_lend_2.Checked = False
        Else
            rb_lend_1.Checked = False
            rb_lend_2.Checked = True
        End If

        '対象項目振り分け
        Select Case Reserve1_res1
            ' Only 1 selects the info option. Any other value, such as 2 or -1, selects res1, so
            ' GetOptVar will later report 0.
            Case 1
                rb_reserve1_info.Checked = True
            Case Else
                rb_reserve1_res1.Checked = True
        End Select
        Me.opt_Reserve1_res1 = Reserve1_res1

        ' Must run after InitializeComponent, because new2 measures Me.Height of the designed
        ' layout.
        new2(OptPlandayDays, OPtDelayDays)
    End Sub

    ''' <summary>
    ''' Designer constructor; it does not build the admin panel that GetOptVar reads.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Writes results through ByRef parameters. The file-output and lending flags copy radio states
    ''' directly, while the reserve value collapses to 0 or 1.
    ''' </summary>
    Public Sub GetOptVar(ByRef moji_code As String, ByRef FileOut_none As Boolean, ByRef FileOut_error As Boolean, ByRef FileOut_both As Boolean, ByRef Lend_Check_on As Boolean, ByRef Reserve1_res1 As Integer, ByRef OptPlandayDays As Integer, ByRef OPtDelayDays As Integer)
        moji_code = Me.opt_moji_code
        FileOut_none = Me.rb_FileOut_none.Checked
        FileOut_error = Me.rb_FileOut_error.Checked
        FileOut_both = Me.rb_FileOut_both.Checked
        Lend_Check_on = Me.rb_lend_1.Checked
        Reserve1_res1 = 0
        If rb_reserve1_info.Checked Then
            Reserve1_res1 = 1
        End If

        ' CInt on the text box contents throws if the text is empty or not numeric, so the day
        ' fields need valid numbers before this is called.
        OptPlandayDays = CInt(Me.Sys300_02_OptOther_admin_opt.i_Planday_Days.Text)
        OPtDelayDays = CInt(Me.Sys300_02_OptOther_admin_opt.i_Delay_Days.Text)


    End Sub

    'SJIS文字コード選択
    Private Sub rb_RdSJIS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_RdSJIS.CheckedChanged
        ' Neither handler tests Checked, so each runs on both checking and unchecking. The field
        ' ends with whichever handler ran last.
        opt_moji_code = "Shift_JIS"
    End Sub

    'UTF8文字コード選択
    Private Sub rb_RdUTF8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_RdUTF8.CheckedChanged
        opt_moji_code = "utf-8"
    End Sub

    ''' <summary>
    ''' Only closes the form; the caller still reads the values through GetOptVar afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows or hides the panel holding the two delete options, so the destructive buttons stay
    ''' hidden until this box is ticked.
    ''' </summary>
    Private Sub cb_DelCmd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_DelCmd.CheckedChanged
        If cb_DelCmd.Checked Then
            PnlDel.Visible = True
        Else
            PnlDel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each delete button appears only while its own checkbox is ticked, adding a second step
    ''' before deletion.
    ''' </summary>
    Private Sub cb_DelCmd1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_DelCmd1.CheckedChanged
        If cb_DelCmd1.Checked Then
            bt_DelCmd1.Visible = True
        Else
            bt_DelCmd1.Visible = False
        End If
    End Sub

    Private Sub cb_DelCmd2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_DelCmd2.CheckedChanged
        If cb_DelCmd2.Checked Then
            bt_DelCmd2.Visible = True
        Else
            bt_DelCmd2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The full wipe runs DelCmd1_go and then DelCmd2_go on one open connection without a
    ''' transaction. If a statement fails, earlier deletes stay committed. The Finally block
    ''' restores the cursor and re-enables the form, and the exception skips the completion message.
    ''' </summary>
    Private Sub bt_DelCmd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DelCmd1.Click

        Cursor = Cursors.WaitCursor
        Enabled = False

        If MessageBox.Show("本当に削除しますか？", "削除確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Dim SQL_Cn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Try
                SQL_Cn.Open()
                DelCmd1_go(SQL_Cn)
                DelCmd2_go(SQL_Cn)
            Finally
                SQL_Cn.Close()
                SQL_Cn.Dispose()
                Cursor = Cursors.Default
                Enabled = True
            End Try

            Cursor = Cursors.Default
            MsgBox("削除しました。", MsgBoxStyle.OkOnly, "完了確認")
        Else
            Cursor = Cursors.Default
        End If

        Enabled = True

    End Sub

    ''' <summary>
    ''' Same flow as the full wipe, but only clears lending and reservation data; catalog tables
    ''' stay untouched.
    ''' </summary>
    Private Sub bt_DelCmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DelCmd2.Click
        Cursor = Cursors.WaitCursor
        Enabled = False

        If MessageBox.Show("本当に削除しますか？", "削除確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            Dim SQL_Cn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Try
                SQL_Cn.Open()

                DelCmd2_go(SQL_Cn)

            Finally
                SQL_Cn.Close()
                SQL_Cn.Dispose()
                Cursor = Cursors.Default
                Enabled = True
            End Try

            Cursor = Cursors.Default
            MsgBox("削除しました。", MsgBoxStyle.OkOnly, "完了確認")
        Else
            Cursor = Cursors.Default
        End If

        Enabled = True

    End Sub

    ''' <summary>
    ''' Deletes every row of each listed catalog table, one command at a time, with each command
    ''' disposed before the next. The trailing spaces in the SQL only align the text and do not
    ''' affect the statement.
    ''' </summary>
    Private Sub DelCmd1_go(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_str As String
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader

        SQL_str = "DELETE FROM m20_keyword   "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book1     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book2     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book3     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book4     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book5     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM j23_book6     "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM m24_bookwriter"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM m27_item      "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_str = "DELETE FROM m30_collection"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub

    ''' <summary>
    ''' First empties the lend, return and reserve record tables, then clears the matching status
    ''' flags, so the flags do not point at records that were just deleted.
    ''' </summary>
    Private Sub DelCmd2_go(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_str As String
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader

        SQL_str = "DELETE FROM d01_lend   "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "DELETE FROM d02_return "
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "DELETE FROM d03_reserve"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Only rows with m30_valid=0 and a nonzero flag are changed, and each changed row's
        ' m30_syncflg rises by one, for example 3 to 4.
        SQL_str = "UPDATE m30_collection SET m30_lendingflg=0 , m30_syncflg = m30_syncflg + 1 WHERE m30_lendingflg<>0 AND m30_valid=0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE m30_collection SET m30_reserve   =0 , m30_syncflg = m30_syncflg + 1 WHERE m30_reserve   <>0 AND m30_valid=0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Each counter is reset by its own UPDATE. A row with both j23_bk_n_lend1 and
        ' j23_bk_n_reserve1 above zero is touched twice, so its j23_syncflg rises by two.
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_lend1     =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend1     >0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_lend2     =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend2     >0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_reserve1  =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_reserve1  >0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_reserve2  =0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_reserve2  >0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_lend_stop1=0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend_stop1>0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_str = "UPDATE j23_book5 SET j23_bk_n_lend_stop2=0 , j23_syncflg = j23_syncflg + 1 WHERE j23_bk_n_lend_stop2>0"
        SQL_Cmd = New SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

    End Sub

End Class

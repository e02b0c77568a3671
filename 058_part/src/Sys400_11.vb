' Keeps a working list of book codes in BookList2_1 and runs bulk removal over it. Codes enter the
' list three ways: typed into i_1_m30_code, checked by m30_list_add_1 and then added; command text
' written into i_cmd, with SQL in i_sql, which add, remove or clear entries; or a clear.
' BookList2_1 is handed i_m30_code_disp, and any non-empty text that appears there opens the
' Sys400_11_rireki dialog for that code. Ticking cb_disp_bt_jyoseki shows the removal controls,
' and bt_jyoseki_all_Click calls Sys400_11_jyoseki.m30_code_jyoseki1 for every listed code on one
' shared connection.
Partial Public Class Sys400_11

    Private Sub Init2()
        ' Passing i_m30_code_disp links the list to i_m30_code_disp_TextChanged, which opens the
        ' history dialog whenever text appears in that box.
        Call Me.BookList2_1.Init1("選択した蔵書一覧　行をクリックするとその本の貸出履歴を参照できます。", Me.i_m30_code_disp)
        Call Me.SelectBook.Init1()
        ' i_cmd and i_sql act as a mailbox: setting i_cmd runs i_cmd_TextChanged, which reads the
        ' SQL to execute from i_sql.
        Call Me.SelectBook.Set_i_cmd(Me.i_cmd, Me.i_sql)

        ' Read_m06_code runs before the reason combo is filled and before Get_m06_code is used
        ' during bulk removal.
        Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQLConn.Open()
        Call JboxV5R2_Lib.Read_m06_code(SQLConn)
        SQLConn.Close()
        SQLConn.Dispose()

        '除籍事由
        Call JboxV5R2_Lib.SetupSelect_m06_code_2(Me.cb_m30_remove)

        '除籍日
        Call JboxV5R2_Lib1_YYMMDD.TextboxDateSetDay(Me.i_m30_removeday, Today)

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Init2 uses the form's controls, so it must run after InitializeComponent.
        Call Init2()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
    End Sub

    ''' <summary>
    ''' Used as the caption of this form's message boxes.
    ''' </summary>
    Private WinTitle As String = "蔵書貸出履歴／除籍処理"

    Private Sub Sys411Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys411Menu08.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The code is first normalised in the textbox itself. Text starting with "-" is used as the
    ''' book number as it stands. Anything else must pass cal_Zousyono. A number is added and the
    ''' list redrawn only when m30_code_exist_all_0 confirms it exists.
    ''' </summary>
    Private Sub m30_list_add_1(ByVal w_m30_code_text As TextBox)
        Dim w_m30_code As String = ""
        Dim w_zousyo As String = ""

        '両端のコードを削除
        If w_m30_code_text.Text.Length > 2 Then
            ' Both end characters must be A–D in either case, and the length must be over 2.
            ' "A12345B" becomes "12345", while "A123" stays as it is because its last character is
            ' a digit.
            If InStr("ABCDabcd", Microsoft.VisualBasic.Left(w_m30_code_text.Text, 1)) > 0 Then
                If InStr("ABCDabcd", Microsoft.VisualBasic.Right(w_m30_code_text.Text, 1)) > 0 Then
                    w_m30_code_text.Text = Mid(w_m30_code_text.Text, 2, w_m30_code_text.Text.Length - 2)
                End If
            End If
        End If

        w_m30_code = w_m30_code_text.Text
        ' "-123" gives w_zousyo = "123" and skips cal_Zousyono. A lone "-" has length 1, so it
        ' falls through to the cal_Zousyono branch.
        If w_m30_code.Length > 1 AndAlso Mid(w_m30_code, 1, 1) = "-" Then
            w_zousyo = Mid(w_m30_code, 2)

            Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Try
                SQLConn.Open()
                If JboxV5R2_Lib.m30_code_exist_all_0(SQLConn, w_zousyo) Then
                    Me.BookList2_1.zousyo_modlist_add(w_zousyo)
                    Call Me.BookList2_1.DispDataList()
                Else
                    MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, WinTitle)
                End If
            Finally
                SQLConn.Close()
                SQLConn.Dispose()
            End Try

        ElseIf JboxV5R2_Lib.cal_Zousyono(w_m30_code, w_zousyo, True) Then
            ' Reached only when cal_Zousyono returned True; w_zousyo then goes through the same
            ' existence check as the dash branch.
            Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            Try
                SQLConn.Open()
                If JboxV5R2_Lib.m30_code_exist_all_0(SQLConn, w_zousyo) Then
                    Me.BookList2_1.zousyo_modlist_add(w_zousyo)
                    Call Me.BookList2_1.DispDataList()
                Else
                    MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, WinTitle)
                End If
            Finally
                SQLConn.Close()
                SQLConn.Dispose()
            End Try
        Else
            ' Shown when the text neither starts with "-" nor is accepted by cal_Zousyono.
            MsgBox("蔵書番号ではありません。", MsgBoxStyle.OkOnly, WinTitle)
        End If
    End Sub

    Private Sub i_1_m30_code_exec()
        Call m30_list_add_1(Me.i_1_m30_code)
        ' Clearing and refocusing lets the next code be scanned or typed straight away, whether or
        ' not it was accepted.
        Me.i_1_m30_code.Text = ""
        Me.i_1_m30_code.Focus()
    End Sub

    Private Sub i_1_m30_code_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_1_m30_code.KeyPress
        If ex.KeyChar = vbCr Then
            ' Marking Enter as handled stops the textbox from also processing the key.
            ex.Handled = True
            Call i_1_m30_code_exec()
        End If
    End Sub
    Private Sub bt_tuika_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_1.Click
        Call i_1_m30_code_exec()
    End Sub
    Private Sub m30_list_clear()
        ' Setting the count to 0 empties the list for both DispDataList and the bulk removal loop,
        ' which iterates 1 to DataCountN.
        Me.BookList2_1.DataCountN = 0
        Call Me.BookList2_1.DispDataList()
    End Sub

    ''' <summary>
    ''' Column 0 of every row returned by sql is added as a code. A NULL there would throw when
    ''' .Value is read. The list is redrawn only after the reader and connection are closed.
    ''' </summary>
    Private Sub m30_list_add(ByVal sql As String)
        Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            SQLConn.Open()

            cmd = New SqlClient.SqlCommand(sql, SQLConn)
            dr = cmd.ExecuteReader()
            While dr.Read()
                Call Me.BookList2_1.zousyo_modlist_add(dr.GetSqlString(0).Value)
            End While
        Finally
            If dr IsNot Nothing Then dr.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            SQLConn.Close()
            SQLConn.Dispose()
        End Try

        Call Me.BookList2_1.DispDataList()
    End Sub
    ''' <summary>
    ''' Mirror of m30_list_add: each returned code is removed from the list instead of added.
    ''' </summary>
    Private Sub m30_list_del(ByVal sql As String)
        Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            SQLConn.Open()

            cmd = New SqlClient.SqlCommand(sql, SQLConn)
            dr = cmd.ExecuteReader()
            While dr.Read()
                Call Me.BookList2_1.zousyo_modlist_del(dr.GetSqlString(0).Value)
            End While
        Finally
            If dr IsNot Nothing Then dr.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            SQLConn.Close()
            SQLConn.Dispose()
        End Try

        Call Me.BookList2_1.DispDataList()
    End Sub
    Private Sub i_cmd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_cmd.TextChanged
        ' i_cmd is one-shot. After any non-empty command, including an unknown one, it is reset to
        ' "". That reset fires this handler again, but the empty text makes the second call a
        ' no-op.
        If Me.i_cmd.Text.Length > 0 Then
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            Try
                Select Case Me.i_cmd.Text
                    Case "CLR" : Call m30_list_clear()
                    Case "ADD" : Call m30_list_add(Me.i_sql.Text)
                    Case "DEL" : Call m30_list_del(Me.i_sql.Text)
                End Select
            Finally
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Me.i_cmd.Text = ""
            End Try

        End If
    End Sub

    Private Sub i_m30_code_disp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code_disp.TextChanged
        ' Resetting the text to "" at the end re-raises this event with empty text, which is
        ' ignored. The form stays disabled until the modal dialog closes.
        If Me.i_m30_code_disp.Text.Length > 0 Then
            Me.Enabled = False

            Dim rireki As Sys400_11_rireki
            ' The dialog receives the checkbox as well as the code.
            rireki = New Sys400_11_rireki(Me.i_m30_code_disp.Text, Me.cb_disp_bt_jyoseki)
            rireki.ShowDialog()
            rireki.Dispose()

            Call Me.BookList2_1.DispDataList()

            Me.i_m30_code_disp.Text = ""
            Me.Enabled = True
        End If
    End Sub

    Private Sub cb_disp_bt_jyoseki_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_disp_bt_jyoseki.CheckedChanged
        ' The checkbox shows or hides the bulk removal button, reason and date controls together.
        If Me.cb_disp_bt_jyoseki.Checked Then
            Me.bt_jyoseki_all.Visible = True
            Me.lb_m30_remove.Visible = True
            Me.cb_m30_remove.Visible = True
            Me.lb_m30_removeday.Visible = True
            Me.i_m30_removeday.Visible = True
        Else
            Me.bt_jyoseki_all.Visible = False
            Me.lb_m30_remove.Visible = False
            Me.cb_m30_remove.Visible = False
            Me.lb_m30_removeday.Visible = False
            Me.i_m30_removeday.Visible = False
        End If
    End Sub

    Private Sub bt_jyoseki_all_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_jyoseki_all.Click
        ' Nothing is changed unless the removal date passes TextboxDateCheck.
        If JboxV5R2_Lib1_YYMMDD.TextboxDateCheck(Me.i_m30_removeday) Then
            Dim w_removeday As String = JboxV5R2_Lib1_YYMMDD.TextboxDateGetStr(Me.i_m30_removeday)

            Cursor.Current = Cursors.WaitCursor
            Me.Enabled = False

            Me.l_remove_count.Text = ""
            Me.l_remove_count.Visible = True

            Dim SQLConn As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQLConn.Open()

            Dim w_m30_code As String
            Dim i As Integer
            ' The count is read once; entries are 1-based, and empty codes are skipped but still
            ' count toward progress.
            Dim w_i_max As Integer = Me.BookList2_1.DataCountN
            For i = 1 To w_i_max
                w_m30_code = Me.BookList2_1.zousyo_modlist_get_m30_code(i)
                If w_m30_code.Length > 0 Then
                    ' The reason code is looked up from the combo text on each pass, and one open
                    ' connection is reused for every book.
                    Call Sys400_11_jyoseki.m30_code_jyoseki1(SQLConn, _
                        w_m30_code, _
                        JboxV5R2_Lib.Get_m06_code(Me.cb_m30_remove.Text), _
                        w_removeday)
                End If
                ' With 10 entries, after the third the label reads "(3/10)". DoEvents lets it
                ' repaint while the form is disabled.
                Me.l_remove_count.Text = "(" + i.ToString + "/" + w_i_max.ToString + ")"
                System.Windows.Forms.Application.DoEvents()
            Next

            SQLConn.Close()
            SQLConn.Dispose()

            Me.l_remove_count.Text = ""
            Me.l_remove_count.Visible = False

            Me.Enabled = True
            Cursor.Current = Cursors.Default
            MsgBox("除籍しました。", MsgBoxStyle.OkOnly, "除籍処理")
        Else
            MsgBox("除籍日の入力が正しくありません。", MsgBoxStyle.OkOnly, "除籍処理")
        End If
    End Sub

    Private Sub Sys400_11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp to the form when it loads.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class

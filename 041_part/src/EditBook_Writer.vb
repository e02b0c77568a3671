' Provides a dialog for editing up to five writers of a book, each with a name, a reading and a
' role chosen from a combo box. The main constructor keeps the caller's full-name, full-reading
' and writer-mark text boxes, then fills the five rows from the shared m24_ variables. Typing a
' name refills that row's reading, and a button per row opens EditBook_WriterSelect on that row's
' boxes. On Update the rows are saved back to the m24_ variables and joined into the caller's
' boxes. A checkbox persists whether the writer mark is locked, guarded by InitFin so setup does
' not trigger it.
Option Strict Off
Option Explicit On

Public Class EditBook_Writer

    ''' <summary>
    ''' Runs only designer setup: no caller boxes are bound, and InitFin stays False, so the
    ''' checkbox handler returns early for forms built this way.
    ''' </summary>
    Public Sub New(ByVal dummy As Boolean)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' Caller-owned boxes that receive the joined name list, the joined reading list and the writer
    ''' mark; Update and the checkbox handler write to them directly.
    ''' </summary>
    Dim w_all_bookwriter As TextBox
    Dim w_all_bookwritery As TextBox
    Dim w_m30_writermarc As TextBox
    Public Sub New(ByVal w_j23_code As Integer, ByVal m25_name_all As TextBox, ByVal m25_namey_all As TextBox, ByRef i_m30_writermarc As TextBox)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        w_all_bookwriter = m25_name_all
        w_all_bookwritery = m25_namey_all
        w_m30_writermarc = i_m30_writermarc

        ' Must run before InitFin is set, so the checkbox value loaded from ConfigVar does not
        ' fire the save-and-message logic.
        init2()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        InitFin = True
    End Sub

    ''' <summary>
    ''' Fills one input row: name and reading text come from the stored strings, and the role combo
    ''' is set up through Setup_Select1_m36_writerdiv with the stored role name.
    ''' </summary>
    Private Sub Setup_InputArea1(ByVal w_m25_name As TextBox, ByVal i_m25_name As String, _
                         ByVal w_m25_namey As TextBox, ByVal i_m25_namey As String, ByRef w_m36 As ComboBox, ByVal w_name As String)
        w_m25_name.Text = i_m25_name
        w_m25_namey.Text = i_m25_namey
        Call Setup_Select1_m36_writerdiv(w_m36, w_name)
    End Sub

    Private Sub Setup_InputArea()
        Call Setup_InputArea1(i_m25_name1, m24_m25_name1, i_m25_namey1, m24_m25_namey1, i_m36_code1, m24_m36_name1)
        Call Setup_InputArea1(i_m25_name2, m24_m25_name2, i_m25_namey2, m24_m25_namey2, i_m36_code2, m24_m36_name2)
        Call Setup_InputArea1(i_m25_name3, m24_m25_name3, i_m25_namey3, m24_m25_namey3, i_m36_code3, m24_m36_name3)
        Call Setup_InputArea1(i_m25_name4, m24_m25_name4, i_m25_namey4, m24_m25_namey4, i_m36_code4, m24_m36_name4)
        Call Setup_InputArea1(i_m25_name5, m24_m25_name5, i_m25_namey5, m24_m25_namey5, i_m36_code5, m24_m36_name5)
    End Sub
    Private Sub init2()
        Call Setup_InputArea()

        ' Only reflects the saved setting on the checkbox; the handler's side effects are
        ' suppressed here because InitFin is still False.
        If ConfigVar.remake_m30_writermarc Then
            cb_remake_m30_writermarc.Checked = True
        Else
            cb_remake_m30_writermarc.Checked = False
        End If
    End Sub


    Private Sub i_m25_name1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m25_name1.TextChanged
        ' Overwrites the reading on every name change, so a reading typed by hand is replaced if
        ' the name is edited afterwards.
        i_m25_namey1.Text = uConvKataKana(i_m25_name1.Text)
    End Sub
    Private Sub i_m25_name2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m25_name2.TextChanged
        i_m25_namey2.Text = uConvKataKana(i_m25_name2.Text)
    End Sub
    Private Sub i_m25_name3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m25_name3.TextChanged
        i_m25_namey3.Text = uConvKataKana(i_m25_name3.Text)
    End Sub
    Private Sub i_m25_name4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m25_name4.TextChanged
        i_m25_namey4.Text = uConvKataKana(i_m25_name4.Text)
    End Sub
    Private Sub i_m25_name5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m25_name5.TextChanged
        i_m25_namey5.Text = uConvKataKana(i_m25_name5.Text)
    End Sub

    Private Sub bt_SelWriter1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter1.Click
        ' Passes this row's name and reading boxes to the modal selector; Using disposes the
        ' dialog once ShowDialog returns.
        Using w As New EditBook_WriterSelect(i_m25_name1, i_m25_namey1) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter2.Click
        Using w As New EditBook_WriterSelect(i_m25_name2, i_m25_namey2) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter3.Click
        Using w As New EditBook_WriterSelect(i_m25_name3, i_m25_namey3) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter4.Click
        Using w As New EditBook_WriterSelect(i_m25_name4, i_m25_namey4) : w.ShowDialog() : End Using
    End Sub
    Private Sub bt_SelWriter5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelWriter5.Click
        Using w As New EditBook_WriterSelect(i_m25_name5, i_m25_namey5) : w.ShowDialog() : End Using
    End Sub


    ''' <summary>
    ''' Saves the five rows into the m24_ variables, builds comma-separated name and reading lists
    ''' from rows whose name is non-empty, writes them to the caller's boxes and closes.
    ''' </summary>
    Private Sub bt_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Update.Click
        Dim w_name_all As String
        Dim w_namey_all As String

        m24_m25_name1 = i_m25_name1.Text
        m24_m25_namey1 = i_m25_namey1.Text
        m24_m36_name1 = i_m36_code1.Text

        m24_m25_name2 = i_m25_name2.Text
        m24_m25_namey2 = i_m25_namey2.Text
        m24_m36_name2 = i_m36_code2.Text

        m24_m25_name3 = i_m25_name3.Text
        m24_m25_namey3 = i_m25_namey3.Text
        m24_m36_name3 = i_m36_code3.Text

        m24_m25_name4 = i_m25_name4.Text
        m24_m25_namey4 = i_m25_namey4.Text
        m24_m36_name4 = i_m36_code4.Text

        m24_m25_name5 = i_m25_name5.Text
        m24_m25_namey5 = i_m25_namey5.Text
        m24_m36_name5 = i_m36_code5.Text

        ' Sentinel prefix lets every entry be appended as "," plus text without tracking whether
        ' it is the first one.
        w_name_all = "＠＠＠"
        w_namey_all = "＠＠＠"

        ' A row counts only if its name is non-empty; its reading is appended even when empty,
        ' keeping the reading list aligned with the name list, and the role in 【】 is added only to
        ' the name list.
        If m24_m25_name1.Length > 0 Then
            w_name_all = w_name_all & "," & m24_m25_name1
            w_namey_all = w_namey_all & "," & m24_m25_namey1
            If m24_m36_name1.Length > 0 Then
                w_name_all = w_name_all & "【" & m24_m36_name1 & "】"
            End If
        End If
        If m24_m25_name2.Length > 0 Then
            w_name_all = w_name_all & "," & m24_m25_name2
            w_namey_all = w_namey_all & "," & m24_m25_namey2
            If m24_m36_name2.Length > 0 Then
                w_name_all = w_name_all & "【" & m24_m36_name2 & "】"
            End If
        End If
        If m24_m25_name3.Length > 0 Then
            w_name_all = w_name_all & "," & m24_m25_name3
            w_namey_all = w_namey_all & "," & m24_m25_namey3
            If m24_m36_name3.Length > 0 Then
                w_name_all = w_name_all & "【" & m24_m36_name3 & "】"
            End If
        End If
        If m24_m25_name4.Length > 0 Then
            w_name_all = w_name_all & "," & m24_m25_name4
            w_namey_all = w_namey_all & "," & m24_m25_namey4
            If m24_m36_name4.Length > 0 Then
                w_name_all = w_name_all & "【" & m24_m36_name4 & "】"
            End If
        End If
        If m24_m25_name5.Length > 0 Then
            w_name_all = w_name_all & "," & m24_m25_name5
            w_namey_all = w_namey_all & "," & m24_m25_namey5
            If m24_m36_name5.Length > 0 Then
                w_name_all = w_name_all & "【" & m24_m36_name5 & "】"
            End If
        End If

        ' Example: row 1 "A" with role "B", row 2 "C" gives "＠＠＠,A【B】,C", which becomes "A【B】,C";
        ' with no rows at all "＠＠＠" is removed by the second Replace, leaving an empty string.
        w_name_all = w_name_all.Replace("＠＠＠,", "").Replace("＠＠＠", "")
        w_namey_all = w_namey_all.Replace("＠＠＠,", "").Replace("＠＠＠", "")

        w_all_bookwriter.Text = w_name_all
        w_all_bookwritery.Text = w_namey_all

        m24_m25_name1 = i_m25_name1.Text
        m24_m25_namey1 = i_m25_namey1.Text
        m24_m36_name1 = i_m36_code1.Text

        m24_m25_name2 = i_m25_name2.Text
        m24_m25_namey2 = i_m25_namey2.Text
        m24_m36_name2 = i_m36_code2.Text

        m24_m25_name3 = i_m25_name3.Text
        m24_m25_namey3 = i_m25_namey3.Text
        m24_m36_name3 = i_m36_code3.Text

        m24_m25_name4 = i_m25_name4.Text
        m24_m25_namey4 = i_m25_namey4.Text
        m24_m36_name4 = i_m36_code4.Text

        m24_m25_name5 = i_m25_name5.Text
        m24_m25_namey5 = i_m25_namey5.Text
        m24_m36_name5 = i_m36_code5.Text

        Me.Close()
    End Sub


    ''' <summary>
    ''' Closes without copying anything, so the m24_ variables and caller boxes keep their previous
    ''' values.
    ''' </summary>
    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' False until the main constructor finishes, so programmatic checkbox changes during setup are
    ''' ignored.
    ''' </summary>
    Dim InitFin As Boolean = False
    Private Sub cb_remake_m30_writermarc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_remake_m30_writermarc.CheckedChanged
        If InitFin = False Then
            Exit Sub
        End If
        ' Applies the user's choice to the shared setting first, so SaveConfig below stores the
        ' new value.
        ConfigVar.remake_m30_writermarc = cb_remake_m30_writermarc.Checked
        If ConfigVar.remake_m30_writermarc Then
            MsgBox("著者記号を「著者名（1）ヨミ」から作成するように設定しました。" & vbCrLf & "設定を記録しました。", , "設定変更")
            ' When the mark is built from the first writer's reading the caller's box is locked;
            ' otherwise it is unlocked for manual edits.
            w_m30_writermarc.ReadOnly = True
        Else
            MsgBox("著者記号への反映はされません、必要に応じ変更して下さい。" & vbCrLf & "設定を記録しました。", , "設定変更")
            w_m30_writermarc.ReadOnly = False
        End If
        ' Persists the changed setting, matching the message that says the setting was recorded.
        Call SaveConfig()
    End Sub
End Class

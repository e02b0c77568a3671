''' <summary>
''' Dialog that edits one entry's name, note, import number and valid/invalid flag, and hands the
''' edited values back through its Friend fields. The caller seeds it through the parameterized
''' constructor, shows it, and reads DataMod after it closes: True means bt_mod was pressed and the
''' w_ fields hold the new values, while Cancel leaves DataMod False and the fields as passed in.
''' Every edit handler ends in CheckChange, which shows bt_mod only while the controls differ from
''' the stored values.
''' </summary>
Public Class Sys500_01_PnlSel1

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Public Sub New(ByVal iage As String, _
                    ByVal iname As String, _
                    ByVal inote As String, _
                    ByVal ikubun As Integer, _
                    ByVal iuse_now As Integer, _
                    ByVal iuse_old As Integer, _
                    ByVal iimp As Integer, _
                    ByVal BC1 As Color, _
                    ByVal BC2 As Color)
        MyBase.New()
        InitializeComponent()
        w_age = iage
        w_name = iname
        w_note = inote
        w_imp = iimp
        w_kubun = ikubun
        use_now = iuse_now
        use_old = iuse_old
        BackColor_Normal = BC1
        BackColor_Disable = BC2
        ' Init2 needs both the designer controls and the copied fields, so it must come after
        ' InitializeComponent and the assignments.
        Init2()
    End Sub

    ''' <summary>
    ''' Only bt_mod_Click sets this, so it stays False when the dialog is closed any other way.
    ''' </summary>
    Friend DataMod As Boolean = False

    Friend w_age As String
    Friend w_name As String
    Friend w_imp As Integer = 0
    Friend w_note As String
    Friend w_kubun As Integer  '0=有効 1=無効
    Private use_now As Integer = 0
    Private use_old As Integer = 0

    Private BackColor_Normal As System.Drawing.Color
    Private BackColor_Disable As System.Drawing.Color

    Private Sub Init2()

        l_age.Text = w_age
        i_name.Text = w_name
        i_imp.Text = w_imp.ToString
        i_note.Text = w_note
        ' Only 0 counts as valid; any other value checks c_invalidflg1 and uses the disabled
        ' color.
        If w_kubun = 0 Then
            c_invalidflg0.Checked = True
            c_invalidflg1.Checked = False
            i_name.BackColor = BackColor_Normal
            i_note.BackColor = BackColor_Normal
        Else
            c_invalidflg0.Checked = False
            c_invalidflg1.Checked = True
            i_name.BackColor = BackColor_Disable
            i_note.BackColor = BackColor_Disable
        End If
        ' With use_now 3 and use_old 1 this reads "参照数 現 3  旧 1".
        l_use.Text = "参照数 現 " & use_now.ToString & "  旧 " & use_old.ToString
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_mod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_mod.Click
        DataMod = True
        w_name = i_name.Text
        w_note = i_note.Text
        w_imp = CvIMEv1.StrToInteger(i_imp.Text)
        ' The flag is taken from c_invalidflg0 alone, so if it is unchecked the entry is saved as
        ' 1.
        If c_invalidflg0.Checked Then
            w_kubun = 0
        Else
            w_kubun = 1
        End If
        Me.Close()
    End Sub

    Private Sub CheckChange()

        ' Each control is compared with the stored field, and each flag box must match its own
        ' kubun value, so any single difference shows bt_mod.
        If i_name.Text = w_name And _
        i_note.Text = w_note And _
        i_imp.Text = w_imp.ToString And _
        ((w_kubun = 0) = c_invalidflg0.Checked) And _
        ((w_kubun = 1) = c_invalidflg1.Checked) Then
            bt_mod.Visible = False
        Else
            bt_mod.Visible = True
        End If
        ' Setting the text to "9999" raises TextChanged again, which reruns this check on the
        ' clamped value.
        If CvIMEv1.StrToInteger(i_imp.Text) > 9999 Then
            MsgBox("一括取込学年番号は０～９９９９の範囲です。")
            i_imp.Text = "9999"
        End If
    End Sub

    Private Sub i_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_name.TextChanged

        Dim w As String
        ' The caret position is saved first because assigning Text resets it.
        Dim pos As Integer = i_name.SelectionStart
        '全角変換を行う
        w = CvIMEv1.StrToZenkaku(i_name.Text)
        ' The length is checked after full-width conversion, so the 40-character limit applies to
        ' the converted text.
        If w.Length > 40 Then
            MsgBox("名称は最大４０文字までです。" + vbCrLf + "４０文字を超える部分はカットされます。")
            i_name.Text = w.Substring(0, 40)
        Else
            i_name.Text = w
        End If
        ' Truncation can leave the saved position past the end, for example 45 in a 40-character
        ' text, so it is clamped to the length.
        i_name.SelectionStart = Math.Min(pos, i_name.Text.Length)

        CheckChange()
    End Sub

    Private Sub i_note_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_note.TextChanged
        Dim w As String
        Dim pos As Integer = i_note.SelectionStart
        '全角変換を行う
        w = CvIMEv1.StrToZenkaku(i_note.Text)
        ' This follows the name handler but with an 80-character limit.
        If w.Length > 80 Then
            MsgBox("備考は最大８０文字までです。" + vbCrLf + "８０文字を超える部分はカットされます。")
            i_note.Text = w.Substring(0, 80)
        Else
            i_note.Text = w
        End If
        i_note.SelectionStart = Math.Min(pos, i_note.Text.Length)
        CheckChange()
    End Sub

    Private Sub c_invalidflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_invalidflg0.CheckedChanged
        CheckChange()
    End Sub

    Private Sub c_invalidflg1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_invalidflg1.CheckedChanged
        CheckChange()
    End Sub

    Private Sub i_imp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_imp.TextChanged
        CheckChange()
    End Sub

End Class

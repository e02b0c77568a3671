' Handles part of the user control's input and printing: two text boxes store a second left margin
' and top margin in fields whenever their text changes, and the print-only button opens the
' spine-label dialog. That button checks, in order, that frame printing is on, that print_preSetup
' left a line count matching the pattern's, and that both first margins are at most 99. Only after
' all checks pass does it copy the layout values into the dialog's Friend fields, show it modally
' and dispose it. A code box is tinted pink while it has focus.
Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

    '初期設定　余白設定

    '印刷処理用

    '---背ラベルパターン文字列


    '---------------------------------------------------------------------------
    '       機能 : 処理区分３－４：背ラベルのみ印刷
    '--------------------------------------------------------------------------------
    Private Sub i_left2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_left2.TextChanged
        ' Runs on every keystroke, so the field always holds StrToInteger's reading of the current
        ' text.
        m13_lftmargin2 = StrToInteger(i_left2.Text)
    End Sub


    Private Sub i_top2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_top2.TextChanged
        m13_topmargin2 = StrToInteger(i_top2.Text)
    End Sub


    Private Sub Bt1_print_only_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt1_print_only.Click

        ' Tested before print_preSetup so that nothing is prepared when no frame would be printed.
        If cb1_WakuOn.Checked = False Then
            MsgBox("枠を印刷しない時は何も印刷しません。")
            Return
        End If

        print_preSetup()

        ' The comparison uses Lines_n as print_preSetup leaves it, so that call must come first.
        If Lines_n <> PatLineN Then
            MsgBox("用紙が印字設定に合っていません")
            Exit Sub
        End If

        ' Only an upper bound is enforced: 99 passes and 100 is rejected; no lower bound is
        ' checked here.
        If Cnv_Number(i_left1.Text) > 99 Then
            MsgBox("左余白は「９９」以下の値のみ設定できます。", , "余白入力")
            Return
        End If

        If Cnv_Number(i_top1.Text) > 99 Then
            MsgBox("上余白は「９９」以下の値のみ設定できます。", , "余白入力")
            Return
        End If

        ' Every value is copied in before ShowDialog because the dialog reads these fields only
        ' when its own print button is clicked.
        Dim fm As New Sys300_04_selabel

        fm.XlsPathTemplate_Check_Fn = XlsPathTemplate & Check_Fn
        fm.Check_Sh_w = Check_Sh
        fm.i_left1_v = Cnv_Number(i_left1.Text)
        fm.i_top1_v = Cnv_Number(i_top1.Text)
        fm.PageRows_w = PageRows
        ' SelectedIndex is zero-based; the dialog adds 1 to make the starting row and column of
        ' the first label.
        fm.Cm1TateNum_v = Cm1TateNum.SelectedIndex
        fm.Cm1YokoNum_v = Cm1YokoNum.SelectedIndex
        fm.Lines_n_v = Lines_n
        fm.Typ_v = PatType
        fm.PatNDCMrk = PatNDCMrk
        fm.maxCol_v = maxCol
        fm.maxRow_v = maxRow
        fm.ColSize_v = ColSize
        fm.RowSize_v = RowSize
        fm.PrintRate_v = PrintRate
        fm.WidthRate_v = WidthRate
        fm.ShowDialog()
        fm.Dispose()
    End Sub

    '値段設定コントロールのフォーカス取得・喪失イベント
    Private Sub i_1_m30_code_Text_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_1_m30_code.GotFocus

        i_1_m30_code.BackColor = Color.LightPink

    End Sub

    Private Sub i_1_m30_code_Text_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_1_m30_code.LostFocus

        i_1_m30_code.BackColor = Color.White

    End Sub

End Class

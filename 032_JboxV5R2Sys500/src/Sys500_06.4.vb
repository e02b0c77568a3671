' Builds and previews a grid of user barcode slips on a report sheet, and handles the printing
' settings on this screen. The two print buttons pass a page-break flag through
' PrintLabelCardSheet to PrintLabel, PrintCard or PrintSheet, depending on the selected output
' type. PrintSheet fills the sheet slot by slot from the shared user arrays (UsrCode, UsrNmae,
' UsrGrad and the rest, UsrCount entries). The field check boxes control both the printed fields
' and the sample preview labels. Margin text boxes are checked against the stored m13 margin
' values, and BtSaveSpace writes them back through MarginUpdate.
Option Explicit On 

Imports System.Data.OleDb
Imports VBReport.XlsReportCtrl
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Partial Public Class Sys500_06
    Inherits System.Windows.Forms.UserControl

#Region "共用項目・関数等"


#End Region

#Region "利用者ラベル関連"


    'シート印刷
    Private Sub PrintSheet(ByVal Np As Boolean)
        ' True when a page must be opened before the current user is drawn; set at start and after
        ' every page break.
        Dim Flg As Boolean
        Dim SvCursor As System.Windows.Forms.Cursor
        Dim PrnGrCl As String
        Dim i As Integer
        Dim OpBmp As System.Drawing.Image
        Dim m08_lftmargin, m08_topmargin As Integer
        Dim CardNum As String = ""       'カードナンバーの文字列切り出し
        Dim CardNumCd As String = ""

        ' 1-based column and row of the slot that the current user is drawn into on the current
        ' page.
        Dim oddNumRowCount As Integer = 1
        Dim oddNumColCount As Integer = 1
        ' The previous cursor is kept here and restored after the Try block, so it comes back even
        ' when printing fails.
        SvCursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Try
            m08_lftmargin = Print_Margin_Val(PrnLftmargin.Text)
            m08_topmargin = Print_Margin_Val(PrnTopmargin.Text)
            ' Starting with Flg True makes the first loop pass open the first page.
            Flg = True
            XlsReportCtrlWrk.FileName = XlsSheetFileName       '出力Excelシートフルパス
            XlsReportCtrlWrk.Start.File()
            XlsReportCtrlWrk.Option.ExcelMode = False     'Excelモードをセット
            XlsReportCtrlWrk.Page.Begin("list391", "1")     '帳票ＩＤは　科目分類　＋　機能別項目集計表Ｎｏ
            'ページサイズと余白を設定
            XlsReportCtrlWrk.Page.Attr.Margin(m08_lftmargin, 0, m08_topmargin, 0, 0, 0)
            For i = 0 To UsrCount - 1           '読込ループ開始

                If Flg Then
                    XlsReportCtrlWrk.Page.Start(1, 80)
                    Flg = False

                    ' Only the first page starts from the slot chosen in CmTateNum/CmYokoNum;
                    ' every later page starts at 1,1 because the wrap and break code reset the
                    ' counters. For example, choosing the third row entry and second column entry
                    ' puts the first user in row 3, column 2.
                    If i = 0 Then
                        oddNumRowCount = CmTateNum.SelectedIndex + 1
                        oddNumColCount = CmYokoNum.SelectedIndex + 1
                    End If
                End If

                ' CardNum is the text printed as the user number and CardNumCd is the value
                ' encoded in the barcode, both as produced by MakeUserCheckDigit from the user
                ' code.
                Call MakeUserCheckDigit(UsrCode(i), CardNum, CardNumCd, m13_userflg02, m13_userflg03)

                ' The barcode control renders the value as a metafile, which is drawn into the
                ' slot's barcode cell.
                BarCodeCtrl1.Value = CardNumCd
                OpBmp = BarCodeCtrl1.GetMetafile

                'シート描画処理
                XlsReportCtrlWrk.Cell("**BarCode", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.Draw(OpBmp, 0, 2, 45.5, 5.3)       'カードナンバーBMPの描画
                ' Each slot spans 4 template columns and 8 template rows, so the named cells are
                ' offset by (column-1)*4 and (row-1)*8; column 3, row 2 gives offsets 8 and 8.
                XlsReportCtrlWrk.Cell("**利用者番号", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, xlPosHorz.xlPosHorzLeft, xlPosVert.xlPosVertCenter, 0, True)
                XlsReportCtrlWrk.Cell("**利用者番号", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextOut2(CardNum)

                If CbName.Checked = True Then
                    XlsReportCtrlWrk.Cell("**利用者名", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, xlPosHorz.xlPosHorzLeft, xlPosVert.xlPosVertCenter, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextOut2(UsrNmae(i))
                End If

                If CbKana.Checked = True Then
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, xlPosHorz.xlPosHorzLeft, xlPosVert.xlPosVertCenter, 0, True)
                    XlsReportCtrlWrk.Cell("**利用者名よみ", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextOut2(UsrYomi(i))
                End If

                ' Grade, class and number are joined in that order with no separator, and the
                ' number gets a 番 suffix. For example, grade 1, class A, number 5 prints 1A5番; the
                ' cell is skipped when none is checked.
                PrnGrCl = ""
                If CbGrade.Checked = True Then
                    PrnGrCl = PrnGrCl & UsrGrad(i)
                End If
                If CbClass.Checked = True Then
                    PrnGrCl = PrnGrCl & UsrCls2(i)
                End If
                If CbNum.Checked = True Then
                    PrnGrCl = PrnGrCl & UsrNumb(i).ToString & "番"
                End If
                If PrnGrCl.Length > 0 Then
                    XlsReportCtrlWrk.Cell("**年組番", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextRect(0, 0, 38.5, 5.75, xlPosHorz.xlPosHorzLeft, xlPosVert.xlPosVertCenter, 0, True)
                    XlsReportCtrlWrk.Cell("**年組番", (oddNumColCount - 1) * 4, (oddNumRowCount - 1) * 8).Canvas.TextOut2(PrnGrCl)
                End If

                ' A break is placed only where adjacent users differ in grade or class, so
                ' grouping relies on the arrays already being ordered by grade and class.
                If Np = True Then    '年組変わりで改頁するタイプの場合
                    ' The last user has no successor to compare with, which also keeps the i + 1
                    ' index in range.
                    If i < UsrCount - 1 Then        '最終行以外
                        If UsrGrad(i) <> UsrGrad(i + 1) Or UsrCls2(i) <> UsrCls2(i + 1) Then
                            oddNumColCount = 1
                            oddNumRowCount = 1
                            XlsReportCtrlWrk.Page.Next(True)     '改ページ
                            Flg = True
                        End If
                    End If
                End If

                ' Skipped right after a grade/class break, so the new page starts at slot 1,1
                ' rather than 2,1.
                If Flg = False Then
                    ' Not advancing after the last user means that filling the final slot never
                    ' opens an extra empty page.
                    If i < UsrCount - 1 Then
                        oddNumColCount = oddNumColCount + 1     '列カウントを進める

                        ' For example, with SheetYokoMaxC 3 and SheetTateMaxC 5, column 4 wraps to
                        ' column 1 of the next row, and row 6 wraps to row 1 of a new page.
                        If oddNumColCount > SheetYokoMaxC Then    '決定した条件の１ページの横数を超えたら
                            oddNumColCount = 1                '列カウントを最初に戻し
                            oddNumRowCount = oddNumRowCount + 1    '行カウントを進める

                            If oddNumRowCount > SheetTateMaxC Then   '決定した条件の１ページの縦数を超えていたら
                                oddNumRowCount = 1                '行カウントを最初に戻す
                                XlsReportCtrlWrk.Page.Next(True)      '改ページ
                                Flg = True
                            End If
                        End If
                    End If
                End If
            Next
            ' The page left open by the last Page.Start is closed before the preview is shown.
            XlsReportCtrlWrk.Page.End()
            XlsReportCtrlWrk.Option.ViewCaption = "利用者シート"
            XlsReportCtrlWrk.Out.PreView()

        Catch ex As Exception
            ' On any error only this message is shown and no preview is produced.
            MsgBox("印刷でエラーが発生しました。")
        End Try

        System.Windows.Forms.Cursor.Current = SvCursor
    End Sub

    'ラベル/カード/シート帳票印刷のためのサブルーチン
    Private Sub PrintLabelCardSheet(ByVal Np As Boolean)
        ' Each checked output type is printed, and the control is disabled while that print runs.
        If RdBt_UsrLabel.Checked = True Then
            Enabled = False
            PrintLabel(Np)
            Enabled = True
        End If
        If RdBt_UsrCard.Checked = True Then
            Enabled = False
            PrintCard(Np)
            Enabled = True
        End If
        If RdBt_UsrSheet.Checked = True Then
            Enabled = False
            PrintSheet(Np)
            Enabled = True
        End If
    End Sub

    '「利用者ラベル印刷」ボタン押下時※年組での改頁なし印刷
    Private Sub BtPrnt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrnt1.Click
        ' Disabled for the whole print so the screen cannot be used while the preview is being
        ' built; BtPrnt2 does the same with page breaks on grade/class change.
        Enabled = False
        PrintLabelCardSheet(False)
        Enabled = True
    End Sub

    '「利用者ラベル印刷」ボタン押下時※年組での改頁あり印刷
    Private Sub BtPrnt2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPrnt2.Click
        Enabled = False
        PrintLabelCardSheet(True)
        Enabled = True
    End Sub

#End Region

#Region "印刷項目登録関連"

    Private Sub CbName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbName.CheckedChanged
        If CbName.Checked = True Then
            SmpCbName.Visible = True
        Else
            SmpCbName.Visible = False
        End If
    End Sub
    Private Sub CbKana_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbKana.CheckedChanged
        If CbKana.Checked = True Then
            SmpCbKana.Visible = True
        Else
            SmpCbKana.Visible = False
        End If
    End Sub
    Private Sub CbSchool_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSchool.CheckedChanged
        If CbSchool.Checked = True Then
            SmpCbSchool.Visible = True
        Else
            SmpCbSchool.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows a placeholder sample of the grade/class/number line, built in the same order
    ''' PrintSheet uses (for example ＊年＊組＊番), and hides it when none of the three is checked.
    ''' </summary>
    Private Sub SetSmpCbGrClNm()
        Dim PrnGrCl As String
        PrnGrCl = ""
        If CbGrade.Checked = True Then
            PrnGrCl = PrnGrCl & "＊年"
        End If
        If CbClass.Checked = True Then
            PrnGrCl = PrnGrCl & "＊組"
        End If
        If CbNum.Checked = True Then
            PrnGrCl = PrnGrCl & "＊番"
        End If
        If PrnGrCl.Length > 0 Then
            SmpCbGrClNm.Text = PrnGrCl
            SmpCbGrClNm.Visible = True
        Else
            SmpCbGrClNm.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each of the grade, class and number boxes refreshes both the sample and the CbType2
    ''' visibility.
    ''' </summary>
    Private Sub CbGrade_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbGrade.CheckedChanged
        SetSmpCbGrClNm()
        'グレード/クラス/出席番号の中使用するものの選択（上段括弧付き）を使用可にする
        CheckDisp_CbType2()
    End Sub
    Private Sub CbClass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbClass.CheckedChanged
        SetSmpCbGrClNm()
        'グレード/クラス/出席番号の中使用するものの選択（上段括弧付き）を使用可にする
        CheckDisp_CbType2()
    End Sub
    Private Sub CbNum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbNum.CheckedChanged
        SetSmpCbGrClNm()
        'グレード/クラス/出席番号の中使用するものの選択（上段括弧付き）を使用可にする
        CheckDisp_CbType2()
    End Sub

    'グレード/クラス/出席番号の中使用するものの選択（上段括弧付き）を使用可にする
    Private Sub CheckDisp_CbType2()
        If RdBt_UsrLabel.Checked = True Then
            ' CbType2 is shown only for labels when none of grade, class or number is selected.
            If CbGrade.Checked = False And CbClass.Checked = False And CbNum.Checked = False Then
                CbType2.Visible = True
            Else
                CbType2.Visible = False
            End If
        Else
            CbType2.Visible = False
        End If
    End Sub

    Private Sub RdBt_UsrLabel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdBt_UsrLabel.CheckedChanged
        Call CheckDisp_CbType2()
    End Sub

    ''' <summary>
    ''' Only hides CbType2 here; when label output is selected again, RdBt_UsrLabel_CheckedChanged
    ''' recomputes it.
    ''' </summary>
    Private Sub RdBt_UsrSheet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdBt_UsrSheet.CheckedChanged
        'シートは上段のタイプ指定なし
        CbType2.Visible = False
    End Sub

    Private Sub PrnLftmargin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PrnLftmargin.KeyPress
        ' Only Backspace and the digits 0 to 9 get through; any other typed character is
        ' discarded. PrnTopmargin uses the same rule.
        If e.KeyChar = Chr(Keys.Back) Then         'Backspaceキー
        ElseIf e.KeyChar < Chr(&H30) Or Chr(&H39) < e.KeyChar Then          '　０～９であること
            e.Handled = True                     ' キー操作を無効にする
        End If
    End Sub
    Private Sub PrnTopmargin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PrnTopmargin.KeyPress
        If e.KeyChar = Chr(Keys.Back) Then         'Backspaceキー
        ElseIf e.KeyChar < Chr(&H30) Or Chr(&H39) < e.KeyChar Then          '　０～９であること
            e.Handled = True                     ' キー操作を無効にする
        End If
    End Sub

    ''' <summary>
    ''' Normalises both margin texts and shows BtSaveSpace only when an entered margin differs from
    ''' the stored value for the selected output type.
    ''' </summary>
    Private Sub CheckModMargin()
        PrnLftmargin.Text = Check_print_Margin_str(PrnLftmargin.Text)
        PrnTopmargin.Text = Check_print_Margin_str(PrnTopmargin.Text)

        ' An empty box becomes 0 so the CInt conversions below always receive a number.
        If PrnLftmargin.Text.Length < 1 Then PrnLftmargin.Text = "0"
        If PrnTopmargin.Text.Length < 1 Then PrnTopmargin.Text = "0"

        If RdBt_UsrLabel.Checked = True Then
            ' Stored margins are compared after integer division by UserDataNmaxW. If
            ' UserDataNmaxW were 10, a stored 150 or 155 both match an entry of 15.
            If m13_lftmargin07 \ UserDataNmaxW = CInt(PrnLftmargin.Text) And m13_topmargin07 \ UserDataNmaxW = CInt(PrnTopmargin.Text) Then
                BtSaveSpace.Visible = False
            Else
                BtSaveSpace.Visible = True
            End If
        Else
            If RdBt_UsrCard.Checked = True Then
                If m13_lftmargin08 \ UserDataNmaxW = CInt(PrnLftmargin.Text) And m13_topmargin08 \ UserDataNmaxW = CInt(PrnTopmargin.Text) Then
                    BtSaveSpace.Visible = False
                Else
                    BtSaveSpace.Visible = True
                End If
            Else
                'シート
                If m13_lftmargin10 \ UserDataNmaxW = CInt(PrnLftmargin.Text) And m13_topmargin10 \ UserDataNmaxW = CInt(PrnTopmargin.Text) Then
                    BtSaveSpace.Visible = False
                Else
                    BtSaveSpace.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any edit of either margin box re-runs the comparison, so the save button tracks the text.
    ''' </summary>
    Private Sub PrnLftmargin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrnLftmargin.TextChanged
        CheckModMargin()
    End Sub
    Private Sub PrnTopmargin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrnTopmargin.TextChanged
        CheckModMargin()
    End Sub

    Private Sub BtSaveSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveSpace.Click
        If RdBt_UsrLabel.Checked = True Then
            ' The entered margins are multiplied by UserDataNmaxW before being passed with the
            ' column names of the selected type's margins. With UserDataNmaxW 10, an entry of 15
            ' is passed as 150.
            MarginUpdate("m13_lftmargin07", CInt(PrnLftmargin.Text) * UserDataNmaxW, "m13_topmargin07", CInt(PrnTopmargin.Text) * UserDataNmaxW)
        Else
            If RdBt_UsrCard.Checked = True Then
                MarginUpdate("m13_lftmargin08", CInt(PrnLftmargin.Text) * UserDataNmaxW, "m13_topmargin08", CInt(PrnTopmargin.Text) * UserDataNmaxW)
            Else
                MarginUpdate("m13_lftmargin10", CInt(PrnLftmargin.Text) * UserDataNmaxW, "m13_topmargin10", CInt(PrnTopmargin.Text) * UserDataNmaxW)
            End If
        End If
        ' Run again after the update so that BtSaveSpace visibility reflects the values just
        ' passed.
        CheckModMargin()
    End Sub

    Private Sub BtSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveItem.Click

    End Sub

    Private Sub BtSaveCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaveCard.Click
        Call CardImageUpdate()
    End Sub

#End Region

#Region "件数取得クリアボタン"
    ''' <summary>
    ''' Resets every search condition to empty or off.
    ''' </summary>
    Private Sub bt_ClearCond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ClearCond.Click
        UsrCodeInput.Text = ""
        UsrCodeInMin.Text = ""
        UsrCodeInMax.Text = ""
        ' Index 0 selects the first entry of each combo box, so these lines need each combo box to
        ' have at least one item.
        CmbUsrGrp.SelectedIndex = 0
        CmbUsrGrd.SelectedIndex = 0
        CmbUsrCls.SelectedIndex = 0
        TxtUsrBan.Text = ""
        cb_m22_graduationflg1.Checked = False
    End Sub

#End Region

#Region "デフォルトメニュー構成（このあと変更の必要はないが必要上記述必要）==="

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 disposes this control and returns True to mark the key as handled, so it is not
        ' processed further.
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub Sys500_06_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp to this screen when it loads.
        Me.Controls.Add(DebugVerDisp())
    End Sub

#End Region

End Class

' Manages an options panel in a user control. Every check box and radio button change re-runs a
' cross-check that shows a warning panel for one risky option combination. An options button edits
' further settings through a modal dialog. A write button splits the loaded records into error and
' normal output files, using rd_dat, c_LineNo and DataCountNa, which must already be filled, and
' the encoding named by rd_moji_code.
Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl


    Private Sub CheckCheck()

        ' The warning is reset first so that an earlier warning disappears once its options
        ' change. The panel is shown again only if text is appended below.
        pnl_CheckWarning.Visible = False
        l_CheckWarning.Text = ""

        If cb_KSNO_ZZ_Check.Checked Then  'KSNOを「ＮＸ，ZZ」にする時、下位８桁を残す
            ' Keeping the low eight digits while the overwrite-all duplicate rule is selected can
            ' produce a number that matches an existing KSNO, so existing data could be replaced
            ' by different content.
            If rb_KSNO_Only_Check3.Checked Then '既存KSNOのあるもの以外が、新データでは上書き
                l_CheckWarning.Text += "『KSNOを「ＮＸ，ZZ」にする時、下位８桁を残す』と『同一書誌判定「NN以外」：全て上書き』の" & _
                                       "指定は『既存ＫＳＮＯ』と偶然一致することがあります。その場合『既存データ』が『新データ（" & _
                                       "内容が異なるもの）』に上書きされ問題を生じることがあります。『同一書誌判定「NN以外」：既" & _
                                       "存番号はエラー』または『同一書誌判定「NN以外」：既存の場合は署名の一致が必要』を指定するよ" & _
                                       "うにして下さい。"
            End If
        End If

        If l_CheckWarning.Text.Length > 0 Then
            pnl_CheckWarning.Visible = True
        End If
    End Sub

    Private Sub cb_m30_code_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m30_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_ISBN_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_ISBN_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m05_code_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m05_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m04_code_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m04_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_m03_code_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m03_code_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_KSNO_NN_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_KSNO_NN_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub cb_KSNO_ZZ_Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_KSNO_ZZ_Check.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check1.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check2.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub rb_KSNO_Only_Check3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_KSNO_Only_Check3.CheckedChanged
        CheckCheck()
    End Sub

    Private Sub Sys300_02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp)
    End Sub

    Private Sub rb_KSNO_NN_Not_Overwrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckCheck()

    End Sub

    Private Sub rb_KSNO_NN_Overwrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckCheck()
    End Sub
    Private Sub bt_OptOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OptOther.Click
        ' The dialog is built from the current option fields. After it closes, GetOptVar is called
        ' with the same fields.
        Dim dlg As New Sys300_02_OptOther(rd_moji_code, _
                                         ResFileOut_none, _
                                         ResFileOut_error, ResFileOut_both, Lend_Check_on, _
                                         Reserve1_res, OptPlandayDays, OPtDelayDays)

        ' The control stays disabled while the modal dialog is open and is re-enabled before the
        ' dialog is disposed.
        Me.Enabled = False
        dlg.ShowDialog()

        dlg.GetOptVar(rd_moji_code, _
                                         ResFileOut_none, _
                                         ResFileOut_error, ResFileOut_both, Lend_Check_on, _
                                         Reserve1_res, OptPlandayDays, OPtDelayDays)

        Me.Enabled = True
        dlg.Dispose()
    End Sub

    Private Sub bt_WriteGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_WriteGo.Click
        Dim base_code As Text.Encoding

        ' The encoding is resolved before the control is disabled, so an invalid rd_moji_code
        ' throws while the control is still enabled.
        base_code = System.Text.Encoding.GetEncoding(rd_moji_code)

        Me.Enabled = False
        ' The Finally block re-enables the control even if a file write throws.
        Try

        Dim i As Integer

        Dim PathOnly As String = System.IO.Path.GetDirectoryName(ReadFileName.Text)
        Dim fileName_base As String = System.IO.Path.GetFileNameWithoutExtension(ReadFileName.Text)
        Dim ext_base As String = System.IO.Path.GetExtension(ReadFileName.Text)

        ' For example, ReadFileName C:\data\in.txt gives C:\data\in_NG.txt and C:\data\in_OK.txt.
        Dim fileNG_base As String = PathOnly & "\" & fileName_base & "_NG" & ext_base   'エラーファイル
        Dim fileOK_base As String = PathOnly & "\" & fileName_base & "_OK" & ext_base   '正常ファイル

        ' When only ResFileOut_none is set, both blocks are skipped. Each writer opens with append
        ' False, so an existing output file is overwritten.
        If ResFileOut_error Or ResFileOut_both Then
            Using fs_NG As New System.IO.StreamWriter(fileNG_base, False, base_code)

            For i = 1 To DataCountNa
                ' c_LineNo is indexed from 1 while rd_dat is zero-based, so record i is rd_dat(i -
                ' 1). A positive c_LineNo sends that record to the error file.
                If c_LineNo(i) > 0 Then
                    fs_NG.WriteLine(rd_dat(i - 1))

                End If
            Next i

            End Using
        End If

        If ResFileOut_both Then
            Using fs_OK As New System.IO.StreamWriter(fileOK_base, False, base_code)

            For i = 1 To DataCountNa
                ' The normal file receives exactly the records that the error test skips, those
                ' whose c_LineNo is zero or less.
                If c_LineNo(i) <= 0 Then
                    fs_OK.WriteLine(rd_dat(i - 1))

                End If
            Next i

            End Using
        End If

        Finally
        Me.Enabled = True
        End Try

    End Sub
End Class

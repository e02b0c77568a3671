' Drives the pop-up pickers, focus handling and settings buttons of the Sys300_01 input screen.
' Each picker is a child control that is added to the form just below its name field and guarded
' by its SelectWinFlg, so it is opened only once. Inp_GotFocus removes every picker except the one
' it is given, so moving focus to another input closes the rest. Tax and rate edits are compared
' against the *_org snapshots in SystemVarStruct by Check_tax_remind, and bt_tax_remind stays
' visible until the values are written to the m13 settings and the snapshots are refreshed. The
' format-setting dialogs, MARC search and local-catalog search each open a short-lived SQL
' connection, either to save settings or to load the chosen record into the form.
Imports System.Data.SqlClient
Imports CvIME300.CvIMEv1


Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl


#Region " 課校所選択子Win表示制御 "

    ''' <summary>
    ''' Opens LocSelectWin1 under i_m30_m05_name. The flag check makes a repeated focus or click a
    ''' no-op while the picker is shown. Inp_GotFocus clears the flag when it removes the picker,
    ''' which lets this method show it again later.
    ''' </summary>
    Private Sub open_i_m05_Loc_Subwin()

        If LocSelectWin1.SelectWinFlg Then Exit Sub

        LocSelectWin1.SelectWinFlg = True

        ' Converts the field's position inside GrpBxInput to form coordinates, 20 px further
        ' right, with the picker's top edge at the field's bottom edge. For example, GrpBxInput at
        ' (10,100) and a field at (50,30) with height 20 give (80,150).
        LocSelectWin1.Location = _
            New System.Drawing.Point(Me.GrpBxInput.Location.X + 20 + Me.i_m30_m05_name.Location.X, Me.GrpBxInput.Location.Y + Me.i_m30_m05_name.Location.Y + Me.i_m30_m05_name.Height)
        ' Adding the picker to Me.Controls is what makes it appear, and Inp_GotFocus hides it by
        ' removing it again.
        Me.Controls.Add(Me.LocSelectWin1)

        ' SelectLoc receives both the name box and the code box, together with the current name
        ' text as its starting value.
        Me.LocSelectWin1.SelectLoc(Me.i_m30_m05_name, Me.i_m30_m05_code, Me.i_m30_m05_name.Text)
        ' Brings the picker to the top of the z-order, so it is drawn over the input fields it
        ' overlaps.
        Me.LocSelectWin1.BringToFront()

    End Sub

    ''' <summary>
    ''' Follows the same open-once pattern as open_i_m05_Loc_Subwin, but for LocSelectWin2 under
    ''' i_m30_m31_name.
    ''' </summary>
    Private Sub open_i_m31_Loc_Subwin()

        If LocSelectWin2.SelectWinFlg Then Exit Sub

        LocSelectWin2.SelectWinFlg = True

        LocSelectWin2.Location = _
            New System.Drawing.Point(Me.GrpBxInput.Location.X + 20 + Me.i_m30_m31_name.Location.X, Me.GrpBxInput.Location.Y + Me.i_m30_m31_name.Location.Y + Me.i_m30_m31_name.Height)
        Me.Controls.Add(Me.LocSelectWin2)
        ' Passes the current i_m30_m05_name text as well as this field's own text.
        ' i_m30_m05_name_TextChanged blanks this field whenever that first selection changes.
        Me.LocSelectWin2.SelectLoc(Me.i_m30_m31_name, Me.i_m30_m31_code, Me.i_m30_m05_name.Text, i_m30_m31_name.Text)
        Me.LocSelectWin2.BringToFront()

    End Sub

#End Region

#Region " 資料種別選択子Win制御 "

    ''' <summary>
    ''' Follows the same open-once pattern. Here the horizontal position subtracts DataCountMax
    ''' instead of adding 20.
    ''' </summary>
    Private Sub open_i_m03_Zai_Subwin()

        If ZaiSelectWin1.SelectWinFlg Then Exit Sub

        ZaiSelectWin1.SelectWinFlg = True

        ZaiSelectWin1.Location = _
            New System.Drawing.Point(Me.GrpBxInput.Location.X - DataCountMax + Me.i_m30_m03_name.Location.X, Me.GrpBxInput.Location.Y + Me.i_m30_m03_name.Location.Y + Me.i_m30_m03_name.Height)
        Me.Controls.Add(Me.ZaiSelectWin1)
        ' SelectName is handed the i_m30_m03 name and code boxes and the current name text.
        Me.ZaiSelectWin1.SelectName(Me.i_m30_m03_name, i_m30_m03_code, Me.i_m30_m03_name.Text)
        Me.ZaiSelectWin1.BringToFront()

    End Sub

#End Region

#Region " 受入選択子Win制御 "

    ''' <summary>
    ''' Follows the same open-once pattern for UkeSelectWin1 under i_m30_m04_name, with the same
    ''' DataCountMax offset.
    ''' </summary>
    Private Sub open_i_m04_Uke_Subwin()

        If UkeSelectWin1.SelectWinFlg Then Exit Sub

        UkeSelectWin1.SelectWinFlg = True

        UkeSelectWin1.Location = New System.Drawing.Point(Me.GrpBxInput.Location.X - DataCountMax + Me.i_m30_m04_name.Location.X, Me.GrpBxInput.Location.Y + Me.i_m30_m04_name.Location.Y + Me.i_m30_m04_name.Height)
        Me.Controls.Add(Me.UkeSelectWin1)
        Me.UkeSelectWin1.SelectName(Me.i_m30_m04_name, i_m30_m04_code, Me.i_m30_m04_name.Text)
        Me.UkeSelectWin1.BringToFront()

    End Sub

#End Region

#Region " 所属選択子Win表示制御 "

    ''' <summary>
    ''' Follows the same open-once pattern for KizSelectWin1 under i_m30_m37_name.
    ''' </summary>
    Private Sub open_i_m37_Kiz_Subwin()

        If KizSelectWin1.SelectWinFlg Then Exit Sub

        KizSelectWin1.SelectWinFlg = True

        KizSelectWin1.Location = _
            New System.Drawing.Point(Me.GrpBxInput.Location.X - DataCountMax + Me.i_m30_m37_name.Location.X, Me.GrpBxInput.Location.Y + Me.i_m30_m37_name.Location.Y + Me.i_m30_m37_name.Height)
        Me.Controls.Add(Me.KizSelectWin1)
        Me.KizSelectWin1.SelectName(Me.i_m30_m37_name, i_m30_m37_code, Me.i_m30_m37_name.Text)
        Me.KizSelectWin1.BringToFront()


    End Sub

#End Region


    ''' <summary>
    ''' Each picker whose name differs from win is removed from the form and has its flag reset, so
    ''' the next open call shows it again. Passing "" closes all seven pickers, and passing one
    ''' picker's name leaves only that one untouched. Removing a control that is not on the form
    ''' leaves the collection unchanged.
    ''' </summary>
    Private Sub Inp_GotFocus(ByVal win As String)

        ' Until InitFin is set, focus events raised while the screen is being built leave the
        ' pickers and their flags alone.
        If InitFin = False Then Exit Sub

        If (win <> "NdcSelectWin1") Then
            Me.Controls.Remove(Me.NdcSelectWin1)
            NdcSelectWin1.SelectWinFlg = False
        End If
        If (win <> "NdcSelectWin2") Then
            Me.Controls.Remove(Me.NdcSelectWin2)
            NdcSelectWin2.SelectWinFlg = False
        End If

        If (win <> "LocSelectWin1") Then
            Me.Controls.Remove(Me.LocSelectWin1)
            LocSelectWin1.SelectWinFlg = False
        End If
        If (win <> "LocSelectWin2") Then
            Me.Controls.Remove(Me.LocSelectWin2)
            LocSelectWin2.SelectWinFlg = False
        End If

        If (win <> "ZaiSelectWin1") Then
            Me.Controls.Remove(Me.ZaiSelectWin1)
            ZaiSelectWin1.SelectWinFlg = False
        End If
        If (win <> "KizSelectWin1") Then
            Me.Controls.Remove(Me.KizSelectWin1)
            KizSelectWin1.SelectWinFlg = False
        End If

        If (win <> "UkeSelectWin1") Then
            Me.Controls.Remove(Me.UkeSelectWin1)
            UkeSelectWin1.SelectWinFlg = False
        End If


    End Sub

    ''' <summary>
    ''' Plain text inputs and buttons pass "", so entering any of them closes whatever picker is
    ''' open.
    ''' </summary>
    Private Sub i_j23_bname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_bname.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_j23_fname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_fname.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_j23_cnote_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_j23_cnote.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m24_m25_name_all_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m24_m25_name_all.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_j23_pname_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_j23_pname.GotFocus
        Inp_GotFocus("")
    End Sub

    ''' <summary>
    ''' Handles Click as well as GotFocus, so clicking a field that already has focus still reopens
    ''' its picker. NdcSelectWin2 is kept while every other picker is closed.
    ''' </summary>
    Private Sub i_m30_ndc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_ndc.GotFocus, i_m30_ndc.Click
        Inp_GotFocus("NdcSelectWin2")
        Me.open_i_m30_ndc_Subwin()
    End Sub

    Private Sub i_m30_another_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_another.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_writermarc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_writermarc.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_libmarc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_libmarc.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_volmarc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_volmarc.GotFocus
        Inp_GotFocus("")
    End Sub

    ''' <summary>
    ''' Keeps LocSelectWin1 and closes the others before opening it, so only one picker is on screen
    ''' at a time.
    ''' </summary>
    Private Sub i_m30_m05_name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m05_name.GotFocus, i_m30_m05_name.Click
        Inp_GotFocus("LocSelectWin1")
        Me.open_i_m05_Loc_Subwin()
    End Sub

    ''' <summary>
    ''' Keeps LocSelectWin2, closing the first picker of this pair along with the rest.
    ''' </summary>
    Private Sub i_m30_m31_name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m31_name.GotFocus, i_m30_m31_name.Click
        Inp_GotFocus("LocSelectWin2")
        Me.open_i_m31_Loc_Subwin()
    End Sub


    ''' <summary>
    ''' Toggling the tax-inclusive box closes the pickers and re-evaluates whether the
    ''' unsaved-settings button should show.
    ''' </summary>
    Private Sub ck_zeikomi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_zeikomi.CheckedChanged
        Inp_GotFocus("")
        Check_tax_remind()

    End Sub

    Private Sub i_zeiritu_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_zeiritu.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_kakeritu_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kakeritu.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_j23_MARC_ndc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_j23_MARC_ndc.GotFocus
        Inp_GotFocus("")
    End Sub

    ''' <summary>
    ''' NdcSelectWin1 is kept and NdcSelectWin2 is closed, the reverse of i_m30_ndc_GotFocus.
    ''' </summary>
    Private Sub i_j23_ndc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_ndc.GotFocus, i_j23_ndc.Click
        Inp_GotFocus("NdcSelectWin1")
        Me.open_i_j23_ndc_Subwin()
    End Sub

    Private Sub i_j23_price_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_j23_price.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_updtime_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_inputday.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_receiveday_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_receiveday.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_price_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_price.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_m03_code_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_m03_name.GotFocus
        Inp_GotFocus("ZaiSelectWin2")
        Me.open_i_m03_Zai_Subwin()
    End Sub

    Private Sub i_m30_m37_code_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_m37_name.GotFocus
        Inp_GotFocus("KizSelectWin2")
        Me.open_i_m37_Kiz_Subwin()
    End Sub

    Private Sub i_m30_m04_code_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_m04_name.GotFocus
        Inp_GotFocus("UkeSelectWin2")
        Me.open_i_m04_Uke_Subwin()
    End Sub

    Private Sub i_kintai_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kintai.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_m30_code_manual_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_code_manual.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub bt_hikiate_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hikiate.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub bt_marc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_marc.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub bt_localdata_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_localdata.GotFocus
        Inp_GotFocus("")
    End Sub

    ''' <summary>
    ''' Every change to i_j23_ndc is copied into i_m30_ndc.
    ''' </summary>
    Private Sub i_j23_ndc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_ndc.TextChanged
        i_m30_ndc.Text = i_j23_ndc.Text
    End Sub

    ''' <summary>
    ''' Any change to i_m30_m05_name drops the entry chosen under it: the shelf text is blanked and
    ''' its code is reset to "0".
    ''' </summary>
    Private Sub i_m30_m05_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m05_name.TextChanged
        i_m30_m31_name.Text = ""                   '棚コードテキスト
        i_m30_m31_code.Text = "0"                  '棚コード番号

    End Sub

    ''' <summary>
    ''' Writes the four tax settings to m13 over a single connection that is closed in Finally. The
    ''' snapshots are updated after the Try block, so if a write throws, they keep their old values
    ''' and the button stays visible.
    ''' </summary>
    Private Sub bt_tax_remind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tax_remind.Click

        Dim SqlCn2 As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SqlCn2.Open()
        Try

        If ck_zeikomi.Checked = True Then
            ' The checkbox is stored as 1 when checked and 0 when unchecked.
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_tax2", 1)
        Else
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_tax2", 0)
        End If

        Write_m13_library_SystemValue_int16(SqlCn2, "m13_cal_flg", cb_m13_cal_flg.SelectedIndex)

        ' m13_tax and m13_rate already hold percent times 100, kept current by the TextChanged
        ' handlers below.
        Write_m13_library_SystemValue_int32(SqlCn2, "m13_tax", SystemVarStruct.m13_tax)

        Write_m13_library_SystemValue_int32(SqlCn2, "m13_rate", SystemVarStruct.m13_rate)

        Finally
            SqlCn2.Close()
            SqlCn2.Dispose()
        End Try

        ' The snapshots now match the saved values, so Check_tax_remind hides the button.
        SystemVarStruct.m13_tax2_org = ck_zeikomi.Checked
        SystemVarStruct.m13_cal_flg_org = cb_m13_cal_flg.SelectedIndex
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax

        Check_tax_remind()


    End Sub

    ''' <summary>
    ''' Shows bt_tax_remind when any of the four current values differs from its snapshot, and hides
    ''' it only when all four match. For example, with a rate snapshot of 7500, typing a rate that
    ''' converts to 8000 shows the button, and typing the old rate back hides it again.
    ''' </summary>
    Private Sub Check_tax_remind()

        If SystemVarStruct.m13_cal_flg_org = cb_m13_cal_flg.SelectedIndex And _
            SystemVarStruct.m13_tax2_org = ck_zeikomi.Checked And _
            SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate And _
            SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax Then
            bt_tax_remind.Visible = False
        Else
            bt_tax_remind.Visible = True
        End If


    End Sub

    Private Sub cb_m13_cal_flg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m13_cal_flg.SelectedIndexChanged

        Check_tax_remind()

    End Sub

    Private Sub i_zeiritu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_zeiritu.TextChanged
        ' The text is parsed by Cnv_Number_percent, multiplied by 100 and rounded to Integer by
        ' CInt, so a parsed value of 8.5 is stored as 850. A value too large for Integer makes
        ' CInt throw.
        SystemVarStruct.m13_tax = CInt(CvIMEv1.Cnv_Number_percent(i_zeiritu.Text) * 100)
        Check_tax_remind()
    End Sub

    Private Sub i_kakeritu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kakeritu.TextChanged
        ' The rate uses the same percent times 100 scaling as the tax.
        SystemVarStruct.m13_rate = CInt(CvIMEv1.Cnv_Number_percent(i_kakeritu.Text) * 100)
        Check_tax_remind()

    End Sub

    ''' <summary>
    ''' The dialog is seeded with the current four NDC flags. Only when it reports NDC_mod are the
    ''' flags written to m13 and then copied into SystemVarStruct. Because the globals are assigned
    ''' after the writes, a failing write leaves them at their old values.
    ''' </summary>
    Private Sub bt_SetupConvNDC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SetupConvNDC.Click
        Dim sub_win As New Sys300_01_SetupConvNDC
        sub_win.NDC_size = SystemVarStruct.m13_equipflg02
        sub_win.NDC_E = SystemVarStruct.m13_equipflg08
        sub_win.NDC_K = SystemVarStruct.m13_equipflg07
        sub_win.NDC_another = SystemVarStruct.m13_equipflg18
        sub_win.Setup()
        sub_win.ShowDialog()

        If sub_win.NDC_mod = True Then

            '書式の設定変更になったら、DBに書き込んでから、グローバル変数へ代入してください。
            Dim SqlCn2 As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlCn2.Open()

            ' The dialog properties map to flags as size to 02, K to 07, E to 08 and another to
            ' 18, the same pairing used when seeding the dialog.
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg02", sub_win.NDC_size)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg07", sub_win.NDC_K)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg08", sub_win.NDC_E)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg18", sub_win.NDC_another)

            SqlCn2.Close()
            SqlCn2.Dispose()

            SystemVarStruct.m13_equipflg02 = sub_win.NDC_size
            SystemVarStruct.m13_equipflg07 = sub_win.NDC_K
            SystemVarStruct.m13_equipflg08 = sub_win.NDC_E
            SystemVarStruct.m13_equipflg18 = sub_win.NDC_another

        End If
    End Sub

    ''' <summary>
    ''' Uses the same seed, check Mrc_mod, write, then assign sequence as the NDC setup, with three
    ''' flags: 03, 04 and 15.
    ''' </summary>
    Private Sub bt_SetupConvWritermarc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SetupConvWritermarc.Click
        Dim sub_win As New Sys300_01_SetupConvWritermarc
        sub_win.MrcMoji = SystemVarStruct.m13_equipflg03
        sub_win.MrcSize = SystemVarStruct.m13_equipflg04
        sub_win.MrcDaku = SystemVarStruct.m13_equipflg15

        sub_win.Setup()
        sub_win.ShowDialog()

        If sub_win.Mrc_mod = True Then

            '書式の設定変更になったら、DBに書き込んでから、グローバル変数へ代入してください。
            Dim SqlCn2 As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlCn2.Open()

            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg03", sub_win.MrcMoji)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg04", sub_win.MrcSize)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg15", sub_win.MrcDaku)

            SqlCn2.Close()
            SqlCn2.Dispose()

            SystemVarStruct.m13_equipflg03 = sub_win.MrcMoji
            SystemVarStruct.m13_equipflg04 = sub_win.MrcSize
            SystemVarStruct.m13_equipflg15 = sub_win.MrcDaku

        End If
    End Sub

    ''' <summary>
    ''' Uses the same sequence again, with four flags: 05, 06, 16 and 17.
    ''' </summary>
    Private Sub bt_SetupConvLibmarc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SetupConvLibmarc.Click
        Dim sub_win As New Sys300_01_SetupConvLibmarc
        sub_win.MrcMoji = SystemVarStruct.m13_equipflg05
        sub_win.MrcSize = SystemVarStruct.m13_equipflg06
        sub_win.MrcDaku = SystemVarStruct.m13_equipflg16
        sub_win.MrcOrig = SystemVarStruct.m13_equipflg17
        sub_win.Setup()
        sub_win.ShowDialog()

        If sub_win.Mrc_mod = True Then

            '書式の設定変更になったら、DBに書き込んでから、グローバル変数へ代入してください。
            Dim SqlCn2 As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlCn2.Open()

            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg05", sub_win.MrcMoji)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg06", sub_win.MrcSize)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg16", sub_win.MrcDaku)
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg17", sub_win.MrcOrig)

            SqlCn2.Close()
            SqlCn2.Dispose()

            SystemVarStruct.m13_equipflg05 = sub_win.MrcMoji
            SystemVarStruct.m13_equipflg06 = sub_win.MrcSize
            SystemVarStruct.m13_equipflg16 = sub_win.MrcDaku
            SystemVarStruct.m13_equipflg17 = sub_win.MrcOrig

        End If
    End Sub

    ''' <summary>
    ''' The button and the label l_hikiate both run zousyo_add.
    ''' </summary>
    Private Sub bt_hikiate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hikiate.Click
        zousyo_add()
    End Sub

    Private Sub l_hikiate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l_hikiate.Click
        zousyo_add()
    End Sub


    ''' <summary>
    ''' RedrawFlag's text acts as a signal, and setting it to "Go" triggers a data reload. Clearing
    ''' it first raises TextChanged again, but "" fails the test, so the handler does not loop.
    ''' </summary>
    Private Sub RedrawFlag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedrawFlag.TextChanged

        If RedrawFlag.Text = "Go" Then
            RedrawFlag.Text = ""

            RereadDispData_SqlOpen() 'SQLのDataSet再読込 構成を変えたときに使用する

        End If
    End Sub

    ''' <summary>
    ''' Network settings come from JboxV5R2_Lib. The previous search terms are restored into the
    ''' dialog and saved back after it closes, even when nothing was chosen, so the next search
    ''' starts from the last terms.
    ''' </summary>
    Private Sub bt_marc_Click_sub()

        Dim MkSeaWin As New MARC_Search(ConfigVar.use_accessDB)

        MkSeaWin.NET_marcUri = JboxV5R2_Lib.NET_marcUri
        MkSeaWin.NET_Protocol = JboxV5R2_Lib.NET_Protocol
        MkSeaWin.NET_proxyAddr = JboxV5R2_Lib.NET_proxyAddr
        MkSeaWin.NET_proxyPort = JboxV5R2_Lib.NET_proxyPort
        MkSeaWin.NET_m13_code = JboxV5R2_Lib.NET_m13_code
        MkSeaWin.NET_m13_password = JboxV5R2_Lib.NET_m13_password

        MkSeaWin.i_bname.Text = old_marc_search_bname
        MkSeaWin.i_writer.Text = old_marc_search_writer
        MkSeaWin.i_keyword.Text = old_marc_search_keyword

        MkSeaWin.ShowDialog()

        old_marc_search_bname = MkSeaWin.i_bname.Text
        old_marc_search_writer = MkSeaWin.i_writer.Text
        old_marc_search_keyword = MkSeaWin.i_keyword.Text

        ' An empty SelectKSNO means the dialog closed without a choice, in which case only the
        ' item-number box below is reset.
        If MkSeaWin.SelectKSNO.Length > 0 Then

            ' SearchData is emptied before either lookup runs.
            Sys300_01_lib1.SearchData.Clear()

            ' use_accessDB selects the source, the same flag given to the MARC_Search constructor.
            ' In each branch, SetToVar runs on its own connection and SetDisplaydata runs
            ' afterwards, and both run only when the lookup returns True.
            If ConfigVar.use_accessDB Then

                If Sys300_01_lib1.SearchAccessData_KSNO(MkSeaWin.SelectKSNO) Then
                    Dim SqlCn As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                    SqlCn.Open()

                    SearchAccessData_ISBN_SetToVar(SqlCn)

                    SqlCn.Close()
                    SqlCn.Dispose()

                    SearchAccessData_ISBN_SetDisplaydata()
                End If
            Else

                If Sys300_01_lib1.SearchIMarcData_KSNO(MkSeaWin.SelectKSNO) Then
                    Dim SqlCn As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                    SqlCn.Open()

                    SearchIMarcData_ISBN_SetToVar(SqlCn)

                    SqlCn.Close()
                    SqlCn.Dispose()

                    SearchIMarcData_ISBN_SetDisplaydata()
                End If
            End If

            ' The banner is updated whenever a KSNO was chosen, showing whatever l_j23_ksno_code
            ' holds after the branch above.
            l_IsData.Text = "ＭＡＲＣ  " & l_j23_ksno_code.Text
            l_IsData.BackColor = Drawing.Color.LightYellow
            l_IsData.Visible = True
        End If

        ' In every case the item-number box is cleared and focused, ready for the next entry.
        i_zousyono.Text = ""
        i_zousyono.Focus()
    End Sub


    ''' <summary>
    ''' Mirrors bt_marc_Click_sub for the local catalog, keeping its own remembered terms in the
    ''' old_local_search_* fields.
    ''' </summary>
    Private Sub bt_localdata_Click_sub()

        Dim LcSeaWin As New LOCAL_Search

        LcSeaWin.i_bname.Text = old_local_search_bname
        LcSeaWin.i_writer.Text = old_local_search_writer
        LcSeaWin.i_keyword.Text = old_local_search_keyword

        LcSeaWin.ShowDialog()

        old_local_search_bname = LcSeaWin.i_bname.Text
        old_local_search_writer = LcSeaWin.i_writer.Text
        old_local_search_keyword = LcSeaWin.i_keyword.Text

        If LcSeaWin.SelectKSNO.Length > 0 Then
            Dim SqlCn As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlCn.Open()
            Try

            ' The record is loaded into variables and then displayed only when
            ' SearchLocalData_KSNO returns 0. All three calls share one connection, which is
            ' closed in Finally.
            If SearchLocalData_KSNO(SqlCn, LcSeaWin.SelectKSNO) = 0 Then
                SearchLocalData_KSNO_SetToVar(SqlCn, LcSeaWin.SelectKSNO)
                SearchLocalData_KSNO_SetDisplaydata()
            End If

            Finally
                SqlCn.Close()
                SqlCn.Dispose()
            End Try

            l_IsData.Text = "蔵書書誌  " & l_j23_ksno_code.Text
            l_IsData.BackColor = Drawing.Color.LightYellow
            l_IsData.Visible = True
        End If

        i_zousyono.Text = ""
        i_zousyono.Focus()
    End Sub

    Private Sub bt_marc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_marc.Click
        bt_marc_Click_sub()
    End Sub

    Private Sub bt_localdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_localdata.Click
        bt_localdata_Click_sub()
    End Sub

    ''' <summary>
    ''' Blanks the three entry boxes, resets the ISBN data through Clear_ISBN_Data, and returns
    ''' focus to the ISBN box.
    ''' </summary>
    Private Sub bt_ClearDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ClearDisp.Click

        Me.i_isbn.Text = ""
        Me.i_kakaku.Text = ""
        Me.i_zousyono.Text = ""

        Clear_ISBN_Data()

        Me.i_isbn.Focus()

    End Sub

    ''' <summary>
    ''' Saves the manual-code checkbox to m13_equipflg23 as 1 or 0 on every change. CheckedChanged
    ''' also fires when Checked is set from code, so a change made that way is written too.
    ''' </summary>
    Private Sub i_m30_code_manual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_code_manual.CheckedChanged

        Dim SqlCn2 As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SqlCn2.Open()
        Try

        If i_m30_code_manual.Checked = True Then
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg23", 1)
        Else
            Write_m13_library_SystemValue_int16(SqlCn2, "m13_equipflg23", 0)
        End If

        Finally
            SqlCn2.Close()
            SqlCn2.Dispose()
        End Try


    End Sub

#Region " このフォームに表示するデバッグ用モジュールバージョン "

    ''' <summary>
    ''' On load, the label returned by DebugVerDisp is added to the control and brought in front of
    ''' the other controls.
    ''' </summary>
    Private Sub Sys300_01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim d As Windows.Forms.Label
        d = DebugVerDisp()
        Me.Controls.Add(d)
        d.BringToFront()

    End Sub


#End Region

End Class

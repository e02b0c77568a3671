' Handles the input fields and buttons of this user control. Editable or read-only state is shown
' only through BackColor: a box takes the BackColor of l_CanInput, l_CanDefault or l_ReadOnly, and
' later handlers test BackColor against l_CanInput to decide what to do. When i_BackFocusN is 3,
' GotFocus handlers make fields editable; otherwise they lock them and call i_in_group_focus.
' Fields that must be picked from a list open a selection subwindow on focus and answer any key
' press with a message. Setup, MARC and local-search buttons open modal dialogs, write or load
' data over a SqlConnection that is opened and closed within the handler, and then update the
' in-memory m13_equipflg values or the display.
Option Explicit On

Imports System.Data.SqlClient
Imports JboxV5R2_Lib
Imports JboxV5R2_Config.JboxV5R2_ConfigIO

Partial Public Class Sys300_01

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Makes the field editable and gives it l_CanInput's colour; that colour is the marker other
    ''' handlers in this class test with BackColor.Equals.
    ''' </summary>
    Private Sub i_m30_m04_name_CanInput()
        i_m30_m04_name.BackColor = l_CanInput.BackColor
        i_m30_m04_name.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Uses l_CanDefault's colour rather than l_CanInput's, so the field can be edited but fails
    ''' any BackColor.Equals(l_CanInput.BackColor) test.
    ''' </summary>
    Private Sub i_m30_furnishingsflg_CanDefault()
        i_m30_furnishingsflg.BackColor = l_CanDefault.BackColor
        i_m30_furnishingsflg.ReadOnly = False
    End Sub
    Private Sub i_m30_furnishingsflg_CanInput()
        i_m30_furnishingsflg.BackColor = l_CanInput.BackColor
        i_m30_furnishingsflg.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Chooses the mode from i_BackFocusN: only the value 3 makes the box editable, and every other
    ''' value makes it read-only.
    ''' </summary>
    Private Sub i_TextboxMode(ByRef TxBx As TextBox)
        If i_BackFocusN = 3 Then
            i_Textbox_CanInput(TxBx)
        Else
            i_Textbox_ReadOnly(TxBx)
        End If
    End Sub

    ''' <summary>
    ''' Locking a box also runs i_in_group_focus, so every read-only switch made through
    ''' i_TextboxMode triggers that call too.
    ''' </summary>
    Private Sub i_Textbox_ReadOnly(ByRef TxBx As TextBox)
        TxBx.BackColor = l_ReadOnly.BackColor
        TxBx.ReadOnly = True
        i_in_group_focus()
    End Sub

    Private Sub i_Textbox_CanInput(ByRef TxBx As TextBox)
        TxBx.BackColor = l_CanInput.BackColor
        TxBx.ReadOnly = False
    End Sub

    '***************************
    'Entry:i_j23_rname
    '***************************
    Private Sub i_j23_rname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_rname.GotFocus
        ' The Inp_GotFocus call with an empty name comes first, before the field's state is set.
        Inp_GotFocus("")
        ' In mode 3 both the name and its reading are made editable together, whichever of the
        ' pair got focus, so the two never differ in editability.
        If i_BackFocusN = 3 Then
            i_j23_rnamey_CanInput()
            i_j23_rname_CanInput()
        Else
            i_in_group_focus()
        End If
    End Sub
    Private Sub i_j23_rname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_rname.LostFocus
        i_j23_rname_CanInput2()
    End Sub

    Private Sub i_j23_rname_DoubleClick(ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles i_j23_rname.DoubleClick
        ' Runs only when the field is not already in the CanInput colour. After
        ' i_zousyono_GotFocus2, Focus() puts the caret back on this field, wherever the preceding
        ' call left it.
        If i_j23_rname.BackColor.Equals(l_CanInput.BackColor) = False Then
            i_zousyono_GotFocus2()
            i_j23_rname.Focus()
        End If
    End Sub

    Private Sub i_j23_rname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_rname.TextChanged
        ' InitFin keeps the reading from being filled while the control is still loading. Once
        ' loaded, and only when the IME converter reports it is usable, each change to the name
        ' overwrites i_j23_rnamey with its katakana conversion, so manual edits to the reading
        ' last only until the name changes again.
        If InitFin = True Then
            If CvIMEv1.uConvIME_Ok Then
                i_j23_rnamey.Text = CvIMEv1.uConvKataKana(i_j23_rname.Text)
            End If
        End If
    End Sub

    Private Sub i_j23_rnamey_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_rnamey.GotFocus
        ' Mirrors the i_j23_rname handler, so focusing either half of the name/reading pair gives
        ' the same result.
        Inp_GotFocus("")
        If i_BackFocusN = 3 Then
            i_j23_rname_CanInput()
            i_j23_rnamey_CanInput()
        Else
            i_in_group_focus()
        End If
    End Sub
    Private Sub i_j23_rnamey_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_rnamey.LostFocus
        i_j23_rnamey_CanInput2()
    End Sub
    Private Sub i_j23_rnamey_DoubleClick(ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles i_j23_rnamey.DoubleClick
        ' Same double-click rule as i_j23_rname: it only acts while the reading field is not in
        ' the CanInput colour.
        If i_j23_rnamey.BackColor.Equals(l_CanInput.BackColor) = False Then
            i_zousyono_GotFocus2()
            i_j23_rnamey.Focus()
        End If
    End Sub

    '***************************
    'Entry:i_j23_fname
    '***************************
    Private Sub i_j23_fname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_fname.GotFocus
        Inp_GotFocus("")
        ' These fields have no editable mode here; focusing them only runs i_in_group_focus after
        ' Inp_GotFocus.
        i_in_group_focus()
    End Sub

    '***************************
    'Entry:i_j23_cnote
    '***************************
    Private Sub i_j23_cnote_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_cnote.GotFocus
        Inp_GotFocus("")
        i_in_group_focus()
    End Sub
    '***************************
    'Entry:i_m24_m25_name_all
    '***************************
    Private Sub i_m24_m25_name_all_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m24_m25_name_all.GotFocus
        Inp_GotFocus("")
        i_in_group_focus()
    End Sub
    '***************************
    'Entry:i_j23_pname
    '***************************
    Private Sub i_j23_pname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_pname.GotFocus
        Inp_GotFocus("")
        i_in_group_focus()
    End Sub
    '***************************
    'Entry:i_m23_year
    '***************************
    Private Sub i_m23_year_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m23_year.GotFocus
        Inp_GotFocus("")
        i_in_group_focus()
    End Sub
    '***************************
    'Entry:i_j23_MARC_ndc
    '***************************
    Private Sub i_j23_MARC_ndc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_MARC_ndc.GotFocus
        Inp_GotFocus("")
        i_in_group_focus()
    End Sub
    '***************************
    'Entry:i_j23_ndc
    '***************************
    Private Sub i_j23_ndc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_ndc.GotFocus
        ' i_j23_ndc_w is a re-entry guard. It is cleared before the subwindow opens and before
        ' Focus() runs. The GotFocus raised by that Focus() call then finds it False, skips the
        ' block and sets it True. Control returns to the outer call, which also sets it True. So
        ' one focus opens the NDC window once, not recursively.
        If i_j23_ndc_w Then
            If i_j23_ndc.BackColor.Equals(l_CanInput.BackColor) Then
                i_j23_ndc_w = False
                ' i_TextboxMode runs before the window opens, so the box's editability follows
                ' i_BackFocusN at that moment.
                i_TextboxMode(i_j23_ndc)
                Inp_GotFocus("NdcSelectWin1")
                open_i_j23_ndc_Subwin()
                i_j23_ndc.Focus()
            End If
        End If
        i_j23_ndc_w = True
    End Sub
    '***************************
    'Entry:i_m30_ndc
    '***************************
    Private Sub i_m30_ndc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_ndc.GotFocus
        ' Same guard pattern as i_j23_ndc, using its own flag i_m30_ndc_w and the window name
        ' NdcSelectWin2, so the two NDC boxes never block each other.
        If i_m30_ndc_w Then
            If i_m30_ndc.BackColor.Equals(l_CanInput.BackColor) Then
                i_m30_ndc_w = False
                i_TextboxMode(i_m30_ndc)
                Inp_GotFocus("NdcSelectWin2")
                open_i_m30_ndc_Subwin()
                i_m30_ndc.Focus()
            End If
        End If
        i_m30_ndc_w = True
    End Sub
    '***************************
    'Entry:i_m30_another
    '***************************
    Private Sub i_m30_another_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_another.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_writermarc
    '***************************
    Private Sub i_m30_writermarc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_writermarc.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_libmarc
    '***************************
    Private Sub i_m30_libmarc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_libmarc.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_volmarc
    '***************************
    Private Sub i_m30_volmarc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_volmarc.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_m05_name
    '***************************
    Private Sub i_m30_m05_name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m05_name.GotFocus, i_m30_m05_name.Click
        ' Bound to both GotFocus and Click, so clicking a field that already has focus opens the
        ' location list again.
        Inp_GotFocus("LocSelectWin1")
        open_i_m05_Loc_Subwin()
    End Sub
    '***************************
    'Entry:i_m30_m31_name
    '***************************
    Private Sub i_m30_m31_name_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m31_name.GotFocus, i_m30_m31_name.Click
        ' Also opens on both GotFocus and Click, using the second location window name.
        Inp_GotFocus("LocSelectWin2")
        open_i_m31_Loc_Subwin()
    End Sub
    '***************************
    'Entry:i_zeiritu
    '***************************
    Private Sub i_zeiritu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_zeiritu.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_kakeritu
    '***************************
    Private Sub i_kakeritu_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_kakeritu.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_j23_price
    '***************************
    Private Sub i_j23_price_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_price.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_inputday, Label:i_m30_updtime
    '***************************
    Private Sub i_m30_updtime_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_inputday.GotFocus
        ' Despite its name, this handler is bound to i_m30_inputday's GotFocus.
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_receiveday
    '***************************
    Private Sub i_m30_receiveday_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_receiveday.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_price
    '***************************
    Private Sub i_m30_price_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_price.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_m03_code
    '***************************
    Private Sub i_m30_m03_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m03_name.GotFocus
        ' Bound to the name box i_m30_m03_name, not to a code field; focusing it opens the
        ' selection window for that item.
        Inp_GotFocus("ZaiSelectWin2")
        open_i_m03_Zai_Subwin()
    End Sub
    '***************************
    'Entry:i_m30_m37_code
    '***************************
    Private Sub i_m30_m37_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m37_name.GotFocus
        ' Same pattern for i_m30_m37_name, with the KizSelectWin2 window name.
        Inp_GotFocus("KizSelectWin2")
        open_i_m37_Kiz_Subwin()
    End Sub
    '***************************
    'Entry:i_m30_m04_code
    '***************************
    Private Sub i_m30_m04_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m04_name.GotFocus
        ' Same pattern for i_m30_m04_name, with the UkeSelectWin2 window name.
        Inp_GotFocus("UkeSelectWin2")
        open_i_m04_Uke_Subwin()
    End Sub
    '***************************
    'Entry:i_m30_furnishingsflg
    '***************************
    Private Sub ii_m30_furnishcode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_furnishingsflg.GotFocus
        ' Bound to i_m30_furnishingsflg's GotFocus despite the handler's name; it opens the
        ' furnishings-class window.
        Inp_GotFocus("FrnSelectWin2")
        open_i_m30_Frn_Subwin()
    End Sub
    '***************************
    'Entry:i_kintai
    '***************************
    Private Sub i_kintai_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_kintai.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:i_m30_code_manual
    '***************************
    Private Sub i_m30_code_manual_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_code_manual.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:bt_hikiate
    '***************************
    Private Sub bt_hikiate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_hikiate.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:bt_marc
    '***************************
    Private Sub bt_marc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_marc.GotFocus
        Inp_GotFocus("")
    End Sub
    '***************************
    'Entry:bt_localdata
    '***************************
    Private Sub bt_localdata_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_localdata.GotFocus
        Inp_GotFocus("")
    End Sub

    Private Sub i_j23_ndc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_j23_ndc.TextChanged
        ' Every change to i_j23_ndc, including one made from its subwindow, overwrites i_m30_ndc.
        ' A value typed into i_m30_ndc therefore lasts only until i_j23_ndc changes next.
        i_m30_ndc.Text = i_j23_ndc.Text
    End Sub

    Private Sub i_m30_m05_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m30_m05_name.TextChanged
        ' A new location invalidates the shelving location, so its name is emptied and its code
        ' reset to "0". The guards skip assignments that would not change anything, which avoids
        ' raising TextChanged on those boxes needlessly.
        If i_m30_m31_name.Text.Length > 0 Then
            i_m30_m31_name.Text = ""
        End If
        If i_m30_m31_code.Text <> "0" Then
            i_m30_m31_code.Text = "0"
        End If

    End Sub

    Private Sub i_m30_m05_name_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_m05_name.KeyDown
        ' Any key press shows the pick-from-list message; the title passed names the field in the
        ' message and the caption.
        MsgBox_KeyDown("場所")
        ex.Handled = True
        ' A key press on the location field also resets the shelving location name and code, just
        ' as a text change does.
        If i_m30_m31_name.Text.Length > 0 Then
            i_m30_m31_name.Text = ""
        End If
        If i_m30_m31_code.Text <> "0" Then
            i_m30_m31_code.Text = "0"
        End If
    End Sub

    Private Sub i_m30_m31_name_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_m31_name.KeyDown
        MsgBox_KeyDown("排架場所")
        ex.Handled = True
    End Sub

    Private Sub i_m30_m03_name_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_m03_name.KeyDown
        MsgBox_KeyDown("財源")
        ex.Handled = True
    End Sub

    Private Sub i_m30_m37_name_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_m37_name.KeyDown
        MsgBox_KeyDown("寄贈者")
        ex.Handled = True
    End Sub

    Private Sub i_m30_m04_name_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_m04_name.KeyDown
        MsgBox_KeyDown("受入先")
        ex.Handled = True
    End Sub
    Private Sub i_m30_furnishingsflg_KeyDown(sender As Object, ex As System.Windows.Forms.KeyEventArgs) Handles i_m30_furnishingsflg.KeyDown
        MsgBox_KeyDown("備品区分")
        ex.Handled = True
    End Sub

    Private Sub MsgBox_KeyDown(ByVal title As String)
        ' Builds the message as the title plus text saying the value must be chosen from the
        ' selection list and cannot be typed in. The caption is the title with 入力 appended.
        MsgBox(title + "は選択リストから選んでください。" + vbCrLf + _
                "直接入力はできません。", MsgBoxStyle.OkOnly, title + "入力")
    End Sub

    Private Sub bt_SetupConvNDC_Click(sender As System.Object, e As System.EventArgs) Handles bt_SetupConvNDC.Click

        ' Seeds the NDC conversion dialog from the current flags. NDC_K pairs with m13_equipflg07
        ' and NDC_E with m13_equipflg08, both when seeding and when writing back, so keep those
        ' pairs matched when editing.
        Dim wf As Sys300_01_SetupConvNDC
        wf = New Sys300_01_SetupConvNDC

        wf.NDC_size = m13_equipflg02
        wf.NDC_E = m13_equipflg08
        wf.NDC_K = m13_equipflg07
        wf.NDC_another = m13_equipflg18

        ' Setup is called only after all four properties are assigned, and before the dialog is
        ' shown.
        wf.Setup()
        wf.ShowDialog()
        ' Nothing is written unless the dialog reports NDC_mod. All four flags are written to the
        ' database first; if Open or any write throws, Finally closes the connection, the
        ' exception leaves the method and the in-memory flags keep their old values.
        If wf.NDC_mod Then
            'DB更新
            Dim MyConnection As SqlConnection

            MyConnection = New SqlConnection(DB_Sql_Cons)

            Try
                MyConnection.Open()

                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg02", wf.NDC_size)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg07", wf.NDC_K)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg08", wf.NDC_E)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg18", wf.NDC_another)
            Finally
                MyConnection.Close()
                MyConnection.Dispose()
            End Try
            '変数セット
            m13_equipflg02 = wf.NDC_size
            m13_equipflg07 = wf.NDC_K
            m13_equipflg08 = wf.NDC_E
            m13_equipflg18 = wf.NDC_another
        End If
        wf.Dispose()

    End Sub
    Private Sub bt_SetupConvWritermarc_Click(sender As System.Object, e As System.EventArgs) Handles bt_SetupConvWritermarc.Click

        Dim wf As Sys300_01_SetupConvWritermarc
        ' Same seed, show, write and copy sequence as the NDC setup, covering flags 03, 04 and 15.
        wf = New Sys300_01_SetupConvWritermarc

        wf.MrcMoji = m13_equipflg03
        wf.MrcSize = m13_equipflg04
        wf.MrcDaku = m13_equipflg15

        wf.Setup()
        wf.ShowDialog()
        ' Only a true Mrc_mod leads to the database write. The in-memory flags are updated only
        ' after all three writes finish.
        If wf.Mrc_mod Then
            'DB更新
            Dim MyConnection As SqlConnection

            MyConnection = New SqlConnection(DB_Sql_Cons)

            Try
                MyConnection.Open()

                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg03", wf.MrcMoji)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg04", wf.MrcSize)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg15", wf.MrcDaku)
            Finally
                MyConnection.Close()
                MyConnection.Dispose()
            End Try
            '変数セット
            m13_equipflg03 = wf.MrcMoji
            m13_equipflg04 = wf.MrcSize
            m13_equipflg15 = wf.MrcDaku
        End If
        wf.Dispose()

    End Sub
    Private Sub bt_SetupConvLibmarc_Click(sender As System.Object, e As System.EventArgs) Handles bt_SetupConvLibmarc.Click

        Dim wf As Sys300_01_SetupConvLibmarc
        ' Same sequence for library MARC conversion, covering four flags: 05, 06, 16 and 17.
        wf = New Sys300_01_SetupConvLibmarc

        wf.MrcMoji = m13_equipflg05
        wf.MrcSize = m13_equipflg06
        wf.MrcDaku = m13_equipflg16
        wf.MrcOrig = m13_equipflg17

        wf.Setup()
        wf.ShowDialog()
        ' The database writes and the in-memory copy follow the same property-to-flag mapping used
        ' when seeding the dialog.
        If wf.Mrc_mod Then
            'DB更新
            Dim MyConnection As SqlConnection

            MyConnection = New SqlConnection(DB_Sql_Cons)

            Try
                MyConnection.Open()

                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg05", wf.MrcMoji)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg06", wf.MrcSize)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg16", wf.MrcDaku)
                Call Write_m13_library_SystemValue_int16(MyConnection, "m13_equipflg17", wf.MrcOrig)
            Finally
                MyConnection.Close()
                MyConnection.Dispose()
            End Try
            '変数セット
            m13_equipflg05 = wf.MrcMoji
            m13_equipflg06 = wf.MrcSize
            m13_equipflg16 = wf.MrcDaku
            m13_equipflg17 = wf.MrcOrig

        End If
        wf.Dispose()

    End Sub

    Private Sub bt_hikiate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hikiate.Click
        ' The button and the l_hikiate label both run zousyo_add, so the label works as a second
        ' click target.
        zousyo_add()
    End Sub
    Private Sub l_hikiate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l_hikiate.Click
        zousyo_add()
    End Sub
    Private Sub RedrawFlag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RedrawFlag.TextChanged
        ' RedrawFlag is used as a signal: setting its Text to "Go" requests a reread. Clearing it
        ' first raises TextChanged again with "", which this check ignores. It also means the next
        ' "Go" is a real text change, so the event fires again.
        If RedrawFlag.Text = "Go" Then
            RedrawFlag.Text = ""
            RereadDispData_SqlOpen()
        End If
    End Sub

    Private Sub bt_marc_Click_sub()
        ' The dialog gets the network, proxy and account settings and the previous search terms.
        ' The terms are read back after it closes, so the next search opens with the last query.
        Dim wf As MARC_Search
        wf = New MARC_Search(ConfigVar.use_accessDB)
        wf.NET_marcUri = NET_marcUri
        wf.NET_Protocol = NET_Protocol
        wf.NET_proxyAddr = NET_proxyAddr
        wf.NET_proxyPort = NET_proxyPort
        wf.NET_ProxyId = NET_proxyId
        wf.NET_proxyPw = NET_proxyPw
        wf.NET_m13_code = NET_m13_code
        wf.NET_m13_password = NET_m13_password
        wf.i_bname.Text = old_marc_search_bname
        wf.i_writer.Text = old_marc_search_writer
        wf.i_keyword.Text = old_marc_search_keyword
        wf.ShowDialog()
        old_marc_search_bname = wf.i_bname.Text
        old_marc_search_writer = wf.i_writer.Text
        old_marc_search_keyword = wf.i_keyword.Text
        ' An empty SelectKSNO means nothing was picked, and then no data is loaded and no banner
        ' is shown.
        If wf.SelectKSNO.Length > 0 Then
            SearchData.Clear()
            ' ConfigVar.use_accessDB chooses between the Access and IMarc lookups. In both
            ' branches the SQL connection is open only for the SetToVar step, and the display is
            ' filled after the connection is closed.
            If ConfigVar.use_accessDB Then
                If SearchAccessData_KSNO(wf.SelectKSNO) Then '蔵書検索
                    Dim MyConnection As SqlConnection
                    MyConnection = New SqlConnection(DB_Sql_Cons)
                    Try
                        MyConnection.Open()

                        Call SearchAccessData_ISBN_SetToVar(MyConnection)
                    Finally
                        MyConnection.Close()
                        MyConnection.Dispose()
                    End Try
                    Call SearchAccessData_ISBN_SetDisplaydata()
                End If
            Else
                If SearchIMarcData_KSNO(wf.SelectKSNO) Then '蔵書検索
                    Dim MyConnection As SqlConnection
                    MyConnection = New SqlConnection(DB_Sql_Cons)
                    Try
                        MyConnection.Open()

                        Call SearchIMarcData_ISBN_SetToVar(MyConnection)
                    Finally
                        MyConnection.Close()
                        MyConnection.Dispose()
                    End Try
                    Call SearchIMarcData_ISBN_SetDisplaydata()
                End If
            End If

            ' The MARC banner is shown whenever a record was picked, whether or not the lookup
            ' returned True. It shows the current l_j23_ksno_code text.
            l_IsData.Text = "ＭＡＲＣ  " + l_j23_ksno_code.Text
            l_IsData.BackColor = Color.LightYellow
            l_IsData.Visible = True
        End If
        wf.Dispose()
        ' Whether or not a record was picked, the accession number box is cleared and focused for
        ' the next entry.
        i_zousyono.Text = ""
        i_zousyono.Focus()
    End Sub

    Private Sub bt_marc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_marc.Click
        bt_marc_Click_sub()
    End Sub

    Private Sub bt_localdata_Click_sub()
        Dim MyConnection As SqlConnection
        Dim wf As LOCAL_Search
        wf = New LOCAL_Search()
        ' Same remember-last-query pattern as the MARC search, using its own set of
        ' old_local_search variables.
        wf.i_bname.Text = old_local_search_bname
        wf.i_writer.Text = old_local_search_writer
        wf.i_keyword.Text = old_local_search_keyword
        wf.ShowDialog()
        old_local_search_bname = wf.i_bname.Text
        old_local_search_writer = wf.i_writer.Text
        old_local_search_keyword = wf.i_keyword.Text
        If wf.SelectKSNO.Length > 0 Then
            MyConnection = New SqlConnection(DB_Sql_Cons)
            Try
                MyConnection.Open()

                ' Only a return value of 0 leads to loading the record into variables and the
                ' display; both steps use the still-open connection.
                If SearchLocalData_KSNO(MyConnection, wf.SelectKSNO) = 0 Then '蔵書検索
                    Call SearchLocalData_KSNO_SetToVar(MyConnection, wf.SelectKSNO)
                    Call SearchLocalData_KSNO_SetDisplaydata()
                End If
            Finally
                MyConnection.Close()
                MyConnection.Dispose()
            End Try
            ' Like the MARC case, the banner appears for any picked record, labelled as local
            ' bibliographic data.
            l_IsData.Text = "蔵書書誌  " + l_j23_ksno_code.Text
            l_IsData.BackColor = Color.LightYellow
            l_IsData.Visible = True
        End If
        wf.Dispose()
        i_zousyono.Text = ""
        i_zousyono.Focus()
    End Sub
    Private Sub bt_localdata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_localdata.Click
        bt_localdata_Click_sub()
    End Sub

    Private Sub bt_ClearDisp_Click(sender As System.Object, e As System.EventArgs) Handles bt_ClearDisp.Click
        ' Empties the three entry boxes and calls Clear_ISBN_Data, then puts focus on ISBN entry.
        i_isbn.Text = ""
        i_kakaku.Text = ""
        i_zousyono.Text = ""
        Clear_ISBN_Data()
        i_isbn.Focus()
    End Sub

    Private Sub Bt_Guide_Click(sender As System.Object, e As System.EventArgs) Handles Bt_Guide.Click
        Dim wk As Sys300_01_Guide = New Sys300_01_Guide
        ' The guide button is hidden and disabled, and the whole control is disabled, while the
        ' modal guide is open. The steps are undone in reverse order after ShowDialog returns.
        Bt_Guide.Enabled = False
        Bt_Guide.Visible = False

        Me.Enabled = False

        wk.ShowDialog()

        Me.Enabled = True

        Bt_Guide.Visible = True
        Bt_Guide.Enabled = True
        wk.Dispose()
    End Sub

End Class

' Runs the focus and field-state logic of an entry screen built around a three-step cycle of ISBN,
' price and volume-number boxes. A shared integer, i_BackFocusN, records which of the three boxes
' last had focus (1, 2 or 3). The dummy control, i_in_group_focus and BackInGo use it to send
' focus back there. Each GotFocus handler first closes the floating selection pickers through
' Inp_GotFocus, then recolours the three boxes and switches the detail fields between a locked
' mode and an editable mode. The picker openers place a selection control just below its target
' box, mark it open through its SelectWinFlg and hand it the boxes to fill.
Imports System.Math
Imports JBox.Server
Imports JBox.Server.DataSearch
Imports JBox.Server.Sys601
Imports JBox.Server.Sys601.SQL
Imports ADOX
Imports ADODB
Imports CvIME.Module1
Imports System.Drawing.Printing
Imports JBox.Server.Sys300
Imports JBox.Server.Sys300.SQL
Imports AdvBarCode.AdvBarCodeX
Imports VB = Microsoft.VisualBasic

Partial Public Class Sys300_01

    ''' <summary>
    ''' Selecting this menu item disposes the whole form; no save or confirmation step happens in
    ''' this handler.
    ''' </summary>
    Private Sub Sys301Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys301Menu08.Click
        Me.Dispose()
    End Sub

#Region "ＮＤＣコード選択画面起動処理"
    ''' <summary>
    ''' Opens the NDC picker for i_j23_ndc only while its SelectWinFlg is False, so repeated calls
    ''' do not add the control to the form twice; Inp_GotFocus is what clears the flag again.
    ''' </summary>
    Private Sub open_i_j23_ndc_Subwin()

        If NdcSelectWin1.SelectWinFlg = False Then
            NdcSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            ' The GrpBxInput origin is added because the box position is taken relative to the
            ' group while the picker is added to the form. The 700 shifts it left, and the box
            ' height drops it just below the box; for example, group (10,50) and box (800,30) with
            ' height 20 give (110,100).
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X - 700 + i_j23_ndc.Location.X, GrpBxInput.Location.Y + i_j23_ndc.Location.Y + i_j23_ndc.Height) 'ロケーション計算
            NdcSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(NdcSelectWin1)
            ' The picker receives the box itself plus its current text, so it can start from what
            ' was typed and has a target to write the choice back to.
            NdcSelectWin1.SelectNDC(i_j23_ndc, i_j23_ndc.Text)
            NdcSelectWin1.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the first NDC picker, but for i_m30_ndc, and is placed 20 pixels to
    ''' the right of the box instead of 700 to the left.
    ''' </summary>
    Private Sub open_i_m30_ndc_Subwin()

        If NdcSelectWin2.SelectWinFlg = False Then
            NdcSelectWin2.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X + 20 + i_m30_ndc.Location.X, GrpBxInput.Location.Y + i_m30_ndc.Location.Y + i_m30_ndc.Height) 'ロケーション計算
            NdcSelectWin2.Location = loc1 'ロケーション設定
            Me.Controls.Add(NdcSelectWin2)
            NdcSelectWin2.SelectNDC(i_m30_ndc, i_m30_ndc.Text)
            NdcSelectWin2.BringToFront()
        End If
    End Sub

#End Region

#Region "場所ｺｰﾄﾞ選択画面起動処理"
    Private Sub open_i_m05_Loc_Subwin()

        If LocSelectWin1.SelectWinFlg = False Then
            LocSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X + 20 + i_m30_m05_name.Location.X, GrpBxInput.Location.Y + i_m30_m05_name.Location.Y + i_m30_m05_name.Height) 'ロケーション計算
            LocSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(LocSelectWin1)
            ' Passes both the name box and the code box, so one selection can fill the visible
            ' name and its matching code together.
            LocSelectWin1.SelectLoc(i_m30_m05_name, i_m30_m05_code, i_m30_m05_name.Text)
            LocSelectWin1.BringToFront()
        End If
    End Sub
    Private Sub open_i_m31_Loc_Subwin()

        If LocSelectWin2.SelectWinFlg = False Then
            LocSelectWin2.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X + 20 + i_m30_m31_name.Location.X, GrpBxInput.Location.Y + i_m30_m31_name.Location.Y + i_m30_m31_name.Height) 'ロケーション計算
            LocSelectWin2.Location = loc1 'ロケーション設定
            Me.Controls.Add(LocSelectWin2)
            ' Unlike the first location picker, this one also receives the text of i_m30_m05_name,
            ' so the second location list opens with the first location's name alongside its own
            ' current text.
            LocSelectWin2.SelectLoc(i_m30_m31_name, i_m30_m31_code, i_m30_m05_name.Text, i_m30_m31_name.Text)
            LocSelectWin2.BringToFront()
        End If
    End Sub
#End Region

#Region "在庫ｺｰﾄﾞ選択画面起動処理"
    Private Sub open_i_m03_Zai_Subwin()

        If ZaiSelectWin1.SelectWinFlg = False Then
            ZaiSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            ' The left offset here is DataCountMax rather than a fixed pixel count, so any change
            ' to that value also moves this picker and the other pickers placed the same way.
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X - DataCountMax + i_m30_m03_name.Location.X, GrpBxInput.Location.Y + i_m30_m03_name.Location.Y + i_m30_m03_name.Height) 'ロケーション計算
            ZaiSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(ZaiSelectWin1)
            ZaiSelectWin1.SelectName(i_m30_m03_name, i_m30_m03_code, i_m30_m03_name.Text)
            ZaiSelectWin1.BringToFront()
        End If
    End Sub
#End Region

#Region "受入区分ｺｰﾄﾞ選択画面起動処理"
    Private Sub open_i_m04_Uke_Subwin()

        If UkeSelectWin1.SelectWinFlg = False Then
            UkeSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X - DataCountMax + i_m30_m04_name.Location.X, GrpBxInput.Location.Y + i_m30_m04_name.Location.Y + i_m30_m04_name.Height) 'ロケーション計算
            UkeSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(UkeSelectWin1)
            ' Fills the i_m30_m04 name and code boxes, following the same open-once pattern
            ' guarded by SelectWinFlg.
            UkeSelectWin1.SelectName(i_m30_m04_name, i_m30_m04_code, i_m30_m04_name.Text)
            UkeSelectWin1.BringToFront()
        End If
    End Sub
#End Region

#Region "記号ｺｰﾄﾞ選択画面起動処理"
    Private Sub open_i_m37_Kiz_Subwin()

        If KizSelectWin1.SelectWinFlg = False Then
            KizSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X - DataCountMax + i_m30_m37_name.Location.X, GrpBxInput.Location.Y + i_m30_m37_name.Location.Y + i_m30_m37_name.Height) 'ロケーション計算
            KizSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(KizSelectWin1)
            ' Fills the i_m30_m37 name and code boxes; like the other openers, it does nothing
            ' while its flag is already True.
            KizSelectWin1.SelectName(i_m30_m37_name, i_m30_m37_code, i_m30_m37_name.Text)
            KizSelectWin1.BringToFront()
        End If
    End Sub
#End Region

#Region "付属品種別選択画面起動処理"
    Private Sub open_i_m30_Frn_Subwin()

        If FrnSelectWin1.SelectWinFlg = False Then
            FrnSelectWin1.SelectWinFlg = True
            Dim loc1 As System.Drawing.Point
            loc1 = New System.Drawing.Point(GrpBxInput.Location.X - DataCountMax + i_m30_furnishingsflg.Location.X, GrpBxInput.Location.Y + i_m30_furnishingsflg.Location.Y + i_m30_furnishingsflg.Height) 'ロケーション計算
            FrnSelectWin1.Location = loc1 'ロケーション設定
            Me.Controls.Add(FrnSelectWin1)
            ' The furnishings picker writes into i_m30_furnishingsflg and its separate _code box.
            FrnSelectWin1.SelectName(i_m30_furnishingsflg, i_m30_furnishingsflg_code, i_m30_furnishingsflg.Text)
            FrnSelectWin1.BringToFront()
        End If
    End Sub
#End Region

#Region "入力対象フォームＩＳＢＮGotFocusイベント"
    ''' <summary>
    ''' The dummy control never keeps focus. It forwards to the box recorded in i_BackFocusN, and
    ''' ISBN is the fallback for 1 or any other value.
    ''' </summary>
    Private Sub i_dummy_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_dummy.GotFocus
        If i_BackFocusN = 3 Then
            i_zousyono.Focus()
        ElseIf i_BackFocusN = 2 Then
            i_kakaku.Focus()
        Else
            i_isbn.Focus()
        End If
    End Sub

    Private Sub i_isbn_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_isbn.GotFocus
        ' Passing an empty name closes every picker, because no picker name equals an empty
        ' string.
        Call Inp_GotFocus("")
        Call Sub_i_isbnGotFocus()
    End Sub
#End Region

#Region "入力対象フォームＩＳＢＮ記号権GotFocusイベント"
    Private Sub i_kakaku_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kakaku.GotFocus
        Call Inp_GotFocus("")
        ' Hides the message box whenever the price box is entered.
        MsgBx.Visible = False
        Call Sub_i_kakakuGotFocus()
    End Sub
#End Region

#Region "入力対象フォーム冊次GotFocusイベント"
    Private Sub i_zousyono_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_zousyono.GotFocus
        ' Delegates to i_zousyono_GotFocus2 so the same steps can also be run without a focus
        ' event.
        Call i_zousyono_GotFocus2()

    End Sub
    Private Sub i_zousyono_GotFocus2()
        Call Inp_GotFocus("")
        MsgBx.Visible = False
        Call Sub_i_zousyonoGotFocus()
    End Sub
#End Region
#Region "各フォームＧｏｔｆｏｃｕｓ共通処理"
#Region "ISBN"
    Sub Sub_i_isbnGotFocus()
        ' Recorded before the recolouring so that the dummy control, i_in_group_focus and BackInGo
        ' can later return focus here.
        i_BackFocusN = 1 '前回入力場所をISBNにする
        '背景色制御
        Call Inp_GotFocus("")
        MsgBx.Visible = False
        ' The focused key box takes l_BrarSelect1's colour and the other two take l_BrarSelect2's;
        ' these label controls act only as colour swatches.
        i_isbn.BackColor = l_BrarSelect1.BackColor
        ' While i_kakaku_in is checked, the price box keeps the read-only colour whichever box has
        ' focus, matching sub_i_kakaku, which also disables it.
        If i_kakaku_in.Checked = True Then
            i_kakaku.BackColor = l_ReadOnly.BackColor
        Else
            i_kakaku.BackColor = l_BrarSelect2.BackColor
        End If
        i_zousyono.BackColor = l_BrarSelect2.BackColor
        'ReadOnly制御
        Call i_j23_rname_ReadOnly()
        Call i_j23_rnamey_ReadOnly()

        ' The ISBN and price steps share the type12 field layout.
        Call InputMode_type12()
    End Sub
#End Region

#Region "価格"
    Sub Sub_i_kakakuGotFocus()

        ' Value 2 is what i_dummy_GotFocus, i_in_group_focus and BackInGo map back to the price
        ' box.
        i_BackFocusN = 2  '前回入力場所をISBN記号権にする
        '背景色制御

        i_isbn.BackColor = l_BrarSelect2.BackColor

        If i_kakaku_in.Checked = True Then
            i_kakaku.BackColor = l_ReadOnly.BackColor
        Else
            i_kakaku.BackColor = l_BrarSelect1.BackColor
        End If

        i_zousyono.BackColor = l_BrarSelect2.BackColor
        'ReadOnly制御
        Call i_j23_rname_ReadOnly()
        Call i_j23_rnamey_ReadOnly()

        ' The price box leaves the detail fields in the same locked state as the ISBN box does.
        Call InputMode_type12()
    End Sub
#End Region

#Region "冊次"
    Sub Sub_i_zousyonoGotFocus()
        i_BackFocusN = 3  '前回入力場所を冊次数にする

        ' An empty input date is filled with today's date as a four-digit year, two-digit month
        ' and two-digit day separated by slashes. Text that is already present is kept.
        If i_m30_inputday.Text = "" Then
            i_m30_inputday.Text = VB.Format(Today, "yyyy/MM/dd")
        End If


        '背景色制御
        i_isbn.BackColor = l_BrarSelect2.BackColor

        If i_kakaku_in.Checked = True Then
            i_kakaku.BackColor = l_ReadOnly.BackColor
        Else
            i_kakaku.BackColor = l_BrarSelect2.BackColor
        End If

        i_zousyono.BackColor = l_BrarSelect1.BackColor
        'ReadOnly制御
        Call i_j23_rname_ReadOnly2()
        Call i_j23_rnamey_ReadOnly2()

        ' The volume-number step opens every detail field for editing.
        Call InputMode_type3()
    End Sub
#End Region
#End Region

#Region "i_kakaku_in変更時の処理"
    ''' <summary>
    ''' Checked disables the price box and greys it. Unchecked enables it with l_BrarSelect2's
    ''' unfocused colour, whichever box currently has focus.
    ''' </summary>
    Sub sub_i_kakaku()
        If i_kakaku_in.Checked = True Then
            Me.i_kakaku.Enabled = False
            i_kakaku.BackColor = l_ReadOnly.BackColor
        Else
            Me.i_kakaku.Enabled = True
            i_kakaku.BackColor = l_BrarSelect2.BackColor
        End If
    End Sub
#End Region

#Region "InputMode"
    ''' <summary>
    ''' In ISBN or price mode, the catalogue-style fields (the NDC fields, another, the three MARC
    ''' fields and both prices) are locked with the read-only colour. Location, dates, m03, m37, m04
    ''' and furnishings stay editable but show the l_CanDefault colour.
    ''' </summary>
    Sub InputMode_type12()
        Call i_j23_ndc_NonDefault()
        Call i_m30_ndc_NonDefault()
        Call i_m30_another_NonDefault()
        Call i_m30_writermarc_NonDefault()
        Call i_m30_libmarc_NonDefault()
        Call i_m30_volmarc_NonDefault()
        Call i_m30_m05_name_CanDefault()
        Call i_m30_m31_name_CanDefault()
        Call i_m30_inputday_CanDefault()
        Call i_m30_receiveday_CanDefault()
        Call i_j23_price_NonDefault()
        Call i_m30_price_NonDefault()
        Call i_m30_m03_name_CanDefault()
        Call i_m30_m37_name_CanDefault()
        Call i_m30_m04_name_CanDefault()
        Call i_m30_furnishingsflg_CanDefault()
    End Sub

    ''' <summary>
    ''' Volume mode clears ReadOnly on all sixteen of the same fields and gives them the l_CanInput
    ''' colour.
    ''' </summary>
    Sub InputMode_type3()
        Call i_j23_ndc_CanInput()
        Call i_m30_ndc_CanInput()
        Call i_m30_another_CanInput()
        Call i_m30_writermarc_CanInput()
        Call i_m30_libmarc_CanInput()
        Call i_m30_volmarc_CanInput()
        Call i_m30_m05_name_CanInput()
        Call i_m30_m31_name_CanInput()
        Call i_m30_inputday_CanInput()
        Call i_m30_receiveday_CanInput()
        Call i_j23_price_CanInput()
        Call i_m30_price_CanInput()
        Call i_m30_m03_name_CanInput()
        Call i_m30_m37_name_CanInput()
        Call i_m30_m04_name_CanInput()
        Call i_m30_furnishingsflg_CanInput()
    End Sub
#End Region

#Region "Inp_GotFocus"
    ''' <summary>
    ''' Every picker whose name differs from win is removed from the form and has its flag cleared,
    ''' so its opener will show it again next time. Nothing happens while InitFin is False.
    ''' </summary>
    Private Sub Inp_GotFocus(ByVal win As String)
        If InitFin = True Then
            ' Each comparison uses a fixed string, so a caller that wants one picker left open
            ' must pass exactly that picker's name.
            If win <> "NdcSelectWin1" Then
                Me.Controls.Remove(NdcSelectWin1)
                NdcSelectWin1.SelectWinFlg = False
            End If

            If win <> "NdcSelectWin2" Then
                Me.Controls.Remove(NdcSelectWin2)
                NdcSelectWin2.SelectWinFlg = False
            End If
            If win <> "LocSelectWin1" Then
                Me.Controls.Remove(LocSelectWin1)
                LocSelectWin1.SelectWinFlg = False
            End If
            If win <> "LocSelectWin2" Then
                Me.Controls.Remove(LocSelectWin2)
                LocSelectWin2.SelectWinFlg = False
            End If
            If win <> "ZaiSelectWin1" Then
                Me.Controls.Remove(ZaiSelectWin1)
                ZaiSelectWin1.SelectWinFlg = False
            End If

            If win <> "KizSelectWin1" Then
                Me.Controls.Remove(KizSelectWin1)
                KizSelectWin1.SelectWinFlg = False
            End If

            If win <> "UkeSelectWin1" Then
                Me.Controls.Remove(UkeSelectWin1)
                UkeSelectWin1.SelectWinFlg = False
            End If

            If win <> "FrnSelectWin1" Then
                Me.Controls.Remove(FrnSelectWin1)
                FrnSelectWin1.SelectWinFlg = False
            End If

        End If
    End Sub
#End Region

#Region "入力対象フォーカス制御"


    ''' <summary>
    ''' Sends focus back to the last key box; any value other than 2 or 3 ends on ISBN.
    ''' </summary>
    Private Sub i_in_group_focus()
        '冊次フォーカス不正対応
        Select Case i_BackFocusN
            Case 1
                i_isbn.Focus()
            Case 2
                i_kakaku.Focus()
            Case 3
                i_zousyono.Focus()
            Case Else
                i_isbn.Focus()
        End Select


    End Sub

    ''' <summary>
    ''' Uses the same mapping as i_in_group_focus, but a value outside 1 to 3 leaves focus where it
    ''' is instead of falling back to ISBN.
    ''' </summary>
    Private Sub BackInGo()
        If i_BackFocusN = 1 Then        ' ISBN
            i_isbn.Focus()
        ElseIf i_BackFocusN = 2 Then    ' ISBN 記号権
            i_kakaku.Focus()
        ElseIf i_BackFocusN = 3 Then
            i_zousyono.Focus() ' 冊次
        End If
    End Sub



#End Region


#Region "フォーカス制御フォーム制御ラベル色制御"

    ''' <summary>
    ''' Sets the title label to 書名 and locks the title box; i_j23_rname_CanInput instead switches
    ''' the label to 通称(書名) and unlocks the box.
    ''' </summary>
    Private Sub i_j23_rname_ReadOnly()
        l_i_j23_bname.Text = "書名"
        i_j23_rname.BackColor = l_ReadOnly.BackColor
        i_j23_rname.ReadOnly = True
    End Sub
    Private Sub i_j23_rname_ReadOnly2()
        i_j23_rname.BackColor = l_ReadOnly.BackColor
        i_j23_rname.ReadOnly = True
    End Sub
    Private Sub i_j23_rname_CanInput()
        l_i_j23_bname.Text = "通称(書名)"
        i_j23_rname.BackColor = l_CanInput.BackColor
        i_j23_rname.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Applies the input colour but leaves ReadOnly True, so only the colour differs from the
    ''' ReadOnly2 variant.
    ''' </summary>
    Private Sub i_j23_rname_CanInput2()
        i_j23_rname.BackColor = l_CanInput.BackColor
        i_j23_rname.ReadOnly = True
    End Sub
    Private Sub i_j23_rnamey_ReadOnly()
        i_j23_rnamey.BackColor = l_ReadOnly.BackColor
        i_j23_rnamey.ReadOnly = True
    End Sub
    Private Sub i_j23_rnamey_ReadOnly2()
        i_j23_rnamey.BackColor = l_ReadOnly.BackColor
        i_j23_rnamey.ReadOnly = True
    End Sub
    Private Sub i_j23_rnamey_CanInput()
        i_j23_rnamey.BackColor = l_CanInput.BackColor
        i_j23_rnamey.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Like the title version, this changes the reading box's colour while keeping ReadOnly True.
    ''' </summary>
    Private Sub i_j23_rnamey_CanInput2()
        i_j23_rnamey.BackColor = l_CanInput.BackColor
        i_j23_rnamey.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Each NonDefault routine locks its field with the read-only colour; the matching CanInput
    ''' routine unlocks it with the input colour. The two InputMode routines switch between them as
    ''' a set.
    ''' </summary>
    Private Sub i_j23_ndc_NonDefault()
        i_j23_ndc.BackColor = l_ReadOnly.BackColor
        i_j23_ndc.ReadOnly = True
    End Sub
    Private Sub i_j23_ndc_CanInput()
        i_j23_ndc.BackColor = l_CanInput.BackColor
        i_j23_ndc.ReadOnly = False
    End Sub
    Private Sub i_m30_ndc_NonDefault()
        i_m30_ndc.BackColor = l_ReadOnly.BackColor
        i_m30_ndc.ReadOnly = True
    End Sub
    Private Sub i_m30_ndc_CanInput()
        i_m30_ndc.BackColor = l_CanInput.BackColor
        i_m30_ndc.ReadOnly = False
    End Sub
    Private Sub i_m30_another_NonDefault()
        i_m30_another.BackColor = l_ReadOnly.BackColor
        i_m30_another.ReadOnly = True
    End Sub
    Private Sub i_m30_another_CanInput()
        i_m30_another.BackColor = l_CanInput.BackColor
        i_m30_another.ReadOnly = False
    End Sub
    Private Sub i_m30_writermarc_NonDefault()
        i_m30_writermarc.BackColor = l_ReadOnly.BackColor
        i_m30_writermarc.ReadOnly = True
    End Sub
    Private Sub i_m30_writermarc_CanInput()
        i_m30_writermarc.BackColor = l_CanInput.BackColor
        i_m30_writermarc.ReadOnly = False
    End Sub
    Private Sub i_m30_libmarc_NonDefault()
        i_m30_libmarc.BackColor = l_ReadOnly.BackColor
        i_m30_libmarc.ReadOnly = True
    End Sub
    Private Sub i_m30_libmarc_CanInput()
        i_m30_libmarc.BackColor = l_CanInput.BackColor
        i_m30_libmarc.ReadOnly = False
    End Sub
    Private Sub i_m30_volmarc_NonDefault()
        i_m30_volmarc.BackColor = l_ReadOnly.BackColor
        i_m30_volmarc.ReadOnly = True
    End Sub
    Private Sub i_m30_volmarc_CanInput()
        i_m30_volmarc.BackColor = l_CanInput.BackColor
        i_m30_volmarc.ReadOnly = False
    End Sub
    ''' <summary>
    ''' CanDefault routines keep the field editable (ReadOnly False) and differ from the CanInput
    ''' routines only in colour, l_CanDefault instead of l_CanInput.
    ''' </summary>
    Private Sub i_m30_m05_name_CanDefault()
        i_m30_m05_name.BackColor = l_CanDefault.BackColor
        i_m30_m05_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m05_name_CanInput()
        i_m30_m05_name.BackColor = l_CanInput.BackColor
        i_m30_m05_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m31_name_CanDefault()
        i_m30_m31_name.BackColor = l_CanDefault.BackColor
        i_m30_m31_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m31_name_CanInput()
        i_m30_m31_name.BackColor = l_CanInput.BackColor
        i_m30_m31_name.ReadOnly = False
    End Sub
    Private Sub i_m30_inputday_CanDefault()
        i_m30_inputday.BackColor = l_CanDefault.BackColor
        i_m30_inputday.ReadOnly = False
    End Sub
    Private Sub i_m30_inputday_CanInput()
        i_m30_inputday.BackColor = l_CanInput.BackColor
        i_m30_inputday.ReadOnly = False
    End Sub
    Private Sub i_m30_receiveday_CanDefault()
        i_m30_receiveday.BackColor = l_CanDefault.BackColor
        i_m30_receiveday.ReadOnly = False
    End Sub
    Private Sub i_m30_receiveday_CanInput()
        i_m30_receiveday.BackColor = l_CanInput.BackColor
        i_m30_receiveday.ReadOnly = False
    End Sub
    Private Sub i_j23_price_NonDefault()
        i_j23_price.BackColor = l_ReadOnly.BackColor
        i_j23_price.ReadOnly = True
    End Sub
    Private Sub i_j23_price_CanInput()
        i_j23_price.BackColor = l_CanInput.BackColor
        i_j23_price.ReadOnly = False
    End Sub
    Private Sub i_m30_price_NonDefault()
        i_m30_price.BackColor = l_ReadOnly.BackColor
        i_m30_price.ReadOnly = True
    End Sub
    Private Sub i_m30_price_CanInput()
        i_m30_price.BackColor = l_CanInput.BackColor
        i_m30_price.ReadOnly = False
    End Sub
    Private Sub i_m30_m03_name_CanDefault()
        i_m30_m03_name.BackColor = l_CanDefault.BackColor
        i_m30_m03_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m03_name_CanInput()
        i_m30_m03_name.BackColor = l_CanInput.BackColor
        i_m30_m03_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m37_name_CanDefault()
        i_m30_m37_name.BackColor = l_CanDefault.BackColor
        i_m30_m37_name.ReadOnly = False
    End Sub
    Private Sub i_m30_m37_name_CanInput()
        i_m30_m37_name.BackColor = l_CanInput.BackColor
        i_m30_m37_name.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Used by InputMode_type12, so the m04 name stays editable during the ISBN and price steps,
    ''' shown in the CanDefault colour.
    ''' </summary>
    Private Sub i_m30_m04_name_CanDefault()
        i_m30_m04_name.BackColor = l_CanDefault.BackColor
        i_m30_m04_name.ReadOnly = False
    End Sub

#End Region


End Class

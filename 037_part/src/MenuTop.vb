' Builds a two-level menu screen at runtime. The first level is a row of eight image labels: seven
' categories plus logout. The second level is up to twelve text labels for the items of the
' selected category. Category visibility comes from seven permission columns read for the current
' operator code. Selecting a category fills the item labels from a join of the operator-menu and
' menu tables and stores each item's code as category*100+item in TMenuNum. Choosing an item by
' click, by key, or automatically when a category has exactly one item covers the menu with a mask
' control and places the matching screen control on top; the mask is disposed when a listed screen
' control is later removed. Shared helpers insert missing menu rows for category 7, items 7 and 8,
' and enable them for a given operator.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports SystemVarStruct

''' <summary>
''' All label, flag and code arrays are used from index 1 upward, so slot numbers match category
''' numbers and item positions directly; index 0 is never filled.
''' </summary>
Public Class MenuTop

#Region "※定数・変数の宣言"

    ''' <summary>
    ''' Current first-level category: FMenu_sel sets it to 1–7, a confirmed logout sets it to 0, and
    ''' an automatic logout sets it to 3.
    ''' </summary>
    Dim FMenuNum As Integer = 1
    Private Const FMenuMax As Integer = 8
    Private Const TMenuMax As Integer = 12
    ''' <summary>
    ''' Declared with upper bound FMenuMax + 1, so the array has indices 0 to 9; only 1 to 8 receive
    ''' labels in New_Menu.
    ''' </summary>
    Dim Fmenu(FMenuMax + 1) As Label
    Dim Tmenu(TMenuMax + 1) As Label
    ''' <summary>
    ''' Only New_Menu sets these display flags (all True), and no shown code reads them.
    ''' </summary>
    Dim FMenuDsp(FMenuMax + 1) As Boolean
    Dim TMenuDsp(TMenuMax + 1) As Boolean
    ''' <summary>
    ''' Highlight state per category label: 0 means the off image is shown, 2 means the on image is
    ''' shown; FMenu_select compares against these to avoid reassigning an image already in place.
    ''' </summary>
    Dim FMenuFlg(FMenuMax + 1) As Integer
    Dim TMenuFlg(TMenuMax + 1) As Integer
    ''' <summary>
    ''' Menu code per item slot, computed as category*100+item (for example 403), with 0 meaning
    ''' empty; TMenuInit clears indices 1 through 13, so after any reload the slot after the last
    ''' possible item reads 0.
    ''' </summary>
    Dim TMenuNum(TMenuMax + 2) As Integer
    ''' <summary>
    ''' Set False when TMenuGo opens a screen and back to True when the code is unknown; those are
    ''' the only writes in this class.
    ''' </summary>
    Dim MenuHook As Boolean = True
    ''' <summary>
    ''' Replaced by a fresh instance on every TMenuGo call, so this field always refers to the most
    ''' recently added mask, which Control_Removed or the Case Else branch disposes.
    ''' </summary>
    Dim MenuMask As New MenuMaskUCTL
    ''' <summary>
    ''' Upper and lower bars that the timer blinks in trial mode; Init2 moves the lower one to the
    ''' bottom edge.
    ''' </summary>
    Dim TryBarU As New JboxV5R2_TryBar
    Dim TryBarD As New JboxV5R2_TryBar
    ''' <summary>
    ''' Toggled on every timer tick in trial mode, so the bars alternate between shown and hidden.
    ''' </summary>
    Dim ShowFlagW As Boolean = True
#End Region

#Region "※メニュー"
    ''' <summary>
    ''' Must run before anything indexes Fmenu or Tmenu, because the array slots hold Nothing until
    ''' this method fills them; every label starts hidden and gets its Tag set to its own slot
    ''' number, which the click handlers read back.
    ''' </summary>
    Private Sub New_Menu()
        Dim w_x, w_y, w_i As Integer
        Dim imsize As Size
        w_x = 28 : w_y = 45
        ' Labels 1–7 sit on the row y=45. Each label starts 8 px after the previous one's right
        ' edge, with 5 px extra before label 2 and 15 px more before label 3. For example, if
        ' label 1 is 60 px wide, label 2 starts at 28+60+8+5 = 101.
        For w_i = 1 To 7
            If w_i = 2 Then w_x = w_x + 5
            If w_i = 3 Then w_x = w_x + 15
            FMenuDsp(w_i) = True : FMenuFlg(w_i) = 0
            ' The image must be assigned before the Width is read at the end of this loop, because
            ' FMenu_SetImgOff also sets the label's size from its ImageList.
            Fmenu(w_i) = New Label : FMenu_SetImgOff(Fmenu(w_i), w_i)
            Fmenu(w_i).Tag = w_i : Fmenu(w_i).Name = "" : Fmenu(w_i).Text = ""
            Fmenu(w_i).Location = New Point(w_x, w_y) : Fmenu(w_i).Visible = False
            Me.Controls.Add(Fmenu(w_i)) : Fmenu(w_i).Cursor = Cursors.Hand
            Fmenu(w_i).BringToFront() : AddHandler Fmenu(w_i).Click, AddressOf FMenu_click
            w_x = w_x + Fmenu(w_i).Width + 8
        Next
        ' The eighth label (logout) is not in the row; it is pinned at (932, 5).
        w_i = 8
        FMenuDsp(w_i) = True : FMenuFlg(w_i) = 0
        Fmenu(w_i) = New Label : FMenu_SetImgOff(Fmenu(w_i), w_i)
        Fmenu(w_i).Tag = w_i : Fmenu(w_i).Name = "" : Fmenu(w_i).Text = ""
        Fmenu(w_i).Location = New Point(932, 5) : Fmenu(w_i).Cursor = Cursors.Hand
        Fmenu(w_i).Visible = False
        Me.Controls.Add(Fmenu(w_i)) : Fmenu(w_i).BringToFront()
        AddHandler Fmenu(w_i).Click, AddressOf FMenu_click

        ' Item slots 1–6 form the left column at x=32 and slots 7–12 the right column at x=540.
        ' w_y is reset to 40 at slots 1 and 7 and then increased by 100 before use, so each column
        ' runs y=140, 240, 340, 440, 540, 640.
        For w_i = 1 To TMenuMax
            If w_i = 1 Or w_i = 7 Then w_y = 40
            If w_i < 7 Then w_x = 32 Else w_x = 540
            w_y = w_y + 100
            TMenuDsp(w_i) = True : TMenuFlg(w_i) = 0
            Tmenu(w_i) = New Label
            Tmenu(w_i).Tag = w_i
            Tmenu(w_i).Font = New Font("ＭＳ ゴシック", 15.75!, FontStyle.Bold, _
                     GraphicsUnit.Point, CType(128, Byte))
            Tmenu(w_i).ForeColor = System.Drawing.Color.FromArgb(64, 64, 0)
            Tmenu(w_i).Location = New System.Drawing.Point(w_x, w_y)
            Tmenu(w_i).Name = ""
            Tmenu(w_i).Text = ""
            Tmenu(w_i).TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Tmenu(w_i).Cursor = Cursors.Hand
            Tmenu(w_i).Visible = False
            Me.Controls.Add(Tmenu(w_i)) : Tmenu(w_i).BringToFront()
            AddHandler Tmenu(w_i).Click, AddressOf TMenu_click
        Next
    End Sub

    ''' <summary>
    ''' Shows image 0 of the category's ImageList and resizes the label to that list's ImageSize;
    ''' any index outside 1–7, including 8, uses ImgMenu_8.
    ''' </summary>
    Private Sub FMenu_SetImgOff(ByRef lb As Label, ByVal i As Integer)
        Select Case i
            Case 1 : lb.Image = ImgMenu_1.Images(0) : lb.Size = ImgMenu_1.ImageSize
            Case 2 : lb.Image = ImgMenu_2.Images(0) : lb.Size = ImgMenu_2.ImageSize
            Case 3 : lb.Image = ImgMenu_3.Images(0) : lb.Size = ImgMenu_3.ImageSize
            Case 4 : lb.Image = ImgMenu_4.Images(0) : lb.Size = ImgMenu_4.ImageSize
            Case 5 : lb.Image = ImgMenu_5.Images(0) : lb.Size = ImgMenu_5.ImageSize
            Case 6 : lb.Image = ImgMenu_6.Images(0) : lb.Size = ImgMenu_6.ImageSize
            Case 7 : lb.Image = ImgMenu_7.Images(0) : lb.Size = ImgMenu_7.ImageSize
            Case Else : lb.Image = ImgMenu_8.Images(0) : lb.Size = ImgMenu_8.ImageSize
        End Select
    End Sub

    ''' <summary>
    ''' Same mapping as FMenu_SetImgOff but uses image 1 of each list, which FMenu_select applies to
    ''' the selected category.
    ''' </summary>
    Private Sub FMenu_SetImgOn(ByRef lb As Label, ByVal i As Integer)
        Select Case i
            Case 1 : lb.Image = ImgMenu_1.Images(1) : lb.Size = ImgMenu_1.ImageSize
            Case 2 : lb.Image = ImgMenu_2.Images(1) : lb.Size = ImgMenu_2.ImageSize
            Case 3 : lb.Image = ImgMenu_3.Images(1) : lb.Size = ImgMenu_3.ImageSize
            Case 4 : lb.Image = ImgMenu_4.Images(1) : lb.Size = ImgMenu_4.ImageSize
            Case 5 : lb.Image = ImgMenu_5.Images(1) : lb.Size = ImgMenu_5.ImageSize
            Case 6 : lb.Image = ImgMenu_6.Images(1) : lb.Size = ImgMenu_6.ImageSize
            Case 7 : lb.Image = ImgMenu_7.Images(1) : lb.Size = ImgMenu_7.ImageSize
            Case Else : lb.Image = ImgMenu_8.Images(1) : lb.Size = ImgMenu_8.ImageSize
        End Select
    End Sub

    ''' <summary>
    ''' Highlights label sel and returns every other label to its off image. FMenuFlg lets the loop
    ''' skip labels already in the wanted state. A sel outside 1–8 turns all eight labels off.
    ''' </summary>
    Private Sub FMenu_select(ByVal sel As Integer)
        Dim w_i As Integer
        For w_i = 1 To FMenuMax
            If w_i = sel Then
                If FMenuFlg(w_i) <> 2 Then
                    FMenuFlg(w_i) = 2 : FMenu_SetImgOn(Fmenu(w_i), w_i)
                End If
            Else
                If FMenuFlg(w_i) <> 0 Then
                    FMenuFlg(w_i) = 0 : FMenu_SetImgOff(Fmenu(w_i), w_i)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Central category handler used by clicks, F-keys, and the Load event. Values 1–7 reload the
    ''' item list for that category. Value 8 asks for logout confirmation. The item list is cleared
    ''' before the dialog, so a "No" leaves TMenuNum all zero and the auto-open check at the end
    ''' does nothing.
    ''' </summary>
    Public Sub FMenu_sel(ByVal bn As Integer)
        Dim w_i As Integer

        FMenu_select(bn)
        If (1 <= bn) And (bn <= 7) Then
            TMenuInit()
            FMenuNum = bn
            TMenuGet(bn)
        End If
        If bn = 8 Then
            TMenuInit()
            ' On "Yes", ParentForm must be a LoginWin, because the cast fails otherwise; the menu
            ' is hidden before the parent's logout routine runs.
            If MessageBox.Show("本当にログアウトしますか？", "終了確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Me.Visible = False
                CType(ParentForm, LoginWin).MenuTologout()
                TMenuInit()
                FMenuNum = 0
                TMenuGet(0)
            Else
                Me.Focus()
            End If
        End If
        ' Auto-opens the only item when a category yields exactly one entry. For example, if
        ' TMenuGet fills only slot 1 with 301, TMenuNum(2) is still 0 and TMenuGo(301) runs right
        ' away.
        If TMenuNum(1) > 0 And TMenuNum(2) = 0 Then
            TMenuGo(TMenuNum(1))
        End If
    End Sub


    ''' <summary>
    ''' ログアウトする
    ''' </summary>
    Public Sub MenuLogout()

        ' Performs the confirmed-logout steps of FMenu_sel without the dialog and without changing
        ' which category label is highlighted.
        Me.Visible = False
        CType(ParentForm, LoginWin).MenuTologout()
        TMenuInit()
        FMenuNum = 0
        TMenuGet(0)

    End Sub

    Private Sub FMenu_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim winp As Label = CType(sender, Label)
        Dim bn As Integer

        ' Tag was set to the slot number in New_Menu, so bn ranges 1–8 for category labels.
        bn = CType(winp.Tag, Integer)
        FMenu_sel(bn)

    End Sub

    Private Sub TMenu_click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim winp As Label = CType(sender, Label)
        Dim bn As Integer

        bn = CType(winp.Tag, Integer)
        ' Translates the clicked slot into its stored menu code. Empty slots are hidden by
        ' TMenuInit, so in normal use a click reaches this line only for filled slots.
        TMenuGo(TMenuNum(bn))
    End Sub

    ''' <summary>
    ''' Opens the screen for a menu code of the form category*100+item. The code does not always
    ''' equal the class suffix: 304–311 open Sys300_02–Sys300_09, and 612 opens the calendar screen.
    ''' </summary>
    Public Sub TMenuGo(ByVal kn As Integer)
        Dim txt As New TextBox

        'カーソルをManualに戻す
        Me.Cursor = Cursors.WaitCursor : Me.Cursor = Cursors.Default
        ' Adding the mask before the screen and then bringing the screen to the front leaves the
        ' mask between the menu labels and the screen. The mask takes focus, so the menu itself is
        ' no longer Focused and ProcessDialogKey stops reacting to keys.
        MenuHook = False
        MenuMask = New MenuMaskUCTL : Me.Controls.Add(MenuMask)
        MenuMask.BringToFront()
        MenuMask.Focus()

        ' Each branch creates a new instance, adds it to this control's Controls, brings it to the
        ' front, and focuses it. Nothing here keeps a reference, so the screen lives only as long
        ' as it stays in Controls.
        Select Case kn
            Case 101
                ' Codes 201 and 202 both create Sys200, passing 1 or 2, and then focus a different
                ' inner frame for each.
                Dim Sys100 As New Sys100(1)
                Me.Controls.Add(Sys100) : Sys100.BringToFront() : Sys100.Focus()
            Case 201
                Dim Sys200 As New Sys200(1)
                Me.Controls.Add(Sys200) : Sys200.BringToFront() : Sys200.Sys200_02_frm.FocusMe()
            Case 202
                Dim Sys200 As New Sys200(2)
                Me.Controls.Add(Sys200) : Sys200.BringToFront() : Sys200.Sys200_03_frm.FocusMe()
            Case 301
                Dim Sys300_01 As New Sys300_01
                Me.Controls.Add(Sys300_01) : Sys300_01.BringToFront() : Sys300_01.Focus()
            Case 304
                Dim Sys300_02 As New Sys300_02
                Me.Controls.Add(Sys300_02) : Sys300_02.BringToFront() : Sys300_02.Focus()
            Case 305
                Dim Sys300_03 As New Sys300_03
                Me.Controls.Add(Sys300_03) : Sys300_03.BringToFront() : Sys300_03.Focus()
            Case 306
                Dim Sys300_04 As New Sys300_04
                Me.Controls.Add(Sys300_04) : Sys300_04.BringToFront() : Sys300_04.Focus()
            Case 308
                Dim Sys300_06 As New Sys300_06
                Me.Controls.Add(Sys300_06) : Sys300_06.BringToFront() : Sys300_06.Focus()
            Case 309
                Dim Sys300_07 As New Sys300_07
                Me.Controls.Add(Sys300_07) : Sys300_07.BringToFront() : Sys300_07.Focus()
            Case 310
                Dim Sys300_08 As New Sys300_08
                Me.Controls.Add(Sys300_08) : Sys300_08.BringToFront() : Sys300_08.Focus()
            Case 311
                Dim Sys300_09 As New Sys300_09
                Me.Controls.Add(Sys300_09) : Sys300_09.BringToFront() : Sys300_09.Focus()
            Case 401
                Dim Sys400_01 As New Sys400_01
                Me.Controls.Add(Sys400_01) : Sys400_01.BringToFront() : Sys400_01.Focus()
            Case 402
                Dim Sys400_02 As New Sys400_02
                Me.Controls.Add(Sys400_02) : Sys400_02.BringToFront() : Sys400_02.Focus()
            Case 403
                Dim Sys400_03 As New Sys400_03
                Me.Controls.Add(Sys400_03) : Sys400_03.BringToFront() : Sys400_03.Focus()
            Case 404
                Dim Sys400_04 As New Sys400_04
                Me.Controls.Add(Sys400_04) : Sys400_04.BringToFront() : Sys400_04.Focus()
            Case 405
                Dim Sys400_05 As New Sys400_05
                Me.Controls.Add(Sys400_05) : Sys400_05.BringToFront() : Sys400_05.Focus()
            Case 406
                Dim Sys400_06 As New Sys400_06
                Me.Controls.Add(Sys400_06) : Sys400_06.BringToFront() : Sys400_06.Focus()
            Case 407
                Dim Sys400_07 As New Sys400_07
                Me.Controls.Add(Sys400_07) : Sys400_07.BringToFront() : Sys400_07.Focus()
            Case 408
                Dim Sys400_08 As New Sys400_08
                Me.Controls.Add(Sys400_08) : Sys400_08.BringToFront() : Sys400_08.Focus()
            Case 409
                Dim Sys400_09 As New Sys400_09
                Me.Controls.Add(Sys400_09) : Sys400_09.BringToFront() : Sys400_09.Focus()
            Case 410
                Dim Sys400_10 As New Sys400_10
                Me.Controls.Add(Sys400_10) : Sys400_10.BringToFront() : Sys400_10.Focus()
            Case 411
                Dim Sys400_11 As New Sys400_11
                Me.Controls.Add(Sys400_11) : Sys400_11.BringToFront() : Sys400_11.Focus()
            Case 412
                Dim Sys400_12 As New Sys400_12
                Me.Controls.Add(Sys400_12) : Sys400_12.BringToFront() : Sys400_12.Focus()
            Case 501
                Dim Sys500_01 As New Sys500_01
                Me.Controls.Add(Sys500_01) : Sys500_01.BringToFront() : Sys500_01.Focus()
            Case 502
                Dim Sys500_02 As New Sys500_02
                Me.Controls.Add(Sys500_02) : Sys500_02.BringToFront() : Sys500_02.Focus()
            Case 503
                Dim Sys500_03 As New Sys500_03
                Me.Controls.Add(Sys500_03) : Sys500_03.BringToFront() : Sys500_03.Focus()
            Case 504
                Dim Sys500_04 As New Sys500_04
                Me.Controls.Add(Sys500_04) : Sys500_04.BringToFront() : Sys500_04.Focus()
            Case 505
                Dim Sys500_05 As New Sys500_05
                Me.Controls.Add(Sys500_05) : Sys500_05.BringToFront() : Sys500_05.Focus()
            Case 506
                Dim Sys500_06 As New Sys500_06
                Me.Controls.Add(Sys500_06) : Sys500_06.BringToFront() : Sys500_06.Focus()
            Case 507
                Dim Sys500_07 As New Sys500_07
                Me.Controls.Add(Sys500_07) : Sys500_07.BringToFront() : Sys500_07.Focus()
            Case 508
                Dim Sys500_08 As New Sys500_08
                Me.Controls.Add(Sys500_08) : Sys500_08.BringToFront() : Sys500_08.Focus()
            Case 509
                Dim Sys500_09 As New Sys500_09
                Me.Controls.Add(Sys500_09) : Sys500_09.BringToFront() : Sys500_09.Focus()
            Case 510
                Dim Sys500_10 As New Sys500_10
                Me.Controls.Add(Sys500_10) : Sys500_10.BringToFront() : Sys500_10.Focus()
            Case 511
                Dim Sys500_11 As New Sys500_11
                Me.Controls.Add(Sys500_11) : Sys500_11.BringToFront() : Sys500_11.Focus()
            Case 512
                Dim Sys500_12 As New Sys500_12
                Me.Controls.Add(Sys500_12) : Sys500_12.BringToFront() : Sys500_12.Focus()

            Case 601
                Dim Sys600_01 As New Sys600_01
                Me.Controls.Add(Sys600_01) : Sys600_01.BringToFront() : Sys600_01.Focus()
            Case 602
                Dim Sys600_02 As New Sys600_02
                Me.Controls.Add(Sys600_02) : Sys600_02.BringToFront() : Sys600_02.Focus()
            Case 603
                Dim Sys600_03 As New Sys600_03
                Me.Controls.Add(Sys600_03) : Sys600_03.BringToFront() : Sys600_03.Focus()
            Case 604
                Dim Sys600_04 As New Sys600_04
                Me.Controls.Add(Sys600_04) : Sys600_04.BringToFront() : Sys600_04.Focus()
            Case 605
                Dim Sys600_05 As New Sys600_05
                Me.Controls.Add(Sys600_05) : Sys600_05.BringToFront() : Sys600_05.Focus()
            Case 606
                Dim Sys600_06 As New Sys600_06
                Me.Controls.Add(Sys600_06) : Sys600_06.BringToFront() : Sys600_06.Focus()
            Case 607
                Dim Sys600_07 As New Sys600_07
                Me.Controls.Add(Sys600_07) : Sys600_07.BringToFront() : Sys600_07.Focus()
            Case 608
                Dim Sys600_08 As New Sys600_08
                Me.Controls.Add(Sys600_08) : Sys600_08.BringToFront() : Sys600_08.Focus()
            Case 609
                Dim Sys600_09 As New Sys600_09
                Me.Controls.Add(Sys600_09) : Sys600_09.BringToFront() : Sys600_09.Focus()
            Case 610
                ' Only this screen receives the local TextBox and a False flag; the TextBox is
                ' created on every call but used only here.
                Dim Sys600_10 As New Sys600_10(txt, False)
                Me.Controls.Add(Sys600_10) : Sys600_10.BringToFront() : Sys600_10.Focus()
            Case 611
                Dim Sys600_11 As New Sys600_11
                Me.Controls.Add(Sys600_11) : Sys600_11.BringToFront() : Sys600_11.Focus()
            Case 612
                Dim Sys700_01_Calendar As New Sys700_01_Calendar
                Me.Controls.Add(Sys700_01_Calendar) : Sys700_01_Calendar.BringToFront() : Sys700_01_Calendar.Focus()


            Case 701
                Dim Sys700_01 As New Sys700_01
                Me.Controls.Add(Sys700_01) : Sys700_01.BringToFront() : Sys700_01.Focus()
            Case 702
                ' Receives the AutoLogoutFlag control; setting its text to "Logout" triggers
                ' AutoLogoutFlag_TextChanged below.
                Dim Sys700_02 As New Sys700_02(AutoLogoutFlag)
                Me.Controls.Add(Sys700_02) : Sys700_02.BringToFront() : Sys700_02.Focus()
            Case 704
                Dim Sys700_07 As New Sys700_07
                Me.Controls.Add(Sys700_07) : Sys700_07.BringToFront() : Sys700_07.Focus()
            Case 705
                Dim Sys700_05 As New Sys700_05
                Me.Controls.Add(Sys700_05) : Sys700_05.BringToFront() : Sys700_05.Focus()
            Case 706
                Dim Sys700_06 As New Sys700_06
                Me.Controls.Add(Sys700_06) : Sys700_06.BringToFront() : Sys700_06.Focus()
            Case 707
                Dim Sys700_07 As New Sys700_07
                Me.Controls.Add(Sys700_07) : Sys700_07.BringToFront() : Sys700_07.Focus()
            Case 708
                Dim Sys700_08 As New Sys700_08
                Me.Controls.Add(Sys700_08) : Sys700_08.BringToFront() : Sys700_08.Focus()
            Case 710
                Dim Sys700_10 As New Sys700_10
                Me.Controls.Add(Sys700_10) : Sys700_10.BringToFront() : Sys700_10.Focus()
            Case 711
                Dim Sys700_11 As New Sys700_11
                Me.Controls.Add(Sys700_11) : Sys700_11.BringToFront() : Sys700_11.Focus()
            Case 712
                Dim Sys700_12 As New Sys700_12
                Me.Controls.Add(Sys700_12) : Sys700_12.BringToFront() : Sys700_12.Focus()
            Case 713
                Dim Sys700_13 As New Sys700_13
                Me.Controls.Add(Sys700_13) : Sys700_13.BringToFront() : Sys700_13.Focus()
            Case 714
                Dim Sys700_14 As New Sys700_14
                Me.Controls.Add(Sys700_14) : Sys700_14.BringToFront() : Sys700_14.Focus()
            Case 715
                Dim Sys700_15 As New Sys700_15
                Me.Controls.Add(Sys700_15) : Sys700_15.BringToFront() : Sys700_15.Focus()
            Case 716
                Dim Sys700_16 As New Sys700_16
                Me.Controls.Add(Sys700_16) : Sys700_16.BringToFront() : Sys700_16.Focus()
            Case 717
                Dim Sys700_17 As New Sys700_17
                Me.Controls.Add(Sys700_17) : Sys700_17.BringToFront() : Sys700_17.Focus()
            ' For an unknown code, the mask just added is disposed and MenuHook restored, so the
            ' menu stays usable; the message states that the function is not implemented.
            Case Else
                MenuHook = True
                MenuMask.Dispose()
                MessageBox.Show("機能が実装されていません", "メニュー (ES00001)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub
    ''' <summary>
    ''' Registered in MenuTop_Load for this control's ControlRemoved event. When a removed control's
    ''' Name matches one of the listed screen names, the current mask is disposed so the menu
    ''' becomes reachable again. A screen whose Name is not listed leaves the mask in place.
    ''' </summary>
    Private Sub Control_Removed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs)
        Dim w_s As String = e.Control.Name
        If w_s = "Sys100" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys200" Then
            ' Covers both 201 and 202, since both create Sys200.
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_01" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_02" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_03" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_04" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_06" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_07" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_08" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys300_09" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_01" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_02" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_03" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_04" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_05" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_06" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_07" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_08" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_09" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_10" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_11" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys400_12" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_01" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_02" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_03" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_04" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_05" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_06" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_07" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_08" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_09" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_10" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_11" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys500_12" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_01" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_02" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_03" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_04" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_05" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_06" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_07" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_08" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_09" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_10" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys600_11" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_01_Calendar" Then
            MenuMask.Dispose()

        ElseIf w_s = "Sys700_01" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_02" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_05" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_06" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_07" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_08" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_10" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_11" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_12" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_13" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_14" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_15" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_16" Then
            MenuMask.Dispose()
        ElseIf w_s = "Sys700_17" Then
            MenuMask.Dispose()
        End If
    End Sub

    Private Sub setVersion()
        Dim info As System.Diagnostics.FileVersionInfo _
            = System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                                System.Windows.Forms.Application.StartupPath _
                                + "\JboxV5R2.exe")
        jbox_version.Text = "情報BOX V" + info.ProductMajorPart.ToString + "R" + info.ProductMinorPart.ToString _
                            + "." + info.ProductBuildPart.ToString + "." + info.ProductPrivatePart.ToString
    End Sub

    ''' <summary>
    ''' New_Menu must run before any category is selected, because it creates the labels. TryBarD is
    ''' positioned from Me.Height, so it uses whatever size the designer set up in
    ''' InitializeComponent.
    ''' </summary>
    Private Sub Init2()
        setVersion()
        Check_date("date/er/er")
        New_Menu()
        TryBarD.Location = New Point(0, Me.Height - TryBarD.Height)
        Me.Controls.Add(TryBarU)
        Me.Controls.Add(TryBarD)
    End Sub


#End Region

    ''' <summary>
    ''' InitializeComponent has to run before Init2, because Init2 uses designer-created members
    ''' such as the ImageLists, the version label, and the form height.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化コードを追加します。
        Init2()
    End Sub

    ''' <summary>
    ''' Runs the library initialisation with the given panel and status label, then hides all eight
    ''' category labels and resets them to the off state. Any exception is caught and ignored, so a
    ''' failure partway leaves the labels as far as the reset loop reached. The Finally block closes
    ''' the reader, command, and connection only if each was created.
    ''' </summary>
    Private Sub FMenuInit(ByRef pnlConvData As Panel, ByRef ststus_msg As Label)
        Dim w_i As Integer
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim SQL_DataReader As SqlDataReader = Nothing
        Dim w_msg As String
        Try
            JboxV5R2_Init.JboxV5R2_InitSub(pnlConvData, ststus_msg)
            For w_i = 1 To FMenuMax
                FMenu_SetImgOff(Fmenu(w_i), w_i) : Fmenu(w_i).Visible = False
                FMenuFlg(w_i) = 0
            Next

            w_msg = "SELECT * FROM m40_menudiv"
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            SQL_Cmd = New SqlCommand(w_msg, SQL_Con)
            SQL_DataReader = SQL_Cmd.ExecuteReader()
            While SQL_DataReader.Read()
                w_i = SQL_DataReader.GetSqlInt16(SQL_DataReader.GetOrdinal("m40_code")).Value
            End While
        Catch ex As Exception
        Finally
            If Not SQL_DataReader Is Nothing Then
                If SQL_DataReader.IsClosed = False Then SQL_DataReader.Close()
            End If
            If Not SQL_Cmd Is Nothing Then SQL_Cmd.Dispose()
            If Not SQL_Con Is Nothing Then SQL_Con.Close() : SQL_Con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Entry point that builds the first level after login. The form passed in is disabled during
    ''' FMenuInit, so it cannot take input while labels are reset. Each of the seven permission
    ''' columns equal to 1 then shows the corresponding category label.
    ''' </summary>
    Public Sub FMenuGet(ByRef frm As Form, ByRef pnlConvData As Panel, ByRef ststus_msg As Label)
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim SQL_DataReader As SqlDataReader = Nothing
        Dim w_msg As String
        Dim w_s As String
        frm.Enabled = False : FMenuInit(pnlConvData, ststus_msg) : frm.Enabled = True

        w_s = "SELECT m18_menu01,m18_menu02,m18_menu03,m18_menu04,m18_menu05,m18_menu06,m18_menu07 " _
            & "FROM m18_authoperate " _
            & "WHERE m18_code = " + menu_m18_code.ToString
        Try
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            ' The library value read under "m13_code" is stored in the shared m13_code variable
            ' and passed to SaveRunnningID before the permission query runs, on the same open
            ' connection.
            m13_code = Read_m13_library_SystemValue_string(SQL_Con, "m13_code")
            SaveRunnningID(m13_code)
            SQL_Cmd = New SqlCommand(w_s, SQL_Con)
            SQL_DataReader = SQL_Cmd.ExecuteReader()
            If SQL_DataReader.Read() Then
                ' Column index k controls label k+1. A NULL column makes SqlInt16.Value throw
                ' SqlNullValueException. The Catch then shows the access-failure message, and the
                ' labels after that column, as well as the logout label at 619, stay hidden from
                ' FMenuInit.
                If SQL_DataReader.GetSqlInt16(0).Value = 1 Then
                    Fmenu(1).Visible = True
                Else
                    Fmenu(1).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(1).Value = 1 Then
                    Fmenu(2).Visible = True
                Else
                    Fmenu(2).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(2).Value = 1 Then
                    Fmenu(3).Visible = True
                Else
                    Fmenu(3).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(3).Value = 1 Then
                    Fmenu(4).Visible = True
                Else
                    Fmenu(4).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(4).Value = 1 Then
                    Fmenu(5).Visible = True
                Else
                    Fmenu(5).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(5).Value = 1 Then
                    Fmenu(6).Visible = True
                Else
                    Fmenu(6).Visible = False
                End If
                If SQL_DataReader.GetSqlInt16(6).Value = 1 Then
                    Fmenu(7).Visible = True
                Else
                    Fmenu(7).Visible = False
                End If
            End If
            ' The logout label is shown whenever the permission read completes without an
            ' exception, even if no row matched the operator code.
            Fmenu(8).Visible = True
        Catch ex As Exception
            MsgBox("認証中:データベースのアクセスに失敗しました。")
        Finally
            If Not SQL_DataReader Is Nothing Then
                If SQL_DataReader.IsClosed = False Then SQL_DataReader.Close()
            End If
            If Not SQL_Cmd Is Nothing Then SQL_Cmd.Dispose()
            SQL_Con.Close() : SQL_Con.Dispose()
        End Try

        ' Operator code 9999 always gets category 7, whatever its permission row says.
        If menu_m18_code = 9999 Then
            '2009年度バージョンでできたととりあえず・・・
            Fmenu(7).Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clears the header image and returns every item slot to image 0 of ImgSelectOut, empty text,
    ''' hidden, and code 0. Callers rely on this so stale items from the previous category cannot be
    ''' clicked or reached by key.
    ''' </summary>
    Public Sub TMenuInit()
        Dim w_i As Integer
        TMenuXXTop.Image = Nothing
        For w_i = 1 To TMenuMax
            Tmenu(w_i).Image = ImgSelectOut.Images(0)
            Tmenu(w_i).Text = "" : Tmenu(w_i).Visible = False
            TMenuNum(w_i) = 0
        Next
        ' Index 13 is one past the last fillable slot; clearing it keeps the slot after item 12
        ' reading 0.
        TMenuNum(13) = 0
    End Sub

    ''' <summary>
    ''' n is the category, not the slot, so all items of one category share that category's off
    ''' image and size, and the header TMenuXXTop switches to the category's top image. For n
    ''' outside 1–7 the label stays hidden, but its text is still set.
    ''' </summary>
    Private Sub TMenuSetText(ByRef lb As Label, ByVal n As Integer, ByVal txt As String)
        Select Case n
            Case 1
                lb.Image = TMenu01Off.Image
                lb.Size = TMenu01Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu01Top.Image
            Case 2
                lb.Image = TMenu02Off.Image
                lb.Size = TMenu02Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu02Top.Image
            Case 3
                lb.Image = TMenu03Off.Image
                lb.Size = TMenu03Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu03Top.Image
            Case 4
                lb.Image = TMenu04Off.Image
                lb.Size = TMenu04Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu04Top.Image
            Case 5
                lb.Image = TMenu05Off.Image
                lb.Size = TMenu05Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu05Top.Image
            Case 6
                lb.Image = TMenu06Off.Image
                lb.Size = TMenu06Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu06Top.Image
            Case 7
                lb.Image = TMenu07Off.Image
                lb.Size = TMenu07Off.Size : lb.Visible = True
                TMenuXXTop.Image = TMenu07Top.Image
        End Select
        ' The leading half-width and full-width spaces push the item text to the right of the
        ' image drawn on the label.
        lb.Text = "    　  " + txt
    End Sub
    ''' <summary>
    ''' Fills item slots for category n from the rows valid for the current operator. Rows go into
    ''' slots 1, 2, 3 … in the order the reader returns them; the query has no ORDER BY, so that
    ''' order is whatever the server produces. Exceptions are caught and ignored, leaving only the
    ''' rows read so far.
    ''' </summary>
    Private Sub TMenuGet(ByVal n As Integer)
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim SQL_DataReader As SqlDataReader = Nothing
        Dim w_msg As String
        Dim i As Integer
        TMenuInit()
        i = 1
        Try
            w_msg = "select * from m42_opemenu " _
                  & "inner join m41_menu " _
                  & "on m41_menu.m41_m40_code=m42_opemenu.m42_m40_code and m41_menu.m41_code=m42_opemenu.m42_m41_code " _
                  & " where m42_opemenu.m42_m18_code = " + menu_m18_code.ToString _
                  & " and m42_opemenu.m42_m40_code = " + n.ToString _
                  & " and m42_opemenu.m42_validflg ='1'"
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            SQL_Cmd = New SqlCommand(w_msg, SQL_Con)
            SQL_DataReader = SQL_Cmd.ExecuteReader()
            While SQL_DataReader.Read()
                Dim w_m41_code As System.Data.SqlTypes.SqlInt16
                Dim w_m41_m40_code As System.Data.SqlTypes.SqlInt16
                Dim w_m41_name As System.Data.SqlTypes.SqlString

                ' When RunModeR3 is off, item 16 of category 7 is skipped and takes no slot.
                If Not JboxV5R2_ConfigIO.ConfigVar.RunModeR3 And SQL_DataReader.GetSqlInt16(SQL_DataReader.GetOrdinal("m41_m40_code")).Value = 7 Then
                    w_m41_code = SQL_DataReader.GetSqlInt16(SQL_DataReader.GetOrdinal("m41_code"))
                    If w_m41_code.Value = 16 Then
                        Continue While
                    End If
                End If

                w_m41_m40_code = SQL_DataReader.GetSqlInt16(SQL_DataReader.GetOrdinal("m41_m40_code"))
                w_m41_code = SQL_DataReader.GetSqlInt16(SQL_DataReader.GetOrdinal("m41_code"))

                w_m41_name = SQL_DataReader.GetSqlString(SQL_DataReader.GetOrdinal("m41_name"))
                TMenuSetText(Tmenu(i), n, w_m41_name.Value)
                ' For example, category 4 item 3 gives 4*100+3 = 403, which TMenuGo maps to
                ' Sys400_03.
                TMenuNum(i) = w_m41_m40_code.Value * 100 + w_m41_code.Value
                i = i + 1
                ' The slot counter stops at TMenuMax. With 14 matching rows, rows 12–14 are all
                ' written to slot 12, and the last one read wins.
                If i > TMenuMax Then i = TMenuMax
            End While
        Catch ex As Exception
        Finally
            If Not SQL_DataReader Is Nothing Then
                If SQL_DataReader.IsClosed = False Then SQL_DataReader.Close()
            End If
            If Not SQL_Cmd Is Nothing Then SQL_Cmd.Dispose()
            SQL_Con.Close() : SQL_Con.Dispose()
        End Try
        ' For operator 9999 and category 7, slots 1–4 are overwritten with fixed entries 701, 702,
        ' 707, and 708. These bypass TMenuSetText, so the labels keep whatever image and size they
        ' already had, and slots 5 onward keep their query results.
        If menu_m18_code = 9999 Then
            '2009年度バージョンでできたととりあえず・・・
            If n = 7 Then
                Tmenu(1).Visible = True : TMenuNum(1) = 701 : Tmenu(1).Text = "      図書館マスタ設定"
                Tmenu(2).Visible = True : TMenuNum(2) = 702 : Tmenu(2).Text = "      操作権限マスタ"
                Tmenu(3).Visible = True : TMenuNum(3) = 707 : Tmenu(3).Text = "      データバックアップ"
                Tmenu(4).Visible = True : TMenuNum(4) = 708 : Tmenu(4).Text = "      データリストア"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ensures a category row with code n exists on the caller's open connection, inserting it with
    ''' name msg when the count of matching rows is not 1. A Nothing name is stored as an empty
    ''' string. Errors propagate to the caller.
    ''' </summary>
    Public Shared Sub AddSpecial_707_708_709_sub_m40_code( _
                        ByRef SQL_Con As SqlConnection, ByVal n As Integer, ByVal msg As String)
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim i As Integer
        Dim SQL_DataReader As SqlDataReader = Nothing
        'm40_codeがなければ
        SQL_Cmd = New SqlCommand("SELECT count(*) FROM m40_menudiv WHERE m40_code = " + n.ToString, SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        SQL_DataReader.Read() : i = SQL_DataReader.GetInt32(0)
        SQL_DataReader.Close()
        If i <> 1 Then
            '無ければ、m40_codeに登録
            SQL_Cmd = New SqlCommand("INSERT INTO m40_menudiv ( m40_code,m40_name ) VALUES ( " + n.ToString _
                                     + ",@msg )", SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@msg", If(msg, ""))
            SQL_Cmd.ExecuteNonQuery() : SQL_Cmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same check-then-insert as for the category table, keyed on category n1 and item n2. The new
    ''' row gets msg as its name and the literal program id 'dummy'.
    ''' </summary>
    Public Shared Sub AddSpecial_707_708_709_sub_m41_menu( _
                        ByRef SQL_Con As SqlConnection, ByVal n1 As Integer, ByVal n2 As Integer, ByVal msg As String)
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim i As Integer
        Dim SQL_DataReader As SqlDataReader = Nothing
        'm41_menuがなければ
        SQL_Cmd = New SqlCommand("SELECT count(*) FROM m41_menu WHERE ( m41_m40_code = " + n1.ToString _
                                         + " ) and ( m41_code = " + n2.ToString + " )", SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        SQL_DataReader.Read() : i = SQL_DataReader.GetInt32(0)
        SQL_DataReader.Close()
        If i <> 1 Then
            '無ければ、m41_menuに登録
            SQL_Cmd = New SqlCommand("INSERT INTO m41_menu ( m41_m40_code,m41_code,m41_name,m41_programid ) VALUES ( " _
                          + n1.ToString + "," + n2.ToString + "," _
                          + "@msg,'dummy' )", SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@msg", If(msg, ""))
            SQL_Cmd.ExecuteNonQuery() : SQL_Cmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Ensures an operator-menu row exists for (uid, n1, n2), inserting it with valid flag '1' when
    ''' the count is not 1. After that, the row is always updated.
    ''' </summary>
    Public Shared Sub AddSpecial_707_708_709_sub_m42_opemenu( _
                        ByRef SQL_Con As SqlConnection, ByVal uid As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal md As String)
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim i As Integer
        Dim SQL_DataReader As SqlDataReader = Nothing
        'm42_opemenuがなければ
        SQL_Cmd = New SqlCommand("SELECT count(*) FROM m42_opemenu WHERE ( m42_m18_code = " + uid.ToString _
                                 + " ) and ( m42_m40_code = " + n1.ToString _
                                 + " ) and ( m42_m41_code = " + n2.ToString + " )", SQL_Con)
        SQL_DataReader = SQL_Cmd.ExecuteReader()
        SQL_DataReader.Read() : i = SQL_DataReader.GetInt32(0)
        SQL_DataReader.Close()
        If i <> 1 Then
            '無ければ、m42_opemenuに登録
            SQL_Cmd = New SqlCommand("INSERT INTO m42_opemenu ( m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg ) VALUES ( " _
                          + uid.ToString + "," + n1.ToString + "," + n2.ToString + ",'" + "1" + "' )", SQL_Con)
            SQL_Cmd.ExecuteNonQuery() : SQL_Cmd.Dispose()
        End If
        'm42_opemenu更新flgを加算
        SQL_Cmd = New SqlCommand("UPDATE m42_opemenu SET m42_syncflg=m42_syncflg+1,m42_validflg = @md" _
                                 + " WHERE ( m42_m18_code = " + uid.ToString _
                                 + " ) and ( m42_m40_code = " + n1.ToString _
                                 + " ) and ( m42_m41_code = " + n2.ToString + " )", SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@md", If(md, ""))
        SQL_Cmd.ExecuteNonQuery() : SQL_Cmd.Dispose()

    End Sub
    ''' <summary>
    ''' Opens one connection and, in order, ensures category 7, items 7 (backup) and 8 (restore),
    ''' and grants for uid on both items with valid flag "1". This method opens no transaction, and
    ''' exceptions are swallowed, so steps finished before a failure stay written and later steps
    ''' are skipped.
    ''' </summary>
    Public Shared Sub AddSpecial_707_708_709(ByVal uid As Integer)
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Cmd As SqlCommand = Nothing
        Dim SQL_DataReader As SqlDataReader = Nothing
        Dim i As Integer
        Try
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()
            AddSpecial_707_708_709_sub_m40_code(SQL_Con, 7, "システム管理")
            AddSpecial_707_708_709_sub_m41_menu(SQL_Con, 7, 7, "データバックアップ")
            AddSpecial_707_708_709_sub_m41_menu(SQL_Con, 7, 8, "データリストア")
            AddSpecial_707_708_709_sub_m42_opemenu(SQL_Con, uid, 7, 7, "1")
            AddSpecial_707_708_709_sub_m42_opemenu(SQL_Con, uid, 7, 8, "1")

        Catch ex As Exception
        Finally
            If Not SQL_Cmd Is Nothing Then SQL_Cmd.Dispose()
            SQL_Con.Close() : SQL_Con.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Keys act only while this control itself holds focus, which stops once TMenuGo moves focus to
    ''' the mask and screen. F1–F8 select categories 1–8. Keys 1–9, A, B, and C open slots 1–12 only
    ''' when the slot holds a nonzero code. keyData includes modifier bits, so a combination such as
    ''' Shift+F1 matches none of these branches.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If Me.Focused = True Then
            If keyData = Keys.F1 Then
                FMenu_sel(1) : Return True
            ElseIf keyData = Keys.F2 Then
                FMenu_sel(2) : Return True
            ElseIf keyData = Keys.F3 Then
                FMenu_sel(3) : Return True
            ElseIf keyData = Keys.F4 Then
                FMenu_sel(4) : Return True
            ElseIf keyData = Keys.F5 Then
                FMenu_sel(5) : Return True
            ElseIf keyData = Keys.F6 Then
                FMenu_sel(6) : Return True
            ElseIf keyData = Keys.F7 Then
                FMenu_sel(7) : Return True
            ElseIf keyData = Keys.F8 Then
                FMenu_sel(8) : Return True
            ElseIf keyData = Keys.D1 And TMenuNum(1) > 0 Then
                TMenuGo(TMenuNum(1)) : Return True
            ElseIf keyData = Keys.D2 And TMenuNum(2) > 0 Then
                TMenuGo(TMenuNum(2)) : Return True
            ElseIf keyData = Keys.D3 And TMenuNum(3) > 0 Then
                TMenuGo(TMenuNum(3)) : Return True
            ElseIf keyData = Keys.D4 And TMenuNum(4) > 0 Then
                TMenuGo(TMenuNum(4)) : Return True
            ElseIf keyData = Keys.D5 And TMenuNum(5) > 0 Then
                TMenuGo(TMenuNum(5)) : Return True
            ElseIf keyData = Keys.D6 And TMenuNum(6) > 0 Then
                TMenuGo(TMenuNum(6)) : Return True
            ElseIf keyData = Keys.D7 And TMenuNum(7) > 0 Then
                TMenuGo(TMenuNum(7)) : Return True
            ElseIf keyData = Keys.D8 And TMenuNum(8) > 0 Then
                TMenuGo(TMenuNum(8)) : Return True
            ElseIf keyData = Keys.D9 And TMenuNum(9) > 0 Then
                TMenuGo(TMenuNum(9)) : Return True
            ElseIf keyData = Keys.A And TMenuNum(10) > 0 Then
                TMenuGo(TMenuNum(10)) : Return True
            ElseIf keyData = Keys.B And TMenuNum(11) > 0 Then
                TMenuGo(TMenuNum(11)) : Return True
            ElseIf keyData = Keys.C And TMenuNum((TMenuMax)) > 0 Then
                TMenuGo(TMenuNum(TMenuMax)) : Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' The removal handler is attached here, before the first category is selected, so a screen
    ''' auto-opened by FMenu_sel is already covered. When logged in, the setting "1" selects
    ''' category 2, "2" selects 1, "3" selects 3, and "4" selects 4; any other value, or not being
    ''' logged in, selects 3.
    ''' </summary>
    Private Sub MenuTop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler Me.ControlRemoved, AddressOf Control_Removed
        If JboxV5R2_ConfigIO.ConfigVar.isLogin Then
            Select Case JboxV5R2_ConfigIO.ConfigVar.isMenuShow
                Case "1"
                    FMenu_sel(2)
                Case "2"
                    FMenu_sel(1)
                Case "3"
                    FMenu_sel(3)
                Case "4"
                    FMenu_sel(4)
                Case Else
                    FMenu_sel(3)
            End Select
        Else
            FMenu_sel(3)
        End If

    End Sub

    ''' <summary>
    ''' In trial mode, both bars are brought to the front and shown on one tick, then hidden on the
    ''' next, because ShowFlagW flips after each use. Outside trial mode, both bars are hidden on
    ''' every tick.
    ''' </summary>
    Private Sub TimerTryDisp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTryDisp.Tick
        If TryModeFlag Then '試用期間中？
            TryBarU.BringToFront()
            TryBarU.Visible = ShowFlagW

            TryBarD.BringToFront()
            TryBarD.Visible = ShowFlagW
            ShowFlagW = Not ShowFlagW
        Else
            TryBarU.Visible = False
            TryBarD.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Clearing the text before logging out re-raises TextChanged with an empty string, which this
    ''' check ignores, so the logout runs once per "Logout". Afterwards the item list for category 3
    ''' is loaded, but the category highlight is not changed.
    ''' </summary>
    Private Sub AutoLogoutFlag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoLogoutFlag.TextChanged
        If AutoLogoutFlag.Text = "Logout" Then
            AutoLogoutFlag.Text = ""
            Me.Visible = False
            CType(ParentForm, LoginWin).MenuTologout()
            TMenuInit()
            FMenuNum = 3
            TMenuGet(3)
        End If
    End Sub
End Class

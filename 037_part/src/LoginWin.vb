''' <summary>
''' A login form that collects a password of up to nine characters from twelve on-screen key images
''' or the keyboard, shows progress with eight indicator images, and checks it with
''' Auth.AuthCheckLogin. On success it hosts a MenuTop user control and routes all keys to it. Hover
''' highlighting uses parallel arrays indexed by button slot, with a per-pixel hit test against a
''' bitmap copy of each button's normal image. An Application.Idle handler exits the app when
''' SystemExitFlag is set, and on the first idle it tries an automatic login. A timer blinks
''' l_TryBar while TryModeFlag is set.
''' </summary>
Public Class LoginWin

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Init2 has to run after InitializeComponent, because new_bt_l reads the designer's labels
        ' and image lists; any earlier and those fields would still be Nothing.
        Init2()
    End Sub

    ''' <summary>
    ''' VB array bounds are upper bounds, so each table below has 16 slots (0–15). Only slots 0–14
    ''' are filled, and bt_MouseMoveOuts scans 0 to bt_nn-1 = 14.
    ''' </summary>
    Private Const bt_nn As Integer = 15
    Dim bt_a As Boolean = False
    ''' <summary>
    ''' Parallel tables per button slot: the label control, its hover image (bt_n), its normal image
    ''' (bt_f), whether it is currently highlighted (bt_d), and a bitmap of the normal image used
    ''' for hit testing (bt_b).
    ''' </summary>
    Dim bt_l(bt_nn) As System.Windows.Forms.Label
    Dim bt_n(bt_nn) As Image
    Dim bt_f(bt_nn) As Image
    Dim bt_d(bt_nn) As Boolean
    Dim bt_b(bt_nn) As Bitmap
    ''' <summary>
    ''' Slots 0–11 are the keypad keys and take images at the same index from
    ''' OffMouseImages/OnMouseImages. Slots 12–14 are OK, Clear and EX, and each takes index 0
    ''' (normal) and 1 (hover) from its own two-image list. The slot numbers must match the
    ''' constants passed by the MouseMove handlers.
    ''' </summary>
    Private Sub new_bt_l()
        '        タイ   通番
        bt_l(0) = Label00
        bt_f(0) = OffMouseImages.Images(0)
        bt_n(0) = OnMouseImages.Images(0)
        ' A Bitmap copy is made because GetPixel, used for hit testing in bt_MouseMove, is a
        ' Bitmap method and not an Image method.
        bt_b(0) = New Bitmap(bt_f(0))
        bt_d(0) = False
        '        男一     １
        bt_l(1) = Label01
        bt_f(1) = OffMouseImages.Images(1)
        bt_n(1) = OnMouseImages.Images(1)
        bt_b(1) = New Bitmap(bt_f(1))
        bt_d(1) = False
        '        男二     ２
        bt_l(2) = Label02
        bt_f(2) = OffMouseImages.Images(2)
        bt_n(2) = OnMouseImages.Images(2)
        bt_b(2) = New Bitmap(bt_f(2))
        bt_d(2) = False
        '        男三     ３
        bt_l(3) = Label03
        bt_f(3) = OffMouseImages.Images(3)
        bt_n(3) = OnMouseImages.Images(3)
        bt_b(3) = New Bitmap(bt_f(3))
        bt_d(3) = False
        '        男四     ４
        bt_l(4) = Label04
        bt_f(4) = OffMouseImages.Images(4)
        bt_n(4) = OnMouseImages.Images(4)
        bt_b(4) = New Bitmap(bt_f(4))
        bt_d(4) = False
        '        男五     ５
        bt_l(5) = Label05
        bt_f(5) = OffMouseImages.Images(5)
        bt_n(5) = OnMouseImages.Images(5)
        bt_b(5) = New Bitmap(bt_f(5))
        bt_d(5) = False
        '        男六     ６
        bt_l(6) = Label06
        bt_f(6) = OffMouseImages.Images(6)
        bt_n(6) = OnMouseImages.Images(6)
        bt_b(6) = New Bitmap(bt_f(6))
        bt_d(6) = False
        '        男七     ７
        bt_l(7) = Label07
        bt_f(7) = OffMouseImages.Images(7)
        bt_n(7) = OnMouseImages.Images(7)
        bt_b(7) = New Bitmap(bt_f(7))
        bt_d(7) = False
        '        男八     ８
        bt_l(8) = Label08
        bt_f(8) = OffMouseImages.Images(8)
        bt_n(8) = OnMouseImages.Images(8)
        bt_b(8) = New Bitmap(bt_f(8))
        bt_d(8) = False
        '        男九     ９
        bt_l(9) = Label09
        bt_f(9) = OffMouseImages.Images(9)
        bt_n(9) = OnMouseImages.Images(9)
        bt_b(9) = New Bitmap(bt_f(9))
        bt_d(9) = False
        '        男十     Ａ
        bt_l(10) = Label10
        bt_f(10) = OffMouseImages.Images(10)
        bt_n(10) = OnMouseImages.Images(10)
        bt_b(10) = New Bitmap(bt_f(10))
        bt_d(10) = False
        '        男十一   Ｂ
        bt_l(11) = Label11
        bt_f(11) = OffMouseImages.Images(11)
        bt_n(11) = OnMouseImages.Images(11)
        bt_b(11) = New Bitmap(bt_f(11))
        bt_d(11) = False

        'ＯＫボタン     12
        bt_l(12) = btOk
        bt_f(12) = ImageOk.Images(0)
        bt_n(12) = ImageOk.Images(1)
        bt_b(12) = New Bitmap(bt_f(12))
        bt_d(12) = False
        'クリアーボタン     13
        bt_l(13) = btCl
        bt_f(13) = ImageCl.Images(0)
        bt_n(13) = ImageCl.Images(1)
        bt_b(13) = New Bitmap(bt_f(13))
        bt_d(13) = False
        'ＥＸボタン          14
        bt_l(14) = btEx
        bt_f(14) = ImageEx.Images(0)
        bt_n(14) = ImageEx.Images(1)
        bt_b(14) = New Bitmap(bt_f(14))
        bt_d(14) = False
        bt_a = True
    End Sub
    ''' <summary>
    ''' Moves NoPage to the form's top-left corner and marks the button tables inactive. The arrays
    ''' and bitmaps themselves are left in place.
    ''' </summary>
    Private Sub dispose_bt_l()
        NoPage.Location = New Point(0, 0)
        bt_a = False
    End Sub

#Region "全体初期設定"
#Region "大枠初期設定"
    Private Sub ChangeFromType()
        ' The config value is compared as a string: "1" gives a tool-window border, "2" gives a
        ' fixed single border, and any other value keeps the designer's setting.
        If ConfigVar.FormBorderStyle = "1" Then
            Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        End If
        If ConfigVar.FormBorderStyle = "2" Then
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
        End If

    End Sub
    Private Sub setup_exit()
        ' The flag is cleared before the handler is attached, so the first idle pass does not exit
        ' at once.
        SystemExitFlag = False
        AddHandler Application.Idle, AddressOf Application_Idle
    End Sub

    ''' <summary>
    ''' Runs each time the message queue drains. It exits when SystemExitFlag has been set
    ''' elsewhere. It also attempts autologin exactly once, because SystemFirstStart is cleared
    ''' before the attempt, even if the attempt throws.
    ''' </summary>
    Private Sub Application_Idle(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SystemExitFlag Then
            Application.ExitThread()
            Application.Exit()
        End If
        If SystemFirstStart Then
            SystemFirstStart = False
            If ConfigVar.isLogin Then
                Try
                    ' CInt throws on a non-numeric defaultUser, and the empty Catch then falls
                    ' through to hiding NoPage, which leaves manual password entry.
                    Dim userno As Integer = CInt(ConfigVar.defaultUser)

                    Dim autohlogin As Auth.AuthRes = Auth.AuthCheckAutologin(userno)
                    ' AUTH_OK goes straight to the menu, and Exit Sub skips the NoPage line
                    ' because MenuTopStart hides it itself. AUTH_CANCEL ends the application. Any
                    ' other result falls through to manual entry.
                    If autohlogin = Auth.AuthRes.AUTH_OK Then
                        menu_m18_code = userno
                        MenuTopStart()
                        Exit Sub
                    ElseIf autohlogin = Auth.AuthRes.AUTH_CANCEL Then
                        Application.ExitThread()
                        Application.Exit()
                    End If

                Catch ex As Exception
                End Try
            End If

            ' Reached after no autologin, a rejected autologin, or an exception.
            NoPage.Visible = False
        End If

    End Sub
#End Region
#Region "フォーム初期設定"

    Private Sub setVersion()
        Dim ver As FileVersionInfo
        ver = FileVersionInfo.GetVersionInfo(Application.StartupPath + "\JboxV5R2.exe")
        ' Formats the file's product version as V{major}R{minor}.{build}.{private}; for example,
        ' parts 5,2,1,0 give "情報BOX V5R2.1.0".
        jbox_version.Text = "情報BOX V" + ver.ProductMajorPart.ToString + "R" + ver.ProductMinorPart.ToString + "." + ver.ProductBuildPart.ToString + "." + ver.ProductPrivatePart.ToString
    End Sub

    ''' <summary>
    ''' Runs in this order: version label, button tables, border style, hide the not-yet-added menu
    ''' control, then register the idle handler.
    ''' </summary>
    Private Sub Init2()
        setVersion()

        new_bt_l()

        ChangeFromType()

        MenuTopUc.Visible = False

        setup_exit()
    End Sub
#End Region
#End Region

#Region "マウス構造"
    ''' <summary>
    ''' Reverts every highlighted button except slot bt to its normal image and clears its flag.
    ''' Passing -1 matches no slot, so everything reverts. The cursor is reset only when at least
    ''' one button actually reverted.
    ''' </summary>
    Private Sub bt_MouseMoveOuts(ByVal bt As Integer)
        For i As Integer = 0 To bt_nn - 1
            If bt_d(i) And Not bt = i Then
                bt_l(i).Image = bt_f(i)
                bt_d(i) = False
                Me.Cursor = Cursors.Default
            End If
        Next
    End Sub
    Private Sub bt_MouseMove(ByVal bt As Integer, ByVal x As Integer, ByVal y As Integer)
        ' Coordinates are relative to the label and are checked against the normal bitmap's size.
        ' The strict inequalities also exclude row 0 and column 0.
        If 0 < x And x < bt_b(bt).Width And 0 < y And y < bt_b(bt).Height Then
            ' Only a pixel whose ARGB value is exactly 0 counts as empty, so buttons react to
            ' their drawn shape and not to their whole rectangle.
            If bt_b(bt).GetPixel(x, y).ToArgb = 0 Then
                If bt_d(bt) Then
                    bt_MouseMoveOuts(-1)
                End If
            Else
                ' The flag is set before calling bt_MouseMoveOuts(bt), so the scan skips this
                ' button and un-highlights only the others.
                If Not bt_d(bt) Then
                    bt_d(bt) = True
                    bt_l(bt).Image = bt_n(bt)
                    Me.Cursor = Cursors.Hand
                    bt_MouseMoveOuts(bt)
                End If
            End If
        Else
            If bt_d(bt) Then
                bt_MouseMoveOuts(-1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moving over the form background un-highlights every button.
    ''' </summary>
    Private Sub form_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        bt_MouseMoveOuts(-1)
    End Sub
    ''' <summary>
    ''' Each handler forwards its fixed slot index, which must agree with the slot assigned in
    ''' new_bt_l.
    ''' </summary>
    Private Sub bt00_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label00.MouseMove
        bt_MouseMove(0, e.X, e.Y)
    End Sub
    Private Sub bt01_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label01.MouseMove
        bt_MouseMove(1, e.X, e.Y)
    End Sub
    Private Sub bt02_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label02.MouseMove
        bt_MouseMove(2, e.X, e.Y)
    End Sub
    Private Sub bt03_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label03.MouseMove
        bt_MouseMove(3, e.X, e.Y)
    End Sub
    Private Sub bt04_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label04.MouseMove
        bt_MouseMove(4, e.X, e.Y)
    End Sub
    Private Sub bt05_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label05.MouseMove
        bt_MouseMove(5, e.X, e.Y)
    End Sub
    Private Sub bt06_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label06.MouseMove
        bt_MouseMove(6, e.X, e.Y)
    End Sub
    Private Sub bt07_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label07.MouseMove
        bt_MouseMove(7, e.X, e.Y)
    End Sub
    Private Sub bt08_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label08.MouseMove
        bt_MouseMove(8, e.X, e.Y)
    End Sub
    Private Sub bt09_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label09.MouseMove
        bt_MouseMove(9, e.X, e.Y)
    End Sub
    Private Sub bt10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        bt_MouseMove(10, e.X, e.Y)
    End Sub
    Private Sub bt11_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        bt_MouseMove(11, e.X, e.Y)
    End Sub

    Private Sub btOk_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOk.MouseMove
        bt_MouseMove(12, e.X, e.Y)
    End Sub
    Private Sub btCl_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCl.MouseMove
        bt_MouseMove(13, e.X, e.Y)
    End Sub
    Private Sub btEx_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btEx.MouseMove
        bt_MouseMove(14, e.X, e.Y)
    End Sub

#End Region

#Region "メイン処理"

#Region "パスワード入力"
    Private InPassword As String = ""
    Private InPasswordMaxlen As Integer = 9
    ''' <summary>
    ''' Appends only while fewer than 9 characters are held; the literal 9 is what limits it. Only
    ''' positions 0–7 have indicators, so a ninth character is stored without any visible change. At
    ''' length 9, further input is ignored.
    ''' </summary>
    Private Sub PasswordAdd(ByVal c As String)
        Dim i As Integer = InPassword.Length
        If i < 9 Then
            InPassword = InPassword & c
            Select Case i
                Case 0
                    pw1.Image = pwOn.Image
                Case 1
                    pw2.Image = pwOn.Image
                Case 2
                    pw3.Image = pwOn.Image
                Case 3
                    pw4.Image = pwOn.Image
                Case 4
                    pw5.Image = pwOn.Image
                Case 5
                    pw6.Image = pwOn.Image
                Case 6
                    pw7.Image = pwOn.Image
                Case 7
                    pw8.Image = pwOn.Image
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Empties the buffer and resets all eight indicators, whatever the previous length was.
    ''' </summary>
    Private Sub PasswordClear()
        Dim i As Integer = InPassword.Length
        InPassword = ""

        For a As Integer = 0 To 7
            Select Case a
                Case 0
                    pw1.Image = pwOff.Image
                Case 1
                    pw2.Image = pwOff.Image
                Case 2
                    pw3.Image = pwOff.Image
                Case 3
                    pw4.Image = pwOff.Image
                Case 4
                    pw5.Image = pwOff.Image
                Case 5
                    pw6.Image = pwOff.Image
                Case 6
                    pw7.Image = pwOff.Image
                Case 7
                    pw8.Image = pwOff.Image
            End Select
        Next
    End Sub

    ''' <summary>
    ''' A click counts only while bt_d is set, that is, when the last mouse move was over a
    ''' non-empty pixel of this key, so clicks on empty corners are ignored.
    ''' </summary>
    Private Sub Label00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label00.Click
        If bt_d(0) Then
            PasswordAdd("0")
        End If
    End Sub

    Private Sub Label01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label01.Click
        If bt_d(1) Then
            PasswordAdd("1")
        End If
    End Sub

    Private Sub Label02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label02.Click
        If bt_d(2) Then
            PasswordAdd("2")
        End If
    End Sub

    Private Sub Label03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label03.Click
        If bt_d(3) Then
            PasswordAdd("3")
        End If
    End Sub

    Private Sub Label04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label04.Click
        If bt_d(4) Then
            PasswordAdd("4")
        End If
    End Sub

    Private Sub Label05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label05.Click
        If bt_d(5) Then
            PasswordAdd("5")
        End If
    End Sub

    Private Sub Label06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label06.Click
        If bt_d(6) Then
            PasswordAdd("6")
        End If
    End Sub

    Private Sub Label07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label07.Click
        If bt_d(7) Then
            PasswordAdd("7")
        End If
    End Sub

    Private Sub Label08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label08.Click
        If bt_d(8) Then
            PasswordAdd("8")
        End If
    End Sub

    Private Sub Label09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label09.Click
        If bt_d(9) Then
            PasswordAdd("9")
        End If
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        If bt_d(10) Then
            PasswordAdd("A")
        End If
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        If bt_d(11) Then
            PasswordAdd("B")
        End If
    End Sub

    ''' <summary>
    ''' While KeyHook is set (menu shown), every key goes to the base handling so the menu receives
    ''' it. Otherwise, Esc clears, Enter submits and F8 exits.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If KeyHook Then
            Return MyBase.ProcessDialogKey(keyData)
        End If

        Select Case keyData
            ' Returning True marks a key as consumed. Keys not listed return False without calling
            ' the base, which skips the default dialog-key handling.
            Case Keys.Escape
                PasswordClear()
                Return True

            Case Keys.Enter
                btOk_go()
                Return True

            Case Keys.F8 ' F8
                btEX_go()
                Return True


            ' The keyboard mapping is shifted by one: D1..D9 enter "0".."8", A enters "9", B
            ' enters "A" and C enters "B". NumPad1..9 match D1..D9, and no key maps to D0 or
            ' NumPad0.
            Case Keys.D1
                PasswordAdd("0")
                Return True

            Case Keys.D2
                PasswordAdd("1")
                Return True

            Case Keys.D3
                PasswordAdd("2")
                Return True

            Case Keys.D4
                PasswordAdd("3")
                Return True

            Case Keys.D5
                PasswordAdd("4")
                Return True

            Case Keys.D6
                PasswordAdd("5")
                Return True

            Case Keys.D7
                PasswordAdd("6")
                Return True

            Case Keys.D8
                PasswordAdd("7")
                Return True

            Case Keys.D9
                PasswordAdd("8")
                Return True

            Case Keys.A
                PasswordAdd("9")
                Return True

            Case Keys.B
                PasswordAdd("A")
                Return True

            Case Keys.C
                PasswordAdd("B")
                Return True


            Case Keys.NumPad1
                PasswordAdd("0")
                Return True

            Case Keys.NumPad2
                PasswordAdd("1")
                Return True

            Case Keys.NumPad3
                PasswordAdd("2")
                Return True

            Case Keys.NumPad4
                PasswordAdd("3")
                Return True

            Case Keys.NumPad5
                PasswordAdd("4")
                Return True

            Case Keys.NumPad6
                PasswordAdd("5")
                Return True

            Case Keys.NumPad7
                PasswordAdd("6")
                Return True

            Case Keys.NumPad8
                PasswordAdd("7")
                Return True

            Case Keys.NumPad9
                PasswordAdd("8")
                Return True

        End Select

        Return False
    End Function
#End Region

    ''' <summary>
    ''' True only between MenuTopStart and MenuTologout, and it decides whether ProcessDialogKey
    ''' handles password keys.
    ''' </summary>
    Private KeyHook As Boolean = False

#Region "ボタン機能"
    ''' <summary>
    ''' Created once with the form and reused: it is added to Controls on each login and removed on
    ''' each logout.
    ''' </summary>
    Public MenuTopUc As New MenuTop()
    ''' <summary>
    ''' KeyHook is set before the menu is shown and focused, so keys reach the menu from then on.
    ''' FMenuGet receives this form, pnl_ConvData and status_msg.
    ''' </summary>
    Private Sub MenuTopStart()
        Me.Cursor = Cursors.Default

        MenuTopUc.FMenuGet(Me, pnl_ConvData, status_msg)

        KeyHook = True
        Me.Controls.Add(MenuTopUc)
        MenuTopUc.Visible = True
        MenuTopUc.BringToFront()
        NoPage.Visible = False

        MenuTopUc.Focus()
    End Sub
    ''' <summary>
    ''' Reverses MenuTopStart. The form takes focus back so that ProcessDialogKey again handles
    ''' password keys.
    ''' </summary>
    Public Sub MenuTologout()
        KeyHook = False
        MenuTopUc.Visible = False
        Me.Controls.Remove(MenuTopUc)
        Me.Focus()

    End Sub


    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        btOk_go()
    End Sub
    Private Sub btOk_go()
        ' tuuban starts at -1 and is passed with go_next to AuthCheckLogin. Their values afterward
        ' choose the user code and the failure path.
        Dim tuuban As Integer = -1
        Dim go_next As Boolean

        ' An empty password shows a message and returns before any authentication call.
        If 1 > InPassword.Length Then
            MsgBox("パスワードが入力されていません。")
            Exit Sub
        End If
        Select Case Auth.AuthCheckLogin(InPassword, tuuban, go_next)
            Case Auth.AuthRes.AUTH_OK
                InPassword = "" '入力クリア
                menu_m18_code = tuuban
                ' Users 1 and 99 get AddSpecial_707_708_709 before MenuTopStart, so this runs
                ' before FMenuGet.
                If tuuban = 1 Then
                    MenuTop.AddSpecial_707_708_709(tuuban)
                End If
                If tuuban = 99 Then
                    MenuTop.AddSpecial_707_708_709(tuuban)
                End If
                MenuTopStart()
                MenuTopUc.FMenu_sel(3)
            Case Else
                ' On a failed check, go_next closes the application through btEX_go. Otherwise the
                ' user sees the error and the input is cleared.
                If go_next Then
                    btEX_go()
                Else
                    MsgBox("パスワードが違います。")
                    PasswordClear()
                End If
        End Select
        ' Every path that reaches here clears again. After success, this is what resets the
        ' indicators, since the earlier line emptied only the string.
        PasswordClear()
    End Sub

    Private Sub btCl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCl.Click
        PasswordClear()
    End Sub

    Private Sub btEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEx.Click
        btEX_go()
    End Sub
    Private Sub btEX_go()
        ' Closes the form and then ends the message loop and the application.
        Me.Close()
        Application.ExitThread()
        Application.Exit()

    End Sub

#End Region

#End Region

    Dim ShowTryDispFlagW As Boolean = False
    ''' <summary>
    ''' Each tick flips l_TryBar's visibility while TryModeFlag is set and the menu is hidden, so it
    ''' blinks at the timer's interval. The first tick hides it. Otherwise it stays hidden.
    ''' </summary>
    Private Sub TimerTryDisp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTryDisp.Tick
        If (TryModeFlag And MenuTopUc.Visible = False) Then
            l_TryBar.BringToFront()
            l_TryBar.Visible = ShowTryDispFlagW
            ShowTryDispFlagW = Not ShowTryDispFlagW
        Else
            l_TryBar.Visible = False
        End If
    End Sub
End Class

' Runs the return screen of a lending system inside a UserControl. Entering an item code records
' its return, assigns it to a waiting reservation when one exists, sets the item's lending flag
' and shows the borrower. A code starting with "-" is looked up as a user barcode and shows that
' user's figures instead. Every change reloads a list of recent returns: DispReturnList fills
' parallel arrays from the database, and DispReturnList2 copies an eight-row window of them into
' labels that InitPnlList built. The scrollbar and the per-row cancel button both rely on
' ReturnListStart. SetFrms must be called before any screen switch, because the ToFrm methods use
' Frm2, Frm3 and Frm4.
Imports System.IO

Public Class Sys200_02
    Inherits System.Windows.Forms.UserControl

#Region " 宣言 "
    ''' <summary>
    ''' Owning form. Its CurMd value decides whether this screen handles function keys, and
    ''' ReturnButton and F12 dispose it. The integer-only constructor leaves it Nothing.
    ''' </summary>
    Private PrFrm As Sys200 = Nothing

    ''' <summary>
    ''' Sibling screens, filled in only by SetFrms. ToFrm2, ToFrm3, ToFrm3_m22_code and ToFrm4 call
    ''' members on them, so SetFrms has to run before any of those switches.
    ''' </summary>
    Private Frm2 As Sys200_02 = Nothing
    Private Frm3 As Sys200_03 = Nothing
    Private Frm4 As Sys200_04 = Nothing

    ' サウンド定数
    Public Sound_In As String = ""      ' 入力受信音のファイル名（サウンドなしの場合はファイル名なし）
    ''' <summary>
    ''' Each sound file name is played only when it is longer than three characters. It is joined
    ''' onto Sound_ph to form the path given to PlaySound.
    ''' </summary>
    Public Sound_Ok As String = ""      ' 正常終了時の音のファイル名
    Public Sound_Ng As String = ""      ' エラー発生時の音のファイル名
    Public Sound_ph As String = ""      ' サウンドフォルダ物理パス

    ''' <summary>
    ''' Asynchronous flag for PlaySound, so playback does not block the UI thread. Every call ORs it
    ''' with &amp;H1, which is the same bit, so the flags passed are always 1.
    ''' </summary>
    Const SND_ASYNC As Integer = &H1
    ''' <summary>
    ''' Win32 PlaySound from winmm.dll. It is called with a full file path and a module handle of 0.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" _
        (ByVal pszSound As String, ByVal hModule As Int32, ByVal dwFlags As Int32) As Int32

    ' m18データ
    Private m18_counter32 As Integer = 0
    ''' <summary>
    ''' Settings loaded by Init2. A value of 0 in counter32 turns the return list on. A value of 1
    ''' in counter33 filters the list by user. A value of 0 in counter34 keeps seven days of
    ''' returns; any other value keeps today only. counter35 Mod 256 gives the title layout, and
    ''' counter36 gives the list capacity.
    ''' </summary>
    Private m18_counter33 As Integer = 0
    Private m18_counter34 As Integer = 0
    Private m18_counter35 As Integer = 0
    ''' <summary>
    ''' The 1000 default applies only until Init2 runs. If loading fails, Init2 sets it to 0, so
    ''' ListLogMax becomes 0 and DispReturnList then stores no rows.
    ''' </summary>
    Private m18_counter36 As Integer = 1000

    ' タイトル
    Private Title_type As Integer = 0       ' 0:標準  1:グレー
    ' リスト データ 
    Private ListLogMax As Integer = 1000
    ''' <summary>
    ''' Parallel list arrays share one index, the position in the list with the newest return at 0.
    ''' LlM00 holds the count of open lends for the item. LlD00 holds d02_code, LlD02 d02_m30_code,
    ''' LlD03 d02_m15_code, LlD04 j23_rname, LlD05 d02_m22_code, LlD06 m22_name, and LlD07 the
    ''' return day as yyyy/MM/dd. They stay unallocated until the ReDim in Init2.
    ''' </summary>
    Private LlM00() As Integer
    Private LlD00() As Long
    Private LlD02() As String
    Private LlD03() As Integer
    Private LlD04() As String
    Private LlD05() As String
    Private LlD06() As String
    Private LlD07() As String
    ' カウント
    Private ListLogN As Integer = 0
    ''' <summary>
    ''' Number of visible rows. The row label arrays are declared with an upper bound of 8 and are
    ''' used from index 1 to 8; slot 0 is never filled.
    ''' </summary>
    Private Const ListDispMax As Integer = 8
    ''' <summary>
    ''' BtD01 holds the cancel labels. Their Tag is the row number, and BtD01_Click turns it back
    ''' into a list index.
    ''' </summary>
    Private BtD01(8) As Label
    Private LbD02(8) As Label
    Private LbD03(8) As Label
    Private LbD04(8) As Label
    Private LbD05(8) As Label
    Private LbD06(8) As Label
    Private LbD07(8) As Label
    Private LbDBk(8) As Label
    ''' <summary>
    ''' Alternating row colours, copied from the designer labels LblBk1 and LblBk2. Entry 0 and
    ''' entry 1 are picked by row or list index Mod 2.
    ''' </summary>
    Private LblBkClr(1) As System.Drawing.Color


    ''' <summary>
    ''' Image holders and the overlay panel. TypC is added to the control only when Title_type is 2.
    ''' TypC1 and TypC2 supply only the two background images that the act00 and act01 methods swap
    ''' between.
    ''' </summary>
    Private Sys200_TitleDtB As New Sys200_TitleData
    Private Sys200_02_TypC As New Sys200_02_TypeC     ' 返却
    Private Sys200_02_TypC1 As New Sys200_02_TypeC1   ' 返却・資料コードパス
    Private Sys200_02_TypC2 As New Sys200_02_TypeC2   ' 返却・利用者コードパス
#End Region

    ''' <summary>
    ''' Stores the three screens so the ToFrm methods can move focus between them. ByRef has no
    ''' effect here beyond copying the references.
    ''' </summary>
    Public Sub SetFrms(ByRef Fr2 As Sys200_02, ByRef Fr3 As Sys200_03, ByRef Fr4 As Sys200_04)
        Frm2 = Fr2
        Frm3 = Fr3
        Frm4 = Fr4
    End Sub

    ''' <summary>
    ''' Blanks every stored entry from 0 to ListLogMax and sets the count to zero. DispReturnList2
    ''' then shows only hidden rows, because it draws no entry at or beyond ListLogN.
    ''' </summary>
    Public Sub ClearListData()
        Dim i As Integer
        For i = 0 To ListLogMax
            LlD00(i) = 0
            LlD02(i) = ""
            LlD03(i) = 0
            LlD04(i) = ""
            LlD05(i) = ""
            LlD06(i) = ""
            LlD07(i) = ""
        Next
        ListLogN = 0
    End Sub

    ''' <summary>
    ''' Lays out the header cells left to right with a 1-pixel gap and gives LbT04 whatever width is
    ''' left. It then creates eight rows of labels inside PnlData, aligned under the header cells.
    ''' This must run before the first DispReturnList2, which indexes BtD01 and the other row
    ''' arrays.
    ''' </summary>
    Private Sub InitPnlList()
        Dim i As Integer
        Dim xi, xi2, yi, yi2 As Integer
        Dim c As Drawing.Color
        Dim NewLbl As Label
        xi = 1
        yi = 1
        xi2 = 1
        yi2 = 1
        Dim x As Integer
        ' データ
        PnlData.Width = PnlList.Width - VScrollBarData.Width - 3
        '-
        x = 0

        '-
        x = x + btT01.Width + 1
        ' Example: with PnlData 700 wide, btT01 40, LbT02 120, LbT03 30, LbT05 100, LbT06 120 and
        ' LbT07 100, x is 41. LbT04 is then 700-41-121-31-101-121-101 = 184, so the cells fill the
        ' panel exactly.
        LbT04.Width = PnlData.Width - x - LbT02.Width - 1 - LbT03.Width - 1 - _
                      LbT05.Width - 1 - LbT06.Width - 1 - LbT07.Width - 1

        btT01.Location = New System.Drawing.Point(xi, yi)
        btT01.Location = New System.Drawing.Point(xi, yi)
        xi = xi + btT01.Width + 1
        btT01.Visible = True
        LbT02.Location = New System.Drawing.Point(xi, yi)
        xi = xi + LbT02.Width + 1
        LbT03.Location = New System.Drawing.Point(xi, yi)
        xi = xi + LbT03.Width + 1
        LbT04.Location = New System.Drawing.Point(xi, yi)
        xi = xi + LbT04.Width + 1
        LbT05.Location = New System.Drawing.Point(xi, yi)
        xi = xi + LbT05.Width + 1
        LbT06.Location = New System.Drawing.Point(xi, yi)
        xi = xi + LbT06.Width + 1
        LbT07.Location = New System.Drawing.Point(xi, yi)
        ' リスト
        yi2 = yi2 + btT01.Height + 1
        ' The data panel starts one header height plus 1 below the top. Each row takes
        ' LblBk1.Height+1; with a height of 23, row i sits at y = 24*(i-1) and the panel is 192
        ' high.
        PnlData.Location = New System.Drawing.Point(xi2, yi2)
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax
        PnlList.Height = yi2 + (LblBk1.Height + 1) * ListDispMax + 1
        ' スクロールバー
        VScrollBarData.Location = New System.Drawing.Point(PnlData.Width + xi2 + 1, yi2)
        VScrollBarData.Height = PnlData.Height
        ' The scrollbar stays disabled until DispReturnList loads more than ListDispMax entries.
        VScrollBarData.Enabled = False
        ' カラー
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor
        ' データ配列
        For i = 1 To ListDispMax
            ' Starting stripe colour for the row. DispReturnList2 recolours each row by its list
            ' index, so this only matters before the first fill.
            c = LblBkClr(i Mod 2)
            NewLbl = New Label
            With NewLbl
                .Visible = False
                ' The row number from 1 to 8. BtD01_Click adds it to ReturnListStart and subtracts
                ' 1 to find the list entry.
                .Tag = i
                ' Btn_torikeshi acts as a template for size and default image. DispReturnList2
                ' later switches between its image and Btn_torikeshiN's.
                .Size = Btn_torikeshi.Size
                .Image = Btn_torikeshi.Image
                .Enabled = False
                ' Every cell sits one pixel left of its header cell, so rows line up with the
                ' header's 1-pixel gaps.
                .Location = New System.Drawing.Point(btT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            End With
            BtD01(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            AddHandler NewLbl.Click, AddressOf BtD01_Click
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT02.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            LbD02(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT03.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            LbD03(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT04.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT04.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            LbD04(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT05.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT05.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            LbD05(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT06.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT06.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With
            LbD06(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            With NewLbl
                .BackColor = c
                .Size = New System.Drawing.Size(LbT07.Width, LblBk1.Height)
                .Location = New System.Drawing.Point(LbT07.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Font = LblBk1.Font
                .TextAlign = ContentAlignment.MiddleRight
                .Visible = False
            End With
            LbD07(i) = NewLbl
            PnlData.Controls.Add(NewLbl)
            '
            NewLbl = New Label
            ' A full-width background strip one pixel taller than a cell. It covers the gaps
            ' between cells in the panel's colour and is shown or hidden together with the row.
            With NewLbl
                .BackColor = PnlList.BackColor
                .Size = New System.Drawing.Size(PnlData.Width, LblBk1.Height + 1)
                .Location = New System.Drawing.Point(btT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                .Visible = False
            End With
            LbDBk(i) = NewLbl
            ' Added after the row's other labels, so in WinForms z-order it lies behind them.
            PnlData.Controls.Add(NewLbl)
        Next i
    End Sub

    ''' <summary>
    ''' Brings this screen to the top of its siblings and puts the cursor in the code box. ToFrm2
    ''' reaches this through Frm2.
    ''' </summary>
    Public Sub FocusMe()
        Me.BringToFront()
        i_m30_code.Focus()
    End Sub

    ''' <summary>
    ''' Sets up the screen once. The sound folder is the parent of the startup folder plus \sound\,
    ''' so a startup folder X\bin gives X\sound\. It then loads the m18 counters, sizes the list
    ''' arrays, applies the title layout and lending messages, and builds the rows.
    ''' </summary>
    Private Sub Init2(ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' サウンドフォルダ物理パス
        '  - DLLフォルダパス　=　Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath)
        '  - DLLフォルダ\sound\
        Sound_ph = Path.GetDirectoryName(System.Windows.Forms.Application.StartupPath) & "\sound\"
        '
        ' m18データの読み込み
        Dim con As SqlClient.SqlConnection
        ' If anything in the block throws, all five counters are set to 0 below. That includes
        ' counter36, which leaves list capacity at zero; the return list itself stays enabled
        ' because counter32 is also 0.
        Try
            con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(con)
            '
            m18_counter32 = SystemVarStruct.Read_m18_authoperate_int16(con, SystemVarStruct.menu_m18_code, "m18_counter32")
            m18_counter33 = SystemVarStruct.Read_m18_authoperate_int16(con, SystemVarStruct.menu_m18_code, "m18_counter33")
            m18_counter34 = SystemVarStruct.Read_m18_authoperate_int16(con, SystemVarStruct.menu_m18_code, "m18_counter34")
            m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(con, SystemVarStruct.menu_m18_code, "m18_counter35")
            m18_counter36 = SystemVarStruct.Read_m18_authoperate_int16(con, SystemVarStruct.menu_m18_code, "m18_counter36")
            '
            SqlLog.SQL_Con_Close(con)
            SqlLog.SQL_Con_Dispose(con)
        Catch ex As Exception
            m18_counter32 = 0
            m18_counter33 = 0
            m18_counter34 = 0
            m18_counter35 = 0
            m18_counter36 = 0
        End Try
        ' タイトル種別
        Title_type = m18_counter35 Mod 256

        ' リスト制御
        ListLogMax = m18_counter36

        ' An upper bound of ListLogMax gives ListLogMax+1 slots. DispReturnList stores only while
        ' the count is below ListLogMax, so the last slot is never filled; with 1000 it holds
        ' indexes 0 to 999.
        ReDim LlM00(ListLogMax)
        ReDim LlD00(ListLogMax)
        ReDim LlD02(ListLogMax)
        ReDim LlD03(ListLogMax)
        ReDim LlD04(ListLogMax)
        ReDim LlD05(ListLogMax)
        ReDim LlD06(ListLogMax)
        ReDim LlD07(ListLogMax)

        ' タイトル制御
        Select Case Title_type
            ' Title_type is counter35 Mod 256, so a stored 257 selects this case. Any value other
            ' than 1 or 2 keeps the designer layout.
            Case 1
                TitleBar_Sys200_02.Image = Sys200_TitleDtB.TitleBar_Sys200_02_B.Image
                '-
                l_special_lend_message.Image = Sys200_TitleDtB.TitleBar_Sys200_02_B_tb1.Image
                ' In this layout the list panel moves up 32 pixels and the three buttons move up
                ' 16. The buttons shift right by 0, 12 and 24 pixels after taking their new sizes.
                l_special_lend_message.Location = New Point(278, 8)
                '-
                PnlList.Location = New Point(PnlList.Location.X, PnlList.Location.Y - 32)
                '-
                bt02.Size = Sys200_TitleDtB.Sys200_TitleData_bt02_02.Size
                bt02.Image = Sys200_TitleDtB.Sys200_TitleData_bt02_02.Image
                bt02.Location = New Point(bt02.Location.X + 0, bt02.Location.Y - 16)
                bt03.Size = Sys200_TitleDtB.Sys200_TitleData_bt02_03.Size
                bt03.Image = Sys200_TitleDtB.Sys200_TitleData_bt02_03.Image
                bt03.Location = New Point(bt03.Location.X + 12, bt03.Location.Y - 16)
                bt04.Size = Sys200_TitleDtB.Sys200_TitleData_bt02_04.Size
                bt04.Image = Sys200_TitleDtB.Sys200_TitleData_bt02_04.Image
                bt04.Location = New Point(bt04.Location.X + 24, bt04.Location.Y - 16)
                '-
                l_lendable_message.Location = New Point(l_lendable_message.Location.X + 36, l_lendable_message.Location.Y)
            ' This layout adds the TypC overlay and moves the code box and the name label into it.
            ' Those two controls then belong to the overlay's control collection, and the overlay
            ' shows today's month and day.
            Case 2
                '-
                Sys200_02_TypC.Sys200_02_TypeC_00.Image = Sys200_02_TypC1.Sys200_02_TypeC_01.Image
                Sys200_02_TypC.Visible = True
                Me.Controls.Add(Sys200_02_TypC)
                Sys200_02_TypC.BringToFront()
                '-
                Sys200_02_TypC.DateM.Text = Today.Month.ToString
                Sys200_02_TypC.DateD.Text = Today.Day.ToString
                '          
                Sys200_02_TypC.Controls.Add(Me.i_m30_code)
                ' The code box gets a fixed position, font and no border inside the overlay. act00
                ' then sets the overlay's starting state, with the code box visible.
                i_m30_code.Location = New Point(400, 400)
                i_m30_code.BringToFront()
                '
                Sys200_02_TypC.Controls.Add(Me.l_m22_name)
                l_m22_name.Location = New Point(488, 88)
                l_m22_name.BringToFront()
                l_m22_name.Visible = False
                '
                '-
                i_m30_code.Font = New Font("MS UI Gothic", 18, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                i_m30_code.BorderStyle = BorderStyle.None
                '-
                ReturnButton.Location = New Point(936, 6)
                '-
                Call Sys200_02_TypeC_act00()
        End Select

        '
        If ModeLendable = 0 Then
            ' The message depends on two flags. (0,0) clears it, (0,non-zero) says closed,
            ' (non-zero,0) says no lending, and both non-zero says closed and no lending.
            If ModeLibOpen = 0 Then
                l_lendable_message.Text = ""
            Else
                l_lendable_message.Text = "【本日は休館日です】"
            End If
        Else
            ' Hiding bt03 also works as the "no lending today" flag. ToFrm3 and ToFrm3_m22_code
            ' check bt03.Visible before opening the lending screen.
            bt03.Visible = False
            If ModeLibOpen = 0 Then
                l_lendable_message.Text = "【本日は貸出禁止です】"
            Else
                '' 2013/04/04 メッセージ変更
                l_lendable_message.Text = "【本日は休館日で貸出禁止です】"
            End If
        End If

        ' 
        InitPnlList()
        ' Focus goes to the code box so the first scan lands there.
        i_m30_code.Focus()

    End Sub

    ''' <summary>
    ''' Puts the overlay into the item-entry state. It shows the first background image and
    ''' pnl_act01 in pnl_act00's place, shows the code box and hides the name. ReturnButton is
    ''' raised last so the overlay does not cover it.
    ''' </summary>
    Private Sub Sys200_02_TypeC_act00()
        Sys200_02_TypC.Sys200_02_TypeC_00.Image = Sys200_02_TypC1.Sys200_02_TypeC_01.Image
        Sys200_02_TypC.BringToFront()
        '-
        Sys200_02_TypC.pnl_act01.Location = Sys200_02_TypC.pnl_act00.Location
        Sys200_02_TypC.pnl_act01.Visible = True
        Sys200_02_TypC.pnl_act02.Visible = False
        i_m30_code.Visible = True
        l_m22_name.Visible = False
        ReturnButton.BringToFront()
    End Sub

    ''' <summary>
    ''' Puts the overlay into the borrower-shown state. It shows the second background and
    ''' pnl_act02, hides the code box and shows the user name. Job_Return calls it after it finds
    ''' the borrower of a returned item.
    ''' </summary>
    Private Sub Sys200_02_TypeC_act01()
        Sys200_02_TypC.Sys200_02_TypeC_00.Image = Sys200_02_TypC2.Sys200_02_TypeC_02.Image
        Sys200_02_TypC.BringToFront()
        '-
        Sys200_02_TypC.pnl_act02.Location = Sys200_02_TypC.pnl_act00.Location
        Sys200_02_TypC.pnl_act02.Visible = True
        Sys200_02_TypC.pnl_act01.Visible = False
        i_m30_code.Visible = False
        l_m22_name.Visible = True
        ReturnButton.BringToFront()
    End Sub


    ''' <summary>
    ''' InitializeComponent must run first, because Init2 moves, resizes and reparents the designer
    ''' controls. PrFrm is set before Init2 runs.
    ''' </summary>
    Public Sub New(ByVal Pr As Sys200, ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        PrFrm = Pr

        ' 
        Call Init2(ModeLendable, ModeLibOpen)

    End Sub

    '' 2012/06/28 ダミーコンストラクタ
    Public Sub New(ByVal dummy As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub


    ''' <summary>
    ''' Cancels the return shown in the clicked row. d03_can_Reserve_d02 runs first: a positive
    ''' result means the item is held for a reservation, so the return stays and
    ''' DispReturn_Bt_Cancel1 reports it. Otherwise d02_Cancel_Lend_d02 undoes it, and a result of 0
    ''' shows DispReturn_Bt_Cancel2. In every case the list is reloaded for ret_m22_code and redrawn
    ''' from the top.
    ''' </summary>
    Private Sub BtD01_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim vBt As Label = DirectCast(sender, Label)
        Dim i As Integer = CType(vBt.Tag, Integer)
        ' Example: with the list scrolled so ReturnListStart is 5, clicking the row whose Tag is 3
        ' reads entry 5+3-1 = 7.
        Dim ListIndex As Integer = ReturnListStart + i - 1
        Dim d02_code As Long = LlD00(ListIndex)
        Dim d02_returnday As String = LlD02(ListIndex)
        Dim ret As Long
        ' 処理
        Dim con As SqlClient.SqlConnection
        ' Entries cleared by ClearListData hold 0, so the database work is skipped for them.
        If d02_code > 0 Then
            Try
                con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                SqlLog.SQL_Con_Open(con)
                ' 予約本確認
                Try
                    ' The inner Try reports errors from this step while still reaching the close
                    ' and dispose below. The outer Try catches failures from creating or opening
                    ' the connection.
                    ret = d03_can_Reserve_d02(con, d02_code)
                    If ret > 0 Then
                        ' 予約済みの資料のため、返却を取り消しできませんでした。
                        Call DispReturn_Bt_Cancel1()
                    Else
                        ' 貸出取消
                        ret = d02_Cancel_Lend_d02(con, d02_code, d02_returnday)
                        If ret = 0 Then
                            Call DispReturn_Bt_Cancel2()
                        End If
                    End If
                    ' 再表示
                    Call DispReturnList(con, ret_m22_code)
                    ' The redraw always starts at the top, so the scroll position is lost after a
                    ' cancel.
                    Call DispReturnList2(0)
                Catch ex As Exception
                    Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
                    MessageBox.Show("取消処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ取消」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' Reached whether the inner block succeeded or logged an error.
                SqlLog.SQL_Con_Close(con)
                SqlLog.SQL_Con_Dispose(con)
            Catch ex As Exception
                Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
                MessageBox.Show("取消処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ取消」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Empties the user code, name and count displays and the return list, then redraws so all
    ''' eight rows are hidden. ToFrm2 and Reset_JobReturn use it.
    ''' </summary>
    Private Sub DispReturnListClear()
        '-
        l_m22_code.Text = ""
        l_m22_name.Text = ""
        '-
        d_MediaLend.Text = ""
        d_MediaLendBase.Visible = False
        '-
        ' リスト消去
        Call Me.ClearListData()
        Call Me.DispReturnList2(0)
    End Sub

    ''' <summary>
    ''' Reloads the list arrays for the given user over an open connection and sets the scrollbar
    ''' range. Nothing is loaded unless m18_counter32 is 0, in which case the list stays cleared.
    ''' Each loaded entry then gets one COUNT query for LlM00, so a full list of N entries costs N+1
    ''' queries.
    ''' </summary>
    Private Sub DispReturnList(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String)
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim rdr As SqlClient.SqlDataReader
        Dim i As Integer
        Dim sqlInt32 As Global.System.Data.SqlTypes.SqlInt32
        Dim sqlInt16 As Global.System.Data.SqlTypes.SqlInt16
        Dim sqlInt64 As Global.System.Data.SqlTypes.SqlInt64
        Dim sqlStr As Global.System.Data.SqlTypes.SqlString
        Dim d07 As DateTime
        Dim sqlDate As Global.System.Data.SqlTypes.SqlDateTime
        ' リスト消去
        Call Me.ClearListData()
        ' 返却
        If m18_counter32 = 0 Then       ' 返却リストの利用

            '' 返却一覧表示仕様
            'm18_counter33　　 0 全員の返却一覧
            '                  1 利用者毎の返却一覧
            'm18_counter34　　 0 現在日から過去１週間分の返却一覧
            '                  それ以外 当日分の返却一覧
            'm18_counter36　　 件数の上限
            sql = "SELECT d02_code,d02_m30_code,d02_m15_code,ISNULL(j23_code,-1)," & _
                             "ISNULL(j23_rname,''),d02_m22_code,ISNULL(m22_name,'')," & _
                             "d02_returnday" & _
                      " FROM d02_return" & _
                      " LEFT JOIN j23_book1 ON d02_j23_code=j23_code" & _
                      " LEFT JOIN m22_user ON d02_m22_code=m22_code" & _
                      " WHERE d02_valid=0"
            ' 利用者絞込み
            If m18_counter33 = 1 Then
                ' The user filter is added only when m18_counter33 is 1. The matching parameter is
                ' added below under the same test, so the SQL and its parameters always agree.
                sql = sql & " AND d02_m22_code=@m22_code"
            End If
            ' 日付絞込み
            If m18_counter34 = 0 Then
                ' With counter34 at 0, returns dated on or after midnight seven days ago are kept;
                ' run on the 10th, that starts from the 3rd. Otherwise only returns from today's
                ' midnight on are kept.
                sql = sql & " AND d02_returnday>='" & Today.Date.AddDays(-7).ToString & "'"
            Else
                sql = sql & " AND d02_returnday>='" & Today.Date.ToString & "'"
            End If
            '-
            sql = sql & " ORDER BY d02_returnday DESC , d02_code DESC"
            ' Sorting newest day first, then by descending code, puts the latest return in entry 0
            ' and in the top row.
            cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
            If m18_counter33 = 1 Then
                cmd.Parameters.AddWithValue("@m22_code", m22_code.ToString)
            End If
            rdr = SqlLog.SQL_Con_ExecuteReader(cmd)
            '-
            ListLogN = 0
            While SqlLog.SQL_Con_rdrRead(rdr)
                ' Stops reading at ListLogMax entries. With a capacity of 0, nothing is stored.
                If Me.ListLogN < Me.ListLogMax Then
                    LlD00(Me.ListLogN) = rdr.GetSqlInt64(0).Value
                    LlD02(Me.ListLogN) = rdr.GetSqlString(1).Value
                    LlD03(Me.ListLogN) = rdr.GetSqlInt16(2).Value
                    LlD04(Me.ListLogN) = rdr.GetSqlString(4).Value
                    LlD05(Me.ListLogN) = rdr.GetSqlString(5).Value
                    LlD06(Me.ListLogN) = rdr.GetSqlString(6).Value
                    d07 = rdr.GetSqlDateTime(7).Value
                    ' Stored as formatted text, because the row only displays it and BtD01_Click
                    ' passes it on as a string.
                    LlD07(Me.ListLogN) = d07.ToString("yyyy/MM/dd")
                    Me.ListLogN = Me.ListLogN + 1
                Else
                    Exit While
                End If

            End While
            SqlLog.SQL_Con_rdrClose(rdr)
            cmd.Dispose()

            ' 貸出中一覧（貸出中・返却ボタン記号化用）
            For i = 0 To Me.ListLogN - 1
                ' Counts open lends (return code 0, or -1 once re-opened by a cancel) of the same item code. A non-zero count
                ' means the item is out again, and its row then shows Btn_torikeshiN's image.
                sql = "SELECT COUNT(d01_code) FROM d01_lend" & _
                          " WHERE d01_valid=0" & _
                            " AND d01_d02_code<=0" & _
                            " AND d01_m30_code=@m30_code"
                ' LlM00 gets the open-lend count that DispReturnList2 uses to choose the row's
                ' button image.
                cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
                cmd.Parameters.AddWithValue("@m30_code", LlD02(i))
                rdr = SqlLog.SQL_Con_ExecuteReader(cmd)
                If SqlLog.SQL_Con_rdrRead(rdr) Then
                    LlM00(i) = rdr.GetSqlInt32(0).Value
                Else
                    LlM00(i) = 0
                End If
                SqlLog.SQL_Con_rdrClose(rdr)
                cmd.Dispose()
            Next i

            ' スクロールバー追加
            If Me.ListLogN > Me.ListDispMax Then
                ' With LargeChange equal to the row count, the thumb can reach ListLogN-8. That
                ' matches the clamp in DispReturnList2: 20 entries give Maximum 19 and values 0 to
                ' 12, and a value of 12 shows entries 12 to 19.
                Me.VScrollBarData.Maximum = Me.ListLogN - 1
                Me.VScrollBarData.LargeChange = Me.ListDispMax
                Me.VScrollBarData.Value = 0
                Me.VScrollBarData.Enabled = True
            Else
                Me.VScrollBarData.Enabled = False
            End If

        End If
        '-
    End Sub

    ''' <summary>
    ''' The list index shown in row 1. It is written only by DispReturnList2 and read by
    ''' BtD01_Click.
    ''' </summary>
    Private ReturnListStart As Integer = 0
    ''' <summary>
    ''' Copies eight entries starting at ListStart into the row labels. The start is clamped so the
    ''' last page is full when possible and never negative.
    ''' </summary>
    Private Sub DispReturnList2(ByVal ListStart As Integer)
        Dim i, j As Integer
        Dim c As System.Drawing.Color
        '-
        ReturnListStart = ListStart
        ' Example: 20 entries and ListStart 15 clamp to 12, and 5 entries give -3, which the next
        ' line raises to 0.
        If ReturnListStart > Me.ListLogN - Me.ListDispMax Then ReturnListStart = Me.ListLogN - Me.ListDispMax
        If ReturnListStart < 0 Then ReturnListStart = 0
        '-
        For i = 1 To Me.ListDispMax
            j = ReturnListStart + i - 1
            ' The stripe follows the list index, not the row, so colours stay with entries while
            ' scrolling. Entry 0 takes LblBkClr(1) and entry 1 takes LblBkClr(0).
            c = LblBkClr((j + 1) Mod 2)
            '-
            LbD02(i).BackColor = c
            LbD03(i).BackColor = c
            LbD04(i).BackColor = c
            LbD05(i).BackColor = c
            LbD06(i).BackColor = c
            LbD07(i).BackColor = c
            If j < Me.ListLogN Then
                BtD01(i).Visible = True
                BtD01(i).Enabled = True
                ' A count of 0 means the item has no open lend, so the normal cancel image is
                ' shown. Any other count switches to the other image; the button stays enabled
                ' either way.
                If LlM00(j) = 0 Then
                    BtD01(i).Image = Btn_torikeshi.Image
                Else
                    BtD01(i).Image = Btn_torikeshiN.Image
                End If
                LbD02(i).Visible = True
                LbD02(i).Text = LlD02(j)
                LbD03(i).Visible = True
                ' The icon comes from Sys200.ItemImage for the stored d02_m15_code value.
                LbD03(i).Image = Sys200.ItemImage(LlD03(j))
                LbD04(i).Visible = True
                LbD04(i).Text = LlD04(j)
                LbD05(i).Visible = True
                LbD05(i).Text = LlD05(j)
                LbD06(i).Visible = True
                LbD06(i).Text = LlD06(j).ToString
                LbD07(i).Visible = True
                LbD07(i).Text = LlD07(j)
                LbDBk(i).Visible = True
            Else
                ' Rows past the end are hidden and emptied, so stale text never shows after the
                ' list shrinks.
                BtD01(i).Visible = False
                LbD02(i).Visible = False
                LbD02(i).Text = ""
                LbD03(i).Visible = False
                LbD03(i).Image = Nothing
                LbD04(i).Visible = False
                LbD04(i).Text = ""
                LbD05(i).Visible = False
                LbD05(i).Text = ""
                LbD06(i).Visible = False
                LbD06(i).Text = ""
                LbD07(i).Visible = False
                LbD07(i).Text = ""
                LbDBk(i).Visible = False
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Redraws only on EndScroll, once the drag or click is over. The other event types are listed
    ''' but do nothing.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarData.Scroll
        ' ScrlBar_Active blocks re-entry while the redraw runs.
        If Not Me.ScrlBar_Active Then
            Me.ScrlBar_Active = True
            '
            Select Case e.Type
                Case ScrollEventType.LargeDecrement
                Case ScrollEventType.LargeIncrement
                Case ScrollEventType.SmallDecrement
                Case ScrollEventType.SmallIncrement
                Case ScrollEventType.ThumbPosition
                Case ScrollEventType.EndScroll
                    Call DispReturnList2(VScrollBarData.Value)
            End Select

            Me.ScrlBar_Active = False
        End If
    End Sub

    Private ScrlBar_Active As Boolean = False

    Public Sub Reset_JobReturn()
        Call DispReturnListClear()
    End Sub

    ''' <summary>
    ''' The user checked last by Job_Return_CheckLendOutofLimit. Repeated returns by the same user
    ''' skip that check.
    ''' </summary>
    Private m22_code_last As String = ""

    ''' <summary>
    ''' Looks up reservations waiting for this user and shows the popup when
    ''' JboxV5R2_Lib3.CheckReserveBookKeep_m22 returns True. It is skipped when the user is already
    ''' shown in l_m22_code, so the popup appears once for a run of returns by one user. Job_Return
    ''' therefore calls it before it updates l_m22_code.
    ''' </summary>
    Private Sub Job_Return_CheckReserveBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m22_name As String)
        Dim ret As Boolean
        ' このフォームにおいて「既に表示している利用者による資料の返却」である場合この処理は不要
        If l_m22_code.Text = m22_code Then
            Exit Sub
        End If
        '
        ret = JboxV5R2_Lib3.CheckReserveBookKeep_m22(SQL_Con, m22_code, m22_name)
        If ret Then
            Call Me.Popup_FounfReserveBook(m22_name)
        End If
    End Sub

    Private Sub Job_Return_CheckLendOutofLimit(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String)
        Dim Ret As Integer
        ' Runs the user check only when the code differs from the previous one. It then records
        ' the code whether or not the check ran.
        If m22_code_last <> m22_code Then
            JboxV5R2_Lib9_m22.CheckUserLend(SQL_Con, m22_code)
            Ret = CheckLendOutofLimit()
            Select Case Ret
                Case 0
                Case 1
                    Call DispLendOutofLimit(1)
                Case 2
                    Call DispLendOutofLimit(2)
            End Select
        End If
        m22_code_last = m22_code
    End Sub

    ' 2012/02/11
    Private Sub Job_Return_CheckLendOutofLimit1(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal m30_code As String)
        ' Checks the limit by item code. A result of 1 or 2 is passed on to
        ' DispBookLendOutofLimit, and 0 or any other value shows nothing. The user code parameter
        ' is not used in the body.
        Dim Ret As Integer
        Ret = CheckBookLendOutofLimit(SQL_Con, m30_code)
        Select Case Ret
            Case 0
            Case 1
                Call DispBookLendOutofLimit(1)
            Case 2
                Call DispBookLendOutofLimit(2)
        End Select
    End Sub

    ''' <summary>
    ''' Handles one entered code. A leading "-" selects the user path. Otherwise the item path runs:
    ''' GetBookData, then GetBookLend. A lent item gets a new return record, has its lend closed,
    ''' and may be assigned to a reservation; its lending flag is set and the list reloads. An
    ''' unknown item code is retried as a user barcode and, when found, opens the lending screen for
    ''' that user. The return is ByRef, but the caller clears the box right after this call anyway.
    ''' </summary>
    Private Sub Job_Return(ByRef m30_code As String)
        Dim ToFrm2 As Boolean = True
        Dim ToFrm3 As Boolean = False
        Dim retOK As Boolean = True
        Dim tmNow As DateTime = DateTime.Now
        '
        m30_code = CvIMEv1.StrToHankaku(m30_code)

        ' 処理
        Dim con As SqlClient.SqlConnection
        Dim ret As Integer
        Dim ret2 As Long
        ' One connection serves the whole job, and tmNow gives the return record and the lending
        ' flag the same timestamp.
        Try
            con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(con)
            '-
            Try
                ' IDバーコード判定
                If (m30_code.Length > 0) AndAlso (Mid(m30_code, 1, 1) = "-") Then
                    ' Example: "-12345" becomes "12345" and is looked up as a user barcode.
                    m30_code = Mid(m30_code, 2)
                    If JboxV5R2_Lib9_m22.GetUserData_WithBar(con, m30_code) Then
                        Call Job_Return_CheckLendOutofLimit1(con, ret_m22_code, m30_code)
                        ' 2013/03/22 貸出残数取得処理の追加
                        JboxV5R2_Lib9_m22.CheckUserLend(con, ret_m22_code)
                        '-
                        l_m22_code.Text = ret_m22_code
                        ' Name font by length: up to 8 characters uses 24 px, 9 to 11 uses 18 px,
                        ' 12 to 15 uses 14 px, and anything longer 12 px. A 10-character name gets
                        ' 18 px.
                        If ret_m22_name.Length <= 8 Then
                            l_m22_name.Font = New Font("ＭＳ ゴシック", 24, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                        Else
                            If ret_m22_name.Length <= 11 Then
                                l_m22_name.Font = New Font("ＭＳ ゴシック", 18, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                            Else
                                If ret_m22_name.Length <= 15 Then
                                    l_m22_name.Font = New Font("ＭＳ ゴシック", 14, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                Else
                                    l_m22_name.Font = New Font("ＭＳ ゴシック", 12, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                End If
                            End If
                        End If
                        l_m22_name.Text = ret_m22_name
                        '-
                        If ret_BookLeft < 100 Then
                            ' Count font by ret_BookLeft: below 100 uses 24 px, 100 to 999 uses 22
                            ' px, and 1000 or more 20 px.
                            d_MediaLend.Font = New Font("MS UI Gothic", 24, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                        Else
                            If ret_BookLeft < 1000 Then
                                d_MediaLend.Font = New Font("MS UI Gothic", 22, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                            Else
                                d_MediaLend.Font = New Font("MS UI Gothic", 20, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                            End If
                        End If
                        '-
                        d_MediaLend.Text = ret_d01_media_1_count.ToString
                        d_MediaLendBase.Visible = True
                        '-
                        JboxV5R2_Lib9_m22.GetBookLeft(con, ret_m22_code)
                        Call DispReturnList(con, ret_m22_code)
                        Call DispReturnList2(0)
                        '-
                    End If
                Else
                    '-
                    If GetBookData(con, m30_code) Then
                        If GetBookLend(con, m30_code) Then
                            If JboxV5R2_Lib9_m22.GetUserData(con, ret_d01_m22_code) Then
                                If ret_m22_name.Length <= 8 Then
                                    l_m22_name.Font = New Font("ＭＳ ゴシック", 24, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                Else
                                    If ret_m22_name.Length <= 11 Then
                                        l_m22_name.Font = New Font("ＭＳ ゴシック", 18, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                    Else
                                        If ret_m22_name.Length <= 15 Then
                                            l_m22_name.Font = New Font("ＭＳ ゴシック", 14, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                        Else
                                            l_m22_name.Font = New Font("ＭＳ ゴシック", 12, FontStyle.Bold, GraphicsUnit.Pixel, 128)
                                        End If
                                    End If
                                End If
                                l_m22_name.Text = ret_m22_name
                                ' Only the overlay layout switches state here. DoEvents lets the
                                ' new image paint before the database work continues.
                                If Title_type = 2 Then
                                    Call Sys200_02_TypeC_act01()
                                    Application.DoEvents()
                                End If
                                ' 予約本があるかを判定する
                                Call Job_Return_CheckReserveBook(con, ret_d01_m22_code, ret_m22_name)
                                ' Set after the reserved-book check, so that check compares
                                ' against the user shown before this return.
                                l_m22_code.Text = ret_m22_code
                                ' 資料の返却中に貸出制限の警告を表示する
                                Call Job_Return_CheckLendOutofLimit1(con, ret_d01_m22_code, m30_code)
                                ' Reloads the user's lending figures after the limit warning,
                                ' before the count below is read.
                                JboxV5R2_Lib9_m22.CheckUserLend(con, ret_d01_m22_code)
                                '-
                                If ret_BookLeft < 100 Then
                                    d_MediaLend.Font = New Font("MS UI Gothic", 24, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                                Else
                                    If ret_BookLeft < 1000 Then
                                        d_MediaLend.Font = New Font("MS UI Gothic", 22, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                                    Else
                                        d_MediaLend.Font = New Font("MS UI Gothic", 20, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                                    End If
                                End If
                                '-
                                ' 後続処理でret_m22_codeが更新されてしまうため
                                JboxV5R2_Lib9_m22.GetBookLeft(con, ret_m22_code)
                                d_MediaLend.Text = ret_BookLeft.ToString
                                d_MediaLendBase.Visible = True
                            Else
                                ' The return still goes ahead for a borrower who is no longer on
                                ' file; the name is shown as unknown.
                                MessageBox.Show("この資料を借りた人は在籍していません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ret_m22_name = "不明"
                                l_m22_code.Text = ret_m22_code
                                l_m22_name.Text = ret_m22_name
                            End If
                            '
                            ' 返却
                            If Not d02_new_d01_code(con, ret2, tmNow, ret_d01_code, -1, 1) Then
                                SqlLog.SQL_Con_Close(con)
                                SqlLog.SQL_Con_Dispose(con)
                                Exit Sub
                            End If
                            ' Links the lend to the new return record whose code is in ret2.
                            ' d03_ret below passes the same code to a reservation.
                            Call d01_SetRet(con, ret_d01_code, ret2)
                            JboxV5R2_Lib9_m22.GetBookLeft(con, ret_m22_code)
                            '
                            ret = d03_ret(con, ret_m30_j23_code, ret2, m30_code)
                            If ret > 0 Then
                                Call BookLend_Set_m30_lendingflg2(con, m30_code, tmNow) '' 2014/05/18
                                Call DispReservedBookReturn()
                            Else
                                Call BookLend_Set_m30_lendingflg0(con, m30_code, tmNow) '' 2014/05/18
                            End If
                            ' 再表示
                            Call DispReturnList(con, ret_m22_code)
                            Call DispReturnList2(0)

                        Else
                            ' The item exists but has no open lend. retOK goes false so no success
                            ' sound follows.
                            retOK = False
                            ' 負荷音
                            If Sound_Ng.Length > 3 Then PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC Or &H1)
                            Call Popup_NotLending(Sound_Ng)
                        End If
                        ' Any code found as an item is never retried as a user code.
                        ToFrm2 = False
                    End If

                    If ToFrm2 AndAlso JboxV5R2_Lib9_m22.GetUserData_WithBar(con, m30_code) Then
                        ToFrm3 = True
                    End If
                    '
                    If l_m22_code.Text.Length > 0 Then
                        ' Refreshes the remaining count for whichever user is shown after this
                        ' job, including one left from an earlier scan.
                        JboxV5R2_Lib9_m22.GetBookLeft(con, l_m22_code.Text)
                        If ret_BookLeft < 100 Then
                            d_MediaLend.Font = New Font("MS UI Gothic", 24, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                        Else
                            If ret_BookLeft < 1000 Then
                                d_MediaLend.Font = New Font("MS UI Gothic", 22, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                            Else
                                d_MediaLend.Font = New Font("MS UI Gothic", 20, FontStyle.Regular, GraphicsUnit.Pixel, 128)
                            End If
                        End If
                        d_MediaLend.Text = ret_BookLeft.ToString
                        d_MediaLendBase.Visible = True
                    End If
                    '
                    If ToFrm2 Then
                        ' An unknown item code that matched a user barcode opens the lending
                        ' screen for that user. If the lending screen is blocked, ToFrm3_m22_code
                        ' shows the no-lending message instead.
                        If ToFrm3 Then
                            ToFrm2 = False
                            Call ToFrm3_m22_code(m30_code)
                        End If
                    End If
                    ' The code matched neither an item nor a user.
                    If ToFrm2 Then
                        retOK = False
                        ' 負荷音
                        If Sound_Ng.Length > 3 Then PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC Or &H1)
                        Call Popup_NotBook(Sound_Ng)
                        ToFrm2 = False
                    End If
                    ' Only the item-code branch reaches this, and only if no failure popup was
                    ' shown. The "-" user path plays no success sound.
                    If retOK AndAlso Sound_Ok.Length > 3 Then
                        PlaySound(Sound_ph & Sound_Ok, 0, SND_ASYNC Or &H1)
                    End If
                End If
            Catch ex As Exception
                ' 負荷音
                If Sound_Ng.Length > 3 Then PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC Or &H1)
                Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
                MessageBox.Show("返却処理中に通信エラーが発生しました。" & vbCrLf & _
                    "もう一度「同じ返却」を行なってください。", "通信エラー", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Reached after success or after the inner handler logged an error, so the connection
            ' is released in both cases.
            SqlLog.SQL_Con_Close(con)
            SqlLog.SQL_Con_Dispose(con)
        Catch ex As Exception
            ' 負荷音
            If Sound_Ng.Length > 3 Then PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC Or &H1)
            Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)
            MessageBox.Show("返却処理中に通信エラーが発生しました。" & vbCrLf & _
                "もう一度「同じ返却」を行なってください。", "通信エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a returned copy should go to a waiting reservation for the same j23 title.
    ''' reserveCount counts open reservations, and reserveCount2 counts distinct item codes already
    ''' assigned. Example: with 3 open and 1 assigned, 3 &gt; 1, so the oldest unassigned
    ''' reservation gets this return's d02 code and item code, and 1 is returned. With 2 and 2,
    ''' nothing changes and 0 is returned.
    ''' </summary>
    Private Function d03_ret(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_j23_code As Integer, ByVal d02_code As Long, ByVal m30_code As String) As Integer
        Dim sql As String
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim rdr As System.Data.SqlClient.SqlDataReader
        Dim ret As Integer = 0
        Dim d03_code As Long
        Dim reserveCount As Integer = 0             ' 予約件数
        Dim reserveCount2 As Integer = 0            ' 貸出する資料コードによる予約件数
        '
        d03_code = 0
        ' 
        '' 予約件数
        sql = "SELECT COUNT(d03_code) FROM d03_reserve" & _
                  " WHERE d03_valid=0" & _
                    " AND d03_d01_code<=0" & _
                    " AND d03_j23_code=" & m30_j23_code.ToString
        ' The title code is an Integer, so the concatenated text can only be a number.
        cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(cmd)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            reserveCount = rdr.GetSqlInt32(0).Value
        Else
            reserveCount = -1
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        cmd.Dispose()
        '
        '' 貸出する資料コードによる予約件数
        sql = "SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve" & _
                  " WHERE d03_d02_code>0" & _
                    " AND d03_j23_code=" & m30_j23_code.ToString
        ' Counts copies rather than rows, so two reservations pointing at one item code count
        ' once.
        cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(cmd)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            reserveCount2 = rdr.GetSqlInt32(0).Value
        Else
            reserveCount2 = -1
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        cmd.Dispose()
        '
        '' 「貸出対象外の連携した資料コードから予約されている資料コード数 ＞ 貸出中件数 」の場合の処理
        If reserveCount > reserveCount2 Then
            '' 資料コードを使わない資料予約に対する処理
            sql = "SELECT d03_code FROM d03_reserve" & _
                      " WHERE d03_valid=0" & _
                        " AND d03_j23_code=" & m30_j23_code.ToString & _
                        " AND d03_d02_code<=0" & _
                      " ORDER BY d03_code"
            ' Ordering by d03_code picks the oldest reservation that has no copy yet.
            cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(cmd)
            If SqlLog.SQL_Con_rdrRead(rdr) Then
                d03_code = rdr.GetSqlInt64(0).Value
            Else
                d03_code = -1
            End If
            SqlLog.SQL_Con_rdrClose(rdr)
            cmd.Dispose()
            '
            If d03_code > 0 Then
                ' Ties the reservation to this return and records which copy now holds it.
                sql = "UPDATE d03_reserve" & _
                        " SET d03_d02_code=" & d02_code.ToString & _
                            ",d03_m30_code=@m30_code" & _
                      " WHERE d03_code=" & d03_code.ToString
                cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
                cmd.Parameters.AddWithValue("@m30_code", m30_code)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
            ' Returns 1 once the counts show a shortfall, even when no unassigned row was found to
            ' update.
            ret = 1
        End If
        '
        d03_ret = ret
    End Function

    ''' <summary>
    ''' Handles Enter in the code box. It plays the input sound and marks the key handled. It strips
    ''' a matching wrapper character from each end, for example "A12345B" becomes "12345". It then
    ''' checks a fixed set of four-character codes for screen changes. Anything else goes to
    ''' Job_Return, after cal_Zousyono may rewrite it.
    ''' </summary>
    Private Sub i_m30_code_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code.KeyPress
        ' 入力許可
        Dim fcode As String = ""
        Dim tcode As String = ""
        ' 文字判定
        If ex.KeyChar = vbCr Then
            ' SE
            If Sound_In.Length > 3 Then
                ' The input sound plays on every Enter, before the code is checked.
                PlaySound(Sound_ph & Sound_In, 0, SND_ASYNC Or &H1)
            End If
            '
            ex.Handled = True
            ' 特殊バーコードを無効化
            If i_m30_code.Text.Length > 2 Then
                ' Needs more than two characters and a letter from the set at both ends. A code
                ' with a wrapper at only one end is left unchanged.
                If InStr("ABCDabcd", Microsoft.VisualBasic.Left(i_m30_code.Text, 1)) > 0 Then
                    If InStr("ABCDabcd", Microsoft.VisualBasic.Right(i_m30_code.Text, 1)) > 0 Then
                        ' Keeps the middle part. For a length of 7, Mid from position 2 with
                        ' length 5 drops the first and last characters.
                        i_m30_code.Text = Mid(i_m30_code.Text, 2, i_m30_code.Text.Length - 2)
                    End If
                End If
            End If
            ' Each special code clears the box before switching, so the code is never processed as
            ' an item.
            If i_m30_code.Text = "0100" Then
                i_m30_code.Text = ""
                Call ToFrm2()
            Else
                If i_m30_code.Text = "0001" Then
                    i_m30_code.Text = ""
                    Call ToFrm3()
                Else
                    If i_m30_code.Text = "0010" Then
                        i_m30_code.Text = ""
                        Call ToFrm3()
                    Else
                        If i_m30_code.Text = "1000" Then
                            i_m30_code.Text = ""
                            Call ToFrm4()
                        Else
                            If i_m30_code.Text = "1100" Then '蔵書検索
                                i_m30_code.Text = ""
                                '
                            Else
                                If i_m30_code.Text = "1010" Then '内容開示
                                    i_m30_code.Text = ""
                                Else
                                    ' 確定処理
                                    fcode = i_m30_code.Text
                                    '-
                                    If JboxV5R2_Lib.cal_Zousyono(fcode, tcode, True) Then
                                        ' The box keeps the typed text unless cal_Zousyono returns
                                        ' True with a replacement in tcode.
                                        i_m30_code.Text = tcode
                                    End If
                                    '-
                                    Call Me.Job_Return(i_m30_code.Text)
                                    '-
                                    i_m30_code.Text = ""
                                    ' Focus returns only if this screen is still the current mode.
                                    ' Job_Return may have switched to the lending screen, which
                                    ' sets CurMd to 2.
                                    If PrFrm.CurMd = 1 Then
                                        i_m30_code.Focus()
                                    End If
                                    '-
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing the owning form also closes this screen.
    ''' </summary>
    Private Sub ReturnButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnButton.Click
        PrFrm.Dispose()
        '-
    End Sub

    Private Sub Bt02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt02.Click
        ' 戻り処理
        Call ToFrm2()
        '-
    End Sub

    Private Sub Bt03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt03.Click
        ' 貸出処理へ
        Call ToFrm3()
        '-
    End Sub

    Private Sub Bt04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt04.Click
        ' 予約処理へ
        Call ToFrm4()
        '-
    End Sub

    ''' <summary>
    ''' Sets the return mode, clears the list and user display, and hands focus to Frm2.
    ''' </summary>
    Private Sub ToFrm2()
        PrFrm.CurMd = 1
        ' 返却一覧を消去
        DispReturnListClear()
        '-
        Frm2.FocusMe()
        '-
    End Sub

    ''' <summary>
    ''' bt03 is hidden by Init2 on no-lending days. In that case the mode does not change and
    ''' Sys200_Lib.DispNotLendableDay is shown instead.
    ''' </summary>
    Private Sub ToFrm3()
        ' リクエストによる処理.
        If bt03.Visible Then
            PrFrm.CurMd = 2
            Frm3.Reset_JobLend()
            Frm3.FocusMe()
        Else
            Call Sys200_Lib.DispNotLendableDay()
        End If
    End Sub

    ' 2014/11/12 利用者コードによる貸出処理呼び出しの追加
    Private Sub ToFrm3_m22_code(ByVal m22_code As String)
        ' リクエストによる処理.
        If bt03.Visible Then
            PrFrm.CurMd = 2
            Frm3.ToFrm3_m22_code(m22_code)
        Else
            Call Sys200_Lib.DispNotLendableDay()
        End If
    End Sub

    Private Sub ToFrm4()
        ' リクエストによる処理.
        PrFrm.CurMd = 3
        ' Switches to the reservation screen without any lending-day check.
        Frm4.FocusMe()
    End Sub


    'ファンクションキー
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Function keys act only while CurMd is 1. At other times every key returns False from
        ' here.
        If PrFrm.CurMd = 1 Then
            Select Case keyData
                Case Keys.F1
                    i_m30_code.Text = ""
                    ' Exit Function leaves the result at its default of False.
                    Exit Function
                Case Keys.F2
                    i_m30_code.Text = ""
                    Call Me.ToFrm3()
                    Exit Function
                Case Keys.F3
                    i_m30_code.Text = ""
                    Call Me.ToFrm4()
                    Exit Function
                Case Keys.F12
                    ' F12 closes the owning form and returns True to mark the key as handled.
                    PrFrm.Dispose()
                    Return True
            End Select
        End If
        Return False
    End Function

    '-----------------------------------------------
    Private Sub Popup_NotBook(ByVal snd As String)
        ' With the overlay layout, the popup is created with False. Otherwise a sound name shorter
        ' than 3 characters gets a message box, and a longer one plays the sound here and shows
        ' the popup with True. Job_Return plays the NG sound before calling this.
        Dim pup As Sys200_02_TypC_NotBook
        ' タイトル制御
        Select Case Title_type
            Case 2
                pup = New Sys200_02_TypC_NotBook(False)
                pup.ShowDialog()
                pup.Dispose()
            Case Else
                If snd.Length < 3 Then
                    MessageBox.Show("この資料コードは利用されていません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    PlaySound(Sound_ph & snd, 0, SND_ASYNC Or &H1)
                    pup = New Sys200_02_TypC_NotBook(True)
                    pup.ShowDialog()
                    pup.Dispose()
                End If
        End Select
    End Sub
    Private Sub Popup_NotLending(ByVal snd As String)
        ' Same choice as Popup_NotBook, but no sound plays here. Job_Return plays the NG sound
        ' before calling it.
        Dim pup As Sys200_02_TypC_NotLending
        ' タイトル制御
        Select Case Title_type
            Case 2
                pup = New Sys200_02_TypC_NotLending(False)
                pup.ShowDialog()
                pup.Dispose()
            Case Else
                If snd.Length < 3 Then
                    MessageBox.Show("この資料は貸出されていません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    pup = New Sys200_02_TypC_NotLending(True)
                    pup.ShowDialog()
                    pup.Dispose()
                End If
        End Select
    End Sub
    Private Sub Popup_FounfReserveBook(ByVal m22_name As String)
        ' The overlay layout shows its own popup. Other layouts hand the name and
        ' ret_d03_code_list_n to DispReserveBookKeep.
        Dim pup As Sys200_02_TypC_FounfReserveBook
        ' タイトル制御
        Select Case Title_type
            Case 2
                pup = New Sys200_02_TypC_FounfReserveBook()
                pup.ShowDialog()
                pup.Dispose()
            Case Else
                Call DispReserveBookKeep(m22_name, ret_d03_code_list_n)
        End Select
    End Sub

    '2011/07/22
    Private Sub Sys200_02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by JboxV5R2_ConfigIO.DebugVerDisp when the control loads.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())

    End Sub

End Class

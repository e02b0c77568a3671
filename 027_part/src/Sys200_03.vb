' Runs the lending screen of a library counter, where one text box, i_m22_code, receives every
' barcode scan. ReadMode decides how a scan is handled: 0 loads a borrower through
' JobLend_UserBarcode, and 1 lends, extends or reassigns a copy through JobLend_BookBarcode and
' JobLend_BookBarcode2. After a borrower loads, DispLendTodayList copies their open lends into the
' parallel LlD* arrays. DispLendTodayList2 then shows an eight-row window of those arrays in label
' rows that InitPnlList builds at start-up, and per-row buttons cancel, force-return or mark a
' lend lost by row offset. Much state is shared through ret_* values that the library lookups fill
' and later methods read. Navigation runs through the parent's CurMd and the sibling screens
' passed to SetFrms.
Imports SoltatroV5R2_Lib

Public Class Sys200_03
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Parent screen; ReturnButton and F12 dispose it, and ToFrm2/3/4 write its CurMd, which
    ''' ProcessDialogKey checks before handling function keys.
    ''' </summary>
    Private PrFrm As Sys200 = Nothing
    ''' <summary>
    ''' Sibling screens stay Nothing until SetFrms runs, and ToFrm2, ToFrm3 and ToFrm4 dereference
    ''' them, so SetFrms has to be called before any navigation.
    ''' </summary>
    Private Frm2 As Sys200_02 = Nothing
    Private Frm3 As Sys200_03 = Nothing
    Private Frm4 As Sys200_04 = Nothing

    ''' <summary>
    ''' File names of the scan, success and failure sounds, joined onto Sound_ph when played; a name
    ''' of 3 characters or fewer is never played, so the default empty values keep the screen
    ''' silent.
    ''' </summary>
    Public Sound_In As String = ""
    Public Sound_Ok As String = ""
    Public Sound_Ng As String = ""
    Public Sound_ph As String = ""
    ' ＷＡＶファイルを再生するＡＰＩを宣言
    Private Declare Function PlaySound Lib "winmm.dll" _
      Alias "PlaySound" (ByVal pszSound As String, _
      ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Asynchronous playback makes PlaySound return at once, so the next barcode can be read while
    ''' a sound is still playing.
    ''' </summary>
    Private Const SND_ASYNC = &H1 '/* 非同期再生。*/

    'タイトルバー内容変更
    Dim m18_counter35 As Integer = 0
    ''' <summary>
    ''' Holds m18_counter35 Mod 256 as set in Init2; only the value 1 changes the layout, swapping
    ''' in the alternate title images and moving the list and buttons.
    ''' </summary>
    Dim Title_type As Integer = 0   '1:ステージ1

    Private IconImg As New Sys200_PopupImg

#Region "変数定義"


#Region "貸出リスト変数定義"

    '画面表示ログデータ(貸出リスト用)
    Friend Const ListLogMax As Integer = 1000
    ''' <summary>
    ''' Parallel arrays: one index describes one open lend, and rows 0 to ListLogN-1 are valid;
    ''' DispLendTodayList fills at most ListLogMax rows, so the last element of each array is never
    ''' written by it.
    ''' </summary>
    Friend LlD00(ListLogMax) As Long ' d01_code
    Friend LlD01(ListLogMax) As Integer ' j23_code
    Friend LlD02(ListLogMax) As String ' 蔵書コード
    Friend LlD03(ListLogMax) As Integer ' 種類
    Friend LlD04(ListLogMax) As String ' 蔵書名
    Friend LlD05(ListLogMax) As String ' 返却予定日
    Friend LlD06(ListLogMax) As Integer ' 延長回数
    Friend LlD07(ListLogMax) As String ' 長期延滞期限

    ''' <summary>
    ''' Number of valid rows in the LlD* arrays; ClearListData resets it to 0, and the click
    ''' handlers compare row indexes against it.
    ''' </summary>
    Friend ListLogN As Integer

    ''' <summary>
    ''' Number of list rows visible at once; the row control arrays are indexed 1 to ListDispMax,
    ''' and element 0 is never assigned.
    ''' </summary>
    Friend Const ListDispMax As Integer = 8


    '借りているボタン、ラベルオブジェクト配列
    Dim BtD01(ListDispMax) As Label '取消ボタン
    Dim BtD02(ListDispMax) As Label '強制返却ボタン
    Dim BtD03(ListDispMax) As Label '紛失ボタン
    ''' <summary>
    ''' Each screen row c uses element c of every array; the three button arrays are filled only
    ''' when their m18_counter value is 0 in InitPnlList, and every later access checks the same
    ''' counter first.
    ''' </summary>
    Dim LbD02(ListDispMax) As Label '蔵書コード
    Dim LbD03(ListDispMax) As Label '種類
    Dim LbD04(ListDispMax) As Label '蔵書名
    Dim LbD05(ListDispMax) As Label '返却予定日
    Dim LbD06(ListDispMax) As Label '延長
    Dim LbD07(ListDispMax) As Label '長期延滞期限
    Dim LbDBk(ListDispMax) As Label '隙間背景
    'リスト行の背景色設定配列
    Dim LblBkClr(1) As System.Drawing.Color

#End Region

#Region "テーマ取得用"


    ''' <summary>
    ''' Supplies the alternate title-bar and button images that Init2 uses when Title_type is 1.
    ''' </summary>
    Private Sys200_TitleDt As New Sys200_TitleData


#End Region

#End Region

#Region "処理用変数"

    ''' <summary>
    ''' Set in JobLend_UserBarcode; True means the loaded borrower may borrow, and only then does
    ''' the screen switch to book mode.
    ''' </summary>
    Dim LendOk As Boolean
    ''' <summary>
    ''' Controls the loop in i_m22_code_keyPress_2: JobLend_BookBarcode sets it to True when a code
    ''' read in book mode turns out to be a borrower code, so the same text runs again as a borrower
    ''' scan.
    ''' </summary>
    Dim BookLoop As Boolean
    ''' <summary>
    ''' JobLend_UserBarcode is used in mode 0, and JobLend_BookBarcode in mode 1.
    ''' </summary>
    Dim ReadMode As Integer '0:利用者読取中,1:本読取中

    ''' <summary>
    ''' Index in the LlD* arrays of the top visible row; DispLendTodayList2 clamps it, and the row
    ''' buttons add their Tag to it to find their record.
    ''' </summary>
    Dim LendTodayListStart As Integer

#End Region

    '画面呼出時の設定処理:[Sys200_02]
    Public Sub SetFrms(ByRef Fr2 As Sys200_02, ByRef Fr3 As Sys200_03, ByRef Fr4 As Sys200_04)
        ' Stores the sibling screens that ToFrm2, ToFrm3 and ToFrm4 later call into; Fr3 is the
        ' instance that ToFrm3 resets and focuses.
        Frm2 = Fr2
        Frm3 = Fr3
        Frm4 = Fr4
    End Sub

#Region "処理"

    ''' <summary>
    ''' Empties the lend arrays and sets ListLogN to 0; DispLendTodayList calls it before each
    ''' reload, so stale rows from the previous borrower never remain.
    ''' </summary>
    Public Sub ClearListData()
        Dim da As Integer
        ListLogN = 0
        For da = 0 To ListLogMax
            LlD00(da) = 0
            LlD02(da) = ""
            LlD03(da) = 0
            LlD04(da) = ""
            LlD05(da) = ""
            LlD06(da) = 0
            LlD07(da) = ""
        Next da
    End Sub

    Private Sub FormInit()
        i_m22_code.Text = ""
        l_m22_code.Text = ""
        l_m22_name.Text = ""
        d_MediaLend.Text = ""
        d_lend_sum.Text = ""

        Dim a As Integer

        For a = 1 To ListDispMax
            BtD01(a).Text = ""
            BtD02(a).Text = ""
            BtD03(a).Text = ""

            LbD02(a).Text = ""
            LbD03(a).Text = ""
            LbD04(a).Text = ""
            LbD05(a).Text = ""
            LbD06(a).Text = ""
            LbD07(a).Text = ""
            LbDBk(a).Text = ""
        Next a


    End Sub

    '貸出リスト表示準備処理
    Private Sub InitPnlList()
        ' Builds the header and the ListDispMax rows of the lend list at run time. Widths and X
        ' positions come from the designer header labels, and every column is followed by a
        ' 1-pixel gap.
        Dim LineCol As Color
        Dim LabelNew As Label
        Dim c As Integer
        Dim BtLastX, BtWidth As Integer
        Dim BkLast As Integer

        Dim LbLastX As Integer

        Dim LbLastY As Integer

        ' Layout cursors all start at 1, which leaves a 1-pixel border at the top left of PnlList.
        BtLastX = 1
        LbLastY = 1
        LbLastX = 1
        BkLast = 1

        '組立用変数設定
        PnlData.Width = PnlList.Width - VScrollBarData.Width - 3

        '表示文字列組立準備処理
        'ボタン列分の幅を計算
        BtWidth = 0
        ' Only the action buttons whose m18_counter value is 0 take part in the layout, and each
        ' one adds its width plus a 1-pixel gap.
        If m18_counter05 = 0 Then
            BtWidth = BtWidth + (BtT01.Width + 1)
        End If
        If m18_counter03 = 0 Then
            BtWidth = BtWidth + (BtT02.Width + 1)
        End If
        If m18_counter04 = 0 Then
            BtWidth = BtWidth + (BtT03.Width + 1)
        End If
        ' The title column takes whatever width is left. Example: PnlData width 600, three
        ' 40-pixel buttons (123), and other columns of 100, 40, 80, 40 and 80 pixels (each plus 1)
        ' give 600 - 123 - 101 - 41 - 81 - 41 - 81 = 132.
        LbT04.Width = PnlData.Width - BtWidth - (LbT02.Width + 1) - (LbT03.Width + 1) - (LbT05.Width + 1) - (LbT06.Width + 1) - (LbT07.Width + 1)


        'ヘッダー部
        'ボタン部
        BtT01.Location = New Point(BtLastX, LbLastY)
        '取消可
        If m18_counter05 = 0 Then
            ' Enabled buttons are placed left to right from BtLastX, so a hidden button leaves no
            ' empty slot, and the label columns start after the last visible button.
            BtT01.Location = New Point(BtLastX, LbLastY)
            BtLastX = BtLastX + (BtT01.Width + 1)
            BtT01.Visible = True
        End If
        '強制返却可
        If m18_counter03 = 0 Then
            BtT02.Location = New Point(BtLastX, LbLastY)
            BtLastX = BtLastX + (BtT02.Width + 1)
            BtT02.Visible = True
        End If
        '紛失可
        If m18_counter04 = 0 Then
            BtT03.Location = New Point(BtLastX, LbLastY)
            BtLastX = BtLastX + (BtT03.Width + 1)
            BtT03.Visible = True
        End If
        '名称部
        LbT02.Location = New Point(BtLastX, LbLastY)
        ' The label columns always follow in the same order: code, type, title, due date,
        ' extension count and long-overdue limit.
        BtLastX = BtLastX + (LbT02.Width + 1)
        LbT03.Location = New Point(BtLastX, LbLastY)
        BtLastX = BtLastX + (LbT03.Width + 1)
        LbT04.Location = New Point(BtLastX, LbLastY)
        BtLastX = BtLastX + (LbT04.Width + 1)
        LbT05.Location = New Point(BtLastX, LbLastY)
        BtLastX = BtLastX + (LbT05.Width + 1)
        LbT06.Location = New Point(BtLastX, LbLastY)
        BtLastX = BtLastX + (LbT06.Width + 1)
        LbT07.Location = New Point(BtLastX, LbLastY)
        ' The header row height plus a 1-pixel gap gives the Y position where the data panel
        ' starts.
        BkLast = BkLast + (BtT01.Height + 1)

        'データパネルの設定
        PnlData.Location = New Point(LbLastX, BkLast)
        ' The panel is exactly ListDispMax rows tall; for example, LblBk1.Height 20 gives 8 × 21 =
        ' 168 pixels.
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax 'リスト表示件数分の領域を設定

        'パネル全体の高さを決定
        PnlList.Height = BkLast + ((LblBk1.Height + 1) * ListDispMax) + 1

        'スクロールバーの大きさ場所を設定
        VScrollBarData.Location = New Point(PnlData.Width + LbLastX + 1, BkLast)
        ' The scroll bar stays disabled until DispLendTodayList finds more rows than fit on
        ' screen.
        VScrollBarData.Height = PnlData.Height
        VScrollBarData.Enabled = False

        ' The two stripe colours are taken from the designer template labels, so the stripes
        ' change when those labels are restyled in the designer.
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        For c = 1 To ListDispMax
            ' Odd rows take LblBkClr(1) and even rows take LblBkClr(0); DispLendTodayList2 later
            ' recolours the rows from the data index, so this is only the starting colour.
            LineCol = LblBkClr(c Mod 2)

            '--------- ボタン、枠背景 配置 [ボタン、ラベル型変数新規宣言]

            '取消ボタン
            'ボタン作成
            If m18_counter05 = 0 Then
                LabelNew = New Label
                LabelNew.Visible = False    '最初の表示を消去
                ' The row number 1 to ListDispMax stored in Tag is what BtD01_Click, BtD02_Click
                ' and BtD03_Click add to LendTodayListStart to find the record under the button.
                LabelNew.Tag = c   'データ取得用連番設定

                LabelNew.Size = Btn_torikeshi.Size

                LabelNew.Image = Btn_torikeshi.Image

                LabelNew.Enabled = False    '表示データが無いときの操作制限用

                ' Row c sits at Y = (LblBk1.Height + 1) × (c - 1), so with a height of 20, row 3
                ' starts at 42. X is the header X minus 1 because PnlData itself starts 1 pixel to
                ' the right.
                LabelNew.Location = New Point(BtT01.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
                BtD01(c) = LabelNew
                PnlData.Controls.Add(LabelNew)

                ' Each created button gets its own handler, and the handler tells rows apart only
                ' through the Tag set above.
                AddHandler LabelNew.Click, AddressOf BtD01_Click
            End If

            '強制返却ボタン
            'ボタン作成
            If m18_counter03 = 0 Then
                LabelNew = New Label
                LabelNew.Visible = False    '最初の表示を消去
                LabelNew.Tag = c   'データ取得用連番設定

                LabelNew.Size = Btn_henkyaku.Size

                LabelNew.Image = Btn_henkyaku.Image

                LabelNew.Enabled = False    '表示データが無いときの操作制限用

                LabelNew.Location = New Point(BtT02.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
                BtD02(c) = LabelNew
                PnlData.Controls.Add(LabelNew)

                AddHandler LabelNew.Click, AddressOf BtD02_Click
            End If

            '紛失ボタン
            'ボタン作成
            If m18_counter04 = 0 Then
                LabelNew = New Label
                LabelNew.Visible = False    '最初の表示を消去
                LabelNew.Tag = c   'データ取得用連番設定

                LabelNew.Size = Btn_funshitsu.Size

                LabelNew.Image = Btn_funshitsu.Image

                LabelNew.Enabled = False    '表示データが無いときの操作制限用

                LabelNew.Location = New Point(BtT03.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
                BtD03(c) = LabelNew
                PnlData.Controls.Add(LabelNew)

                AddHandler LabelNew.Click, AddressOf BtD03_Click
            End If


            '蔵書コードラベル作成
            LabelNew = New Label
            ' Data labels start hidden; DispLendTodayList2 shows them only for rows that have
            ' data.
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT02.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LbD02(c) = LabelNew
            PnlData.Controls.Add(LabelNew)

            '種類ラベル作成
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT03.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LbD03(c) = LabelNew
            PnlData.Controls.Add(LabelNew)


            '蔵書名ラベル作成
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT04.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT04.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LabelNew.Font = LblBk1.Font
            LbD04(c) = LabelNew
            PnlData.Controls.Add(LabelNew)


            '返却予定日
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT05.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT05.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LabelNew.Font = LblBk1.Font
            LabelNew.TextAlign = ContentAlignment.TopCenter
            LbD05(c) = LabelNew
            PnlData.Controls.Add(LabelNew)

            '延長回数
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT06.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT06.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LabelNew.Font = LblBk1.Font
            LabelNew.TextAlign = ContentAlignment.TopRight
            LbD06(c) = LabelNew
            PnlData.Controls.Add(LabelNew)

            '長期延滞期限
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            LabelNew.BackColor = LineCol    '背景色 変更

            LabelNew.Size = New Size(LbT07.Width, LblBk1.Height)

            LabelNew.Location = New Point(LbT07.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LabelNew.Font = LblBk1.Font
            LabelNew.TextAlign = ContentAlignment.TopCenter
            LbD07(c) = LabelNew
            PnlData.Controls.Add(LabelNew)

            '隙間背景作成
            LabelNew = New Label
            LabelNew.Visible = False    '最初の表示を消去
            ' The gap label is as wide as the panel and one pixel taller than a row, so it also
            ' fills the 1-pixel gaps. It is added after the row's data labels, which in WinForms
            ' puts it behind them in z-order.
            LabelNew.BackColor = PnlList.BackColor  '背景色 変更

            LabelNew.Size = New Size(PnlData.Width, LblBk1.Height + 1)

            LabelNew.Location = New Point(BtT01.Location.X - 1, (LblBk1.Height + 1) * (c - 1))
            LbDBk(c) = LabelNew
            PnlData.Controls.Add(LabelNew)

        Next c

    End Sub

    '貸出リスト操作後エレメント再設定処理
    Private Sub BtD0X_RedispList(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String)
        ' Refreshes after a row action, in this order: reload the borrower's lend counts and
        ' limits, show the counts, reload the lend arrays, then redraw from the current top row,
        ' which DispLendTodayList2 clamps if the list became shorter.
        Call CheckUserLend(SQL_Con, m22_code)
        Call GetLendLimit(SQL_Con, Date.Today, ret_m22_m14_code)

        Call JobLend_UserBarcode_dispNow()

        DispLendTodayList(SQL_Con, m22_code, Today.Date)
        Call DispLendTodayList2(LendTodayListStart)
    End Sub
#End Region

    '利用者検索ボタン非表示設定
    Private Sub Setup_UserSearchBotton()
        ' The search button appears only when Counter(1) of the login flags is 0; focus goes back
        ' to the scan box in both cases.
        If SystemVarStruct.LoginUserFlag.Counter(1) = 0 Then
            Bt_SearchUser.Visible = True
        Else
            Bt_SearchUser.Visible = False
        End If
        Call i_m22_code.Focus()
    End Sub
#Region "表示、フォーカス処理"
    '画面表示（実行）時処理
    Public Sub FocusMe()

        ' Brings this screen above its siblings and puts the cursor in the scan box, so the next
        ' scan arrives here.
        Me.BringToFront()
        Call i_m22_code.Focus()
    End Sub

#End Region

    Private Sub Init2(ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)

        ' Sounds are read from a "sound" folder beside the folder of the executable; for a startup
        ' path ending in \bin, the parent of bin gets \sound\ appended.
        Sound_ph = IO.Path.GetDirectoryName(Application.StartupPath) & "\sound\"

        'タイトルバー内容変更
        Try
            ' Uses a short-lived connection just for this read; any failure, including an
            ' unreachable database, leaves m18_counter35 at 0, which means the default layout.
            Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(SQL_Con)
            m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter35")
            SqlLog.SQL_Con_Close(SQL_Con)
            SqlLog.SQL_Con_Dispose(SQL_Con)
        Catch ex As Exception
            m18_counter35 = 0
        End Try
        ' Only the low byte counts, so 1 and 257 both select layout 1, while 256 gives 0 and keeps
        ' the default.
        Title_type = m18_counter35 Mod 256
        Select Case Title_type
            Case 1
                TitleBar_Sys200_03.Image = Sys200_TitleDt.TitleBar_Sys200_03_B.Image
                l_special_lend_message.Image = Sys200_TitleDt.TitleBar_Sys200_03_B_tb1.Image
                ' Layout 1 moves the list up 32 pixels and the three navigation buttons up 16,
                ' shifting them right by 0, 12 and 24 pixels; the lendable message moves 36 pixels
                ' right so it stays clear of them.
                l_special_lend_message.Location = New Point(278, 8)
                PnlList.Location = New Point(PnlList.Location.X, PnlList.Location.Y - 32)
                bt02.Size = Sys200_TitleDt.Sys200_TitleData_bt03_02.Size
                bt02.Image = Sys200_TitleDt.Sys200_TitleData_bt03_02.Image
                bt02.Location = New Point(bt02.Location.X + 0, bt02.Location.Y - 16)
                bt03.Size = Sys200_TitleDt.Sys200_TitleData_bt03_03.Size
                bt03.Image = Sys200_TitleDt.Sys200_TitleData_bt03_03.Image
                bt03.Location = New Point(bt03.Location.X + 12, bt03.Location.Y - 16)
                bt04.Size = Sys200_TitleDt.Sys200_TitleData_bt03_04.Size
                bt04.Image = Sys200_TitleDt.Sys200_TitleData_bt03_04.Image
                bt04.Location = New Point(bt04.Location.X + 24, bt04.Location.Y - 16)
                l_lendable_message.Location = New Point(l_lendable_message.Location.X + 36, l_lendable_message.Location.Y)
        End Select

        ' The inner panel is inset 2 pixels on every side of the frame; the panel starts hidden
        ' until a borrower with held reservations loads.
        pn_torioki.Location = New Point(2, 2)
        pn_torioki.Size = New Size(pnl_torioki.Width - 4, pnl_torioki.Height - 4)
        pnl_torioki.Visible = False
        '表示の初期化

        '本日貸出可能な場合
        If ModeLendable = 0 Then
            '本日開館日
            If ModeLibOpen = 0 Then
                ' ModeLendable 0 allows lending today, and ModeLibOpen 0 means the library is
                ' open. Any non-zero ModeLendable hides bt03, and ToFrm3 and ToFrm3_m22_code check
                ' that visibility before allowing lending.
                l_lendable_message.Text = ""

                '本日休館日
            Else
                l_lendable_message.Text = "【本日は休館日です】"
            End If

            '本日貸出不可の場合
        Else
            '貸出機能非表示
            Me.bt03.Visible = False

            '本日開館日（本日貸出禁止）
            If ModeLibOpen = 0 Then
                l_lendable_message.Text = "【本日は貸出禁止です】"

                '本日休館日（本日貸出禁止）
            Else
                l_lendable_message.Text = "【本日は休館日で貸出禁止です】"
            End If

        End If

        ' The rows are built only after the layout changes above, so InitPnlList sizes them
        ' against the final panel width.
        Call InitPnlList()
        Call Setup_UserSearchBotton()

        Call InitPnlList()
        Call ClearListData()

        d_MediaLend.Text = ""

        Call i_m22_code.Focus()

    End Sub

    '開始処理
    Public Sub New(ByVal Pr As Sys200, ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' InitializeComponent has to run first because Init2 touches designer controls; PrFrm is
        ' set before Init2 so it is available from then on.
        Call InitializeComponent()

        PrFrm = Pr
        Call Init2(ModeLendable, ModeLibOpen)
    End Sub
    ''' <summary>
    ''' Only creates the designer controls; Init2 does not run, so PrFrm, the list rows, Sound_ph
    ''' and the layout settings are left unset.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer)
        Call InitializeComponent()
    End Sub

    '貸出取消処理
    Private Sub BtD01_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The record index is the top visible index plus the row number minus 1. For example, with
        ' the list scrolled to start 5, the button on row 3 acts on index 7.
        Dim LbBox As Label = DirectCast(sender, Label)
        Dim BootNo As Integer = LbBox.Tag
        Dim ListNo As Integer = LendTodayListStart + BootNo - 1
        If ListNo <= ListLogN Then
            ' Nothing changes unless DispLend_Bt_Cancel returns True.
            If DispLend_Bt_Cancel() Then
                Dim d01_code As Long = 0
                Dim j23_code As Integer = 0
                Dim m30_code As String = ""
                Dim m22_code As String = ""

                Try
                    ' The lend code is read from the array before any database work, so the value
                    ' acted on is the one shown on screen.
                    d01_code = LlD00(ListNo)

                    Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                    ' The lend's title, copy and borrower are read before d01_can runs so that the
                    ' reservation check afterwards can work on that copy; the check's result is
                    ' not used here.
                    SqlLog.SQL_Con_Open(SQL_Con)

                    'データ取得
                    Call get_j23_code_m30_code_m22_code_from_d01_code(SQL_Con, d01_code, j23_code, m30_code, m22_code)

                    '取消処理
                    Call JboxV5R2_Book.d01_can(SQL_Con, d01_code)

                    '予約チェック処理
                    If JobLendCan_BookBarcode2_CheckReserveBook(SQL_Con, j23_code, m30_code, m22_code) Then

                    End If

                    ' The redraw uses the current borrower in ret_m22_code, not the m22_code read
                    ' from the lend row.
                    BtD0X_RedispList(SQL_Con, ret_m22_code)

                    Call SqlLog.SQL_Con_Close(SQL_Con)
                    Call SqlLog.SQL_Con_Dispose(SQL_Con)
                Catch ex As Exception

                End Try
                ' Runs even if the block above failed, since the catch is empty. With DispFlag
                ' False it only reloads the borrower's details and counts on its own connection,
                ' and it may rewrite ret_m22_code to its half-width form.
                Call JobLend_UserBarcode(ret_m22_code, False)
            End If
        End If

        ' Focus goes back to the scan box so that the next scan goes on after a button click.
        Call i_m22_code.Focus()
    End Sub

    '強制返却処理
    Private Sub BtD02_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Uses the same row-to-index mapping and ListLogN check as BtD01_Click.
        Dim LbBox As Label = DirectCast(sender, Label)
        Dim BootNo As Integer = LbBox.Tag
        Dim ListNo As Integer = LendTodayListStart + BootNo - 1
        If ListNo <= ListLogN Then
            If DispLend_Bt_RetForcel() Then
                Try
                    Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                    SqlLog.SQL_Con_Open(SQL_Con)

                    ' Calls d01_frc directly on the lend code; no reservation check follows,
                    ' unlike the cancel path.
                    Call JboxV5R2_Book.d01_frc(SQL_Con, LlD00(ListNo))
                    Call BtD0X_RedispList(SQL_Con, ret_m22_code)

                    Call SqlLog.SQL_Con_Close(SQL_Con)
                    Call SqlLog.SQL_Con_Dispose(SQL_Con)
                Catch ex As Exception

                End Try
                Call JobLend_UserBarcode(ret_m22_code, False)

            End If
        End If

        Call i_m22_code.Focus()
    End Sub

    '紛失処理
    Private Sub BtD03_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Uses the same row-to-index mapping and ListLogN check as BtD01_Click; it runs only when
        ' DispLend_Bt_Loss returns True.
        Dim LbBox As Label = DirectCast(sender, Label)
        Dim BootNo As Integer = LbBox.Tag
        Dim ListNo As Integer = LendTodayListStart + BootNo - 1
        If ListNo <= ListLogN Then
            If DispLend_Bt_Loss() Then
                Try
                    Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                    SqlLog.SQL_Con_Open(SQL_Con)

                    ' Calls d01_los on the lend code and then refreshes the list and counts on the
                    ' same connection.
                    Call JboxV5R2_Book.d01_los(SQL_Con, LlD00(ListNo))
                    Call BtD0X_RedispList(SQL_Con, ret_m22_code)

                    Call SqlLog.SQL_Con_Close(SQL_Con)
                    Call SqlLog.SQL_Con_Dispose(SQL_Con)
                Catch ex As Exception

                End Try
                Call JobLend_UserBarcode(ret_m22_code, False)


            End If
        End If

        Call i_m22_code.Focus()
    End Sub

    '貸出データから書誌・蔵書・利用者コード取得
    Private Sub get_j23_code_m30_code_m22_code_from_d01_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long, ByRef j23_code As Integer, ByRef m30_code As String, ByRef m22_code As String)
        ' Fills the three ByRef outputs from one d01_lend row. If no row matches, they keep the
        ' caller's values, which BtD01_Click sets to 0 and empty strings. The numeric code is
        ' concatenated into the SQL as digits.
        Dim SQL_com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader

        Dim SqlText As String

        '蔵書番号抽出
        SqlText = "SELECT d01_j23_code,d01_m30_code,d01_m22_code FROM d01_lend WHERE d01_code=" & d01_code.ToString
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            j23_code = SQL_dtr.GetSqlInt32(0).Value
            m30_code = SQL_dtr.GetSqlString(1).ToString
            m22_code = SQL_dtr.GetSqlString(2).ToString
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()
    End Sub

    '蔵書貸出制限確認＆表示処理
    Private Function JobLend_BookBarcode_CheckMediaLimit(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Integer

        Select Case CheckLendMediaLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)

            Case 1
                Call DispLendLimit1()
                Return 1
            Case 2
                Call DispLendLimit2()
                Return 2
            Case 3
                Call DispLendLimit3()
            Case 4
                Call DispLendLimit4()
            Case 5
                Call DispLendLimit5()
            Case 6
                Call DispLendLimit6()
        End Select

        Return 0

    End Function

    '蔵書貸出制限確認処理
    Private Function JobLend_BookBarcode2_CheckLimit(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Boolean

        Dim res As Boolean = False

        ' Returns True only for result 0. Results 1 to 6 each show their own limit message and
        ' return False, and any other value returns False without a message. LimitDay1 and
        ' Limitday2 pass through ByRef to CheckLendMediaLimit and are later handed to the lend
        ' call.
        Select Case CheckLendMediaLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
            Case 0
                res = True
            Case 1
                Call DispLendLimit1()
            Case 2
                Call DispLendLimit2()
            Case 3
                Call DispLendLimit3()
            Case 4
                Call DispLendLimit4()
            Case 5
                Call DispLendLimit5()
            Case 6
                Call DispLendLimit6()
        End Select

        Return res
    End Function

    '貸出数制限確認処理（延長用）
    Private Function JobLend_BookBarcode3_CheckLimit(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Boolean

        Dim res As Boolean = False
        Dim lendN As Integer
        Dim lendLimit As Integer

        ' Used on the extension path: CheckLendMediaLimit3 also returns the current count and the
        ' limit, which the Ex messages display.
        Select Case Sys200_Lib.CheckLendMediaLimit3(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2, lendN, lendLimit)
            Case 0
                res = True
            Case 1
                Call DispLendLimit1Ex(lendN, lendLimit)
            Case 2
                Call DispLendLimit2Ex(lendN, lendLimit)
            Case 3
                Call DispLendLimit3Ex(lendN, lendLimit)
            Case 4
                Call DispLendLimit4Ex(lendN, lendLimit)
            Case 5
                Call DispLendLimit5Ex(lendN, lendLimit)
            Case 6
                Call DispLendLimit6Ex(lendN, lendLimit)
        End Select

        Return res
    End Function

    '蔵書予約確認処理
    Private Function JobLend_BookBarcode_CheckReserve(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Boolean

        Select Case JboxV5R2_Lib3.CheckReserveBook_m30(SQL_Con, m30_code, m22_code)

            Case 0
                Return True

            Case 1
                If Sys200_Lib.DispLendCheckForOtherUser1() Then
                    Call Sys200_Lib.Remake_d03_FourceMe(SQL_Con, m30_code, ret_m22_code)
                Else
                    Return False
                End If
                Return True

            Case 2
                Return True

        End Select

        Return True
    End Function

    '取消時の予約確認処理
    Private Function JobLendCan_BookBarcode2_CheckReserveBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer, ByVal m30_code As String, ByVal m22_code As String) As Boolean
        ' Compares the title's open reservations (valid, no lend attached) with the reservations
        ' already holding a returned copy. If more are waiting than held, the cancelled copy is
        ' given to a reservation. Example: 3 waiting and 1 held gives 3 > 1, so BookAddReserve
        ' runs and the function returns True.
        Dim res As Boolean = False
        Dim SQL_com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader
        Dim SqlText As String
        Dim resId As Integer
        Dim resId2 As Integer

        resId = 0
        '自己減算用 予約
        SqlText = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString
        ' The queries build the title code into the text as an integer; the reader is closed and
        ' the command disposed before the next query reuses the same variables.
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            resId = SQL_dtr.GetSqlInt32(0).Value
        Else
            resId = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '自己減算用 確保
        resId2 = 0
        SqlText = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_d02_code>0 AND d03_j23_code=" & j23_code.ToString
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            resId2 = SQL_dtr.GetSqlInt32(0).Value
        Else
            resId = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        ' When waiting reservations do not exceed held ones, nothing is assigned and False comes
        ' back.
        If resId > resId2 Then
            Call DispReservedBookReturn()
            Call BookAddReserve(SQL_Con, j23_code, m30_code, -1)
            res = True
        End If

        Return res
    End Function

    '取消時に返却資料を予約へ割り当て
    Private Sub BookAddReserve(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer, ByVal m30_code As String, ByVal d02_code As Long)
        ' Takes the d03 row that the server returns first among this title's reservations with no
        ' return record attached (d03_d02_code <= 0). If there is none, d03_code stays 0 and
        ' nothing is updated.
        Dim d03_code As Long = 0

        Dim SQL_com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader
        Dim SqlText As String
        Dim sw As Integer = 0

        SqlText = "SELECT d03_code FROM d03_reserve WHERE d03_j23_code=" & j23_code.ToString & " AND d03_d02_code<=0"
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            d03_code = SQL_dtr.GetSqlInt64(0).Value
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        If d03_code > 0 Then

            ' A d02_code of 0 or less means the caller has none. The latest valid return record of
            ' this copy is used instead, or 1 when the copy has none, because ISNULL turns an
            ' empty MAX into 1.
            If d02_code <= 0 Then
                SqlText = "SELECT ISNULL( MAX( d02_code ) , 1 ) FROM d02_return WHERE d02_valid=0 AND d02_m30_code=@m30_code"
                SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
                SQL_com.Parameters.Add(New SqlClient.SqlParameter("@m30_code", m30_code & ""))
                SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
                If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
                    d02_code = SQL_dtr.GetSqlInt64(0).Value
                Else
                    d02_code = 1
                End If
                Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
                Call SQL_com.Dispose()
            End If

            ' Attaches the copy and the return record to the chosen reservation, so later counts
            ' of d03_d02_code > 0 include it as held.
            SqlText = "UPDATE d03_reserve SET d03_m30_code=@m30_code,d03_d02_code=" & d02_code.ToString & " WHERE d03_code=" & d03_code.ToString

            SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
            SQL_com.Parameters.Add(New SqlClient.SqlParameter("@m30_code", m30_code & ""))
            SQL_com.ExecuteNonQuery()
            Call SQL_com.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Disposing the parent closes the whole screen group, this control included.
    ''' </summary>
    Private Overloads Sub ReturnButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReturnButton.Click

        Call PrFrm.Dispose()

    End Sub

    Private Sub Bt02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt02.Click
        Call ToFrm2()
    End Sub
    Private Sub Bt03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt03.Click
        Call ToFrm3()
    End Sub
    Private Sub Bt04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt04.Click
        Call ToFrm4()
    End Sub

    Private Sub ToFrm2()
        ' CurMd 1, 2 and 3 mark the return, lending and third screens; ProcessDialogKey acts only
        ' while CurMd is 2.
        PrFrm.CurMd = 1
        Call Frm2.Reset_JobReturn()
        Call Frm2.FocusMe()
    End Sub
    Private Sub ToFrm3()
        ' bt03 is hidden by Init2 on days when lending is not allowed, so its visibility works as
        ' the lending gate; otherwise a message is shown and the mode stays as it was.
        If bt03.Visible Then
            PrFrm.CurMd = 2
            Call Frm3.Reset_JobLend()
            Call Frm3.FocusMe()
        Else
            Call DispNotLendableDay()
        End If

    End Sub
    Public Sub ToFrm3_m22_code(ByVal m22_code As String)
        ' Entry point for other screens: loads the given borrower on this instance, not on Frm3,
        ' and shows it. It is refused on days when lending is not allowed.
        If bt03.Visible Then
            Call Set_m22_code_JobLend(m22_code)
            Call FocusMe()
        Else
            Call DispNotLendableDay()
        End If

    End Sub
    Private Sub ToFrm4()
        ' Does not reset the target screen, unlike ToFrm2 and ToFrm3.
        PrFrm.CurMd = 3
        Call Frm4.FocusMe()

    End Sub
    '利用者検索ダイアログの処理
    Private Sub Bt_SearchUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bt_SearchUser.Click
        ' The dialog receives the scan box itself. After it closes, if SearchUser_flg is set,
        ' whatever text is in the box is processed exactly like a scanned code.
        Dim SelectUser_Naibu As New JboxV5R2_SelectUser(i_m22_code)
        Dim SearchUser_flg As Boolean

        SelectUser_Naibu.ShowDialog()
        SearchUser_flg = SelectUser_Naibu.SearchUser_flg
        SelectUser_Naibu.Dispose()

        If SearchUser_flg Then
            i_m22_code_keyPress_2(Me.i_m22_code.Text)
        End If
    End Sub

#Region "貸出確認処理"

    '蔵書予約確認処理（他利用者の予約）
    Private Function JobLend_BookBarcode2_CheckReserveBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Boolean
        ' Decides whether the current borrower may take this copy despite other reservations. It
        ' counts the title's open reservations, the borrower's own rank among them by d03_code,
        ' the copies already held for the title, and whether this copy is one of them; True lets
        ' lending go on.
        Dim SQL_com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader
        Dim res As Boolean = False
        Dim SqlText As String
        Dim reserveN As Integer
        Dim d03_code As Long
        Dim reserveOrder, keepN As Integer
        Dim keepOther, keepMe As Long
        Dim j23_code As Integer = 0

        ' All counters start at 0, so if the copy is not found, j23_code stays 0 and the queries
        ' below count against title 0.
        d03_code = 0
        reserveN = 0
        reserveOrder = 0
        keepN = 0
        keepOther = 0
        keepMe = 0

        '書誌コード取得
        SqlText = "SELECT m30_j23_code FROM m30_collection WHERE m30_valid=0 AND m30_code=@m30_code"
        ' The title code comes from the copy record. The copy and borrower codes are passed as
        ' parameters, while the numeric codes are concatenated.
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_com.Parameters.Add(New SqlClient.SqlParameter("@m30_code", m30_code & ""))
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            j23_code = SQL_dtr.GetSqlInt32(0).Value
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '本人の予約
        SqlText = "SELECT d03_code FROM d03_reserve WHERE d03_valid=0  AND d03_m22_code=@m22_code AND d03_j23_code=" & j23_code.ToString & " AND d03_d01_code<=0"
        ' d03_code stays 0 when the borrower holds no open reservation on the title; the branch
        ' below depends on that.
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_com.Parameters.Add(New SqlClient.SqlParameter("@m22_code", m22_code & ""))
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            d03_code = SQL_dtr.GetSqlInt64(0).Value
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '予約件数
        SqlText = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            reserveN = SQL_dtr.GetSqlInt32(0).Value
        Else
            reserveN = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '本人の予約順位
        SqlText = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString & " AND d03_code<=" & d03_code.ToString
        ' Rank = the number of open reservations with a code up to the borrower's own, so the
        ' oldest reservation has rank 1.
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            reserveOrder = SQL_dtr.GetSqlInt32(0).Value
        Else
            reserveOrder = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '確保済み資料数
        SqlText = "SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve WHERE d03_d02_code>0 AND d03_j23_code=" & j23_code.ToString
        ' keepN counts distinct copies already held for the title; keepMe below is 1 when this
        ' copy is among them and 0 otherwise.
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            keepN = SQL_dtr.GetSqlInt32(0).Value
        Else
            keepN = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        '当資料の確保状態
        SqlText = "SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve WHERE d03_d02_code>0 AND d03_m30_code=@m30_code"
        SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_com.Parameters.Add(New SqlClient.SqlParameter("@m30_code", m30_code & ""))
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
        If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then
            keepMe = SQL_dtr.GetSqlInt32(0).Value
        Else
            keepMe = -1
        End If
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_com.Dispose()

        ' With no open reservations, or with more copies held than reservations open, lending is
        ' allowed. Otherwise, a borrower without a reservation is allowed only when
        ' DispLendCheckForOtherUser1 returns False, and when it returns True,
        ' DispReservedBookReturn is shown and lending stops.
        If reserveN > 0 And reserveN >= keepN Then
            If d03_code <= 0 Then
                If Not DispLendCheckForOtherUser1() Then
                    res = True
                Else
                    Call DispReservedBookReturn()
                End If
            Else
                ' A borrower with a reservation passes if their rank fits within the held copies,
                ' counting this copy when it is not yet held. Example: 3 open, 1 held, rank 2:
                ' keepMe 0 gives 2 ≤ 1 + 1, which passes; keepMe 1 gives 2 ≤ 1, which fails, so
                ' DispLendCheckForOtherUser2 decides.
                If reserveOrder <= keepN + (1 - keepMe) Then
                    res = True
                ElseIf Not DispLendCheckForOtherUser2() Then
                    res = True
                End If
            End If
        Else
            res = True
        End If

        Return res
    End Function

    ''' <summary>
    ''' Extends a copy that this borrower already has. A reservation found by IsReserveBook makes it
    ''' a reservation lend dated Today; otherwise BookExtend renews the existing lend d01_code. The
    ''' copy details come from the ret_m30_* values filled by GetBookData.
    ''' </summary>
    Private Sub JobLend_BookBarcode2_ExtendBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal d01_code As Long, ByVal m30_code As String, ByVal m22_code As String, ByVal LimitDay1 As Date, ByVal LimitDay2 As Date)

        Dim ret As Integer
        Dim LendDay As Date = Today
        Dim reserveCode As Long = -1

        ' A result greater than 0 is a reservation code; -1 or 0 means no reservation matched.
        reserveCode = IsReserveBook(SQL_Con, m30_code, m22_code)

        Dim dummy As Long
        ' The first ByRef output of ReserveBookLend goes into dummy and is not read afterwards.
        If reserveCode > 0 Then
            Call ReserveBookLend(SQL_Con, dummy, m22_code, m30_code, _
                                     ret_m30_j23_ksno_code, _
                                     ret_m30_j23_code, _
                                     ret_m23_m15_code, _
                                     ret_m30_stopflg, ret_m30_newbookFlag, _
                                     Today, LimitDay1, LimitDay2, _
                                     0, _
                                     -1, _
                                     0, _
                                     ret, _
                                     ret_m22_m14_code, _
                                     ret_m22_m01_code, _
                                     ret_m22_m02_code, _
                                     ret_m22_sex, _
                                     ret_m14_sumflg, reserveCode, _
                                     ret_m05_code, _
                                     LendDay)
        Else
            Call BookExtend(SQL_Con, d01_code, m22_code, m30_code, _
                                ret_m30_j23_ksno_code, _
                                ret_m30_j23_code, _
                                ret_m23_m15_code, _
                                ret_m30_stopflg, ret_m30_newbookFlag, Today)
        End If
    End Sub

    ''' <summary>
    ''' Makes a new lend, through ReserveBookLend when a reservation matches and through BookLend
    ''' otherwise; both are stamped with Now() rather than Today.
    ''' </summary>
    Private Sub JobLend_BookBarcode2_LendBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String, ByVal m22_code As String, ByVal LimitDay1 As Date, ByVal LimitDay2 As Date)
        Dim ret As Integer
        Dim LendDay As Date = Today

        Dim reserveCode As Long = -1
        reserveCode = IsReserveBook(SQL_Con, m30_code, m22_code)

        Dim dummy As Long
        If reserveCode > 0 Then
            Call ReserveBookLend(SQL_Con, dummy, m22_code, m30_code, _
                                     ret_m30_j23_ksno_code, _
                                     ret_m30_j23_code, _
                                     ret_m23_m15_code, _
                                     ret_m30_stopflg, _
                                     ret_m30_newbookFlag, _
                                     Now(), LimitDay1, LimitDay2, _
                                     0, -1, 0, ret, _
                                     ret_m22_m14_code, _
                                     ret_m22_m01_code, ret_m22_m02_code, ret_m22_sex, ret_m14_sumflg, reserveCode, ret_m05_code, LendDay)
        Else
            Call BookLend(SQL_Con, dummy, m22_code, m30_code, _
                                ret_m30_j23_ksno_code, _
                                ret_m30_j23_code, _
                                ret_m23_m15_code, _
                                ret_m30_stopflg, _
                                ret_m30_newbookFlag, Now(), LimitDay1, LimitDay2, _
                                0, -1, 0, ret, _
                                ret_m22_m14_code, _
                                ret_m22_m01_code, ret_m22_m02_code, ret_m22_sex, ret_m14_sumflg, ret_m05_code, LendDay)

        End If

        ' These follow-up calls run after either lend branch: BookLend_dropReady for the copy,
        ' then the three reservation rebuilds for the title in the order keep, total, order.
        Call BookLend_dropReady(SQL_Con, m30_code)

        Call JboxV5R2_Book.BookReserve_d03_keep_remake(SQL_Con, ret_m30_j23_code, "")
        Call JboxV5R2_Book.BookReserve_d03_total_remake(SQL_Con, ret_m30_j23_code, "")
        Call JboxV5R2_Book.BookReserve_d03_order_remake(SQL_Con, ret_m30_j23_code, "")
    End Sub

    '蔵書バーコード読み込み確認
    Private Sub JobLend_BookBarcode2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String)

        ' Routes a copy that passed the status checks. If the borrower already has it, the lend is
        ' extended; if someone else has it, that lend is closed and the copy lent anew; otherwise
        ' it is a plain new lend. Each route shows its own result code for success and failure
        ' (5/6, 3/4, 1/2).
        Dim reserveCode As Long = -1

        Dim IccFlag As Boolean = True

        Dim LimitDay1 As Date

        Dim LimitDay2 As Date


        ' The new-book and stop values are read from the copy before the limit checks, which take
        ' them as arguments.
        Dim m30_new As Integer = Get_m30_new(SQL_Con, m30_code)
        Dim m30_stop As Integer = Get_m30_stop(SQL_Con, m30_code)

        ' The borrower's limits are reloaded for today before any check, so they reflect lends
        ' made earlier in the same session.
        Call GetLendLimit(SQL_Con, Date.Today, ret_m22_m14_code)

        ' When GetBookLend returns True, it also fills the ret_d01_* values for the current lend,
        ' and the next line compares that lend's borrower with the loaded one.
        If GetBookLend(SQL_Con, m30_code) Then          '貸出中かどうかの振り分け
            If ret_m22_code = ret_d01_m22_code Then
                '本人が貸出中の場合は延長処理
                IccFlag = Sys200_Lib.DispLend_LenddingBook(True)
                ' Steps run one after another as long as IccFlag stays True: confirm the
                ' extension, check the extension count, check the limits with counts, check
                ' reservations, then extend. A failing step stops the chain without showing a
                ' result until the end.
                If IccFlag Then
                    '延長回数確認
                    IccFlag = CheckLendContN(ret_d01_extension, ret_d01_m15_code)
                    If IccFlag Then
                        '利用者貸出制限数確認
                        If IccFlag Then IccFlag = JobLend_BookBarcode3_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, LimitDay2)

                        '利用者貸出予約確認
                        If IccFlag Then IccFlag = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)

                        '延長
                        If IccFlag Then Call JobLend_BookBarcode2_ExtendBook(SQL_Con, ret_d01_code, m30_code, ret_m22_code, LimitDay1, LimitDay2)
                    Else
                        IccFlag = False

                        Call DispExtensionLimit2()
                    End If
                Else
                    IccFlag = False
                    Call Sys200_Lib.DispLendCancelCont(True)
                End If

                'ユーザーBarcode表示
                Call JobLend_UserBarcode(l_m22_code.Text, True)

                ' The borrower display is reloaded before the sound and the final message, so the
                ' counts already include this extension.
                If IccFlag Then
                    If Sound_Ok.Length > 3 Then
                        PlaySound(Sound_ph & Sound_Ok, 0, SND_ASYNC)
                    End If
                    Call DispBookLend_END(5)
                Else
                    If Sound_Ng.Length > 3 Then
                        PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC)
                    End If
                    Call DispBookLend_END(6)
                End If
            Else
                '他の利用者が貸出中の場合は、現在の貸出を返却して、今回の利用者に貸出を行う。
                If Sys200_Lib.DispLend_LenddingBook(False) Then
                    ' The other borrower's lend is closed as soon as the dialog is accepted,
                    ' before the limit and reservation checks. If either check then fails, that
                    ' lend stays closed and no new lend is made.
                    Call JboxV5R2_Book.d01_npr_m30_code(SQL_Con, m30_code)


                    '利用者貸出制限数確認
                    If IccFlag Then IccFlag = JobLend_BookBarcode2_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, LimitDay2)
                    '利用者貸出予約確認
                    If IccFlag Then IccFlag = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)

                    '貸出
                    If IccFlag Then Call JobLend_BookBarcode2_LendBook(SQL_Con, m30_code, ret_m22_code, LimitDay1, LimitDay2)

                Else
                    IccFlag = False

                    ' Declining the dialog skips both the return and the lend and ends with result
                    ' code 4.
                    Call DispLendCancelCont(False)
                End If
                'ユーザーBarcode表示
                Call JobLend_UserBarcode(l_m22_code.Text, True)

                ' A sound plays only when its file name is longer than 3 characters, the same rule
                ' as on the other paths.
                If IccFlag Then
                    If Sound_Ok.Length > 3 Then
                        PlaySound(Sound_ph & Sound_Ok, 0, SND_ASYNC)
                    End If
                    Call DispBookLend_END(3)
                Else
                    If Sound_Ng.Length > 3 Then
                        PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC)
                    End If
                    Call DispBookLend_END(4)
                End If
            End If

        Else
            '新規処理
            If IccFlag Then IccFlag = JobLend_BookBarcode2_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, LimitDay2)

            '蔵書予約確認
            If IccFlag Then IccFlag = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)

            ' The new lend happens only if both the limit check and the reservation check passed.
            If IccFlag Then Call JobLend_BookBarcode2_LendBook(SQL_Con, m30_code, ret_m22_code, LimitDay1, LimitDay2)

            'ユーザーBarcode表示
            Call JobLend_UserBarcode(l_m22_code.Text, True)
            If IccFlag Then
                If Sound_Ok.Length > 3 Then
                    PlaySound(Sound_ph & Sound_Ok, 0, SND_ASYNC)
                End If
                Call DispBookLend_END(1)
            Else
                If Sound_Ng.Length > 3 Then
                    PlaySound(Sound_ph & Sound_Ng, 0, SND_ASYNC)
                End If
                Call DispBookLend_END(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entry point for a scan in book mode: converts the code, looks up the copy, applies the
    ''' status checks and either lends it or treats the code as a borrower code. The outer Try
    ''' covers opening and closing the connection, and the inner Try covers the work, so the
    ''' connection is still closed after a processing error.
    ''' </summary>
    Private Sub JobLend_BookBarcode(ByRef m30_code As String)
        Dim LendNgf As Boolean = False


        Try
            Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(SQL_Con)

            Try
                Dim uid As String

                ' Writes the half-width form back to the caller through ByRef.
                m30_code = CvIMEv1.StrToHankaku(m30_code)

                ' The current borrower is saved because the lookups below can overwrite
                ' ret_m22_code; it is restored only when the code matches nothing.
                uid = ret_m22_code
                If Sys200_Lib.GetBookData(SQL_Con, m30_code) Then


                    ' Only one status check applies, in this order: removal, loss, unknown,
                    ' repair, exhibition. Each one asks for confirmation, and a False answer
                    ' blocks the lend.
                    If ret_m30_remove >= 0 Then
                        If Not DispCheckLendRemove() Then

                            LendNgf = True

                        End If
                    ElseIf ret_m30_lossflg > 0 Then
                        If Not DispCheckLendLoss() Then
                            LendNgf = True
                        End If
                    Else
                        If ret_m30_unknownflg > 0 Then
                            If Not DispCheckLendUnknown() Then
                                LendNgf = True
                            End If
                        Else
                            If ret_m30_repairflg > 0 Then
                                If Not DispCheckLendRepair() Then
                                    LendNgf = True
                                End If
                            Else
                                If ret_m30_exhibitionflg > 0 Then
                                    If Not DispCheckLendExhibition() Then
                                        LendNgf = True
                                    End If
                                End If
                            End If
                        End If

                    End If
                    If Not LendNgf Then

                        ' A stopped copy is lent only when ret_media_m17_temporary_max(0) is
                        ' greater than 0; otherwise DispLendStopflg is shown.
                        If ret_m30_stopflg > 0 Then
                            '貸出停止資料の場合
                            If ret_media_m17_temporary_max(0) > 0 Then
                                Call JobLend_BookBarcode2(SQL_Con, m30_code)
                            Else
                                Call DispLendStopflg()
                            End If
                        Else
                            Call JobLend_BookBarcode2(SQL_Con, m30_code)
                        End If

                    End If
                ElseIf JboxV5R2_Lib9_m22.GetUserData_WithBar(SQL_Con, m30_code) Then
                    ' The code belongs to a borrower, so the screen returns to borrower mode and
                    ' the loop in i_m22_code_keyPress_2 runs the same text again as a borrower
                    ' scan.
                    ReadMode = 0
                    BookLoop = True
                Else
                    MsgBox("この資料コードは利用されていません。", MsgBoxStyle.OkOnly, "資料コード")

                    ' Puts the borrower saved before the lookups back, so the screen keeps the
                    ' current borrower.
                    ret_m22_code = uid
                End If
            Catch ex As Exception
                ' The error is logged and the user is asked to repeat the same lend; the
                ' connection is still closed below.
                Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)

                MessageBox.Show("貸出処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ貸出」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try
            Call SqlLog.SQL_Con_Close(SQL_Con)
            Call SqlLog.SQL_Con_Dispose(SQL_Con)
        Catch ex As Exception
            '再送受信必要

            Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)

            MessageBox.Show("貸出処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ貸出」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region "利用者処理ルーチン"

    '利用者情報確認処理
    Public Sub Lend_JobLend()
        ' Switches to book mode: the search button is hidden and the scan box widened from 168 to
        ' 304 pixels; Reset_JobLend reverses both.
        ReadMode = 1
        Bt_SearchUser.Visible = False


        i_m22_code.Size = New Size(304, 22)

        d_msg.Text = "本のバーコードを読み取らせてください"
    End Sub

    ''' <summary>
    ''' Returns the screen to borrower mode, hides the held-reservation panel and clears the
    ''' borrower details. The list is cleared and redrawn from 0, and with ListLogN at 0 every row
    ''' is hidden.
    ''' </summary>
    Public Sub Reset_JobLend()
        '貸出処理初期値設定
        ReadMode = 0
        Call pnl_torioki_init()

        Call Setup_UserSearchBotton()

        i_m22_code.Size = New Size(168, 22)
        d_MediaLendBase.Visible = False
        d_MediaLend.Text = ""
        d_lend_sum.Text = ""

        d_msg.Text = "利用する人のバーコードを読みとらせてください"

        l_m22_code.Text = ""
        l_m22_name.Text = ""

        Call ClearListData()
        DispLendTodayList2(0)
    End Sub

    '利用者情報設定
    Public Sub Set_m22_code_JobLend(ByVal m22_code As String)
        Call JobLend_UserBarcode(m22_code, True)
    End Sub

    ''' <summary>
    ''' Returns -1 when the code matches no borrower and changes nothing on screen. Otherwise it
    ''' shows the borrower, reloads limits and counts, and returns the result of
    ''' CheckLendOutofLimit. The stored borrower code is written back through the ByRef m22_code.
    ''' </summary>
    Private Function JobLend_UserBarcode2(ByRef SQL_Con As SqlClient.SqlConnection, ByRef m22_code As String) As Integer
        Dim DispMode As Integer = -1
        If JboxV5R2_Lib9_m22.GetUserData_WithBar(SQL_Con, m22_code) Then
            m22_code = ret_m22_code
            l_m22_code.Text = ret_m22_code

            ' The font shrinks as the name gets longer: up to 8 characters uses 24pt, 9–11 uses
            ' 18pt, 12–15 uses 14pt, and longer names 12pt. For example, a 10-character name gets
            ' 18pt. Charset 128 is the GDI Shift-JIS charset.
            If ret_m22_name.Length <= 8 Then
                l_m22_name.Font = New Font("ＭＳ ゴシック", 24, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            ElseIf ret_m22_name.Length <= 11 Then
                l_m22_name.Font = New Font("ＭＳ ゴシック", 18, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            ElseIf ret_m22_name.Length <= 15 Then
                l_m22_name.Font = New Font("ＭＳ ゴシック", 14, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            Else
                l_m22_name.Font = New Font("ＭＳ ゴシック", 12, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
            End If

            l_m22_name.Text = ret_m22_name

            ' The order matters: limits first, then the borrower's lend counts, then the display,
            ' which subtracts the count from the limit.
            Call GetLendLimit(SQL_Con, Date.Today, ret_m22_m14_code)
            Call CheckUserLend(SQL_Con, m22_code)
            Call JobLend_UserBarcode_dispNow()
            DispMode = CheckLendOutofLimit()

        End If
        Return DispMode
    End Function

    ''' <summary>
    ''' Shows the lend totals and the number still available. For example, a limit of 10 with 3 lent
    ''' shows 7.
    ''' </summary>
    Private Sub JobLend_UserBarcode_dispNow()
        Call Sys200_Lib.Disp_UserLendCount(ret_d01_media_1_count, ret_d01_media_1_count_month, ret_d01_media_1_count_all, Me.d_lend_sum, ret_m14_sumflg, m18_counter11)
        Call Disp_UserLendable(ret_d01_media_1_limit - ret_d01_media_1_count, Me.d_MediaLendBase, Me.d_MediaLend)
    End Sub
    '利用者バーコード読み込み確認
    Private Sub JobLend_UserBarcode(ByRef m22_code As String, ByVal DispFlag As Boolean)
        ' Loads a borrower. With DispFlag False it only refreshes the borrower details and counts,
        ' which is how the row buttons use it. With True it also decides whether lending is
        ' allowed, fills the list, shows held reservations, and moves to book mode when allowed.
        Dim DispMode As Integer
        Dim LendableN As Integer
        Dim ReserveKeep As Boolean = False

        ' Empty input, after conversion to half-width, does nothing and leaves LendOk unchanged.
        m22_code = CvIMEv1.StrToHankaku(m22_code)

        If m22_code.Length > 0 Then
            LendOk = False


            Try

                Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
                SqlLog.SQL_Con_Open(SQL_Con)


                Try

                    DispMode = JobLend_UserBarcode2(SQL_Con, m22_code)
                    ' Derived from the values that JobLend_UserBarcode2 has just reloaded.
                    LendableN = ret_d01_media_1_limit - ret_d01_media_1_count
                    If DispFlag Then
                        ReserveKeep = JboxV5R2_Lib3.CheckReserveBookKeep_m22(SQL_Con, ret_m22_code, "")
                        ' 0 allows lending outright. For 1 and 2, the result of
                        ' DispCheckLendOutofLimit decides. Any other value, including the -1 for
                        ' an unknown code, shows the not-in-use message and clears the borrower
                        ' display.
                        Select Case DispMode
                            Case 0
                                LendOk = True
                                Call DispCheckLendOutofLimit(0, LendableN, d_MediaLendBase, d_MediaLend)
                                d_MediaLendBase.Visible = True
                            Case 1
                                LendOk = DispCheckLendOutofLimit(1, LendableN, d_MediaLendBase, d_MediaLend)
                                d_MediaLendBase.Visible = True
                            Case 2
                                LendOk = DispCheckLendOutofLimit(2, LendableN, d_MediaLendBase, d_MediaLend)
                                d_MediaLendBase.Visible = True
                            Case Else
                                MsgBox("この利用者コードは利用されていません。", MsgBoxStyle.OkOnly, "利用者コード")
                                l_m22_code.Text = ""
                                l_m22_name.Text = ""
                                d_MediaLendBase.Visible = False
                                d_MediaLend.Text = ""
                                d_lend_sum.Text = ""
                        End Select

                        ' The list is filled for any borrower found, even one who may not borrow,
                        ' and the view scrolls back to the top.
                        If DispMode >= 0 Then
                            Call DispLendTodayList(SQL_Con, ret_m22_code, Today.Date)
                            Me.VScrollBarData.Value = 0
                            Call DispLendTodayList2(0)
                        End If


                        ' Counts are reloaded from l_m22_code.Text, which JobLend_UserBarcode2 set
                        ' to the stored borrower code.
                        If LendOk Then
                            Call GetLendLimit(SQL_Con, Date.Today, ret_m22_m14_code)
                            Call CheckUserLend(SQL_Con, l_m22_code.Text)
                        End If

                        ' ret_d03_code_list_n is passed to DispReserveBookKeep for the
                        ' held-reservation message.
                        If ReserveKeep Then
                            Call DispReserveBookKeep(ret_m22_name, ret_d03_code_list_n)
                        End If

                        ' pnl_torioki_setup reads JboxV5R2_Lib3's keep count and list, so it
                        ' runs after CheckReserveBookKeep_m22 above.
                        If ReserveKeep Then
                            Call pnl_torioki_init()
                            Call pnl_torioki_setup()
                        End If

                        ' The mode switch comes last, so book mode starts only after the list and
                        ' panels are up to date.
                        If LendOk Then
                            Call Lend_JobLend()
                        End If


                    End If


                Catch ex As Exception
                    '再送受信必要

                    Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)

                    MessageBox.Show("貸出処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ貸出」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                ' Runs after the inner Try even when the inner block failed; the outer Catch
                ' covers failures to open or close the connection.
                Call SqlLog.SQL_Con_Close(SQL_Con)
                Call SqlLog.SQL_Con_Dispose(SQL_Con)
            Catch ex As Exception
                '再送受信必要

                Call ErrorLogWrite(ex.Message, ex.Source, ex.StackTrace)

                MessageBox.Show("貸出処理中に通信エラーが発生しました。" & vbCrLf & "もう一度「同じ貸出」を行なってください。", "通信エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub
#End Region

    ''' <summary>
    ''' A scanner ends each code with Enter. The box is emptied before the code is handled, and
    ''' Handled stops the Enter key from being processed further; an empty Enter is ignored.
    ''' </summary>
    Private Sub i_m22_code_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m22_code.KeyPress

        Dim i_m22_code_Text As String

        If ex.KeyChar = vbCr Then

            i_m22_code_Text = i_m22_code.Text

            'エディットボックス初期化
            i_m22_code.Text = ""

            ex.Handled = True

            ' The scan sound plays before processing, so it is heard even if processing then shows
            ' a dialog.
            If i_m22_code_Text.Length > 0 Then
                If Sound_In.Length > 3 Then
                    PlaySound(Sound_ph & Sound_In, 0, SND_ASYNC)
                End If

                'バーコード処理判定
                i_m22_code_keyPress_2(i_m22_code_Text)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles one scanned code: strips the start and stop characters, acts on function codes, and
    ''' otherwise sends the text to the borrower or book handler according to ReadMode.
    ''' </summary>
    Private Sub i_m22_code_keyPress_2(ByVal i_m22_code_Text As String)

        Dim bac As String = "", SqlData As String = ""

        'バーコードの前後の記号を除去

        i_m22_code_Text = CvIMEv1.StrToHankaku(i_m22_code_Text)

        ' A surrounding character is stripped only when both the first and the last are one of A–D
        ' (either case) and the text is longer than 2. For example, "A123456B" becomes "123456",
        ' while "A123456" is kept as it is.
        If i_m22_code_Text.Length > 2 Then
            If InStr("ABCDabcd", Strings.Left(i_m22_code_Text, 1)) > 0 Then
                If InStr("ABCDabcd", Strings.Right(i_m22_code_Text, 1)) > 0 Then
                    i_m22_code_Text = Mid(i_m22_code_Text, 2, (i_m22_code_Text.Length - 2))
                End If
            End If
        End If

        '機能バーコード処理
        If i_m22_code_Text = "0100" Then
            ' Function codes are compared after stripping: "0100" goes to the return screen and
            ' "1000" to ToFrm4, while "0001", "0010", "1100" and "1010" only clear the box; any
            ' other text is handled as a scan.
            i_m22_code.Text = ""
            Call ToFrm2()
        ElseIf i_m22_code_Text = "0001" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code_Text = "0010" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code_Text = "1000" Then
            i_m22_code.Text = ""
            Call ToFrm4()
        ElseIf i_m22_code_Text = "1100" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code_Text = "1010" Then
            i_m22_code.Text = ""

        Else
            '処理開始
            BookLoop = True

            ' Normally runs once. A second pass happens only when JobLend_BookBarcode finds a
            ' borrower code in book mode and sets BookLoop, and that pass, in mode 0, cannot set
            ' BookLoop again, so the loop ends.
            While BookLoop
                Call pnl_torioki_init()
                BookLoop = False

                If ReadMode = 0 Then
                    'バーコード入力処理:利用者
                    Call JobLend_UserBarcode(i_m22_code_Text, True)

                    ' ReadMode is still 0 when the borrower was not accepted, so the borrower
                    ' prompt is shown again.
                    If ReadMode = 0 Then
                        Me.d_msg.Text = "利用する人のバーコードを読みとらせてください"
                    End If

                ElseIf ReadMode = 1 Then
                    'バーコード入力処理:本

                    bac = i_m22_code_Text
                    ' When cal_Zousyono returns True, its SqlData result replaces the scanned
                    ' text; otherwise the text is used as it is.
                    If JboxV5R2_Lib.cal_Zousyono(bac, SqlData, True) Then
                        i_m22_code_Text = SqlData
                    End If

                    Call JobLend_BookBarcode(i_m22_code_Text)
                End If

                ' Focus is restored on each pass, since dialogs shown during processing may take
                ' it.
                i_m22_code.Focus()
            End While
            i_m22_code.Text = ""

        End If

    End Sub

#Region "貸出リスト処理"

    '貸出リスト表示メイン処理
    Private Sub DispLendTodayList(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String, ByVal dispDay As Date)
        ' Reloads the borrower's open lends (valid, no return record) with the newest lend first,
        ' and ties are broken by the higher lend code. The LEFT JOIN keeps lends whose title is
        ' missing, giving an empty name and title code -1.
        Call ClearListData()

        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader
        Dim SqlText As String

        'データ取得
        SqlText = "SELECT d01_code,d01_m30_code,d01_m15_code,ISNULL(j23_rname,''),d01_lendday,d01_planday,d01_extension,d01_delayday,ISNULL(j23_code,-1) FROM d01_lend LEFT JOIN j23_book1 ON d01_j23_code=j23_code WHERE d01_valid=0 AND d01_m22_code=@m22_code AND d01_d02_code<=0" & " ORDER BY d01_lendday DESC,d01_code DESC"
        ' The borrower code is a parameter; the reader loop that follows reads every row but
        ' stores only the first ListLogMax.
        SQL_Com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
        SQL_Com.Parameters.Add(New SqlClient.SqlParameter("@m22_code", m22_code & ""))
        SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_Com)
        ListLogN = 0
        While SqlLog.SQL_Con_rdrRead(SQL_dtr)
            ' Rows beyond ListLogMax are read and discarded, so ListLogN never goes above
            ' ListLogMax.
            If ListLogN < ListLogMax Then
                LlD00(ListLogN) = SQL_dtr.GetSqlInt64(0).Value
                LlD01(ListLogN) = SQL_dtr.GetSqlInt32(8).Value
                LlD02(ListLogN) = SQL_dtr.GetSqlString(1).Value
                LlD03(ListLogN) = SQL_dtr.GetSqlInt16(2).Value
                LlD04(ListLogN) = SQL_dtr.GetSqlString(3).Value
                ' Column 5 (planned day) becomes the due date, and column 7 (delay day) the
                ' long-overdue limit, both formatted as yyyy/MM/dd; column 4, the lend day, is
                ' used only for ordering.
                LlD05(ListLogN) = SQL_dtr.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")
                LlD06(ListLogN) = SQL_dtr.GetSqlInt16(6).Value
                LlD07(ListLogN) = SQL_dtr.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
                ListLogN += 1
            End If
        End While
        Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
        Call SQL_Com.Dispose()

        'スクロールバー用に最大・最小を設定
        If ListLogN > ListDispMax Then
            ' WinForms limits Value to Maximum - LargeChange + 1, so the highest reachable value
            ' is ListLogN - ListDispMax. For example, 12 rows give Maximum 11 and a top index of
            ' at most 4, showing records 4 to 11.
            Me.VScrollBarData.Maximum = ListLogN - 1
            Me.VScrollBarData.LargeChange = ListDispMax
            Me.VScrollBarData.Enabled = True
        Else
            Me.VScrollBarData.Enabled = False
        End If

    End Sub

    '貸出リスト表示の描画処理
    Private Sub DispLendTodayList2(ByVal ListStart As Integer)
        Dim LineCol As Color
        Dim X1, X2 As Integer


        ' Stores the requested top index, clamped to the range 0 to ListLogN - ListDispMax. For
        ' example, 12 rows and a request of 6 gives 4, and with 5 rows the negative bound becomes
        ' 0.
        LendTodayListStart = ListStart
        If LendTodayListStart > ListLogN - ListDispMax Then
            LendTodayListStart = ListLogN - ListDispMax
        End If
        If LendTodayListStart < 0 Then
            LendTodayListStart = 0
        End If


        For X1 = 1 To ListDispMax

            ' Screen row X1 shows record X2; records from ListLogN on are blank, and their buttons
            ' are disabled and hidden.
            X2 = LendTodayListStart + X1 - 1
            ' The stripe colour depends on the record index, not the screen row, so each record
            ' keeps its colour while scrolling.
            LineCol = LblBkClr(((X2 + 1) Mod 2))

            LbD02(X1).BackColor = LineCol
            LbD03(X1).BackColor = LineCol
            LbD04(X1).BackColor = LineCol
            LbD05(X1).BackColor = LineCol
            LbD06(X1).BackColor = LineCol
            LbD07(X1).BackColor = LineCol


            If X2 < ListLogN Then


                '取消ボタン
                If m18_counter05 = 0 Then
                    ' The buttons are touched only under the same m18_counter checks used when
                    ' they were created, so elements never created are never reached.
                    BtD01(X1).Enabled = True
                    BtD01(X1).Visible = True   '表示データが有るときは、操作可能
                End If

                '強制返却ボタン
                If m18_counter03 = 0 Then
                    BtD02(X1).Enabled = True
                    BtD02(X1).Visible = True   '表示データが有るときは、操作可能
                End If

                '紛失ボタン
                If m18_counter04 = 0 Then
                    BtD03(X1).Enabled = True
                    BtD03(X1).Visible = True   '表示データが有るときは、操作可能
                End If

                'ラベル関連

                LbD02(X1).Visible = True

                LbD02(X1).Text = LlD02(X2)
                LbD03(X1).Visible = True

                ' The type column shows an image from Sys200.ItemImage, selected by the stored
                ' LlD03 value, instead of text.
                LbD03(X1).Image = Sys200.ItemImage(LlD03(X2))
                LbD04(X1).Visible = True

                LbD04(X1).Text = LlD04(X2)
                LbD05(X1).Visible = True

                LbD05(X1).Text = LlD05(X2)
                LbD06(X1).Visible = True

                LbD06(X1).Text = LlD06(X2).ToString
                LbD07(X1).Visible = True

                LbD07(X1).Text = LlD07(X2)
                LbDBk(X1).Visible = True

            Else

                '取消ボタン
                If m18_counter05 = 0 Then
                    BtD01(X1).Enabled = False
                    BtD01(X1).Visible = False    '表示データが無いときは、操作不能
                End If
                '強制返却ボタン
                If m18_counter03 = 0 Then
                    BtD02(X1).Enabled = False
                    BtD02(X1).Visible = False    '表示データが無いときは、操作不能
                End If

                '紛失ボタン
                If m18_counter04 = 0 Then
                    BtD03(X1).Enabled = False
                    BtD03(X1).Visible = False    '表示データが無いときは、操作不能
                End If

                'ラベル関連
                LbD02(X1).Visible = False

                LbD02(X1).Text = ""
                LbD03(X1).Visible = False
                LbD03(X1).Image = Nothing
                LbD04(X1).Visible = False

                LbD04(X1).Text = ""
                LbD05(X1).Visible = False

                LbD05(X1).Text = ""
                LbD06(X1).Visible = False

                LbD06(X1).Text = ""
                LbD07(X1).Visible = False

                LbD07(X1).Text = ""
                LbDBk(X1).Visible = False
            End If

        Next X1

    End Sub


    '貸出リストのスクロールバー操作時の処理
    Dim ScrlBar_Active As Boolean = False   '二重実行防止フラグ
    ''' <summary>
    ''' Redraws the list only when a scroll ends. ScrlBar_Active prevents the handler from running
    ''' again while it is already running.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBarData.Scroll

        '二重実行防止
        If ScrlBar_Active Then
            Exit Sub
        End If
        ScrlBar_Active = True

        ' The other scroll types fall through with no action, so the rows do not move while the
        ' thumb is being dragged.
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                DispLendTodayList2(VScrollBarData.Value) '表示データをスクロールバーに合わせて動かす

        End Select

        ScrlBar_Active = False
    End Sub

#End Region

#Region "処理ルーチン"

    'ファンクションキー押下検出処理
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Function keys work only while the parent's CurMd is 2. F1 goes to the return screen, F2
        ' only clears the box, F3 goes to ToFrm4, and F12 closes the parent.
        If PrFrm.CurMd = 2 Then
            If keyData = Keys.F1 Then
                i_m22_code.Text = "" 'エディットボックス初期化
                ToFrm2()

                ' Exit Function returns False, so F1 to F3 still pass on to normal key handling;
                ' only F12 reports the key as handled.
                Exit Function
            ElseIf keyData = Keys.F2 Then
                i_m22_code.Text = "" 'エディットボックス初期化

                Exit Function
            ElseIf keyData = Keys.F3 Then
                i_m22_code.Text = "" 'エディットボックス初期化
                Call ToFrm4()

                Exit Function
            ElseIf keyData = Keys.F12 Then
                Call PrFrm.Dispose()

                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Lists the titles of held reservations from the keep count and list that
    ''' CheckReserveBookKeep_m22 left in JboxV5R2_Lib3. The first four titles found fill the four
    ''' labels, and a fifth makes lb_torioki_other visible.
    ''' </summary>
    Private Sub pnl_torioki_setup()

        Dim SQL_com As SqlClient.SqlCommand
        Dim SQL_dtr As SqlClient.SqlDataReader

        Dim cnt As Integer
        Dim book_cnt As Integer = 0
        Dim mediar As String
        Dim SqlText As String

        Try

            Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SqlLog.SQL_Con_Open(SQL_Con)

            Try

                ' The loop runs d03_code_keep_n times; titles missing from j23_book1 are skipped
                ' without being counted.
                For cnt = 0 To JboxV5R2_Lib3.d03_code_keep_n - 1

                    SqlText = "SELECT j23_rname FROM j23_book1 WHERE j23_code=" & JboxV5R2_Lib3.w_j23_code_keep(cnt).ToString
                    SQL_com = SqlLog.SQL_Con_NewSqlCommand(SqlText, SQL_Con)
                    SQL_dtr = SqlLog.SQL_Con_ExecuteReader(SQL_com)
                    If SqlLog.SQL_Con_rdrRead(SQL_dtr) Then

                        mediar = SQL_dtr.GetSqlString(0).Value
                        book_cnt = book_cnt + 1


                        If book_cnt = 1 Then
                            lb_torioki1.Text = mediar
                        ElseIf book_cnt = 2 Then
                            lb_torioki2.Text = mediar
                        ElseIf book_cnt = 3 Then
                            lb_torioki3.Text = mediar
                        ElseIf book_cnt = 4 Then
                            lb_torioki4.Text = mediar
                        ElseIf book_cnt = 5 Then
                            lb_torioki_other.Visible = True
                        End If
                    End If

                    Call SqlLog.SQL_Con_rdrClose(SQL_dtr)
                    Call SQL_com.Dispose()
                Next

                Call SqlLog.SQL_Con_Close(SQL_Con)
                Call SqlLog.SQL_Con_Dispose(SQL_Con)

            Catch ex As Exception
            End Try


        Catch ex As Exception
        End Try

        ' Errors above are swallowed, so the panel appears only if at least one title was actually
        ' found.
        If book_cnt > 0 Then
            pnl_torioki.Visible = True
            pnl_torioki.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Clears the four title labels, hides the "other" marker and hides the panel; it runs before
    ''' each scan and on reset.
    ''' </summary>
    Private Sub pnl_torioki_init()
        lb_torioki1.Text = ""
        lb_torioki2.Text = ""
        lb_torioki3.Text = ""
        lb_torioki4.Text = ""
        lb_torioki_other.Visible = False

        pnl_torioki.Visible = False
    End Sub

    ''' <summary>
    ''' Only hides the panel; the labels keep their text until the next pnl_torioki_init.
    ''' </summary>
    Private Sub bt_torioki_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_torioki_close.Click
        pnl_torioki.Visible = False
    End Sub

#End Region

#Region " 環境設定バージョン確認機能 "

    ''' <summary>
    ''' On load, adds the control returned by DebugVerDisp to this screen.
    ''' </summary>
    Private Sub Sys200_03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub

#End Region

End Class

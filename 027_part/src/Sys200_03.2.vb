' Runs the lending counter screen of a library desk. A scanned code is first read as a user card;
' once lending is allowed, each later scan is read as a material and is lent, extended or refused
' after a chain of confirmation dialogs. Results pass between helpers through shared ret_* values,
' so the calls must keep this order: load the user, load the limits, count the loans, then
' display. The user's open loans are read into parallel arrays and shown eight at a time in label
' rows built at runtime, with row buttons that cancel, force-return or mark a loan lost and then
' reload everything. ReadMode and BookLoop drive the scan loop, and CurMd on the parent form
' routes F-key and button navigation to the sibling screens.
Imports System.Data.SqlClient

Public Class Sys200_03
    Inherits System.Windows.Forms.UserControl

    'フォーム---------------------------------
    'フォーム別例外対策
    Private PrFrm As Sys200 = Nothing        '前面フォーム

    ''' <summary>
    ''' Sibling screens stored by SetFrms. ToFrm2, ToFrm3 and ToFrm4 call into them, so SetFrms must
    ''' run before any navigation key or button is used. Frm3 is typed as this same class.
    ''' </summary>
    Private Frm2 As Sys200_02 = Nothing         'フォーム２
    Private Frm3 As Sys200_03 = Nothing         'フォーム３
    Private Frm4 As Sys200_04 = Nothing         'フォーム４

    ''' <summary>
    ''' Read from the database by Init2 through SystemVarStruct.Read_m18_authoperate_int16 for the
    ''' current menu_m18_code.
    ''' </summary>
    Private m18_counter35 As Integer = 0  'カスタマイズ設定

    ''' <summary>
    ''' Init2 sets this to 0 before its Select Case. The value 1 selects the alternate title images
    ''' and shifts the list panel, the bt02 to bt04 buttons and the lendable message.
    ''' </summary>
    Private Title_type As Integer = 0   'タイトルタイプ:0=標準。1=配置、文字などが異なるバージョン。

    Private IconImg As New Sys200_PopupImg        'フォーム内で使うアイコン集
    '-----------------------------------------

    'リストログ
    Friend Const ListLogMax = 1000
    ''' <summary>
    ''' Parallel arrays indexed by record position 0 to ListLogN-1, filled by DispLendTodayList from
    ''' one query row each. LlD00 is the loan code (d01_code) that the row buttons act on, LlD01 the
    ''' title code, LlD02 the material code, LlD03 the media type shown as an icon, LlD04 the title,
    ''' LlD05 the planned return date, LlD06 the extension count and LlD07 the d01_delayday date.
    ''' </summary>
    Friend LlD00(ListLogMax) As Long  'ダミーリスト１
    Friend LlD01(ListLogMax) As Integer  'ダミーリスト２
    Friend LlD02(ListLogMax) As String  'ダミーリスト２
    Friend LlD03(ListLogMax) As Integer  'ダミーリスト２
    Friend LlD04(ListLogMax) As String  'ダミーリスト２
    Friend LlD05(ListLogMax) As String  'ダミーリスト２
    Friend LlD06(ListLogMax) As Integer  'ダミーリスト２
    Friend LlD07(ListLogMax) As String  'ダミーリスト２
    ''' <summary>
    ''' Count of valid entries in the LlD arrays. DispLendTodayList stops storing at ListLogMax, so
    ''' the count stays at 1000 or below.
    ''' </summary>
    Friend ListLogN As Integer      'リストログ数

    'リスト表示
    Friend Const ListDispMax = 8    'リスト最大表示行数
    ''' <summary>
    ''' Per-screen-row controls built by InitPnlList. Only slots 1 to ListDispMax are used, and slot
    ''' 0 stays Nothing. BtD01 to BtD03 are created only when their column's m18_counter flag is 0,
    ''' and DispLendTodayList2 guards each access with the same flag.
    ''' </summary>
    Dim BtD01(ListDispMax) As System.Windows.Forms.Label
    Dim BtD02(ListDispMax) As System.Windows.Forms.Label
    Dim BtD03(ListDispMax) As System.Windows.Forms.Label
    Dim LbD02(ListDispMax) As System.Windows.Forms.Label
    Dim LbD03(ListDispMax) As System.Windows.Forms.Label
    Dim LbD04(ListDispMax) As System.Windows.Forms.Label
    Dim LbD05(ListDispMax) As System.Windows.Forms.Label
    Dim LbD06(ListDispMax) As System.Windows.Forms.Label
    Dim LbD07(ListDispMax) As System.Windows.Forms.Label
    ''' <summary>
    ''' Full-width label placed behind each row, shown and hidden together with the row.
    ''' </summary>
    Dim LbDBk(ListDispMax) As System.Windows.Forms.Label
    ''' <summary>
    ''' The two stripe colours, copied from LblBk1 and LblBk2. The first record uses entry 1, the
    ''' second uses entry 0, and so on, by (index + 1) Mod 2.
    ''' </summary>
    Dim LblBkClr(1) As Color

    '動的部品
    Dim Sys200_TitleDt As New Sys200_TitleData    'フォーム内で使うアイコンとイメージの集まり
    '-----------------------------------------

    ''' <summary>
    ''' フォーム間を移動する処理
    ''' </summary>
    ''' <param name="Fr2">フォーム２</param>
    ''' <param name="Fr3">フォーム３</param>
    ''' <param name="Fr4">フォーム４</param>
    ''' <remarks></remarks>
    Public Sub SetFrms(ByRef Fr2 As Sys200_02, ByRef Fr3 As Sys200_03, ByRef Fr4 As Sys200_04)
        ' ToFrm2, ToFrm3 and ToFrm4 dereference these fields without checking them, so this must
        ' be called before navigation.
        Me.Frm2 = Fr2
        Me.Frm3 = Fr3
        Me.Frm4 = Fr4
    End Sub

    ''' <summary>
    ''' リストログを全てクリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearListData()
        ' ListLogN is reset so DispLendTodayList2 treats every row as empty. The loop covers 0 to
        ' ListLogMax inclusive, which is all 1001 slots of each array.
        Dim i As Integer
        ListLogN = 0
        For i = 0 To ListLogMax
            LlD00(i) = 0
            LlD02(i) = ""
            LlD03(i) = 0
            LlD04(i) = ""
            LlD05(i) = ""
            LlD06(i) = 0
            LlD07(i) = ""
        Next i
    End Sub

    ''' <summary>
    ''' Blanks the user labels and every row's texts. The rows must already exist from InitPnlList,
    ''' because the row arrays hold Nothing before it runs.
    ''' </summary>
    Private Sub FormInit()
        i_m22_code.Text = ""
        l_m22_code.Text = ""
        l_m22_name.Text = ""
        d_MediaLend.Text = ""
        d_lend_sum.Text = ""

        Dim i As Integer
        For i = 1 To ListDispMax
            BtD01(i).Text = ""
            BtD02(i).Text = ""
            BtD03(i).Text = ""
            LbD02(i).Text = ""
            LbD03(i).Text = ""
            LbD04(i).Text = ""
            LbD05(i).Text = ""
            LbD06(i).Text = ""
            LbD07(i).Text = ""
            LbDBk(i).Text = ""
        Next
    End Sub

    ''' <summary>
    ''' Lays out the loan list. The header row is placed left to right, skipping any button column
    ''' whose m18_counter flag is non-zero. The title column stretches to take the leftover width.
    ''' Then ListDispMax rows of labels are created under the header positions and added to PnlData,
    ''' starting hidden and disabled until DispLendTodayList2 fills them.
    ''' </summary>
    Private Sub InitPnlList()
        Dim i As Integer
        Dim lrow As Integer
        Dim lcol As Integer
        Dim clr As System.Drawing.Color
        Dim BtWk As Windows.Forms.Label
        Dim LbWk As Windows.Forms.Label
        Dim LinePosX As Integer
        ' Leaves room for the scrollbar plus a 3-pixel margin inside PnlList.
        PnlData.Width = PnlList.Width - VScrollBarData.Width - 3
        LinePosX = 0
        ' LinePosX sums the widths of the button columns that will be shown, each plus a 1-pixel
        ' gap.
        If m18_counter05 = 0 Then LinePosX += BtT01.Width + 1
        If m18_counter03 = 0 Then LinePosX += BtT02.Width + 1
        If m18_counter04 = 0 Then LinePosX += BtT03.Width + 1

        ' The title column gets whatever width remains. For example, a 600-wide panel with three
        ' 30-wide buttons (93 with gaps) and five 60-wide columns (305 with gaps) leaves 600 - 93
        ' - 305 = 202.
        LbT04.Width = PnlData.Width - LinePosX - _
                    (LbT02.Width + 1) - (LbT03.Width + 1) - _
                    (LbT05.Width + 1) - (LbT06.Width + 1) - (LbT07.Width + 1)

        ' lrow carries the x coordinate and lcol the y coordinate while the columns are placed.
        lrow = 1
        lcol = 1
        i = 1
        ' BtT01 is positioned even when its column is hidden, because the cancel buttons and the
        ' row background labels take their x from BtT01.Location.X.
        BtT01.Location = New Point(lrow, lcol)           'リスト上部ボタン
        If m18_counter05 = 0 Then
            BtT01.Location = New Point(lrow, lcol)           'リスト上部ボタン
            lrow += BtT01.Width + 1
            BtT01.Visible = True
        End If
        If m18_counter03 = 0 Then
            BtT02.Location = New Point(lrow, lcol)           'リスト上部ボタン
            lrow += BtT02.Width + 1
            BtT02.Visible = True
        End If
        If m18_counter04 = 0 Then
            BtT03.Location = New Point(lrow, lcol)           'リスト上部ボタン
            lrow += BtT03.Width + 1
            BtT03.Visible = True
        End If

        ' Each header label starts right after the previous one with a 1-pixel gap. The row labels
        ' later copy these x positions minus 1.
        LbT02.Location = New Point(lrow, lcol)           'リスト上部タイトル
        lrow += LbT02.Width + 1                              　'次の入力域へ
        LbT03.Location = New Point(lrow, lcol)           'リスト上部タイトル
        lrow += LbT03.Width + 1                              　'次の入力域へ
        LbT04.Location = New Point(lrow, lcol)           'リスト上部タイトル
        lrow += LbT04.Width + 1                              　'次の入力域へ
        LbT05.Location = New Point(lrow, lcol)           'リスト上部タイトル
        lrow += LbT05.Width + 1                              　'次の入力域へ
        LbT06.Location = New Point(lrow, lcol)           'リスト上部タイトル
        lrow += LbT06.Width + 1                              　'次の入力域へ
        LbT07.Location = New Point(lrow, lcol)           'リスト上部タイトル

        ' i is still 1 here, so the data panel starts 2 pixels below the header height; a 24-pixel
        ' header puts it at y = 26.
        lcol = i + BtT01.Height + 1
        PnlData.Location = New Point(1, lcol)        'データー
        ' Each row takes LblBk1.Height plus a 1-pixel gap. With 20-pixel rows the data area is 21
        ' × 8 = 168 high, and PnlList becomes 26 + 168 + 1 = 195.
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax
        PnlList.Height = lcol + (LblBk1.Height + 1) * ListDispMax + 1
        VScrollBarData.Location = New Point(PnlData.Width + 1 + 1, lcol)     'スクロールバー
        VScrollBarData.Height = PnlData.Height                          'スクロールバー高さ
        ' Stays disabled until DispLendTodayList loads more records than fit on screen.
        VScrollBarData.Enabled = False
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor
        For i = 1 To ListDispMax
            ' This is the initial colour by screen row; DispLendTodayList2 recolours the rows by
            ' record index whenever the start position changes.
            clr = LblBkClr(i Mod 2)
            If m18_counter05 = 0 Then
                BtWk = New System.Windows.Forms.Label
                BtWk.Visible = False
                ' The Tag holds the screen row, 1 to ListDispMax. The click handlers add it to
                ' LendTodayListStart to find the record.
                BtWk.Tag = i
                BtWk.Size = Btn_torikeshi.Size
                BtWk.Image = Btn_torikeshi.Image
                BtWk.Enabled = False
                ' Row i sits at y = (row height + 1) × (i - 1), so with 20-pixel rows the third
                ' row starts at 42.
                BtWk.Location = New Point(BtT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                BtD01(i) = BtWk
                PnlData.Controls.Add(BtWk)
                AddHandler BtWk.Click, AddressOf BtD01_Click
            End If
            If m18_counter03 = 0 Then
                BtWk = New System.Windows.Forms.Label
                BtWk.Visible = False
                BtWk.Tag = i
                BtWk.Size = Btn_henkyaku.Size
                BtWk.Image = Btn_henkyaku.Image
                BtWk.Enabled = False
                BtWk.Location = New Point(BtT02.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                BtD02(i) = BtWk
                PnlData.Controls.Add(BtWk)
                AddHandler BtWk.Click, AddressOf BtD02_Click
            End If
            If m18_counter04 = 0 Then
                BtWk = New System.Windows.Forms.Label
                BtWk.Visible = False
                BtWk.Tag = i
                BtWk.Size = Btn_funshitsu.Size
                BtWk.Image = Btn_funshitsu.Image
                BtWk.Enabled = False
                BtWk.Location = New Point(BtT03.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
                BtD03(i) = BtWk
                PnlData.Controls.Add(BtWk)
                AddHandler BtWk.Click, AddressOf BtD03_Click
            End If

            ' Material code column, placed under LbT02.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT02.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbD02(i) = LbWk
            PnlData.Controls.Add(LbWk)

            ' Media type column. DispLendTodayList2 shows an icon here rather than text.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT03.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbD03(i) = LbWk
            PnlData.Controls.Add(LbWk)

            ' Title column, as wide as the stretched LbT04 header, drawn in LblBk1's font.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT04.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT04.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbWk.Font = LblBk1.Font
            LbD04(i) = LbWk
            PnlData.Controls.Add(LbWk)

            ' Planned return date column, centred.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT05.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT05.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.TopCenter
            LbD05(i) = LbWk
            PnlData.Controls.Add(LbWk)

            ' Extension count column, right-aligned.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT06.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT06.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.TopRight
            LbD06(i) = LbWk
            PnlData.Controls.Add(LbWk)

            ' Column for the d01_delayday date, centred.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = clr
            LbWk.Size = New Size(LbT07.Width, LblBk1.Height)                'サイズとサイズサイズ
            LbWk.Location = New Point(LbT07.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.TopCenter
            LbD07(i) = LbWk
            PnlData.Controls.Add(LbWk)


            ' Background label spanning the whole data width and one pixel taller than a row, so
            ' it also covers the gap line. It starts at BtT01.Location.X - 1, which is 0.
            LbWk = New System.Windows.Forms.Label
            LbWk.Visible = False
            LbWk.BackColor = PnlList.BackColor
            LbWk.Size = New Size(PnlData.Width, LblBk1.Height + 1)                'サイズとサイズサイズ
            LbWk.Location = New Point(BtT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))    'ロケーション
            LbDBk(i) = LbWk
            PnlData.Controls.Add(LbWk)

        Next i
    End Sub
    ''' <summary>
    ''' BtD01,BtD02,BtD03クリック後の再表示処理
    ''' </summary>
    ''' <param name="SQL_Con">SQL_Con</param>
    ''' <param name="m22_code">利用者コード</param>
    ''' <remarks></remarks>
    Private Sub BtD0X_RedispList(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, ByVal m22_code As String)
        ' Reloads the user's loan counts and limits, redisplays the counts from those shared
        ' values, and reloads the list. It then redraws from the current LendTodayListStart, so
        ' the view keeps its scroll position, clamped if fewer records remain. GetLendLimit uses
        ' ret_m22_m14_code from the user loaded earlier.
        CheckUserLend(SQL_Con, m22_code)
        GetLendLimit(SQL_Con, Today, ret_m22_m14_code)
        Me.JobLend_UserBarcode_dispNow()
        Me.DispLendTodayList(SQL_Con, m22_code, Today.Date)                             '一覧を再表示
        Me.DispLendTodayList2(Me.LendTodayListStart)                                            '一覧を再表示

    End Sub


    '利用者検索ボタンの表示状態をセットアップ。
    Private Sub Setup_UserSearchBotton()
        '検索ボタンは、複数の場合のみ表示。
        If SystemVarStruct.LoginUserFlag.Counter(1) = 0 Then
            Bt_SearchUser.Visible = True
        Else
            Bt_SearchUser.Visible = False
        End If

        'フォーカスの設定
        i_m22_code.Focus()
    End Sub

    '内部処理：別なフォームに遷移して、本フォームがタスクバーにあるとき。前面に呼び出し、受付中にフォーカスを設定する
    Public Sub FocusMe()
        ' Raises this control above its siblings in the parent and returns the caret to the scan
        ' box.
        Me.BringToFront()
        i_m22_code.Focus()
    End Sub

    '初期化
    Private Sub Init2(ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' A short-lived connection is opened only to read m18_counter35; each later database step
        ' opens its own.
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)           'SQLデータベース接続クラス
        SQL_Con.Open()
        m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter35")
        SQL_Con.Close()
        SQL_Con.Dispose()

        Title_type = 0
        Select Case Title_type
            Case 1
                TitleBar_Sys200_03.Image = Sys200_TitleDt.TitleBar_Sys200_03_B.Image
                l_special_lend_message.Image = Sys200_TitleDt.TitleBar_Sys200_03_B_tb1.Image
                l_special_lend_message.Location = New Point(278, 8)
                ' Alternate layout: the list moves up 32 pixels, and bt02, bt03 and bt04 each move
                ' up 16 and right by 0, 12 and 24 pixels respectively.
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

        '取置本
        Dim sz As System.Drawing.Size
        ' The inner panel is inset 2 pixels on every side, so a 300×200 pnl_torioki gives a
        ' 296×196 pn_torioki at (2,2). The outer panel stays hidden until pnl_torioki_setup finds
        ' reserved titles.
        pn_torioki.Location = New Point(2, 2)
        sz = New Size(pnl_torioki.Width - 4, pnl_torioki.Height - 4)
        pn_torioki.Size = sz
        pnl_torioki.Visible = False

        '★　貸出制限表示
        If ModeLendable = 0 Then
            ' Message chosen from both modes. Both 0 shows nothing; only ModeLibOpen non-zero
            ' shows the closed-day notice; only ModeLendable non-zero shows the no-lending notice;
            ' both non-zero shows the combined text.
            If ModeLibOpen = 0 Then
                Me.l_lendable_message.Text = ""
            Else
                Me.l_lendable_message.Text = "【本日は休館日です】"
            End If
        Else
            ' Hiding bt03 also blocks lending: ToFrm3 and ToFrm3_m22_code check bt03.Visible and
            ' call DispNotLendableDay instead.
            bt03.Visible = False
            If ModeLibOpen = 0 Then
                Me.l_lendable_message.Text = "【本日は貸出禁止です】"
            Else
                Me.l_lendable_message.Text = "【本日は休館日で貸出禁止です】"
            End If
        End If

        '初期化
        InitPnlList()

        '利用者検索ボタンのセットアップ
        Setup_UserSearchBotton()

        InitPnlList()
        ' Leaves the list empty with ListLogN = 0 before any user is scanned.
        ClearListData()

        d_MediaLend.Text = ""

        'フォーカスの設定
        i_m22_code.Focus()
    End Sub

    ''' <summary>
    ''' 異なるフォームから制御を移動した時の初期化処理。
    ''' リスト類をクリアして受付可能状態に変更する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal Pr As Sys200, ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        InitializeComponent()
        ' PrFrm is used later by navigation, ProcessDialogKey and the return button.
        PrFrm = Pr
        Init2(ModeLendable, ModeLibOpen)
    End Sub


    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <param name="dummy">使用しない引数</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal dummy As Integer)
        InitializeComponent()
    End Sub

    'リスト処理
    ''' <summary>
    ''' 取消ボタン
    ''' </summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベントパラメーター</param>
    ''' <remarks></remarks>
    Private Sub BtD01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender is a row label from InitPnlList. For example, screen row 2 with
        ' LendTodayListStart 5 maps to record 6.
        Dim LbWk As Windows.Forms.Label = sender
        Dim DeviceLineNoBind As Integer = LbWk.Tag
        Dim LineNo As Integer = LendTodayListStart + (DeviceLineNoBind - 1)
        Dim SQL_Con As SqlConnection            'SQLデータベース接続クラス
        ' The record index is compared with ListLogN before LlD00 is read.
        If LineNo <= ListLogN Then
            ' Only a True answer from DispLend_Bt_Cancel lets the cancellation proceed. Otherwise
            ' nothing is written and only the focus returns to the scan box.
            If DispLend_Bt_Cancel() Then
                SQL_Con = New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()

                '資料の貸出をまず取り消し処理をする。
                d01_can(SQL_Con, LlD00(LineNo))            'リストから資料コードを取り出す。

                'ユーザーロード処理等を実行してメモリに取り込む。
                BtD0X_RedispList(SQL_Con, ret_m22_code)
                SQL_Con.Close()
                SQL_Con.Dispose()
                ' With DispFlag False, JobLend_UserBarcode only reloads the user and the count
                ' display. It skips the dialogs, the list, the reserve panel and the switch to
                ' book mode.
                Call JobLend_UserBarcode(ret_m22_code, False)           '該当ユーザーの貸出状況をリストに表示

            End If
        End If
        i_m22_code.Focus()
    End Sub

    ''' <summary>
    ''' 返却ボタン
    ''' </summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベントパラメーター</param>
    ''' <remarks></remarks>
    Private Sub BtD02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same record lookup and reload sequence as BtD01_Click, with DispLend_Bt_RetForcel as the
        ' confirmation and d01_frc applied to the loan code.
        Dim LbWk As Windows.Forms.Label = sender
        Dim DeviceLineNoBind As Integer = LbWk.Tag
        Dim LineNo As Integer = LendTodayListStart + (DeviceLineNoBind - 1)
        Dim SQL_Con As SqlConnection            'SQLデータベース接続クラス
        If LineNo <= ListLogN Then
            If DispLend_Bt_RetForcel() Then
                SQL_Con = New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()

                '資料の強制返却処理をする。
                d01_frc(SQL_Con, LlD00(LineNo))            'リストから資料コードを取り出す。

                'ユーザーロード処理等を実行してメモリに取り込む。
                BtD0X_RedispList(SQL_Con, ret_m22_code)
                SQL_Con.Close()
                SQL_Con.Dispose()
                Call JobLend_UserBarcode(ret_m22_code, False)           '該当ユーザーの貸出状況をリストに表示
            End If
        End If
        i_m22_code.Focus()
    End Sub

    ''' <summary>
    ''' 紛失ボタン
    ''' </summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベントパラメーター</param>
    ''' <remarks></remarks>
    Private Sub BtD03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same record lookup and reload sequence as BtD01_Click, with DispLend_Bt_Loss as the
        ' confirmation and d01_los applied to the loan code.
        Dim LbWk As Windows.Forms.Label = sender
        Dim DeviceLineNoBind As Integer = LbWk.Tag
        Dim LineNo As Integer = LendTodayListStart + (DeviceLineNoBind - 1)
        Dim SQL_Con As SqlConnection            'SQLデータベース接続クラス
        If LineNo <= ListLogN Then
            If DispLend_Bt_Loss() Then                              '紛失処理をユーザーがキャンセルしなかった場合のみ
                SQL_Con = New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()

                '資料の貸出をまず紛失処理をする。
                d01_los(SQL_Con, LlD00(LineNo))            'リストから資料コードを取り出す。

                'ユーザーロード処理等を実行してメモリに取り込む。
                BtD0X_RedispList(SQL_Con, ret_m22_code)
                SQL_Con.Close()
                SQL_Con.Dispose()
                Call JobLend_UserBarcode(ret_m22_code, False)           '該当ユーザーの貸出状況をリストに表示
            End If
        End If
        i_m22_code.Focus()
    End Sub



    'ボタン旧型部分
    Private Sub ReturnButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnButton.Click
        ' Disposes the parent form, the same effect as F12 in ProcessDialogKey.
        PrFrm.Dispose()
    End Sub
    Private Sub Bt02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt02.Click
        ToFrm2()
    End Sub
    Private Sub Bt03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt03.Click
        ToFrm3()
    End Sub
    Private Sub Bt04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt04.Click
        ToFrm4()
    End Sub
    Private Sub ToFrm2()
        ' CurMd records the active screen: 1 for Frm2, 2 for this lending screen, 3 for Frm4.
        ' ProcessDialogKey acts only while it is 2.
        PrFrm.CurMd = 1
        Frm2.Reset_JobReturn()
        Frm2.FocusMe()
    End Sub
    Private Sub ToFrm3()
        ' Init2 hides bt03 on no-lending days, so its visibility doubles as the lend-allowed flag.
        If bt03.Visible Then
            PrFrm.CurMd = 2
            Frm3.Reset_JobLend()
            Frm3.FocusMe()
        Else
            DispNotLendableDay()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for other screens that hand over a user code. It runs the full user scan with
    ''' dialogs, then brings this screen forward.
    ''' </summary>
    Public Sub ToFrm3_m22_code(ByVal m22_code As String)
        If bt03.Visible Then
            Set_m22_code_JobLend(m22_code)  　　 'm22_codeを設定。フォーカス移動
            FocusMe()
        Else
            DispNotLendableDay()
        End If
    End Sub

    Private Sub ToFrm4()
        PrFrm.CurMd = 3
        Frm4.FocusMe()
    End Sub

    Private Sub Bt_SearchUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_SearchUser.Click
        ' The scan text box is passed to the selection dialog. When SearchUser_flg comes back
        ' True, the box is processed exactly as if Enter had been pressed.
        Dim f As New JboxV5R2_SelectUser(i_m22_code)
        f.ShowDialog()
        Dim SearchedUser As Boolean = f.SearchUser_flg
        f.Dispose()

        If SearchedUser Then
            i_m22_code_keyPress_2()
        End If

    End Sub

    ''' <summary>
    ''' Maps CheckLendMediaLimit's code to a message. Only codes 1 and 2 return non-zero; codes 3 to
    ''' 6 show their message but still return 0, as do 0 and any other code. The check uses the
    ''' shared ret_m22_code and ret_m23_m15_code, and fills LimitDay1 and Limitday2 by reference.
    ''' </summary>
    Private Function JobLend_BookBarcode_CheckMediaLimit(ByRef SQL_Con As SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Integer
        Select Case CheckLendMediaLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
            Case 1 : DispLendLimit1() : Return 1
            Case 2 : DispLendLimit2() : Return 2
            Case 3 : DispLendLimit3()
            Case 4 : DispLendLimit4()
            Case 5 : DispLendLimit5()
            Case 6 : DispLendLimit6()
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Same message mapping as a pass/fail result: True only for code 0, so any message means
    ''' refusal. LimitDay1 and Limitday2 come back filled for the later lend call.
    ''' </summary>
    Private Function JobLend_BookBarcode2_CheckLimit(ByRef SQL_Con As SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Boolean
        Dim Ret As Boolean = False
        Select Case CheckLendMediaLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
            Case 0 : Ret = True
            Case 1 : DispLendLimit1()
            Case 2 : DispLendLimit2()
            Case 3 : DispLendLimit3()
            Case 4 : DispLendLimit4()
            Case 5 : DispLendLimit5()
            Case 6 : DispLendLimit6()
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Variant used on the extension path: the same mapping, applied to CheckLendMediaLimit3's
    ''' code.
    ''' </summary>
    Private Function JobLend_BookBarcode3_CheckLimit(ByRef SQL_Con As SqlConnection, ByVal m30_new As Integer, ByVal m30_stop As Integer, ByVal m22_code As String, ByVal m15_code As Integer, ByRef LimitDay1 As Date, ByRef Limitday2 As Date) As Boolean
        Dim Ret As Boolean = False
        Select Case CheckLendMediaLimit3(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
            Case 0 : Ret = True
            Case 1 : DispLendLimit1()
            Case 2 : DispLendLimit2()
            Case 3 : DispLendLimit3()
            Case 4 : DispLendLimit4()
            Case 5 : DispLendLimit5()
            Case 6 : DispLendLimit6()
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Refuses only when the material is reserved by another user and the operator declines.
    ''' Accepting rewrites that reservation through Remake_d03_FourceMe; codes 0, 2 and any other
    ''' code pass.
    ''' </summary>
    Private Function JobLend_BookBarcode_CheckReserve(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Boolean
        Select Case CheckReserveBook_m30(SQL_Con, m30_code, m22_code)
            Case 0
            Case 1
                If DispLendCheckForOtherUser() = False Then
                    Return False
                Else
                    Remake_d03_FourceMe(SQL_Con, m30_code, ret_m22_code)
                End If
            Case 2
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Stricter variant: 0 (no reservation) and 2 (reserved by this user) pass. Code 1 passes only
    ''' after the operator confirms, in which case Remake_d03_FourceMe runs first. Any other code
    ''' fails. The check is made for ret_m22_code.
    ''' </summary>
    Private Function JobLend_BookBarcode2_CheckReserveBook(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Boolean
        Dim Ret As Boolean = False
        Select Case CheckReserveBook_m30(SQL_Con, m30_code, ret_m22_code)
            Case 0  '誰にも予約されていない。
                Ret = True
            Case 1  '誰かに予約されている。
                If DispLendCheckForOtherUser() = False Then
                Else
                    '貸出を受付けた場合、予約を取り消し
                    Remake_d03_FourceMe(SQL_Con, m30_code, ret_m22_code)
                    Ret = True
                End If
            Case 2  '利用者に予約されている。
                Ret = True
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' IsReserveBook gives a positive value when the material is reserved. In that case
    ''' ReserveBookLend lends through the reservation path, using the period held in LimitDay1 and
    ''' Limitday2. Otherwise BookExtend extends loan d01_code from today. Today1 is the date passed
    ''' as the lend and reservation-cancel date.
    ''' </summary>
    Private Sub JobLend_BookBarcode2_ExtendBook(ByRef SQL_Con As SqlConnection, ByVal d01_code As Long, ByVal m30_code As String, ByVal m22_code As String, ByVal LimitDay1 As Date, ByVal Limitday2 As Date)
        Dim Today1 As Date = Today                  '貸出、予約取消日の設定

        Dim ReserveD03_m22_code As Long = -1
        Dim ret_m12_code As Integer
        ReserveD03_m22_code = IsReserveBook(SQL_Con, m30_code, m22_code)
        If ReserveD03_m22_code > 0 Then       '予約されていた場合
            Dim LendD01_code As Long
            ReserveBookLend(SQL_Con, LendD01_code, m22_code, m30_code, _
                ret_m30_j23_ksno_code, ret_m30_j23_code, ret_m23_m15_code, ret_m30_stopflg, ret_m30_newbookFlag, _
                Today, LimitDay1, Limitday2, 0, -1, 0, _
                ret_m12_code, ret_m22_m14_code, ret_m22_m01_code, ret_m22_m02_code, ret_m22_sex, ret_m14_sumflg, ReserveD03_m22_code, ret_m05_code, Today1)

        Else
            BookExtend(SQL_Con, d01_code, m22_code, m30_code, _
                ret_m30_j23_ksno_code, ret_m30_j23_code, ret_m23_m15_code, ret_m30_stopflg, ret_m30_newbookFlag, _
                Today)
        End If


    End Sub

    ''' <summary>
    ''' Same reservation split, between ReserveBookLend and BookLend. In both branches,
    ''' BookLend_dropReady and the three reservation recalculations then run for the material's
    ''' title code ret_m30_j23_code, so keep counts, totals and queue order follow the new loan.
    ''' </summary>
    Private Sub JobLend_BookBarcode2_LendBook(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String, ByVal LimitDay1 As Date, ByVal Limitday2 As Date)
        Dim Today1 As Date = Today                  '貸出、予約取消日の設定

        Dim ReserveD03_m22_code As Long = -1
        Dim ret_m12_code As Integer
        ReserveD03_m22_code = IsReserveBook(SQL_Con, m30_code, m22_code)
        If ReserveD03_m22_code > 0 Then       '予約されていた場合
            Dim LendD01_code As Long
            ReserveBookLend(SQL_Con, LendD01_code, m22_code, m30_code, _
                ret_m30_j23_ksno_code, ret_m30_j23_code, ret_m23_m15_code, ret_m30_stopflg, ret_m30_newbookFlag, _
                Today, LimitDay1, Limitday2, 0, -1, 0, _
                ret_m12_code, ret_m22_m14_code, ret_m22_m01_code, ret_m22_m02_code, ret_m22_sex, ret_m14_sumflg, ReserveD03_m22_code, ret_m05_code, Today1)

        Else
            Dim LendD01_code As Long
            BookLend(SQL_Con, LendD01_code, m22_code, m30_code, _
                ret_m30_j23_ksno_code, ret_m30_j23_code, ret_m23_m15_code, ret_m30_stopflg, ret_m30_newbookFlag, _
                Today, LimitDay1, Limitday2, 0, -1, 0, _
                ret_m12_code, ret_m22_m14_code, ret_m22_m01_code, ret_m22_m02_code, ret_m22_sex, ret_m14_sumflg, ret_m05_code, Today1)
        End If
        BookLend_dropReady(SQL_Con, m30_code)
        BookReserve_d03_keep_remake(SQL_Con, ret_m30_j23_code, "")  '蔵書に関してキープ数を再計算
        BookReserve_d03_total_remake(SQL_Con, ret_m30_j23_code, "") '蔵書に関して再計算
        BookReserve_d03_order_remake(SQL_Con, ret_m30_j23_code, "") '蔵書に関して順番再計算
    End Sub

    ''' <summary>
    ''' 資料コードバーコード読み取り後の、貸出、貸出延長処理
    ''' </summary>
    ''' <param name="SQL_Con">SQL_Con</param>
    ''' <param name="m30_code">資料コード</param>
    ''' <remarks></remarks>
    Private Sub JobLend_BookBarcode2(ByRef SQL_Con As SqlConnection, ByVal m30_code As String)
        ' Chooses one of three paths from the material's loan state and ends with a
        ' DispBookLend_END code: 1/2 for an unlent material, 3/4 for one lent to someone else, 5/6
        ' for an extension by the same user, the even code meaning cancelled. Each path stops at
        ' the first failed check, so later checks and the database write are skipped.
        Dim LibOK As Boolean = True
        Dim LimitDay1 As Date
        Dim Limitday2 As Date
        ' The new and stop flags feed the limit check. GetLendLimit loads the limits for today and
        ' the user's class ret_m22_m14_code.
        Dim m30_new As Integer = Get_m30_new(SQL_Con, m30_code)
        Dim m30_stop As Integer = Get_m30_stop(SQL_Con, m30_code)
        GetLendLimit(SQL_Con, Today, ret_m22_m14_code)

        ' True means the material is currently out; ret_d01_m22_code then holds the borrower and
        ' ret_d01_code the loan.
        If GetBookLend(SQL_Con, m30_code) Then
            If ret_m22_code = ret_d01_m22_code Then  '同一の利用者が貸出中なら貸出延長処理。
                LibOK = DispLend_LenddingBook(True)
                If LibOK Then
                    ' Decides from the loan's extension count and media type whether one more
                    ' extension is allowed. A refusal shows DispExtensionLimit2 and skips the
                    ' limit and reservation checks.
                    LibOK = CheckLendContN(ret_d01_extension, ret_d01_m15_code)
                    If LibOK Then
                        If LibOK Then LibOK = JobLend_BookBarcode3_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
                        If LibOK Then LibOK = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)
                        If LibOK Then JobLend_BookBarcode2_ExtendBook(SQL_Con, ret_d01_code, m30_code, ret_m22_code, LimitDay1, Limitday2)
                    Else
                        LibOK = False
                        '延長上限エラー。メッセージ表示
                        DispExtensionLimit2()
                    End If
                Else
                    LibOK = False
                    DispLendCancelCont(True)
                End If

                If LibOK Then
                    '無事終了
                    DispBookLend_END(5)
                Else
                    '何らかの理由でキャンセル
                    DispBookLend_END(6)
                End If

            Else
                If DispLend_LenddingBook(False) Then
                    ' d01_npr_m30_code runs as soon as the operator confirms, before the limit and
                    ' reservation checks, so its change stays even when a later check cancels the
                    ' lend.
                    d01_npr_m30_code(SQL_Con, m30_code)
                    If LibOK Then LibOK = JobLend_BookBarcode2_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
                    If LibOK Then LibOK = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)
                    If LibOK Then JobLend_BookBarcode2_LendBook(SQL_Con, m30_code, ret_m22_code, LimitDay1, Limitday2)
                Else
                    LibOK = False
                    DispLendCancelCont(False)
                End If

                If LibOK Then
                    '無事終了
                    DispBookLend_END(3)
                Else
                    '何らかの理由でキャンセル
                    DispBookLend_END(4)
                End If

            End If
        Else
            ' An unlent material goes straight to the limit and reservation checks; no dialog is
            ' shown first.
            If LibOK Then LibOK = JobLend_BookBarcode2_CheckLimit(SQL_Con, m30_new, m30_stop, ret_m22_code, ret_m23_m15_code, LimitDay1, Limitday2)
            If LibOK Then LibOK = JobLend_BookBarcode2_CheckReserveBook(SQL_Con, m30_code, ret_m22_code)
            If LibOK Then JobLend_BookBarcode2_LendBook(SQL_Con, m30_code, ret_m22_code, LimitDay1, Limitday2)

            If LibOK Then
                '無事終了
                DispBookLend_END(1)
            Else
                '何らかの理由でキャンセル
                DispBookLend_END(2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 資料コードを読み取った後の貸出処理
    ''' </summary>
    ''' <param name="m30_code">貸出する資料のコード</param>
    ''' <remarks></remarks>
    Private Sub JobLend_BookBarcode(ByRef m30_code As String)
        ' Treats the scanned code as a material. If no material matches, it tries the code as a
        ' user card; a match switches back to user mode and sets BookLoop, so
        ' i_m22_code_keyPress_2 reprocesses the same code as a user scan.
        Dim SQL_Con As SqlConnection            'SQLデータベース接続クラス
        Dim ErrorCancel As Boolean
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ErrorCancel = False
        ' m30_code is ByRef, so the half-width text is written back to the caller; when called
        ' with i_m22_code.Text, the box receives it.
        m30_code = CvIMEv1.StrToHankaku(m30_code)                        '全角から半角文字に変換
        If GetBookData(SQL_Con, m30_code) Then      '資料のデータロード処理
            ' A withdrawn material (ret_m30_remove of 0 or more) is asked about first, and its
            ' other flags are not checked. Otherwise only the first flag set among loss, unknown,
            ' repair and exhibition is asked about, in that order.
            If ret_m30_remove >= 0 Then
                '除籍の場合
                If DispCheckLendRemove() = False Then ErrorCancel = True
            Else
                '除籍でない場合貸出ごとのエラーチェック。
                If ret_m30_lossflg > 0 Then
                    If DispCheckLendLoss() = False Then ErrorCancel = True
                ElseIf ret_m30_unknownflg > 0 Then
                    If DispCheckLendUnknown() = False Then ErrorCancel = True
                ElseIf ret_m30_repairflg > 0 Then
                    If DispCheckLendRepair() = False Then ErrorCancel = True
                ElseIf ret_m30_exhibitionflg > 0 Then
                    If DispCheckLendExhibition() = False Then ErrorCancel = True
                End If
            End If
            If ErrorCancel = False Then
                '基本的なエラーがなければ。
                '特殊資料。
                If ret_m30_stopflg > 0 Then
                    If DispCheckLendStopflg() = True Then JobLend_BookBarcode2(SQL_Con, m30_code)
                Else
                    JobLend_BookBarcode2(SQL_Con, m30_code)
                End If

            End If

        Else
            If GetUserData_WithBar(SQL_Con, m30_code) Then
                ' DispUserChage fires only when the card belongs to someone other than the user on
                ' screen.
                If l_m22_code.Text <> ret_m22_code Then DispUserChage()
                i_m22_code.Text = m30_code
                ReadMode = 0
                BookLoop = True
            Else
                MsgBox("この資料コードは利用されていません。", , "資料コード")
            End If
        End If
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Set by JobLend_BookBarcode when a book-mode scan turns out to be a user card; it makes the
    ''' loop in i_m22_code_keyPress_2 run once more.
    ''' </summary>
    Dim BookLoop As Boolean = False
    ''' <summary>
    ''' 0 expects a user barcode, 1 a material barcode. Lend_JobLend sets 1; Reset_JobLend and a
    ''' user card read in book mode set 0.
    ''' </summary>
    Dim ReadMode As Integer = 0

    Public Sub Lend_JobLend()
        ' Switches to book scanning: the search button is hidden and the input widens to 304
        ' pixels, against 168 in user mode.
        ReadMode = 1
        Bt_SearchUser.Visible = False
        i_m22_code.Size = New Size(304, 22)
        d_msg.Text = "本のバーコードを読み取らせてください"

    End Sub

    Public Sub Reset_JobLend()
        ' Returns to user scanning. After ClearListData, DispLendTodayList2(0) hides every row
        ' because ListLogN is 0.
        ReadMode = 0
        pnl_torioki_init()
        Setup_UserSearchBotton()
        i_m22_code.Size = New Size(168, 22)
        d_MediaLendBase.Visible = False
        d_MediaLend.Text = ""
        d_lend_sum.Text = ""
        d_msg.Text = "利用する人のバーコードを読みとらせてください"
        l_m22_code.Text = ""
        l_m22_name.Text = ""
        Me.ClearListData()
        Me.DispLendTodayList2(0)
    End Sub
    Public Sub Set_m22_code_JobLend(ByVal m22_code As String)
        ' DispFlag True gives the full path, including dialogs and the switch to book mode when
        ' lending is allowed.
        JobLend_UserBarcode(m22_code, True)
    End Sub

    ''' <summary>
    ''' Returns -1 when no user matches, otherwise CheckLendOutofLimit's code, and replaces m22_code
    ''' with the stored user code. Limits and the user's loan counts must be loaded before the count
    ''' display and the limit check read them.
    ''' </summary>
    Private Function JobLend_UserBarcode2(ByRef SQL_Con As SqlConnection, ByRef m22_code As String) As Integer
        Dim LendErrorFlg As Integer = -1
        If GetUserData_WithBar(SQL_Con, m22_code) Then
            m22_code = ret_m22_code
            l_m22_code.Text = ret_m22_code
            l_m22_name.Text = ret_m22_name

            GetLendLimit(SQL_Con, Today, ret_m22_m14_code)
            CheckUserLend(SQL_Con, m22_code)
            Me.JobLend_UserBarcode_dispNow()
            LendErrorFlg = CheckLendOutofLimit()
        End If
        Return LendErrorFlg
    End Function

    ''' <summary>
    ''' 該当するユーザーの貸出情報を表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub JobLend_UserBarcode_dispNow()
        ' Shows the current, monthly and total loan counts, then the remaining allowance; for
        ' example, a limit of 10 with 3 out shows 7.
        Disp_UserLendCount(ret_d01_media_1_count, ret_d01_media_1_count_month, ret_d01_media_1_count_all, d_lend_sum, ret_m14_sumflg, m18_counter11)
        Disp_UserLendable(ret_d01_media_1_limit - ret_d01_media_1_count, d_MediaLendBase, d_MediaLend)
    End Sub

    ''' <summary>
    ''' ユーザーのバーコードを読みとった処理
    ''' </summary>
    ''' <param name="m22_code">利用者のコード</param>
    ''' <remarks></remarks>
    Private Sub JobLend_UserBarcode(ByRef m22_code As String, ByVal DispFlag As Boolean)
        ' An empty code after half-width conversion does nothing. LendOk is cleared on every
        ' non-empty call and set only on the DispFlag path.
        Dim LendErrorFlg As Integer
        Dim m22_limit As Integer
        Dim CheckReserveBookKeepFlg As Boolean = False
        Dim SQL_Con As SqlConnection            'SQLデータベース接続クラス
        Dim dat As DateTime
        m22_code = CvIMEv1.StrToHankaku(m22_code)                        '全角から半角文字に変換
        If m22_code.Length > 0 Then                                      '利用者コードが１文字以上の時。

            LendOk = False
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            SQL_Con.Open()


            'm22_codeから利用者情報を取得。
            LendErrorFlg = JobLend_UserBarcode2(SQL_Con, m22_code)

            ' Remaining allowance passed to the limit dialogs; a limit of 5 with 5 out gives 0.
            m22_limit = ret_d01_media_1_limit - ret_d01_media_1_count '制限を超えているかチェック。
            If DispFlag Then
                ' The kept-reservation check runs only for a known user.
                If LendErrorFlg >= 0 Then CheckReserveBookKeepFlg = CheckReserveBookKeep_m22(SQL_Con, ret_m22_code, "")

                ' 0 allows lending at once. For 1 and 2, the answer from DispCheckLendOutofLimit
                ' decides. -1 or any other code reports an unknown user and blanks the user
                ' display.
                Select Case LendErrorFlg
                    Case 0
                        LendOk = True
                        DispCheckLendOutofLimit(0, m22_limit, d_MediaLendBase, d_MediaLend)
                        d_MediaLendBase.Visible = True
                    Case 1
                        LendOk = DispCheckLendOutofLimit(1, m22_limit, d_MediaLendBase, d_MediaLend)
                        d_MediaLendBase.Visible = True
                    Case 2
                        LendOk = DispCheckLendOutofLimit(2, m22_limit, d_MediaLendBase, d_MediaLend)
                        d_MediaLendBase.Visible = True
                    Case Else
                        MsgBox("この利用者コードは利用されていません。", , "利用者コード")
                        l_m22_code.Text = ""
                        l_m22_name.Text = ""
                        d_MediaLendBase.Visible = False
                        d_MediaLend.Text = ""
                        d_lend_sum.Text = ""
                End Select
                If LendErrorFlg >= 0 Then
                    dat = Today
                    DispLendTodayList(SQL_Con, ret_m22_code, dat.Date)
                    DispLendTodayList2(0)
                End If
                If LendOk Then
                    ' Limits and counts are loaded again so the shared values are fresh for the
                    ' first material scan.
                    GetLendLimit(SQL_Con, Today, ret_m22_m14_code)
                    CheckUserLend(SQL_Con, ret_m22_code)
                End If
                ' The kept-reservation notice is shown before the panel. The panel is cleared
                ' first so another user's titles do not remain.
                If CheckReserveBookKeepFlg Then DispReserveBookKeep(ret_m22_name, ret_d03_code_list_n)
                If CheckReserveBookKeepFlg = True Then
                    pnl_torioki_init()
                    pnl_torioki_setup()
                End If

                ' Switching to book mode is the last step, so the next scan is read as a material.
                If LendOk Then Lend_JobLend()
            End If

            SQL_Con.Close()
            SQL_Con.Dispose()
        End If
    End Sub

    Private Sub i_m22_code_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m22_code.KeyPress
        ' Enter triggers processing; Handled stops the carriage return from reaching the text box.
        If ex.KeyChar = vbCr Then
            ex.Handled = True : i_m22_code_keyPress_2()
        End If
    End Sub

    ''' <summary>
    ''' こちらへの移行が成功した時は利用者の貸出状況を表示、貸出はなしを設定。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub i_m22_code_keyPress_2()
        ' After half-width conversion, a fixed four-digit code acts as a command: "0100" goes to
        ' Frm2, "1000" goes to Frm4, and the other listed codes only clear the box. Any other text
        ' runs the scan loop. Each pass resets BookLoop, so the loop repeats only when
        ' JobLend_BookBarcode recognised a user card: in book mode, that card sets ReadMode 0 and
        ' BookLoop, and the next pass runs it as a user scan.
        i_m22_code.Text = CvIMEv1.StrToHankaku(i_m22_code.Text)
        Dim NaibuTxt As String
        Dim ZousyoTxt As String = Nothing
        If i_m22_code.Text = "0100" Then
            i_m22_code.Text = ""
            Me.ToFrm2()
        ElseIf i_m22_code.Text = "0001" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code.Text = "0010" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code.Text = "1000" Then
            i_m22_code.Text = ""
            Me.ToFrm4()
        ElseIf i_m22_code.Text = "1100" Then
            i_m22_code.Text = ""
        ElseIf i_m22_code.Text = "1010" Then
            i_m22_code.Text = ""
        Else
            BookLoop = True
            While BookLoop
                pnl_torioki_init()
                BookLoop = False
                If ReadMode = 0 Then
                    JobLend_UserBarcode(i_m22_code.Text, True)
                    ' If the user scan did not switch to book mode, the prompt goes back to asking
                    ' for a user card.
                    If ReadMode = 0 Then
                        d_msg.Text = "利用する人のバーコードを読みとらせてください"
                    End If

                Else
                    If ReadMode = 1 Then
                        NaibuTxt = i_m22_code.Text
                        ' When cal_Zousyono succeeds, its converted text replaces the input before
                        ' the material lookup.
                        If cal_Zousyono(NaibuTxt, ZousyoTxt, True) Then
                            i_m22_code.Text = ZousyoTxt
                        End If
                        JobLend_BookBarcode(i_m22_code.Text)
                    End If
                    ' Still in book mode after the scan, so the user is reloaded from l_m22_code;
                    ' counts, list and dialogs then reflect the new loan.
                    If ReadMode = 1 Then
                        JobLend_UserBarcode(l_m22_code.Text, True)
                    End If
                End If
                i_m22_code.Focus()
            End While
            ' Cleared for the next scan once all passes are done.
            i_m22_code.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' True when the last user scan allowed lending; written only by JobLend_UserBarcode.
    ''' </summary>
    Private LendOk As Boolean

    ''' <summary>
    ''' 本日貸出した図書の一覧
    ''' </summary>
    ''' <param name="SQL_Con">SQL_Con</param>
    ''' <param name="m22_code">利用者コード</param>
    ''' <remarks></remarks>
    Private Sub DispLendTodayList(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal dispDay As DateTime)
        ' Loads the user's open loans (d01_valid = 0 and d01_d02_code <= 0), newest lend date
        ' first, with ties broken by the higher loan code. The LEFT JOIN keeps loans with no
        ' matching title row, for which ISNULL gives an empty title and -1 as the title code.
        ClearListData()

        Dim SqlStr As String = "SELECT d01_code,d01_m30_code,d01_m15_code,ISNULL(j23_rname,'')," _
                             & "d01_lendday,d01_planday,d01_extension,d01_delayday,ISNULL(j23_code,-1) FROM d01_lend " _
                             & "LEFT JOIN j23_book1 ON d01_j23_code=j23_code " _
                             & "WHERE d01_valid=0 AND d01_m22_code=@m22_code" _
                             & " AND d01_d02_code<=0" _
                             & " ORDER BY d01_lendday DESC,d01_code DESC"

        Dim SQL_Com As SqlCommand = New SqlCommand(SqlStr, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m22_code", m22_code)
        Dim SQL_Dr As SqlDataReader = SQL_Com.ExecuteReader()

        ListLogN = 0
        While SQL_Dr.Read()
            ' Rows past ListLogMax are read and dropped, so at most 1000 loans are kept.
            If ListLogN < ListLogMax Then
                LlD00(ListLogN) = SQL_Dr.GetSqlInt64(0)        'コード(d01_code)
                LlD01(ListLogN) = SQL_Dr.GetSqlInt32(8)        'コード(j23_code)
                LlD02(ListLogN) = SQL_Dr.GetSqlString(1)            'bookcode
                LlD03(ListLogN) = SQL_Dr.GetSqlInt16(2)            '媒体種別
                LlD04(ListLogN) = SQL_Dr.GetSqlString(3)            'rname
                LlD05(ListLogN) = SQL_Dr.GetSqlDateTime(5).Value.ToString("yyyy/MM/dd")   '返却予定日
                LlD06(ListLogN) = SQL_Dr.GetSqlInt16(6)            '延長回数
                LlD07(ListLogN) = SQL_Dr.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd") '延滞期限
                ListLogN += 1
            End If
        End While

        SQL_Dr.Close()
        SQL_Com.Dispose()
        ' Above 8 records the bar is enabled with Maximum = ListLogN - 1 and LargeChange = 8. A
        ' scrollbar's highest user value is Maximum - LargeChange + 1, so 12 records give values 0
        ' to 4, matching the clamp in DispLendTodayList2.
        If ListLogN > ListDispMax Then
            VScrollBarData.Maximum = (ListLogN - 1)
            VScrollBarData.LargeChange = ListDispMax
            VScrollBarData.Enabled = True
        Else
            VScrollBarData.Enabled = False
        End If
    End Sub

    'すでに全てのデーターは、読み込まれているリスト上に指定された段からデータを表示する。
    Dim LendTodayListStart As Integer = 0
    Private Sub DispLendTodayList2(ByVal ListStart As Integer)
        Dim i As Integer
        Dim ListPtr As Integer
        Dim lbc As Color

        ' Clamps the start so the last page is full. For example, 12 records with a request of 10
        ' give 12 - 8 = 4; with 5 records the value -3 is raised to 0.
        LendTodayListStart = ListStart
        If LendTodayListStart > (ListLogN - ListDispMax) Then
            LendTodayListStart = (ListLogN - ListDispMax)
        End If
        If LendTodayListStart < 0 Then
            LendTodayListStart = 0
        End If
        For i = 1 To ListDispMax
            ListPtr = LendTodayListStart + (i - 1)
            ' The colour follows the record index, not the screen row, so the stripes scroll with
            ' the data; with start 1, the top row shows record 1 and takes LblBkClr(0).
            lbc = LblBkClr((ListPtr + 1) Mod 2)
            LbD02(i).BackColor = lbc
            LbD03(i).BackColor = lbc
            LbD04(i).BackColor = lbc
            LbD05(i).BackColor = lbc
            LbD06(i).BackColor = lbc
            LbD07(i).BackColor = lbc

            ' Rows with a record get their existing buttons enabled and their labels filled. Rows
            ' past the end are hidden, with texts and the icon cleared.
            If ListPtr < ListLogN Then
                If m18_counter05 = 0 Then
                    BtD01(i).Enabled = True
                    BtD01(i).Visible = True
                End If
                If m18_counter03 = 0 Then
                    BtD02(i).Enabled = True
                    BtD02(i).Visible = True
                End If
                If m18_counter04 = 0 Then
                    BtD03(i).Enabled = True
                    BtD03(i).Visible = True
                End If

                LbD02(i).Visible = True
                LbD02(i).Text = LlD02(ListPtr)
                LbD03(i).Visible = True
                ' The media type code is turned into an icon by Sys200.ItemImage.
                LbD03(i).Image = Sys200.ItemImage(LlD03(ListPtr))
                LbD04(i).Visible = True
                LbD04(i).Text = LlD04(ListPtr)
                LbD05(i).Visible = True
                LbD05(i).Text = LlD05(ListPtr)
                LbD06(i).Visible = True
                LbD06(i).Text = LlD06(ListPtr)
                LbD07(i).Visible = True
                LbD07(i).Text = LlD07(ListPtr)
                LbDBk(i).Visible = True

            Else
                If m18_counter05 = 0 Then
                    BtD01(i).Enabled = False
                    BtD01(i).Visible = False
                End If
                If m18_counter03 = 0 Then
                    BtD02(i).Enabled = False
                    BtD02(i).Visible = False
                End If
                If m18_counter04 = 0 Then
                    BtD03(i).Enabled = False
                    BtD03(i).Visible = False
                End If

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

    '垂直スクロールバー定義
    Private ScrlBar_Active As Boolean = False
    Private Sub VScrl_Scroll(ByVal sender As Object, _
         ByVal e As ScrollEventArgs) Handles VScrollBarData.Scroll
        ' Only the final EndScroll event redraws, using the bar's Value as the new start; the
        ' intermediate scroll events change nothing.
        If ScrlBar_Active Then Exit Sub
        ScrlBar_Active = True
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                DispLendTodayList2(VScrollBarData.Value)
        End Select
        ScrlBar_Active = False
    End Sub

    '特殊キー設定
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F keys act only while CurMd is 2. F1 goes to Frm2, F2 clears the input and F3 goes to
        ' Frm4, each returning False; F12 disposes the parent form and returns True. Every other
        ' key returns False without calling the base class.
        If PrFrm.CurMd = 2 Then
            If keyData = Keys.F1 Then
                i_m22_code.Text = ""
                Call ToFrm2()
                Return False
            ElseIf keyData = Keys.F2 Then
                i_m22_code.Text = ""
                Return False
            ElseIf keyData = Keys.F3 Then
                i_m22_code.Text = ""
                Call ToFrm4()
                Return False
            ElseIf keyData = Keys.F12 Then
                PrFrm.Dispose()
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks up the title of each of the first ret_d03_code_list_n codes in ret_d03_j23_code_list,
    ''' one query per code, on its own connection. Only found titles advance line: the first four
    ''' fill lb_torioki1 to lb_torioki4, the fifth shows lb_torioki_other, and later ones are just
    ''' counted. For example, six codes with one unknown give four names plus the other label.
    ''' </summary>
    Private Sub pnl_torioki_setup()
        Dim SQL_Com As SqlCommand
        Dim SQL_Dr As SqlDataReader
        Dim line As Integer = 0
        Dim SqlStr As String
        Dim rname As String
        Dim SQL_Con As SqlConnection = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        For i As Integer = 0 To ret_d03_code_list_n - 1
            SqlStr = "SELECT j23_rname FROM j23_book1 WHERE j23_code=@j23_code"
            SQL_Com = New SqlCommand(SqlStr, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@j23_code", ret_d03_j23_code_list(i))
            SQL_Dr = SQL_Com.ExecuteReader()
            If SQL_Dr.Read() Then
                rname = SQL_Dr.GetSqlString(0)
                line += 1
                If line = 1 Then
                    lb_torioki1.Text = rname
                ElseIf line = 2 Then
                    lb_torioki2.Text = rname
                ElseIf line = 3 Then
                    lb_torioki3.Text = rname
                ElseIf line = 4 Then
                    lb_torioki4.Text = rname
                ElseIf line = 5 Then
                    lb_torioki_other.Visible = True
                End If
            End If
            SQL_Dr.Close()
            SQL_Com.Dispose()
        Next

        SQL_Con.Close()
        SQL_Con.Dispose()
        ' The panel is shown only when at least one title was found.
        If line > 0 Then
            pnl_torioki.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Blanks the four title labels and hides the other label and the panel. It runs before each
    ''' scan pass and before pnl_torioki_setup.
    ''' </summary>
    Private Sub pnl_torioki_init()
        lb_torioki1.Text = ""
        lb_torioki2.Text = ""
        lb_torioki3.Text = ""
        lb_torioki4.Text = ""
        lb_torioki_other.Visible = False
        pnl_torioki.Visible = False

    End Sub

    Private Sub bt_torioki_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_torioki_close.Click
        pnl_torioki.Visible = False
    End Sub

    Private Sub Sys200_03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the label returned by DebugVerDisp each time Load fires.
        Me.Controls.Add(DebugVerDisp()) 'デバッグ用ラベルを表示
    End Sub
End Class

''' <summary>
''' Looks up a scanned code and shows which loans of that book are still unreturned, or hands a user
''' code on to the lending screen. A code typed into i_m30_code goes through Job_CheckLend. That
''' routine fills the parallel LlD arrays from d01_lend, and DispReturnList2 pages them into eight
''' rows of runtime labels that the scroll bar moves through. The sibling screens and the parent's
''' CurMd value are shared state: CurMd 1, 2 and 3 select Frm2, Frm3 and this screen, and the F-key
''' handling only acts when CurMd is 3. The constructor that takes the parent must run first,
''' because it builds the row labels in Init2. SetFrms must be called before any button, key or
''' special code switches screens.
''' </summary>
Public Class Sys200_04

    '外画面
    Dim PrFrm As Sys200 = Nothing

    '未返却一覧 更新
    Dim Frm2 As Sys200_02 = Nothing
    '貸出 更新
    Dim Frm3 As Sys200_03 = Nothing
    '利用者状況
    Dim Frm4 As Sys200_04 = Nothing

    '貸出期間 m18_counter35 bit0:通常期間有
    Dim m18_counter35 As Integer = 0

    Public Sound_In As String = ""      ' 入力受信音のファイル名（サウンドなしの場合はファイル名なし）
    Public Sound_Ok As String = ""      ' 正常終了時の音のファイル名
    Public Sound_Ng As String = ""      ' エラー発生時の音のファイル名

    'タイトル切り替えタイプ
    ' 0: 通常タイトル
    ' 1: 特別貸出
    Private Title_type As Integer = 0

    ''' <summary>
    ''' Each LlD array is declared with ListLogMax as its upper bound, so it has slots 0 to 1000.
    ''' The reader loop in Job_CheckLend_xnn stops storing once ListLogN reaches ListLogMax, so at
    ''' most 1000 records are kept.
    ''' </summary>
    Private Const ListLogMax As Integer = 1000
    Private LlD01(ListLogMax) As String     'コード(文字列)
    Private LlD02(ListLogMax) As Integer    '予約者バーコードタイプTypeCode
    Private LlD03(ListLogMax) As String     '蔵書タイトル
    Private LlD04(ListLogMax) As String     '利用者名
    Private LlD05_m01(ListLogMax) As Integer
    Private LlD05_m02(ListLogMax) As Integer
    Private LlD05_num(ListLogMax) As Integer '年組番(文字列) LlD05_mm
    Private LlD06(ListLogMax) As String     '貸出日
    Private LlD07(ListLogMax) As String     '返却予定日
    Private LlD08(ListLogMax) As Integer    '延長数
    Private LlD09(ListLogMax) As String     '長期延滞日
    ''' <summary>
    ''' Number of filled entries in the LlD arrays. Only indexes 0 to ListLogN-1 hold current data.
    ''' </summary>
    Private ListLogN As Integer = 0

    ''' <summary>
    ''' Number of visible list rows. The LbD label arrays are filled only at indexes 1 to 8,
    ''' matching the display row number dspN used in DispReturnList2.
    ''' </summary>
    Private Const ListDispMax As Integer = 8
    Private LbD01(ListDispMax) As Label
    Private LbD02(ListDispMax) As Label
    Private LbD03(ListDispMax) As Label
    Private LbD04(ListDispMax) As Label
    Private LbD05(ListDispMax) As Label
    Private LbD06(ListDispMax) As Label
    Private LbD07(ListDispMax) As Label
    Private LbD08(ListDispMax) As Label
    Private LbD09(ListDispMax) As Label
    Private LbDBk(ListDispMax) As Label
    ''' <summary>
    ''' Two alternating row colours, copied from the design labels LblBk1 and LblBk2 in InitPnlList.
    ''' </summary>
    Private LblBkClr(1) As Color

    'タイトル
    Private Sys200_TitleDt As New Sys200_TitleData

    ''' <summary>
    ''' Stores the sibling screens that ToFrm2, ToFrm3 and ToFrm4 call into. It must run before any
    ''' screen switch, or those fields are still Nothing.
    ''' </summary>
    Public Sub SetFrms(ByRef Fr2 As Sys200_02, ByRef Fr3 As Sys200_03, ByRef Fr4 As Sys200_04)
        Frm2 = Fr2
        Frm3 = Fr3
        Frm4 = Fr4
    End Sub

    ''' <summary>
    ''' Blanks every slot from 0 to ListLogMax and resets the count. Job_CheckLend_xnn calls it
    ''' before each new query, so no rows from an earlier lookup survive.
    ''' </summary>
    Public Sub ClearListData()
        Dim i As Integer
        For i = 0 To ListLogMax
            LlD01(i) = ""
            LlD02(i) = 0
            LlD03(i) = ""
            LlD04(i) = ""
            LlD05_m01(i) = 0
            LlD05_m02(i) = 0
            LlD05_num(i) = 0
            LlD06(i) = ""
            LlD07(i) = ""
            LlD08(i) = 0
            LlD09(i) = ""
        Next
        ListLogN = 0
    End Sub

    ''' <summary>
    ''' Lays out the header labels from left to right with a 1-pixel gap. LbT03 takes whatever width
    ''' is left. For example, with PnlData 700 wide and the eight other headers 60 wide each, LbT03
    ''' = 700 - 8*61 = 212. It then creates the eight rows of data labels inside PnlData, aligned
    ''' under the headers.
    ''' </summary>
    Private Sub InitPnlList()
        Dim i As Integer
        ' 項目モジュール 横幅と座標pを更新
        Dim bkC1 As Color
        Dim wx, wy, tx, ty As Integer
        tx = 1
        ty = 1
        wx = 1
        wy = 1
        ' 項目モジュールを中央に配置
        PnlData.Width = PnlList.Width - VScrollBarData.Width - 3
        LbT03.Width = PnlData.Width - (LbT01.Width + 1) - (LbT02.Width + 1) - (LbT04.Width + 1) - (LbT05.Width + 1) -
                (LbT06.Width + 1) - (LbT07.Width + 1) - (LbT08.Width + 1) - (LbT09.Width + 1)
        LbT01.Location = New Point(tx, ty)
        tx = tx + LbT01.Width + 1
        LbT02.Location = New Point(tx, ty)
        tx = tx + LbT02.Width + 1
        LbT03.Location = New Point(tx, ty)
        tx = tx + LbT03.Width + 1
        LbT04.Location = New Point(tx, ty)
        tx = tx + LbT04.Width + 1
        LbT05.Location = New Point(tx, ty)
        tx = tx + LbT05.Width + 1
        LbT06.Location = New Point(tx, ty)
        tx = tx + LbT06.Width + 1
        LbT07.Location = New Point(tx, ty)
        tx = tx + LbT07.Width + 1
        LbT08.Location = New Point(tx, ty)
        tx = tx + LbT08.Width + 1
        LbT09.Location = New Point(tx, ty)
        ' 項目モジュール 縦幅と座標更新
        wy = wy + LbT01.Height + 1
        ' The data panel starts just below the header row. It is exactly eight rows tall, each row
        ' being LblBk1.Height plus a 1-pixel gap; with a height of 20 that gives 168.
        PnlData.Location = New Point(wx, wy)
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax
        ' The outer panel is sized to the header, the eight rows and a 1-pixel border, so nothing
        ' is clipped.
        PnlList.Height = wy + (LblBk1.Height + 1) * ListDispMax + 1
        VScrollBarData.Location = New Point(PnlData.Width + wx + 1, wy)
        VScrollBarData.Height = PnlData.Height
        ' The scroll bar stays disabled until Job_CheckLend_xnn finds more records than fit in the
        ' eight rows.
        VScrollBarData.Enabled = False
        '
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor
        'PnlDataから表示項目生成
        For i = 1 To ListDispMax
            '蔵書コード
            LbD01(i) = New Label
            LbD01(i).BackColor = bkC1
            LbD01(i).Size = New System.Drawing.Size(LbT01.Width, LblBk1.Height)
            ' Each label sits 1 pixel left of its header's X, because PnlData itself starts at
            ' x=1. Its Y is (height+1)*(i-1); for row 3 with a height of 20, that is 42.
            LbD01(i).Location = New Point(LbT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD01(i).Font = LblBk1.Font
            LbD01(i).TextAlign = ContentAlignment.MiddleLeft
            LbD01(i).Visible = False
            PnlData.Controls.Add(LbD01(i))
            LbD02(i) = New Label
            LbD02(i).BackColor = bkC1
            LbD02(i).Size = New System.Drawing.Size(LbT02.Width, LblBk1.Height)
            LbD02(i).Location = New Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD02(i).Font = LblBk1.Font
            LbD02(i).TextAlign = ContentAlignment.MiddleLeft
            LbD02(i).Visible = False
            PnlData.Controls.Add(LbD02(i))
            '蔵書名
            LbD03(i) = New Label
            LbD03(i).BackColor = bkC1
            LbD03(i).Size = New System.Drawing.Size(LbT03.Width, LblBk1.Height)
            LbD03(i).Location = New Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD03(i).Font = LblBk1.Font
            LbD03(i).TextAlign = ContentAlignment.MiddleLeft
            LbD03(i).Visible = False
            PnlData.Controls.Add(LbD03(i))
            '利用者名
            LbD04(i) = New Label
            LbD04(i).BackColor = bkC1
            LbD04(i).Size = New System.Drawing.Size(LbT04.Width, LblBk1.Height)
            LbD04(i).Location = New Point(LbT04.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD04(i).Font = LblBk1.Font
            LbD04(i).TextAlign = ContentAlignment.MiddleLeft
            LbD04(i).Visible = False
            PnlData.Controls.Add(LbD04(i))
            '年組番
            LbD05(i) = New Label
            LbD05(i).BackColor = bkC1
            LbD05(i).Size = New System.Drawing.Size(LbT05.Width, LblBk1.Height)
            LbD05(i).Location = New Point(LbT05.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD05(i).Font = LblBk1.Font
            LbD05(i).TextAlign = ContentAlignment.MiddleLeft
            LbD05(i).Visible = False
            PnlData.Controls.Add(LbD05(i))
            '貸出日
            LbD06(i) = New Label
            LbD06(i).BackColor = bkC1
            LbD06(i).Size = New System.Drawing.Size(LbT06.Width, LblBk1.Height)
            LbD06(i).Location = New Point(LbT06.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD06(i).Font = LblBk1.Font
            LbD06(i).TextAlign = ContentAlignment.MiddleLeft
            LbD06(i).Visible = False
            PnlData.Controls.Add(LbD06(i))
            '返却予定日
            LbD07(i) = New Label
            LbD07(i).BackColor = bkC1
            LbD07(i).Size = New System.Drawing.Size(LbT07.Width, LblBk1.Height)
            LbD07(i).Location = New Point(LbT07.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD07(i).Font = LblBk1.Font
            LbD07(i).TextAlign = ContentAlignment.MiddleRight
            LbD07(i).Visible = False
            PnlData.Controls.Add(LbD07(i))
            '延長回数
            LbD08(i) = New Label
            LbD08(i).BackColor = bkC1
            LbD08(i).Size = New System.Drawing.Size(LbT08.Width, LblBk1.Height)
            LbD08(i).Location = New Point(LbT08.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD08(i).Font = LblBk1.Font
            LbD08(i).TextAlign = ContentAlignment.MiddleRight
            LbD08(i).Visible = False
            PnlData.Controls.Add(LbD08(i))
            '長期延滞日
            LbD09(i) = New Label
            LbD09(i).BackColor = bkC1
            LbD09(i).Size = New System.Drawing.Size(LbT09.Width, LblBk1.Height)
            LbD09(i).Location = New Point(LbT09.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbD09(i).Font = LblBk1.Font
            LbD09(i).TextAlign = ContentAlignment.MiddleRight
            LbD09(i).Visible = False
            PnlData.Controls.Add(LbD09(i))
            '白抜き背景
            LbDBk(i) = New Label
            ' The background row is added after the data labels of the same row. Later-added
            ' controls sit lower in the WinForms z-order, so it lies behind them. Being one pixel
            ' taller and spanning the full panel width, it fills the gaps between cells and rows.
            LbDBk(i).BackColor = PnlList.BackColor
            LbDBk(i).Size = New System.Drawing.Size(PnlData.Width, LblBk1.Height + 1)
            LbDBk(i).Location = New Point(LbT01.Location.X - 1, (LblBk1.Height + 1) * (i - 1))
            LbDBk(i).Visible = False
            PnlData.Controls.Add(LbDBk(i))
        Next i
    End Sub

    ''' <summary>
    ''' Siblings call this through SetFrms references to make this screen the visible one and put
    ''' the cursor in the code box.
    ''' </summary>
    Public Sub FocusMe()
        Me.BringToFront()
        i_m30_code.Focus()
    End Sub

    ''' <summary>
    ''' Reads the m18_counter35 setting on a short-lived connection, then sets the title layout and
    ''' status message and builds the list panel. Hiding bt03 here also serves as the "lending not
    ''' allowed" flag that ToFrm3 and ToFrm3_m22_code test.
    ''' </summary>
    Private Sub Init2(ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' 各部初期化

        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ' 通常期間
        m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter35")

        SQL_Con.Close()
        SQL_Con.Dispose()

        Title_type = 0
        Select Case Title_type
            ' Title type 1 swaps in the alternate title images and moves the list up 32 pixels. It
            ' raises the three buttons by 16 and shifts them right by 0, 12 and 24. The lendable
            ' message shifts right by 36 to stay clear of the wider buttons.
            Case Is = 1
                TitleBar_Sys200_04.Image = Sys200_TitleDt.TitleBar_Sys200_04_B.Image
                l_special_lend_message.Image = Sys200_TitleDt.TitleBar_Sys200_04_B_tb1.Image
                l_special_lend_message.Location = New Point(278, 8)

                PnlList.Location = New Point(PnlList.Location.X, PnlList.Location.Y - 32)

                bt02.Size = Sys200_TitleDt.Sys200_TitleData_bt04_02.Size
                bt02.Image = Sys200_TitleDt.Sys200_TitleData_bt04_02.Image
                bt02.Location = New Point(bt02.Location.X + 0, bt02.Location.Y - 16)
                bt03.Size = Sys200_TitleDt.Sys200_TitleData_bt04_03.Size
                bt03.Image = Sys200_TitleDt.Sys200_TitleData_bt04_03.Image
                bt03.Location = New Point(bt03.Location.X + 12, bt03.Location.Y - 16)
                bt04.Size = Sys200_TitleDt.Sys200_TitleData_bt04_04.Size
                bt04.Image = Sys200_TitleDt.Sys200_TitleData_bt04_04.Image
                bt04.Location = New Point(bt04.Location.X + 24, bt04.Location.Y - 16)
                l_lendable_message.Location = New Point(l_lendable_message.Location.X + 36, l_lendable_message.Location.Y)
        End Select

        ' A nonzero ModeLendable means lending is barred, and a nonzero ModeLibOpen means the
        ' library is closed. The four combinations give no message, "closed", "lending barred", or
        ' both.
        If ModeLendable = 0 Then
            If ModeLibOpen = 0 Then
                l_lendable_message.Text = ""
            Else
                l_lendable_message.Text = "【本日は休館日です】"
            End If
        Else
            bt03.Visible = False
            If ModeLibOpen = 0 Then
                l_lendable_message.Text = "【本日は貸出禁止です】"
            Else
                l_lendable_message.Text = "【本日は休館日で貸出禁止です】"
            End If
        End If

        ' Must run after InitializeComponent has created the header and panel controls it
        ' measures.
        InitPnlList()

        '新規作成にフォーカス移動
        i_m30_code.Focus()
    End Sub

    ''' <summary>
    ''' PrFrm is set before Init2 so that every later handler can read and change the parent's
    ''' CurMd.
    ''' </summary>
    Public Sub New(ByVal Pr As Sys200, ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' コントロールの追加

        InitializeComponent()

        ' 初期値の設定をここに追加

        '親フォームの設定
        PrFrm = Pr

        Init2(ModeLendable, ModeLibOpen)
    End Sub

    ''' <summary>
    ''' Only the designer controls are created here. Init2 is not run, so this constructor sets up
    ''' neither the parent reference nor the row labels.
    ''' </summary>
    Public Sub New()
        ' コントロールの追加

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows eight records starting at ListStart, clamped so the last page is full. With 20
    ''' records, a request for 15 becomes 12. With 5 records, 5-8=-3 becomes 0. Rows past the last
    ''' record are hidden and emptied.
    ''' </summary>
    Private Sub DispReturnList2(ByVal ListStart As Integer)
        ' 未返却一覧 #2へ表示

        Dim dspN As Integer
        Dim LogN As Integer = 0
        Dim bkC As Color

        ' The clamped start is kept in LendListStart as the current top record.
        LendListStart = ListStart

        If LendListStart > ListLogN - ListDispMax Then LendListStart = ListLogN - ListDispMax
        If LendListStart < 0 Then LendListStart = 0

        For dspN = 1 To ListDispMax
            LogN = LendListStart + dspN - 1

            ' The colour is chosen by record index, not by row, so stripes stay with their records
            ' while scrolling. Record 0 uses LblBkClr(1) and record 1 uses LblBkClr(0).
            bkC = LblBkClr((LogN + 1) Mod 2)
            LbD01(dspN).BackColor = bkC
            LbD02(dspN).BackColor = bkC
            LbD03(dspN).BackColor = bkC
            LbD04(dspN).BackColor = bkC
            LbD05(dspN).BackColor = bkC
            LbD06(dspN).BackColor = bkC
            LbD07(dspN).BackColor = bkC
            LbD08(dspN).BackColor = bkC
            LbD09(dspN).BackColor = bkC

            If LogN < ListLogN Then
                ' 蔵書コード
                LbD01(dspN).Visible = True
                LbD01(dspN).Text = LlD01(LogN)
                LbD02(dspN).Visible = True
                ' The d01_m15_code value picks an image through Sys200.ItemImage instead of
                ' showing text.
                LbD02(dspN).Image = Sys200.ItemImage(LlD02(LogN))
                ' 蔵書名
                LbD03(dspN).Visible = True
                LbD03(dspN).Text = LlD03(LogN)
                ' 利用者名
                LbD04(dspN).Visible = True
                LbD04(dspN).Text = LlD04(LogN)
                ' 年組番
                LbD05(dspN).Visible = True
                ' Grade, class and number are combined into one display string by
                ' Get_ClassNameNumber.
                LbD05(dspN).Text = Get_ClassNameNumber(LlD05_m01(LogN), LlD05_m02(LogN), LlD05_num(LogN))
                ' 貸出日
                LbD06(dspN).Visible = True
                LbD06(dspN).Text = LlD06(LogN)
                ' 返却予定日
                LbD07(dspN).Visible = True
                LbD07(dspN).Text = LlD07(LogN)
                ' 延長数
                LbD08(dspN).Visible = True
                LbD08(dspN).Text = LlD08(LogN).ToString
                ' 長期延滞日
                LbD09(dspN).Visible = True
                LbD09(dspN).Text = LlD09(LogN)
                ' 白背景
                LbDBk(dspN).Visible = True
            Else
                ' クリア
                LbD01(dspN).Visible = False
                LbD01(dspN).Text = ""
                LbD02(dspN).Visible = False
                LbD02(dspN).Image = Nothing
                LbD03(dspN).Visible = False
                LbD03(dspN).Text = ""
                LbD04(dspN).Visible = False
                LbD04(dspN).Text = ""
                LbD05(dspN).Visible = False
                LbD05(dspN).Text = ""
                LbD06(dspN).Visible = False
                LbD06(dspN).Text = ""
                LbD07(dspN).Visible = False
                LbD07(dspN).Text = ""
                LbD08(dspN).Visible = False
                LbD08(dspN).Text = ""
                LbD09(dspN).Visible = False
                LbD09(dspN).Text = ""
                LbDBk(dspN).Visible = False
            End If
        Next dspN
    End Sub


    ''' <summary>
    ''' Re-entry guard. While one scroll event is being handled, nested Scroll events are ignored.
    ''' </summary>
    Dim ScrlBar_Active As Boolean = False   ' イベントキャンセル用
    Private LendListStart As Integer = 0  ' 未返却一覧 開始行インデックス

    ''' <summary>
    ''' Only EndScroll redraws, using the bar's Value as the new top record; the other event types
    ''' change nothing here. Job_CheckLend_xnn sets Maximum to ListLogN-1 and LargeChange to 8. A
    ''' WinForms scroll bar can then reach at most Maximum-LargeChange+1, so with 20 records Value
    ''' tops out at 12, the same limit DispReturnList2 applies.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles VScrollBarData.Scroll
        Dim ScrolPos As Integer

        If ScrlBar_Active = True Then
            Exit Sub

        Else
            ScrlBar_Active = True

            Select Case e.Type
                Case ScrollEventType.EndScroll
                    '終点
                    ScrolPos = VScrollBarData.Value
                    DispReturnList2(ScrolPos)

                Case ScrollEventType.LargeDecrement
                    '１ページ上へ

                Case ScrollEventType.LargeIncrement
                    '１ページ下へ

                Case ScrollEventType.SmallDecrement
                    '１行上へ

                Case ScrollEventType.SmallIncrement
                    '１行下へ

                Case ScrollEventType.ThumbPosition
                    '移動完了時（マウスボタン解放）

            End Select

            ScrlBar_Active = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the database. It takes lend records with d01_valid=0 and
    ''' d01_d02_code&lt;=0, narrowed by the caller's condition, oldest lend date first, with
    ''' d01_code as the tie-breaker. The LEFT JOINs keep a loan whose book or user row is missing;
    ''' ISNULL then gives an empty title or name and zero grade, class and number.
    ''' </summary>
    Private Sub Job_CheckLend_xnn(ByRef SQL_Con As SqlClient.SqlConnection, ByVal whr As String)
        ' 未返却一覧から現在の状態を取得

        Dim sql_com As SqlClient.SqlCommand
        Dim sqlDr As SqlClient.SqlDataReader

        Read_m01_grade(SQL_Con)
        Read_m02_class(SQL_Con)

        ClearListData()

        ' The whr text is spliced into the SQL as is, so callers quote their values and double any
        ' apostrophes themselves, as Job_CheckLend_m30 does.
        Dim sql_sel0 As String = "" _
            & " SELECT d01_code,d01_m30_code,d01_m15_code,ISNULL(j23_code,-1),ISNULL(j23_rname,''),d01_m22_code,ISNULL(m22_name,''),ISNULL(m22_m01_code,0),ISNULL(m22_m02_code,0),ISNULL(m22_number,0),d01_lendday,d01_planday,d01_extension,d01_delayday FROM d01_lend LEFT JOIN j23_book1 ON d01_j23_code=j23_code LEFT JOIN m22_user ON d01_m22_code=m22_code " _
            & " WHERE d01_valid=0 AND d01_d02_code<=0 AND " & whr _
            & " ORDER BY d01_lendday,d01_code"
        sql_com = New SqlClient.SqlCommand(sql_sel0, SQL_Con)
        sqlDr = sql_com.ExecuteReader

        ListLogN = 0
        While sqlDr.Read
            ' Rows past the cap are still read from the reader but are not stored.
            If ListLogN < ListLogMax Then
                LlD01(ListLogN) = sqlDr.GetSqlString(1).Value   'd01_m30_code 蔵書コード
                LlD02(ListLogN) = sqlDr.GetSqlInt16(2).Value    'd01_m15_code 予約者バーコードタイプTypeCode
                LlD03(ListLogN) = sqlDr.GetSqlString(4).Value   'j23_rname 蔵書タイトル
                LlD04(ListLogN) = sqlDr.GetSqlString(6).Value   'm22_name 利用者名
                LlD05_m01(ListLogN) = sqlDr.GetSqlInt16(7).Value  'm01_code 年
                LlD05_m02(ListLogN) = sqlDr.GetSqlInt16(8).Value  'm02_code 組
                LlD05_num(ListLogN) = sqlDr.GetSqlInt16(9).Value  'm22_number 番
                ' Dates are stored as yyyy/MM/dd strings, so the display code shows them without
                ' further formatting.
                LlD06(ListLogN) = sqlDr.GetSqlDateTime(10).Value.ToString("yyyy/MM/dd") 'd01_lendday   貸出日
                LlD07(ListLogN) = sqlDr.GetSqlDateTime(11).Value.ToString("yyyy/MM/dd") 'd01_planday   返却予定日
                LlD08(ListLogN) = sqlDr.GetSqlInt16(12).Value  'd01_extension   延長数
                LlD09(ListLogN) = sqlDr.GetSqlDateTime(13).Value.ToString("yyyy/MM/dd") 'd01_delayday  長期延滞日
                ListLogN = ListLogN + 1
            End If
        End While
        sqlDr.Close()
        sql_com.Dispose()

        ' Each new lookup starts at the top of the list. The bar is enabled only when there are
        ' more than eight records to page through.
        VScrollBarData.Value = VScrollBarData.Minimum
        If ListLogN > ListDispMax Then
            VScrollBarData.Maximum = ListLogN - 1       '一覧Max
            VScrollBarData.LargeChange = ListDispMax    '一覧表示数
            VScrollBarData.Enabled = True
        Else
            VScrollBarData.Enabled = False
        End If

        DispReturnList2(0)
    End Sub

    ''' <summary>
    ''' Filters the list by book code. An apostrophe is doubled for the SQL literal, so O'X becomes
    ''' 'O''X'.
    ''' </summary>
    Private Sub Job_CheckLend_m30(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m30_code As String)
        ' コード検索 m30
        ' 未返却一覧から現在の状態を取得
        Dim whr As String = "d01_m30_code='" & Replace(m30_code, "'", "''") & "'"
        Job_CheckLend_xnn(SQL_Con, whr)
    End Sub

    Private Sub xx_Job_CheckLend_m22(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m22_code As String)
        ' コード検索 m22
        ' 未返却一覧から現在の状態を取得
        Dim whr As String = "d01_m22_code='" & Replace(m22_code, "'", "''") & "'"
        Job_CheckLend_xnn(SQL_Con, whr)
    End Sub

    ''' <summary>
    ''' Opens one connection and shares it with every lookup, closing it at the end. If the code is
    ''' a known book that is currently lent, its unreturned loans are listed. A known book that is
    ''' not lent shows the not-lent message. Otherwise the code is tried as a user barcode and, on a
    ''' match, passed to the lending screen. If neither matches, the unknown-code message is shown.
    ''' </summary>
    Private Sub Job_CheckLend(ByVal m30_code As String)
        ' 本のバーコードを読み取り未返却一覧から現在の状態を取得

        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        If GetBookData(SQL_Con, m30_code) = True Then
            ' m30 book 検索成功
            If GetBookLend(SQL_Con, m30_code) = True Then
                Job_CheckLend_m30(SQL_Con, m30_code)
            Else
                DispNotLendBook()
            End If
        Else
            ' m30 book 検索失敗 m22 user 検索
            If GetUserData_WithBar(SQL_Con, m30_code) = True Then
                ' m22 user 検索成功
                Me.ToFrm3_m22_code(m30_code)
            Else
                DispNotBookCode()
            End If
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Acts only on Enter; Handled stops the carriage return from reaching the text box. The fixed
    ''' codes "0100" and "0001" switch to Frm2 and Frm3. The codes "0010", "1000", "1100" and "1010"
    ''' only clear the box. Any other text is looked up.
    ''' </summary>
    Private Sub i_m30_code_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code.KeyPress
        Dim i_str, o_str As String

        If ex.KeyChar = vbCr Then
            ex.Handled = True

            If i_m30_code.Text = "0100" Then
                i_m30_code.Text = ""
                Me.ToFrm2()
                Exit Sub
            End If

            If i_m30_code.Text = "0001" Then
                i_m30_code.Text = ""
                Me.ToFrm3()
                Exit Sub
            End If

            If i_m30_code.Text = "0010" Then
                i_m30_code.Text = ""
                Exit Sub
            End If

            If i_m30_code.Text = "1000" Then
                i_m30_code.Text = ""
                Exit Sub
            End If

            If i_m30_code.Text = "1100" Then
                i_m30_code.Text = ""
                Exit Sub
            End If

            If i_m30_code.Text = "1010" Then
                i_m30_code.Text = ""
                Exit Sub
            End If

            i_str = i_m30_code.Text
            ' When cal_Zousyono returns True, the box text is replaced with its output o_str
            ' before the lookup. Otherwise the text is used as typed.
            If cal_Zousyono(i_str, o_str, True) = True Then
                i_m30_code.Text = o_str
            End If

            Job_CheckLend(i_m30_code.Text)
            i_m30_code.Text = ""
            ' Focus returns only if this screen is still the active mode. A user-code match may
            ' already have switched CurMd to 2 and moved to the lending screen.
            If PrFrm.CurMd = 3 Then i_m30_code.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Disposes the parent form, which closes this screen together with its siblings.
    ''' </summary>
    Private Sub ReturnButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnButton.Click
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

    ''' <summary>
    ''' CurMd 1 marks Frm2 as active. ProcessDialogKey here and the focus check after a lookup both
    ''' test CurMd to see which screen has control.
    ''' </summary>
    Private Sub ToFrm2()
        ' ToFrm2 (#2へ遷移)
        PrFrm.CurMd = 1
        Frm2.FocusMe()
    End Sub

    ''' <summary>
    ''' bt03 is hidden by Init2 on days when lending is not allowed, so its visibility decides
    ''' between switching to lending and showing the not-lendable message.
    ''' </summary>
    Private Sub ToFrm3()
        ' ToFrm3 (#3へ遷移)
        If bt03.Visible = True Then
            PrFrm.CurMd = 2
            Frm3.Reset_JobLend()
            Frm3.FocusMe()
        Else
            DispNotLendableDay()
        End If
    End Sub

    ''' <summary>
    ''' Same check as ToFrm3, but it passes the scanned user code to Frm3 instead of resetting it.
    ''' </summary>
    Private Sub ToFrm3_m22_code(ByVal m22_code As String)
        ' ToFrm3 (#3へ遷移) m22_code
        If bt03.Visible = True Then
            PrFrm.CurMd = 2
            Frm3.ToFrm3_m22_code(m22_code)
        Else
            DispNotLendableDay()
        End If
    End Sub

    Private Sub ToFrm4()
        ' ToFrm4 (#4へ遷移)
        PrFrm.CurMd = 3
        Frm4.FocusMe()
    End Sub

    ''' <summary>
    ''' Function keys act only while this screen is active (CurMd 3). F1 and F2 switch to Frm2 and
    ''' Frm3, F3 only clears the box, and F12 disposes the parent and returns True. For F1 to F3 no
    ''' Return is reached, so the function returns its default False.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If PrFrm.CurMd = 3 Then
            If keyData = Keys.F1 Then
                i_m30_code.Text = ""
                ToFrm2()
            ElseIf keyData = Keys.F2 Then
                i_m30_code.Text = ""
                ToFrm3()
            ElseIf keyData = Keys.F3 Then
                i_m30_code.Text = ""
            ElseIf keyData = Keys.F12 Then
                PrFrm.Dispose()
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' On load, adds the control returned by DebugVerDisp to this screen.
    ''' </summary>
    Private Sub Sys200_04_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub

End Class

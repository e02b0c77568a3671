''' <summary>
''' Runs the return screen of a lending workflow. A code scanned into i_m30_code is passed to
''' Job_Return, which records the return in the database, updates the borrower labels and reloads a
''' scrollable list of recent returns. DispReturnList loads rows into the parallel Ll* arrays, and
''' DispReturnList2 paints them into eight label rows that InitPnlList builds once; the scrollbar
''' and each row's cancel label reach those arrays through ReturnListStart. Flags read in Init2
''' decide whether the list loads, whether it is limited to one user and how far back it goes.
''' Screen changes go through the parent's CurMd and the sibling forms given to SetFrms, which must
''' be called before any switch.
''' </summary>
Public Class Sys200_02

    ''' <summary>
    ''' Parent screen: its CurMd records the active screen (1 after ToFrm2, 2 after ToFrm3, 3 after
    ''' ToFrm4), and disposing it is how this screen closes.
    ''' </summary>
    Dim PrFrm As Sys200 = Nothing
    ''' <summary>
    ''' Sibling screens set by SetFrms; they stay Nothing until then, so switching screens before
    ''' SetFrms is called would dereference Nothing.
    ''' </summary>
    Dim Frm2 As Sys200_02 = Nothing
    Dim Frm3 As Sys200_03 = Nothing
    Dim Frm4 As Sys200_04 = Nothing

    ''' <summary>
    ''' Authorization flags loaded in Init2. counter32 = 0 enables the return list, counter33 = 1
    ''' limits it to the current user, and counter34 chooses its date window.
    ''' </summary>
    Dim m18_counter32 As Integer = 0
    Dim m18_counter33 As Integer = 0
    Dim m18_counter34 As Integer = 0
    Dim m18_counter35 As Integer = 0

    ''' <summary>
    ''' Chooses the title layout in Init2, which sets it to 0 just before its Select Case.
    ''' </summary>
    Dim Title_type As Integer = 0 '0:貸出，1:貸出期間特設

    Public Sub SetFrms(ByRef Fr2 As Sys200_02, ByRef Fr3 As Sys200_03, ByRef Fr4 As Sys200_04)
        Frm2 = Fr2
        Frm3 = Fr3
        Frm4 = Fr4
    End Sub

    '----------------------------------------------------------------
    '   一覧表示処理
    '----------------------------------------------------------------
    '
    Const ListLogMax As Integer = 1000
    ''' <summary>
    ''' Parallel arrays, one loaded return per index 0..ListLogN-1: LlD00 d02_code (the key for
    ''' cancelling), LlD02 material code, LlD03 item type passed to Sys200.ItemImage, LlD04
    ''' j23_rname text, LlD05 and LlD06 user code and name, LlD07 return date as yyyy/MM/dd, and
    ''' LlM00 the count of open d01_lend rows for that material.
    ''' </summary>
    Dim LlM00(ListLogMax) As Integer
    Dim LlD00(ListLogMax) As Int64
    Dim LlD02(ListLogMax) As String
    Dim LlD03(ListLogMax) As Integer
    Dim LlD04(ListLogMax) As String
    Dim LlD05(ListLogMax) As String
    Dim LlD06(ListLogMax) As String
    Dim LlD07(ListLogMax) As String
    ''' <summary>
    ''' Number of filled entries. DispReturnList stops storing at ListLogMax, so at most 1000 rows
    ''' are kept; later reader rows are read and dropped.
    ''' </summary>
    Dim ListLogN As Integer = 0

    ''' <summary>
    ''' Empties every log slot and resets ListLogN to 0, so the next DispReturnList2 hides every
    ''' grid row.
    ''' </summary>
    Public Sub ClearListData()
        Dim Pt As Integer
        For Pt = 0 To ListLogMax
            LlD00(Pt) = 0
            LlD02(Pt) = ""
            LlD03(Pt) = 0
            LlD04(Pt) = ""
            LlD05(Pt) = ""
            LlD06(Pt) = ""
            LlD07(Pt) = ""
        Next
        ListLogN = 0
    End Sub

    ''' <summary>
    ''' Number of visible grid rows. The display arrays use indexes 1..ListDispMax, so slot 0 stays
    ''' empty.
    ''' </summary>
    Const ListDispMax As Integer = 8

    Dim BtD01(ListDispMax) As Label
    Dim LbD02(ListDispMax) As Label
    Dim LbD03(ListDispMax) As Label
    Dim LbD04(ListDispMax) As Label
    Dim LbD05(ListDispMax) As Label
    Dim LbD06(ListDispMax) As Label
    Dim LbD07(ListDispMax) As Label
    Dim LbDBk(ListDispMax) As Label
    ''' <summary>
    ''' Two alternating row colours, copied from LblBk1 and LblBk2 in InitPnlList and picked by row
    ''' parity.
    ''' </summary>
    Dim LblBkClr(1) As Color

    Dim Sys200_TitleDt As New Sys200_TitleData

    ''' <summary>
    ''' Lays out the header row, sizes the data panel and scrollbar, and creates the eight rows of
    ''' labels once. Later painting changes only the text, images, colours and visibility of these
    ''' controls.
    ''' </summary>
    Private Sub InitPnlList()
        Dim ListX As Integer
        Dim ListY As Integer
        Dim WkX As Integer
        Dim WkY As Integer
        Dim WkW As Integer
        Dim BkClr As Color
        Dim BtWk As Label
        Dim LbWk As Label

        ListX = 1
        ListY = 1
        WkY = 1

        WkX = 1
        ' Leaves room at the right of the data panel for the scrollbar plus a small gap.
        PnlData.Width = PnlList.Width - VScrollBarData.Width - 3

        WkW = 0
        WkW = WkW + (btT01.Width + 1)
        ' Column 4 takes whatever width is left after the other columns and their 1-pixel gaps, so
        ' the header row exactly spans PnlData; the data labels below copy these widths.
        LbT04.Width = PnlData.Width - WkW _
                        - (LbT02.Width + 1) _
                        - (LbT03.Width + 1) _
                        - (LbT05.Width + 1) _
                        - (LbT06.Width + 1) _
                        - (LbT07.Width + 1)

        '１行目
        '
        btT01.Location = New System.Drawing.Point(ListX, ListY)
        btT01.Location = New System.Drawing.Point(ListX, ListY)
        ' Each header is placed to the right of the previous one with a 1-pixel gap; the data
        ' labels reuse these X positions.
        ListX = ListX + (btT01.Width + 1)
        btT01.Visible = True
        LbT02.Location = New System.Drawing.Point(ListX, ListY)
        ListX = ListX + (LbT02.Width + 1)
        LbT03.Location = New System.Drawing.Point(ListX, ListY)
        ListX = ListX + (LbT03.Width + 1)
        LbT04.Location = New System.Drawing.Point(ListX, ListY)
        ListX = ListX + (LbT04.Width + 1)
        LbT05.Location = New System.Drawing.Point(ListX, ListY)
        ListX = ListX + (LbT05.Width + 1)
        LbT06.Location = New System.Drawing.Point(ListX, ListY)
        ListX = ListX + (LbT06.Width + 1)
        LbT07.Location = New System.Drawing.Point(ListX, ListY)

        '２行目
        '
        WkY = WkY + (btT01.Height + 1)
        ' The data panel starts just below the header row and fits exactly ListDispMax rows of
        ' LblBk1.Height plus a 1-pixel gap each. For example, a 20-pixel row gives 8 × 21 = 168
        ' pixels.
        PnlData.Location = New System.Drawing.Point(WkX, WkY)
        PnlData.Height = (LblBk1.Height + 1) * ListDispMax
        PnlList.Height = WkY + (LblBk1.Height + 1) * ListDispMax + 1
        VScrollBarData.Location = New System.Drawing.Point(PnlData.Width + WkX + 1, WkY)
        VScrollBarData.Height = PnlData.Height
        ' The scrollbar starts disabled; DispReturnList enables it only when more than ListDispMax
        ' rows are loaded.
        VScrollBarData.Enabled = False


        'データ部
        '
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor

        Dim Pt As Integer
        For Pt = 1 To ListDispMax

            ' Pt Mod 2 gives colour 1 to odd rows and colour 0 to even rows. DispReturnList2
            ' applies the same rule to the absolute entry number, so the stripes stay with the
            ' data when scrolling.
            BkClr = LblBkClr(Pt Mod 2)

            BtWk = New Label
            BtWk.Visible = False
            ' Tag holds the 1-based row slot; BtD01_Click adds ReturnListStart to it to find the
            ' log entry.
            BtWk.Tag = Pt
            BtWk.Size = Btn_torikeshi.Size
            BtWk.Image = Btn_torikeshi.Image
            BtWk.Enabled = False
            ' X is one pixel left of the header because PnlData itself sits at X = 1 inside
            ' PnlList; Y steps by row height plus one.
            BtWk.Location = New System.Drawing.Point(btT01.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            BtD01(Pt) = BtWk
            PnlData.Controls.Add(BtWk)
            AddHandler BtWk.Click, AddressOf BtD01_Click

            'LbD02
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT02.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT02.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleLeft
            LbWk.Visible = False
            LbD02(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbD03
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT03.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT03.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleLeft
            LbWk.Visible = False
            LbD03(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbD04
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT04.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT04.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleLeft
            LbWk.Visible = False
            LbD04(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbD05
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT05.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT05.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleLeft
            LbWk.Visible = False
            LbD05(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbD06
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT06.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT06.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleLeft
            LbWk.Visible = False
            LbD06(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbD07
            LbWk = New Label
            LbWk.BackColor = BkClr
            LbWk.Size = New Size(LbT07.Width, LblBk1.Height)
            LbWk.Location = New System.Drawing.Point(LbT07.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Font = LblBk1.Font
            LbWk.TextAlign = ContentAlignment.MiddleRight
            LbWk.Visible = False
            LbD07(Pt) = LbWk
            PnlData.Controls.Add(LbWk)

            'LbDBk
            LbWk = New Label
            ' Full-width backdrop in the list's background colour. It is added after the row's
            ' other labels, so it sits behind them in z-order and fills the 1-pixel gaps between
            ' them.
            LbWk.BackColor = PnlList.BackColor
            LbWk.Size = New Size(PnlData.Width, LblBk1.Height + 1)
            LbWk.Location = New System.Drawing.Point(btT01.Location.X - 1, (LblBk1.Height + 1) * (Pt - 1))
            LbWk.Visible = False
            LbDBk(Pt) = LbWk
            PnlData.Controls.Add(LbWk)
        Next
    End Sub

    ''' <summary>
    ''' Brings this screen in front of its siblings and puts the cursor in the material code box, so
    ''' the next scan lands there.
    ''' </summary>
    Public Sub FocusMe()
        BringToFront()
        i_m30_code.Focus()
    End Sub
    '------------------------------------------------------------------
    '   初期設定．
    '------------------------------------------------------------------
    '
    Private Sub Init2(ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' Reads the authorization flags on a short-lived connection, then sets the title and the
        ' lending-status message, then builds the grid. A nonzero ModeLendable hides bt03, and
        ' ToFrm3 treats the hidden button as the sign that lending is refused today.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        '
        ' 認証項目
        m18_counter32 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter32")
        m18_counter33 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter33")
        m18_counter34 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter34")
        m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter35")
        SQL_Con.Close()
        SQL_Con.Dispose()
        '
        Title_type = 0
        Select Case Title_type
            ' Alternate layout: swaps the title and button images, moves the list up 32 pixels and
            ' the buttons up 16 with right offsets of 0, 12 and 24, then moves the lendable
            ' message 36 pixels right.
            Case 1 ' 期間限定　７日間
                TitleBar_Sys200_02.Image = Sys200_TitleDt.TitleBar_Sys200_02_B.Image
                l_special_lend_message.Image = Sys200_TitleDt.TitleBar_Sys200_02_B_tb1.Image
                l_special_lend_message.Location = New Point(278, 8)
                PnlList.Location = New Point(PnlList.Location.X, (PnlList.Location.Y - 32))
                '
                'bt01:取消 ' 位置同じ
                '
                bt02.Size = Sys200_TitleDt.Sys200_TitleData_bt02_02.Size
                bt02.Image = Sys200_TitleDt.Sys200_TitleData_bt02_02.Image
                bt02.Location = New Point(bt02.Location.X + 0, bt02.Location.Y - 16)

                bt03.Size = Sys200_TitleDt.Sys200_TitleData_bt02_03.Size
                bt03.Image = Sys200_TitleDt.Sys200_TitleData_bt02_03.Image
                bt03.Location = New Point(bt03.Location.X + 12, bt03.Location.Y - 16)

                bt04.Size = Sys200_TitleDt.Sys200_TitleData_bt02_04.Size
                bt04.Image = Sys200_TitleDt.Sys200_TitleData_bt02_04.Image
                bt04.Location = New Point(bt04.Location.X + 24, bt04.Location.Y - 16)
                '
                l_lendable_message.Location = New Point(l_lendable_message.Location.X + 36, l_lendable_message.Location.Y)
            Case Else ' 0.通常
        End Select


        ' Both modes treat 0 as normal. The four combinations give no message, a closed-day
        ' message, a lending-forbidden message, or both.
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

        '一覧
        InitPnlList()
        'テキストのフォーカス
        i_m30_code.Focus()

    End Sub

    ''' <summary>
    ''' Main constructor. The parent form is required because PrFrm.CurMd and PrFrm.Dispose are used
    ''' throughout. Init2 touches designer controls, so it must run after InitializeComponent.
    ''' </summary>
    Public Sub New(ByVal Pr As Sys200, ByVal ModeLendable As Integer, ByVal ModeLibOpen As Integer)
        ' この呼び出しは、オートマティック・コンポーザと共に必要です。
        InitializeComponent()
        PrFrm = Pr
        'このメソッド呼び出しは、InitializeComponent の直後に追加してください。
        Init2(ModeLendable, ModeLibOpen)
    End Sub

    ''' <summary>
    ''' Builds only the designer controls: PrFrm stays Nothing and Init2 does not run, so the grid
    ''' and the flags are not set up.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer)
        ' この呼び出しは、オートマティック・コンポーザと共に必要です。
        InitializeComponent()
    End Sub

    '------------------------------------------------------------------
    '   一覧リストのボタン
    '------------------------------------------------------------------
    '
    Private Sub BtD01_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Cancels the return shown in the clicked row. The log index is the row slot plus
        ' ReturnListStart minus one; for example, slot 3 with ReturnListStart 12 gives entry 14.
        ' d03_can_Reserve_d02 is tried first. Only when it returns 0 or less is
        ' d02_Cancel_Lend_d02 tried, with the stored material code. A positive result from either
        ' shows its message. The list is then reloaded for the shared ret_m22_code and repainted
        ' from the top.
        Dim BtWk As Label = CType(sender, Label)
        Dim ListN As Integer = CInt(BtWk.Tag)
        Dim ListPt As Integer = ReturnListStart + ListN - 1
        Dim Index As Long = LlD00(ListPt)
        Dim ret_d02_m30_code As String = LlD02(ListPt)
        Dim SQL_Con As SqlClient.SqlConnection
        Dim RCode As Long
        '
        If Index > 0 Then
            ' An index of 0 marks an empty slot, because ClearListData zeroes LlD00; in that case
            ' nothing is done.
            SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            '返却取消し
            RCode = d03_can_Reserve_d02(SQL_Con, Index)
            If RCode > 0 Then
                'm30帳票・・・返却が取消された
                DispReturn_Bt_Cancel1()
            Else
                RCode = d02_Cancel_Lend_d02(SQL_Con, Index, ret_d02_m30_code)
                If RCode > 0 Then
                    DispReturn_Bt_Cancel2()
                End If
            End If
            DispReturnList(SQL_Con, ret_m22_code)
            DispReturnList2(0)
            SQL_Con.Close()
            SQL_Con.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Clears the borrower labels, hides the count box and empties the log, so every grid row is
    ''' hidden.
    ''' </summary>
    Private Sub DispReturnListClear()
        l_m22_code.Text = ""
        l_m22_name.Text = ""
        d_MediaLend.Text = ""
        d_MediaLendBase.Visible = False
        ClearListData()
        DispReturnList2(0)
    End Sub

    ''' <summary>
    ''' Reloads the log from d02_return and, for each entry, counts open d01_lend rows for its
    ''' material. It does not paint, so callers follow it with DispReturnList2. When counter32 is
    ''' nonzero the log is simply left empty.
    ''' </summary>
    Private Sub DispReturnList(ByRef SQL_Con As SqlClient.SqlConnection, _
                               ByVal m22_code As String)
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_Dr As SqlClient.SqlDataReader
        Dim SQL_Com As String
        Dim ListCnt As Integer
        Dim ReturnDay As DateTime

        ClearListData()

        If m18_counter32 = 0 Then
            SQL_Com = "SELECT d02_code,d02_m30_code,d02_m15_code," _
                                  & "ISNULL(j23_code,-1),ISNULL(j23_rname,''),d02_m22_code,ISNULL(m22_name,''),d02_returnday" _
                         & " FROM d02_return" _
                           & " LEFT JOIN j23_book1 ON d02_j23_code=j23_code" _
                           & " LEFT JOIN m22_user ON d02_m22_code=m22_code" _
                         & " WHERE d02_valid=0"
            ' When counter33 = 1, only returns by the given user are listed; otherwise m22_code is
            ' ignored.
            If m18_counter33 = 1 Then
                SQL_Com = SQL_Com & " AND d02_m22_code=@m22_code"
            End If
            ' Both branches add the same date clause and differ only in the cutoff. A value of 0
            ' lists returns from the last seven days (today at midnight minus 7 days); any other
            ' value lists today's returns only.
            If m18_counter34 = 0 Then
                SQL_Com = SQL_Com & " AND d02_returnday>=@returnday"
                ReturnDay = Today.Date.AddDays(-7)
            Else
                SQL_Com = SQL_Com & " AND d02_returnday>=@returnday"
                ReturnDay = Today.Date
            End If
            ' Sorts by newest return date, then by highest d02_code, so the most recent return
            ' lands in row 1.
            SQL_Com = SQL_Com & " ORDER BY d02_returnday DESC , d02_code DESC"

            SQL_Cmd = New SqlClient.SqlCommand(SQL_Com, SQL_Con)
            If m18_counter33 = 1 Then
                SQL_Cmd.Parameters.AddWithValue("@m22_code", m22_code.ToString)
            End If
            SQL_Cmd.Parameters.AddWithValue("@returnday", ReturnDay)
            SQL_Dr = SQL_Cmd.ExecuteReader
            ListLogN = 0

            While SQL_Dr.Read() = True
                ' Reader columns 0, 1, 2, 4, 5, 6 and 7 are stored, and column 3 is not read.
                ' ISNULL in the query supplies '' for columns 4 and 6 when the joined row is
                ' missing.
                If ListLogN < ListLogMax Then
                    LlD00(ListLogN) = SQL_Dr.GetSqlInt64(0).Value
                    LlD02(ListLogN) = SQL_Dr.GetSqlString(1).Value
                    LlD03(ListLogN) = SQL_Dr.GetSqlInt16(2).Value
                    LlD04(ListLogN) = SQL_Dr.GetSqlString(4).Value
                    LlD05(ListLogN) = SQL_Dr.GetSqlString(5).Value
                    LlD06(ListLogN) = SQL_Dr.GetSqlString(6).Value
                    LlD07(ListLogN) = SQL_Dr.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
                    ListLogN = ListLogN + 1
                End If
            End While

            SQL_Dr.Close()
            SQL_Cmd.Dispose()

            '予約チェック
            '
            For ListCnt = 0 To ListLogN - 1
                ' Runs one extra query per loaded row. A nonzero count later switches that row's
                ' cancel label to the Btn_torikeshiN image.
                SQL_Com = "SELECT COUNT(d01_code) FROM d01_lend" _
                         & " WHERE d01_valid=0 AND d01_d02_code=0" _
                           & " AND d01_m30_code=@m30_code"
                SQL_Cmd = New SqlClient.SqlCommand(SQL_Com, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m30_code", LlD02(ListCnt))
                SQL_Dr = SQL_Cmd.ExecuteReader
                If SQL_Dr.Read Then
                    LlM00(ListCnt) = SQL_Dr.GetSqlInt32(0).Value
                Else
                    LlM00(ListCnt) = 0
                End If
                SQL_Dr.Close()
                SQL_Cmd.Dispose()
            Next

            ' With Maximum = ListLogN - 1 and LargeChange = ListDispMax, Value can reach ListLogN
            ' - 8. For example, 20 rows give Maximum 19 and a top value of 12, which is the start
            ' of the last full page.
            If ListLogN > ListDispMax Then
                VScrollBarData.Maximum = ListLogN - 1
                VScrollBarData.LargeChange = ListDispMax
                VScrollBarData.Enabled = True
            Else
                VScrollBarData.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Log index shown in grid row 1. Only DispReturnList2 sets it; BtD01_Click reads it to map a
    ''' row click back to an entry.
    ''' </summary>
    Dim ReturnListStart As Integer = 0
    ''' <summary>
    ''' Paints the eight grid rows from the log, starting at ListStart; slots past the end are
    ''' hidden and blanked.
    ''' </summary>
    Private Sub DispReturnList2(ByVal ListStart As Integer)
        Dim Pt As Integer
        Dim ListCnt As Integer
        Dim BkClr As Color
        '
        ReturnListStart = ListStart
        ' Clamps the start so the last page is full. With 20 rows, a request for 15 becomes 12.
        ' With 5 rows, 5 - 8 = -3, and the next check raises it to 0.
        If ReturnListStart > ListLogN - ListDispMax Then
            ReturnListStart = ListLogN - ListDispMax
        End If
        If ReturnListStart < 0 Then
            ReturnListStart = 0
        End If
        '
        For Pt = 1 To ListDispMax
            ListCnt = ReturnListStart + Pt - 1
            ' (ListCnt + 1) Mod 2 matches InitPnlList's Pt Mod 2 with Pt = ListCnt + 1, so entry 0
            ' keeps colour 1 at any scroll position.
            BkClr = LblBkClr((ListCnt + 1) Mod 2)
            LbD02(Pt).BackColor = BkClr
            LbD03(Pt).BackColor = BkClr
            LbD04(Pt).BackColor = BkClr '蔵書名
            LbD05(Pt).BackColor = BkClr
            LbD06(Pt).BackColor = BkClr
            LbD07(Pt).BackColor = BkClr
            If ListCnt < ListLogN Then
                BtD01(Pt).Visible = True
                BtD01(Pt).Enabled = True
                ' A nonzero reservation count from DispReturnList selects the alternate cancel
                ' image.
                If LlM00(ListCnt) = 0 Then
                    BtD01(Pt).Image = Btn_torikeshi.Image
                Else
                    BtD01(Pt).Image = Btn_torikeshiN.Image
                End If
                LbD02(Pt).Visible = True
                LbD02(Pt).Text = LlD02(ListCnt)
                LbD03(Pt).Visible = True
                LbD03(Pt).Image = Sys200.ItemImage(LlD03(ListCnt))
                LbD04(Pt).Visible = True
                LbD04(Pt).Text = LlD04(ListCnt)
                LbD05(Pt).Visible = True
                LbD05(Pt).Text = LlD05(ListCnt)
                LbD06(Pt).Visible = True
                LbD06(Pt).Text = LlD06(ListCnt).ToString
                LbD07(Pt).Visible = True
                LbD07(Pt).Text = LlD07(ListCnt)
                LbDBk(Pt).Visible = True
            Else
                BtD01(Pt).Visible = False
                LbD02(Pt).Visible = False
                LbD02(Pt).Text = ""
                LbD03(Pt).Visible = False
                LbD03(Pt).Image = Nothing
                LbD04(Pt).Visible = False
                LbD04(Pt).Text = ""
                LbD05(Pt).Visible = False
                LbD05(Pt).Text = ""
                LbD06(Pt).Visible = False
                LbD06(Pt).Text = ""
                LbD07(Pt).Visible = False
                LbD07(Pt).Text = ""
                LbDBk(Pt).Visible = False
            End If
        Next Pt
    End Sub

    '------------------------------------------------------------------
    '   VScrollBar イベント
    '------------------------------------------------------------------
    '
    Dim ScrlBar_Active As Boolean = False

    ''' <summary>
    ''' Repaints only on EndScroll. The other scroll types are listed but do nothing, so the grid
    ''' updates once when the user finishes scrolling. ScrlBar_Active stops a nested Scroll event
    ''' from painting while one is already being handled.
    ''' </summary>
    Private Sub VScrl_Scroll(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.ScrollEventArgs) _
                             Handles VScrollBarData.Scroll
        If ScrlBar_Active = False Then
            ScrlBar_Active = True
            Select Case e.Type
                Case ScrollEventType.LargeDecrement 'スクロールボックスがページの上部方向に移動するときに発生。これは，バーの小さい部分をクリックするか，Page Upキーを押すことによって引き起こされる。
                Case ScrollEventType.LargeIncrement 'スクロールボックスがページの下部方向に移動するときに発生。これは，バーの大きい部分をクリックするか，Page Downキーを押すことによって引き起こされる。
                Case ScrollEventType.SmallDecrement 'スクロールボックスがユニット数だけ上部方向に移動するときに発生。これは，バーの上部の矢印をクリックするか，Up Arrowキーを押すことによって発生する。
                Case ScrollEventType.SmallIncrement 'スクロールボックスがユニット数だけ下部方向に移動するときに発生。これは，バーの下部の矢印をクリックするか，Down Arrowキーを押すことによって発生する。
                Case ScrollEventType.ThumbPosition 'スクロールボックスの位置を手動で移動したときに発生。
                Case ScrollEventType.EndScroll 'スクロール操作が終了したときに発生。
                    DispReturnList2(VScrollBarData.Value)
            End Select
            ScrlBar_Active = False
        End If
    End Sub

    ''' <summary>
    ''' Lets other screens clear this screen's list and borrower display.
    ''' </summary>
    Public Sub Reset_JobReturn()
        DispReturnListClear()
    End Sub

    '------------------------------------------------------------------
    '   返却
    '------------------------------------------------------------------
    '
    ' 予約本がある場合，その旨表示
    '
    Private Sub Job_Return_CheckReserveBook(ByRef SQL_Con As SqlClient.SqlConnection, _
                                            ByVal m22_code As String, _
                                            ByVal m22_name As String)
        ' Shows the user's kept reservations only when m22_code differs from the user already
        ' shown, so a run of returns by one user shows it once. It must therefore run before
        ' l_m22_code is updated.
        Dim rCode As Boolean
        '
        If l_m22_code.Text <> m22_code Then
            rCode = CheckReserveBookKeep_m22(SQL_Con, m22_code, m22_name)
            If rCode = True Then
                DispReserveBookKeep(m22_name, ret_d03_code_list_n)
            End If
        End If
    End Sub
    '
    ' 貸出可能冊数の超過がある場合，その旨表示
    '
    Private Sub Job_Return_CheckLendOutofLimit(ByRef SQL_Con As SqlClient.SqlConnection, _
                                            ByVal m22_code As String)
        ' Follows the same once-per-user rule. CheckUserLend fills the state that
        ' CheckLendOutofLimit reads; a result of 1 or 2 goes to DispLendOutofLimit, and 0 shows
        ' nothing.
        Dim rCode As Integer
        '
        If l_m22_code.Text <> m22_code Then
            ' 貸出者の貸出状況（可能冊数以内か，etc.）を調査
            CheckUserLend(SQL_Con, m22_code)

            rCode = CheckLendOutofLimit()
            Select Case rCode
                Case 0
                    ' 処理なし

                Case 1
                    DispLendOutofLimit(1)

                Case 2
                    DispLendOutofLimit(2)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Handles one scanned code. A leading "-" marks a user barcode: the rest (for example "-123"
    ''' becomes "123") is looked up and that user's status and list are shown. Otherwise the code is
    ''' treated as a material; if it is on loan, the return is written, the lending flag is set and
    ''' the list is refreshed. A code that is not a known material is tried as a user barcode, which
    ''' jumps to the lending screen or shows an error.
    ''' </summary>
    Private Sub Job_Return(ByRef m30_code As String)
        Dim JobCtr As Boolean = True
        Dim f_JumpToLend As Boolean = False
        Dim SQL_Con As SqlClient.SqlConnection
        Dim rCode As Boolean
        Dim time_order As DateTime
        Dim d01_code As Int64
        '
        m30_code = CvIMEv1.StrToHankaku(m30_code)
        ' One timestamp is taken up front and passed to every write, so all records of this return
        ' share the same time.
        time_order = DateTime.Now
        '
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        If m30_code.Length > 0 AndAlso Mid(m30_code, 1, 1) = "-" Then
            m30_code = Mid(m30_code, 2)
            rCode = GetUserData_WithBar(SQL_Con, m30_code)
            If rCode = True Then
                '貸出冊数制限の確認
                Job_Return_CheckLendOutofLimit(SQL_Con, ret_m22_code)
                ' 貸出者の貸出状況（可能冊数以内か，etc.）を調査
                CheckUserLend(SQL_Con, ret_m22_code)
                ' CheckUserLend runs again just above because the limit check skips it when the
                ' user is unchanged, while the ret_ values shown here must be fresh.
                l_m22_code.Text = ret_m22_code
                l_m22_name.Text = ret_m22_name
                d_MediaLend.Text = ret_d01_media_1_count.ToString
                d_MediaLendBase.Visible = True
                GetBookLeft(SQL_Con, ret_m22_code)
                DispReturnList(SQL_Con, ret_m22_code)
                DispReturnList2(0)
            End If
            SQL_Con.Close()
            SQL_Con.Dispose()
        Else
            '
            ' 通常，返却処理
            '
            rCode = GetBookData(SQL_Con, m30_code)
            If rCode = True Then
                ' A False result means no open loan exists for this material; only a message is
                ' shown and nothing is written.
                rCode = GetBookLend(SQL_Con, m30_code)
                If rCode = True Then
                    ' 利用者，在籍チェック
                    rCode = GetUserData(SQL_Con, ret_d01_m22_code)
                    If rCode = True Then
                        ' 利用者に予約本があったら表示する
                        Job_Return_CheckReserveBook(SQL_Con, ret_d01_m22_code, ret_m22_name)
                        ' 貸出冊数制限の確認
                        Job_Return_CheckLendOutofLimit(SQL_Con, ret_d01_m22_code)
                        ' 貸出者の貸出状況（可能冊数以内か，etc.）を調査
                        CheckUserLend(SQL_Con, ret_d01_m22_code)
                        l_m22_code.Text = ret_m22_code
                        l_m22_name.Text = ret_m22_name
                        GetBookLeft(SQL_Con, ret_m22_code)
                        d_MediaLend.Text = ret_BookLeft.ToString
                        d_MediaLendBase.Visible = True
                    Else
                        ' A return still goes ahead when the borrower is no longer registered; the
                        ' name is shown as unknown.
                        MessageBox.Show("この資料を借りた人は在籍していません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ret_m22_name = "不明"
                        l_m22_code.Text = ret_m22_code
                        l_m22_name.Text = ret_m22_name
                    End If
                    ' 処理
                    ' 1.d01へ書き込み(return=1)
                    ' 2.d03削除
                    ' 3.m30更新
                    ' 4.予約状況チェック
                    d02_new_d01_code(SQL_Con, d01_code, time_order, _
                                     ret_d01_code, -1, 1)
                    ' d02_new_d01_code, just above, writes the return record and hands back a new
                    ' code in d01_code. d01_SetRet and d03_ret both use that code, so this order
                    ' must stay.
                    d01_SetRet(SQL_Con, ret_d01_code, d01_code)

                    '未清算冊数取得
                    GetBookLeft(SQL_Con, ret_m22_code)

                    ' d02_new_d01_code で新しいd01_codeとってる
                    Dim rd02_code As Int64
                    ' A positive code from d03_ret means a reservation waits for this material, so
                    ' flag 2 is set and the reserved-book notice is shown; otherwise flag 0 is
                    ' set.
                    rd02_code = d03_ret(SQL_Con, ret_m30_j23_code, d01_code, m30_code)
                    If rd02_code > 0 Then
                        ' 未返却の予約あり（予約者に返却）
                        ' m30_lendingflg=2
                        Call BookLend_Set_m30_lendingflg2(SQL_Con, m30_code, time_order)
                        DispReservedBookReturn() '返却
                    Else
                        ' m30_lendingflg=0
                        Call BookLend_Set_m30_lendingflg0(SQL_Con, m30_code, time_order)
                    End If
                    DispReturnList(SQL_Con, ret_m22_code)
                    DispReturnList2(0)
                Else
                    MessageBox.Show("この資料は貸出されていません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Reached for any known material, whether lent or not, so only an unknown code
                ' falls through to the user lookup below.
                JobCtr = False
            End If
            '
            '   Next=Lend Job
            '
            ' 貸し出し画面に行かない場合は，該当するユーザーを探す
            '
            If JobCtr = True Then
                rCode = GetUserData_WithBar(SQL_Con, m30_code)
                If rCode = True Then
                    f_JumpToLend = True
                End If
            End If
            '
            If l_m22_code.Text.Length > 0 Then
                ' Refreshes the remaining count for whichever user is displayed, including one
                ' shown by an earlier scan.
                GetBookLeft(SQL_Con, l_m22_code.Text)
                d_MediaLend.Text = ret_BookLeft.ToString
                d_MediaLendBase.Visible = True
            End If
            SQL_Con.Close()
            SQL_Con.Dispose()
            '
            '   該当するユーザーがいれば貸し出し画面に行く
            '
            If JobCtr = True Then
                ' The jump to the lending screen happens only after the connection is closed.
                ' ToFrm3_m22_code can still refuse it on a non-lending day.
                If f_JumpToLend = True Then
                    JobCtr = False
                    ToFrm3_m22_code(m30_code)
                End If
            End If
            '
            If JobCtr = True Then
                MessageBox.Show("この資料コードは利用されていません。", "返却", MessageBoxButtons.OK, MessageBoxIcon.Error)
                JobCtr = False
            End If
        End If

    End Sub
    '------------------------------------------------------------------
    '   テキストボックスＥＮＴＥＲ
    '------------------------------------------------------------------
    '
    Private Sub i_m30_code_keyPress(ByVal sender As Object, _
                                    ByVal ex As System.Windows.Forms.KeyPressEventArgs) _
                                    Handles i_m30_code.KeyPress
        ' On Enter, a few fixed four-digit inputs switch screens or are just cleared. Any other
        ' text first goes through cal_Zousyono, which may replace it with SvMode, and is then
        ' returned. The box is cleared afterwards and refocused only while CurMd is still 1,
        ' because Job_Return may have moved to the lending screen.
        Dim sinput As String
        Dim ret As Boolean
        Dim SvMode As String = Nothing

        If ex.KeyChar = vbCr Then
            ' Marking the key as handled keeps the Enter character out of the text box.
            ex.Handled = True
            '
            If i_m30_code.Text = "0100" Then
                i_m30_code.Text = ""
                ToFrm2()
            ElseIf i_m30_code.Text = "0001" Then
                i_m30_code.Text = ""
                ToFrm3()
            ElseIf i_m30_code.Text = "0010" Then
                i_m30_code.Text = ""
                ToFrm3()
            ElseIf i_m30_code.Text = "1000" Then
                i_m30_code.Text = ""
                ToFrm4()
            ElseIf i_m30_code.Text = "1100" Then
                i_m30_code.Text = ""
            ElseIf i_m30_code.Text = "1010" Then
                i_m30_code.Text = ""
            Else
                sinput = i_m30_code.Text
                ret = cal_Zousyono(sinput, SvMode, True)
                If ret = True Then
                    i_m30_code.Text = SvMode
                End If
                Call Job_Return(i_m30_code.Text)
                i_m30_code.Text = ""
                If PrFrm.CurMd = 1 Then
                    i_m30_code.Focus()
                End If
            End If
        End If
    End Sub

    '------------------------------------------------------------------
    '   ボタン処理．
    '------------------------------------------------------------------

    Private Sub ReturnButton_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles ReturnButton.Click
        ' Disposes the parent Sys200 rather than this control.
        PrFrm.Dispose()
    End Sub

    '----------------------------------------------------------------
    '   フレーム切り替えコマンド
    '----------------------------------------------------------------
    '
    Private Sub Bt02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles bt02.Click
        ToFrm2()
    End Sub

    Private Sub Bt03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles bt03.Click
        ToFrm3()
    End Sub

    Private Sub Bt04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles bt04.Click
        ToFrm4()
    End Sub

    ''' <summary>
    ''' CurMd 1 marks this return screen as active; the list is cleared before focus moves.
    ''' </summary>
    Private Sub ToFrm2()
        PrFrm.CurMd = 1
        DispReturnListClear()
        Frm2.FocusMe()
    End Sub

    ''' <summary>
    ''' bt03's visibility, set in Init2, serves as the lending-allowed flag. When it is hidden, the
    ''' lending screen is refused and DispNotLendableDay is shown instead.
    ''' </summary>
    Private Sub ToFrm3()
        If bt03.Visible = True Then
            PrFrm.CurMd = 2
            Frm3.Reset_JobLend()
            Frm3.FocusMe()
        Else
            DispNotLendableDay()
        End If
    End Sub

    ''' <summary>
    ''' Works like ToFrm3 but passes the scanned user code to Frm3 instead of resetting it.
    ''' </summary>
    Private Sub ToFrm3_m22_code(ByVal m22_code As String)
        If bt03.Visible = True Then
            PrFrm.CurMd = 2
            Frm3.ToFrm3_m22_code(m22_code)
        Else
            DispNotLendableDay()
        End If
    End Sub

    Private Sub ToFrm4()
        PrFrm.CurMd = 3
        Frm4.FocusMe()
    End Sub

    ''' <summary>
    ''' Function keys act only while CurMd is 1. F1 to F3 leave through Exit Function, which returns
    ''' False, so the key keeps its normal processing. F12 disposes the parent and returns True to
    ''' consume the key. Other keys and other modes return False without calling the base method.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If PrFrm.CurMd = 1 Then
            Select Case keyData
                Case Keys.F1
                    i_m30_code.Text = ""
                    Exit Function
                Case Keys.F2
                    i_m30_code.Text = ""
                    ToFrm3()
                    Exit Function
                Case Keys.F3
                    i_m30_code.Text = ""
                    ToFrm4()
                    Exit Function
                Case Keys.F12
                    PrFrm.Dispose()
                    Return True
            End Select
        End If
        Return False

    End Function

    ''' <summary>
    ''' Adds the control returned by DebugVerDisp on each load.
    ''' </summary>
    Private Sub Sys200_02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub


End Class

' Shows the operator-permission records of m18_authoperate as a clickable code/name list and lets
' the user view, create, edit or delete one record. Both constructors run Init2, which opens one
' connection, loads menu and program captions, builds the list panel, the operation check-box grid
' and the counter-settings panel in code, and then fills the list. Clicking a row loads that
' record into the generated controls and keeps the loaded values as baselines. Every edit event
' calls CheckModValue, which compares the controls with those baselines and enables the new,
' update or delete button. Those buttons write through the Create, Update and Delete routines, and
' ReLoad then refreshes the list. All control arrays are used from index 1, and index 0 is left
' empty.
Imports System.Data.SqlClient
Imports JboxV5R2_Lib

Partial Public Class Sys700_02

    ''' <summary>
    ''' Gap in pixels left around and between the list cells.
    ''' </summary>
    Private Const UsrAreaWakuW As Integer = 2
    ''' <summary>
    ''' Number of list rows. Each array declared with this bound holds indices 0 to 20, and only 1
    ''' to 20 are used.
    ''' </summary>
    Private Const UsrAreaMax As Integer = 20
    ''' <summary>
    ''' Paired labels: the same index is the same row. Tag holds the record code, with 0 for an
    ''' empty row and 9999 for the new-entry row.
    ''' </summary>
    Private UsrdataCd(UsrAreaMax) As Label
    Private UsrdataNm(UsrAreaMax) As Label
    ''' <summary>
    ''' Number of rows filled from the database by UsrAreaRead, from 0 to UsrAreaMax.
    ''' </summary>
    Private UsrDataN As Integer = 0
    ''' <summary>
    ''' Only the text-box constructor assigns this. Update writes "Logout" into it when the edited
    ''' record is the logged-in one.
    ''' </summary>
    Private AutoLogoutFlag As TextBox
    ''' <summary>
    ''' Name and password as read by UsrDataRead. CheckModValue compares the controls against these
    ''' baselines.
    ''' </summary>
    Private b_m18_name As String
    Private b_m18_password As String

    ''' <summary>
    ''' Builds the fixed grid of code and name labels once. Example with a title width of 60 and a
    ''' gap of 2: the code column starts at x=2, the name column at x=2+60+2=64, and the name column
    ''' is the panel width minus 60 minus 6 wide.
    ''' </summary>
    Private Sub UsrAreaInit()
        ' The panel background takes the frame colour, so the gaps left between the labels show as
        ' grid lines.
        UsrPnl.BackColor = UsrPnlWaku.BackColor
        Dim i, Ccw, Cnw As Integer
        Dim Csz, Nsz As System.Drawing.Size
        Dim YLocation As Integer
        Ccw = UsrAreaWakuW
        Cnw = Ccw + UsrPnlCdTitle.Width + UsrAreaWakuW
        Csz = New System.Drawing.Size(UsrPnlCdTitle.Width, UsrPnlCdTitle.Height)
        ' Three gaps are subtracted: one left of the code column, one between the columns and one
        ' right of the name column.
        Nsz = New System.Drawing.Size(UsrPnl.Width - UsrPnlCdTitle.Width - UsrAreaWakuW * 3, UsrPnlCdTitle.Height)
        UsrPnlCdTitle.Location = New Point(Ccw, UsrAreaWakuW)
        UsrPnlCdTitle.Size = Csz
        UsrPnlNmTitle.Location = New Point(Cnw, UsrAreaWakuW)
        UsrPnlNmTitle.Size = Nsz
        ' The first data row starts below the title row and one more gap.
        YLocation = UsrAreaWakuW + UsrPnlCdTitle.Height + UsrAreaWakuW
        For i = 1 To UsrAreaMax
            UsrdataCd(i) = New Label
            UsrdataCd(i).Location = New Point(Ccw, YLocation)
            UsrdataCd(i).Size = Csz
            UsrdataCd(i).BackColor = UsrPnlCdData.BackColor
            UsrdataCd(i).ForeColor = System.Drawing.Color.Black
            UsrdataCd(i).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            UsrdataCd(i).Font = UsrPnlCdTitle.Font
            ' Tag 0 marks the row as empty, so UsrCode_Click and UsrCode_MouseMove ignore it until
            ' UsrAreaRead puts a code here.
            UsrdataCd(i).Tag = 0
            UsrPnl.Controls.Add(UsrdataCd(i))
            ' Both labels of a row share these handlers and carry the same Tag, so clicking either
            ' column opens the same record.
            AddHandler UsrdataCd(i).Click, AddressOf UsrCode_Click
            AddHandler UsrdataCd(i).MouseMove, AddressOf UsrCode_MouseMove
            AddHandler UsrdataCd(i).MouseLeave, AddressOf UsrCode_MouseLeave

            UsrdataNm(i) = New Label
            UsrdataNm(i).Location = New Point(Cnw, YLocation)
            UsrdataNm(i).Size = Nsz
            UsrdataNm(i).BackColor = UsrPnlNmData.BackColor
            UsrdataNm(i).ForeColor = System.Drawing.Color.Black
            UsrdataNm(i).TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            UsrdataNm(i).Font = UsrPnlCdTitle.Font
            UsrdataNm(i).Tag = 0
            UsrPnl.Controls.Add(UsrdataNm(i))
            ' Moves down one row height plus a gap. After the last row, YLocation is the bottom
            ' edge that sizes the panel.
            YLocation = YLocation + UsrPnlCdTitle.Height + UsrAreaWakuW
            AddHandler UsrdataNm(i).Click, AddressOf UsrCode_Click
            AddHandler UsrdataNm(i).MouseMove, AddressOf UsrCode_MouseMove
            AddHandler UsrdataNm(i).MouseLeave, AddressOf UsrCode_MouseLeave
        Next
        ' The panel height is fitted to the rows. Example with a row height of 20 and a gap of 2:
        ' 2+20+2 = 24 for the title, plus 20 rows of 22 each, gives 464.
        UsrPnl.Size = New System.Drawing.Size(UsrPnl.Width, YLocation)
    End Sub
    ''' <summary>
    ''' Fills the list from m18_authoperate in code order. The caller opens and closes the
    ''' connection. UsrAreaInit must have created the labels first.
    ''' </summary>
    Private Sub UsrAreaRead(ByRef SQL_Con As SqlConnection)
        Dim Cmd2 As SqlClient.SqlCommand = Nothing
        Dim Sql_Reader2 As SqlClient.SqlDataReader = Nothing
        Dim i As Integer
        Dim SelectString As String

        ' Clears every row and count first, so a shorter result, for example after a delete,
        ' leaves no stale rows behind.
        UsrDataN = 0
        For i = 1 To UsrAreaMax
            UsrdataCd(i).Text = ""
            UsrdataNm(i).Text = ""
            UsrdataCd(i).Tag = 0
            UsrdataNm(i).Tag = 0
        Next
        SelectString = "SELECT m18_code,m18_name FROM m18_authoperate ORDER BY m18_code"
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()
        Do Until Sql_Reader2.Read() = False
            ' Records after the twentieth are still read but are not shown.
            If UsrDataN < UsrAreaMax Then
                UsrDataN = UsrDataN + 1
                UsrdataCd(UsrDataN).Text = Sql_Reader2.GetSqlInt32(0).ToString
                UsrdataNm(UsrDataN).Text = Sql_Reader2.GetSqlString(1).ToString
                ' The integer code goes into Tag, where the click handler and the free-code scan
                ' read it back.
                UsrdataCd(UsrDataN).Tag = Sql_Reader2.GetSqlInt32(0).Value
                UsrdataNm(UsrDataN).Tag = Sql_Reader2.GetSqlInt32(0).Value
            End If
        Loop
        Sql_Reader2.Close()
        ' If a row is still free, the next one becomes the new-entry row with Tag 9999, which
        ' UsrDataSelectRead treats as a new record. With 20 records there is no new-entry row.
        If UsrDataN < UsrAreaMax Then
            UsrdataCd(UsrDataN + 1).Text = "新規"
            UsrdataNm(UsrDataN + 1).Text = ""
            UsrdataCd(UsrDataN + 1).Tag = 9999
            UsrdataNm(UsrDataN + 1).Tag = 9999
        End If
    End Sub
    ''' <summary>
    ''' Offers the codes from 2 to 98 that no listed record uses as choices for a new record. At
    ''' most 20 codes can be taken, so the combo always has items and selecting index 0 works.
    ''' </summary>
    Private Sub UsrDataReadFreeUID()
        ' Index 0 is unused. FreeID(n) = 1 means code n is free.
        Dim FreeID(99) As Integer
        Dim i As Integer

        For i = 1 To 99 : FreeID(i) = 1 : Next
        ' Codes 1 and 99 are never offered. The delete handler also refuses to remove these two
        ' codes.
        FreeID(1) = 0
        FreeID(99) = 0

        For i = 1 To UsrDataN
            ' Only Tags from 1 to 98 mark a code as used, and zero-tag rows are skipped.
            If CInt(UsrdataCd(i).Tag) > 0 And CInt(UsrdataCd(i).Tag) < 99 Then
                FreeID(CInt(UsrdataCd(i).Tag)) = 0
            End If
        Next

        i_Code_ComboBox.Items.Clear()
        For i = 1 To 99
            If FreeID(i) > 0 Then
                i_Code_ComboBox.Items.Add(i.ToString)
            End If
        Next
        i_Code_ComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' InitFin stays False while the designer controls and the generated controls are built, so any
    ''' CheckModValue call raised during setup does not touch the buttons.
    ''' </summary>
    Public Sub New(ByRef AutoLogoutFlg As TextBox)
        InitFin = False
        InitializeComponent()
        AutoLogoutFlag = AutoLogoutFlg
        Init2()
    End Sub
    ''' <summary>
    ''' Used when there is no auto-logout box. AutoLogoutFlag then stays Nothing.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer)
        InitFin = False
        InitializeComponent()
        Init2()
    End Sub

    ''' <summary>
    ''' Menu arrays run from 0 to 8. Loops use 1 to 7, and the readers accept menu codes from 1 to 7
    ''' (strictly below 8).
    ''' </summary>
    Private Const m18_menu_Max As Integer = 8
    ''' <summary>
    ''' Program codes per menu are accepted from 1 to 16 inclusive.
    ''' </summary>
    Private Const m18_prog_Max As Integer = 16
    ''' <summary>
    ''' Highest program code found. UsrDataInit uses it to size each column's background label.
    ''' </summary>
    Private m18_prog_MaxN As Integer = 0
    ''' <summary>
    ''' The _cd/_ms arrays hold codes and captions from the menu tables. The _fb arrays hold the
    ''' selected record's flags. The _cb arrays hold the generated check boxes.
    ''' </summary>
    Private m18_menu_cd(m18_menu_Max) As Integer
    Private m18_menu_fb(m18_menu_Max) As Integer
    Private m18_menu_ms(m18_menu_Max) As String
    Private m18_menu_cb(m18_menu_Max) As CheckBox
    Private m18_menu_lb(m18_menu_Max) As Label
    Private m18_prog_cd(m18_menu_Max, m18_prog_Max) As Integer
    Private m18_prog_fb(m18_menu_Max, m18_prog_Max) As Integer
    Private m18_prog_ms(m18_menu_Max, m18_prog_Max) As String
    Private m18_prog_cb(m18_menu_Max, m18_prog_Max) As CheckBox
    ''' <summary>
    ''' Baselines for the two radio-button pairs, set by UsrSrchRead.
    ''' </summary>
    Private m18_searchflg01_fb As Integer
    Private m18_counter31_fb As Integer
    ''' <summary>
    ''' Loads the menu-group captions (m40) and program captions (m41) into arrays indexed by their
    ''' own codes. Init2 calls this before UsrDataInit, which needs the captions and m18_prog_MaxN.
    ''' </summary>
    Private Sub UsrDataReadProg(ByRef SQL_Con As SqlConnection)
        Dim i, j As Integer
        Dim m40_code, m41_code As Integer
        Dim Cmd2 As SqlClient.SqlCommand
        Dim Sql_Reader2 As SqlClient.SqlDataReader
        Dim SelectString As String

        ' Clears captions and codes, so a code missing from the tables leaves an empty caption and
        ' a zero code.
        For i = 1 To m18_menu_Max
            m18_menu_cd(i) = 0
            m18_menu_ms(i) = ""
            For j = 1 To m18_prog_Max
                m18_prog_fb(i, j) = 0
                m18_prog_cd(i, j) = 0
                m18_prog_ms(i, j) = ""
            Next
        Next

        'm40_menudiv
        SelectString = "SELECT m40_code,m40_name FROM m40_menudiv ORDER BY m40_code"
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()
        Do Until Sql_Reader2.Read() = False
            m40_code = Sql_Reader2.GetSqlInt16(0).Value
            ' Menu codes outside 1 to 7 are skipped, so they never index past the arrays.
            If 0 < m40_code And m40_code < m18_menu_Max Then
                m18_menu_cd(m40_code) = m40_code
                m18_menu_ms(m40_code) = Sql_Reader2.GetSqlString(1).Value
            End If
        Loop
        Sql_Reader2.Close()
        SelectString = "SELECT m41_m40_code,m41_code,m41_name FROM m41_menu ORDER BY m41_m40_code,m41_code"
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()

        Do Until Sql_Reader2.Read() = False
            m40_code = Sql_Reader2.GetSqlInt16(0).Value
            m41_code = Sql_Reader2.GetSqlInt16(1).Value
            ' A program row is kept only when both its menu code and its program code are in
            ' range.
            If 0 < m40_code And m40_code < m18_menu_Max Then
                If 0 < m41_code And m41_code <= m18_prog_Max Then
                    m18_prog_cd(m40_code, m41_code) = m41_code
                    m18_prog_ms(m40_code, m41_code) = Sql_Reader2.GetSqlString(2).Value
                    ' Keeps the largest program code seen over all menus. For example, codes 3 and
                    ' 5 under different menus give 5.
                    If m41_code > m18_prog_MaxN Then
                        m18_prog_MaxN = m41_code
                    End If
                End If
            End If
        Loop
        Sql_Reader2.Close()
    End Sub
    Private Const OperationTabLeftMargin = 8
    Private Const OperationTabTopMargin = 18
    Private Const OperationTabH0 = 22
    Private Const OperationTabH1 = 28
    Private Const OperationTabH2 = 29
    Private Const OperationTabS = 16
    ''' <summary>
    ''' Lays out seven columns on OperationTab, each with a background label, a menu check box and
    ''' up to 16 program check boxes.
    ''' </summary>
    Private Sub UsrDataInit()
        Dim i, j As Integer
        Dim w As Integer
        Dim p As Integer
        Dim h As Integer

        ' Column width is the tab width minus the left margin, divided by 7, minus 4 for spacing.
        ' For a width of 708: (700/7)-1-3 = 96, so the columns start at 8, 107, 206 and so on, 99
        ' apart. The division is floating point and is rounded when stored in w.
        w = ((OperationTab.Width - OperationTabLeftMargin) / 7) - 1 - 3

        For i = 1 To 7
            p = OperationTabLeftMargin + (w + 3) * (i - 1)

            m18_menu_lb(i) = New Label
            ' The height covers the header plus one 29-pixel row per program up to m18_prog_MaxN.
            ' With MaxN = 5: 22+29*5+1 = 168.
            m18_menu_lb(i).Size = New Size(w + 1, OperationTabH0 + OperationTabH2 * m18_prog_MaxN + 1)
            ' Starts one pixel above the menu check box so it frames that box.
            m18_menu_lb(i).Location = New System.Drawing.Point(p, OperationTabTopMargin - 1)
            m18_menu_lb(i).BackColor = lb_m18_menu.BackColor
            OperationTab.Controls.Add(m18_menu_lb(i))
            AddHandler m18_menu_lb(i).MouseMove, AddressOf UsrDataLb_MouseMove

            m18_menu_cb(i) = New CheckBox
            m18_menu_cb(i).Location = New System.Drawing.Point(p, OperationTabTopMargin)
            m18_menu_cb(i).Size = New Size(w, OperationTabH0)
            m18_menu_cb(i).Font = cb_m18_menu.Font
            m18_menu_cb(i).BackColor = lb_m18_menu.BackColor
            m18_menu_cb(i).Text = m18_menu_ms(i)
            OperationTab.Controls.Add(m18_menu_cb(i))
            ' The label was added first, so the check box is brought to the front to stay visible
            ' above it.
            m18_menu_cb(i).BringToFront()
            AddHandler m18_menu_cb(i).Click, AddressOf OperationCheckBox_Click
            AddHandler m18_menu_cb(i).MouseMove, AddressOf UsrData_MouseMove
            AddHandler m18_menu_cb(i).MouseLeave, AddressOf UsrData_MouseLeave

            For j = 1 To m18_prog_Max
                ' Program rows start at y=40 and step down by 29.
                h = 40 + OperationTabH2 * (j - 1)

                m18_prog_cb(i, j) = New CheckBox
                ' Program check boxes are indented 16 pixels under their menu check box and are 16
                ' pixels narrower.
                m18_prog_cb(i, j).Location = New System.Drawing.Point(p + 16, h)
                m18_prog_cb(i, j).Size = New Size(w - 16, OperationTabH1)
                m18_prog_cb(i, j).Font = cb_m18_menu.Font
                m18_prog_cb(i, j).Text = m18_prog_ms(i, j)
                m18_prog_cb(i, j).BackColor = cb_m18_menu.BackColor
                ' All 16 check boxes exist in the array, but only slots with a program are placed
                ' on the tab. The others stay off screen, yet UsrDataRead, CheckModValue and
                ' Update still read or set their Checked state.
                If m18_prog_cd(i, j) > 0 Then
                    OperationTab.Controls.Add(m18_prog_cb(i, j))
                    m18_prog_cb(i, j).BringToFront()
                    AddHandler m18_prog_cb(i, j).Click, AddressOf OperationCheckBox_Click
                    AddHandler m18_prog_cb(i, j).MouseMove, AddressOf UsrData_MouseMove
                    AddHandler m18_prog_cb(i, j).MouseLeave, AddressOf UsrData_MouseLeave
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each row describes one setting. Column 0 is the two-digit suffix of an m18_counterNN column.
    ''' Column 1 is the control kind: "1" check box, "2" text box, "3" seconds list, "4"
    ''' three-choice list. Column 2 is the caption. All loops start at 1, so row 0 is never shown or
    ''' written. UsrCntRead selects its column first so that reader ordinals match the row numbers.
    ''' </summary>
    Private UsrCntTbl(,) As String = {{"01", "1", "「利用者検索ボタン」を有効にする。"}, _
                                      {"02", "1", "「一時貸出ボタン」機能を有効にする。"}, _
                                      {"03", "1", "「強制返却ボタン」機能を有効にする。"}, _
                                      {"04", "1", "「紛失ボタン」機能を有効にする。"}, _
                                      {"05", "1", "「貸出取消ボタン」機能を有効にする。"}, _
                                      {"06", "1", "「予約取消ボタン」機能を有効にする。"}, _
                                      {"07", "1", "「貸出返却履歴取消ボタン」機能を有効にする。"}, _
                                      {"09", "2", "予約待ち本が返却された時に表示するメッセージ"}, _
                                      {"10", "1", "予約待ち本返却にて「お知らせ状」印刷しない。"}, _
                                      {"11", "1", "期首・今月貸出冊数を表示しない。"}, _
                                      {"12", "3", "ポップアップメッセージの表示時間０．０～５．０（秒）"}, _
                                      {"37", "3", "貸出時のポップアップメッセージの表示時間０．０～５．０（秒）"}, _
                                      {"14", "4", "予約待ち者読込み時の処理"}, _
                                      {"15", "4", "返却時予約されている本読取時の処理"}, _
                                      {"38", "1", "延滞者読取時の貸出を禁止する"}, _
                                      {"39", "4", "延滞者読取時の処理"}, _
                                      {"40", "1", "長期延滞者読取時の貸出を禁止する"}, _
                                      {"16", "4", "長期延滞者読取時の処理"}, _
                                      {"17", "4", "禁帯出本読取時の処理"}, _
                                      {"18", "4", "既に本人の貸出中本読取時の処理"}, _
                                      {"19", "4", "既に他人の貸出中本読取時の処理"}, _
                                      {"20", "4", "貸出時予約されている本読取時の処理"}, _
                                      {"21", "4", "他館本「一時・長期」読取時の処理"}, _
                                      {"22", "4", "不明本読取時の処理"}, _
                                      {"23", "4", "紛失本読取時の処理"}, _
                                      {"24", "4", "除籍本読取時の処理"}, _
                                      {"25", "4", "修理本読取時の処理"}, _
                                      {"26", "4", "展示本読取時の処理"}, _
                                      {"32", "1", "返却時に履歴表示をする"}, _
                                      {"33", "1", "返却時に最終返却者以外も表示する"}, _
                                      {"34", "1", "返却履歴を一週間分表示"}}

    ''' <summary>
    ''' Arrays parallel to UsrCntTbl. At each index only the array that matches the row's kind gets
    ''' a control; the others stay Nothing there.
    ''' </summary>
    Private UsrCntLm() As Label
    Private UsrCntLv() As Label
    ''' <summary>
    ''' Last row index of UsrCntTbl, so rows 1 to UsrCntN are displayed.
    ''' </summary>
    Private UsrCntN As Integer
    Private UsrCntCh() As CheckBox
    Private UsrCntSl() As ComboBox
    Private UsrCntTx() As TextBox
    ''' <summary>
    ''' Builds the counter-settings panel as one caption label, one background label and one editing
    ''' control per table row, stacked with one-pixel gaps.
    ''' </summary>
    Private Sub UsrCntInit()
        Dim i As Integer
        Dim newW As Integer
        Dim Csz, Nsz As System.Drawing.Size
        Dim AreaW, AreaH As Integer
        Dim PnlLeftLoc As Integer
        Dim PnlRitLoc As Integer
        Dim PnlTopLoc As Integer
        Dim newC As System.Drawing.Color

        UsrCntN = UsrCntTbl.GetUpperBound(0)

        ' Sized one past UsrCntN. Only indices 1 to UsrCntN are filled.
        ReDim UsrCntLm(UsrCntN + 1)
        ReDim UsrCntLv(UsrCntN + 1)
        ReDim UsrCntCh(UsrCntN + 1)
        ReDim UsrCntSl(UsrCntN + 1)
        ReDim UsrCntTx(UsrCntN + 1)

        ' The value column takes the panel width minus the caption width and 3 one-pixel gaps
        ' (left, middle and right).
        newW = CntPnl.Width - CntPnlTtl1.Width - 3
        AreaH = CntPnlTtl1.Height
        Csz = CntPnlTtl1.Size
        Nsz = New System.Drawing.Size(newW, AreaH)

        PnlLeftLoc = 1
        PnlRitLoc = 1 + CntPnlTtl1.Width + 1
        PnlTopLoc = 1

        ' Like the list panel, the frame colour shows through the one-pixel gaps as grid lines.
        CntPnl.BackColor = CntPnlWaku.BackColor
        CntPnlTtl2.Size = Nsz
        CntPnlTtl1.Location = New Point(PnlLeftLoc, PnlTopLoc)
        CntPnlTtl2.Location = New Point(PnlRitLoc, PnlTopLoc)

        PnlTopLoc = PnlTopLoc + AreaH + 1
        For i = 1 To UsrCntN
            ' Row colours alternate by index parity: even rows use CntPnlData1's colour, odd rows
            ' CntPnlData2's.
            If i Mod 2 = 0 Then
                newC = CntPnlData1.BackColor
            Else
                newC = CntPnlData2.BackColor
            End If

            UsrCntLm(i) = New Label
            UsrCntLm(i).Size = Csz
            UsrCntLm(i).Location = New Point(PnlLeftLoc, PnlTopLoc)
            UsrCntLm(i).BackColor = newC
            UsrCntLm(i).Text = UsrCntTbl(i, 2)
            CntPnl.Controls.Add(UsrCntLm(i))
            AddHandler UsrCntLm(i).MouseMove, AddressOf UsrCntLb_MouseMove

            UsrCntLv(i) = New Label
            UsrCntLv(i).Size = Nsz
            UsrCntLv(i).Location = New Point(PnlRitLoc, PnlTopLoc)
            UsrCntLv(i).Font = cb_m18_menu.Font
            UsrCntLv(i).BackColor = newC
            CntPnl.Controls.Add(UsrCntLv(i))
            AddHandler UsrCntLv(i).MouseMove, AddressOf UsrCntLb_MouseMove

            ' The kind column chooses which control goes over the value label.
            Select Case UsrCntTbl(i, 1)
                Case "1"
                    UsrCntCh(i) = New CheckBox
                    UsrCntCh(i).BackColor = newC
                    UsrCntCh(i).Size = New Size(AreaH, AreaH)
                    ' The check box starts at the horizontal middle of the value column.
                    UsrCntCh(i).Location = New Point(PnlRitLoc + newW \ 2, PnlTopLoc)
                    CntPnl.Controls.Add(UsrCntCh(i))
                    UsrCntCh(i).BringToFront()
                    AddHandler UsrCntCh(i).Click, AddressOf CounterCheckBox_Click
                Case "2"
                    UsrCntTx(i) = New TextBox
                    UsrCntTx(i).Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    ' The height of 1 has no visible effect, because a single-line TextBox sets
                    ' its own height from the font.
                    UsrCntTx(i).Size = New Size(newW - 2, 1)
                    UsrCntTx(i).Location = New Point(PnlRitLoc + 1, PnlTopLoc - 2)
                    CntPnl.Controls.Add(UsrCntTx(i))
                    UsrCntTx(i).BringToFront()
                    ' Typing here raises TextChanged, which re-evaluates the modified state.
                    AddHandler UsrCntTx(i).TextChanged, AddressOf CounterTextBox_Changed
                Case "3"
                    UsrCntSl(i) = New ComboBox
                    UsrCntSl(i).Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    UsrCntSl(i).DropDownStyle = ComboBoxStyle.DropDownList
                    ' The eight choices stand for stored values 0, 1, 5, 10, 20, 30, 40 and 50,
                    ' that is tenths of a second. Update writes index 4 ("2.0") as 20, and
                    ' UsrCntRead maps it back.
                    UsrCntSl(i).Items.AddRange(New Object() {"    0.0  ", "    0.1  ", "    0.5  ", "    1.0  ", "    2.0  ", "    3.0  ", "    4.0  ", "    5.0  "})
                    UsrCntSl(i).Size = New Size(AreaH * 6, 1)
                    ' The list is AreaH*6 wide and starts AreaH*3 left of the column middle, so it
                    ' is centred there.
                    UsrCntSl(i).Location = New Point(PnlRitLoc + newW \ 2 - (AreaH * 3), PnlTopLoc - 2)
                    ' Index 0 is set before the handler is attached, so building the panel raises
                    ' no change check.
                    UsrCntSl(i).SelectedIndex = 0
                    CntPnl.Controls.Add(UsrCntSl(i))
                    UsrCntSl(i).BringToFront()
                    AddHandler UsrCntSl(i).SelectedIndexChanged, AddressOf CounterComboBox_Changed
                Case "4"
                    UsrCntSl(i) = New ComboBox
                    UsrCntSl(i).Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    UsrCntSl(i).DropDownStyle = ComboBoxStyle.DropDownList
                    ' Update stores these three choices as 2, 3 and 4.
                    UsrCntSl(i).Items.AddRange(New Object() {"ポップアップ", "問い合わせ", "中断"})
                    UsrCntSl(i).Size = New Size(AreaH * 6, 1)
                    UsrCntSl(i).Location = New Point(PnlRitLoc + newW \ 2 - (AreaH * 3), PnlTopLoc - 2)
                    UsrCntSl(i).SelectedIndex = 0
                    CntPnl.Controls.Add(UsrCntSl(i))
                    UsrCntSl(i).BringToFront()
                    AddHandler UsrCntSl(i).SelectedIndexChanged, AddressOf CounterComboBox_Changed
            End Select

            PnlTopLoc = PnlTopLoc + AreaH + 1
        Next

        ' The panel height is fitted to the bottom of the last row.
        CntPnl.Size = New Size(CntPnl.Width, PnlTopLoc)
        AddHandler CntPnl.MouseMove, AddressOf UsrCntLb_MouseMove

    End Sub
    ''' <summary>
    ''' Loads one record's name, password and seven menu flags, then its per-program flags from
    ''' m42_opemenu, and shows them in the check boxes. If no row has this code, as with the 9999
    ''' new-entry code, everything stays blank or unchecked.
    ''' </summary>
    Private Sub UsrDataRead(ByRef SQL_Con As SqlConnection, ByVal cd As Integer)
        Dim Cmd2 As SqlClient.SqlCommand
        Dim Sql_Reader2 As SqlClient.SqlDataReader
        Dim SelectString As String

        Dim i, j As Integer
        Dim m40_code, m41_code, validflg As Integer

        ' Flags are cleared first, so a missing record or missing m42 rows read as unchecked.
        For i = 1 To 7
            m18_menu_fb(i) = 0
            For j = 1 To m18_prog_Max
                m18_prog_fb(i, j) = 0
            Next
        Next
        b_m18_name = ""
        b_m18_password = ""
        SelectString = "SELECT m18_name,m18_password,m18_menu01,m18_menu02,m18_menu03,m18_menu04,m18_menu05,m18_menu06,m18_menu07 FROM m18_authoperate WHERE m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()
        If Sql_Reader2.Read() Then
            b_m18_name = Sql_Reader2.GetSqlString(0).Value
            b_m18_password = Sql_Reader2.GetSqlString(1).Value
            m18_menu_fb(1) = Sql_Reader2.GetSqlInt16(2).Value
            m18_menu_fb(2) = Sql_Reader2.GetSqlInt16(3).Value
            m18_menu_fb(3) = Sql_Reader2.GetSqlInt16(4).Value
            m18_menu_fb(4) = Sql_Reader2.GetSqlInt16(5).Value
            m18_menu_fb(5) = Sql_Reader2.GetSqlInt16(6).Value
            m18_menu_fb(6) = Sql_Reader2.GetSqlInt16(7).Value
            m18_menu_fb(7) = Sql_Reader2.GetSqlInt16(8).Value
        End If
        Sql_Reader2.Close()
        i_m18_name.Text = b_m18_name
        ' The box shows exactly 8 characters, padded with spaces, so "abc" appears as "abc" plus
        ' five spaces. The real password is kept in Tag, and CheckModValue compares Tag against
        ' the baseline.
        i_m18_password.Text = (b_m18_password + "        ").Substring(0, 8)
        i_m18_password.Tag = b_m18_password

        SelectString = "SELECT m42_m40_code,m42_m41_code,m42_validflg FROM m42_opemenu WHERE m42_m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()
        Do Until Sql_Reader2.Read() = False
            m40_code = Sql_Reader2.GetSqlInt16(0).Value
            m41_code = Sql_Reader2.GetSqlInt16(1).Value
            validflg = Sql_Reader2.GetSqlInt16(2).Value
            ' The same range filters as UsrDataReadProg, so out-of-range rows are ignored.
            If 0 < m40_code And m40_code < m18_menu_Max Then
                If 0 < m41_code And m41_code <= m18_prog_Max Then
                    m18_prog_fb(m40_code, m41_code) = validflg
                End If
            End If
        Loop
        Sql_Reader2.Close()

        ' Setting Checked in code does not raise Click, so these assignments do not trigger
        ' OperationCheckBox_Click.
        For i = 1 To 7
            m18_menu_cb(i).Checked = IIf(m18_menu_fb(i) > 0, True, False)
            For j = 1 To m18_prog_Max
                m18_prog_cb(i, j).Checked = IIf(m18_prog_fb(i, j) > 0, True, False)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sets every counter control to its default, then overwrites it from the record if a row
    ''' exists. The loaded index or state is kept in each control's Tag as the CheckModValue
    ''' baseline.
    ''' </summary>
    Private Sub UsrCntRead(ByRef SQL_Con As SqlConnection, ByVal cd As Integer)
        Dim Cmd2 As SqlClient.SqlCommand = Nothing
        Dim Sql_Reader2 As SqlClient.SqlDataReader = Nothing

        Dim i, j, k As Integer

        For i = 1 To UsrCntN
            Select Case UsrCntTbl(i, 1)
                Case "1" : UsrCntCh(i).Checked = False
                Case "2" : UsrCntTx(i).Text = ""
                ' For a record without a row, the seconds list defaults to index 3 ("1.0").
                Case "3" : UsrCntSl(i).SelectedIndex = 3
                Case "4" : UsrCntSl(i).SelectedIndex = 0
            End Select
        Next
        Dim SelectString As String
        ' Starting with m18_counter01, which is table row 0, puts table row i's column at reader
        ' ordinal i.
        SelectString = "SELECT m18_counter01"
        For i = 1 To UsrCntN
            SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0)
        Next
        SelectString = SelectString + " FROM m18_authoperate WHERE m18_code=" + cd.ToString

        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Sql_Reader2 = Cmd2.ExecuteReader()
        If Sql_Reader2.Read() Then
            For i = 1 To UsrCntN
                Select Case UsrCntTbl(i, 1)
                    Case "1"
                        Dim ib As Int16
                        ib = Sql_Reader2.GetSqlInt16(i).Value
                        ' The stored value is inverted: 0 or less shows as checked, and Update
                        ' writes 0 for checked and 1 for unchecked.
                        If ib <= 0 Then
                            UsrCntCh(i).Checked = True
                            ' Tag "0" records that the stored state was checked. CheckModValue
                            ' tests Tag = 0 against Checked.
                            UsrCntCh(i).Tag = "0"
                        Else
                            UsrCntCh(i).Checked = False
                            UsrCntCh(i).Tag = "1"
                        End If
                    Case "2"
                        UsrCntTx(i).Text = Sql_Reader2.GetSqlString(i).ToString
                        ' The loaded text becomes the baseline for the text-change comparison.
                        UsrCntTx(i).Tag = UsrCntTx(i).Text
                    Case "3"
                        Dim ii As Integer
                        Dim ia As Int16
                        ii = 0
                        ia = Sql_Reader2.GetSqlInt16(i).Value
                        ' Stored values round up to the next choice. For example, 15 passes >10
                        ' but not >20, giving index 4 ("2.0"). Zero or negative values give index
                        ' 0.
                        If ia > 0 Then ii = 1
                        If ia > 1 Then ii = 2
                        If ia > 5 Then ii = 3
                        If ia > 10 Then ii = 4
                        If ia > 20 Then ii = 5
                        If ia > 30 Then ii = 6
                        If ia > 40 Then ii = 7
                        UsrCntSl(i).SelectedIndex = ii
                        UsrCntSl(i).Tag = ii.ToString
                    Case "4"
                        Dim ii As Integer
                        Dim ia As Int16
                        ii = 0
                        ia = Sql_Reader2.GetSqlInt16(i).Value
                        ' Only 3 and 4 map to the second and third choices. Every other stored
                        ' value, 2 included, selects the first choice.
                        If ia = 3 Then ii = 1
                        If ia = 4 Then ii = 2
                        UsrCntSl(i).SelectedIndex = ii
                        UsrCntSl(i).Tag = ii.ToString
                End Select
            Next
        End If
        Sql_Reader2.Close()

    End Sub
    ''' <summary>
    ''' Reads two single flags for the record. A value of 0 selects the first radio button and any
    ''' other value selects the second.
    ''' </summary>
    Private Sub UsrSrchRead(ByRef SQL_Con As SqlConnection, ByVal cd As Integer)
        m18_searchflg01_fb = Read_m18_library_SystemValue_int16(SQL_Con, "m18_searchflg01", cd)
        m18_counter31_fb = Read_m18_library_SystemValue_int16(SQL_Con, "m18_counter31", cd)
        If m18_searchflg01_fb = 0 Then
            rb_m18_searchflg01_0.Checked = True
        Else
            rb_m18_searchflg01_1.Checked = True
        End If
        If m18_counter31_fb = 0 Then
            rb_m18_counter31_0.Checked = True
        Else
            rb_m18_counter31_1.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Opens a connection, loads every part of the chosen record, and closes the connection even if
    ''' a read throws. A code of 9999 or more means a new record: the free-code combo replaces the
    ''' fixed code label, and the reads use that code, which normally finds no row, so the form
    ''' shows blanks. CheckModValue then sets the buttons from the freshly loaded state.
    ''' </summary>
    Private Sub UsrDataSelectRead(ByVal cd As Integer)
        Dim SQL_Con As SqlConnection = Nothing
        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con.Open()
        If cd >= 9999 Then
            UsrDataReadFreeUID()
            UsrDataRead(SQL_Con, cd)
            UsrCntRead(SQL_Con, cd)
            UsrSrchRead(SQL_Con, cd)
            i_Code.Visible = False
            i_Code_ComboBox.Visible = True
        Else
            i_Code.Text = cd.ToString
            UsrDataRead(SQL_Con, cd)
            UsrCntRead(SQL_Con, cd)
            UsrSrchRead(SQL_Con, cd)
            i_Code.Visible = True
            i_Code_ComboBox.Visible = False
        End If
        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try
        ' Runs after the Finally block, once the controls and baselines agree, so an unedited
        ' record enables no save button.
        CheckModValue()
    End Sub
    ''' <summary>
    ''' The Tag is the record code. Both real rows and the 9999 new-entry row are positive, and
    ''' empty rows (Tag 0) do nothing.
    ''' </summary>
    Private Sub UsrCode_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim wLabel As Label
        Dim i As Integer

        wLabel = sender
        i = wLabel.Tag
        If i > 0 Then
            UsrDataPnl.Visible = True
            UsrDataSelectRead(i)
        End If
    End Sub
    ''' <summary>
    ''' Instruction text for the guide label, pushed down three lines by leading line breaks.
    ''' </summary>
    Private Sub DispGuide1()
        Guide1.Text = vbCrLf + vbCrLf + vbCrLf + _
            "修正する場合は「操作権限名」を選び、修正のうえ「更新ボタン」を押して下さい。" + vbCrLf + _
            "追加する場合は「新規」を" + vbCrLf + _
            "削除する場合は「操作権限名」を選び、「削除ボタン」を押して下さい。"
    End Sub
    ''' <summary>
    ''' Becomes True only at the end of Init2. Until then CheckModValue leaves the buttons alone.
    ''' </summary>
    Private InitFin As Boolean
    ''' <summary>
    ''' The order matters: captions and m18_prog_MaxN are loaded before UsrDataInit sizes the
    ''' columns, and the list labels exist before UsrAreaRead fills them. The tab control is hidden
    ''' while its pages are filled. The three action buttons stay disabled until a record is chosen.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Con As SqlConnection = Nothing

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        UsrDataReadProg(SQL_Con)
        UsrAreaInit()
        TabControl1.Visible = False
        UsrDataInit()
        UsrCntInit()
        UsrAreaRead(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        DispGuide1()
        ' Headers are drawn by TabControl1_DrawItem from here on.
        AddHandler TabControl1.DrawItem, AddressOf TabControl1_DrawItem
        TabControl1.Visible = True
        Sys702Menu01.Enabled = False
        Sys702Menu02.Enabled = False
        Sys702Menu03.Enabled = False
        ' Lets pending window messages, such as repaints, run before the cursor is reset.
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        InitFin = True
    End Sub
    ''' <summary>
    ''' Draws each tab header itself: the selected tab has black text on light gray, the others
    ''' dark-gray text on gray, centred in the tab bounds.
    ''' </summary>
    Private Sub TabControl1_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        'コントロールのリストから TabControlを取得
        Dim tb_control As TabControl = DirectCast(sender, TabControl)

        'TabPage名
        Dim tabName As String = tb_control.TabPages(e.Index).Text

        'フォント色
        Dim fore As Brush

        '背景色
        Dim back As Brush

        'タイトルの描かれる領域
        Dim rf As RectangleF

        '選択されているか調べ、色を決定する
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            fore = Brushes.Black
            back = Brushes.LightGray
        Else
            fore = Brushes.DarkGray
            back = Brushes.Gray
        End If

        'タイトルのcontrolに描画
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        ' The background is filled first so the text is drawn over it.
        e.Graphics.FillRectangle(back, e.Bounds)
        rf = New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        e.Graphics.DrawString(tabName, e.Font, fore, rf, sf)
    End Sub
    ''' <summary>
    ''' Sets ValueCheck when any control differs from the value loaded for the record, then enables
    ''' buttons by mode: for an existing record, update on change and delete always; for a new
    ''' record, only the new button on change. Before InitFin it changes nothing.
    ''' </summary>
    Private Sub CheckModValue()
        Dim i, j, k As Integer
        Dim ValueCheck As Boolean

        ValueCheck = False

        If i_m18_name.Text <> b_m18_name Then ValueCheck = True
        If InitFin Then

            If CStr(i_m18_password.Tag) <> b_m18_password Then ValueCheck = True

            For i = 1 To 7
                ' A checked box counts as changed only when the stored flag is 0 or less, and an
                ' unchecked box only when the flag is above 0.
                If m18_menu_cb(i).Checked Then
                    If m18_menu_fb(i) <= 0 Then ValueCheck = True
                Else
                    If m18_menu_fb(i) > 0 Then ValueCheck = True
                End If
                For j = 1 To m18_prog_Max
                    If m18_prog_cb(i, j).Checked Then
                        If m18_prog_fb(i, j) <= 0 Then ValueCheck = True
                    Else
                        If m18_prog_fb(i, j) > 0 Then ValueCheck = True
                    End If
                Next
            Next

            Dim c As String
            ' j moves with i and only steps back for a kind outside "1" to "4". Every table row
            ' has one of those kinds, so j equals i on each pass.
            j = 1
            For i = 1 To UsrCntN
                c = UsrCntTbl(i, 1)

                Select Case c
                    Case "1"
                        ' Tag "0" means the stored state was checked, so any Checked value other
                        ' than that counts as a change.
                        If UsrCntCh(j).Checked <> (CInt(UsrCntCh(i).Tag) = 0) Then ValueCheck = True
                    Case "2"
                        If UsrCntTx(j).Text <> CStr(UsrCntTx(i).Tag) Then ValueCheck = True
                    Case "3"
                        If UsrCntSl(j).SelectedIndex <> CInt(UsrCntSl(i).Tag) Then ValueCheck = True
                    Case "4"
                        If UsrCntSl(j).SelectedIndex <> CInt(UsrCntSl(i).Tag) Then ValueCheck = True
                    Case Else
                        j = j - 1
                End Select
                j = j + 1
            Next

            ' The first radio button matches a stored 0, and the second matches a stored 1
            ' exactly.
            If rb_m18_searchflg01_0.Checked Then
                If m18_searchflg01_fb <> 0 Then ValueCheck = True
            Else
                If m18_searchflg01_fb <> 1 Then ValueCheck = True
            End If
            If rb_m18_counter31_0.Checked Then
                If m18_counter31_fb <> 0 Then ValueCheck = True
            Else
                If m18_counter31_fb <> 1 Then ValueCheck = True
            End If

            ' A visible code label means an existing record. The hidden label and visible combo
            ' set by UsrDataSelectRead mean new-record mode.
            If i_Code.Visible Then
                Sys702Menu01.Enabled = False                            '新規ボタン
                If ValueCheck Then
                    Sys702Menu02.Enabled = True                        '更新ボタン
                Else
                    Sys702Menu02.Enabled = False                        '更新ボタン
                End If
                Sys702Menu03.Enabled = True                                '削除ボタン
            Else
                If ValueCheck Then
                    Sys702Menu01.Enabled = True                            '新規ボタン
                Else
                    Sys702Menu01.Enabled = False                        '新規ボタン
                End If
                Sys702Menu02.Enabled = False                        '更新ボタン
                Sys702Menu03.Enabled = False                                '削除ボタン
            End If
        End If
    End Sub
    ''' <summary>
    ''' The hover pairs below show a hand cursor over clickable buttons and restore the default
    ''' cursor on leave.
    ''' </summary>
    Private Sub Sys702Menu08_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys702Menu08.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub Sys702Menu08_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu08.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Sys702Menu01_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys702Menu01.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub Sys702Menu01_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu01.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Sys702Menu02_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys702Menu02.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub Sys702Menu02_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu02.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Sys702Menu03_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sys702Menu03.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub Sys702Menu03_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu03.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub b_ChgPswd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_ChgPswd.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub b_ChgPswd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_ChgPswd.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub OperationTab_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OperationTab.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub CounterTag_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CounterTag.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The hand cursor appears only over rows with a positive Tag, that is, real records and the
    ''' new-entry row.
    ''' </summary>
    Private Sub UsrCode_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim wLabel As Label
        Dim i As Integer

        wLabel = sender
        i = wLabel.Tag
        If i > 0 Then Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub UsrCode_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Labels and panel backgrounds reset the cursor, so moving from a check box onto empty space
    ''' clears the hand.
    ''' </summary>
    Private Sub UsrDataLb_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub UsrData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    Private Sub UsrData_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub UsrCntLb_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Each edit event below just re-runs CheckModValue, so the button states track every change.
    ''' </summary>
    Private Sub i_m18_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m18_name.TextChanged
        CheckModValue()
    End Sub

    Private Sub i_m18_password_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m18_password.TextChanged
        CheckModValue()
    End Sub

    Private Sub OperationCheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub
    Private Sub CounterCheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub
    Private Sub CounterTextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub
    Private Sub CounterComboBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub

    Private Sub rb_m18_searchflg01_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_m18_searchflg01_0.CheckedChanged
        CheckModValue()
    End Sub
    Private Sub rb_m18_counter31_0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_m18_counter31_0.CheckedChanged
        CheckModValue()
    End Sub
    Private Sub rb_access_notuse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub

    Private Sub rb_access_use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckModValue()
    End Sub

    ''' <summary>
    ''' Closes the form by disposing it.
    ''' </summary>
    Private Sub Sys702Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu08.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Opens the password dialog modally with the password box itself. After the dialog closes, the
    ''' display is rebuilt from the box's Tag, padded or cut to 8 characters. That change of text
    ''' raises TextChanged and so a new modification check.
    ''' </summary>
    Private Sub ChgPswd_Click()
        Dim SubWnd As New Sys700_01_Pswd()
        SubWnd.Text = "パスワード変更"
        SubWnd.ShowInTaskbar = False
        SubWnd.StartPosition = FormStartPosition.CenterParent
        SubWnd.FormBorderStyle = FormBorderStyle.FixedToolWindow
        SubWnd.i_passwd = i_m18_password
        SubWnd.ShowDialog()
        i_m18_password.Text = ((CStr(i_m18_password.Tag) + "        ").Substring(0, 8))
        SubWnd.Dispose()
    End Sub
    Private Sub t_ChgPswd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m18_password.Click
        ChgPswd_Click()
    End Sub
    Private Sub b_ChgPswd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_ChgPswd.Click
        ChgPswd_Click()
    End Sub
    ''' <summary>
    ''' Inserts a row holding only the code, and clears any m42_opemenu rows left under that code.
    ''' The new-record button always calls Update right after this to fill the remaining columns.
    ''' </summary>
    Private Sub m18_authoperate_Create(ByRef SQL_Con As SqlConnection, ByVal cd As Integer, ByVal nm As String)
        Dim Cmd2 As SqlClient.SqlCommand
        Dim SelectString As String

        SelectString = "INSERT INTO m18_authoperate (m18_code)VALUES(" + cd.ToString + ")"
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        SelectString = "DELETE FROM m42_opemenu WHERE m42_m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        MsgBox("「" + nm + "」を新規作成しました。", , "操作権限変更")
    End Sub
    ''' <summary>
    ''' Writes the whole form back in one UPDATE: name, password, seven menu flags, every counter
    ''' setting and both radio flags. Name, password and text counters are sent as parameters.
    ''' Program permissions are then replaced by deleting the record's m42_opemenu rows and
    ''' inserting one row with flag 1 per checked program.
    ''' </summary>
    Private Sub m18_authoperate_Update(ByRef SQL_Con As SqlConnection, ByVal cd As Integer, ByVal nm As String)
        Dim Cmd2 As SqlClient.SqlCommand
        Dim SelectString As String

        Dim i, j As Integer
        Dim m18_password As String
        ' Removing spaces strips the padding that UsrDataRead and ChgPswd_Click add for display.
        m18_password = i_m18_password.Text.Replace(" ", "")
        SelectString = "UPDATE m18_authoperate SET m18_name=@m18_name,m18_password=@m18_password"
        For i = 1 To 7
            If m18_menu_cb(i).Checked Then
                ' Menu index i becomes the column m18_menu01 to m18_menu07 through the "00"
                ' format.
                SelectString = SelectString + ",m18_menu" + i.ToString("00") + "=1"
            Else
                SelectString = SelectString + ",m18_menu" + i.ToString("00") + "=0"
            End If
        Next

        Dim c As String
        Dim ia As Int16
        For i = 1 To UsrCntN
            c = UsrCntTbl(i, 1)
            Select Case c
                Case "1"
                    If UsrCntCh(i).Checked Then
                        ' Inverted as in UsrCntRead: checked writes 0, unchecked writes 1.
                        SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0) + "=0"
                    Else
                        SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0) + "=1"
                    End If
                Case "2"
                    ' The placeholder name repeats the column suffix, and a parameter with the
                    ' same name is added below.
                    SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0) + "=@m18_counter" + UsrCntTbl(i, 0)
                Case "3"
                    ' Falls back to 10 if the index is outside 0 to 7. For example, index 2
                    ' ("0.5") writes 5.
                    ia = 10
                    Select Case UsrCntSl(i).SelectedIndex
                        Case 0 : ia = 0
                        Case 1 : ia = 1
                        Case 2 : ia = 5
                        Case 3 : ia = 10
                        Case 4 : ia = 20
                        Case 5 : ia = 30
                        Case 6 : ia = 40
                        Case 7 : ia = 50
                    End Select
                    SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0) + "=" + ia.ToString
                Case "4"
                    ' Falls back to 2, which UsrCntRead shows as the first choice.
                    ia = 2
                    Select Case UsrCntSl(i).SelectedIndex
                        Case 0 : ia = 2
                        Case 1 : ia = 3
                        Case 2 : ia = 4
                    End Select
                    SelectString = SelectString + ",m18_counter" + UsrCntTbl(i, 0) + "=" + ia.ToString
            End Select
        Next
        If rb_m18_searchflg01_0.Checked Then
            SelectString = SelectString + ",m18_searchflg01=0"
        Else
            SelectString = SelectString + ",m18_searchflg01=1"
        End If
        If rb_m18_counter31_0.Checked Then
            SelectString = SelectString + ",m18_counter31=0"
        Else
            SelectString = SelectString + ",m18_counter31=1"
        End If

        SelectString = SelectString + " WHERE m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.Parameters.AddWithValue("@m18_name", i_m18_name.Text)
        Cmd2.Parameters.AddWithValue("@m18_password", m18_password)
        For i = 1 To UsrCntN
            If UsrCntTbl(i, 1) = "2" Then
                Cmd2.Parameters.AddWithValue("@m18_counter" + UsrCntTbl(i, 0), UsrCntTx(i).Text)
            End If
        Next
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        ' Deleting all program rows first means unchecked programs end up with no row, which
        ' UsrDataRead reads as 0.
        SelectString = "DELETE FROM m42_opemenu WHERE m42_m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        For i = 1 To 7
            For j = 1 To m18_prog_Max
                If m18_prog_cb(i, j).Checked Then
                    ' The array indices are the menu and program codes, because UsrDataReadProg
                    ' stores captions at their codes.
                    SelectString = "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg)VALUES(" + cd.ToString + "," + i.ToString + "," + j.ToString + ",1)"
                    Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
                    Cmd2.ExecuteNonQuery()
                End If
            Next
        Next

        Cmd2.Dispose()

        MsgBox("「" + nm + "」を修正しました。", , "操作権限変更")
        ' When the edited record is the logged-in one, the form is disposed and the auto-logout
        ' box receives "Logout". That box exists only when the text-box constructor was used.
        If CInt(i_Code.Text) = menu_m18_code Then
            Me.Dispose()                                        'サブフォームはDispose　メインフォームの方が後で作成する
            Me.AutoLogoutFlag.Text = "Logout"                   '自動ログアウトの時
        End If
    End Sub
    ''' <summary>
    ''' Removes the record and its program rows. The close branch at the end only runs for the
    ''' logged-in code, and Sys702Menu03_Click already refuses that code.
    ''' </summary>
    Private Sub m18_authoperate_Delete(ByRef SQL_Con As SqlConnection, ByVal cd As Integer, ByVal nm As String)
        Dim Cmd2 As SqlClient.SqlCommand = Nothing
        Dim SelectString As String

        SelectString = "DELETE FROM m18_authoperate WHERE m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        SelectString = "DELETE FROM m42_opemenu WHERE m42_m18_code=" + cd.ToString
        Cmd2 = New SqlClient.SqlCommand(SelectString, SQL_Con)
        Cmd2.ExecuteNonQuery()
        Cmd2.Dispose()

        MsgBox("「" + nm + "」を削除しました。", , "操作権限変更")
        If CInt(i_Code.Text) = menu_m18_code Then
            MenuTopForm.Visible = False
            Me.Dispose()                                        'サブフォームはDispose　メインフォームの方が後で作成する
        End If

    End Sub
    ''' <summary>
    ''' Returns to list mode: hides the detail panel, re-reads the list and disables all three
    ''' buttons until another row is picked.
    ''' </summary>
    Private Sub m18_authoperate_ReLoad()
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        UsrDataPnl.Visible = False
        UsrAreaRead(SQL_Con)
        Sys702Menu01.Enabled = False                            '新規ボタン
        Sys702Menu02.Enabled = False                            '更新ボタン
        Sys702Menu03.Enabled = False                            '削除ボタン
        SQL_Con.Close()
        SQL_Con.Dispose()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Creates a record from the code chosen in the combo. A password of only spaces or nothing is
    ''' refused. Create inserts the bare row, then Update fills it on the same connection.
    ''' </summary>
    Private Sub Sys702Menu01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu01.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        If i_m18_password.Text.Replace(" ", "").Length < 1 Then
            MsgBox("パスワードの設定は必須です。" + vbCrLf + _
                   "パスワードの無い操作権限は作成できません。", , "操作権限変更")
            Exit Sub
        End If
        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()

        ' i_Code must hold the new code before Update runs, because Update converts i_Code.Text to
        ' test for the logged-in record.
        i_Code.Text = i_Code_ComboBox.Text
        m18_authoperate_Create(SQL_Con, CInt(i_Code_ComboBox.Text), i_m18_name.Text)
        m18_authoperate_Update(SQL_Con, CInt(i_Code_ComboBox.Text), i_m18_name.Text)

        SQL_Con.Close()
        SQL_Con.Dispose()

        m18_authoperate_ReLoad()
        SaveConfig2()
    End Sub

    ''' <summary>
    ''' Saves an existing record. Code 1 must keep menu 7 and its program 2 checked, or the save is
    ''' refused. Editing the logged-in record only shows a notice before saving.
    ''' </summary>
    Private Sub Sys702Menu02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu02.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        If CInt(i_Code.Text) = 1 And (m18_menu_cb(7).Checked = False Or m18_prog_cb(7, 2).Checked = False) Then
            MsgBox("管理者の「システム管理：操作権限マスタ」の設定は必須です。" + vbCrLf + _
                   "チェックしないと更新できません。", , "操作権限変更")
            Exit Sub
        End If

        If CInt(i_Code.Text) = menu_m18_code Then
            MsgBox("メニューの反映はログアウトが必要です。", , "操作権限変更")
        End If

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        m18_authoperate_Update(SQL_Con, CInt(i_Code.Text), i_m18_name.Text)
        SQL_Con.Close()
        SQL_Con.Dispose()

        ' Called with the logged-in code after each save, before the list is reloaded.
        Auth.AuthCheck_GetSystemVar(menu_m18_code)
        m18_authoperate_ReLoad()
        SaveConfig2()
    End Sub

    ''' <summary>
    ''' Deleting code 1, code 99 or the logged-in code is refused before any connection opens.
    ''' </summary>
    Private Sub Sys702Menu03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys702Menu03.Click
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        If CInt(i_Code.Text) = 1 Then
            MsgBox("管理者は必須です。" + vbCrLf + _
                   "削除できません。", , "操作権限変更")
            Exit Sub
        End If
        If CInt(i_Code.Text) = 99 Then
            MsgBox("サーバー管理は必須です。" + vbCrLf + _
                   "削除できません。", , "操作権限変更")
            Exit Sub
        End If
        If CInt(i_Code.Text) = menu_m18_code Then
            MsgBox("ログイン中の権限です。" + vbCrLf + _
                   "削除できません。", , "操作権限変更")
            Exit Sub
        End If

        SQL_Con = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        m18_authoperate_Delete(SQL_Con, CInt(i_Code.Text), i_m18_name.Text)
        SQL_Con.Close()
        SQL_Con.Dispose()

        m18_authoperate_ReLoad()
        SaveConfig2()
    End Sub
    ''' <summary>
    ''' F12 closes the form and reports the key as handled. Other keys go to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If (keyData = Keys.F12) Then                'F12(終了)
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    ''' <summary>
    ''' Adds the control returned by DebugVerDisp when the form loads.
    ''' </summary>
    Private Sub Sys700_02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class

''' <summary>
''' A form that lists open book reservations, filtered by the grade and class selectors and sorted
''' by either reservation order or grade/class/number, and prints them to three spreadsheet report
''' templates. MakeSql_DispData builds the SQL fragments that ReadDispData and every print routine
''' share, and those routines read result columns by their position in that SELECT list.
''' ReadDispData fills the parallel d_ arrays. DataList_DispPage then copies a window of 20 entries
''' into labels that MakeDispListarea creates at run time, and the scroll bar moves that window.
''' Each row's cancel and detail labels carry their array index in Tag. Init2 must build the labels
''' before the first read, and it sets InitFin last so that selector events raised during setup do
''' not query. bt_job_executing stops a click from being handled while another row action is still
''' running.
''' </summary>
Public Class Sys400_03

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows Form デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
        Call Init2()

    End Sub

    '==============================================================================================
    'グローバル変数
    Private m13_dateflg As Integer = 0

    '==============================================================================================
    '予約印刷XLS変数　
    Private SvFilePath As String = SoltatroV5R2_Lib.GetUserDataPath()
    Private SvFileBase As String = ""
    Private SvFileName As String = ""
    Private SvFileCond As String = ""
    ''' <summary>
    ''' InputXlsPath is the folder of the report templates named by the Prnt_n_Fn constants;
    ''' OutputXlsPath is the folder where the filled reports are saved under the Prnt_n_Xl names.
    ''' </summary>
    Private InputXlsPath As String = SoltatroV5R2_Lib.GetXlsDataPath()
    Private OutputXlsPath As String = SoltatroV5R2_Lib.GetUserDataPath()
    ''' <summary>
    ''' Each report has a template file (Fn), a sheet name passed to Page.Begin (Sh) and a save name
    ''' (Xl): set 1 is used for the reservation list, set 2 for the hold list and set 3 for the hold
    ''' notice cards.
    ''' </summary>
    Const Prnt_1_Fn = "list170.xls"
    Const Prnt_1_Sh = "list170"
    Const Prnt_1_Xl = "Xls170.xls"

    Const Prnt_2_Fn = "list171.xls"
    Const Prnt_2_Sh = "list171"
    Const Prnt_2_Xl = "Xls171.xls"

    Const Prnt_3_Fn = "list180.xls"
    Const Prnt_3_Sh = "list180"
    Const Prnt_3_Xl = "Xls180.xls"

    '予約一覧表示

    Const DataListMax As Integer = 20

    ''' <summary>
    ''' One label per visible row and column, created by MakeDispListarea; only indexes 1 to
    ''' DataListMax are filled, index 0 stays Nothing.
    ''' </summary>
    Dim lst_number(DataListMax) As Label
    Dim lst_m23_code(DataListMax) As Label
    Dim lst_rname(DataListMax) As Label
    Dim lst_m22_code(DataListMax) As Label
    Dim lst_m22_name(DataListMax) As Label
    Dim lst_m22_class(DataListMax) As Label
    Dim lst_status(DataListMax) As Label
    Dim lst_reserveday(DataListMax) As Label
    Dim lst_bt_can(DataListMax) As Label
    Dim lst_bt_dtl(DataListMax) As Label

    ''' <summary>
    ''' DataList_Clear1 resets every cell to BackColor_Normal before a row is redrawn.
    ''' </summary>
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Error As Color = Color.LightPink

    ''' <summary>
    ''' ReadDispData stores at most DataCountMax rows; further rows are still read from the query
    ''' but dropped, so the reservation count shown then stops at 16000.
    ''' </summary>
    Const DataCountMax As Integer = 16000
    ''' <summary>
    ''' DataCountN is the number of filled entries in the d_ arrays, which start at index 1;
    ''' DataDispD is the zero-based offset of the first entry on screen, so screen row i shows entry
    ''' DataDispD + i.
    ''' </summary>
    Dim DataCountN As Integer = 0
    Dim DataDispD As Integer = 0
    ''' <summary>
    ''' Parallel arrays: the same index in each one describes the same reservation row, in the order
    ''' the query returned it.
    ''' </summary>
    Dim d_number(DataCountMax) As String
    Dim d_d03_code(DataCountMax) As Long
    Dim d_m23_code(DataCountMax) As String
    Dim d_j23_code(DataCountMax) As Integer
    Dim d_rname(DataCountMax) As String
    Dim d_m22_code(DataCountMax) As String
    Dim d_m22_name(DataCountMax) As String
    Dim d_m22_m01_code(DataCountMax) As Integer
    Dim d_m22_m02_code(DataCountMax) As Integer
    Dim d_m22_number(DataCountMax) As Integer
    Dim d_status(DataCountMax) As String
    Dim d_reserveday(DataCountMax) As String
    Dim d_validday(DataCountMax) As String
    Dim d_valid(DataCountMax) As Integer

    ''' <summary>
    ''' Set while a row's cancel or detail action runs, so a further click that arrives during the
    ''' message box or detail dialog is ignored.
    ''' </summary>
    Dim bt_job_executing As Boolean = False
    ''' <summary>
    ''' Stays False until Init2 has finished; RefreshDataList_DispPage and bt_CheckKeepOut_Click do
    ''' nothing before then.
    ''' </summary>
    Private InitFin As Boolean = False

    ''' <summary>
    ''' Fills the SQL fragments that the callers join in their own order. The column positions in
    ''' sql1 are read by index in ReadDispData, PrintReserveList2 and PrintCardData, so adding,
    ''' removing or reordering a column there shifts every GetSqlXxx(n) call. whr1 and whr2 are
    ''' appended to whatever the caller passes in, while whrOpt and odr1 are rebuilt on each call.
    ''' </summary>
    Private Sub MakeSql_DispData( _
                        ByRef sql1 As String, _
                        ByRef sql2 As String, _
                        ByRef frm1 As String, _
                        ByRef whr1 As String, _
                        ByRef whr2 As String, _
                        ByRef whrOpt As String, _
                        ByRef odr1 As String, _
                        ByRef odr2 As String _
                      )
        '--------------------------------------------------------------------------------------
        ' 一覧表表示データ読込
        '--------------------------------------------------------------------------------------
        sql1 = "SELECT DISTINCT d03_code,d03_m23_code,d03_j23_code,j23_rname,d03_m22_code,m22_name,m22_m01_code,m22_m02_code,m22_number,d03_order,d03_total,d03_d02_code,d03_d02_code_keep,d03_d01_code,d03_reserveday,d03_validday,d03_validflg,d03_keep,j23_cnote,d03_m15_code,m30_askmarc_str,m30_info,m30_furnishings,j23_volume "
        ' sql2 counts distinct reservation codes; with whr2 it restricts to rows whose
        ' d03_d02_code is nonzero.
        sql2 = "SELECT count(DISTINCT d03_code) "
        ' The inner joins keep only reservations that have matching rows in both book tables, the
        ' user table and the collection table.
        frm1 = " FROM d03_reserve INNER JOIN j23_book1 ON d03_j23_code = j23_book1.j23_code INNER JOIN j23_book2 ON d03_j23_code = j23_book2.j23_code INNER JOIN m22_user " & _
               " ON d03_m22_code = m22_code INNER JOIN m30_collection ON d03_j23_code=m30_j23_code"
        ' A leading space is kept on each fragment so the pieces can be joined directly, as in
        ' sql1 & frm1 & whr1 & whrOpt & odr1.
        whr1 = whr1 & " WHERE d03_valid=0 AND d03_d01_code<= 0 "
        whr2 = whr2 & " WHERE d03_valid=0 AND d03_d01_code<= 0 AND d03_d02_code<>0"

        whrOpt = ""
        ' Selector index 0 adds no filter; any later index filters on the code that Get_m01_code
        ' returns for the selected text, and cb_class does the same through Get_m02_code.
        If cb_grade.SelectedIndex > 0 Then
            whrOpt = whrOpt & " AND m22_m01_code=" & SoltatroV5R2_Lib.Get_m01_code(cb_grade.Text).ToString()
        End If
        If cb_class.SelectedIndex > 0 Then
            whrOpt = whrOpt & " AND m22_m02_code=" & SoltatroV5R2_Lib.Get_m02_code(cb_class.Text).ToString()
        End If

        odr1 = ""

        ' When cb_Order_YCN is checked, rows are grouped by grade, class and student number before
        ' the book code; PrintReserveList2 relies on this order for its page breaks by grade and
        ' class.
        If cb_Order_YCN.Checked = True Then
            odr1 = odr1 & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d03_m23_code,d03_reserveday,d03_order"
        Else
            odr1 = odr1 & " ORDER BY d03_m23_code,d03_reserveday,d03_order"
        End If
        odr2 = " ORDER BY m22_m01_code,m22_m02_code,m22_number,d03_m23_code,d03_reserveday,d03_order"

    End Sub

    ''' <summary>
    ''' Re-reads the whole list with the current selector and sort settings into the d_ arrays,
    ''' updates the two count labels and shows the list from its first row. The connection stays
    ''' owned by the caller, which opens it and closes it.
    ''' </summary>
    Private Sub ReadDispData(ByRef SQL_Con As SqlClient.SqlConnection)
        '--------------------------------------------------------------------------------------
        ' 一覧表表示データ読込
        '--------------------------------------------------------------------------------------

        Dim SQL_Com1 As SqlClient.SqlCommand
        Dim ret1 As Integer
        Dim ret2 As Integer = 0
        Dim ret3 As Integer = 0
        Dim SQL_Rd1 As SqlClient.SqlDataReader
        Dim sql_command As String
        ' SQL用 変数
        Dim sql1 As String = ""       'SQL
        Dim sql2 As String = ""       'SQL
        Dim frm1 As String = ""       'SQL
        Dim whr1 As String = ""       'SQL
        Dim whr2 As String = ""       'SQL
        Dim whrOpt As String = ""     'SQL
        Dim odr1 As String = ""       'SQL
        Dim odr2 As String = ""       'SQL

        ' レコード取り出し用  
        Dim rec_d03_order As SqlTypes.SqlInt32
        Dim rec_d03_keep As SqlTypes.SqlInt32    'キープ数（取り置き保留）

        ' The fragments are built from the selectors at call time, so a selector change takes
        ' effect on the next read.
        MakeSql_DispData(sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)

        sql_command = sql1 & frm1 & whr1 & whrOpt & odr1
        SQL_Com1 = New SqlClient.SqlCommand(sql_command, SQL_Con)


        '読み込み実行

        SQL_Rd1 = SQL_Com1.ExecuteReader()

        '読み込み結果をテーブルへセット
        DataCountN = 0
        While SQL_Rd1.Read()

            ' DataCountN is advanced before storing, which keeps the arrays one-based: the first
            ' row goes to index 1.
            If DataCountN < DataCountMax Then
                DataCountN = DataCountN + 1

                ' データ格納

                d_number(DataCountN) = DataCountN.ToString()
                ' Ordinals follow sql1: 0 is d03_code, 1 d03_m23_code, 2 d03_j23_code, 3
                ' j23_rname, 4 d03_m22_code and 5 m22_name; 6 to 8 are the grade, class and number
                ' columns, read as Int16.
                d_d03_code(DataCountN) = SQL_Rd1.GetSqlInt64(0).Value
                d_m23_code(DataCountN) = SQL_Rd1.GetSqlString(1).Value
                d_j23_code(DataCountN) = SQL_Rd1.GetSqlInt32(2).Value
                d_rname(DataCountN) = SQL_Rd1.GetSqlString(3).Value
                d_m22_code(DataCountN) = SQL_Rd1.GetSqlString(4).Value
                d_m22_name(DataCountN) = SQL_Rd1.GetSqlString(5).Value
                d_m22_m01_code(DataCountN) = SQL_Rd1.GetSqlInt16(6).Value
                d_m22_m02_code(DataCountN) = SQL_Rd1.GetSqlInt16(7).Value
                d_m22_number(DataCountN) = SQL_Rd1.GetSqlInt16(8).Value
                ' Column 14 is d03_reserveday; only the date part is kept, as yyyy/MM/dd.
                d_reserveday(DataCountN) = SQL_Rd1.GetSqlDateTime(14).Value.ToString("yyyy/MM/dd")

                rec_d03_keep = SQL_Rd1.GetSqlInt32(17)
                ret3 = rec_d03_keep.Value
                rec_d03_order = SQL_Rd1.GetSqlInt32(9)
                ret2 = rec_d03_order.Value


                ' A reservation whose d03_order is greater than d03_keep is still waiting;
                ' otherwise it is held. For example, order 3 with keep 2 gives the waiting text,
                ' and order 2 with keep 2 gives the held text. Column 16, d03_validflg, adds the
                ' asterisk variant when it is nonzero.
                If ret2 > ret3 Then
                    d_status(DataCountN) = "予約中"
                Else
                    Dim keppflg As Integer
                    keppflg = SQL_Rd1.GetSqlInt16(16).Value
                    If keppflg = 0 Then
                        d_status(DataCountN) = "取置中"
                        ' ret1 counts held rows of either variant; it is shown as the hold count.
                        ret1 = ret1 + 1
                    Else
                        d_status(DataCountN) = "取置中＊"
                        ret1 = ret1 + 1
                    End If

                End If

            End If

        End While

        SQL_Rd1.Close()
        SQL_Com1.Dispose()

        ' DataCountN is capped, so these labels count stored rows, not every row the query
        ' returned.
        l_ReserveCountN.Text = DataCountN.ToString + "件"
        l_KeepCountN.Text = ret1.ToString + "件"


        ' 一覧表先頭を設定

        DataDispD = 0
        ' DispDataList resets DataDispD and the scroll bar again before it draws.
        Call DispDataList()

    End Sub

    ''' <summary>
    ''' Returns the view to the top and sets the scroll bar up for the current DataCountN before
    ''' drawing the page.
    ''' </summary>
    Private Sub DispDataList()
        Dim i As Integer

        DataDispD = 0
        VScrlBar_DataList.Value = 0
        ' The bar is shown only when there are more entries than the 20 screen rows; with 20 or
        ' fewer the page holds every entry.
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Visible = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            ' With LargeChange equal to the row count, the highest Value a user can reach is
            ' Maximum - LargeChange + 1. For 45 entries, Maximum is 44 and Value tops out at 25,
            ' so the last page shows entries 26 to 45.
            VScrlBar_DataList.Maximum = DataCountN - 1

        Else
            VScrlBar_DataList.Visible = False
        End If


        Call DataList_DispPage()

    End Sub
    ''' <summary>
    ''' Draws the 20 screen rows from DataDispD onward. For example, with DataCountN 25 and
    ''' DataDispD 5, rows 1 to 20 show entries 6 to 25; with DataCountN 7 and DataDispD 0, rows 8 to
    ''' 20 are blanked.
    ''' </summary>
    Private Sub DataList_DispPage()
        Dim D As Integer
        Dim i As Integer
        For i = 1 To DataListMax
            ' データ出力
            D = DataDispD + i
            If D <= DataCountN Then
                ' Clearing first resets colors, alignment and the button Tags before the row is
                ' filled.
                Call DataList_Clear1(i)
                lst_number(i).Text = d_number(D)
                lst_m23_code(i).Text = d_m23_code(D)
                lst_rname(i).Text = d_rname(D)
                lst_m22_code(i).Text = d_m22_code(D)
                lst_m22_name(i).Text = d_m22_name(D)
                ' The grade, class and number codes are combined by Get_ClassNameNumber into one
                ' display text.
                lst_m22_class(i).Text = Get_ClassNameNumber(d_m22_m01_code(D), d_m22_m02_code(D), d_m22_number(D))
                lst_status(i).Text = d_status(D)
                lst_reserveday(i).Text = d_reserveday(D)
                ' The buttons receive the data index D, not the screen row i, so a click still
                ' finds the right reservation after scrolling.
                Call DataList_Button1(i, D)
            Else
                Call DataList_Clear1(i)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Blanks every cell of screen row i. It sets the button Tags to -1, which the click handlers
    ''' reject because they accept only positive indexes.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)

        lst_number(i).Text = ""
        lst_number(i).BackColor = BackColor_Normal
        lst_number(i).TextAlign = ContentAlignment.MiddleCenter
        '
        lst_m23_code(i).Text = ""
        lst_m23_code(i).BackColor = BackColor_Normal
        '
        lst_rname(i).Text = ""
        lst_rname(i).BackColor = BackColor_Normal

        lst_m22_code(i).Text = ""
        lst_m22_code(i).BackColor = BackColor_Normal

        lst_m22_name(i).Text = ""
        lst_m22_name(i).BackColor = BackColor_Normal

        lst_m22_class(i).Text = ""
        lst_m22_class(i).BackColor = BackColor_Normal

        lst_status(i).Text = ""
        lst_status(i).BackColor = BackColor_Normal

        lst_reserveday(i).Text = ""
        lst_reserveday(i).BackColor = BackColor_Normal
        '
        lst_bt_can(i).Text = ""
        lst_bt_can(i).BackColor = BackColor_Normal
        lst_bt_can(i).Tag = -1
        lst_bt_can(i).TextAlign = ContentAlignment.MiddleCenter

        lst_bt_dtl(i).Text = ""
        lst_bt_dtl(i).BackColor = BackColor_Normal
        lst_bt_dtl(i).Tag = -1
        lst_bt_dtl(i).TextAlign = ContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Turns the two button cells of screen row i into copies of the l_BtCan and l_BtDtl template
    ''' labels and stores data index p in their Tags.
    ''' </summary>
    Private Sub DataList_Button1(ByVal i As Integer, ByVal p As Integer)

        lst_bt_can(i).Text = l_BtCan.Text
        lst_bt_can(i).BackColor = l_BtCan.BackColor
        lst_bt_can(i).Tag = p

        lst_bt_dtl(i).Text = l_BtDtl.Text
        lst_bt_dtl(i).BackColor = l_BtDtl.BackColor
        lst_bt_dtl(i).Tag = p


    End Sub


    ''' <summary>
    ''' Creates DataListMax rows of labels inside pnl_DataList. The hidden-or-shown template labels
    ''' (l_number, l_m23_code and the rest) supply each column's size, so resizing a template in the
    ''' designer moves every later column.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim i As Integer
        Dim px As Integer
        Dim py As Integer
        Dim dp As Point
        Dim Wlbl As Label


        For i = 1 To DataListMax

            'row number
            px = 1
            ' Rows are stacked with a 1-pixel gap; for a template height of 20, row 3 starts at y
            ' = 1 + 21 * 2 = 43.
            py = 1 + (l_number.Height + 1) * (i - 1)
            Wlbl = New Label
            lst_number(i) = Wlbl
            Wlbl.Size = l_number.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'm23_code
            px = px + (1 + l_number.Width)
            ' Each column starts 1 pixel to the right of the previous column's template width.
            Wlbl = New Label
            lst_m23_code(i) = Wlbl
            Wlbl.Size = l_m23_code.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'rname
            px = px + (1 + l_m23_code.Width)
            Wlbl = New Label
            lst_rname(i) = Wlbl
            Wlbl.Size = l_rname.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'm22_code
            px = px + (1 + l_rname.Width)
            Wlbl = New Label
            lst_m22_code(i) = Wlbl
            Wlbl.Size = l_m22_code.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'm22_name
            px = px + (1 + l_m22_code.Width)
            Wlbl = New Label
            lst_m22_name(i) = Wlbl
            Wlbl.Size = l_m22_name.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'm22_class
            px = px + (1 + l_m22_name.Width)
            Wlbl = New Label
            lst_m22_class(i) = Wlbl
            Wlbl.Size = l_m22_class.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'status
            px = px + (1 + l_m22_class.Width)
            Wlbl = New Label
            lst_status(i) = Wlbl
            Wlbl.Size = l_status.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'reserveday
            px = px + (1 + l_status.Width)
            Wlbl = New Label
            lst_reserveday(i) = Wlbl
            Wlbl.Size = l_reserveday.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)

            'bt_can
            px = px + (1 + l_reserveday.Width)
            Wlbl = New Label
            lst_bt_can(i) = Wlbl
            ' The cancel cell takes its size from l_bt_ret, and the detail cell below takes its
            ' size from l_bt_unk.
            Wlbl.Size = l_bt_ret.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)
            ' The handler is attached once per label here; redrawing rows only changes Text,
            ' colors and Tag, so no further handlers are added.
            AddHandler Wlbl.Click, AddressOf bt_can_Click

            'bt_dtl
            px = px + (1 + l_bt_ret.Width)
            Wlbl = New Label
            lst_bt_dtl(i) = Wlbl
            Wlbl.Size = l_bt_unk.Size
            dp = New Point(px, py)
            Wlbl.Location = dp
            Wlbl.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Wlbl)
            AddHandler Wlbl.Click, AddressOf bt_dtl_Click

        Next
        ' The panel is sized to end 1 pixel below the last row, and the scroll bar is given the
        ' same height.
        pnl_DataList.Height = lst_number(DataListMax).Location.Y + lst_number(DataListMax).Height + 1
        VScrlBar_DataList.Height = pnl_DataList.Height

    End Sub

    ''' <summary>
    ''' Opens a separate connection just for BookReserveCancel on the given reservation code, then
    ''' closes it.
    ''' </summary>
    Private Sub d03_book_cancel(ByVal i_d03_code As Long)
        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        sy_Sql_Con.Open()
        Call BookReserveCancel(sy_Sql_Con, i_d03_code)

        sy_Sql_Con.Close()
        sy_Sql_Con.Dispose()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, cancels the reservation behind the clicked row and re-reads the list
    ''' so that counts and statuses reflect the change.
    ''' </summary>
    Private Sub bt_can_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim Retu As DialogResult
        Dim t_label As Label
        Dim p As Integer
        ' The flag is set before the modal message box, so clicks that arrive while it is open are
        ' dropped.
        If bt_job_executing = False Then
            bt_job_executing = True

            t_label = CType(sender, Label)
            p = t_label.Tag

            ' Tag is -1 on blank rows and otherwise a one-based data index, so only filled rows
            ' act.
            If p > 0 Then
                Retu = MessageBox.Show("本当に予約をキャンセルしますか？", "予約キャンセル", MessageBoxButtons.YesNo)
                If Retu = Windows.Forms.DialogResult.Yes Then

                    ' RefreshDataList_DispPage sets and clears bt_job_executing itself; the flag
                    ' is cleared again below either way.
                    Call d03_book_cancel(d_d03_code(p))

                    Call RefreshDataList_DispPage()
                End If
            End If
            bt_job_executing = False
        End If

    End Sub
    ''' <summary>
    ''' Opens the detail dialog for the clicked row's book code and status and waits for it to close
    ''' before accepting another row click.
    ''' </summary>
    Private Sub bt_dtl_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim t_label As Label
        Dim p As Integer
        If bt_job_executing = False Then
            bt_job_executing = True

            t_label = CType(sender, Label)
            p = t_label.Tag

            If p > 0 Then
                Dim MyChild As Sys400_03_Detail
                ' The second argument is always 0 from this form.
                MyChild = New Sys400_03_Detail(d_m23_code(p), 0, d_status(p))
                MyChild.ShowDialog()
                MyChild.Dispose()
                ' Focus returns to this form after the modal dialog is disposed.
                Me.Focus()
            End If
            bt_job_executing = False
        End If
    End Sub
    ''' <summary>
    ''' A grade change does not re-read the list directly; the list is refreshed by the cb_class
    ''' change handler.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_grade.SelectedIndexChanged
        Call SetupSelect_m02_class(cb_grade, cb_class)
    End Sub
    Private Sub Setup_Selector()

        Call SetupSelect_m01_grade(cb_grade)

    End Sub

    ''' <summary>
    ''' Runs once from the constructor, on one connection. It loads system and master data, builds
    ''' the label grid, runs the two remake routines, reads the list and then fills the grade
    ''' selector.
    ''' </summary>
    Private Sub Init2()
        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク
        sy_Sql_Con.Open()
        ' The master reads come before ReadDispData, which formats each row with
        ' Get_ClassNameNumber.
        Call Read_SystemValue(sy_Sql_Con)
        Call Read_m01_grade(sy_Sql_Con)
        Call Read_m02_class(sy_Sql_Con)
        Call Read_m15_media(sy_Sql_Con)
        Call Read_m22_user_Count(sy_Sql_Con)

        ' The labels must exist before ReadDispData, because its call to DispDataList writes into
        ' the lst_ arrays.
        Call MakeDispListarea()
        Call BookTotal_remakeAll(sy_Sql_Con)
        Call BookOrder_remakeAll(sy_Sql_Con)
        Call ReadDispData(sy_Sql_Con)

        sy_Sql_Con.Close()

        sy_Sql_Con.Dispose()
        ' Setup_Selector runs while InitFin is still False, so any class selector change it causes
        ' reaches RefreshDataList_DispPage and returns without querying.
        Call Setup_Selector()
        ' From here on, selector and checkbox changes re-read the list.
        InitFin = True

    End Sub

    ''' <summary>
    ''' Re-reads and redraws the list on a new connection; it does nothing until Init2 has finished.
    ''' </summary>
    Private Sub RefreshDataList_DispPage()
        If InitFin = False Then
            Exit Sub
        End If

        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク
        sy_Sql_Con.Open()

        ' Holds off row clicks while the list arrays are being rewritten.
        bt_job_executing = True

        Call ReadDispData(sy_Sql_Con)
        Call DataList_DispPage()

        bt_job_executing = False

        sy_Sql_Con.Close()
        sy_Sql_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Mode 1 prints every listed reservation to template set 1.
    ''' </summary>
    Private Sub PrintReserveList(ByRef SQL_Con As SqlClient.SqlConnection)
        Call PrintReserveList2(SQL_Con, 1)
    End Sub
    ''' <summary>
    ''' Mode 2 prints only held reservations to template set 2.
    ''' </summary>
    Private Sub PrintKeepList(ByRef SQL_Con As SqlClient.SqlConnection)
        Call PrintReserveList2(SQL_Con, 2)
    End Sub

    ''' <summary>
    ''' Writes the current list to a spreadsheet and shows the preview. md 1 selects the reservation
    ''' list and any other value the hold list. It reuses MakeSql_DispData, so the printout follows
    ''' the same filters and order as the screen. Columns are read by ordinal, as in ReadDispData.
    ''' </summary>
    Private Sub PrintReserveList2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal md As Integer)
        '--------------------------------------------------------------------------------------
        ' 一覧表出力 
        '--------------------------------------------------------------------------------------
        Dim SQL_Com As SqlClient.SqlCommand
        Dim preM23 As Integer
        Dim preM24 As Integer
        Dim PreM22 As Integer = -1
        Dim preLine As Integer = -1

        Dim ReadLine As Integer
        Dim PreFlg As Boolean
        ' レコード取り出し用

        Dim ret2 As Integer
        Dim ret3 As Integer
        Dim rec_d03_code As SqlTypes.SqlInt64
        Dim rec_j23_code As SqlTypes.SqlInt32
        Dim rec_m23_code As SqlTypes.SqlString
        Dim rec_rname As SqlTypes.SqlString
        Dim rec_d03_code_keep As SqlTypes.SqlInt32
        Dim rec_d03_order As SqlTypes.SqlInt32
        Dim rec_d03_total As SqlTypes.SqlInt32
        Dim rec_m22_code As SqlTypes.SqlString
        Dim rec_m22_m01_code As SqlTypes.SqlInt16
        Dim rec_m22_m02_code As SqlTypes.SqlInt16
        Dim rec_m22_number As SqlTypes.SqlInt16
        Dim rec_m22_name As SqlTypes.SqlString
        Dim rec_reserveday As SqlTypes.SqlDateTime
        Dim rec_validday As SqlTypes.SqlDateTime
        Dim rec_d03_keep As SqlTypes.SqlInt32
        Dim rec_d03_valid As SqlTypes.SqlInt16
        Dim rec_m15_name As SqlTypes.SqlString

        Dim rec_j23_cnote As SqlTypes.SqlString
        Dim rec_j23_volume As SqlTypes.SqlString

        Dim rec_m30_askmarc_str As SqlTypes.SqlString
        Dim rec_m30_info As SqlTypes.SqlString
        Dim rec_m30_furnishings As SqlTypes.SqlString


        ' SQL用 変数
        Dim sql1 As String = ""       'SQL
        Dim sql2 As String = ""       'SQL
        Dim frm1 As String = ""       'SQL
        Dim whr1 As String = ""       'SQL
        Dim whr2 As String = ""       'SQL
        Dim whrOpt As String = ""     'SQL
        Dim odr1 As String = ""       'SQL
        Dim odr2 As String = ""       'SQL

        ' Only md 1 selects template set 1; every other value selects set 2.
        If md = 1 Then
            XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_1_Fn
        Else
            XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_2_Fn
        End If

        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        If md = 1 Then
            Call XlsReportCtrlWrk.Page.Begin(Prnt_1_Sh, "1")
        Else
            Call XlsReportCtrlWrk.Page.Begin(Prnt_2_Sh, "1")
        End If

        PreFlg = True
        ReadLine = 0
        ret2 = 0
        preM23 = 0
        ' Both modes share whr1, whrOpt and odr1; mode 2 adds the held condition, d03_order <=
        ' d03_keep, which is the same test ReadDispData uses for the held status.
        MakeSql_DispData(sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)

        Dim sql_command As String
        If md = 1 Then
            sql_command = sql1 & frm1 & whr1 & whrOpt & odr1
        Else
            sql_command = sql1 & frm1 & whr1 & whrOpt & " AND d03_order<=d03_keep " & odr1
        End If

        SQL_Com = New SqlClient.SqlCommand(sql_command, SQL_Con)
        Dim SQL_Rd As SqlClient.SqlDataReader
        SQL_Rd = SQL_Com.ExecuteReader()
        While SQL_Rd.Read()
            ' レコード取り出し
            ReadLine = ReadLine + 1
            ret2 = ret2 + 1

            ' ret2 is the row's position on the current page, reset to 0 when a page starts. The
            ' 26th row after a page start makes ret2 25 and opens a new page, so each page holds
            ' 25 rows.
            If ret2 >= 25 Then
                PreFlg = True
            End If
            ' The grade/class break applies only when sorting by grade and the new-page box is
            ' checked. PreM22 and preLine start at -1, so the first row always counts as a change.
            If cb_Order_YCN.Checked = True And cb_NewPage.Checked = True Then
                If PreM22 <> SQL_Rd.GetSqlInt16(6).Value Then
                    PreFlg = True
                    PreM22 = SQL_Rd.GetSqlInt16(6).Value
                End If
                If preLine <> SQL_Rd.GetSqlInt16(7).Value Then
                    PreFlg = True
                    preLine = SQL_Rd.GetSqlInt16(7).Value
                End If
            End If

            If PreFlg = True Then
                ' ヘッダ出力
                If ReadLine > 1 Then
                    ' Page.Next is skipped for the first row, so no empty page comes before the
                    ' first one.
                    Call XlsReportCtrlWrk.Page.Next(True)
                End If
                PreFlg = False

                ret3 = ret3 + 1
                Call XlsReportCtrlWrk.Page.Start(1)
                ' Resetting ret2 places the row that opened the page at offset 0.
                ret2 = 0


                ' The print date is written on each page's header only while m13_dateflg is 0; any
                ' other value leaves it blank.
                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " + Today.ToString("yyyy/MM/dd")
                Else
                    XlsReportCtrlWrk.Cell("**印刷日").Value = ""
                End If

            End If

            ' データ出力
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(3).Value
            ' Each record takes two sheet rows, so the 25 records on a page fall at row offsets 0,
            ' 2, ..., 48.
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(18).Value

            XlsReportCtrlWrk.Cell("**請求記号", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(20).Value

            Dim dd1 As SqlTypes.SqlInt16
            dd1 = SQL_Rd.GetSqlInt16(19)
            ' Column 19 is d03_m15_code, turned into a media name by Gets_m15_name.
            XlsReportCtrlWrk.Cell("**資料種別", 0, ret2 * 2).Value = Gets_m15_name(dd1.Value)

            XlsReportCtrlWrk.Cell("**利用者番号", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(4).Value
            '
            XlsReportCtrlWrk.Cell("**年組番", 0, ret2 * 2).Value = Get_ClassNameNumber(SQL_Rd.GetSqlInt16(6).Value, SQL_Rd.GetSqlInt16(7).Value, SQL_Rd.GetSqlInt16(8).Value)

            XlsReportCtrlWrk.Cell("**貸出者", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(5).Value
            '
            XlsReportCtrlWrk.Cell("**予約日", 0, ret2 * 2).Value = SQL_Rd.GetSqlDateTime(14).Value.ToString("yyyy/MM/dd")
            '
            XlsReportCtrlWrk.Cell("**予約順", 0, ret2 * 2).Value = SQL_Rd.GetSqlInt32(9).ToString + "/" + SQL_Rd.GetSqlInt32(10).ToString

            ' ret3 is reused here to hold the row's keep count, column 17, for the status test
            ' below.
            ret3 = SQL_Rd.GetSqlInt32(17).Value

            ' The same waiting and held rule as in ReadDispData: order greater than keep means
            ' waiting, and column 16 nonzero adds the asterisk.
            If SQL_Rd.GetSqlInt32(9).Value > ret3 Then
                XlsReportCtrlWrk.Cell("**予約状態", 0, ret2 * 2).Value = "予約中"
            Else
                Dim keepflg As SqlTypes.SqlInt16
                keepflg = SQL_Rd.GetSqlInt16(16)
                If keepflg.Value = 0 Then
                    XlsReportCtrlWrk.Cell("**予約状態", 0, ret2 * 2).Value = "取置中"
                Else
                    XlsReportCtrlWrk.Cell("**予約状態", 0, ret2 * 2).Value = "取置中＊"
                End If
            End If
            ' The remarks column shows m30_furnishings (22) when the box is checked and m30_info
            ' (21) otherwise.
            If cb_print_furnishings.Checked = True Then
                XlsReportCtrlWrk.Cell("**備考", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(22).Value 'm30_furnishings
            Else
                XlsReportCtrlWrk.Cell("**備考", 0, ret2 * 2).Value = SQL_Rd.GetSqlString(21).Value 'm30_info
            End If

        End While

        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' The page must be ended before the view options and the preview below.
        Call XlsReportCtrlWrk.Page.End()

        ' ページモードを指定する
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlFitToPage

        ' ウィンドウ状態を指定する (最大化)
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized

        ' 状況表示をしない
        XlsReportCtrlWrk.Option.ProgressDialog = False

        ' As with the template, md 1 saves under the reservation list name and any other value
        ' under the hold list name.
        If md = 1 Then
            XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_1_Xl
            XlsReportCtrlWrk.Option.ViewCaption = "予約一覧"
        Else
            XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_2_Xl
            XlsReportCtrlWrk.Option.ViewCaption = "取置一覧"
        End If

        ' ファイル作成後、Excelを非表示に設定
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        ' Shows the finished report; the connection and reader are already closed by this point.
        Call XlsReportCtrlWrk.Out.PreView()

    End Sub

    ''' <summary>
    ''' Prints hold notice cards, one card per user, with up to 11 held books each. Every sheet page
    ''' holds two cards, 27 rows apart. Rows come in the screen order from MakeSql_DispData
    ''' restricted to held reservations. A user whose rows are not consecutive in that order gets a
    ''' separate card for each run.
    ''' </summary>
    Private Sub PrintCardData(ByRef SQL_Con As SqlClient.SqlConnection)

        '--------------------------------------------------------------------------------------
        ' 出力帳票パタン：1ページ１部 
        '--------------------------------------------------------------------------------------

        Dim SQL_Com As SqlClient.SqlCommand
        ' SQL用 変数
        Dim sql_command As String       'SQL
        Dim sql1 As String = ""       'SQL
        Dim sql2 As String = ""       'SQL
        Dim frm1 As String = ""       'SQL
        Dim whr1 As String = ""       'SQL
        Dim whr2 As String = ""       'SQL
        Dim whrOpt As String = ""       'SQL
        Dim odr1 As String = ""       'SQL
        Dim odr2 As String = ""       'SQL

        ' レコード取り出し用
        Dim rec_m22_code As SqlTypes.SqlString
        Dim rec_m22_m01_code As SqlTypes.SqlInt16
        Dim rec_m22_m02_code As SqlTypes.SqlInt16
        Dim rec_m22_number As SqlTypes.SqlInt16
        Dim rec_m22_name As SqlTypes.SqlString
        Dim rec_rname As SqlTypes.SqlString
        Dim rec_reserveday As SqlTypes.SqlDateTime
        Dim rec_total As SqlTypes.SqlInt32

        Dim preM22 As String = ""
        Dim pp As Boolean
        Dim PreFlg As Boolean
        Dim CardPage As Integer
        Dim CardLine As Integer
        Dim ReadLine As Integer
        Dim PrintPages As Integer
        Dim j23_title As SqlTypes.SqlString
        Dim d03_order As SqlTypes.SqlInt32

        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_3_Fn

        Call XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        Call XlsReportCtrlWrk.Page.Begin(Prnt_3_Sh, "1")

        ' pp requests a new sheet page and PreFlg a new card header; both start True so the first
        ' row opens a page and writes a header.
        pp = True
        PreFlg = True
        CardPage = 0
        CardLine = 0
        ReadLine = 0
        PrintPages = 0

        MakeSql_DispData(sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)

        sql_command = sql1 & frm1 & whr1 & whrOpt & " AND d03_order<=d03_keep " & odr1

        SQL_Com = New SqlClient.SqlCommand(sql_command, SQL_Con)
        Dim SQL_Rd As SqlClient.SqlDataReader
        SQL_Rd = SQL_Com.ExecuteReader()
        While SQL_Rd.Read()
            ' レコード取り出し
            ReadLine = ReadLine + 1
            CardLine = CardLine + 1

            ' A new user code forces CardLine to 12, which is past the 11-line limit, so that user
            ' always starts a fresh card.
            If preM22 <> SQL_Rd.GetSqlString(4).Value Then
                CardLine = 12
                preM22 = SQL_Rd.GetSqlString(4).Value
            End If

            If CardLine >= 11 Then
                CardPage = CardPage + 1
                CardLine = 0
                PreFlg = True
            End If

            ' CardPage is the card slot on the sheet page (0 or 1); reaching 2 means both slots
            ' are used and a new page is needed. On the first row, CardPage is briefly 1 and is
            ' reset to 0 by the new-page branch.
            If CardPage >= 2 Then
                pp = True
            End If

            If pp = True Then
                ' Page.Next is skipped for the first row, so the first card goes on the first
                ' page.
                If ReadLine > 1 Then
                    Call XlsReportCtrlWrk.Page.Next(True)
                End If
                Call XlsReportCtrlWrk.Page.Start(1)
                pp = False
                PrintPages = PrintPages + 1
                CardPage = 0
                CardLine = 0

            End If

            ' The header is written at the card's first row, 27 * CardPage, with the system
            ' comments and the user's code, class text and name.
            If PreFlg = True Then
                PreFlg = False

                ' 資料固定情報
                XlsReportCtrlWrk.Cell("**コメント上段", 0, 27 * CardPage).Value = SystemVarStruct.m13_comup1
                XlsReportCtrlWrk.Cell("**コメント下段", 0, 27 * CardPage).Value = SystemVarStruct.m13_comdn1
                '
                XlsReportCtrlWrk.Cell("**利用者番号", 0, 27 * CardPage).Value = SQL_Rd.GetSqlString(4).Value
                '
                XlsReportCtrlWrk.Cell("**年組番", 0, 27 * CardPage).Value = Get_ClassNameNumber(SQL_Rd.GetSqlInt16(6).Value, SQL_Rd.GetSqlInt16(7).Value, SQL_Rd.GetSqlInt16(8).Value)

                '
                XlsReportCtrlWrk.Cell("**貸出者", 0, 27 * CardPage).Value = SQL_Rd.GetSqlString(5).Value

            End If

            ' データ出力
            XlsReportCtrlWrk.Cell("**予約日", 0, 27 * CardPage + CardLine).Value = SQL_Rd.GetSqlDateTime(14).Value.ToString("yyyy/MM/dd")
            ' Detail lines sit CardLine rows below the card start. For example, the third book of
            ' the second card goes at 27 * 1 + 2 = 29.
            XlsReportCtrlWrk.Cell("**資料名", 0, 27 * CardPage + CardLine).Value = SQL_Rd.GetSqlString(3).Value
            '
            XlsReportCtrlWrk.Cell("**巻次", 0, 27 * CardPage + CardLine).Value = SQL_Rd.GetSqlString(23).Value
            '
            XlsReportCtrlWrk.Cell("**予約人数", 0, 27 * CardPage + CardLine).Value = SQL_Rd.GetSqlInt32(10).ToString

        End While

        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' The page is ended before the view options and the preview are set.
        Call XlsReportCtrlWrk.Page.End()

        ' ページモードを指定する
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlFitToPage

        ' ウィンドウ状態を指定する (最大化)
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized

        ' 状況表示をしない
        XlsReportCtrlWrk.Option.ProgressDialog = False

        ' 保存するファイル名の指定
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_3_Xl

        ' 表視するキャプションの指定
        XlsReportCtrlWrk.Option.ViewCaption = "取置きお知らせ状"

        ' ファイル作成後、Excelを非表示に設定
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        Call XlsReportCtrlWrk.Out.PreView()

    End Sub

    ''' <summary>
    ''' Toggling the box does nothing here; PrintReserveList2 reads its state at print time.
    ''' </summary>
    Private Sub cb_NewPage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_NewPage.CheckedChanged
        Return
    End Sub
    ''' <summary>
    ''' A class change re-reads and redraws the list with the new filter.
    ''' </summary>
    Private Sub cb_class_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_class.SelectedIndexChanged
        Call RefreshDataList_DispPage()
    End Sub
    ''' <summary>
    ''' Each print button opens its own connection and disables the form while the report is built
    ''' and previewed.
    ''' </summary>
    Private Sub bt_ReserveList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_ReserveList.Click
        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク
        sy_Sql_Con.Open()
        Me.Enabled = False
        Try
            Call PrintReserveList(sy_Sql_Con)
        Finally
            ' Finally re-enables the form and closes the connection even if printing throws.
            Me.Enabled = True
            sy_Sql_Con.Close()
            sy_Sql_Con.Dispose()
        End Try
    End Sub
    Private Sub bt_KeepList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_KeepList.Click
        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク
        sy_Sql_Con.Open()
        Me.Enabled = False
        Try
            Call PrintKeepList(sy_Sql_Con)
        Finally
            Me.Enabled = True
            sy_Sql_Con.Close()
            sy_Sql_Con.Dispose()
        End Try
    End Sub
    Private Sub bt_ReserveCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_ReserveCard.Click
        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク

        sy_Sql_Con.Open()
        Me.Enabled = False
        Try
            Call PrintCardData(sy_Sql_Con)
        Finally
            Me.Enabled = True
            sy_Sql_Con.Close()
            sy_Sql_Con.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Disposing the form closes it.
    ''' </summary>
    Private Sub Sys403Menu08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sys403Menu08.Click
        ' この子画面、子フォームが 閉じられる
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Delegates the hold check to BookValidflg_remakeAll on the caller's connection.
    ''' </summary>
    Private Sub CheckKeepOut(ByRef SQL_Con As SqlClient.SqlConnection)
        Call BookValidflg_remakeAll(SQL_Con)
        Return
    End Sub

    ''' <summary>
    ''' Updates reservations directly on the given connection. First it sets d03_validflg to 1 on
    ''' held reservations whose d03_validday is before today, which gives the asterisk status in the
    ''' list and the printouts. Then, for each book with open reservations, it stores in d03_total
    ''' the number of those reservations.
    ''' </summary>
    Private Sub NU_CheckKeepOut(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_Com1 As SqlClient.SqlCommand
        Dim SQL_Com2 As SqlClient.SqlCommand

        Dim SQL_Rd1 As SqlClient.SqlDataReader
        Dim rec_j23_code As SqlTypes.SqlInt32
        Dim rec_total As SqlTypes.SqlInt32

        Dim jcd As Integer
        Dim jct As Integer
        Dim i As Integer
        Dim ja() As Integer

        Dim sql As String
        Dim sy_com As SqlClient.SqlCommand

        Dim d0 As String
        ' Comparing against today at 00:00:00 means a d03_validday of today is not yet flagged.
        d0 = Today().ToString("yyyy/MM/dd 00:00:00")
        '
        sql = "UPDATE d03_reserve SET d03_validflg=1" + _
                " WHERE d03_valid=0 AND d03_d01_code<= 0" + _
                " AND d03_d02_code<>0" + _
                " AND d03_validday<'" & d0 & "'"
        sy_com = New SqlClient.SqlCommand(sql, SQL_Con)
        sy_com.ExecuteNonQuery()
        sy_com.Dispose()

        '
        sql = "SELECT COUNT( DISTINCT d03_j23_code ) FROM d03_reserve" + _
                " WHERE d03_valid=0 AND d03_d01_code<= 0"
        ' The count of distinct books sizes the array before the codes are read.
        SQL_Com1 = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Rd1 = SQL_Com1.ExecuteReader()

        If SQL_Rd1.Read Then
            rec_j23_code = SQL_Rd1.GetSqlInt32(0)
            jct = rec_j23_code.Value
        Else
            jct = 0
        End If
        SQL_Rd1.Close()
        SQL_Com1.Dispose()

        If jct > 0 Then
            ' ReDim ja(jct) gives indexes 0 to jct; only 0 to jct - 1 are filled.
            ReDim ja(jct)
            i = 0
            sql = "SELECT DISTINCT d03_j23_code FROM d03_reserve" + _
                    " WHERE d03_valid=0 AND d03_d01_code<= 0"
            SQL_Com1 = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Rd1 = SQL_Com1.ExecuteReader()
            While SQL_Rd1.Read()
                ' The guard keeps the writes inside the array if more codes come back than were
                ' counted.
                If i < jct Then
                    rec_j23_code = SQL_Rd1.GetSqlInt32(0)
                    ja(i) = rec_j23_code.Value
                    i = i + 1
                End If
            End While
            SQL_Rd1.Close()
            SQL_Com1.Dispose()
            ' jct becomes the number of codes actually stored, so the loop below visits only
            ' filled entries.
            jct = i


            For i = 0 To jct - 1
                sql = "SELECT COUNT( d03_code ) FROM d03_reserve" + _
                        " WHERE d03_j23_code=" + ja(i).ToString + _
                        " AND d03_valid=0 AND d03_d01_code<= 0"
                SQL_Com1 = New SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Rd1 = SQL_Com1.ExecuteReader()

                If SQL_Rd1.Read Then
                    rec_total = SQL_Rd1.GetSqlInt32(0)
                    jcd = rec_total.Value
                Else
                    jcd = 0
                End If
                SQL_Rd1.Close()
                SQL_Com1.Dispose()

                '
                sql = "UPDATE d03_reserve SET d03_total=" + jcd.ToString + _
                        " FROM d03_reserve WHERE d03_j23_code=" + ja(i).ToString + _
                        " AND d03_valid=0 AND d03_d01_code<= 0"
                ' Every open reservation of the book gets the same total. For example, a book with
                ' 3 open reservations gets d03_total = 3 on all three rows; that value is printed
                ' after the slash in the reservation order and as the reservation count on the
                ' cards.
                sy_com = New SqlClient.SqlCommand(sql, SQL_Con)
                sy_com.ExecuteNonQuery()
                sy_com.Dispose()

            Next
        End If

        Return
    End Sub

    ''' <summary>
    ''' Runs the hold check only after initialization, on a new connection. It does not re-read the
    ''' list itself.
    ''' </summary>
    Private Sub bt_CheckKeepOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bt_CheckKeepOut.Click
        If InitFin = False Then
            Exit Sub
        End If

        Dim sy_Sql_Con As New SqlClient.SqlConnection(DB_Sql_Cons) '  SQLコネク
        sy_Sql_Con.Open()

        bt_job_executing = False

        Call CheckKeepOut(sy_Sql_Con)

        sy_Sql_Con.Close()
        sy_Sql_Con.Dispose()
    End Sub

    ''' <summary>
    ''' The list is re-read in the new order. The new-page option is shown only with grade order,
    ''' the one case in which PrintReserveList2 reads it.
    ''' </summary>
    Private Sub cb_Order_YCN_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_Order_YCN.CheckedChanged
        Call RefreshDataList_DispPage()
        If cb_Order_YCN.Checked = True Then
            cb_NewPage.Visible = True
        Else
            cb_NewPage.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Set while the scroll handler is running, so a nested Scroll event returns at once.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False

    Private Sub VScrlBar_DataList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        If VScrlBar_DataListtActive = True Then
            Return
        Else
            VScrlBar_DataListtActive = True
        End If


        ' Visual Basic cases do not fall through, so every event type except EndScroll does
        ' nothing; the page is redrawn only once scrolling ends.
        Select Case e.Type
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.SmallDecrement

            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.LargeDecrement

            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                ' The bar's Value is used directly as the zero-based offset of the first entry
                ' shown.
                DataDispD = VScrlBar_DataList.Value
                Call DataList_DispPage()

        End Select

        VScrlBar_DataListtActive = False

    End Sub


End Class

' Lists lendings that are overdue as of a chosen day, optionally filtered by grade and class, and
' lets the user return, mark unknown or mark lost each one, or print an overdue list or per-user
' notice cards through VBReport templates. The constructor runs Init2, which loads master data and
' system values, builds a fixed 20-row label grid, sets the cutoff day and loads the first result
' set. MakeSql_DispData builds one query that feeds the screen and both reports, and callers read
' its columns by ordinal. ReadDispData copies rows into parallel 1-based arrays, and
' DataList_DispPage paints a 20-row window of them starting after offset DataDispD. Each action
' label keeps its array index in Tag, and a confirmed action updates the database and then
' DropDispData removes that entry locally. Filter changes reload through RefreshDataList_DispPage,
' which does nothing until InitFin is set.
Imports VBReport
Imports VBReport.XlsReportCtrl
Imports System.Data.SqlClient

Public Class Sys400_02

    ''' <summary>
    ''' When this is 0, PrintDataListGo writes today's print date into the header of each page it
    ''' starts.
    ''' </summary>
    Private m13_dateflg As Int32 = 0 ' 値なし(初期値)

    ''' <summary>
    ''' Both paths are read once, when the form is created; file names are appended with a bare '+',
    ''' so whatever separator is needed must come from the library value.
    ''' </summary>
    Private InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    Private OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()

    Private DelayList_1_Fn As String = "list160.xls" '' テンプレートファイル名
    Private DelayList_1_Sh As String = "list160"     '' テンプレートシート名
    Private DelayList_1_Xl As String = "Xls160.xls"   '' エクセルへ出力時のデフォルトファイル名

    Private DelayList_2_Fn As String = "list140.xls" '' テンプレートファイル名
    Private DelayList_2_Sh As String = "list140"     '' テンプレートシート名
    Private DelayList_2_Xl As String = "Xls140.xls"   '' エクセルへ出力時のデフォルトファイル名

#Region "データリスト表示処理"

    ''' <summary>
    ''' The label arrays below are declared with upper bound DataListMax, giving indexes 0..20; only
    ''' 1..20 are used, one per visible row.
    ''' </summary>
    Private Const DataListMax As Int32 = 20

    Private lst_number(DataListMax) As Label    '' No.
    Private lst_m30_code(DataListMax) As Label    '' 蔵書番号
    Private lst_rname(DataListMax) As Label    '' 書名
    Private lst_m22_code(DataListMax) As Label    '' 利用者番号 
    Private lst_m22_name(DataListMax) As Label    '' 利用者名
    Private lst_m22_class(DataListMax) As Label    '' 年組番
    Private lst_lendday(DataListMax) As Label    '' 貸出日
    Private lst_planday(DataListMax) As Label    '' 返却予定日
    Private lst_bt_ret(DataListMax) As Label    '' 返却ボタン
    Private lst_bt_unk(DataListMax) As Label    '' 不明ボタン
    Private lst_bt_los(DataListMax) As Label    '' 紛失ボタン

    Private BackColor_Normal As Color = Color.White
    Private BackColor_Error As Color = Color.LightPink

    ''' <summary>
    ''' Builds 20 rows of 11 labels each, copying every size from the matching designer header label
    ''' (l_number, l_m30_code, ...). Each column starts one pixel right of the previous one (x +=
    ''' width + 1), and row i sits at y = 1 + (l_number.Height + 1) * (i - 1); with a height of 20,
    ''' row 3 is at y = 43. The last three columns act as buttons, and all rows share one click
    ''' handler per column, told apart only by Tag.
    ''' </summary>
    Private Sub MakeDispListarea()
        Dim i As Int32
        Dim x, y As Int32 '' オブジェクト座標
        Dim p As Point
        Dim k As Label

        For i = 1 To DataListMax
            x = 1
            y = 1 + (l_number.Height + 1) * (i - 1)
            k = New Label
            lst_number(i) = k
            k.Size = l_number.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_m30_code(i) = k
            k.Size = l_m30_code.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_rname(i) = k
            k.Size = l_rname.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_m22_code(i) = k
            k.Size = l_m22_code.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_m22_name(i) = k
            k.Size = l_m22_name.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_m22_class(i) = k
            k.Size = l_m22_class.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_lendday(i) = k
            k.Size = l_lendday.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_planday(i) = k
            k.Size = l_planday.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)

            x = x + (1 + k.Width)
            k = New Label
            lst_bt_ret(i) = k
            k.Size = l_bt_ret.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)
            ' The handler reads the data index from Tag, so rows that DataList_Clear1 leaves at
            ' Tag -1 ignore clicks.
            AddHandler k.Click, AddressOf bt_ret_Click

            x = x + (1 + k.Width)
            k = New Label
            lst_bt_unk(i) = k
            k.Size = l_bt_unk.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)
            AddHandler k.Click, AddressOf bt_unk_Click

            x = x + (1 + k.Width)
            k = New Label
            lst_bt_los(i) = k
            k.Size = l_bt_los.Size
            p = New Point(x, y)
            k.Location = p
            k.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(k)
            AddHandler k.Click, AddressOf bt_los_Click
        Next
        ' Sizes the panel to end one pixel below row 20, and the scrollbar is kept the same height
        ' so it lines up with the rows.
        pnl_DataList.Height = lst_number(DataListMax).Location.Y + lst_number(DataListMax).Height + 1
        VScrlBar_DataList.Height = pnl_DataList.Height

    End Sub

#Region "データ表示処理"

    ''' <summary>
    ''' Arrays hold at most 16000 lendings; ReadDispData keeps reading past that but discards the
    ''' extra rows, and the count label shows only the stored number.
    ''' </summary>
    Private Const DataCountMax As Int32 = 16000
    Private DataCountN As Int32 = 0    ' 読込件数
    ''' <summary>
    ''' Zero-based scroll offset: visible row i shows array entry DataDispD + i.
    ''' </summary>
    Private DataDispD As Int32 = 0    ' データ表示位置

    ''' <summary>
    ''' Parallel arrays indexed from 1 to DataCountN; one index refers to the same lending in every
    ''' array, and that index is what the action labels carry in Tag.
    ''' </summary>
    Private d_number(DataCountMax) As String    '' No.
    Private d_d01_code(DataCountMax) As Int64  '' d01_code
    Private d_m30_code(DataCountMax) As String    '' m30_code
    Private d_rname(DataCountMax) As String    '' 書名
    Private d_m22_code(DataCountMax) As String    '' 利用者番号
    Private d_m22_name(DataCountMax) As String    '' 利用者名
    Private d_m22_m01_code(DataCountMax) As Int32     '' 学年
    Private d_m22_m02_code(DataCountMax) As Int32     '' クラス
    Private d_m22_number(DataCountMax) As Int32     '' 番
    Private d_lendday(DataCountMax) As String    '' 貸出日
    Private d_planday(DataCountMax) As String    '' 返却予定日

#End Region

    ''' <summary>
    ''' Column ordinals used by callers: 0 collection code, 1 title, 2 user code, 3 user name, 4-6
    ''' grade/class/number (read as Int16), 7 lend day, 8 plan day, 9 cnote, 10 lendflg, 11
    ''' m30_info, 12 d01_code. With m22_flg, 13 is the reservation count, 14 m30_j23_code and 15 the
    ''' volume. Adding or reordering columns shifts these ordinals for every reader.
    ''' </summary>
    Private Function MakeSql_DispData(ByVal m22_flg As Boolean) As String
        Dim sql As String

        sql = "SELECT " & _
              "d01_m30_code," & _
              "ISNULL(j23_rname,'')," & _
              "d01_m22_code," & _
              "m22_name," & _
              "m22_m01_code," & _
              "m22_m02_code," & _
              "m22_number," & _
              "d01_lendday," & _
              "d01_planday," & _
              "ISNULL(j23_cnote,'')," & _
              "d01_lendflg," & _
              "m30_info," & _
              "d01_code "
        If m22_flg Then
            ' Counts rows in d03_reserve for the same j23 code that have d03_valid=0 and
            ' d03_d02_code=0; PrintCardListGo prints this count on each card line.
            sql = sql & ",(SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_j23_code=m30_j23_code AND d03_d02_code = 0 ),m30_j23_code,ISNULL(j23_volume,'')"
        End If
        ' Only rows with d01_valid=0 and d01_d02_code <= 0 are kept, and the cutoff uses 23:59:59
        ' of the chosen day so lendings due at any time that day are included. The date is
        ' inserted as text, so the query depends on the server parsing that yyyy/MM/dd format.
        sql = sql & " FROM d01_lend " & _
              " INNER JOIN m30_collection ON d01_m30_code = m30_code" & _
              " INNER JOIN m22_user ON d01_m22_code = m22_code" & _
              " LEFT JOIN j23_book1 ON m30_j23_code = j23_book1.j23_code" & _
              " LEFT JOIN j23_book2 ON m30_j23_code = j23_book2.j23_code" & _
              " WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_planday<='" & l_DateTime.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        ' 学年クラスが指定されている
        Dim code As Int32
        ' SelectedIndex 0 is treated as "no filter"; any later entry filters on the grade stored
        ' on the lending row (d01_m01_code), not on the user.
        If cb_grade.SelectedIndex > 0 Then
            code = JboxV5R2_Lib.Get_m01_code(cb_grade.Text)
            sql = sql & " AND d01_m01_code=" & code.ToString()
        End If

        If cb_class.SelectedIndex > 0 Then
            code = JboxV5R2_Lib.Get_m02_code(cb_class.Text)
            sql = sql & " AND d01_m02_code=" & code.ToString()
        End If
        ' The card report always sorts by grade, class, number, because PrintCardListGo starts a
        ' new card whenever the user code changes between consecutive rows; the screen and list
        ' report follow the cb_Order_YCN choice, otherwise plan day.
        If m22_flg Then
            sql = sql & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
        Else
            If cb_Order_YCN.Checked Then
                sql = sql & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
            Else
                sql = sql & " ORDER BY d01_planday,d01_m30_code"
            End If
        End If
        Return (sql)
    End Function

    ''' <summary>
    ''' Runs the unfiltered-by-flag display query on the caller's open connection and replaces the
    ''' cached data; the connection stays open for the caller to close.
    ''' </summary>
    Private Sub ReadDispData(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim cm As SqlClient.SqlCommand
        Dim wk_d01 As SqlClient.SqlDataReader

        Dim sql As String

        sql = MakeSql_DispData(False)

        cm = New SqlClient.SqlCommand(sql, SQL_Con)
        wk_d01 = cm.ExecuteReader()


        ' Resetting the count here is what discards the previous result set, because later stale
        ' slots are never read beyond DataCountN.
        DataCountN = 0
        Do While wk_d01.Read()
            '' データがある場合の処理
            If DataCountN < DataCountMax Then
                DataCountN = DataCountN + 1
                d_number(DataCountN) = DataCountN.ToString()
                d_m30_code(DataCountN) = wk_d01.GetSqlString(0).Value                 '' m30_code
                d_rname(DataCountN) = wk_d01.GetSqlString(1).Value                  '' 書名
                d_m22_code(DataCountN) = wk_d01.GetSqlString(2).Value                 '' d01_m22_code
                d_m22_name(DataCountN) = wk_d01.GetSqlString(3).Value                 '' 利用者名
                ' Grade, class and number are read as SqlInt16 and widened to Int32; a different
                ' column type in the database would make these reads throw.
                d_m22_m01_code(DataCountN) = wk_d01.GetSqlInt16(4).Value    '' 学年
                d_m22_m02_code(DataCountN) = wk_d01.GetSqlInt16(5).Value    '' クラス
                d_m22_number(DataCountN) = wk_d01.GetSqlInt16(6).Value      '' 番
                ' Dates are stored as yyyy/MM/dd text, so the screen shows the date without time.
                d_lendday(DataCountN) = wk_d01.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
                d_planday(DataCountN) = wk_d01.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")
                d_d01_code(DataCountN) = wk_d01.GetSqlInt64(12).Value
            End If
        Loop
        wk_d01.Close()
        cm.Dispose()

        l_CountN.Text = DataCountN.ToString() & "件"

        ' Resets the offset so a reload always shows the first page, and DispDataList sets the
        ' scrollbar to match.
        DataDispD = 0
        DispDataList()

    End Sub

    ''' <summary>
    ''' Shows the scrollbar only when there are more rows than fit. Maximum is DataCountN - 1 with
    ''' LargeChange 20, so the highest value the user can reach is DataCountN - 20; with 45 rows the
    ''' bar stops at 25, which shows entries 26 to 45 in the last page.
    ''' </summary>
    Private Sub DispDataList()

        DataDispD = 0    '' データ表示位置
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Visible = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
            VScrlBar_DataList.Value = 0
        Else
            VScrlBar_DataList.Visible = False
        End If
        DataList_DispPage()

    End Sub

    ''' <summary>
    ''' Paints all 20 visible rows from the cached arrays; rows past DataCountN are blanked so no
    ''' stale text or Tag index remains from a longer list.
    ''' </summary>
    Private Sub DataList_DispPage()
        Dim i As Int32 = 1
        Dim j As Int32

        Do While i <= DataListMax
            j = DataDispD + i
            If j <= DataCountN Then
                DataList_Clear1(i)
                lst_number(i).Text = d_number(j)
                lst_m30_code(i).Text = d_m30_code(j)
                lst_rname(i).Text = d_rname(j)
                lst_m22_code(i).Text = d_m22_code(j)
                lst_m22_name(i).Text = d_m22_name(j)
                ' The grade/class/number column is formatted by the library from the three numeric
                ' codes rather than read from the query.
                lst_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d_m22_m01_code(j), d_m22_m02_code(j), d_m22_number(j))
                lst_lendday(i).Text = d_lendday(j)
                lst_planday(i).Text = d_planday(j)
                DataList_Button1(i, j)
            Else
                DataList_Clear1(i)
            End If
            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Resets one visible row to blank text and normal colour; the three action labels get Tag -1,
    ''' which the click handlers treat as "no data here".
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Int32)
        lst_number(i).Text = ""
        lst_number(i).BackColor = BackColor_Normal
        lst_number(i).TextAlign = ContentAlignment.MiddleCenter
        lst_m30_code(i).Text = ""
        lst_m30_code(i).BackColor = BackColor_Normal
        lst_rname(i).Text = ""
        lst_rname(i).BackColor = BackColor_Normal
        lst_m22_code(i).Text = ""
        lst_m22_code(i).BackColor = BackColor_Normal
        lst_m22_name(i).Text = ""
        lst_m22_name(i).BackColor = BackColor_Normal
        lst_m22_class(i).Text = ""
        lst_m22_class(i).BackColor = BackColor_Normal
        lst_lendday(i).Text = ""
        lst_lendday(i).BackColor = BackColor_Normal
        lst_planday(i).Text = ""
        lst_planday(i).BackColor = BackColor_Normal

        lst_bt_ret(i).Text = ""
        lst_bt_ret(i).BackColor = BackColor_Normal
        lst_bt_ret(i).Tag = -1
        lst_bt_ret(i).TextAlign = ContentAlignment.MiddleCenter

        lst_bt_unk(i).Text = ""
        lst_bt_unk(i).BackColor = BackColor_Normal
        lst_bt_unk(i).Tag = -1
        lst_bt_unk(i).TextAlign = ContentAlignment.MiddleCenter

        lst_bt_los(i).Text = ""
        lst_bt_los(i).BackColor = BackColor_Normal
        lst_bt_los(i).Tag = -1
        lst_bt_los(i).TextAlign = ContentAlignment.MiddleCenter
    End Sub
    ''' <summary>
    ''' Turns row i's action labels into buttons by copying text and colour from the designer
    ''' template labels, and stores the array index p (not the screen row) in Tag so a click still
    ''' finds the right lending after scrolling.
    ''' </summary>
    Private Sub DataList_Button1(ByVal i As Int32, ByVal p As Int32)

        lst_bt_ret(i).Text = l_BtRet.Text
        lst_bt_ret(i).BackColor = l_BtRet.BackColor
        lst_bt_ret(i).Tag = p

        lst_bt_unk(i).Text = l_BtUnk.Text
        lst_bt_unk(i).BackColor = l_BtUnk.BackColor
        lst_bt_unk(i).Tag = p

        lst_bt_los(i).Text = l_BtLos.Text
        lst_bt_los(i).BackColor = l_BtLos.BackColor
        lst_bt_los(i).Tag = p

    End Sub

    ''' <summary>
    ''' Removes entry p from the cache by shifting every later entry down one place. With 5 entries
    ''' and p = 2, the count becomes 4 and the loop copies 3 to 2, 4 to 3 and 5 to 4. d_number moves
    ''' with its row, so the No. column keeps the original numbers and shows a gap.
    ''' </summary>
    Private Sub DropDispData(ByVal p As Int32)
        DataCountN = DataCountN - 1
        Dim i As Int32
        For i = p To DataCountN
            d_number(i) = d_number(i + 1)
            d_d01_code(i) = d_d01_code(i + 1)
            d_m30_code(i) = d_m30_code(i + 1)
            d_rname(i) = d_rname(i + 1)
            d_m22_code(i) = d_m22_code(i + 1)
            d_m22_name(i) = d_m22_name(i + 1)
            d_m22_m01_code(i) = d_m22_m01_code(i + 1)
            d_m22_m02_code(i) = d_m22_m02_code(i + 1)
            d_m22_number(i) = d_m22_number(i + 1)
            d_lendday(i) = d_lendday(i + 1)
            d_planday(i) = d_planday(i + 1)
        Next
        l_CountN.Text = DataCountN.ToString() & "件"
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Maximum = DataCountN - 1
            ' Clamps the offset so the last page stays full; if the count drops from 41 to 40
            ' while the offset is 21, it becomes 20.
            If DataDispD > DataCountN - DataListMax Then DataDispD = DataCountN - DataListMax
            VScrlBar_DataList.Value = DataDispD
        Else
            ' Once everything fits on one page the scrollbar is hidden and the view goes back to
            ' the top.
            VScrlBar_DataList.Visible = False
            DataDispD = 0
        End If
        DataList_DispPage()
    End Sub

    ''' <summary>
    ''' The Static flag is per form instance and blocks a second click from starting another return
    ''' while this one is still running.
    ''' </summary>
    Private Sub bt_ret_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Static bt_ret_Click_executing As Boolean = False

        If bt_ret_Click_executing Then Exit Sub
        bt_ret_Click_executing = True

        Dim btn As Label
        btn = CType(sender, Label)
        Dim p As Int32

        ' Tag is an Object and is converted to Int32 here; -1 marks an empty row, which exits
        ' after clearing the flag.
        p = btn.Tag
        If p < 0 Then
            bt_ret_Click_executing = False
            Exit Sub
        End If

        Dim result = MessageBox.Show("本当に返却処理しますか？本が確認できないときは不明処理が適しています。", "返却確認", MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then
            '' はい (Yes)が選択の場合の処理
            Dim SQL_Con As SqlClient.SqlConnection
            SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            ' Updates the database through the library with this lending's d01_code, then removes
            ' the entry from the cache instead of re-running the query.
            JboxV5R2_Book.d01_frc(SQL_Con, d_d01_code(p))     ''' 返却処理
            SQL_Con.Close()
            SQL_Con.Dispose()
            DropDispData(p)
        End If
        bt_ret_Click_executing = False
    End Sub

    ''' <summary>
    ''' Same flow as bt_ret_Click, but confirms and records the lending as unknown through d01_unk.
    ''' </summary>
    Private Sub bt_unk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Static bt_unk_Click_executing As Boolean = False
        If bt_unk_Click_executing Then Exit Sub
        bt_unk_Click_executing = True

        Dim btn As Label
        btn = CType(sender, Label)
        Dim p As Int32

        p = btn.Tag
        If p < 0 Then
            bt_unk_Click_executing = False
            Exit Sub
        End If

        Dim result = MessageBox.Show("本当に不明処理しますか？", "不明処理確認", MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then
            '' はい (Yes)が選択の場合の処理
            Dim SQL_Con As SqlClient.SqlConnection
            SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            JboxV5R2_Book.d01_unk(SQL_Con, d_d01_code(p))     ''' 不明処理
            SQL_Con.Close()
            SQL_Con.Dispose()
            DropDispData(p)
        End If
        bt_unk_Click_executing = False
    End Sub

    ''' <summary>
    ''' Same flow as bt_ret_Click, but confirms and records the lending as lost through d01_los.
    ''' </summary>
    Private Sub bt_los_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Static bt_los_Click_executing As Boolean = False

        If bt_los_Click_executing Then Exit Sub
        bt_los_Click_executing = True

        Dim btn As Label
        btn = CType(sender, Label)
        Dim p As Int32

        p = btn.Tag
        If p < 0 Then
            bt_los_Click_executing = False
            Exit Sub
        End If

        Dim result = MessageBox.Show("本当に紛失処理しますか？", "紛失処理確認", MessageBoxButtons.YesNo)

        If result = DialogResult.Yes Then
            '' はい (Yes)が選択の場合の処理
            Dim SQL_Con As SqlClient.SqlConnection
            SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            JboxV5R2_Book.d01_los(SQL_Con, d_d01_code(p))     ''' 紛失処理
            SQL_Con.Close()
            SQL_Con.Dispose()
            DropDispData(p)
        End If
        bt_los_Click_executing = False
    End Sub

#End Region

    ''' <summary>
    ''' Changing the grade rebuilds the class list for that grade; any reload then comes from the
    ''' class list's own change event.
    ''' </summary>
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        ' 学年選択時の動作
        JboxV5R2_Lib.SetupSelect_m02_class(cb_grade, cb_class)
    End Sub

    Private Sub Setup_Selector()
        JboxV5R2_Lib.SetupSelect_m01_grade(cb_grade)
    End Sub

    ''' <summary>
    ''' The Active flag stops a nested scroll event from repainting while one is being handled.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        If VScrlBar_DataListtActive Then Exit Sub

        VScrlBar_DataListtActive = True

        Select Case e.Type
            ' VB Select Case does not fall through, so these cases do nothing; only EndScroll
            ' copies the bar value into the offset and repaints, so the list updates when a scroll
            ' action finishes, not while the thumb is dragged.
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                DataDispD = VScrlBar_DataList.Value
                DataList_DispPage()
        End Select

        VScrlBar_DataListtActive = False
    End Sub

    ''' <summary>
    ''' Order matters: grade and class masters and system values are loaded before the grid is built
    ''' and data is read, because the class-name formatting and report comments depend on them.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Con As SqlClient.SqlConnection
        Dim days As Int32

        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()

        JboxV5R2_Lib.Read_m01_grade(SQL_Con)
        JboxV5R2_Lib.Read_m02_class(SQL_Con)

        JboxV5R2_Lib.Read_m22_user_Count(SQL_Con)

        ' Reads the configured delay in days from the library system table; the cutoff date below
        ' is derived from it.
        days = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_delayday")    '' 個別項目取得

        JboxV5R2_Lib.Read_SystemValue(SQL_Con)
        MakeDispListarea()

        ' The cutoff is today minus the delay; with a delay of 7, lendings whose plan day falls on
        ' or before the day 7 days ago are listed. Setting Value here does not raise CloseUp, so
        ' no extra reload happens.
        l_DateTime.Value = DateAdd(DateInterval.DayOfYear, -(days), Today)
        ReadDispData(SQL_Con)
        DataList_DispPage()

        SQL_Con.Close()
        SQL_Con.Dispose()

        ' The selectors are filled before InitFin is set, so any selection events they raise reach
        ' RefreshDataList_DispPage while it still exits early.
        Setup_Selector()
        InitFin = True
    End Sub

#Region "左上部 主表示画面 EXCEL出力処理"

    ''' <summary>
    ''' Reloads the cache and repaints with the current date, grade, class and sort settings, using
    ''' a fresh connection per call.
    ''' </summary>
    Private Sub RefreshDataList_DispPage()
        If InitFin = False Then Exit Sub
        Dim SQL_Con As SqlClient.SqlConnection
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        bt_job_executing = True

        ReadDispData(SQL_Con)
        DataList_DispPage()

        bt_job_executing = False
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

#End Region

#Region "右上部 表示データ指定実行ボタン処理"

    ''' <summary>
    ''' Opens a connection and runs the list report; PrintCardList below does the same for the
    ''' notice cards.
    ''' </summary>
    Private Sub PrintDataList()
        If InitFin = False Then Exit Sub
        Dim SQL_Con As SqlClient.SqlConnection
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        bt_job_executing = True

        PrintDataListGo(SQL_Con)

        bt_job_executing = False
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    Private Sub PrintCardList()
        If InitFin = False Then Exit Sub
        Dim SQL_Con As SqlClient.SqlConnection
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        bt_job_executing = True

        PrintCardListGo(SQL_Con)

        bt_job_executing = False
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the overdue list into the list160 template and opens the VBReport preview. Each
    ''' record takes two template rows (offset i_cnt * 2), and a page holds 25 records: record 1
    ''' starts the page at offset 0, records 2 to 25 fill offsets 2 to 48, and record 26 reaches
    ''' i_cnt = 25 and starts the next page.
    ''' </summary>
    Private Sub PrintDataListGo(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim cm As SqlClient.SqlCommand
        Dim wk_d01 As SqlClient.SqlDataReader

        ' Starting at -1 guarantees the first row counts as a new grade and class; that row
        ' already starts a page anyway.
        Dim s_m01 As Int32 = -1
        Dim s_m02 As Int32 = -1

        '============================= << 第 1 形式  >> =============================
        XlsReportCtrlWrk.FileName = InputXlsPath + DelayList_1_Fn '' テンプレートファイルを読込
        XlsReportCtrlWrk.Start.File()      '' 初期処理（必須)
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(DelayList_1_Sh, "1") '' 出力シート名を指定
        XlsReportCtrlWrk.Page.Attr.Center = 3
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, 0, 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")

        '=================================================

        Dim i_Line As Boolean = True

        Dim m_cnt As Int32 = 0
        Dim i_cnt As Int32 = 0
        Dim p_cnt As Int32 = 0

        Dim sql As String
        sql = MakeSql_DispData(False)

        cm = New SqlClient.SqlCommand(sql, SQL_Con)
        wk_d01 = cm.ExecuteReader()
        Do While wk_d01.Read()
            m_cnt = m_cnt + 1     ' 全体行数

            i_cnt = i_cnt + 1
            If i_cnt >= 25 Then
                i_Line = True
            End If

            ' Forcing a page break on grade or class change only applies when sorting by
            ' grade/class/number and the new-page box is checked; cb_NewPage is shown only in that
            ' mode.
            If (cb_Order_YCN.Checked) And (cb_NewPage.Checked) Then
                If s_m01 <> wk_d01.GetSqlInt16(4).Value Then
                    i_Line = True
                    s_m01 = wk_d01.GetSqlInt16(4).Value
                End If
                If s_m02 <> wk_d01.GetSqlInt16(5).Value Then
                    i_Line = True
                    s_m02 = wk_d01.GetSqlInt16(5).Value
                End If
            End If

            If i_Line Then
                ' Page.Next is skipped for the first record so the report does not begin with an
                ' empty page.
                If (m_cnt > 1) Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If

                i_Line = False
                p_cnt = p_cnt + 1
                XlsReportCtrlWrk.Page.Start(1, (55))
                ' The counter is reset after the page starts, so the first record on each page is
                ' written at offset 0.
                i_cnt = 0
                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If

            XlsReportCtrlWrk.Cell("**蔵書番号", , i_cnt * 2).Value = wk_d01.GetSqlString(0).Value
            XlsReportCtrlWrk.Cell("**書名　巻次", , i_cnt * 2).Value = wk_d01.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", , i_cnt * 2).Value = wk_d01.GetSqlString(9).Value
            XlsReportCtrlWrk.Cell("**利用者番号", , i_cnt * 2).Value = wk_d01.GetSqlString(2).Value
            XlsReportCtrlWrk.Cell("**年組番", , i_cnt * 2).Value = JboxV5R2_Lib.Get_ClassNameNumber(wk_d01.GetSqlInt16(4).Value, wk_d01.GetSqlInt16(5).Value, wk_d01.GetSqlInt16(6).Value)
            XlsReportCtrlWrk.Cell("**貸出者", , i_cnt * 2).Value = wk_d01.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**貸出日", , i_cnt * 2).Value = wk_d01.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
            XlsReportCtrlWrk.Cell("**返却予定日", , i_cnt * 2).Value = wk_d01.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")
            ' Column 10 (lendflg) 0 is printed as a normal lending and any other value as a
            ' temporary lending.
            If wk_d01.GetSqlInt16(10).Value = 0 Then
                XlsReportCtrlWrk.Cell("**貸出状態", , i_cnt * 2).Value = "通常貸出"
            Else
                XlsReportCtrlWrk.Cell("**貸出状態", , i_cnt * 2).Value = "一時貸出"
            End If

        Loop
        wk_d01.Close()
        cm.Dispose()
        '=================================================

        ''== 指定されたシートの終了
        XlsReportCtrlWrk.Page.End()

        ' Preview is shown even when no rows were read; PrintCardListGo checks m_cnt instead and
        ' shows a message.
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath + DelayList_1_Xl   '' デフォルトファイル名を設定
        XlsReportCtrlWrk.Option.ViewZoom = CType(-1, xlViewZoom)
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        XlsReportCtrlWrk.Option.ViewCaption = "延滞催促一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        XlsReportCtrlWrk.Out.PreView()     '' VIEWERモードによる、読み込みテスト
    End Sub

    ''' <summary>
    ''' Writes one notice card per user into the list140 template, each card 27 template rows to the
    ''' right of the previous one (offset 27 * clm), with up to two cards per page. A card holds up
    ''' to 11 items (rows 0 to 10); a twelfth item for the same user reaches row 11 and starts a new
    ''' card with the header repeated. With cb_2Page every card is written twice, at clm and clm +
    ''' 1, and each card gets its own page.
    ''' </summary>
    Private Sub PrintCardListGo(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim cm As SqlClient.SqlCommand
        Dim wk_d01 As SqlClient.SqlDataReader

        Dim old_rname As String = ""


        '============================= << 第 1 形式  >> =============================
        XlsReportCtrlWrk.FileName = InputXlsPath + DelayList_2_Fn '' テンプレートファイルを読込
        XlsReportCtrlWrk.Start.File()      '' 初期処理（必須)
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(DelayList_2_Sh, "1") '' 出力シート名を指定

        '=================================================

        Dim i_Line As Boolean = True
        Dim i_First As Boolean = True

        Dim clm As Int32 = 0
        Dim row As Int32 = 0
        Dim m_cnt As Int32 = 0
        Dim p_cnt As Int32 = 0

        Dim sql As String

        sql = MakeSql_DispData(True)

        cm = New SqlClient.SqlCommand(sql, SQL_Con)
        wk_d01 = cm.ExecuteReader()
        Do While wk_d01.Read()
            m_cnt = m_cnt + 1     ' 全体行数
            row = row + 1         ' 列内行数

            ' old_rname is compared with column 2, the user code; on a change row is set to 12 so
            ' the check below always starts a fresh card, while old_rname starting as "" makes the
            ' first row count as a change.
            If old_rname <> wk_d01.GetSqlString(2).Value Then
                ' 利用者が変わった場合
                row = 12

                old_rname = wk_d01.GetSqlString(2).Value
            End If

            If row >= 11 Then
                clm = clm + 1      ' 行の移動
                row = 0
                i_First = True
            End If

            ' Only two card positions fit on a page, so reaching the third position starts a new
            ' page.
            If clm >= 2 Then
                i_Line = True
            End If

            ' In two-copy mode the second position is taken by the duplicate, so any move past the
            ' first card starts a new page.
            If cb_2Page.Checked = True And clm >= 1 Then
                i_Line = True
            End If

            ' Starting a page resets the card position and row to 0; i_First is still True, so the
            ' new card gets its user header.
            If i_Line Then
                If (m_cnt > 1) Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                XlsReportCtrlWrk.Page.Start(1)
                i_Line = False
                p_cnt = p_cnt + 1
                clm = 0
                row = 0
            End If
            '*　線カード作成

            If i_First Then
                i_First = False
                '  ' 利用者データ
                XlsReportCtrlWrk.Cell("**利用者番号", , 27 * clm).Value = wk_d01.GetSqlString(2).Value
                XlsReportCtrlWrk.Cell("**年組番", , 27 * clm).Value = JboxV5R2_Lib.Get_ClassNameNumber(wk_d01.GetSqlInt16(4).Value, wk_d01.GetSqlInt16(5).Value, wk_d01.GetSqlInt16(6).Value)
                XlsReportCtrlWrk.Cell("**貸出者", , 27 * clm).Value = wk_d01.GetSqlString(3).Value
                '  ' システム変数
                XlsReportCtrlWrk.Cell("**コメント上段", , 27 * clm).Value = SystemVarStruct.m13_comup2
                XlsReportCtrlWrk.Cell("**コメント下段", , 27 * clm).Value = SystemVarStruct.m13_comdn2
                If (cb_2Page.Checked = True) Then
                    XlsReportCtrlWrk.Cell("**利用者番号", , 27 * (clm + 1)).Value = wk_d01.GetSqlString(2).Value
                    XlsReportCtrlWrk.Cell("**年組番", , 27 * (clm + 1)).Value = JboxV5R2_Lib.Get_ClassNameNumber(wk_d01.GetSqlInt16(4).Value, wk_d01.GetSqlInt16(5).Value, wk_d01.GetSqlInt16(6).Value)
                    XlsReportCtrlWrk.Cell("**貸出者", , 27 * (clm + 1)).Value = wk_d01.GetSqlString(3).Value
                    XlsReportCtrlWrk.Cell("**コメント上段", , 27 * (clm + 1)).Value = SystemVarStruct.m13_comup2
                    XlsReportCtrlWrk.Cell("**コメント下段", , 27 * (clm + 1)).Value = SystemVarStruct.m13_comdn2
                End If

            End If
            ' Item rows are offset by row within the card, so item n of card clm lands at 27 * clm
            ' + n.
            XlsReportCtrlWrk.Cell("**資料番号", , 27 * clm + row).Value = wk_d01.GetSqlString(0).Value
            XlsReportCtrlWrk.Cell("**資料名", , 27 * clm + row).Value = wk_d01.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**巻次", , 27 * clm + row).Value = wk_d01.GetSqlString(15).Value & " "
            XlsReportCtrlWrk.Cell("**返却予定日", , 27 * clm + row).Value = wk_d01.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd") & " "
            ' Column 13 is the reservation count added only when the query is built with m22_flg
            ' True.
            XlsReportCtrlWrk.Cell("**予約人数", , 27 * clm + row).Value = wk_d01.GetSqlInt32(13).ToString
            If cb_2Page.Checked Then
                XlsReportCtrlWrk.Cell("**資料番号", , 27 * (clm + 1) + row).Value = wk_d01.GetSqlString(0).Value
                XlsReportCtrlWrk.Cell("**資料名", , 27 * (clm + 1) + row).Value = wk_d01.GetSqlString(1).Value
                XlsReportCtrlWrk.Cell("**巻次", , 27 * (clm + 1) + row).Value = wk_d01.GetSqlString(15).Value & " "
                XlsReportCtrlWrk.Cell("**返却予定日", , 27 * (clm + 1) + row).Value = wk_d01.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd") & " "
                XlsReportCtrlWrk.Cell("**予約人数", , 27 * (clm + 1) + row).Value = wk_d01.GetSqlInt32(13).ToString
            End If
        Loop
        wk_d01.Close()
        cm.Dispose()
        '=================================================

        ''== 指定されたシートの終了
        XlsReportCtrlWrk.Page.End()


        ' m_cnt counts rows read; with no overdue users a message is shown instead of an empty
        ' preview.
        If m_cnt > 0 Then
            XlsReportCtrlWrk.Option.SaveName = OutputXlsPath + DelayList_2_Xl   '' デフォルトファイル名を設定
            XlsReportCtrlWrk.Option.ViewZoom = CType(-1, xlViewZoom)
            XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized
            XlsReportCtrlWrk.Option.ProgressDialog = False
            XlsReportCtrlWrk.Option.ViewCaption = "延滞督促状"
            XlsReportCtrlWrk.Option.ViewUseExcelHide = True
            XlsReportCtrlWrk.Out.PreView()     '' VIEWERモードによる、読み込みテスト
        Else
            MsgBox("該当条件の延滞者はいません", , "延滞督促状印刷")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Reloads when the date picker closes, not on every value change while it is open.
    ''' </summary>
    Private Sub l_DateTime_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_DateTime.CloseUp
        RefreshDataList_DispPage()
    End Sub

    ''' <summary>
    ''' Reloads with the new sort order, and shows the new-page-per-class option only while sorting
    ''' by grade, class and number, the only mode in which PrintDataListGo honours it.
    ''' </summary>
    Private Sub cb_Order_YCN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_Order_YCN.CheckedChanged
        RefreshDataList_DispPage()
        If cb_Order_YCN.Checked Then
            cb_NewPage.Visible = True
        Else
            cb_NewPage.Visible = False

        End If
    End Sub

    Private Sub cb_class_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_class.SelectedIndexChanged
        ' クラス選択時の動作
        RefreshDataList_DispPage()
    End Sub

    ''' <summary>
    ''' The form is disabled while the report is built and re-enabled in Finally, so an exception
    ''' from printing does not leave it disabled.
    ''' </summary>
    Private Sub bt_DelayList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_DelayList.Click
        Me.Enabled = False
        Try
            PrintDataList()
        Finally
            Me.Enabled = True
        End Try
        Return
    End Sub

    Private Sub bt_DelayCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_DelayCard.Click
        Me.Enabled = False
        Try
            PrintCardList()
        Finally
            Me.Enabled = True
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Disposing the form closes this screen.
    ''' </summary>
    Private Sub Sys402Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys402Menu08.Click
        Me.Dispose()
        Return
    End Sub

    Private bt_job_executing As Boolean = False ' ボタン押下判定
    ''' <summary>
    ''' Re-entry guard for VScrlBar_DataList_Scroll.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False
    ''' <summary>
    ''' Set only at the end of Init2; RefreshDataList_DispPage, PrintDataList and PrintCardList do
    ''' nothing until it is True.
    ''' </summary>
    Private InitFin As Boolean = False
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        Return
    End Sub

    ''' <summary>
    ''' Init2 must run after InitializeComponent because it reads sizes and values from the designer
    ''' controls and connects to the database.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

End Class

' Shows the open book reservations in a fixed grid of 30 label rows, lets the user cancel a
' reservation, open its detail dialog, register a scanned copy as held for waiting readers, and
' print reservation lists, held-book lists and per-user notice cards through an Excel report
' control. Construction runs Init2, which reads master tables, builds the label grid with
' MakeDispListarea and loads data with ReadDispData. ReadDispData and the three print routines all
' take their SQL pieces from MakeSql_DispData, which first rewrites the queue position (d03_order)
' and held-copy count (d03_keep) of unresolved reservations. Loaded rows live in parallel d_*
' arrays indexed from 1, and DataList_DispPage copies a 30-row window starting at DataDispD into
' the labels, storing each row's array index in the button labels' Tag for the click handlers.
' bt_job_executing keeps button handlers from re-entering, and InitFin keeps refreshes from
' running until Init2 has finished.
Partial Class Sys400_03

#Region "画面初期設定"
    ''' <summary>
    ''' Read only by PrintReserveList2: when 0 the print-date cell gets today's date, any other
    ''' value leaves that cell blank.
    ''' </summary>
    Private m13_dateflg As Integer = 0
    Private SvFilePath As String = JboxV5R2_Lib.GetUserDataPath()
    Private SvFileBase As String = ""
    Private SvFileName As String = ""
    Private SvFileCond As String = ""
    ''' <summary>
    ''' The template and output file names below are concatenated straight onto these paths, with no
    ''' separator inserted here.
    ''' </summary>
    Private InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    Private OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()
    ''' <summary>
    ''' Each Prnt_n triple is a template workbook, the sheet used inside it, and the name the
    ''' finished report is saved under: 1 is the reservation list, 2 the held list, 3 the notice
    ''' cards.
    ''' </summary>
    Private Const Prnt_1_Fn As String = "list170.xls"
    Private Const Prnt_1_Sh As String = "list170"
    Private Const Prnt_1_Xl As String = "Xls170.xls"
    Private Const Prnt_2_Fn As String = "list171.xls"
    Private Const Prnt_2_Sh As String = "list171"
    Private Const Prnt_2_Xl As String = "Xls171.xls"
    Private Const Prnt_3_Fn As String = "list180.xls"
    Private Const Prnt_3_Sh As String = "list180"
    Private Const Prnt_3_Xl As String = "Xls180.xls"

    '
    ' 表示リスト用定数定義
    '
    Const DataListMax As Integer = 30

    '
    ' 表示リスト行用配列定義 DataListMax対応
    '
    Dim lst_number() As Label = New Label(DataListMax) {}
    ''' <summary>
    ''' Each label array has DataListMax+1 slots because a VB upper bound is inclusive; slot 0 stays
    ''' empty and rows 1 to 30 are created by MakeDispListarea.
    ''' </summary>
    Dim lst_m23_code() As Label = New Label(DataListMax) {}
    Dim lst_rname() As Label = New Label(DataListMax) {}
    Dim lst_m22_code() As Label = New Label(DataListMax) {}
    Dim lst_m22_name() As Label = New Label(DataListMax) {}
    Dim lst_m22_class() As Label = New Label(DataListMax) {}
    Dim lst_status() As Label = New Label(DataListMax) {}
    Dim lst_reserveday() As Label = New Label(DataListMax) {}
    Dim lst_bt_can() As Label = New Label(DataListMax) {}
    Dim lst_bt_dtl() As Label = New Label(DataListMax) {}

    '
    ' 行の背景色
    '
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Error As Color = Color.LightPink

    '
    ' 予約データ表示用
    '
    Const DataCountMax As Integer = 16000
    ''' <summary>
    ''' Valid entries in the d_* arrays are 1 to DataCountN; slot 0 is not filled, so array index
    ''' and displayed row number line up.
    ''' </summary>
    Dim DataCountN As Integer = 0 '    検索結果件数
    ''' <summary>
    ''' Grid row j shows array entry DataDispD + j, so 0 shows entries 1 to 30.
    ''' </summary>
    Dim DataDispD As Integer = 0 '    表示開始行(０ＯＲＩＧＮ)
    ''' <summary>
    ''' All d_* arrays and d03_validflg are parallel: the same index describes the same reservation
    ''' row as returned by the display query.
    ''' </summary>
    Dim d_number(DataCountMax) As String ' 番号
    Dim d_d03_code(DataCountMax) As Long ' d03_reserveのキー
    Dim d_m23_code(DataCountMax) As String ' 資料コード
    Dim d_j23_code(DataCountMax) As Integer ' 蔵書コード
    Dim d_rname(DataCountMax) As String ' 書名
    Dim d_m22_code(DataCountMax) As String ' 利用者コード
    Dim d_m22_name(DataCountMax) As String ' 利用者名
    Dim d_m22_m01_code(DataCountMax) As Integer ' 学年
    Dim d_m22_m02_code(DataCountMax) As Integer ' 組
    Dim d_m22_number(DataCountMax) As Integer ' 番号
    Dim d_statusStr(DataCountMax) As String ' 状態
    ''' <summary>
    ''' Filled from the colour of a legend label, so the status cell of each row matches the
    ''' on-screen legend for its state.
    ''' </summary>
    Dim d_statusClr(DataCountMax) As Color '       背景色
    Dim d_reserveday(DataCountMax) As String ' 予約日
    Dim d_d02_code(DataCountMax) As Long ' 取り置き時
    ''' <summary>
    ''' Chooses between the two held colours in ReadDispData and between "取置中" and "取置中＊" on the
    ''' printed list.
    ''' </summary>
    Dim d03_validflg(DataCountMax) As Integer

    ''' <summary>
    ''' Upper bound on how many unresolved reservations MakeSql_DispData recalculates per call; rows
    ''' read past this are skipped.
    ''' </summary>
    Private Const d03_code_list_max As Integer = 10000
    '
    ' 連続操作防止(ON=叩いている最中)
    '
    Dim bt_job_executing As Boolean = False

    ''' <summary>
    ''' Set True as the last step of Init2; RefreshDataList_DispPage and bt_CheckKeepOut_Click
    ''' return at once while it is False, so control events raised during construction do not reload
    ''' the list.
    ''' </summary>
    Dim InitFin As Boolean = False

    '
    ' スクロール処理中フラグ
    '
    Dim VScrlBar_DataListtActive As Boolean = False

    '***************************************************************
    '*  処理説明  :   表示データ読み込み用SQL文の作成
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Private Sub MakeSql_DispData(ByRef SQL_Con As SqlClient.SqlConnection _
                                   , ByRef sql1 As String, ByRef sql2 As String _
                                   , ByRef frm1 As String, ByRef whr1 As String, ByRef whr2 As String, ByRef whrOpt As String _
                                   , ByRef odr1 As String, ByRef odr2 As String)

        ' Holds codes and book codes of the unresolved reservations so the reader can be closed
        ' before the UPDATEs are sent on the same connection.
        Dim d03_code_list(d03_code_list_max) As Long
        Dim d03_j23_code_list(d03_code_list_max) As Integer
        Dim d03_code_list_Sz As Integer
        Dim cmk_i As Integer
        Dim cmk_k As Integer
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim SqlRdr As SqlClient.SqlDataReader

        '
        ' 予約数の再計算
        '

        '
        ' d03_reserveの有効データで資料未定のデータを検索
        '
        sql = "SELECT d03_code,d03_j23_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 ORDER BY d03_code"
        ' The SELECT above takes rows with d03_valid=0 and d03_d01_code<=0, ordered by d03_code so
        ' positions follow the order reservations were created.
        d03_code_list_Sz = 0

        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        SqlRdr = cmd.ExecuteReader
        With SqlRdr
            While .Read
                ' Reading continues to the end even when the list is full, so only the first
                ' d03_code_list_max rows are recalculated.
                If d03_code_list_Sz < d03_code_list_max Then
                    d03_code_list(d03_code_list_Sz) = .GetSqlInt64(0).Value
                    d03_j23_code_list(d03_code_list_Sz) = .GetSqlInt32(1).Value
                    d03_code_list_Sz = d03_code_list_Sz + 1
                End If
            End While
            ' The reader must be closed before the UPDATE loop, since a SqlConnection without
            ' multiple active result sets cannot run another command while a reader is open.
            .Close()
        End With
        cmd.Dispose()

        '
        ' 資料未定データを更新
        '
        For cmk_i = 0 To d03_code_list_Sz - 1
            ' d03_order becomes the 1-based queue position among the same book's unresolved rows:
            ' codes 10, 15 and 22 on book 7 get 1, 2 and 3. d03_keep becomes the number of
            ' distinct copy codes on rows of that book with d03_d02_code>0, the held copies.
            sql = "UPDATE d03_reserve SET " & _
                  "d03_order=(SELECT COUNT(d03_code             ) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & d03_j23_code_list(cmk_i).ToString & " AND d03_code<=" & d03_code_list(cmk_i).ToString & ")" & _
                  ",d03_keep =(SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve WHERE d03_d02_code> 0 AND d03_j23_code=" & d03_j23_code_list(cmk_i).ToString & ")" & _
                  "WHERE d03_code=" & d03_code_list(cmk_i).ToString
            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next
        '
        ' 表示データ読み込み処理
        '
        sql1 = "SELECT DISTINCT d03_code,d03_m23_code,d03_j23_code,ISNULL((SELECT j23_rname FROM j23_book1 WHERE j23_code=d03_j23_code),''),d03_m22_code,m22_name" & _
               ",m22_m01_code,m22_m02_code,m22_number,d03_order,d03_total,d03_d02_code,d03_d02_code_keep,d03_d01_code,d03_reserveday,d03_validday,d03_validflg" & _
               ",d03_keep" & _
               ",(SELECT j23_cnote       FROM j23_book1 WHERE j23_code=d03_j23_code)" & _
               ",d03_m15_code" & _
               ",(SELECT TOP 1 m30_askmarc_str FROM m30_collection WHERE m30_j23_code=d03_j23_code)" & _
               ",(SELECT TOP 1 m30_info        FROM m30_collection WHERE m30_j23_code=d03_j23_code)" & _
               ",(SELECT TOP 1 m30_furnishings FROM m30_collection WHERE m30_j23_code=d03_j23_code)" & _
               ",(SELECT j23_volume            FROM j23_book2      WHERE j23_code=d03_j23_code) "
        ' Readers elsewhere pick sql1 columns by ordinal: 0 d03_code, 1 material code, 2 book
        ' code, 3 title, 4 user code, 5 user name, 6-8 grade, class, number, 9 d03_order, 10
        ' d03_total, 12 d03_d02_code_keep, 14 reserve day, 16 d03_validflg, 17 d03_keep, 18
        ' j23_cnote, 19 d03_m15_code, 20 m30_askmarc_str, 21 m30_info, 22 m30_furnishings, 23
        ' j23_volume; any change to the column list must be mirrored there.
        sql2 = "SELECT count(DISTINCT d03_m30_code) "

        ' Inner join: a reservation whose user code has no m22_user row is left out of the list
        ' and the prints.
        frm1 = " FROM d03_reserve INNER JOIN m22_user  ON d03_m22_code = m22_code"
        ' whr1 and whr2 are appended to the caller's value; the three callers here pass empty
        ' strings.
        whr1 = whr1 & " WHERE d03_valid=0 AND d03_d01_code<= 0 "
        whr2 = whr2 & " WHERE d03_d02_code>0"

        ' whrOpt is rebuilt on every call, so filters follow the current combo selections.
        whrOpt = ""
        '
        ' 学年セレクタ
        '
        If cb_grade.SelectedIndex > 0 Then
            ' Index 0 of each combo is taken as "no filter"; a selected entry is turned back into
            ' its code by the library before being added to the WHERE clause.
            whrOpt = whrOpt & " AND m22_m01_code=" & JboxV5R2_Lib.Get_m01_code(cb_grade.Text).ToString
        End If

        '
        ' クラスセレクタ
        '
        If cb_class.SelectedIndex > 0 Then
            whrOpt = whrOpt & " AND m22_m02_code=" & JboxV5R2_Lib.Get_m02_code(cb_class.Text).ToString
        End If

        ' With cb_Order_YCN checked rows come grouped by grade, class and student number, which
        ' PrintReserveList2 relies on for its class page breaks and PrintCardData for keeping a
        ' user's rows together.
        odr1 = ""
        '
        ' 年組順
        '
        If cb_Order_YCN.Checked = True Then
            '
            ' 年組番順
            '
            odr1 = odr1 & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d03_m23_code,d03_reserveday,d03_order"
        Else
            '
            ' 資料・予約日順
            '
            odr1 = odr1 & " ORDER BY d03_m23_code,d03_reserveday,d03_order"
        End If
        '
        ' 年組番順
        '
        odr2 = " ORDER BY m22_m01_code,m22_m02_code,m22_number,d03_m23_code,d03_reserveday,d03_order"

    End Sub



    '***************************************************************
    '*  処理説明  :   表示データを読み込む
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Private Sub ReadDispData(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim cmd As SqlClient.SqlCommand
        Dim ListCNT As Integer = 0
        Dim ListSTS As Integer = 0
        Dim i As Integer
        Dim SqlRdr As SqlClient.SqlDataReader
        Dim rt As Boolean
        Dim sql1 As String = "", sql2 As String = ""
        Dim sql3 As String = ""
        Dim t_j23_code As Long = 0
        Dim kp_j23_code As Integer = 0
        Dim kp_Count_R As Integer = 0
        Dim kp_Count_K As Integer = 0

        Dim frm1 As String = "", whr1 As String = ""

        Dim whr2 As String = ""
        Dim whrOpt As String = ""
        Dim odr1 As String = ""
        Dim odr2 As String = ""
        '
        ' sql文の作成
        '
        MakeSql_DispData(SQL_Con, sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)
        ' The SQL pieces come back through the ByRef arguments, and the recalculation UPDATEs in
        ' MakeSql_DispData have already run by this point.
        ListCNT = 0
        '
        ' 予約中を作成
        '
        sql3 = sql1 & frm1 & whr1 & whrOpt & odr1
        ' Display query: sql1 columns, joined tables, unresolved-reservation filter, grade/class
        ' filter, then the order chosen by the checkbox.
        cmd = New SqlClient.SqlCommand(sql3, SQL_Con)
        SqlRdr = cmd.ExecuteReader
        ' Resetting the count is what discards the previous load; old array contents beyond the
        ' new count remain but are never shown because DataList_DispPage stops at DataCountN.
        DataCountN = 0
        With SqlRdr
            While .Read
                ' Rows past DataCountMax are read but dropped, so at most 16000 reservations are
                ' listed.
                If DataCountN < DataCountMax Then
                    ' Incrementing first stores the first row at index 1, matching the 1-based
                    ' grid and Tag values.
                    DataCountN = DataCountN + 1
                    ' The number shown is the row's position in this load, not a database value.
                    d_number(DataCountN) = DataCountN.ToString
                    ' Each .Value read throws SqlNullValueException on a NULL column, so the load
                    ' depends on these columns being non-null; ISNULL in sql1 covers only the
                    ' title.
                    d_d03_code(DataCountN) = .GetSqlInt64(0).Value
                    d_m23_code(DataCountN) = .GetSqlString(1).Value '資料コード
                    d_j23_code(DataCountN) = .GetSqlInt32(2).Value '蔵書コード
                    d_rname(DataCountN) = .GetSqlString(3).Value '書名
                    d_m22_code(DataCountN) = .GetSqlString(4).Value '利用者コード
                    d_m22_name(DataCountN) = .GetSqlString(5).Value '利用者名
                    d_m22_m01_code(DataCountN) = .GetSqlInt16(6).Value '学年
                    d_m22_m02_code(DataCountN) = .GetSqlInt16(7).Value 'クラス
                    d_m22_number(DataCountN) = .GetSqlInt16(8).Value 'Number
                    ' Ordinal 12 in sql1 is d03_d02_code_keep, which is what this array receives.
                    d_d02_code(DataCountN) = .GetSqlInt64(12).Value
                    d_reserveday(DataCountN) = .GetSqlDateTime(14).Value.ToString("yyyy/MM/dd")
                    d03_validflg(DataCountN) = .GetSqlInt16(16).Value
                    ListCNT = .GetSqlInt32(17).Value
                    ' Every row starts as "予約中" with the first reservation colour; the loop below
                    ' may change it to held.
                    d_statusStr(DataCountN) = "予約中"
                    d_statusClr(DataCountN) = l_jyoutai_res1.BackColor
                End If
            End While
            .Close()
        End With
        cmd.Dispose()

        '
        ' 状態設定
        '
        For i = 1 To DataCountN
            ' Recomputes the row's queue position live with the same rule as d03_order: count of
            ' the book's unresolved rows whose code is not greater than this one.
            sql3 = "SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & d_j23_code(i).ToString & " AND d03_code<=" & d_d03_code(i).ToString
            cmd = New SqlClient.SqlCommand(sql3, SQL_Con)
            SqlRdr = cmd.ExecuteReader
            If SqlRdr.Read = True Then
                t_j23_code = SqlRdr.GetSqlInt32(0).Value
            Else
                t_j23_code = -1
            End If
            SqlRdr.Close()
            cmd.Dispose()

            ' Number of distinct copies currently held for the row's book, the same rule as
            ' d03_keep.
            sql3 = "SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve WHERE d03_d02_code>0 AND d03_j23_code=" & d_j23_code(i).ToString
            cmd = New SqlClient.SqlCommand(sql3, SQL_Con)
            SqlRdr = cmd.ExecuteReader
            If SqlRdr.Read = True Then
                kp_j23_code = SqlRdr.GetSqlInt32(0).Value
            Else
                kp_j23_code = -1
            End If
            SqlRdr.Close()
            cmd.Dispose()

            ' A row is held when its position does not exceed the held copies: with 2 held copies,
            ' positions 1 and 2 become "取置中" and position 3 stays "予約中".
            If t_j23_code > 0 Then
                If t_j23_code <= kp_j23_code Then
                    '
                    ' 取置中を作成
                    '
                    If d03_validflg(i) = 0 Then
                        d_statusStr(i) = "取置中"
                        d_statusClr(i) = l_jyoutai_kep1.BackColor
                        kp_Count_R = kp_Count_R + 1

                    Else
                        d_statusStr(i) = "取置中"
                        d_statusClr(i) = l_jyoutai_kep2.BackColor
                        kp_Count_R = kp_Count_R + 1
                    End If
                End If
            End If
        Next
        ' The reservation total is the number of rows loaded, so it tops out at DataCountMax.
        l_ReserveCountN.Text = DataCountN.ToString & "件"
        l_KeepCountN.Text = kp_Count_R.ToString & "件"


        'データ表示
        '
        DataDispD = 0
        ' DispDataList resets DataDispD to 0 again, so every reload returns the grid to the first
        ' page.
        DispDataList()

    End Sub


    Private Sub DispDataList()
        ' Always starts at the top; callers that reload lose the scroll position.
        DataDispD = 0 ' データ表示位置決定
        ' The scrollbar appears only when rows exceed the 30 grid rows. With LargeChange 30 and
        ' Maximum N-1, the highest value a user can reach is N-30: for N=45 the value runs 0 to
        ' 15, and 15 shows entries 16 to 45.
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Value = DataDispD
            VScrlBar_DataList.Visible = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            ' With 30 rows or fewer every row fits and DataDispD stays 0.
            VScrlBar_DataList.Visible = False
        End If
        DataList_DispPage()

    End Sub


    Private Sub DataList_DispPage()
        Dim j As Integer
        Dim p As Integer
        ' Grid rows past DataCountN are cleared, so a shorter reload does not leave rows from the
        ' previous one.
        For j = 1 To DataListMax
            p = DataDispD + j
            If p <= DataCountN Then
                ' Clearing first resets colours, alignment and Tags before the row is refilled.
                DataList_Clear1(j)
                lst_number(j).Text = d_number(p) ' 番号
                lst_m23_code(j).Text = d_m23_code(p) '資料コード 
                lst_rname(j).Text = d_rname(p) '書名
                lst_m22_code(j).Text = d_m22_code(p) '利用者コード
                lst_m22_name(j).Text = d_m22_name(p) '利用者名
                lst_m22_class(j).Text = JboxV5R2_Lib.Get_ClassNameNumber(d_m22_m01_code(p), d_m22_m02_code(p), d_m22_number(p)) '年組番
                lst_status(j).Text = d_statusStr(p) '状態
                lst_status(j).BackColor = d_statusClr(p)
                lst_reserveday(j).Text = d_reserveday(p) '予約年月日
                ' Gives the row's two button labels their text, colour and the array index p in
                ' Tag.
                DataList_Button1(j, p)
            Else
                DataList_Clear1(j) ' クリア
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resetting both button Tags to -1 makes the click handlers ignore rows that show no data.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)
        lst_number(i).Text = "" ' クリア
        lst_number(i).BackColor = BackColor_Normal
        lst_number(i).TextAlign = ContentAlignment.MiddleCenter

        lst_m23_code(i).Text = "" ' 資料コード 
        lst_m23_code(i).BackColor = BackColor_Normal

        lst_rname(i).Text = "" ' 書名
        lst_rname(i).BackColor = BackColor_Normal

        lst_m22_code(i).Text = "" ' 利用者コード
        lst_m22_code(i).BackColor = BackColor_Normal

        lst_m22_name(i).Text = "" ' 利用者名
        lst_m22_name(i).BackColor = BackColor_Normal

        lst_m22_class(i).Text = "" ' 年組番
        lst_m22_class(i).BackColor = BackColor_Normal

        lst_status(i).Text = "" ' 状態
        lst_status(i).BackColor = BackColor_Normal

        lst_reserveday(i).Text = "" ' 予約日
        lst_reserveday(i).BackColor = BackColor_Normal

        lst_bt_can(i).Text = "" ' ボタン1
        lst_bt_can(i).BackColor = BackColor_Normal
        ' -1 fails the p > 0 test in bt_can_Click and the p <= 0 test in bt_dtl_Click.
        lst_bt_can(i).Tag = -1
        lst_bt_can(i).TextAlign = ContentAlignment.MiddleCenter

        lst_bt_dtl(i).Text = "" ' ボタン2
        lst_bt_dtl(i).BackColor = BackColor_Normal
        lst_bt_dtl(i).Tag = -1
        lst_bt_dtl(i).TextAlign = ContentAlignment.MiddleCenter

    End Sub

    Private Sub DataList_Button1(ByVal i As Integer, ByVal p As Integer)
        lst_bt_can(i).Text = l_BtCan.Text ' ボタン1名称
        lst_bt_can(i).BackColor = l_BtCan.BackColor
        ' The Tag holds the array index 1 to DataCountN, not a database key; the handlers use it
        ' to look up d_d03_code or d_m23_code, so it is only valid until the next reload.
        lst_bt_can(i).Tag = p ' 該当するデータ位置
        lst_bt_dtl(i).Text = l_BtDtl.Text ' ボタン2名称
        lst_bt_dtl(i).BackColor = l_BtDtl.BackColor
        lst_bt_dtl(i).Tag = p ' 該当するデータ位置
    End Sub


    '***************************************************************
    '*  処理説明  :   表示枠線作成
    '*  戻り程度  :   Nothing
    '*  備考　　  :   2002/05/24 始動
    '***************************************************************
    Private Sub MakeDispListarea()
        Dim i As Integer
        Dim p As Integer
        Dim Label1 As Label
        Dim posX As Integer
        Dim posY As Integer
        ' For each of the 30 rows, one label per column is created, sized like that column's
        ' header label and placed to the right of the previous one with a 1-pixel gap. Row top is
        ' 1 + (header height + 1) × (i − 1): with height 20, row 1 sits at 1 and row 2 at 22. This
        ' must run before DataList_DispPage, which Init2 ensures by calling it before
        ' ReadDispData.
        For i = 1 To DataListMax

            '
            ' 　　　コントロール配列への登録
            '


            posX = 1
            posY = 1 + (l_number.Height + 1) * (i - 1) 'Top
            Label1 = New Label
            lst_number(i) = Label1
            Label1.Size = l_number.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)

            ' 資料番号
            posX = posX + 1 + l_number.Width 'Left
            Label1 = New Label
            lst_m23_code(i) = Label1
            Label1.Size = l_m23_code.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            posX = posX + 1 + l_m23_code.Width 'Left
            Label1 = New Label
            lst_rname(i) = Label1
            Label1.Size = l_rname.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            posX = posX + 1 + l_rname.Width 'Left
            Label1 = New Label
            lst_m22_code(i) = Label1
            Label1.Size = l_m22_code.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            posX = posX + 1 + l_m22_code.Width
            Label1 = New Label
            lst_m22_name(i) = Label1
            Label1.Size = l_m22_name.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            posX = posX + 1 + l_m22_name.Width 'Left
            Label1 = New Label
            lst_m22_class(i) = Label1
            Label1.Size = l_m22_class.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            '
            ' 状態
            '
            posX = posX + 1 + l_m22_class.Width 'Left
            Label1 = New Label
            lst_status(i) = Label1
            Label1.Size = l_status.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)

            ' 予約日
            posX = posX + 1 + l_status.Width 'Left
            Label1 = New Label
            lst_reserveday(i) = Label1
            Label1.Size = l_reserveday.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal

            pnl_DataList.Controls.Add(Label1)
            ' ボタン1
            posX = posX + 1 + l_reserveday.Width 'Left
            Label1 = New Label
            lst_bt_can(i) = Label1
            ' Button column sizes come from l_bt_ret and l_bt_unk, while their text and colour
            ' come from l_BtCan and l_BtDtl in DataList_Button1.
            Label1.Size = l_bt_ret.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            ' Plain labels act as buttons through these Click handlers; every row's cancel label
            ' shares bt_can_Click and tells rows apart by Tag.
            AddHandler Label1.Click, AddressOf bt_can_Click

            ' ボタン2
            posX = posX + 1 + l_bt_ret.Width 'Left
            Label1 = New Label
            lst_bt_dtl(i) = Label1
            Label1.Size = l_bt_unk.Size
            Label1.Location = New Point(posX, posY)
            Label1.BackColor = BackColor_Normal
            pnl_DataList.Controls.Add(Label1)
            AddHandler Label1.Click, AddressOf bt_dtl_Click
        Next
        ' パネル高さ調整
        pnl_DataList.Height = lst_number(DataListMax).Location.Y + lst_number(DataListMax).Height + 1

        ' Keeps the scrollbar the same height as the 30-row panel.
        VScrlBar_DataList.Height = pnl_DataList.Height

    End Sub

#End Region


    '***************************************************************
    '*  処理説明  :   予約の取消
    '***************************************************************
    Private Sub bt_can_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Dim p As Integer
        ' A click arriving while another handler holds the flag does nothing.
        If bt_job_executing = False Then
            bt_job_executing = True

            ' 該当する行の受付pointerが保存されている
            Lbl = sender
            ' The Tag holds the array index set by DataList_Button1, or -1 on an empty row, which
            ' skips the confirmation entirely.
            p = Lbl.Tag

            If p > 0 AndAlso MessageBox.Show("本当に予約をキャンセルしますか？", "予約キャンセル", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' The reservation is marked invalid first, so when BookKeepingCancel counts the
                ' book's remaining reservations the cancelled one is no longer included.
                BookReserveCancel(d_d03_code(p))
                BookKeepingCancel(d_d03_code(p))
                ' Reloads from the database, which also returns the grid to the first page.
                RefreshDataList_DispPage()
            End If
            bt_job_executing = False
        End If
    End Sub

    '========================================================================
    '   予約の取消 の関数群
    '========================================================================
    '
    ' 1. 予約取消し bt_can_Click ===========================================
    '
    '
    ' 1. 予約取消し d03_validの値を１にする
    '
    Private Function BookReserveCancel(ByVal i_d03_code As Long) As Boolean

        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim sqlRdr As SqlClient.SqlDataReader = Nothing
        Dim sql As String
        ' Opens its own connection, separate from any connection a caller holds.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        '
        ' sql文の作成
        '
        SQL_Con.Open()

        ' d03_valid=1 takes the row out of every list query, all of which require d03_valid=0. If
        ' no row has this code nothing changes and True is still returned.
        sql = "UPDATE d03_reserve SET d03_valid=1 WHERE d03_code=" & i_d03_code.ToString

        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        SQL_Con.Close()
        SQL_Con.Dispose()

        Return True

    End Function


    '
    ' 2．取置の対象部数と取置量をチェック
    '
    Private Function BookKeepingCancel(ByVal i_d03_code As Long) As Boolean

        Dim kp_max As Integer
        Dim kp_max2 As Integer
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim j23_code As Integer
        Dim sqlRdr As SqlClient.SqlDataReader = Nothing
        Dim sql As String
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' 0 comes back when the reservation row is not found.
        j23_code = BookKeepingCancel_get_j23_code(SQL_Con, i_d03_code)

        ' kp_max counts the book's remaining unresolved reservations; kp_max2 counts rows of that
        ' book that hold a copy (d03_d02_code>0 and a copy code greater than a space, which
        ' excludes blank codes).
        kp_max = BookKeepingCancel_get_sql_COUNT0(SQL_Con, "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_valid=0 AND d03_d01_code<=0 AND d03_j23_code=" & j23_code.ToString)
        kp_max2 = BookKeepingCancel_get_sql_COUNT0(SQL_Con, "SELECT COUNT(d03_code) FROM d03_reserve    WHERE d03_d02_code>0 AND d03_m30_code>' ' AND d03_j23_code=" & j23_code.ToString)
        ' Only when no reservation is left and exactly one held row remains is the user offered to
        ' release it: kp_max=0, kp_max2=1. With kp_max=1 and kp_max2=2, or kp_max=0 and kp_max2=2,
        ' the next branch warns that held copies exceed reservations instead.
        If kp_max = 0 And kp_max2 = 1 Then
            If MsgBox("取置状態の予約が取消しされました。本を取置き場所から元の場所に戻してください。" & vbCrLf & _
                      "取置本を元の場所に戻しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "予約管理") = MsgBoxResult.Yes Then

                '取置本を元の場所に戻す！！
                BookKeepingCancelBook(SQL_Con, j23_code)
            End If
        ElseIf kp_max < kp_max2 Then
            MsgBox("取置冊通が予約数を超えています。" & vbCrLf & _
                      "取置管理で取置き状態を確認してください。", MsgBoxStyle.OkOnly, "予約管理")
        End If

        SQL_Con.Close()
        SQL_Con.Dispose()

        Return True

    End Function

    Private Function BookKeepingCancel_get_j23_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal i_d03_code As Long) As Integer

        Dim cmd As SqlClient.SqlCommand
        Dim j_r As Integer
        Dim SqlRdr As SqlClient.SqlDataReader
        Dim sql As String

        ' ISNULL turns a NULL book code into 0, and a missing row also yields 0.
        sql = "SELECT ISNULL( d03_j23_code , 0 ) FROM d03_reserve WHERE d03_code=" & i_d03_code.ToString
        cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
        SqlRdr = SqlLog.SQL_Con_ExecuteReader(cmd)
        If SqlLog.SQL_Con_rdrRead(SqlRdr) Then
            j_r = SqlRdr.GetSqlInt32(0).Value
        Else
            j_r = 0
        End If
        SqlLog.SQL_Con_rdrClose(SqlRdr)
        cmd.Dispose()
        Return j_r
    End Function

    Private Sub BookKeepingCancelBook(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23_code As Integer)

        Dim cmd As SqlClient.SqlCommand
        Dim sql As String

        ' The copy code is blanked and d03_d02_code is reset together, so the released row no
        ' longer counts as a held copy.
        sql = "UPDATE d03_reserve SET d03_m30_code='',d03_d02_code=0 WHERE d03_m30_code>' ' AND d03_d02_code>0 AND d03_j23_code=" & j23_code.ToString
        ' Releases every held row of this book; BookKeepingCancel calls this only when its count
        ' found exactly one such row.
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub


    Private Function BookKeepingCancel_get_sql_COUNT0(ByRef SQL_Con As SqlClient.SqlConnection, ByVal sql As String) As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim j_r As Integer
        Dim SqlRdr As SqlClient.SqlDataReader

        ' Runs any single-value query through the SqlLog helpers and returns the first column as
        ' Int32, or 0 when no row comes back; the column must be an SQL int, as COUNT is.
        cmd = SqlLog.SQL_Con_NewSqlCommand(sql, SQL_Con)
        SqlRdr = SqlLog.SQL_Con_ExecuteReader(cmd)
        If SqlLog.SQL_Con_rdrRead(SqlRdr) Then
            j_r = SqlRdr.GetSqlInt32(0).Value
        Else
            j_r = 0
        End If
        SqlLog.SQL_Con_rdrClose(SqlRdr)
        cmd.Dispose()
        Return j_r

    End Function

    '***************************************************************
    '*  処理説明  :   予約利用者の資料検索
    '*  戻り程度  :   Nothing
    '*  備考　　  :   場合により取り置き画面へのリンクが必要
    '***************************************************************
    Private Sub bt_dtl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label
        Dim A_Sys400_03_Detail As Sys400_03_Detail
        Dim p As Integer
        ' Same guard as bt_can_Click, but a click while busy returns at once.
        If bt_job_executing Then Exit Sub
        bt_job_executing = True

        ' 該当する行の受付pointerが保存されている
        Lbl = sender
        p = Lbl.Tag
        ' The flag is cleared on this early exit too, so an empty row does not leave the buttons
        ' locked.
        If p <= 0 Then bt_job_executing = False : Exit Sub
        ' The dialog gets the row's material code, 0 and the status text shown in the grid; it is
        ' modal and disposed as soon as it closes.
        A_Sys400_03_Detail = New Sys400_03_Detail(d_m23_code(p), 0, d_statusStr(p))
        A_Sys400_03_Detail.ShowDialog()
        A_Sys400_03_Detail.Dispose()
        ' Returns focus to this form after the modal dialog closes.
        Me.Focus()
        bt_job_executing = False
    End Sub


    '***************************************************************
    '*  処理説明  :   予約一覧表示 対象学年組の選択実行
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        '
        ' 組選択を更新
        '
        JboxV5R2_Lib.SetupSelect_m02_class(cb_grade, cb_class)

    End Sub


    '***************************************************************
    '*  処理説明  :   処理入り口(1)
    '*  戻り程度  :   Nothing
    '*  備考　　  :   学年リストのセットアップ
    '***************************************************************
    Private Sub Setup_Selector()

        '
        ' 学年リストを更新
        '
        JboxV5R2_Lib.SetupSelect_m01_grade(cb_grade)


    End Sub


    '***************************************************************
    '*  処理説明  :   処理入り口(2)
    '*  戻り程度  :   Nothing
    '*  備考　　  :   各テーブルの読み込み
    '***************************************************************
    Private Sub Init2()

        ' Init2 runs inside the constructor: masters are read, the label grid built, counts
        ' recalculated and the list loaded, all on this one connection.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()

        '
        ' マスターを読み込む
        '
        JboxV5R2_Lib.Read_SystemValue(SQL_Con)
        ' The grade, class and media tables read here are what the library's name/code conversions
        ' use for combos, the class column and the printed media type.
        JboxV5R2_Lib.Read_m01_grade(SQL_Con)
        JboxV5R2_Lib.Read_m02_class(SQL_Con)
        JboxV5R2_Lib.Read_m15_media(SQL_Con)
        JboxV5R2_Lib.Read_m22_user_Count(SQL_Con)

        '
        ' 表示コントロール配列を作成する
        '
        MakeDispListarea()

        ' These two library recalculations run on the open connection before ReadDispData loads
        ' the list.
        JboxV5R2_Book.BookTotal_remakeAll(SQL_Con)
        JboxV5R2_Book.BookOrder_remakeAll(SQL_Con)
        ' Runs before Setup_Selector, so the first load uses the combos' state before the grade
        ' list is filled.
        ReadDispData(SQL_Con)

        ' A result above 1 only shows a warning; loading has already finished and startup
        ' continues.
        If JboxV5R2_Lib3.CheckNewStruct(SQL_Con) > 1 Then
            MsgBox("予約のシステムが大幅に修正がありました。" & vbCrLf & _
                   "取置きの情報を正しく表示できません。蔵書取置きを削除してから取置きされている蔵書を読み込ませてください。", _
                   MsgBoxStyle.OkOnly, _
                   "蔵書予約システム更新")
        End If
        SQL_Con.Close()
        SQL_Con.Dispose()
        '
        ' 学年組コンボボックスを作成
        '
        Setup_Selector()
        ' Set after Setup_Selector, so any selection events fired while the combos are being
        ' filled reach RefreshDataList_DispPage while InitFin is False and are ignored.
        InitFin = True

    End Sub


    '***************************************************************
    '*  処理説明  :   コンストラクタ
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Public Sub New()
        '
        'この呼び出しは Windows フォーム デザイナで必要です。
        '
        InitializeComponent()

        '
        ' データベース内を作成
        '
        Init2()

    End Sub


    '***************************************************************
    '*  処理説明  :   表示データの再読み込み
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Private Sub RefreshDataList_DispPage()
        ' Ignored until Init2 has finished.
        If InitFin = False Then Exit Sub

        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()
        ' The busy flag is held during the reload and cleared afterwards, even if it had been set
        ' by a caller.
        bt_job_executing = True
        ReadDispData(SQL_Con)
        ' Redraws from DataDispD, which ReadDispData has already reset to 0.
        DataList_DispPage()
        bt_job_executing = False
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub


    '***************************************************************
    '*  処理説明  :   印刷ボタンの実行
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    '
    ' 1.予約一覧表印刷 SQL_Conはオープン取得済であること
    '
    Private Sub PrintReserveList(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Mode 1 lists every unresolved reservation matching the current filters.
        PrintReserveList2(SQL_Con, 1)
    End Sub
    '
    ' 2.取置一覧表印刷  SQL_Conはオープン取得済であること
    '
    Private Sub PrintKeepList(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Mode 2 lists only reservations within the held-copy count.
        PrintReserveList2(SQL_Con, 2)
    End Sub

    ''' <summary>
    ''' md 1 selects the reservation-list template, sheet, save name and caption; any other value
    ''' selects the held-list ones. The caller must pass an open connection.
    ''' </summary>
    Private Sub PrintReserveList2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal md As Integer)

        Dim cmd As SqlClient.SqlCommand
        Dim ListCNT As Integer
        Dim ListSTS As Integer
        Dim ListGakunen As Integer = -1    '学年の記憶
        Dim ListKumi As Integer = -1    '組の記憶
        Dim j_ListGout As Integer = 0    '学年
        Dim j_ListKumi As Integer = 0    '組
        Dim j_d01_code As Integer = 0    '取置数
        Dim i As Integer
        Dim NewPage As Boolean
        Dim SqlRdr As SqlClient.SqlDataReader
        Dim sql1 As String = ""
        Dim sql2 As String = ""
        Dim sql3 As String = ""
        Dim frm1 As String = ""
        Dim whr1 As String = ""
        Dim whr2 As String = ""
        Dim whrOpt As String = ""
        Dim odr1 As String = ""
        Dim odr2 As String = ""
        Dim PageIndex As Integer
        Dim kp_Flg As Integer

        '
        ' エクセルオープン
        '

        If md = 1 Then
            ' The template workbook is loaded from the template folder; Start.File opens it before
            ' any page is begun.
            XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_1_Fn
        Else
            XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_2_Fn
        End If
        XlsReportCtrlWrk.Start.File()

        XlsReportCtrlWrk.Option.ExcelMode = False   ' タイトルはシート名
        If md = 1 Then
            ' Pages are produced from the named sheet of the template.
            XlsReportCtrlWrk.Page.Begin(Prnt_1_Sh, "1") ' 処理指定あり
        Else
            XlsReportCtrlWrk.Page.Begin(Prnt_2_Sh, "1") ' 処理指定あり
        End If
        '
        ' 全件読み込み
        '
        NewPage = True
        ' ListSTS is the entry slot on the current page, ListCNT the total rows read.
        ListSTS = 0
        ListCNT = 0
        PageIndex = 0
        '
        ' sql文の作成
        '
        MakeSql_DispData(SQL_Con, sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)

        If md = 1 Then
            sql3 = sql1 & frm1 & whr1 & whrOpt & odr1
        Else
            ' Held list: only rows whose queue position is within the held-copy count; this relies
            ' on the d03_order and d03_keep values MakeSql_DispData has just rewritten.
            sql3 = sql1 & frm1 & whr1 & whrOpt & " AND d03_order<=d03_keep " & odr1
        End If

        cmd = New SqlClient.SqlCommand(sql3, SQL_Con)
        ' With no matching rows the loop never starts a page, so Page.End follows Page.Begin
        ' directly.
        SqlRdr = cmd.ExecuteReader

        With SqlRdr
            While .Read

                ListCNT = ListCNT + 1
                ListSTS = ListSTS + 1

                ' Gives 25 entries per page: the first row resets ListSTS to 0, rows 2 to 25 take
                ' slots 1 to 24, and row 26 reaches 25 and opens a new page.
                If ListSTS >= 25 Then
                    NewPage = True
                End If

                ' Class page breaks apply only when rows are sorted by grade and class and the
                ' option is ticked; the first row always differs from the -1 memory, which is
                ' harmless since a page is already pending.
                If cb_Order_YCN.Checked And cb_NewPage.Checked Then
                    If ListGakunen <> .GetSqlInt16(6).Value Then
                        NewPage = True
                        ListGakunen = .GetSqlInt16(6).Value
                    End If
                    If ListKumi <> .GetSqlInt16(7).Value Then
                        NewPage = True
                        ListKumi = .GetSqlInt16(7).Value
                    End If
                End If
                If NewPage = True Then
                    ' No Page.Next before the first row, so the report does not start with an
                    ' empty page.
                    If ListCNT > 1 Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                    NewPage = False
                    PageIndex = PageIndex + 1
                    XlsReportCtrlWrk.Page.Start(1)

                    ListSTS = 0

                    ' The print-date cell is written once per page, under m13_dateflg.
                    If m13_dateflg = 0 Then XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                    If m13_dateflg <> 0 Then XlsReportCtrlWrk.Cell("**印刷日").Value = ""
                End If

                ' The third argument offsets the template row by ListSTS × 2, so each entry fills
                ' two sheet rows: slot 3 lands 6 rows below the first.
                XlsReportCtrlWrk.Cell("**書名　巻次", 0, ListSTS * 2).Value = .GetSqlString(3).Value
                XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, ListSTS * 2).Value = .GetSqlString(18).Value
                XlsReportCtrlWrk.Cell("**請求記号", 0, ListSTS * 2).Value = .GetSqlString(20).Value

                XlsReportCtrlWrk.Cell("**資料種別", 0, ListSTS * 2).Value = JboxV5R2_Lib.Gets_m15_name(.GetSqlInt16(19).Value)

                XlsReportCtrlWrk.Cell("**利用者番号", 0, ListSTS * 2).Value = .GetSqlString(4).Value

                XlsReportCtrlWrk.Cell("**年組番", 0, ListSTS * 2).Value = JboxV5R2_Lib.Get_ClassNameNumber(.GetSqlInt16(6).Value, .GetSqlInt16(7).Value, .GetSqlInt16(8).Value)
                XlsReportCtrlWrk.Cell("**貸出者", 0, ListSTS * 2).Value = .GetSqlString(5).Value 'ユーザー名
                XlsReportCtrlWrk.Cell("**予約日", 0, ListSTS * 2).Value = .GetSqlDateTime(14).Value.ToString("yyyy/MM/dd") '予約日
                ' Shows queue position over d03_total, for example 2/5.
                XlsReportCtrlWrk.Cell("**予約順", 0, ListSTS * 2).Value = .GetSqlInt32(9).ToString & "/" & .GetSqlInt32(10).ToString '予約順番 / 予約数

                '取置数の計算
                j_d01_code = .GetSqlInt32(17).Value
                ' Same rule as on screen but using the stored d03_keep: with 2 held copies,
                ' positions 1 and 2 print as held and 3 as "予約中"; a nonzero d03_validflg adds "＊".
                If .GetSqlInt32(9).Value > j_d01_code Then
                    XlsReportCtrlWrk.Cell("**予約状態", 0, ListSTS * 2).Value = "予約中"
                Else
                    If .GetSqlInt16(16).Value = 0 Then
                        XlsReportCtrlWrk.Cell("**予約状態", 0, ListSTS * 2).Value = "取置中"
                    Else
                        XlsReportCtrlWrk.Cell("**予約状態", 0, ListSTS * 2).Value = "取置中＊"
                    End If

                End If

                ' The remarks column takes the furnishings text when the checkbox is ticked,
                ' otherwise the collection info.
                If cb_print_furnishings.Checked Then
                    XlsReportCtrlWrk.Cell("**備考", 0, ListSTS * 2).Value = .GetSqlString(22).Value
                Else
                    XlsReportCtrlWrk.Cell("**備考", 0, ListSTS * 2).Value = .GetSqlString(21).Value
                End If
            End While
            .Close()
        End With
        cmd.Dispose()
        '
        ' エクセルプリントアウト完了
        '

        XlsReportCtrlWrk.Page.End()

        '
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.Best '最適な表示倍率
        ' Preview settings: best zoom, maximised window, no progress dialog.
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized '最大化
        XlsReportCtrlWrk.Option.ProgressDialog = False

        ' The finished report is saved under the output folder with the mode's file name, and the
        ' preview window gets the matching caption.
        If md = 1 Then
            XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_1_Xl
            XlsReportCtrlWrk.Option.ViewCaption = "予約一覧"
        Else
            XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_2_Xl
            XlsReportCtrlWrk.Option.ViewCaption = "取置一覧"
        End If
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        ' Opens the saved report in preview.
        XlsReportCtrlWrk.Out.PreView()


    End Sub


    '***************************************************************
    '*  処理説明  : カードの印刷
    '*  戻り程度  :   Nothing
    '*  備考　　  :  ２枚by１１項目
    '***************************************************************
    Private Sub PrintCardData(ByRef SQL_Con As SqlClient.SqlConnection)

        Const Prnt_Sh2 As String = "Sheet2"
        Const Prnt_Xl2 As String = "Xls2.xls"
        Dim j_listUser As String = ""
        Dim cmd As SqlClient.SqlCommand
        Dim ListCNT As Integer
        Dim i As Integer
        Dim NewPage As Boolean
        Dim NewCard As Boolean
        Dim kp_Count_R As Integer
        Dim kp_Count_N As Integer
        Dim sql1 As String = ""
        Dim sql2 As String = ""
        Dim sql3 As String = ""
        Dim AllCount As Integer
        Dim LineCNT As Integer
        Dim CardCNT As Integer
        Dim PageCNT As Integer
        Dim frm1 As String = ""
        Dim whr1 As String = ""
        Dim whr2 As String = ""
        Dim whrOpt As String = ""
        Dim odr1 As String = ""
        Dim odr2 As String = ""
        Dim SqlRdr As SqlClient.SqlDataReader
        '
        ' エクセルオープン
        '

        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_3_Fn
        ' Cards use the list180 template and its sheet.
        XlsReportCtrlWrk.Start.File()

        XlsReportCtrlWrk.Option.ExcelMode = False   ' タイトルはシート名
        XlsReportCtrlWrk.Page.Begin(Prnt_3_Sh, "1") ' 処理指定あり

        '
        ' 全件読み込み
        '
        NewPage = True
        NewCard = True
        CardCNT = 0
        LineCNT = 0
        AllCount = 0
        PageCNT = 0
        '
        ' sql文の作成
        '
        MakeSql_DispData(SQL_Con, sql1, sql2, frm1, whr1, whr2, whrOpt, odr1, odr2)
        ' Cards are made only for rows within the held-copy count, the same filter as the held
        ' list.
        sql3 = sql1 & frm1 & whr1 & whrOpt & " AND d03_order<=d03_keep " & odr1
        cmd = New SqlClient.SqlCommand(sql3, SQL_Con)
        SqlRdr = cmd.ExecuteReader
        With SqlRdr
            While .Read
                AllCount = AllCount + 1
                LineCNT = LineCNT + 1
                ' Cards break on each change of user code between consecutive rows, so the sort
                ' chosen by cb_Order_YCN decides whether one user's rows arrive together; a new
                ' user forces LineCNT to 12 to start a card.
                If j_listUser <> .GetSqlString(4).Value Then
                    LineCNT = 12
                    j_listUser = .GetSqlString(4).Value
                End If
                If LineCNT >= 11 Then
                    CardCNT = CardCNT + 1
                    LineCNT = 0
                    NewCard = True
                End If
                ' A third card on a page (CardCNT 2) starts a new page, giving 2 cards per page.
                If CardCNT >= 2 Then
                    NewPage = True
                End If
                If NewPage Then
                    If AllCount > 1 Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                    XlsReportCtrlWrk.Page.Start(1)
                    NewPage = False
                    PageCNT = PageCNT + 1
                    CardCNT = 0
                    LineCNT = 0
                End If

                If NewCard = True Then
                    NewCard = False
                    ' Card header cells are offset 27 rows per card, so the second card on a page
                    ' starts 27 rows below the first.
                    XlsReportCtrlWrk.Cell("**コメント上段", 0, 27 * CardCNT).Value = SystemVarStruct.m13_comup1
                    XlsReportCtrlWrk.Cell("**コメント下段", 0, 27 * CardCNT).Value = SystemVarStruct.m13_comdn1
                    XlsReportCtrlWrk.Cell("**利用者番号", 0, 27 * CardCNT).Value = .GetSqlString(4).Value
                    XlsReportCtrlWrk.Cell("**年組番", 0, 27 * CardCNT).Value = JboxV5R2_Lib.Get_ClassNameNumber(.GetSqlInt16(6).Value, .GetSqlInt16(7).Value, .GetSqlInt16(8).Value)
                    XlsReportCtrlWrk.Cell("**貸出者", 0, 27 * CardCNT).Value = .GetSqlString(5).Value
                End If

                ' Each detail line goes 27 × card + line rows down: the fourth line of the second
                ' card is 27 + 3 = 30 rows below the template cell.
                XlsReportCtrlWrk.Cell("**予約日", 0, 27 * CardCNT + LineCNT).Value = .GetSqlDateTime(14).Value.ToString("yyyy/MM/dd")

                XlsReportCtrlWrk.Cell("**資料名", 0, 27 * CardCNT + LineCNT).Value = .GetSqlString(3).Value
                XlsReportCtrlWrk.Cell("**巻次", 0, 27 * CardCNT + LineCNT).Value = .GetSqlString(23).Value
                ' Ordinal 10 is d03_total, printed as the number of people reserving.
                XlsReportCtrlWrk.Cell("**予約人数", 0, 27 * CardCNT + LineCNT).Value = .GetSqlInt32(10).ToString

            End While
            .Close()
        End With
        cmd.Dispose()
        '
        ' エクセルプリントアウト完了
        '

        XlsReportCtrlWrk.Page.End()

        '
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.Best '最適な表示倍率

        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized '最大化
        XlsReportCtrlWrk.Option.ProgressDialog = False

        ' Saved as Xls180.xls in the output folder before preview.
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_3_Xl
        XlsReportCtrlWrk.Option.ViewCaption = "取置きお知らせ状"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True

        XlsReportCtrlWrk.Out.PreView()

    End Sub
    '***************************************************************
    '*  処理説明  : 組毎の改ページ指定
    '*  戻り程度  :   Nothing
    '*  備考　　  :  
    '***************************************************************
    Private Sub cb_NewPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_NewPage.CheckedChanged
    End Sub

    '***************************************************************
    '*  処理説明  : 利用者クラス選択変更
    '*  戻り程度  :   Nothing
    '*  備考　　  :  予約一覧を再表示する
    '***************************************************************
    Private Sub cb_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_class.SelectedIndexChanged
        ' Changing the class filter reloads the list at once.
        Call RefreshDataList_DispPage()
    End Sub

    '***************************************************************
    '*  処理説明  : 利用者クラス予約一覧表を印刷
    '*  戻り程度  :   Nothing
    '*  備考　　  :  予約一覧を基にEXCELで一覧表を印刷する
    '***************************************************************
    Private Sub bt_ReserveList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_ReserveList.Click
        ' Each print button opens its own connection for the print routine and closes it in
        ' Finally.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()
        ' The form is disabled while the report is built; Finally re-enables it and closes the
        ' connection even if printing throws.
        Me.Enabled = False
        Try
            PrintReserveList(SQL_Con)
        Finally
            Me.Enabled = True
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    '***************************************************************
    '*  処理説明  : 利用者クラス取置一覧表を印刷
    '*  戻り程度  :   Nothing
    '*  備考　　  :  予約一覧を基にEXCELで一覧表を印刷する
    '***************************************************************
    Private Sub bt_KeepList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_KeepList.Click
        ' Same pattern as bt_ReserveList_Click, printing the held list.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()
        Me.Enabled = False
        Try
            PrintKeepList(SQL_Con)
        Finally
            Me.Enabled = True
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    '***************************************************************
    '*  処理説明  : 取置きお知らせ状を印刷
    '*  戻り程度  :   Nothing
    '*  備考　　  :  利用者別にEXCELで印刷する
    '***************************************************************
    Private Sub bt_ReserveCard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_ReserveCard.Click
        ' Same pattern, printing the notice cards.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()
        Me.Enabled = False
        Try
            PrintCardData(SQL_Con)
        Finally
            Me.Enabled = True
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    '***************************************************************
    '*  処理説明  : 予約管理の終了
    '*  戻り程度  :   Nothing
    '*  備考　　  :  
    '***************************************************************
    Private Sub Sys403Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys403Menu08.Click
        ' Disposing the form closes it.
        Me.Dispose()
        Exit Sub
    End Sub

    Private Sub CheckKeepOut(ByRef SQL_Con As SqlClient.SqlConnection)

        ' The hold check is delegated entirely to this library routine.
        JboxV5R2_Book.BookValidflg_remakeAll(SQL_Con)
        Exit Sub
    End Sub

    Private Sub NU_CheckKeepOut(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim kp_cnt As Integer
        Dim i As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim j_r As Integer
        Dim SqlRdr As SqlClient.SqlDataReader
        Dim j_cnt As Integer
        Dim j_list() As Integer
        Dim sql As String
        Dim wkdate As String
        ' Holds whose d03_validday is earlier than today's midnight get d03_validflg=1; only
        ' unresolved valid rows with a nonzero d03_d02_code are touched.
        wkdate = Today.ToString("yyyy/MM/dd 00:00:00")
        sql = "UPDATE d03_reserve SET d03_validflg=1 WHERE d03_valid=0 AND d03_d01_code<= 0 AND d03_d02_code<>0 AND d03_validday<'" & wkdate & "'"
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        '
        ' 表示データ読み込み処理
        '
        sql = "SELECT COUNT( DISTINCT d03_j23_code ) FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<= 0"
        ' Counts distinct books with unresolved reservations, to size the list read next.
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        SqlRdr = cmd.ExecuteReader
        If SqlRdr.Read = True Then
            kp_cnt = SqlRdr.GetSqlInt32(0).Value
        Else
            kp_cnt = 0
        End If
        SqlRdr.Close()
        cmd.Dispose()

        If kp_cnt > 0 Then

            ' ReDim with kp_cnt gives kp_cnt+1 slots; the read below stores at most kp_cnt codes
            ' in case the table changed between the two queries.
            ReDim j_list(kp_cnt)
            j_cnt = 0
            sql = "SELECT DISTINCT d03_j23_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code<= 0"
            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            SqlRdr = cmd.ExecuteReader
            While SqlRdr.Read
                If j_cnt < kp_cnt Then
                    j_list(j_cnt) = SqlRdr.GetSqlInt32(0).Value
                    j_cnt = j_cnt + 1
                End If
            End While
            SqlRdr.Close()
            cmd.Dispose()
            ' From here kp_cnt is the number of codes actually read.
            kp_cnt = j_cnt
            For j_cnt = 0 To kp_cnt - 1

                ' COUNT(DISTINCT) skips only NULL, so an empty copy code counts as one value: rows
                ' with '' and one real code give 2.
                sql = "SELECT COUNT( DISTINCT d03_m30_code ) FROM d03_reserve WHERE d03_j23_code=" & j_list(j_cnt).ToString & " AND d03_valid=0 AND d03_d01_code<= 0"
                cmd = New SqlClient.SqlCommand(sql, SQL_Con)
                SqlRdr = cmd.ExecuteReader
                If SqlRdr.Read = True Then
                    j_r = SqlRdr.GetSqlInt32(0).Value
                Else
                    j_r = 0
                End If
                SqlRdr.Close()
                cmd.Dispose()
                ' 取置かれている本の数を現在の蔵書冊数として保存
                sql = "UPDATE d03_reserve SET d03_total=" & j_r.ToString & " FROM d03_reserve WHERE d03_j23_code=" & j_list(j_cnt).ToString & " AND d03_valid=0 AND d03_d01_code<= 0"
                ' Every unresolved row of the book receives that count as its d03_total.
                cmd = New SqlClient.SqlCommand(sql, SQL_Con)
                cmd.ExecuteNonQuery()
                cmd.Dispose()

            Next
        End If


    End Sub
    Private Sub bt_CheckKeepOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CheckKeepOut.Click
        ' Ignored until Init2 has finished.
        If InitFin = False Then Exit Sub

        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        ' データベースオープン
        '
        SQL_Con.Open()
        ' The list is not reloaded after the check; changes appear on the next refresh.
        bt_job_executing = False

        ' 取置確認
        '
        Call CheckKeepOut(SQL_Con)

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub
    '***************************************************************
    '*  処理説明  : 年組番順の表示時には組毎の改ページ指定を表示
    '*  戻り程度  :   Nothing
    '*  備考　　  :  年組番の印刷
    '***************************************************************
    Private Sub cb_Order_YCN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Order_YCN.CheckedChanged
        ' Reloads so the new order shows at once.
        Call RefreshDataList_DispPage()
        ' The class page-break option is shown only with grade/class order, the only case where
        ' PrintReserveList2 uses it.
        If cb_Order_YCN.Checked = True Then
            cb_NewPage.Visible = True
        Else
            cb_NewPage.Visible = False
        End If
    End Sub


    Private Sub VScrlBar_DataList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
        '
        ' 変更フラグON=動作中
        '
        If VScrlBar_DataListtActive = True Then Exit Sub
        VScrlBar_DataListtActive = True

        ' Only EndScroll redraws, so the page is drawn once when a click or drag finishes; the
        ' other types do nothing.
        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition

            Case ScrollEventType.EndScroll
                ' The scrollbar value is the zero-based offset, so value 15 shows entries 16
                ' onward.
                DataDispD = VScrlBar_DataList.Value
                DataList_DispPage()

        End Select
        VScrlBar_DataListtActive = False
        Exit Sub

    End Sub


    '***************************************************************
    '*  処理説明  :   エンターキー入力
    '*  戻り程度  :   Nothing
    '*  備考　　  :   
    '***************************************************************
    Private Sub i_m30_code_keyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_m30_code.KeyPress
        '
        ' 資料番号入力処理
        '
        Dim m30_code_szw As String = ""
        Dim m30_code As String = ""
        ' Only Enter triggers processing; Handled stops the key from reaching the text box.
        If ex.KeyChar = Chr(Keys.Enter) Then
            ex.Handled = True
            l_AddKeepRes.Text = ""
            ' Input of two characters or fewer is left in the box untouched.
            If i_m30_code.Text.Length > 2 Then
                ' When the first and last characters are both A to D in either case, both are
                ' stripped: "A12345B" becomes "12345".
                If InStr("ABCDabcd", Microsoft.VisualBasic.Left(i_m30_code.Text, 1)) > 0 Then
                    If InStr("ABCDabcd", Microsoft.VisualBasic.Right(i_m30_code.Text, 1)) > 0 Then

                        i_m30_code.Text = Microsoft.VisualBasic.Mid(i_m30_code.Text, 2, i_m30_code.Text.Length - 2)
                    End If
                End If

                m30_code_szw = i_m30_code.Text
                ' When the library conversion returns True its result replaces the text; otherwise
                ' the text is used as typed.
                If JboxV5R2_Lib.cal_Zousyono(m30_code_szw, m30_code, True) = True Then

                    i_m30_code.Text = m30_code
                End If

                ' The result is shown in the label and the box is cleared for the next scan; when
                ' Job_KeepBook returns Nothing the label ends up empty.
                l_AddKeepRes.Text = Job_KeepBook(i_m30_code.Text)
                i_m30_code.Text = ""
            End If
        End If
    End Sub

    Private Function Job_KeepBook(ByVal m30_code As String) As String
        Dim msgbox_wk As String = ""
        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim sql As String
        Dim d03_code As Long = 0
        Dim cnt As Integer
        Dim SqlRdr As SqlClient.SqlDataReader = Nothing
        Dim j23_code As Integer
        Dim kp_R As Integer = 0
        Dim kp_N As Integer = 0
        Dim d01_code As Integer = 0
        ' Opens its own connection; the order below matters because each step depends on the
        ' previous one.
        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        '
        ' Keep_Book=d03_m30_code,d03_j23_code,d03_d02_code=1
        '   当該資料をd03_reserve.d03_m30_codeとして追加する
        '
        '
        ' まず、当該m30_codeをd03_reserveのd03_m30_codeからクリア
        '

        ' まず既存の取置を解除　---------------------------------------------------------------------------------
        '
        sql = "UPDATE d03_reserve SET d03_m30_code='' WHERE d03_m30_code=@m30_code"
        ' The scanned copy is first detached from whatever rows carry it, so a rescan does not
        ' count or attach it twice.
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", m30_code)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' ---------------------------------------------------------------------------------

        ' Keep_Codeのクリア
        '
        sql = "UPDATE d03_reserve SET d03_d02_code=0 WHERE d03_m30_code=''"
        ' Every row with a blank copy code loses its hold marker, including rows just detached
        ' above.
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        '
        ' 資料番号が一致する資料の有効予約数と取置数を計算
        '
        sql = "SELECT " & _
              "(SELECT COUNT(         d03_code    ) FROM d03_reserve " & _
              " WHERE d03_j23_code IN (SELECT m30_j23_code FROM  m30_collection WHERE m30_code=@m30_code) AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
              ",(SELECT COUNT(DISTINCT d03_m30_code) FROM d03_reserve" & _
              " WHERE d03_j23_code IN (SELECT m30_j23_code FROM  m30_collection WHERE m30_code=@m30_code) AND d03_m30_code>'')"
        ' kp_R counts unresolved reservations with d03_validflg 0 for the book this copy belongs
        ' to; kp_N counts that book's distinct non-blank held copy codes, which no longer includes
        ' this copy.
        cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", m30_code)
        SqlRdr = cmd.ExecuteReader
        If SqlRdr.Read = True Then
            kp_R = SqlRdr.GetSqlInt32(0).Value
            kp_N = SqlRdr.GetSqlInt32(1).Value
        End If
        SqlRdr.Close()
        cmd.Dispose()

        ' 取置の必要の有無
        '
        If kp_R > kp_N Then
            ' 空番号を取得
            cnt = 0
            ' A hold is needed only when eligible reservations outnumber held copies: 3
            ' reservations and 2 held copies mean this copy is held. Make_d03_code is tried until
            ' it returns a positive code, at most 11 times.
            Do
                d03_code = JboxV5R2_Book.Make_d03_code(SQL_Con)
                If d03_code > 0 Then Exit Do

                cnt = cnt + 1
                If cnt > 10 Then
                    Exit Do
                End If
            Loop


            ' d03_codeが有る
            If d03_code > 0 Then
                ' m30_code,蔵書コードをセットして登録を完了
                sql = "UPDATE d03_reserve" & _
                      " SET d03_m30_code=@m30_code" & _
                      ",d03_j23_code=(SELECT ISNULL(m30_j23_code,0) FROM m30_collection WHERE m30_code=@m30_code)" & _
                      ",d03_d02_code=1 " & _
                      " WHERE d03_code=" & d03_code.ToString
                ' The new row gets the copy code, the copy's book code (0 when NULL) and
                ' d03_d02_code=1, which marks it as a held copy in all the counts above.
                cmd = New SqlClient.SqlCommand(sql, SQL_Con)
                cmd.Parameters.AddWithValue("@m30_code", m30_code)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
            Job_KeepBook = "取り置きしてください"

        Else
            ' In this branch the function's return value is never assigned, so it returns Nothing.
            MsgBox("この本は取り置く必要がありません。")

        End If


        SQL_Con.Close()
        SQL_Con.Dispose()

        ' Reloads the list; DispDataList then redraws from the first page again.
        RefreshDataList_DispPage()
        DispDataList()

    End Function

    Private Sub bt_ClearKeepBooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ClearKeepBooks.Click

        Dim cmd As SqlClient.SqlCommand = Nothing
        Dim sql As String

        ' DefaultButton2 makes No the default answer.
        If MsgBox("本当に取置き本情報を削除しますか？" & vbCrLf & _
                  "取置かれている本はもう一度登録してください。", _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "取消し削除確認") = MsgBoxResult.Yes Then

            Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            '
            ' sql文の作成
            '
            SQL_Con.Open()

            ' No WHERE clause: every row of d03_reserve, valid or not, loses its copy code and
            ' hold marker.
            sql = "UPDATE d03_reserve SET d03_m30_code='',d03_d02_code=0"

            cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            SQL_Con.Close()
            SQL_Con.Dispose()
            ' Reloads so every row shows as reserved again.
            RefreshDataList_DispPage()
            DispDataList()
        End If


    End Sub

    Private Sub bt_KeepOver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_KeepOver.Click

    End Sub
End Class

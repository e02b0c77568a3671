' Loads query results from SQL Server into fixed-size, 1-based parallel arrays and shows them 25
' rows at a time in grids built from Label controls. ReadDispData2 and ReadDispData3 run SQL text
' built by MakeSql_DispData2 or MakeSql_DispData3 and fill the d2_ or d3_ arrays. They set the row
' count (DataCountN2 or DataCountN3) and reset the top-row offset (DataDispD2 or DataDispD3). They
' then call DispDataList2 or DispDataList3, which configures the list's scrollbar and calls the
' matching DataListN_DispPage to write records offset+1 through offset+25 into the lstN_ labels.
' MakeDispList1Area and MakeDispList2Area create those label rows and must run before any page
' method writes to them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports JboxV5R2_Lib

Partial Public Class Sys400_05
    Inherits System.Windows.Forms.UserControl

    '*------------------------------------------------------------------------------*
    '*
    '*  Procedure  Name : ReadDispData2(ByRef SQL_Con As SqlConnection)
    '*
    '*      Inp        : SQL_Con             :SqlConnection
    '*      Outp       : 
    '*      Comment    : 資料取得処理
    '*
    '*------------------------------------------------------------------------------*
    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim rd As SqlDataReader
        Dim SQLtxt As String

        'データ取得
        SQLtxt = MakeSql_DispData2(False)
        ' The connection must already be open, because ExecuteReader is called on it directly. It
        ' is passed ByRef but never reassigned here.
        SQL_Com = New SqlCommand(SQLtxt, SQL_Con)
        rd = SQL_Com.ExecuteReader()

        'レコード反映
        DataCountN2 = 0
        ' Rows beyond 16000 are still read but dropped, so the reader is drained to the end. Slots
        ' 1 to 16000 are written and slot 0 is never used, so each d2_ array needs at least 16001
        ' elements.
        Do While rd.Read
            If DataCountN2 < 16000 Then
                DataCountN2 = DataCountN2 + 1

                ' Column ordinals are positional and not in field order: 4 and 10 to 13 are
                ' skipped, and 14 is read before 15 and 16. Any change to the SELECT list in
                ' MakeSql_DispData2 must be matched here. Reading .Value of a SqlTypes value
                ' throws SqlNullValueException on NULL, so every column read here must be
                ' non-null.
                d2_JobDate(DataCountN2) = rd.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")
                d2_lend(DataCountN2) = rd.GetSqlInt64(1).Value
                d2_retn(DataCountN2) = rd.GetSqlInt64(2).Value

                d2_m30_code(DataCountN2) = rd.GetSqlString(3).Value
                d2_rname(DataCountN2) = rd.GetSqlString(14).Value
                d2_m22_code(DataCountN2) = rd.GetSqlString(5).Value
                d2_m22_m01_code(DataCountN2) = rd.GetSqlInt16(6).Value
                d2_m22_m02_code(DataCountN2) = rd.GetSqlInt16(7).Value
                d2_m22_number(DataCountN2) = rd.GetSqlInt16(8).Value
                d2_m22_name(DataCountN2) = rd.GetSqlString(9).Value
                d2_lendflg(DataCountN2) = rd.GetSqlInt16(16).Value

                ' Only the date part is kept, in fixed-width yyyy/MM/dd form. This lets
                ' DataList2_DispPage compare it as a string against "1900/01/01".
                d2_LendDate(DataCountN2) = rd.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd")
            End If

        Loop

        'データリーダを閉じる
        rd.Close()
        SQL_Com.Dispose()

        '表示制御セット
        DataDispD2 = 0

        'データ表示
        DispDataList2()

    End Sub

    ''' <summary>
    ''' This fills the returned-items list only when wh3_m30_code or wh3_m23_code has text.
    ''' Otherwise it shows an empty list. The SQL text is built in either case.
    ''' </summary>
    Private Sub ReadDispData3(ByRef SQL_Con As SqlConnection)

        Dim SQL_Com As SqlCommand
        Dim rd As SqlDataReader
        Dim SQLtxt As String

        'データ取得
        SQLtxt = MakeSql_DispData3()

        '検索終了データが空ならば処理を終了
        If wh3_m30_code.Length > 0 Or wh3_m23_code.Length > 0 Then
            ' The query only runs when one of the two filter codes has text. Its ordinals skip
            ' column 2 and read column 8 before columns 3 to 7, so they must follow
            ' MakeSql_DispData3's SELECT order.
            SQL_Com = New SqlCommand(SQLtxt, SQL_Con)
            rd = SQL_Com.ExecuteReader()
            'レコード反映
            DataCountN3 = 0
            ' This uses the same 16000-row cap as list 2. Extra rows are consumed but discarded,
            ' and slot 0 of each d3_ array stays unused.
            Do While rd.Read
                If DataCountN3 < 16000 Then

                    DataCountN3 = DataCountN3 + 1

                    d3_LendDate(DataCountN3) = rd.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")
                    d3_m30_code(DataCountN3) = rd.GetSqlString(1).Value
                    d3_rname(DataCountN3) = rd.GetSqlString(8).Value
                    d3_m22_code(DataCountN3) = rd.GetSqlString(3).Value
                    d3_m22_m01_code(DataCountN3) = rd.GetSqlInt16(4).Value
                    d3_m22_m02_code(DataCountN3) = rd.GetSqlInt16(5).Value
                    d3_m22_number(DataCountN3) = rd.GetSqlInt16(6).Value
                    d3_m22_name(DataCountN3) = rd.GetSqlString(7).Value
                    ' Stored date-only so DataList3_DispPage can treat "1900/01/01" and earlier as
                    ' no date by string comparison.
                    d3_ReturnDate(DataCountN3) = rd.GetSqlDateTime(9).Value.ToString("yyyy/MM/dd")

                End If

            Loop
            'データリーダを閉じる
            rd.Close()
            SQL_Com.Dispose()

        Else
            ' Zeroing the count without querying makes DispDataList3 hide the scrollbar and
            ' DataList3_DispPage blank all 25 rows, which clears any previous result.
            DataCountN3 = 0
        End If

        '表示制御セット
        DataDispD3 = 0

        'データ表示
        DispDataList3()

    End Sub

    '*------------------------------------------------------------------------------*
    '*
    '*  Procedure  Name : DispDataList1
    '*
    '*      Inp        : 
    '*      Outp       : 
    '*      Comment    : 表示位置のスクロールバーの値をセットする
    '*
    '*------------------------------------------------------------------------------*
    Private Sub DispDataList1()

        '表示制御セット
        DataDispD1 = 0

        'スクロールバー表示
        If DataCountN1 > 25 Then

            '新しい設定をセットする
            VScrlBar_DataList1.Visible = True   '表示ON
            ' The bar appears only with more than 25 rows. With Maximum = count - 1 and
            ' LargeChange = 25, the highest value a user can scroll to is count - 25. For example,
            ' 30 rows give Maximum 29 and a top value of 5, which shows records 6 to 30.
            VScrlBar_DataList1.SmallChange = 1
            VScrlBar_DataList1.LargeChange = 25   '1ページのライン数
            VScrlBar_DataList1.Minimum = 0            'ミニマム
            VScrlBar_DataList1.Maximum = DataCountN1 - 1            'マキシマム
            ' DataDispD1 was just reset, so the bar always starts at the top whenever the list is
            ' redisplayed.
            VScrlBar_DataList1.Value = DataDispD1

        Else

            'スクロールバー表示
            VScrlBar_DataList1.Visible = False   '表示OFF

        End If

        'データ表示
        DataList1_DispPage()

    End Sub

    ''' <summary>
    ''' Same scrollbar setup as DispDataList1, for list 2. The offset is reset here as well as in
    ''' ReadDispData2, so a direct call also returns the list to its first page.
    ''' </summary>
    Private Sub DispDataList2()

        '表示制御セット
        DataDispD2 = 0

        'スクロールバー表示
        If DataCountN2 > 25 Then
            '新しい設定をセットする
            VScrlBar_DataList2.Visible = True   '表示ON
            VScrlBar_DataList2.SmallChange = 1
            VScrlBar_DataList2.LargeChange = 25   '1ページのライン数
            VScrlBar_DataList2.Minimum = 0            'ミニマム
            VScrlBar_DataList2.Maximum = DataCountN2 - 1            'マキシマム
            VScrlBar_DataList2.Value = DataDispD2
        Else
            ' With 25 rows or fewer, every record fits on one page, so no scrolling is offered and
            ' the offset stays 0.
            VScrlBar_DataList2.Visible = False   '表示OFF
        End If

        'データ表示
        DataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Same scrollbar setup for list 3. With a count of 0 it hides the bar and DataList3_DispPage
    ''' leaves all rows blank.
    ''' </summary>
    Private Sub DispDataList3()

        '表示制御セット
        DataDispD3 = 0

        'スクロールバー表示
        If DataCountN3 > 25 Then

            '新しい設定をセットする
            VScrlBar_DataList3.Visible = True   '表示ON
            VScrlBar_DataList3.SmallChange = 1
            VScrlBar_DataList3.LargeChange = 25   '1ページのライン数
            VScrlBar_DataList3.Minimum = 0            'ミニマム
            VScrlBar_DataList3.Maximum = DataCountN3 - 1            'マキシマム
            VScrlBar_DataList3.Value = DataDispD3

        Else

            VScrlBar_DataList3.Visible = False   '表示OFF

        End If
        'データ表示
        DataList3_DispPage()

    End Sub


    '*------------------------------------------------------------------------------*
    '*
    '*  Procedure  Name :DataList1_DispPage()
    '*
    '*      Inp        : 
    '*      Outp       : 
    '*      Comment    : 資料一覧の表示ページ画面セット
    '*
    '*------------------------------------------------------------------------------*
    Private Sub DataList1_DispPage()
        Dim i, ii As Integer

        ' Visible row i shows record DataDispD1 + i. With an offset of 10, the rows show records
        ' 11 to 35. Rows past DataCountN1 stay blank.
        For i = 1 To 25

            ii = DataDispD1 + i
            ' Each row is cleared first, so a row past the end of the data shows nothing and no
            ' earlier page's text remains. The second clear in the Else repeats the same reset.
            DataList1_Clear1(i)
            If ii <= DataCountN1 Then

                lst1_number(i).Text = d1_number(ii)
                lst1_m30_code(i).Text = d1_m30_code(ii)
                lst1_rname(i).Text = d1_rname(ii)
                lst1_m22_code(i).Text = d1_m22_code(ii)
                lst1_m22_name(i).Text = d1_m22_name(ii)
                ' The class column is not stored. It is computed for each display from the three
                ' code numbers through Get_ClassNameNumber.
                lst1_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d1_m22_m01_code(ii), d1_m22_m02_code(ii), d1_m22_number(ii))
                lst1_lendday(i).Text = d1_lendday(ii)
                lst1_planday(i).Text = d1_planday(ii)
                ' Zero or negative flags show "通常" and positive flags show "一時". List 2 tests = 0
                ' instead, so a negative flag there shows "一時".
                If d1_lendflg(ii) <= 0 Then
                    lst1_lendflg(i).Text = "通常"
                Else
                    lst1_lendflg(i).Text = "一時"
                End If
            Else
                DataList1_Clear1(i)
            End If

        Next i

    End Sub

    Private Sub DataList2_DispPage()
        Dim i, ii As Integer

        For i = 1 To 25

            ' This uses the same paging arithmetic as list 1, driven by DataDispD2 and
            ' DataCountN2.
            ii = DataDispD2 + i
            DataList2_Clear1(i)
            If ii <= DataCountN2 Then

                lst2_JobDate(i).Text = d2_JobDate(ii)

                ' The Int64 is compared as a string against "0", character by character. "5" and
                ' "10" both sort after "0", so they show a label. "0" does not, and neither does
                ' "-1", since "-" sorts before "0". In effect, only positive counts produce text.
                If d2_lend(ii).ToString > "0" Then
                    ' A flag of 0 gives "通常". Any other value, including negative, gives "一時". The
                    ' retn column below uses the same mapping.
                    If d2_lendflg(ii) = 0 Then
                        lst2_lend(i).Text = "通常"
                    Else
                        lst2_lend(i).Text = "一時"
                    End If
                Else
                    lst2_lend(i).Text = ""
                End If

                If d2_retn(ii).ToString > "0" Then
                    If d2_lendflg(ii) = 0 Then
                        lst2_retn(i).Text = "通常"
                    Else
                        lst2_retn(i).Text = "一時"
                    End If
                Else
                    lst2_retn(i).Text = ""
                End If
                lst2_m30_code(i).Text = d2_m30_code(ii)
                lst2_rname(i).Text = d2_rname(ii)
                lst2_m22_code(i).Text = d2_m22_code(ii)
                lst2_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d2_m22_m01_code(ii), d2_m22_m02_code(ii), d2_m22_number(ii))
                lst2_m22_name(i).Text = d2_m22_name(ii)

                ' The lend date is shown only on rows whose retn count is positive and whose date
                ' is after "1900/01/01". The fixed-width yyyy/MM/dd format makes string order
                ' match date order, so "1900/01/01" itself shows blank.
                If d2_retn(ii).ToString > "0" Then
                    If d2_LendDate(ii) > "1900/01/01" Then
                        lst2_LendDate(i).Text = d2_LendDate(ii)
                    Else
                        lst2_LendDate(i).Text = ""
                    End If
                Else
                    lst2_LendDate(i).Text = ""
                End If
            End If

        Next i

    End Sub

    Private Sub DataList3_DispPage()

        Dim i, ii As Integer

        For i = 1 To 25

            ' This uses the same paging scheme for list 3. DataList3_Clear1 runs first, so rows
            ' past DataCountN3 remain empty.
            ii = DataDispD3 + i
            DataList3_Clear1(i)
            If ii <= DataCountN3 Then

                lst3_LendDate(i).Text = d3_LendDate(ii)

                lst3_m30_code(i).Text = d3_m30_code(ii)
                lst3_rname(i).Text = d3_rname(ii)
                lst3_m22_code(i).Text = d3_m22_code(ii)
                lst3_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d3_m22_m01_code(ii), d3_m22_m02_code(ii), d3_m22_number(ii))
                lst3_m22_name(i).Text = d3_m22_name(ii)
                ' Dates at or before the "1900/01/01" sentinel display as blank. The string
                ' comparison relies on the yyyy/MM/dd form set in ReadDispData3.
                If d3_ReturnDate(ii) > "1900/01/01" Then
                    lst3_ReturnDate(i).Text = d3_ReturnDate(ii)
                Else
                    lst3_ReturnDate(i).Text = ""
                End If
            End If

        Next i

    End Sub


    '*------------------------------------------------------------------------------*
    '*
    '*  Procedure  Name : 一覧クリア処理
    '*
    '*------------------------------------------------------------------------------*
    Private Sub DataList1_Clear1(ByVal i As Integer)

        ' This resets every cell in row i to empty text and BackColor_Normal. Only the number
        ' column also has its alignment reset, to MiddleCenter.
        lst1_number(i).Text = ""
        lst1_number(i).BackColor = BackColor_Normal
        lst1_number(i).TextAlign = ContentAlignment.MiddleCenter
        lst1_m30_code(i).Text = ""
        lst1_m30_code(i).BackColor = BackColor_Normal
        lst1_rname(i).Text = ""
        lst1_rname(i).BackColor = BackColor_Normal
        lst1_m22_code(i).Text = ""
        lst1_m22_code(i).BackColor = BackColor_Normal
        lst1_m22_name(i).Text = ""
        lst1_m22_name(i).BackColor = BackColor_Normal
        lst1_m22_class(i).Text = ""
        lst1_m22_class(i).BackColor = BackColor_Normal
        lst1_lendday(i).Text = ""
        lst1_lendday(i).BackColor = BackColor_Normal
        lst1_planday(i).Text = ""
        lst1_planday(i).BackColor = BackColor_Normal
        lst1_lendflg(i).Text = ""
        lst1_lendflg(i).BackColor = BackColor_Normal

    End Sub

    ''' <summary>
    ''' Same row reset for list 2, covering all nine label columns that DataList2_DispPage writes.
    ''' </summary>
    Private Sub DataList2_Clear1(ByVal i As Integer)

        lst2_JobDate(i).Text = ""
        lst2_JobDate(i).BackColor = BackColor_Normal
        lst2_lend(i).Text = ""
        lst2_lend(i).BackColor = BackColor_Normal
        lst2_retn(i).Text = ""
        lst2_retn(i).BackColor = BackColor_Normal
        lst2_m30_code(i).Text = ""
        lst2_m30_code(i).BackColor = BackColor_Normal
        lst2_rname(i).Text = ""
        lst2_rname(i).BackColor = BackColor_Normal
        lst2_m22_code(i).Text = ""
        lst2_m22_code(i).BackColor = BackColor_Normal
        lst2_m22_class(i).Text = ""
        lst2_m22_class(i).BackColor = BackColor_Normal
        lst2_m22_name(i).Text = ""
        lst2_m22_name(i).BackColor = BackColor_Normal
        lst2_LendDate(i).Text = ""
        lst2_LendDate(i).BackColor = BackColor_Normal

    End Sub

    ''' <summary>
    ''' Same row reset for list 3, covering all seven label columns that DataList3_DispPage writes.
    ''' </summary>
    Private Sub DataList3_Clear1(ByVal i As Integer)

        lst3_LendDate(i).Text = ""
        lst3_LendDate(i).BackColor = BackColor_Normal
        lst3_m30_code(i).Text = ""
        lst3_m30_code(i).BackColor = BackColor_Normal
        lst3_rname(i).Text = ""
        lst3_rname(i).BackColor = BackColor_Normal
        lst3_m22_code(i).Text = ""
        lst3_m22_code(i).BackColor = BackColor_Normal
        lst3_m22_class(i).Text = ""
        lst3_m22_class(i).BackColor = BackColor_Normal
        lst3_m22_name(i).Text = ""
        lst3_m22_name(i).BackColor = BackColor_Normal
        lst3_ReturnDate(i).Text = ""
        lst3_ReturnDate(i).BackColor = BackColor_Normal

    End Sub


    '*------------------------------------------------------------------------------*
    '*
    '*  Procedure  Name : MakeDispList1Area
    '*
    '*      Inp        : 
    '*      Outp       : 
    '*      Comment    : データ一覧の表示エリアを作成する
    '*
    '*------------------------------------------------------------------------------*
    Private Sub MakeDispList1Area()

        ' This builds 25 rows of nine labels, each sized from the matching l1_ header label. x
        ' starts at 1 and advances by the width plus 1. y is 1 + (height + 1) * (i - 1), so a
        ' 20-pixel height puts row 1 at 1, row 2 at 22 and row 25 at 505. Calling this again adds
        ' a second set of labels to the panel.
        Dim i, ii, iii As Integer
        Dim objCnt As Label               'コントロール

        For i = 1 To 25

            ii = 1
            ' Row spacing uses only l1_number's height, so every column's header label is assumed
            ' to share that height.
            iii = 1 + (l1_number.Height + 1) * (i - 1)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_number(i) = objCnt
            ' The label is stored in lst1_number before being sized and added, so DataList1_Clear1
            ' and DataList1_DispPage can reach it by row index.
            objCnt.Size = l1_number.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_number.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_m30_code(i) = objCnt
            objCnt.Size = l1_m30_code.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_m30_code.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_rname(i) = objCnt
            objCnt.Size = l1_rname.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_rname.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_m22_code(i) = objCnt
            objCnt.Size = l1_m22_code.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_m22_code.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_m22_name(i) = objCnt
            objCnt.Size = l1_m22_name.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_m22_name.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_m22_class(i) = objCnt
            objCnt.Size = l1_m22_class.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_m22_class.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_lendday(i) = objCnt
            objCnt.Size = l1_lendday.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_lendday.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_planday(i) = objCnt
            objCnt.Size = l1_planday.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_planday.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst1_lendflg(i) = objCnt
            objCnt.Size = l1_lendflg.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(objCnt)

            ii = ii + (1 + l1_lendflg.Width)

        Next i

        '表示エリアの高さ
        pnl_DataList1.Height = lst1_number(25).Location.Y + lst1_number(25).Height + 1

        'スクロールバーの高さを表示エリアに合わせる
        VScrlBar_DataList1.Height = pnl_DataList1.Height

    End Sub

    ''' <summary>
    ''' This uses the same layout as MakeDispList1Area for list 2's nine columns. Each column's
    ''' width comes from its l2_ header label, and the row height comes from l2_JobDate. It must run
    ''' before DispDataList2 is first called.
    ''' </summary>
    Private Sub MakeDispList2Area()

        Dim i, ii, iii As Integer
        Dim objCnt As Label               'コントロール

        For i = 1 To 25

            ii = 1
            ' With a row height h, row i sits at 1 + (h + 1) * (i - 1). The panel is later sized
            ' to end one pixel below row 25.
            iii = 1 + (l2_JobDate.Height + 1) * (i - 1)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_JobDate(i) = objCnt
            objCnt.Size = l2_JobDate.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_JobDate.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_lend(i) = objCnt
            objCnt.Size = l2_lend.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_lend.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_retn(i) = objCnt
            objCnt.Size = l2_retn.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_retn.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_m30_code(i) = objCnt
            objCnt.Size = l2_m30_code.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_m30_code.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_rname(i) = objCnt
            objCnt.Size = l2_rname.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_rname.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_m22_code(i) = objCnt
            objCnt.Size = l2_m22_code.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_m22_code.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_m22_class(i) = objCnt
            objCnt.Size = l2_m22_class.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_m22_class.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_m22_name(i) = objCnt
            objCnt.Size = l2_m22_name.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_m22_name.Width)
            objCnt = New Label() '表示用ラベルを一行追加

            '追加
            lst2_LendDate(i) = objCnt
            ' The last column in list 2 is the lend date, which DataList2_DispPage fills only for
            ' rows whose retn count is positive.
            objCnt.Size = l2_LendDate.Size
            objCnt.Location = New Point(ii, iii)
            objCnt.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(objCnt)

            ii = ii + (1 + l2_LendDate.Width)

        Next i

        '表示エリアの高さ
        pnl_DataList2.Height = lst2_JobDate(25).Location.Y + lst2_JobDate(25).Height + 1

        'スクロールバーの高さを表示エリアに合わせる
        VScrlBar_DataList2.Height = pnl_DataList2.Height

    End Sub

End Class

' Rebuilds derived book data and loan history in the target SQL Server database over the
' connection passed in. ConvGo_j23 empties j23_book5 and j23_book6. For every code in j23_book1 it
' joins that book's m24_bookwriter rows into comma-separated writer strings and stores them in
' j23_book6. ConvGo_d0x empties d01_lend and d02_return; when d0x_type is 1 it reads history and
' reservation rows from an OLE DB source named by AcName3 and writes them through ConvGo_d01_new2
' and ConvGo_d02_new2, which insert one row each. Both functions share the form's progress labels
' and the ProgPnl_Break flag, call Application.DoEvents so a break can be noticed, and return
' False once a break has been seen.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

#Region "変換処理 JboxV4形式"
    ''' <summary>
    ''' 変換処理
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvGo_j23(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim SqlCom As SqlCommand
        Dim ret As Boolean = True
        Dim data_cnt As Integer
        Dim l_code As Integer
        Dim SeqCode As Integer()
        Dim maxno, no As Integer
        Dim SqlComR As SqlClient.SqlDataReader

        Dim j23_writerlist As String
        Dim j23_writerylist As String
        Dim j23_writerkeylist As String
        Dim j23_writerykeylist As String
        Dim m25_name As String
        Dim m25_namekey As String
        Dim m25_namey As String
        Dim m25_nameykey As String
        Dim m36_name As String

        ' no counts the books handled for the progress text, while l_code keeps the original row
        ' count as the total shown after the slash.
        no = 0
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' A break requested before this point returns before any table is touched.
        If ProgPnl_Break = True Then
            Return False
        End If

        '更新処理（）
        Dim strSql As String
        ' Both derived tables are emptied first, so j23_book6 ends up holding rows only for codes
        ' read below; j23_book5 is only cleared here and not refilled in this method.
        strSql = "DELETE FROM j23_book5"
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        strSql = "DELETE FROM j23_book6"
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        '書誌レコード数カウント取得
        strSql = "SELECT COUNT(j23_code) FROM j23_book1"
        SqlCom = New SqlCommand(strSql, SqlConW)
        ' COUNT returns a single row, so one Read is enough; the value sizes the code array.
        SqlComR = SqlCom.ExecuteReader()
        SqlComR.Read()
        maxno = SqlComR.GetSqlInt32(0)
        SqlComR.Close()
        SqlCom.Dispose()
        ' ReDim with maxno gives maxno+1 slots (indexes 0 to maxno), one more than the counted
        ' rows; a count of 3 gives indexes 0 to 3.
        ReDim SeqCode(maxno)
        l_code = maxno

        '書誌コードのテーブル取得
        strSql = "SELECT j23_code FROM j23_book1"
        SqlCom = New SqlCommand(strSql, SqlConW)

        ' Codes are read in whatever order the server returns them, and that order is the
        ' processing order below.
        SqlComR = SqlCom.ExecuteReader()
        data_cnt = 0

        'レコード取得
        Do While SqlComR.Read()
            'Seqcode配列作成
            SeqCode(data_cnt) = SqlComR.GetSqlInt32(0)
            ' data_cnt stops growing at maxno so the index stays inside the array even if more
            ' rows come back than were counted.
            If data_cnt < maxno Then
                data_cnt += 1
            End If
        Loop
        ' maxno now becomes the last filled index: with three rows data_cnt is 3 and the loop
        ' below runs 0 to 2; with no rows it is -1 and the loop does not run at all.
        maxno = data_cnt - 1
        SqlComR.Close()
        SqlCom.Dispose()

        ProgPnl_lb_ProgData.Text = "冊数点検中"
        Application.DoEvents()
        ' A break here only clears ret; BooKLendCountCheck below still runs, and ret then skips
        ' the per-book loop.
        If ProgPnl_Break = True Then
            ret = False
        End If
        BooKLendCountCheck(SqlConW)

        If ret = True Then
            For data_cnt = 0 To maxno

                no += 1
                ' Progress is refreshed on books 1, 101, 201 and so on, which keeps DoEvents calls
                ' rare; a break is noticed only at these points and leaves rows already written in
                ' place.
                If no Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = no.ToString & "/" & l_code.ToString
                    System.Windows.Forms.Application.DoEvents()
                    If ProgPnl_Break = True Then
                        ret = False
                        Exit For
                    End If
                End If

                'SQL文作成
                strSql = "SELECT m24_m25_name,m24_m25_namey,m24_m25_namekey,m24_m25_nameykey,ISNULL((SELECT m36_name FROM m36_writerdiv WHERE m36_code=m24_m36_code),'') FROM m24_bookwriter WHERE m24_j23_code=" & SeqCode(data_cnt).ToString

                ' The query returns one row per writer of the book: name, reading, name key,
                ' reading key, and the writer division name from m36_writerdiv, which ISNULL turns
                ' into an empty string when there is no match. The book code is a number, so it is
                ' appended as text.
                SqlCom = New SqlCommand(strSql, SqlConW)
                SqlComR = SqlCom.ExecuteReader()

                ' The four lists are reset for each book so values never carry over from the
                ' previous one.
                j23_writerlist = ""
                j23_writerylist = ""
                j23_writerkeylist = ""
                j23_writerykeylist = ""

                'レコード取得
                Do While SqlComR.Read
                    m25_name = ""
                    m25_namekey = ""
                    m36_name = ""
                    m25_namey = ""
                    m25_nameykey = ""
                    ' Reader columns are read by position: 0 name, 1 reading, 2 name key, 3
                    ' reading key, 4 division; a NULL leaves the value as an empty string.
                    If Not SqlComR.IsDBNull(0) Then
                        m25_name = SqlComR.GetString(0)
                    End If

                    If Not SqlComR.IsDBNull(2) Then
                        m25_namekey = SqlComR.GetString(2)
                    End If

                    If Not SqlComR.IsDBNull(4) Then
                        m36_name = SqlComR.GetString(4)
                    End If

                    If Not SqlComR.IsDBNull(1) Then
                        m25_namey = SqlComR.GetString(1)
                    End If

                    If Not SqlComR.IsDBNull(3) Then
                        m25_nameykey = SqlComR.GetString(3)
                    End If

                    ' A non-empty division is wrapped in parentheses and attached to the name, so
                    ' writer A with division X and writer B with none give A(X),B.
                    If m36_name.Length > 0 Then
                        m36_name = "(" & m36_name & ")"
                    End If

                    ' A comma is added only when the list already has text, so an empty value at
                    ' the start of a list is dropped instead of leaving an empty slot; the four
                    ' lists can then hold different numbers of items.
                    If j23_writerlist.Length > 0 Then
                        j23_writerlist = j23_writerlist & "," & m25_name & m36_name
                    Else
                        j23_writerlist = m25_name & m36_name
                    End If


                    If j23_writerylist.Length > 0 Then
                        j23_writerylist = j23_writerylist & "," & m25_namey
                    Else
                        j23_writerylist = m25_namey
                    End If


                    If j23_writerkeylist.Length > 0 Then
                        j23_writerkeylist = j23_writerkeylist & "," & m25_namekey
                    Else
                        j23_writerkeylist = m25_namekey
                    End If

                    If j23_writerykeylist.Length > 0 Then
                        j23_writerykeylist = j23_writerykeylist & "," & m25_nameykey
                    Else
                        j23_writerykeylist = m25_nameykey
                    End If

                Loop
                SqlComR.Close()
                SqlCom.Dispose()

                ' Deleting by code first keeps one j23_book6 row per book even if the same code
                ' appears twice in j23_book1.
                strSql = "DELETE FROM j23_book6 WHERE j23_code=" & SeqCode(data_cnt).ToString
                SqlCom = New SqlCommand(strSql, SqlConW)
                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()

                ' The book code is inlined as a number; the four strings go in as parameters, so
                ' quotes or commas inside names need no escaping. A book with no writers gets a
                ' row of four empty strings.
                strSql = "INSERT INTO j23_book6 " _
                    & "(j23_code,j23_writerlist,j23_writerylist,j23_writerkeylist,j23_writerykeylist)" _
                    & " VALUES(" _
                    & SeqCode(data_cnt).ToString & "," _
                    & "@writerlist,@writerylist,@writerkeylist,@writerykeylist)"
                SqlCom = New SqlCommand(strSql, SqlConW)
                SqlCom.Parameters.AddWithValue("@writerlist", If(j23_writerlist, ""))
                SqlCom.Parameters.AddWithValue("@writerylist", If(j23_writerylist, ""))
                SqlCom.Parameters.AddWithValue("@writerkeylist", If(j23_writerkeylist, ""))
                SqlCom.Parameters.AddWithValue("@writerykeylist", If(j23_writerykeylist, ""))

                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()

            Next

        End If

        ' True only when no break was seen during the run.
        Return ret

    End Function

    ''' <summary>
    ''' 履歴データ変換
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvGo_d0x(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' This connection object is replaced by a new one opened on AcName3 before any use.
        Dim AcCon As New OleDb.OleDbConnection
        Dim AcCom As OleDb.OleDbCommand
        Dim SqlCom As SqlCommand
        Dim ret As Boolean = True
        Dim i As Integer
        Dim no As Integer

        Dim SqlComR As SqlClient.SqlDataReader

        Dim d01_code As Int64
        Dim d02_code As Int64
        Dim lend_code As Int64
        Dim return_code As Int64
        Dim d01_m30_code As String
        Dim d01_m22_code As String
        Dim d01_m23_code As String
        Dim sdate, edate, edate2 As Date
        Dim sdate2, edate3 As Date
        Dim d01_m01_code As Integer
        Dim d01_m02_code As Integer
        Dim d02_returnday As Date
        Dim maxno2 As Integer

        Dim d01_m30_code_Bak As String
        no = 0
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        If ProgPnl_Break = True Then
            Return False
        End If

        '更新処理（）
        Dim strSql As String
        ' Both history tables are emptied and numbering restarts at 1000 for each; d01_code and
        ' d02_code are handed out in sequence and never reused within a run.
        strSql = "DELETE FROM d01_lend"
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()
        d01_code = 1000L

        strSql = "DELETE FROM d02_return"
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()
        d02_code = 1000L

        ' Only d0x_type 1 reads the OLE DB source; any other value leaves both tables empty, and
        ' the updates at the end then touch no rows.
        If d0x_type = 1 Then

            '未返却の取得  履歴無しで                    NEW側では未対応　2016/01/08
            AcCon = New OleDb.OleDbConnection(AcName3)
            ' If a pass throws, the Finally disposes whichever connection AcCon holds at that
            ' moment; connections of finished passes are closed and disposed explicitly.
            Try
            AcCon.Open()

            ' The count uses the same filter as the select that follows and serves only as the
            ' total in the progress text.
            strSql = "SELECT Count(履歴m.図書cd) FROM 履歴m left join 貸予m on 貸予m.図書cd = 履歴m.図書cd where 履歴m.jyouFlg=0 and 履歴m.mscode=101 and 貸予m.図書cd is null"

            AcCom = New OleDb.OleDbCommand(strSql, AcCon)

            Dim oReader As OleDb.OleDbDataReader = AcCom.ExecuteReader()
            oReader.Read()
            maxno2 = oReader.GetInt32(0)
            oReader.Close()
            AcCom.Dispose()

            ' First pass: history rows with jyouFlg 0 and mscode 101 whose book has no row in 貸予m,
            ' ordered by book code and dates.
            strSql = "SELECT 履歴m.日時,履歴m.ksno,履歴m.図書cd,履歴m.会員Cd,履歴m.年,履歴m.組,dates,datee,datee2 FROM 履歴m left join 貸予m on 貸予m.図書cd = 履歴m.図書cd where 履歴m.jyouFlg=0 and 履歴m.mscode=101 and 貸予m.図書cd is null order by 履歴m.図書cd , dates"

            AcCom = New OleDb.OleDbCommand(strSql, AcCon)
            oReader = AcCom.ExecuteReader()

            i = 0
            'レコード取得
            Do While oReader.Read
                i += 1
                ' Progress shows on rows 1, 101, 201 and so on; Exit Do ends only this pass, and
                ' the later passes in this block still run with ret already False.
                If (i Mod 100) = 1 Then
                    ProgPnl_lb_ProgData.Text = "履歴読込（１）  " & i.ToString & "/" & maxno2.ToString
                    System.Windows.Forms.Application.DoEvents()
                    If ProgPnl_Break = True Then
                        ret = False
                        Exit Do
                    End If
                End If

                '図書が存在しない（削除されている）
                If Not (IsDBNull(oReader.GetValue(0)) Or IsDBNull(oReader.GetValue(2)) Or IsDBNull(oReader.GetValue(3))) Then

                    ' Rows whose date, book code or member code is NULL are skipped and use up no
                    ' codes; Or evaluates all three tests.
                    d02_returnday = oReader.GetDateTime(0)       '日時
                    d01_m23_code = ""
                    d01_m30_code = oReader.GetString(2)          '図書cd
                    d01_m22_code = oReader.GetString(3)          '会員Cd

                    ' A NULL grade or class becomes 0, which also keeps the grade shift below from
                    ' applying.
                    If IsDBNull(oReader.GetValue(4)) Then
                        d01_m01_code = 0
                    Else
                        d01_m01_code = oReader.GetInt16(4)       '年
                    End If

                    If IsDBNull(oReader.GetValue(5)) Then
                        d01_m02_code = 0
                    Else
                        d01_m02_code = oReader.GetInt16(5)       '組
                    End If

                    ' NULL dates become a fixed sentinel literal so the formatted insert always
                    ' has a value; column 7 becomes the lend plan day and column 8 the return day.
                    If IsDBNull(oReader.GetValue(7)) Then
                        edate2 = #1/1/1799#
                    Else
                        edate2 = oReader.GetDateTime(7)         '貸出img
                    End If

                    sdate2 = #1/1/1799#

                    If IsDBNull(oReader.GetValue(8)) Then
                        edate3 = #1/1/1799#
                    Else
                        edate3 = oReader.GetDateTime(8)         '返却予定日
                    End If

                    ' Grades above 0 are shifted by m01_type: +5 for types 1 and 3, +11 for 2, +14
                    ' for 4; grade 3 with type 2 is stored as 14. A grade of 0 or any other type
                    ' leaves the value unchanged.
                    Select Case m01_type
                        Case 1       '小学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 2      '中学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 11
                            End If
                        Case 3      '外部
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 4      '小大連携
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 14
                            End If
                    End Select


                    ' Each row becomes a lend and a return that point at each other: the lend
                    ' stores return_code as its d02 code and the return stores lend_code, so both
                    ' codes are taken before either insert.
                    lend_code = d01_code
                    d01_code += 1L
                    return_code = d02_code
                    d02_code += 1L
                    ConvGo_d01_new2(SqlConW, lend_code, d01_m22_code, d01_m30_code, d01_m23_code, d02_returnday, edate2, return_code, d01_m01_code, d01_m02_code)
                    ConvGo_d02_new2(SqlConW, return_code, d01_m22_code, d01_m30_code, d01_m23_code, edate3, lend_code, d01_m01_code, d01_m02_code)

                End If
            Loop
            oReader.Close()
            AcCom.Dispose()

            ' The connection is closed here and a fresh one is opened for the next pass.
            AcCon.Close()
            AcCon.Dispose()

            '貸出中データ作成
            AcCon = New OleDb.OleDbConnection(AcName3)
            AcCon.Open()

            strSql = "SELECT Count(履歴m.図書cd) FROM 履歴m left join 貸予m on 貸予m.図書cd = 履歴m.図書cd where 履歴m.jyouFlg=0 and 履歴m.mscode=101 and 貸予m.図書cd is not null"

            AcCom = New OleDb.OleDbCommand(strSql, AcCon)

            oReader = AcCom.ExecuteReader()
            oReader.Read()
            maxno2 = oReader.GetInt32(0)
            oReader.Close()
            AcCom.Dispose()

            ' Second pass: history rows for books that do have a 貸予m row, ordered by book code and
            ' then dates descending, so each book's rows arrive together with the newest first.
            strSql = "SELECT 履歴m.日時,履歴m.ksno,履歴m.図書cd,履歴m.会員Cd,履歴m.年,履歴m.組,dates,datee,datee2 FROM 履歴m left join 貸予m on 貸予m.図書cd = 履歴m.図書cd where 履歴m.jyouFlg=0 and 履歴m.mscode=101 and 貸予m.図書cd is not null order by 履歴m.図書cd , dates DESC"

            AcCom = New OleDb.OleDbCommand(strSql, AcCon)
            oReader = AcCom.ExecuteReader()

            i = 0
            ' d01_m30_code_Bak holds the book code of the previous row; starting it empty makes
            ' the first row count as a new book unless its own code is empty.
            d01_m30_code_Bak = ""
            'レコード取得
            Do While oReader.Read
                i += 1
                If (i Mod 100) = 1 Then
                    ProgPnl_lb_ProgData.Text = "履歴読込（２）  " & i.ToString & "/" & maxno2.ToString
                    System.Windows.Forms.Application.DoEvents()
                    If ProgPnl_Break = True Then
                        ret = False
                        Exit Do
                    End If
                End If

                '図書が存在しなくなったのでスキップする。
                If Not (IsDBNull(oReader.GetValue(0)) Or IsDBNull(oReader.GetValue(2)) Or IsDBNull(oReader.GetValue(3))) Then

                    d02_returnday = oReader.GetDateTime(0)      '日時
                    d01_m23_code = ""
                    d01_m30_code = oReader.GetString(2)         '図書cd
                    d01_m22_code = oReader.GetString(3)         '会員Cd

                    If IsDBNull(oReader.GetValue(4)) Then
                        d01_m01_code = 0
                    Else
                        d01_m01_code = oReader.GetInt16(4)      '学年
                    End If

                    If IsDBNull(oReader.GetValue(5)) Then
                        d01_m02_code = 0
                    Else
                        d01_m02_code = oReader.GetInt16(5)      '組
                    End If

                    If IsDBNull(oReader.GetValue(7)) Then
                        edate2 = #1/1/1799#
                    Else
                        edate2 = oReader.GetDateTime(7)        '貸出img
                    End If

                    sdate2 = #1/1/1799#

                    If IsDBNull(oReader.GetValue(8)) Then
                        edate3 = #1/1/1799#
                    Else
                        edate3 = oReader.GetDateTime(8)         '返却予定日
                    End If

                    Select Case m01_type
                        Case 1       '小学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 2      '中学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 11
                            End If
                        Case 3      '外部
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 4      '小大連携
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 14
                            End If
                    End Select

                    ' The first row of each book (newest by dates) becomes a lend with -1 as its
                    ' return code, meaning still out; each older row of the same book becomes a
                    ' linked lend and return pair. A book with three rows gives one open lend and
                    ' two pairs. This depends on the ORDER BY keeping a book's rows together.
                    If d01_m30_code_Bak = d01_m30_code Then
                        lend_code = d01_code
                        d01_code += 1L
                        return_code = d02_code
                        d02_code += 1L
                        ConvGo_d01_new2(SqlConW, lend_code, d01_m22_code, d01_m30_code, d01_m23_code, d02_returnday, edate2, return_code, d01_m01_code, d01_m02_code)
                        ConvGo_d02_new2(SqlConW, return_code, d01_m22_code, d01_m30_code, d01_m23_code, edate3, lend_code, d01_m01_code, d01_m02_code)

                    Else
                        lend_code = d01_code
                        d01_code += 1L
                        ConvGo_d01_new2(SqlConW, lend_code, d01_m22_code, d01_m30_code, d01_m23_code, d02_returnday, edate2, -1L, d01_m01_code, d01_m02_code)

                        ' The remembered code changes only when a new book starts.
                        d01_m30_code_Bak = d01_m30_code
                    End If
                End If

            Loop
            oReader.Close()
            AcCom.Dispose()

            AcCon.Close()
            AcCon.Dispose()

            AcCon = New OleDb.OleDbConnection(AcName3)
            AcCon.Open()

            ' Third pass: 貸予m rows with jyouFlg 0 and 貸予 1 whose book has no history row at all;
            ' the count again only feeds the progress text.
            strSql = "SELECT Count(貸予m.図書cd) FROM 貸予m left join 履歴m on 貸予m.図書cd = 履歴m.図書cd  where 貸予m.jyouFlg=0 and 貸予m.貸予=1 and 履歴m.図書cd is null"
            AcCom = New OleDb.OleDbCommand(strSql, AcCon)

            oReader = AcCom.ExecuteReader()
            oReader.Read()
            maxno2 = oReader.GetInt32(0)
            oReader.Close()
            AcCom.Dispose()

            strSql = "SELECT 貸予m.図書cd,貸予m.日時,貸予m.ksno,貸予m.会員Cd,sdate,edate FROM 貸予m left join 履歴m on 貸予m.図書cd = 履歴m.図書cd  where 貸予m.jyouFlg=0 and 貸予m.貸予=1 and 履歴m.図書cd is null  order by 貸予m.図書cd , dates DESC"


            AcCom = New OleDb.OleDbCommand(strSql, AcCon)
            oReader = AcCom.ExecuteReader()

            i = 0
            'レコード取得
            Do While oReader.Read
                i += 1
                If (i Mod 100) = 1 Then
                    ProgPnl_lb_ProgData.Text = "履歴読込（３）  " & i.ToString & "/" & maxno2.ToString
                    System.Windows.Forms.Application.DoEvents()
                    If ProgPnl_Break = True Then
                        ret = False
                        Exit Do
                    End If
                End If

                '図書が存在しなくなったのでスキップする。
                If Not (IsDBNull(oReader.GetValue(0)) Or IsDBNull(oReader.GetValue(1)) Or IsDBNull(oReader.GetValue(3))) Then

                    ' Column order differs here: 0 is the book code and 1 the date; rows with NULL
                    ' in either or in the member code are skipped.
                    d01_m30_code = oReader.GetString(0)         '図書cd
                    d02_returnday = oReader.GetDateTime(1)      '日時
                    d01_m23_code = ""
                    d01_m22_code = oReader.GetString(3)         '会員Cd

                    If IsDBNull(oReader.GetValue(5)) Then
                        edate2 = #1/1/1799#
                    Else
                        edate2 = oReader.GetDateTime(5)         '貸出日img
                    End If
                    ' Grade and class are always 0 in this pass, so the Select Case below leaves
                    ' the grade unchanged.
                    d01_m01_code = 0                            '年
                    d01_m02_code = 0                            '組
                    sdate2 = #1/1/1799#
                    edate3 = #1/1/1799#

                    Select Case m01_type
                        Case 1       '小学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 2      '中学
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 11
                            End If
                        Case 3      '外部
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 5
                            End If
                        Case 4      '小大連携
                            If d01_m01_code > 0 Then
                                d01_m01_code = d01_m01_code + 14
                            End If
                    End Select


                    ' These become open lends only, with return code -1 and column 5 as the plan
                    ' day; no d02_return row is written for them.
                    lend_code = d01_code
                    d01_code += 1L
                    ConvGo_d01_new2(SqlConW, lend_code, d01_m22_code, d01_m30_code, d01_m23_code, d02_returnday, edate2, -1L, d01_m01_code, d01_m02_code)
                End If
            Loop
            oReader.Close()
            AcCom.Dispose()

            AcCon.Close()
            Finally
                AcCon.Dispose()
            End Try
        End If

        ' Each later step first checks the break flag; once ret is False, every remaining update
        ' is skipped and False is returned.
        If ret = True Then
            ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認１　"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            ' The inserts left d01_m23_code empty; it is filled here from m30_collection by
            ' matching the book code, taking one matching row when there are several and '' when
            ' there is none.
            strSql = "UPDATE d01_lend   SET d01_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d01_m30_code),'')"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If


        If ret = True Then
            ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認２　"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            ' The book record code is copied the same way, with 0 when no collection row matches.
            strSql = "UPDATE d01_lend   SET d01_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If
        If ret = True Then
            ProgPnl_lb_ProgData.Text = "貸出：メディア種別確認"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            ' The media type code is copied the same way, again 0 when no collection row matches.
            strSql = "UPDATE d01_lend   SET d01_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        If ret = True Then
            ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認１　"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            ' The same three lookups are repeated for d02_return, matching on d02_m30_code.
            strSql = "UPDATE d02_return SET d02_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d02_m30_code),'')"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If
        If ret = True Then
            ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認２　"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            strSql = "UPDATE d02_return SET d02_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If
        If ret = True Then
            ProgPnl_lb_ProgData.Text = "返却：メディア種別確認"
            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then
                ret = False
            End If
        End If
        If ret = True Then
            strSql = "UPDATE d02_return SET d02_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            SqlCom = New SqlCommand(strSql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If
        ' False if a break was seen at any checkpoint; rows written before the break stay in the
        ' tables.
        Return ret

    End Function


    ''' <summary>
    ''' テーブルd01_lendへの書き込み
    ''' </summary>
    ''' <param name="SqlConW"></param>
    ''' <param name="d01_code"></param>
    ''' <param name="d01_m22_code"></param>
    ''' <param name="d01_m30_code"></param>
    ''' <param name="d01_m23_code"></param>
    ''' <param name="d01_lendday"></param>
    ''' <param name="d01_planday"></param>
    ''' <param name="d01_d02_code"></param>
    ''' <remarks></remarks>
    Private Sub ConvGo_d01_new2(ByRef SqlConW As SqlConnection,
                             ByVal d01_code As Int64,
                             ByVal d01_m22_code As String,
                             ByVal d01_m30_code As String,
                             ByVal d01_m23_code As String,
                             ByVal d01_lendday As Date,
                             ByVal d01_planday As Date,
                             ByVal d01_d02_code As Int64, ByVal d01_m01_code As Integer, ByVal d01_m02_code As Integer)

        Dim SqlCom As SqlCommand
        Dim SqlReader As SqlDataReader

        ' Codes are passed as parameters, while numbers and dates are concatenated into the text.
        ' In a .NET custom format, the / and : characters are replaced by the current culture's
        ' date and time separators.
        Dim strSql As String
        ' d01_lenddaytime, d01_lendday and d01_planday use the fixed "yyyy/MM/dd HH:mm:ss" pattern.
        ' Example: 2015/04/01 09:30:00.
        strSql = "INSERT INTO d01_lend " _
                         & "(d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_lenddaytime,d01_lendday,d01_planday,d01_d02_code,d01_m01_code,d01_m02_code)" _
                             & "VALUES(" _
                             & d01_code.ToString & "," _
                             & "@m22_code,@m30_code,@m23_code" _
                             & ",'" _
                             & d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") & "','" _
                             & d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") & "','" _
                             & d01_planday.ToString("yyyy/MM/dd HH:mm:ss") & "'," _
                             & d01_d02_code.ToString & "," _
                             & d01_m01_code.ToString & "," _
                             & d01_m02_code.ToString _
                             & ")"

        ' d01_lenddaytime and d01_lendday both receive the lend date with its time. d01_d02_code
        ' is -1 for an open lend or the code of the paired d02_return row. A Nothing code is sent
        ' as an empty string.
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.Parameters.AddWithValue("@m22_code", If(d01_m22_code, ""))
        SqlCom.Parameters.AddWithValue("@m30_code", If(d01_m30_code, ""))
        SqlCom.Parameters.AddWithValue("@m23_code", If(d01_m23_code, ""))
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

    End Sub

    ''' <summary>
    ''' テーブルd02_returnへの書き込み
    ''' </summary>
    ''' <param name="SqlConW"></param>
    ''' <param name="d02_code"></param>
    ''' <param name="d01_m22_code"></param>
    ''' <param name="d01_m30_code"></param>
    ''' <param name="d01_m23_code"></param>
    ''' <param name="d02_returnday"></param>
    ''' <param name="d02_d01_code"></param>
    ''' <remarks></remarks>
    Private Sub ConvGo_d02_new2(ByRef SqlConW As SqlConnection,
                          ByVal d02_code As Int64,
                          ByVal d01_m22_code As String,
                          ByVal d01_m30_code As String,
                          ByVal d01_m23_code As String,
                          ByVal d02_returnday As Date,
                          ByVal d02_d01_code As Int64, ByVal d01_m01_code As Integer, ByVal d01_m02_code As Integer)

        Dim SqlCom As SqlCommand
        Dim SqlReader As SqlDataReader
        Dim strSql As String

        ' Writes one return row; d02_d01_code points back to the lend row created with the same
        ' pair of codes, and grade and class are stored as the caller adjusted them.
        strSql = "INSERT INTO d02_return " _
                     & "(d02_code,d02_m22_code,d02_m30_code,d02_m23_code,d02_returnday,d02_d01_code,d02_m01_code,d02_m02_code)" _
                     & "VALUES(" _
                     & d02_code.ToString & "," _
                     & "@m22_code,@m30_code,@m23_code" _
                     & ",'" _
                     & d02_returnday.ToString("yyyy/MM/dd HH:mm:ss") & "'," _
                     & d02_d01_code.ToString & "," _
                     & d01_m01_code.ToString & "," _
                     & d01_m02_code.ToString _
                     & ")"
        ' Code strings go in as parameters with Nothing turned into an empty string; the insert
        ' runs directly on the connection passed in.
        SqlCom = New SqlCommand(strSql, SqlConW)
        SqlCom.Parameters.AddWithValue("@m22_code", If(d01_m22_code, ""))
        SqlCom.Parameters.AddWithValue("@m30_code", If(d01_m30_code, ""))
        SqlCom.Parameters.AddWithValue("@m23_code", If(d01_m23_code, ""))
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

    End Sub


#End Region

End Class

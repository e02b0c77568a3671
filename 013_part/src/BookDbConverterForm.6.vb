Option Strict Off
Option Explicit On
Partial Public Class BookDbConverterForm
Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes one m24_bookwriter row per author piece for the current book (Me.j23_code), numbering
    ''' them m24_line 1, 2, 3… in split order. The name list and the reading list are split
    ''' separately and paired by index, so the Nth reading belongs to the Nth name. Each row's
    ''' m24_m36_code is resolved through ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode, which may
    ''' add new rows to m36_writerdiv.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX_m24(ByRef SqlConW As SqlClient.SqlConnection)
        '自由形式からの変換＝＝＝＝＝＝＝＝＝＝
        '著者名のところを無条件に"／"で分解しており、
        '複数名で正しく登録されていても分解される〜某社対応
        '"/"と"／"のみでなく"||"も著者区切り文字とする
        Dim SqlCom As SqlClient.SqlCommand
        Dim matchA As System.Text.RegularExpressions.Match

        Dim writer1 As String
        Dim writer2 As String
        Dim writerDiv As String
        Dim writer1s() As String
        Dim writer2s() As String
        Dim writerDivCode As Integer

        Dim wnames2() As String
        Dim wnamey_X As String

        Dim i As Integer
        Dim SqlStr As String
        Dim SqlDr As SqlClient.SqlDataReader

        ' Starts at -1, but every branch of the loop assigns it before the INSERT, so -1 never
        ' reaches the database.
        writerDivCode = -1

        '著者名が自由形式
        m24_m25_name_all = Replace(m24_m25_name_all, "／／", "//")
        ' The same replacements are applied to the name list and the reading list so that both
        ' split into the same number of pieces and stay aligned by index.
        m24_m25_namey_all = Replace(m24_m25_namey_all, "／／", "//")
        ' After these replacements, both half-width and full-width double bars appear as the
        ' single character ∥.
        m24_m25_name_all = Replace(m24_m25_name_all, "||", "∥") '半角縦線２本を全角の縦線にする
        m24_m25_namey_all = Replace(m24_m25_namey_all, "||", "∥")
        m24_m25_name_all = Replace(m24_m25_name_all, "｜｜", "∥") '全角縦線２本を全角の縦線にする
        m24_m25_namey_all = Replace(m24_m25_namey_all, "｜｜", "∥")

        ' Concatenating "" turns Nothing into an empty string. Regex.Split on an empty string
        ' returns one empty element, so an empty author field still produces one row, with
        ' m24_line 1 and an empty name.
        writer1s = Me._authorSeparatorRegex.Split(m24_m25_name_all & "")
        ' The readings may split into fewer pieces than the names. Missing readings become ""
        ' below, and extra readings beyond the name count are ignored.
        wnames2 = Me._authorSeparatorRegex.Split(m24_m25_namey_all & "")

        For i = 0 To writer1s.Length - 1
            writer1 = writer1s(i)
            If i < wnames2.Length Then
                wnamey_X = wnames2(i)
            Else
                wnamey_X = ""
            End If


            ' When the regex does not match, Split returns the whole string as writer2s(0), so
            ' writer2s(0) is always available for the search key in the INSERT.
            writer2s = Me._writerSplitRegex.Split(writer1)
            ' More than one piece means the text held a separator for a role suffix. Piece 0 is
            ' the name and piece 1 is the role text that is looked up in m36_writerdiv.
            If writer2s.Length > 1 Then
                '【】付きの場合　＝変換元が語呂合わせにしないデータ
                writer2 = writer2s(0)
                writerDiv = writer2s(1)
                '笑いの対処　（画）（文）（絵）が付いている場合の対処
                writerDivCode = ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(SqlConW, writerDiv)
            Else
                ' Greedy match on a trailing bracketed role. For example, "山田【画】" gives group 1
                ' "山田" and group 2 "画". A bracket that is not at the end of the string does not
                ' match.
                matchA = System.Text.RegularExpressions.Regex.Match(writer1, "^(.*)【(.*)】$")
                If matchA.Success = True Then
                    writer2 = matchA.Groups(1).Value
                    writerDiv = matchA.Groups(2).Value
                    writerDivCode = ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(SqlConW, writerDiv)
                Else
                    '【】無しの場合＝変換元が語呂合わせで登録していたデータ
                    writer2 = writer1
                    ' Code 0 is the row ConvGo_m36 seeds with an empty name, so an author with no
                    ' role suffix links to that row.
                    writerDivCode = 0
                End If
            End If


            ' Values are inlined into the SQL text, so name and reading text must already be in a
            ' form the statement accepts. The search keys come from CvIMEv1.CnvSrchKeyL with 180,
            ' and the name key is taken from writer2s(0) rather than from writer2.
            SqlStr = "INSERT INTO m24_bookwriter(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey)VALUES(" & Me.j23_code.ToString & "," & (i + 1).ToString & ",'" & writer2 & "','" & wnamey_X & "'," & writerDivCode.ToString & ",'" & CvIMEv1.CnvSrchKeyL(writer2s(0), 180) & "','" & CvIMEv1.CnvSrchKeyL(wnamey_X, 180) & "')"

            SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Returns the m36_code for a role name. It first searches the in-memory cache filled by
    ''' ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv. On a miss, it inserts a new m36_writerdiv row
    ''' and appends it to the cache, so later authors with the same role reuse that code without
    ''' another insert.
    ''' </summary>
    Private Function ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode(ByRef SqlConW As SqlClient.SqlConnection, ByVal DivName As String) As Integer
        Dim SqlCom As SqlClient.SqlCommand
        Dim ret As Integer
        Dim i As Integer
        Dim SqlStr As String
        Dim SqlDr As SqlClient.SqlDataReader
        Dim maxCode As SqlTypes.SqlInt32

        ' -1 marks "not found". Codes read from the table are smallint values, and new codes are
        ' at least 1, so a real code is never negative.
        ret = -1
        ' Linear, exact, case-sensitive comparison against the raw role text as it was cached.
        For i = 0 To m36_writerDivCount - 1
            If DivName = m36_writerDivName(i) Then
                ret = m36_writerDivCode(i)
                Exit For
            End If
        Next

        If ret < 0 Then
            ' ISNULL makes an empty table yield 1. Otherwise the candidate is one above the
            ' highest code. For example, after the 22 seeded rows, 0 through 21, the result is 22.
            SqlStr = "SELECT ISNULL(MAX(m36_code),0)+1 FROM m36_writerdiv"
            SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
            SqlDr = SqlCom.ExecuteReader
            SqlDr.Read()
            maxCode = SqlDr.GetSqlInt32(0) : ret = maxCode.Value
            SqlDr.Close()
            SqlCom.Dispose()

            ' New codes are raised to m36_writerDivCodeX when the table maximum is lower. For
            ' example, a candidate of 22 becomes m36_writerDivCodeX if that value is larger.
            If ret < m36_writerDivCodeX Then : ret = m36_writerDivCodeX : End If

            ' The stored name is passed through CvIMEv1.StrToZenkakuL with 9, but the cache below
            ' keeps the unconverted DivName, so lookups match on the text as it arrived.
            SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(" & ret.ToString & ",'" & CvIMEv1.StrToZenkakuL(DivName, 9) & "')"
            SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' Appends at index m36_writerDivCount. ReDim arr(n) gives n+1 slots, 0 through n, so
            ' this index stays in range while the count is at most m36_writerDivSize.
            Me.m36_writerDivCode(m36_writerDivCount) = ret
            m36_writerDivName(m36_writerDivCount) = DivName

            m36_writerDivCount += 1
            ' When the count reaches the size, both arrays are grown by 50 together, with their
            ' contents preserved. Keeping code and name arrays the same length keeps their indices
            ' paired.
            If m36_writerDivCount >= m36_writerDivSize Then
                Me.m36_writerDivSize += 50
                ReDim Preserve Me.m36_writerDivCode(m36_writerDivSize)
                ReDim Preserve Me.m36_writerDivName(m36_writerDivSize)
            End If

        End If

        Return ret
    End Function
    ''' <summary>
    ''' Loads every m36_writerdiv row into the parallel cache arrays used by
    ''' ConvGo_m30_j23_book_newXX_m24_GetWriterDivCode. It has to run before any lookup, and after
    ''' ConvGo_m36 has seeded the table, for the cache to reflect those rows.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv(ByRef SqlConW As SqlClient.SqlConnection)
        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlStr As String
        Dim SqlDr As SqlClient.SqlDataReader

        ' ReDim without Preserve discards any earlier cache contents. Filling starts at the
        ' current m36_writerDivCount.
        ReDim Me.m36_writerDivCode(m36_writerDivSize)
        ReDim Me.m36_writerDivName(m36_writerDivSize)

        SqlStr = "SELECT m36_code,m36_name FROM m36_writerdiv"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlDr = SqlCom.ExecuteReader

        Do While SqlDr.Read = True
            ' m36_code is read as a 16-bit value, so the column must be smallint for GetSqlInt16
            ' to succeed.
            Me.m36_writerDivCode(m36_writerDivCount) = SqlDr.GetSqlInt16(0).Value
            Me.m36_writerDivName(m36_writerDivCount) = SqlDr.GetSqlString(1).Value

            m36_writerDivCount += 1
            If m36_writerDivCount >= m36_writerDivSize Then
                Me.m36_writerDivSize += 50
                ReDim Preserve Me.m36_writerDivCode(m36_writerDivSize)
                ReDim Preserve Me.m36_writerDivName(m36_writerDivSize)
            End If
        Loop
        SqlDr.Close()
        SqlCom.Dispose()
    End Sub
    ''' <summary>
    ''' Converts every 図書m row from the Access file at Me.AcName2 into the SQL Server book tables.
    ''' It returns False if the user cancels, and otherwise True. Author and publisher lookups are
    ''' cached in hashtables first, then each book row is read, matched against existing j23_book1
    ''' rows, and sent to one of the newZZ, newNN or movZZ routines, followed by the collection
    ''' step.
    ''' </summary>
    Private Function ConvGo_m30(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim ret As Boolean
        Dim AcCom As OleDb.OleDbCommand
        Dim AcDr As OleDb.OleDbDataReader
        Dim AcCon As OleDb.OleDbConnection

        Dim SqlStr As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlDr As SqlClient.SqlDataReader

        Dim code As Integer
        Dim name As String
        Dim yomi As String

        Dim cnt As Integer
        Dim AllCnt As Integer

        ret = True

        AcCon = New OleDb.OleDbConnection
        cnt = 0

        ' The four tables are recreated on each call, so lookups never carry over from an earlier
        ' conversion. They are keyed by the Integer code read from Access.
        AutherName = New Hashtable
        AutherNamey = New Hashtable
        SyupanName = New Hashtable
        SyupanNamey = New Hashtable

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        ' DoEvents lets the form repaint and lets a cancel click set ProgPnl_Break before any work
        ' starts.
        Application.DoEvents()
        If ProgPnl_Break = True Then Return False

        '変換処理（個別）
        ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv(SqlConW)

        'ADO.NETで関係する値を搾っておく
        SqlStr = "SELECT ISNULL(MAX(j23_code),0)+1 FROM j23_book1"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlDr = SqlCom.ExecuteReader
        SqlDr.Read()
        ' One above the current highest j23_code, or 1 when the table is empty. It is held for the
        ' insert routines called below.
        Me.Next_j23_code = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCom.Dispose()

        AcCon = New OleDb.OleDbConnection(Me.AcName2)
        ' There is no Catch here. Any database error leaves the method after the Finally cleanup
        ' and propagates to the caller, and the post-processing step after the Try is skipped.
        Try
        AcCon.Open()

        '著者
        SqlStr = "SELECT Code,name,yomi FROM 著者m"
        AcCom = New OleDb.OleDbCommand(SqlStr, AcCon)
        AcDr = AcCom.ExecuteReader
        Do While AcDr.Read
            ' Rows with a null code are skipped entirely, because a hashtable key is required.
            If IsDBNull(AcDr.GetValue(0)) = False Then
                code = AcDr.GetInt32(0)
                If IsDBNull(AcDr.GetValue(1)) = True Then
                    name = ""
                Else
                    name = ConvSQ(AcDr.GetString(1))
                End If
                If IsDBNull(AcDr.GetValue(2)) = True Then
                    yomi = ""
                Else
                    yomi = ConvSQ(AcDr.GetString(2))
                End If
                ' On a repeated code, the first entry is not kept. Both name and reading are
                ' replaced by the marker text, so every book that refers to that code shows the
                ' duplicate marker instead of either name.
                If AutherName.ContainsKey(code) = False Then
                    AutherName.Add(code, name)
                    AutherNamey.Add(code, yomi)
                Else
                    AutherName.Item(code) = "著者コード重複 " + code.ToString
                    AutherNamey.Item(code) = "著者コード重複 " + code.ToString
                End If
            End If
        Loop
        AcDr.Close()
        AcCom.Dispose()
        '出版
        SqlStr = "SELECT Code,name,yomi FROM 出版m"
        AcCom = New OleDb.OleDbCommand(SqlStr, AcCon)
        AcDr = AcCom.ExecuteReader
        Do While AcDr.Read
            If IsDBNull(AcDr.GetValue(0)) = False Then
                code = AcDr.GetInt32(0)
                If IsDBNull(AcDr.GetValue(1)) = True Then
                    name = ""
                Else
                    name = ConvSQ(AcDr.GetString(1))
                End If
                If IsDBNull(AcDr.GetValue(2)) = True Then
                    yomi = ""
                Else
                    yomi = ConvSQ(AcDr.GetString(2))
                End If
                If SyupanName.ContainsKey(code) = False Then
                    SyupanName.Add(code, name)
                    SyupanNamey.Add(code, yomi)
                Else
                    SyupanName.Item(code) = "出版コード重複 " + code.ToString
                    SyupanNamey.Item(code) = "出版コード重複 " + code.ToString
                End If
            End If
        Loop
        AcDr.Close()
        AcCom.Dispose()
        'Jboxデバッグ用　件数カウント
        SqlStr = "SELECT COUNT(図書Cd) FROM 図書m"
        AcCom = New OleDb.OleDbCommand(SqlStr, AcCon)
        AcDr = AcCom.ExecuteReader
        AcDr.Read()
        ' Used only for the progress text "current/total".
        AllCnt = AcDr.GetInt32(0)
        AcDr.Close()
        AcCom.Dispose()
        SqlStr = "SELECT 図書Cd,種別code,KSNO,ISBN,ISBN2,備品code,Bunrui,TosyoKigo,KanKigo,Ukeirebi,tourokubi,BasyoCD,haikaCD,UkeireCD,ZaigenCD,Name,Yomi,AutherCD,AutherCD,AutherCD,SyuppanCD,SyuppanCD,SyuppanCD,SosyoName,SosyoYomi,SName,SYomi,SyuppanNen,Hosoku,TotalPage,[Size],Kanji,gou,kanjigou,Teika,媒体,紛失日,除籍日,事由code,jyouFlg,請求記号,naiyouname,naiyouyomi FROM 図書m"
        AcCom = New OleDb.OleDbCommand(SqlStr, AcCon)
        AcDr = AcCom.ExecuteReader
        ' One iteration per 図書m row. The reader stays open across the SQL Server calls because the
        ' two use separate connections.
        Do While AcDr.Read
            cnt += 1
            'デバッグ用表示兼キャンセルチェック　１００件ごと
            If cnt Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = cnt.ToString & "/" & AllCnt.ToString
                Application.DoEvents()
                If Me.ProgPnl_Break = True Then
                    ret = False
                    Exit Do
                End If
            End If
            '変換処理（個別）
            ConvGo_m30_read_TosyoM(AcDr)

            'マッチングチェック
            SqlStr = "SELECT COUNT(j23_code) FROM j23_book1 WHERE j23_code_local='" & Me.m30_j23_ksno_code & "'"
            SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
            SqlDr = SqlCom.ExecuteReader
            SqlDr.Read()
            ' PendingCount first holds how many existing books share this local code. When there
            ' is a match, it is reused below to hold a j23_code.
            Me.PendingCount = SqlDr.GetSqlInt32(0).Value
            SqlDr.Close()
            SqlCom.Dispose()

            If Me.PendingCount > 0 Then
                'if exists j23_code_local
                SqlStr = "SELECT ISNULL(j23_code,-1) FROM j23_book1 WHERE j23_code_local='" & Me.m30_j23_ksno_code & "' AND j23_bname='" & Me.j23_bname & "'"
                SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
                SqlDr = SqlCom.ExecuteReader
                If SqlDr.Read = True Then
                    Me.PendingCount = SqlDr.GetSqlInt32(0).Value
                Else
                    Me.PendingCount = -1
                End If
                SqlDr.Close()
                SqlCom.Dispose()
                ' Only a positive code counts as a match. That existing book's j23_code is reused,
                ' and no new book row is written.
                If Me.PendingCount > 0 Then
                    'and j23_bname 
                    '管理番号と書名が一致している
                    Me.j23_code = Me.PendingCount
                Else
                    ' Padding with two spaces lets Mid return two characters even for codes
                    ' shorter than 2, so short or empty codes fall through to the else branch.
                    If Mid(Me.m30_j23_ksno_code & "  ", 1, 2) = "NN" Then
                        ' For an "NN" code that matches by local code but not by name, movZZ runs
                        ' before newZZ. Any other code goes straight to newZZ.
                        ConvGo_m30_j23_book_movZZ(SqlConW)
                        ConvGo_m30_j23_book_newZZ(SqlConW)
                    Else
                        ConvGo_m30_j23_book_newZZ(SqlConW)
                    End If
                End If 'and j23_bname 
            Else
                'if not exists j23_code_local
                If Mid(Me.m30_j23_ksno_code & "  ", 1, 2) = "NN" And Me.m30_j23_ksno_code.Length = 20 Then
                    ConvGo_m30_j23_book_newNN(SqlConW)
                Else
                    ConvGo_m30_j23_book_newZZ(SqlConW)
                End If
            End If 'if exists j23_code_local
            ' Runs for every converted row, whichever branch set up the book.
            ConvGo_m30_new_m30_collection(SqlConW)

        Loop
        AcDr.Close()
        AcCom.Dispose()

        AcCon.Close()
        AcCon.Dispose()
        Finally
            ' Closes the reader only if an exception left it open. The normal path has already
            ' closed it, and disposing the connection again is harmless.
            If AcDr IsNot Nothing AndAlso Not AcDr.IsClosed Then AcDr.Close()
            AcCon.Dispose()
        End Try

        '変換データのあとしまつ（個別）
        ConvGo_m30_mod_m30_collection_KSNO(SqlConW)

        Return ret
    End Function


    ''' <summary>
    ''' Builds m31_bookshelf from the distinct (BasyoCD, haikaCD) pairs used in 図書m, naming each
    ''' shelf from 配架m. Before inserting, it sets m05_valid to 0 for each referenced location. Any
    ''' exception is caught and reported only as a False result.
    ''' </summary>
    Private Function ConvGo_m31(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim ret As Boolean
        Dim AcCom As OleDb.OleDbCommand
        Dim AcDr As OleDb.OleDbDataReader
        Dim AcCon As OleDb.OleDbConnection

        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlDr As SqlClient.SqlDataReader
        Dim SqlStr As String

        ret = True

        AcCon = New OleDb.OleDbConnection
        '処理中ファイル名表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Dim AcSql As String

        Dim AcCnt As Integer

        Dim CodeA() As Integer
        Dim CodeB() As Integer
        Dim NameA() As String
        Dim mi As Integer

        Dim codeB0 As Integer
        Dim NameA0 As String


        '変換処理（個別）
        Try
            AcCon = New OleDb.OleDbConnection(Me.AcName2)
            AcCon.Open()
            ' The pair count sizes the arrays before the pairs themselves are read. ReDim to AcCnt
            ' gives one spare slot.
            AcSql = "SELECT COUNT(*) FROM (SELECT DISTINCT BasyoCD,haikaCD  FROM 図書m )"
            AcCom = New OleDb.OleDbCommand(AcSql, AcCon)
            AcDr = AcCom.ExecuteReader
            AcDr.Read()
            AcCnt = AcDr.GetInt32(0)
            AcDr.Close()
            AcCom.Dispose()

            ReDim CodeA(AcCnt)
            ReDim CodeB(AcCnt)
            ReDim NameA(AcCnt)

            AcSql = "SELECT DISTINCT BasyoCD,haikaCD  FROM 図書m"
            AcCom = New OleDb.OleDbCommand(AcSql, AcCon)
            AcDr = AcCom.ExecuteReader
            mi = 0
            Do While AcDr.Read
                ' Guards against the second query returning more rows than were counted. Extra
                ' rows are ignored, and AcCnt is then trimmed to the number actually stored.
                If mi < AcCnt Then
                    If IsDBNull(AcDr.GetValue(0)) = True Then
                        ' A null location or shelf code is stored as 0. A null BasyoCD and a null
                        ' haikaCD then share the pair (0, 0).
                        CodeA(mi) = 0
                    Else
                        ' BasyoCD is read as Int16 and haikaCD as Int32. The Access column types
                        ' must match these calls, or the Catch turns the failure into a False
                        ' result.
                        CodeA(mi) = AcDr.GetInt16(0)
                    End If
                    If IsDBNull(AcDr.GetValue(1)) = True Then
                        CodeB(mi) = 0
                    Else
                        CodeB(mi) = AcDr.GetInt32(1)
                    End If
                    mi = mi + 1
                End If
            Loop
            AcCnt = mi
            AcDr.Close()
            AcCom.Dispose()

            '既存の配架は無効にする
            For mi = 0 To AcCnt - 1
                ' A location code that appears in several pairs is updated once per pair. The
                ' result is the same.
                SqlStr = "UPDATE m05_location SET m05_valid=0 WHERE m05_code=" & CodeA(mi).ToString
                SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()
                NameA(mi) = ""
            Next mi

            AcSql = "SELECT Code,Name FROM 配架m"
            AcCom = New OleDb.OleDbCommand(AcSql, AcCon)
            AcDr = AcCom.ExecuteReader
            Do While AcDr.Read
                codeB0 = AcDr.GetInt32(0)
                If IsDBNull(AcDr.GetValue(1)) = True Then
                    NameA0 = ""
                Else
                    NameA0 = CvIMEv1.StrToZenkakuL(AcDr.GetString(1), 28)
                End If

                ' Every pair whose shelf code equals this 配架m code gets its name. A later 配架m row
                ' with the same code overwrites an earlier one, and pairs that match no code keep
                ' the empty name set above.
                For mi = 0 To AcCnt - 1
                    If codeB0 = CodeB(mi) Then
                        NameA(mi) = NameA0
                    End If
                Next
            Loop
            AcDr.Close()
            AcCom.Dispose()
            AcCon.Close()
            AcCon.Dispose()

            For mi = 0 To AcCnt - 1
                ' The codes are inlined as numbers, while the shelf name goes in as a parameter,
                ' so its text needs no quoting.
                SqlStr = "INSERT INTO m31_bookshelf ( m31_m05_code,m31_code,m31_name ) VALUES ( " & CodeA(mi).ToString & "," & CodeB(mi).ToString & ",@m31_name)"
                SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
                SqlCom.Parameters.AddWithValue("@m31_name", NameA(mi))
                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()
            Next mi

        Catch ex As System.Exception
            ret = False
        Finally
            If AcDr IsNot Nothing AndAlso Not AcDr.IsClosed Then AcDr.Close()
            AcCon.Dispose()
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Seeds m36_writerdiv with fixed role codes 0 through 21. Code 0 has an empty name and is the
    ''' code used for authors without a role suffix. Later role lookups read these rows through
    ''' ConvGo_m30_j23_book_newXX_m24_ReadWriterDiv, and unknown roles are added above the highest
    ''' code.
    ''' </summary>
    Private Function ConvGo_m36(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim SqlStr As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlDr As SqlClient.SqlDataReader

        Dim ret As Boolean

        ret = True

        '処理中ファイル名表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '変換処理（個別）
        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  0,''    )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  1,'著'  )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  2,'編'  )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  3,'訳'  )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  4,'画'  )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  5,'写真')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  6,'編著')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  7,'原著')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  8,'校注')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES(  9,'注釈')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 10,'訳注')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 11,'編訳')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 12,'編注')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 13,'改訂')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 14,'増補')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 15,'校訂')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 16,'補訂')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 17,'修訂')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 18,'撰'  )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 19,'校編')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 20,'脚色')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m36_writerdiv (m36_code,m36_name)VALUES( 21,'監修')"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        Return ret
    End Function
    Private Function ConvGo_m37(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim SqlStr As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlDr As SqlClient.SqlDataReader

        Dim ret As Boolean

        ret = True

        '処理中ファイル名表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '変換処理（個別）
        SqlStr = "INSERT INTO m37_present (m37_code,m37_name)VALUES(  0,'不明'   )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        SqlStr = "INSERT INTO m37_present (m37_code,m37_name)VALUES(  1,'未設定' )"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        Return ret
    End Function

    ''' <summary>
    ''' Chooses one of several fixed m38_label settings from the rtype value in the Access 環境m
    ''' table. It inserts that settings row as code 1 and points every m13_library row at it.
    ''' </summary>
    Private Function ConvGo_m38(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim SqlStr As String
        Dim AcStr As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim AcCom As OleDb.OleDbCommand
        Dim SqlDr As SqlClient.SqlDataReader
        Dim AcDr As OleDb.OleDbDataReader

        Dim ret As Boolean

        Dim rtype As Integer

        ret = True
        rtype = 0

        Dim AcCon As New OleDb.OleDbConnection

        '処理中ファイル名表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '変換処理（個別）
        Try
            AcCon = New OleDb.OleDbConnection(Me.AcName2)
            AcCon.Open()

            '環境テーブル読み込み
            AcStr = "SELECT rtype FROM 環境m WHERE gakkoucode>'0'"
            AcCom = New OleDb.OleDbCommand(AcStr, AcCon)
            AcDr = AcCom.ExecuteReader
            If AcDr.Read = True Then
                rtype = AcDr.GetInt16(0)
            Else
                rtype = 0
                ' With no qualifying row, rtype stays 0 and the result is False, but the default
                ' label row is still inserted below.
                ret = False
            End If
            AcDr.Close()
            AcCom.Dispose()
            AcCon.Close()
            AcCon.Dispose()
        Catch ex As System.Exception
            ' Any read failure leaves rtype at 0, so the Case Else settings are used.
            ret = False
        Finally
            If AcDr IsNot Nothing AndAlso Not AcDr.IsClosed Then AcDr.Close()
            AcCon.Dispose()
        End Try
        ' Cases 1, 5 and Else insert identical values. Case 2 differs only in setting both NDC
        ' flags to 1. Cases 3 and 4 shift the three factor positions to 0, 2, 3, and case 4 also
        ' sets the NDC flags to 1.
        Select Case rtype
            Case 1
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,0,0,2,3,5)"
            Case 2
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,1,1,2,3,5)"
            Case 3
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,0,0,0,2,3)"
            Case 4
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,1,1,0,2,3)"
            Case 5
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,0,0,2,3,5)"
            Case Else
                SqlStr = "INSERT INTO m38_label " & _
                 "(m38_code,m38_Type,m38_step," & _
                 "m38_NDC_marc,m38_NDC_marc1," & _
                 "m38_1factorleft,m38_2factorleft,m38_3factorleft)" & _
                 "VALUES(1,1,3,0,0,2,3,5)"
        End Select


        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        ' There is no WHERE clause, so every library row gets label code 1, matching the m38_code
        ' inserted above.
        SqlStr = "UPDATE m13_library SET m13_m38_code=1"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        Return ret

    End Function

    ''' <summary>
    ''' Inserts one fixed m39_askmarc row with code 1, links every m13_library row to it, and always
    ''' returns True.
    ''' </summary>
    Private Function ConvGo_m39(ByRef SqlConW As SqlClient.SqlConnection, ByVal msg As String) As Boolean
        Dim SqlStr As String
        Dim SqlCom As SqlClient.SqlCommand
        Dim SqlDr As SqlClient.SqlDataReader

        Dim ret As Boolean


        ret = True

        '変換処理（個別）
        SqlStr = "INSERT INTO m39_askmarc (m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3)VALUES(1,2,2,3,2,5)"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()
        ' Like the label update in ConvGo_m38, this applies to all libraries, because the UPDATE
        ' has no WHERE clause.
        SqlStr = "UPDATE m13_library SET m13_m39_code=1"
        SqlCom = New SqlClient.SqlCommand(SqlStr, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        Return ret
    End Function

End Class

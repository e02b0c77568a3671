Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports CvIMEv1

Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------'
    '   プログレスパネル
    '---------------------------------------------------------------------------'

    '---------------------------------------------------------------------------'
    '   m30_collection 所蔵
    '---------------------------------------------------------------------------'

    '---------------------------------------------------------------------------'
    '   m23_book 書誌
    '---------------------------------------------------------------------------'


    Private Function ConvGo_m22(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ' The result starts as True and becomes False only when the user cancels before the read
        ' starts or when any step inside the Try throws.
        ConvGo_m22 = True

        Dim AcConr As New System.Data.OleDb.OleDbConnection()
        Dim AcCmdR As OleDbCommand
        Dim AcDmyR As OleDbDataReader

        Dim rsReadSql As String = ""
        Dim wSQL As String = ""
        Dim SqlCmd As SqlCommand

        Dim m22_code As String
        Dim m22_updtime, m22_instime As Date
        Dim m22_m02_code As Integer
        Dim m22_number As Integer
        Dim m22_m14_code As Integer
        Dim m22_m01_code As Integer
        Dim m22_sex As String
        Dim m22_name, m22_namey, m22_info As String
        Dim m22_validflg As Integer
        Dim m22_graduationflg As String
        Dim m22_update As String

        '-- プログレスバーに状態表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        ' DoEvents lets the progress labels repaint and lets a cancel click set ProgPnl_Break
        ' before any rows are read; a set flag makes the method return False without touching
        ' either database.
        System.Windows.Forms.Application.DoEvents()
        If ProgPnl_Break = True Then
            Return False
        End If

        ' EndDate is the 04/01 that starts the current April-to-March year, and every inserted row
        ' gets it as m22_update. Run in month 2 of year Y, Month < 4 gives (Y-1)/04/01; run in
        ' month 4 or later of year Y, it gives Y/04/01.
        Dim EndDate As String
        If System.DateTime.Today.Month < 4 Then
            EndDate = (System.DateTime.Today.Year - 1).ToString & "/" & "04/01"
        Else
            EndDate = System.DateTime.Today.Year.ToString & "/" & "04/01"
        End If

        Try
            ' The source is opened with the connection string in AcName1, while every row is
            ' written through the caller's already-open SqlConW.
            AcConr = New System.Data.OleDb.OleDbConnection(AcName1)
            AcConr.Open()

            '利用者
            rsReadSql = "SELECT 会員Cd,登録年月日,管理FLG,IIF(IsNULL(Name),'',Name),IIF(IsNULL(Yomi),'',Yomi),性別,年2,組2,番2,卒業 FROM 会員m"
            ' The loop below reads these columns by position 0 to 9, so the order of the SELECT
            ' list must stay as it is. The IIF(IsNULL(...)) wraps turn a null Name or Yomi into an
            ' empty string, so GetString(3) and GetString(4) never meet DBNull.
            AcCmdR = New OleDbCommand(rsReadSql, AcConr)
            AcDmyR = AcCmdR.ExecuteReader

            'ブロックデータ読み込み
            Do While AcDmyR.Read()
                '--------------------------------------------------------------------------------------------------------
                m22_code = AcDmyR.GetString(0)
                ' Columns 0, 1 and 2 are read with no DBNull check, so a null member code,
                ' registration date or flag throws and ends the whole run through the Catch. The
                ' update time is just a copy of the insert time.
                m22_instime = AcDmyR.GetDateTime(1)
                m22_updtime = m22_instime
                m22_validflg = AcDmyR.GetInt16(2)   '有効フラグ
                m22_name = AcDmyR.GetString(3)
                m22_namey = AcDmyR.GetString(4)
                m22_sex = "0"
                ' Only the exact values "男" and "女" map to "1" and "2"; a null or any other text
                ' leaves the sex code at "0".
                If IsDBNull(AcDmyR.GetValue(5)) = False Then
                    If AcDmyR.GetString(5) = "男" Then
                        m22_sex = "1"
                    End If
                    If AcDmyR.GetString(5) = "女" Then
                        m22_sex = "2"
                    End If
                End If
                ' Each nullable numeric column falls back to 0 when it is null.
                If IsDBNull(AcDmyR.GetValue(6)) = True Then
                    m22_m14_code = 0    '所属コード
                Else
                    m22_m14_code = AcDmyR.GetInt16(6)    '所属コード
                End If
                If IsDBNull(AcDmyR.GetValue(7)) = True Then
                    m22_m02_code = 0   '学級コード
                Else
                    m22_m02_code = AcDmyR.GetInt16(7)   '学級コード
                End If
                If IsDBNull(AcDmyR.GetValue(8)) = True Then
                    m22_number = 0   '番号
                Else
                    m22_number = AcDmyR.GetInt16(8) '番号
                End If
                If IsDBNull(AcDmyR.GetValue(9)) = True Then
                    m22_graduationflg = "0"      '卒業フラグ
                Else
                    ' Any positive value in column 9 counts as graduated ("1"); zero or a negative
                    ' value gives "0".
                    If AcDmyR.GetInt16(9) > 0 Then
                        m22_graduationflg = "1"
                    Else
                        m22_graduationflg = "0"
                    End If
                End If
                ' A flag above 1 marks the row as the 児童 kind: it gets m01 code 2 and a fixed m14
                ' code of 99, whatever column 6 held.
                If m22_validflg > 1 Then
                    m22_m01_code = 2    '児童
                    m22_m14_code = 99
                Else
                    m22_m01_code = 1    '生徒

                    ' For the 生徒 kind, the raw value from column 6 is shifted by an offset chosen
                    ' by the class-level m01_type: +5 for types 1 and 3, +11 for 2 and +14 for 4.
                    ' Any other type leaves it unchanged. With type 2 and a source value of 2, the
                    ' result is 13.
                    Select Case m01_type
                        Case 1  '小
                            m22_m14_code = m22_m14_code + 5
                        Case 2  '中
                            m22_m14_code = m22_m14_code + 11
                        Case 3  '高
                            m22_m14_code = m22_m14_code + 5
                        Case 4  '中高
                            m22_m14_code = m22_m14_code + 14
                    End Select

                End If
                If m22_m02_code < 0 Then
                    m22_m02_code = 0
                End If
                ' Any result below 3 becomes 0, and this applies to the 児童 99 case as well. For
                ' example, with an m01_type outside 1 to 4, a source value of 2 stays 2 and is
                ' then reset to 0 here.
                If m22_m14_code < 3 Then
                    m22_m14_code = 0
                End If
                wSQL = ""
                ' The row is built as a literal SQL string, and text values have their single
                ' quotes doubled through Replace. The values are appended in this exact sequence,
                ' so adding or moving a column means changing both the column list and the VALUES
                ' list.
                wSQL = "INSERT INTO m22_user ("
                wSQL = wSQL & " m22_code,"
                wSQL = wSQL & "m22_m14_code,"
                wSQL = wSQL & "m22_m01_code,"
                wSQL = wSQL & "m22_m02_code,"
                wSQL = wSQL & "m22_number,"
                wSQL = wSQL & "m22_sex,"
                wSQL = wSQL & "m22_name,"
                wSQL = wSQL & "m22_namey,"
                wSQL = wSQL & "m22_validflg,"
                wSQL = wSQL & "m22_graduationflg,"
                wSQL = wSQL & "m22_info,"
                wSQL = wSQL & "m22_update,"
                wSQL = wSQL & "m22_instime,"
                wSQL = wSQL & "m22_updtime"
                wSQL = wSQL & ") VALUES ( '"
                wSQL = wSQL & Replace(m22_code, "'", "''") & "',"
                wSQL = wSQL & m22_m01_code.ToString & "," ' 児童・生徒
                wSQL = wSQL & m22_m14_code.ToString & ","
                wSQL = wSQL & m22_m02_code.ToString & ","
                wSQL = wSQL & m22_number.ToString & ","
                wSQL = wSQL & m22_sex & ",'"
                wSQL = wSQL & Replace(m22_name, "'", "''") & "','"
                ' The valid-flag column gets the literal 0 here; m22_validflg is used only for the
                ' branch at the m01/m14 codes above.
                wSQL = wSQL & Replace(m22_namey, "'", "''") & "',0" & ","
                wSQL = wSQL & m22_graduationflg & ",'"
                wSQL = wSQL & m22_info & "'"
                wSQL = wSQL & ",'"
                ' Dates are written as "yyyy/MM/dd HH:mm:ss" text, which SQL Server converts when
                ' it inserts them.
                wSQL = wSQL & EndDate & "','"
                wSQL = wSQL & m22_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','"
                wSQL = wSQL & m22_updtime.ToString("yyyy/MM/dd HH:mm:ss")
                wSQL = wSQL & "')"

                ' Each source row is inserted as soon as it is read, so rows written before a
                ' failure stay on SqlConW; no rollback happens in this method.
                SqlCmd = New SqlCommand(wSQL, SqlConW)
                SqlCmd.ExecuteNonQuery()
                SqlCmd.Dispose()

            Loop
            'データベースのクローズ
            AcDmyR.Close()
            AcCmdR.Dispose()
            AcConr.Close()
            AcConr.Dispose()

        Catch e As Exception

            ' The Nothing checks cover a failure in Open or ExecuteReader, which leaves the reader
            ' or command unassigned. The exception itself is dropped, and the caller sees only a
            ' False return.
            If AcDmyR IsNot Nothing Then AcDmyR.Close()
            If AcCmdR IsNot Nothing Then AcCmdR.Dispose()
            AcConr.Close()
            AcConr.Dispose()
            ConvGo_m22 = False

        End Try

    End Function


    ''' <summary>
    ''' Copies one row of the source reader into the class-level m30_*, j23_*, m24_* fields and
    ''' ExcludeFlag. Later calls to the book and collection insert methods read their values from
    ''' these fields. Columns 3, 18, 19, 21, 22, 28 and 33 are skipped. Columns 0, 1, 2, 6, 9 and 10
    ''' are read without a DBNull check, so a null in any of them throws.
    ''' </summary>
    Private Sub ConvGo_m30_read_TosyoM(ByRef rdrR As OleDbDataReader)

        '--所蔵--
        m30_code = rdrR.GetString(0)
        m30_m15_code = rdrR.GetInt16(1)
        m30_j23_ksno_code = rdrR.GetString(2)    '資料コード
        If IsDBNull(rdrR.GetValue(4)) = True Then 'isbn
            m30_isbn_inp = ""
        Else
            m30_isbn_inp = rdrR.GetString(4)
        End If
        If IsDBNull(rdrR.GetValue(5)) = True Then 'info
            m30_info = ""
        Else
            m30_info = rdrR.GetString(5)
        End If
        ' The ndc value is also the source for m30_ndc, m30_ndc1, j23_ndc and, for NN codes,
        ' j23_MARC_ndc in the later inserts.
        m30_ndc = rdrR.GetString(6)    'ndc
        If IsDBNull(rdrR.GetValue(7)) = True Then
            m30_libmarc = ""
        Else
            m30_libmarc = rdrR.GetString(7)
        End If
        ' The writermarc field is not read from its own column; it always takes the same value as
        ' libmarc.
        m30_writermarc = m30_libmarc    'writermarc
        If IsDBNull(rdrR.GetValue(8)) = True Then
            m30_volmarc = ""
        Else
            m30_volmarc = rdrR.GetString(8)
        End If
        m30_receiveday = rdrR.GetDateTime(9)
        m30_inputday = rdrR.GetDateTime(10)
        If IsDBNull(rdrR.GetValue(11)) = True Then '発注先コード
            m30_m05_code = 0
        Else
            m30_m05_code = rdrR.GetInt16(11)
        End If
        If IsDBNull(rdrR.GetValue(12)) = True Then '発注先コード
            m30_m31_code = 0
        Else
            m30_m31_code = rdrR.GetInt32(12)
        End If
        If IsDBNull(rdrR.GetValue(13)) = True Then  '選書リストコード
            m30_m04_code = 0
        Else
            m30_m04_code = rdrR.GetInt16(13)
        End If
        If IsDBNull(rdrR.GetValue(14)) = True Then  '納品日
            m30_m03_code = 0
        Else
            m30_m03_code = rdrR.GetInt16(14)
        End If

        '--書誌--
        If IsDBNull(rdrR.GetValue(15)) = True Then 'bname
            j23_bname = ""
        Else
            ' The text fields for the bibliographic record pass through ConvSQ before they are
            ' stored, while the collection-side text fields above are stored as read.
            j23_bname = ConvSQ(rdrR.GetString(15))
        End If
        If IsDBNull(rdrR.GetValue(16)) = True Then 'bnamey
            j23_bnamey = ""
        Else
            j23_bnamey = ConvSQ(rdrR.GetString(16))
        End If

        If IsDBNull(rdrR.GetValue(17)) = True Then 'm24_m25_code
            m24_m25_name_all = ""
            m24_m25_namey_all = ""
        Else
            ' Author names come from the in-memory AutherName/AutherNamey tables, keyed by the
            ' integer in column 17. If the code is missing from AutherName, both names become
            ' empty rather than raising an error.
            Dim m25_code As Integer = rdrR.GetInt32(17)
            If AutherName.ContainsKey(m25_code) = True Then
                m24_m25_name_all = CStr(AutherName.Item(m25_code))
                m24_m25_namey_all = CStr(AutherNamey.Item(m25_code))
            Else
                m24_m25_name_all = ""
                m24_m25_namey_all = ""
            End If
        End If

        If IsDBNull(rdrR.GetValue(20)) = True Then 'm26_m27_code
            j23_pname = ""
            j23_pnamey = ""
        Else
            ' Publisher names are looked up the same way, in SyupanName/SyupanNamey by the code in
            ' column 20.
            Dim m27_code As Integer = rdrR.GetInt32(20)
            If SyupanName.ContainsKey(m27_code) = True Then
                j23_pname = CStr(SyupanName.Item(m27_code))
                j23_pnamey = CStr(SyupanNamey.Item(m27_code))
            Else
                j23_pname = ""
                j23_pnamey = ""
            End If
        End If

        If IsDBNull(rdrR.GetValue(23)) = True Then 'sname
            j23_nname = ""
        Else
            j23_nname = ConvSQ(rdrR.GetString(23))
        End If
        If IsDBNull(rdrR.GetValue(24)) = True Then 'snamey
            j23_nnamey = ""
        Else
            j23_nnamey = ConvSQ(rdrR.GetString(24))
        End If
        If IsDBNull(rdrR.GetValue(25)) = True Then 'nname2
            j23_nname2 = ""
        Else
            j23_nname2 = ConvSQ(rdrR.GetString(25))
        End If
        If IsDBNull(rdrR.GetValue(26)) = True Then 'nnamey2
            j23_nnamey2 = ""
        Else
            j23_nnamey2 = ConvSQ(rdrR.GetString(26))
        End If
        If IsDBNull(rdrR.GetValue(27)) = True Then 'pdate
            j23_pdate = ""
        Else
            j23_pdate = ConvSQ(rdrR.GetString(27))
        End If

        If IsDBNull(rdrR.GetValue(29)) = True Then 'page
            j23_page = ""
        Else
            j23_page = ConvSQ(rdrR.GetString(29))
        End If
        If IsDBNull(rdrR.GetValue(30)) = True Then 'size
            j23_size = ""
        Else
            j23_size = ConvSQ(rdrR.GetString(30))
        End If
        If IsDBNull(rdrR.GetValue(31)) = True Then 'volume
            j23_volume = ""
        Else
            ' The volume goes through Conv2Vol instead of ConvSQ, so a value such as "上" is stored
            ' as "1".
            j23_volume = Conv2Vol(rdrR.GetString(31))
        End If
        If IsDBNull(rdrR.GetValue(32)) = True Then 'version
            j23_version = ""
        Else
            j23_version = ConvSQ(rdrR.GetString(32))
        End If
        If IsDBNull(rdrR.GetValue(34)) = True Then 'price
            j23_price = ""
        Else
            ' The price is kept as a string, and an empty string means no price.
            ' ConvGo_m30_new_m30_collection turns the empty string into 0.
            j23_price = rdrR.GetInt32(34).ToString '定価
        End If


        If IsDBNull(rdrR.GetValue(35)) = True Then 'm15_code
            j23_m15_code = 1    '本

        Else
            ' A stored m15 code of 0 or below is raised to 1, the same value used when the column
            ' is null.
            j23_m15_code = rdrR.GetInt16(35)
            If j23_m15_code < 1 Then
                j23_m15_code = 1
            End If
        End If

        If IsDBNull(rdrR.GetValue(36)) = True Then 'lossday 
            ' A null loss date or removal date is stored as the fixed date #1/1/1799# rather than
            ' as NULL.
            m30_lossday = #1/1/1799#
        Else
            m30_lossday = rdrR.GetDateTime(36)
        End If
        If IsDBNull(rdrR.GetValue(37)) = True Then 'removeday
            m30_removeday = #1/1/1799#
        Else
            m30_removeday = rdrR.GetDateTime(37)
        End If
        If IsDBNull(rdrR.GetValue(38)) = True Then 'remove
            m30_remove = -1 '蔵書
        Else
            ' A stored 0 and a null both become -1. ConvGo_m30_new_m30_collection later overrides
            ' this value for ExcludeFlag values 0 to 5.
            m30_remove = rdrR.GetInt16(38)
            If m30_remove = 0 Then
                m30_remove = -1
            End If
        End If
        If IsDBNull(rdrR.GetValue(39)) = True Then '状態フラグ
            ExcludeFlag = 0
        Else
            ' ExcludeFlag holds the raw status code, and ConvGo_m30_new_m30_collection maps it to
            ' the collection flags.
            ExcludeFlag = rdrR.GetInt16(39)
        End If

        If IsDBNull(rdrR.GetValue(40)) = True Then 'askmarc_str
            m30_askmarc_str = ""
        Else
            m30_askmarc_str = ConvSQ(rdrR.GetString(40))
        End If

        If IsDBNull(rdrR.GetValue(41)) = True Then 'cnote
            j23_cnote = ""
        Else
            j23_cnote = ConvSQ(rdrR.GetString(41))
        End If
        If IsDBNull(rdrR.GetValue(42)) = True Then 'cnotey
            j23_cnotey = ""
        Else
            j23_cnotey = ConvSQ(rdrR.GetString(42))
        End If

    End Sub
    ''' <summary>
    ''' Maps a volume label to a number string. An empty string gives "", and a leading "上", "中" or
    ''' "下" gives "1", "2" or "3", whatever follows it; for example, "下巻" gives "3". Any other text
    ''' is converted to half-width and then turned into a number by StrToLong2.
    ''' </summary>
    Private Function Conv2Vol(ByVal Vols As String) As String

        Conv2Vol = ""
        Dim stmp As String = ""

        If Vols.Length < 1 Then
            Conv2Vol = ""
        ElseIf Mid(Vols, 1, 1) = "上" Then
            Conv2Vol = "1"
        ElseIf Mid(Vols, 1, 1) = "中" Then
            Conv2Vol = "2"
        ElseIf Mid(Vols, 1, 1) = "下" Then
            Conv2Vol = "3"
        Else
            Vols = CvIMEv1.StrToHankaku((Vols))
            stmp = CvIMEv1.StrToLong2(Vols).ToString

            Conv2Vol = stmp
        End If

        Return Conv2Vol
    End Function
    ''' <summary>
    ''' Writes the current row's book using its own source code as the new code, so the
    ''' j23_ksno_code and j23_code_local columns get the same value.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newNN(ByRef SqlConW As SqlConnection)

        New_ksno_code = m30_j23_ksno_code

        Call ConvGo_m30_j23_book_newXX(SqlConW)
    End Sub

    ''' <summary>
    ''' Writes the current row's book under a freshly numbered "ZZ" code from GetNextNN instead of
    ''' its source code.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newZZ(ByRef SqlConW As SqlConnection)

        New_ksno_code = JboxV5R2_Lib.GetNextNN(SqlConW, "ZZ")

        Call ConvGo_m30_j23_book_newXX(SqlConW)
    End Sub
    ''' <summary>
    ''' Gives every j23_book1 row that belongs to the current m30_j23_ksno_code and still has an
    ''' NN-prefixed code its own new ZZ code. The rows are first counted and then read into an
    ''' array, and each one is updated one by one.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_movZZ(ByRef SqlConW As SqlConnection)

        Dim SqlCmd As SqlCommand
        Dim rsReadSql As String
        Dim Rec_j23_code() As Integer

        Dim rec_num As Integer = 0

        rsReadSql = "SELECT COUNT(j23_code)" & _
                    " FROM j23_book1 " & _
                    "WHERE j23_code_local='" & Replace(m30_j23_ksno_code, "'", "''") & "' AND " & _
                     "j23_ksno_code LIKE 'NN%'"
        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        Dim Reader As SqlDataReader
        Reader = SqlCmd.ExecuteReader

        Reader.Read()
        rec_num = Reader.GetSqlInt32(0).Value
        Reader.Close()

        SqlCmd.Dispose()
        ' ReDim sets the upper bound, so the array has rec_num+1 slots. For example, a count of 2
        ' gives slots 0 to 2, two of which get filled.
        ReDim Rec_j23_code(rec_num)


        Dim j As Integer

        'j23_code群を読み込む

        PendingCount = 0
        rsReadSql = "SELECT j23_code" & _
                    " FROM j23_book1 " & _
                    "WHERE j23_code_local='" & Replace(m30_j23_ksno_code, "'", "''") & "' AND " & _
                     "j23_ksno_code LIKE 'NN%'"
        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        Reader = SqlCmd.ExecuteReader
        Do While Reader.Read()
            Rec_j23_code(PendingCount) = Reader.GetSqlInt32(0).Value
            ' The index stops at rec_num, so rows that appear after the COUNT cannot run past the
            ' array; extra rows keep overwriting the last slot.
            If PendingCount < rec_num Then
                PendingCount = PendingCount + 1
            End If
        Loop
        ' The last filled index. With 2 matching rows, PendingCount ends at 2 and j at 1, so two
        ' rows get updated. With no match, j is -1 and the For loop does nothing.
        j = PendingCount - 1
        Reader.Close()
        SqlCmd.Dispose()

        For PendingCount = 0 To j

            '全国将書コード
            New_ksno_code = JboxV5R2_Lib.GetNextNN(SqlConW, "ZZ")

            '書誌更新 全国将書コード あり
            rsReadSql = "UPDATE j23_book1" & _
                       " SET j23_ksno_code='" & New_ksno_code & "'" & _
                       " WHERE j23_code=" & Rec_j23_code(PendingCount).ToString
            SqlCmd = New SqlCommand(rsReadSql, SqlConW)
            SqlCmd.ExecuteNonQuery()
            SqlCmd.Dispose()

        Next PendingCount

    End Sub


    ''' <summary>
    ''' Inserts one m30_collection row from the fields that ConvGo_m30_read_TosyoM filled. It links
    ''' to the book through j23_code, so the book insert for the same row must run first to set that
    ''' code.
    ''' </summary>
    Private Sub ConvGo_m30_new_m30_collection(ByRef SqlConW As SqlConnection)

        Dim rsReadSql As String
        Dim SqlCmd As SqlCommand
        Dim rdrR As SqlDataReader

        Dim m30_stopflg As Integer = 0
        Dim m30_lendingflg As Integer = 0
        Dim m30_lossflg As Integer = 0
        Dim m30_exhibitionflg As Integer = 0

        ' Each status code sets at most one of the four flags, and codes 0 to 5 also force
        ' m30_remove to -1. Code 6 keeps a non-negative m30_remove from the source and turns -1
        ' into 0. Any code outside 0 to 6 leaves every flag at 0 and m30_remove as read.
        Select Case ExcludeFlag
            Case 0  '蔵書

                m30_remove = -1
            Case 1  '貸出中
                m30_remove = -1
                m30_lendingflg = 1
            Case 2  '長期貸出
                m30_remove = -1
                m30_exhibitionflg = 1
            Case 3  '蔵書
                m30_remove = -1
            Case 4  '新着
                m30_remove = -1
                m30_stopflg = 1
            Case 5  '準備
                m30_remove = -1
                m30_lossflg = 1
            Case 6  '廃棄

                If m30_remove < 0 Then
                    m30_remove = 0
                End If
        End Select

        '所蔵マスタへ
        Dim pricw As Integer
        If j23_price.Length < 1 Then
            pricw = 0
        Else
            ' CInt throws if j23_price holds text that is not a number. Because
            ' ConvGo_m30_read_TosyoM builds the string from an Int32, it is either numeric or
            ' empty.
            pricw = CInt(j23_price)
        End If

        Dim price As Integer
        Dim price2 As Integer

        price = pricw
        ' price2 is price divided by 1.05 and rounded by CInt, which rounds halves to even. For
        ' example, 1050 gives 1000, and 1000 gives 952.38, which becomes 952. pricw and price hold
        ' the same value.
        price2 = CInt(price / 1.05)

        ' The column list and the VALUES list are in matching order. The text values are cut to
        ' fixed lengths by the CvIMEv1 ...L helpers, such as 13 for the code, 10 for ndc and 20
        ' for info.
        rsReadSql = "INSERT INTO m30_collection (" _
                    & "m30_code," _
                    & "m30_j23_code," _
                    & "m30_stopflg," _
                    & "m30_m05_code," _
                    & "m30_m31_code," _
                    & "m30_m15_code," _
                    & "m30_ndc," _
                    & "m30_ndc1," _
                    & "m30_pricew," _
                    & "m30_inputday," _
                    & "m30_receiveday," _
                    & "m30_m03_code," _
                    & "m30_m04_code," _
                    & "m30_price," _
                    & "m30_price2," _
                    & "m30_info," _
                    & "m30_pdate," _
                    & "m30_writermarc," _
                    & "m30_libmarc," _
                    & "m30_volmarc," _
                    & "m30_lendingflg," _
                    & "m30_exhibitionflg," _
                    & "m30_exhibit_m05_cd," _
                    & "m30_exhibit_m31_cd," _
                    & "m30_lossflg," _
                    & "m30_lossday," _
                    & "m30_remove," _
                    & "m30_removeday," _
                    & "m30_askmarc_str" _
                    & ")VALUES('" _
                    & Replace(CvIMEv1.StrToHankakuL(m30_code, 13), "'", "''") & "'" _
                    & "," & j23_code.ToString _
                    & "," & m30_stopflg.ToString _
                    & "," & m30_m05_code.ToString _
                    & "," & m30_m31_code.ToString _
                    & "," & m30_m15_code.ToString _
                    & ",'" & Replace(CvIMEv1.StrToHankaku2L(m30_ndc, 10), "'", "''") & "'" _
                    & ",'" & Replace(CvIMEv1.StrToHankaku2L(m30_ndc & " ", 1), "'", "''") & "'" _
                    & "," & pricw.ToString _
                    & ",'" & m30_inputday.ToString("yyyy/MM/dd HH:mm:ss") & "'" _
                    & ",'" & m30_receiveday.ToString("yyyy/MM/dd HH:mm:ss") & "'" _
                    & "," & m30_m03_code.ToString _
                    & "," & m30_m04_code.ToString _
                    & "," & price.ToString _
                    & "," & price2.ToString _
                    & ",'" & Replace(CvIMEv1.StrL(m30_info, 20), "'", "''") & "'" _
                    & ",'" & CvIMEv1.StrToHankaku2L(j23_pdate, 10) & "'" _
                    & ",'" & Replace(CvIMEv1.StrToHankaku2L(m30_writermarc, 10), "'", "''") & "'" _
                    & ",'" & Replace(CvIMEv1.StrToHankaku2L(m30_libmarc, 10), "'", "''") & "'" _
                    & ",'" & Replace(CvIMEv1.StrToHankaku2L(m30_volmarc, 10), "'", "''") & "'" _
                    & "," & m30_lendingflg.ToString _
                    & "," & m30_exhibitionflg.ToString _
                    & "," & m30_m05_code.ToString _
                    & "," & m30_m31_code.ToString _
                    & "," & m30_lossflg.ToString _
                    & ",'" & m30_lossday.ToString("yyyy/MM/dd HH:mm:ss") & "'" _
                    & "," & m30_remove.ToString _
                    & ",'" & m30_removeday.ToString("yyyy/MM/dd HH:mm:ss") & "'" _
                    & ",'" & m30_askmarc_str _
                    & "')"
        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        ' m30_ndc1 keeps the first character of ndc. The appended space gives the 1-character cut
        ' a character to keep even when ndc is empty. The exhibit m05/m31 columns receive the same
        ' codes as m30_m05_code and m30_m31_code.
        SqlCmd.Dispose()

    End Sub
    ''' <summary>
    ''' 書誌更新　全国将書コード 群内　
    ''' </summary>
    Private Sub ConvGo_m30_mod_m30_collection_KSNO(ByRef SqlConW As SqlConnection)

        Dim rsReadSql As String
        Dim SqlCmd As SqlCommand
        Dim SqlDmyR As SqlDataReader

        ' The UPDATE has no WHERE clause, so it rewrites every m30_collection row from its linked
        ' book in one statement. A row whose m30_j23_code matches no j23_book1 row gets NULL from
        ' the subquery. Run it after book codes change, for example after
        ' ConvGo_m30_j23_book_movZZ.
        rsReadSql = "UPDATE m30_collection" & _
                    " SET m30_j23_ksno_code=(SELECT j23_ksno_code" & _
                                " FROM j23_book1" & _
                                " WHERE j23_code=m30_j23_code)"
        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        SqlCmd.Dispose()

    End Sub
    ''' <summary>
    ''' New_ksno_code must already be set by the caller, as the newNN and newZZ paths do.
    ''' </summary>
    Private Sub ConvGo_m30_j23_book_newXX(ByRef SqlConW As SqlConnection)
        '全国将書コードは前もって求められているので直に書誌出力する
        Call ConvGo_m30_j23_book_newXX_m30(SqlConW)
        ' This runs second, after the j23_book1 to j23_book4 rows exist, and j23_code still holds
        ' the number just given to the new book.
        Call ConvGo_m30_j23_book_newXX_m24(SqlConW)
    End Sub

    Private Sub ConvGo_m30_j23_book_newXX_m30(ByRef SqlConW As SqlConnection)

        Dim SqlCmd As SqlCommand
        Dim rsReadSql As String
        Dim SqlDmyR As SqlDataReader

        ' The book number comes from the in-memory counter Next_j23_code, which is advanced at
        ' once. The same j23_code keys all four inserts below and is later read by
        ' ConvGo_m30_new_m30_collection.
        j23_code = Next_j23_code
        Next_j23_code = Next_j23_code + 1

        'isbn取得


        Dim isbn13 As String
        Dim isbn10 As String

        ' cal_isbn gets the raw ISBN input together with the two locals, and those locals are
        ' written out as the 10- and 13-digit ISBN columns.
        Call CvIMEv1.cal_isbn(m30_isbn_inp, isbn10, isbn13)

        Dim Nstr As String = CvIMEv1.StrToHankakuL(m30_ndc, 30)
        Dim K_ndc As String
        Dim Page As Integer = CvIMEv1.Cnv_Number_page(j23_page)

        ' The two appended spaces make Mid always see two characters, even for a short or empty
        ' code. Only NN-prefixed codes copy ndc into j23_MARC_ndc: "NN123" gives K_ndc = Nstr,
        ' while a ZZ code gives "".
        If Mid(New_ksno_code & "  ", 1, 2) = "NN" Then
            K_ndc = Nstr
        Else
            K_ndc = ""
        End If

        'j23_book1の作成
        rsReadSql = "INSERT INTO j23_book1 (" _
            & "j23_code" _
            & ",j23_ksno_code" _
            & ",j23_code_local" _
            & ",j23_isbn10" _
            & ",j23_isbn13" _
            & ",j23_bname" _
            & ",j23_bnamey" _
            & ",j23_rname" _
            & ",j23_rnamey" _
            & ",j23_nname" _
            & ",j23_nnamey" _
            & ",j23_nname2" _
            & ",j23_nnamey2" _
            & ",j23_cnote" _
            & ",j23_cnotey" _
            & ")VALUES(" _
            & j23_code.ToString _
            & ",'" & Replace(New_ksno_code, "'", "''") & "'" _
            & ",'" & Replace(m30_j23_ksno_code, "'", "''") & "'" _
            & ",'" & isbn10 & "'" _
            & ",'" & isbn13 & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_bname, 180) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_bnamey, 180) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_bname, 180) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_bnamey, 180) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_nname, 140) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_nnamey, 140) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_nname2, 95) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_nnamey2, 95) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_cnote, 290) & "'" _
            & ",'" & CvIMEv1.StrToZenkakuL(j23_cnotey, 290) & "'" _
            & ")"
        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        SqlCmd.Dispose()

        'j23_book2の作成
        rsReadSql = "INSERT INTO j23_book2 (" _
            & "j23_code" _
            & ",j23_pname" _
            & ",j23_pnamey" _
            & ",j23_pdate" _
            & ",j23_m15_code" _
            & ",j23_page" _
            & ",j23_size" _
            & ",j23_volume" _
            & ",j23_version" _
            & ",j23_ndc" _
            & ",j23_MARC_ndc" _
            & ",j23_price" _
            & ")VALUES(" _
            & j23_code.ToString _
            & ",'" & j23_pname & "'" _
            & ",'" & j23_pnamey & "'" _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_pdate, 48) & "'" _
            & "," & j23_m15_code.ToString _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_page, 48) & "'" _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_size, 48) & "'" _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_volume, 48) & "'" _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_version, 48) & "'" _
            & ",'" & Replace(CvIMEv1.StrToHankaku2L(Nstr, 48), "'", "''") & "'" _
            & ",'" & Replace(CvIMEv1.StrToHankaku2L(K_ndc, 48), "'", "''") & "'" _
            & ",'" & CvIMEv1.StrToHankaku2L(j23_price, 48) & "'" _
            & ")"

        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        SqlCmd.Dispose()


        'j23_book3の作成
        rsReadSql = "INSERT INTO j23_book3 (" _
            & "j23_code" _
            & ",j23_bnamekey" _
            & ",j23_bnameykey" _
            & ",j23_rnamekey" _
            & ",j23_rnameykey" _
            & ",j23_nnamekey" _
            & ",j23_nnameykey" _
            & ",j23_nname2key" _
            & ",j23_nnamey2key" _
            & ",j23_cnotekey" _
            & ",j23_cnoteykey" _
            & ")VALUES(" _
            & j23_code.ToString _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_bname, 180) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_bnamey, 230) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_bname, 180) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_bnamey, 230) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_nname, 140) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_nnamey, 140) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_nname2, 90) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_nnamey2, 90) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_cnote, 280) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_cnotey, 280) & "'" _
            & ")"

        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        SqlCmd.Dispose()

        'j23_book4の作成
        rsReadSql = "INSERT INTO j23_book4 (" _
            & "j23_code" _
            & ",j23_pnamekey" _
            & ",j23_pnameykey" _
            & ",j23_year" _
            & ",j23_pymd" _
            & ",j23_rpage" _
            & ")VALUES(" _
            & j23_code.ToString _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_pname, 90) & "'" _
            & ",'" & CvIMEv1.CnvSrchKeyL(j23_pnamey, 90) & "'" _
            & ",'" & j23_pdate & "'" _
            & ",'" & j23_pdate & "'" _
            & "," & Page.ToString _
            & ")"

        SqlCmd = New SqlCommand(rsReadSql, SqlConW)
        SqlCmd.ExecuteNonQuery()
        SqlCmd.Dispose()


    End Sub

End Class

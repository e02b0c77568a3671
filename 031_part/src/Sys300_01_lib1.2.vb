' Finds bibliographic data for a book by ISBN or KSNO in three places: a remote MARC service
' reached by HTTP POST, yearly Access files, and the local j23_book tables. It then writes the
' book (j23 tables, authors, keywords) and one held copy (m30_collection) to SQL Server. Searches
' leave their results in shared state: SearchData, SearchAccessData, the ISBN_* arrays with
' ISBN_MultiN, and Sys300_Work.MARC_Dataset. The Conv routines reshape NDC, price, author and
' MARC-key values under SystemVarStruct flags. CreateBook_j23_Create reads SearchData and returns
' a j23 code, and the CreateBook_m30_* routines store such a code with the Sys300_Work.db_m30_*
' values, so both must be filled first.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Lib
Imports JboxV5R2_Lib2
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

''' <summary>
''' Module members are shared by the whole application, so the Public fields below keep their values
''' between searches until a routine overwrites them.
''' </summary>
Public Module Sys300_01_lib1
    ''' <summary>
    ''' Holds one bookm15 row from an Access file. SearchAccessData_ISBN_3 fills the fields strictly
    ''' by column position in its SELECT, from ksno at ordinal 0 to wrtr2_mlt at ordinal 30, and
    ''' turns DBNull into "". Adding or reordering a field therefore needs the matching change in
    ''' that SELECT and in its read sequence.
    ''' </summary>
    Public Structure SearchAccessDataStruct
        Public ksno As String
        Public isbn As String
        Public bname As String
        Public fname As String
        Public kanji As String
        Public wrtr_mlt As String
        Public pname As String
        Public pdate As String
        Public sname As String
        Public page_w As String
        Public size_w As String
        Public nname As String
        Public nname2 As String
        Public nname3 As String
        Public note As String
        Public price As String
        Public cnote As String
        Public cnotey As String
        Public bnamey As String
        Public bnamey2 As String
        Public nnamey As String
        Public nnamey2 As String
        Public nnamey3 As String
        Public j23_keywordy As String
        Public j23_keyword As String
        Public ndc As String
        Public pnamey As String
        Public snamey As String
        Public fnamey As String
        Public wrtr2y_mlt As String
        Public wrtr2_mlt As String
    End Structure

    '検索データ
    Public Const ISBN_MultiMax As Integer = 100

    ''' <summary>
    ''' The three ISBN_* arrays are parallel and declared with upper bound ISBN_MultiMax, so each
    ''' has 101 slots (0 to 100). Slot i of each array describes the same j23_book1 row, and
    ''' ISBN_MultiN says how many leading slots SelectISBN_Multi shows.
    ''' </summary>
    Public ISBN_j23_code(ISBN_MultiMax) As Integer
    Public ISBN_bname(ISBN_MultiMax) As String
    Public ISBN_fname(ISBN_MultiMax) As String
    ''' <summary>
    ''' Set only by SearchLocalData_ISBN_j23_book1: to 1 on its first row, and never above
    ''' ISBN_MultiMax afterwards. A search that finds nothing leaves the earlier count in place.
    ''' </summary>
    Public ISBN_MultiN As Integer = 0
    ''' <summary>
    ''' Shared record of the current book. The ConvWriter and ConvKeyword routines fill its author
    ''' and keyword arrays, and the local-search routines fill its j23 fields. CreateBook_j23_Create
    ''' and Update_m20_keyword read them back.
    ''' </summary>
    Public SearchData As New SearchDataClass
    Public SearchAccessData As New SearchAccessDataStruct

    ''' <summary>
    ''' When True, SearchIMarcData_ISBN loads xml_dummy.txt from the user data path instead of
    ''' posting to the MARC service; nothing in this module sets it.
    ''' </summary>
    Private debug_internet1 As Boolean = False

    ''' <summary>
    ''' Binds value as a named parameter of the command and turns Nothing into "", so a Nothing
    ''' value is written as an empty string.
    ''' </summary>
    Private Sub AddTextParam(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    ''' <summary>
    ''' Returns a status for a copy number. It gives 3 when cal_Zousyono returns False. Otherwise it
    ''' looks up the m30_collection row: 0 means no row, 1 means a row whose m30_j23_code is 0 or
    ''' less, and 2 means a row already linked to a book. For example, a row whose m30_j23_code is
    ''' 57 gives 2.
    ''' </summary>
    Public Function input_zousyono(ByVal in_m30_code As String, ByRef db_m30_code As String, ByVal m30_code_manual As Boolean) As Integer
        Dim cmd_SQL As SqlCommand
        Dim SQL_Con As SqlConnection
        Dim w_SQL_Com As String
        Dim SQL_Result As SqlDataReader

        input_zousyono = 0
        ' cal_Zousyono receives db_m30_code ByRef, and the lookup below uses that output value,
        ' not in_m30_code.
        If cal_Zousyono(in_m30_code, db_m30_code, m30_code_manual) Then
            SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            '重複ないかチェック
            w_SQL_Com = "SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code"
            cmd_SQL = New SqlCommand(w_SQL_Com, SQL_Con)
            AddTextParam(cmd_SQL, "@m30_code", db_m30_code)
            SQL_Result = cmd_SQL.ExecuteReader()
            If SQL_Result.Read Then
                ' The column must not be NULL for this row, since Value on a null SqlInt32 throws.
                If SQL_Result.GetSqlInt32(0).Value > 0 Then
                    input_zousyono = 2
                Else
                    input_zousyono = 1
                End If
            End If
            SQL_Result.Close()
            cmd_SQL.Dispose()
            SQL_Con.Close()
            SQL_Con.Dispose()
            Exit Function
        Else
            input_zousyono = 3
            Exit Function
        End If
    End Function

    '価格入力整理
    Public Function input_kakaku(ByVal in_kakaku As String) As String
        Dim w1 As String
        Dim w_value1 As Integer
        ' Keeps only the characters 0 to 9 (full-width digits are removed as well), so "¥1,200"
        ' becomes "1200" and an input with no digits returns "".
        w1 = System.Text.RegularExpressions.Regex.Replace(in_kakaku, "[^0-9]", "")
        ' Only 13-digit strings starting with 191 or 192 are rewritten; every other string,
        ' including other 13-digit ones, comes back as the bare digits. Both cases read the five
        ' digits at zero-based positions 7 to 11 and ignore the last digit.
        If w1.Length = 13 Then
            Select Case w1.Substring(0, 3)
                Case "191"
                    ' For prefix 191, those five digits are divided by 1.05 and rounded. Digits
                    ' 01000 give 1000 / 1.05 = 952.38; adding 0.5 gives 952.88, and CInt turns
                    ' that into 953.
                    w_value1 = CInt(CInt(w1.Substring(7, 5)) / 1.05 + 0.5)
                    w1 = w_value1.ToString
                Case "192"
                    ' For prefix 192, the five digits are used as they are, so 01050 becomes
                    ' "1050" with the leading zero dropped.
                    w_value1 = CInt(w1.Substring(7, 5))
                    w1 = w_value1.ToString
            End Select
        End If
        input_kakaku = w1
    End Function

    ''' <summary>
    ''' Returns the value of column fn in row cn of dt as text. The column is found by comparing
    ''' each column's name with fn exactly. It returns "" when no column matches, when cn is not
    ''' below the row count, or when the cell is DBNull.
    ''' </summary>
    Public Function GetDatasetData(ByRef dt As DataTable, ByVal cn As Integer, ByVal fn As String) As String
        Dim i As Integer
        Dim cntF, cntR As Integer

        cntF = dt.Columns.Count
        For i = 0 To cntF - 1 Step 1
            If dt.Columns(i).ToString = fn Then
                cntR = dt.Rows.Count
                If cntR > cn Then
                    If IsDBNull(dt.Rows.Item(cn).Item(fn)) Then
                        GetDatasetData = ""
                    Else
                        GetDatasetData = dt.Rows.Item(cn).Item(fn).ToString
                    End If
                Else
                    GetDatasetData = ""
                End If
                Exit Function
            End If
        Next
        GetDatasetData = ""
    End Function

    '理図資料詳細
    Public Sub SearchIMarcData_Con_m30_another(ByRef m30_another As String, ByVal in_ndc As String)
        Dim w_tm30_another As String

        ' Narrows and upper-cases in_ndc and takes its first character. The appended space makes
        ' this work for an empty in_ndc, which gives " " and falls to Case Else. The later
        ' Substring calls read the raw in_ndc, not this converted copy.
        w_tm30_another = StrConv(in_ndc, VbStrConv.Narrow Or VbStrConv.Uppercase, 0) & " "
        w_tm30_another = w_tm30_another.Substring(0, 1)
        m30_another = ""
        Select Case w_tm30_another
            Case "E"
                ' For an NDC starting with E, m13_equipflg08 decides the result. Values 2 and 4
                ' give "E", 3 gives the second character of the raw NDC, and 0 or 1 leave it empty
                ' so the fallback below applies. Example: "E913" with flag 3 gives "9".
                Select Case SystemVarStruct.m13_equipflg08
                    Case 0
                    Case 1
                    Case 2
                        m30_another = "E"
                    Case 3
                        If in_ndc.Length > 1 Then
                            m30_another = in_ndc.Substring(1, 1)
                        End If
                    Case 4
                        m30_another = "E"
                End Select
            Case "K"
                ' For a K prefix, m13_equipflg07 value 1 gives the second raw character and 2
                ' gives "K"; any other value leaves it to the fallback.
                Select Case SystemVarStruct.m13_equipflg07
                    Case 0
                    Case 1
                        If in_ndc.Length > 1 Then
                            m30_another = in_ndc.Substring(1, 1)
                        End If
                    Case 2
                        m30_another = "K"
                End Select
            Case Else
        End Select
        ' Fallback when no rule above set a value: the first character of the raw in_ndc. So
        ' "913.6" gives "9", and a full-width or lower-case first letter is kept as typed.
        If m30_another.Length = 0 AndAlso in_ndc.Length > 0 Then
            m30_another = in_ndc.Substring(0, 1)
        End If
        ' Any positive m13_equipflg18 clears the result after all the rules above, whatever the
        ' prefix.
        If SystemVarStruct.m13_equipflg18 > 0 Then
            m30_another = ""
        End If
    End Sub
    ''' <summary>
    ''' Puts into j23_ndc a narrowed, upper-cased copy of in_ndc with a trailing space, then handles
    ''' an E or K prefix and cuts the result by m13_equipflg02. Example: "E913.6" with
    ''' m13_equipflg08 3 and m13_equipflg02 2 becomes "913.6 " after the E is dropped, "913.6" after
    ''' TrimEnd, and "913" after the cut.
    ''' </summary>
    Public Sub SearchIMarcData_Conv_j23_ndc(ByRef j23_ndc As String, ByVal in_ndc As String)
        Dim w_tj23_ndc As String

        j23_ndc = StrConv(in_ndc, VbStrConv.Narrow Or VbStrConv.Uppercase, 0) & " "
        w_tj23_ndc = j23_ndc.Substring(0, 1)
        Select Case w_tj23_ndc
            Case "E"
                ' For an E prefix, value 1 replaces the whole value with "913" and 2 with three
                ' spaces, which TrimEnd later turns into "". Values 3 and 4 drop the prefix; 0 and
                ' any other value keep it.
                Select Case SystemVarStruct.m13_equipflg08
                    Case 1
                        j23_ndc = "913"
                    Case 2
                        j23_ndc = "   "
                    Case 3
                        j23_ndc = j23_ndc.Substring(1)
                    Case 4
                        j23_ndc = j23_ndc.Substring(1)
                End Select
            Case "K"
                ' For a K prefix, values 1 and 2 both drop the prefix character; any other value
                ' keeps it.
                Select Case SystemVarStruct.m13_equipflg07
                    Case 1
                        j23_ndc = j23_ndc.Substring(1)
                    Case 2
                        j23_ndc = j23_ndc.Substring(1)
                End Select
            Case Else
        End Select

        '和書ndcのブロック
        Select Case SystemVarStruct.m13_equipflg02
            ' Cuts the trimmed value to 1, 2 or 3 characters for m13_equipflg02 values 0, 1 or 2,
            ' and to 10 for any other value. Mid returns "" for an empty string, so an empty NDC
            ' stays empty.
            Case 0
                j23_ndc = Mid(j23_ndc.TrimEnd, 1, 1)
            Case 1
                j23_ndc = Mid(j23_ndc.TrimEnd, 1, 2)
            Case 2
                j23_ndc = Mid(j23_ndc.TrimEnd, 1, 3)
            Case Else
                j23_ndc = Mid(j23_ndc.TrimEnd, 1, 10)
        End Select
    End Sub
    ''' <summary>
    ''' Produces every NDC form from one input. j23_MARC_ndc is the full narrowed upper-case text
    ''' without trailing spaces, m30_another and j23_ndc come from the two routines above, and
    ''' m30_ndc is a copy of j23_ndc.
    ''' </summary>
    Public Sub SearchIMarcData_ConvNDC(ByRef j23_MARC_ndc As String, ByRef j23_ndc As String, ByRef m30_another As String, ByRef m30_ndc As String, ByVal in_ndc As String)
        j23_MARC_ndc = StrConv(in_ndc, VbStrConv.Narrow Or VbStrConv.Uppercase, 0).TrimEnd
        SearchIMarcData_Con_m30_another(m30_another, in_ndc)
        SearchIMarcData_Conv_j23_ndc(j23_ndc, in_ndc)
        m30_ndc = j23_ndc
    End Sub
    ''' <summary>
    ''' j23_price gets in_price unchanged. m30_price2 is the parsed price scaled by m13_rate/10000.
    ''' m30_price is that value times 1 + m13_tax/10000 when zeikomi is True, and the same value
    ''' otherwise. Example: price 1000, m13_rate 9500, m13_tax 1000, zeikomi True, flag 0 gives 1000
    ''' × 0.95 = 950, then × 1.1 = 1045, so the results are "1045" and "950". An empty in_price
    ''' gives "" for both.
    ''' </summary>
    Public Sub SearchIMarcData_ConvPrice(ByRef j23_price As String, ByRef m30_price As String, ByRef m30_price2 As String, ByVal in_price As String, ByVal zeikomi As Boolean)
        Dim w_price01 As Double
        Dim w_price02 As Double

        j23_price = in_price
        If j23_price.Length > 0 Then
            w_price02 = CvIMEv1.Cnv_Number_price(j23_price)
            w_price02 = w_price02 * SystemVarStruct.m13_rate / 10000
            If zeikomi Then
                w_price01 = w_price02 * (1 + SystemVarStruct.m13_tax / 10000)
            Else
                w_price01 = w_price02
            End If
            ' Both prices are rounded the same way. Value 0 truncates, 1 rounds halves up by
            ' flooring x + 0.5 (104.5 becomes 105), and any other value rounds up to the next
            ' whole number.
            Select Case SystemVarStruct.m13_cal_flg
                Case 0 '切り捨て
                    w_price01 = Math.Floor(w_price01)
                    w_price02 = Math.Floor(w_price02)
                Case 1 '四捨五入
                    w_price01 = Math.Floor(w_price01 + 0.5)
                    w_price02 = Math.Floor(w_price02 + 0.5)
                Case Else '切り上げ
                    w_price01 = Math.Ceiling(w_price01)
                    w_price02 = Math.Ceiling(w_price02)
            End Select
            m30_price = w_price01.ToString
            m30_price2 = w_price02.ToString
        Else
            m30_price = ""
            m30_price2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds, from the MARC author rows in dt, the display string of all authors and the first
    ''' author reading, and copies each author into SearchData. For each row, the role code is
    ''' looked up in m36_writerdiv on the caller's open SQL_Con, and the role name is appended in 【】
    ''' after the author. Each author ends with a full-width space, including the last. Nothing or
    ''' an empty table leaves both outputs "".
    ''' </summary>
    Public Sub SearchIMarcData_ConvWriter(ByRef SQL_Con As SqlConnection, ByRef m24_m25_name_all As String, ByRef Writer1Yomi As String, ByVal dt As DataTable)
        Dim i As Integer
        Dim w_cmd As SqlCommand
        Dim w_SQL_com As String
        Dim w_SQL_result As SqlDataReader
        Dim w_tm24_m25_name As String
        Dim w_tm24_m25_namey As String
        Dim w_tm24_m36_code As String
        Dim w_m36_name As String
        Dim SqlSt_m36_name As SqlString

        m24_m25_name_all = ""
        Writer1Yomi = ""
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                '複数著者の処理
                For i = 0 To dt.Rows.Count - 1
                    w_tm24_m25_name = GetDatasetData(dt, i, "m24_m25_name")
                    w_tm24_m25_namey = GetDatasetData(dt, i, "m24_m25_namey")
                    w_m36_name = ""
                    w_tm24_m36_code = GetDatasetData(dt, i, "m24_m36_code")
                    ' Prefixing "0" turns an empty code into 0, and CInt normalises the text, so
                    ' "" becomes "0" and "05" becomes "5". A non-numeric code makes CInt throw.
                    w_tm24_m36_code = CInt("0" & w_tm24_m36_code).ToString
                    ' Writer1Yomi takes the reading of the first row whose reading is not empty;
                    ' later rows are checked only while it is still empty.
                    If Writer1Yomi.Length = 0 Then
                        Writer1Yomi = GetDatasetData(dt, i, "m24_m25_namey")
                    End If
                    ' This is a string comparison, not a numeric one. The normalised text of any
                    ' positive code begins with 1 to 9 and so sorts after "0", while "0" and
                    ' negative codes such as "-1" do not, so only positive codes are looked up.
                    If w_tm24_m36_code > "0" Then
                        w_SQL_com = "SELECT m36_name FROM m36_writerdiv WHERE m36_code=" & w_tm24_m36_code
                        w_cmd = New SqlCommand(w_SQL_com, SQL_Con)
                        w_SQL_result = w_cmd.ExecuteReader()
                        If w_SQL_result.Read Then
                            SqlSt_m36_name = w_SQL_result.GetSqlString(0)
                            w_m36_name = "【" & SqlSt_m36_name.Value & "】"
                        End If
                        w_SQL_result.Close()
                        w_cmd.Dispose()
                    End If
                    ' w_m36_name stays "" when the code is 0 or no m36_writerdiv row matches, so
                    ' the author appears without brackets.
                    m24_m25_name_all = m24_m25_name_all & w_tm24_m25_name & w_m36_name & "　"
                    ' Authors beyond the length of the SearchData arrays still appear in
                    ' m24_m25_name_all but are not stored one by one.
                    If i <= SearchData.j_m24_m25_name.Length - 1 Then
                        SearchData.j_m24_m25_name(i) = w_tm24_m25_name      '著者名
                        SearchData.j_m24_m25_namey(i) = w_tm24_m25_namey   '著者名読み
                        SearchData.j_m24_m36_code(i) = CInt(w_tm24_m36_code)
                    End If
                Next i
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes authors from Access fields: w_wrtr_mlt holds "name∥role" entries, w_wrtr2_mlt holds
    ''' names and w_wrtr2y_mlt holds readings, all separated by "//". A full-width comma in
    ''' w_wrtr_mlt is turned into "//" first. It fills SearchData's author arrays, the display
    ''' string and the first reading. Roles are looked up in m36_writerdiv only when the three lists
    ''' agree, as checked below.
    ''' </summary>
    Public Sub SearchAccessData_ConvWriter(ByRef SQL_Con As SqlConnection, ByRef m24_m25_name_all As String, ByRef Writer1Yomi As String, ByVal w_wrtr_mlt As String, ByVal w_wrtr2_mlt As String, ByVal w_wrtr2y_mlt As String)
        Dim w_m36_name As String
        Dim w_m36_code As Integer

        m24_m25_name_all = ""
        Writer1Yomi = ""
        w_wrtr_mlt = Replace(w_wrtr_mlt, "，", "//")

        Dim w_cmd As SqlCommand
        Dim indx As Integer
        Dim w01 As String
        Dim cntW As Integer
        Dim w_SQL_result As SqlDataReader
        Dim w_flg As Boolean

        Dim term() As String
        Dim term1() As String
        Dim term1y() As String
        Dim term2() As String
        Dim term2w() As String
        Dim wterm() As String

        Dim Sqlst_m36_name As SqlString
        Dim Sqlsi_m36_code As SqlInt16

        term = Split(w_wrtr_mlt, "//")
        term2 = Split(w_wrtr2_mlt, "//")
        term2w = Split(w_wrtr2y_mlt, "//")
        ReDim term1(term.Length - 1)
        ReDim term1y(term.Length - 1)
        cntW = 0
        For Each precord As String In term
            ' Splits each entry on "∥": the part before goes to term1 as the name and the part
            ' after goes to term1y as the role. An entry without "∥" gets an empty role.
            wterm = Split(precord, "∥")
            If wterm.Length < 2 Then
                term1(cntW) = wterm(0)
                term1y(cntW) = ""
            Else
                term1(cntW) = wterm(0)
                term1y(cntW) = wterm(1)
            End If
            cntW += 1
        Next
        ' Walks backwards from the second-last entry, so an empty role copies the role of the
        ' entry after it. Example: roles "編", "", "著" become "編", "著", "著"; a trailing empty role
        ' stays empty.
        For indx = cntW - 2 To 0 Step -1
            If term1y(indx).Length <= 0 Then
                term1y(indx) = term1y(indx + 1)
            End If
        Next indx
        '著者出版社が有るか検索
        w_flg = True
        ' Roles are used only when all three lists have the same count and every name in
        ' w_wrtr_mlt equals the name at the same index in w_wrtr2_mlt. Any mismatch sends all
        ' authors through the role-less branch.
        If term.Length = term2.Length And term.Length = term2w.Length Then
            For indx = 0 To term.Length - 1
                If term1(indx) <> term2(indx) Then
                    w_flg = False
                    Exit For
                End If
            Next indx
        Else
            w_flg = False
        End If
        If w_flg Then
            For indx = 0 To term.Length - 1
                ' ISNULL keeps both columns non-null, so the Value calls below do not throw.
                ' m36_code is read as a 16-bit integer, so the column must have that type.
                w01 = "SELECT ISNULL(m36_code,0),ISNULL(m36_name,'') FROM m36_writerdiv WHERE m36_name=@m36_name"
                w_cmd = New SqlCommand(w01, SQL_Con)
                AddTextParam(w_cmd, "@m36_name", term1y(indx))
                w_SQL_result = w_cmd.ExecuteReader()
                If w_SQL_result.Read Then
                    Sqlsi_m36_code = w_SQL_result.GetSqlInt16(0)
                    w_m36_code = Sqlsi_m36_code.Value
                    Sqlst_m36_name = w_SQL_result.GetSqlString(1)
                    w_m36_name = Sqlst_m36_name.Value
                Else
                    w_m36_code = 0
                    w_m36_name = ""
                End If
                w_SQL_result.Close()
                w_cmd.Dispose()
                ' There is no bounds check here, so the number of authors must not exceed the
                ' length of the SearchData author arrays.
                SearchData.j_m24_m25_name(indx) = term2(indx)      '著者名
                SearchData.j_m24_m25_namey(indx) = term2w(indx)   '著者名読み
                SearchData.j_m24_m36_code(indx) = w_m36_code
                If Writer1Yomi.Length = 0 Then
                    Writer1Yomi = term2w(indx)
                End If
                ' In this branch, authors are joined as name【role】 with no separator, unlike the
                ' full-width space used in the other branch and in SearchIMarcData_ConvWriter.
                m24_m25_name_all = m24_m25_name_all & term2(indx) & "【" & w_m36_name & "】"
            Next indx
        Else
            w_m36_name = ""
            ' Without roles, every author gets code 0. A reading that is missing because
            ' w_wrtr2y_mlt has fewer entries than w_wrtr2_mlt is stored as "".
            For indx = 0 To term2.Length - 1
                If term2.Length - 1 >= indx Then
                    SearchData.j_m24_m25_name(indx) = term2(indx)      '著者名
                Else
                    SearchData.j_m24_m25_name(indx) = ""      '著者名
                End If
                If term2w.Length - 1 >= indx Then
                    SearchData.j_m24_m25_namey(indx) = term2w(indx)   '著者名読み
                Else
                    SearchData.j_m24_m25_namey(indx) = ""   '著者名読み
                End If
                SearchData.j_m24_m36_code(indx) = 0
                If Writer1Yomi.Length = 0 AndAlso term2w.Length - 1 >= indx Then
                    Writer1Yomi = term2w(indx)
                End If
                m24_m25_name_all = m24_m25_name_all & term2(indx) & w_m36_name & "　"
            Next indx
        End If

    End Sub
    ''' <summary>
    ''' Derives m30_writermarc from the first author reading through CvIMEv1.ConvMarcChar, with
    ''' arguments taken from m13_equipflg04 plus 1, m13_equipflg15 and m13_equipflg03.
    ''' </summary>
    Public Sub SearchIMarcData_ConvWritermarc(ByRef m30_writermarc As String, ByVal Writer1Yomi As String)
        m30_writermarc = CvIMEv1.ConvMarcChar(Writer1Yomi, SystemVarStruct.m13_equipflg04 + 1, SystemVarStruct.m13_equipflg15, SystemVarStruct.m13_equipflg03)
    End Sub
    ''' <summary>
    ''' m13_equipflg17 chooses the source for m30_libmarc: 0 uses the first author reading and any
    ''' other value uses the title reading bnamey. In both cases the other ConvMarcChar arguments
    ''' come from m13_equipflg06 plus 1, m13_equipflg16 and m13_equipflg05.
    ''' </summary>
    Public Sub SearchIMarcData_ConvLibmarc(ByRef m30_libmarc As String, ByVal Writer1Yomi As String, ByVal bnamey As String)
        If SystemVarStruct.m13_equipflg17 = 0 Then
            m30_libmarc = CvIMEv1.ConvMarcChar(Writer1Yomi, SystemVarStruct.m13_equipflg06 + 1, SystemVarStruct.m13_equipflg16, SystemVarStruct.m13_equipflg05)
        Else
            m30_libmarc = CvIMEv1.ConvMarcChar(bnamey, SystemVarStruct.m13_equipflg06 + 1, SystemVarStruct.m13_equipflg16, SystemVarStruct.m13_equipflg05)
        End If
    End Sub
    ''' <summary>
    ''' Copies m20_name and m20_namey from each row of dt into SearchData's keyword arrays at slots
    ''' 0 to 128; rows past slot 128 are dropped. When rows are present, slots beyond the last row
    ''' keep the values they already had. Only a Nothing or empty table clears all 129 slots.
    ''' </summary>
    Public Sub SearchIMarcData_ConvKeyword(ByVal dt As DataTable)
        Dim i As Integer
        Dim w_tm20_name As String
        Dim w_tm20_namey As String

        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                w_tm20_name = GetDatasetData(dt, i, "m20_name")
                w_tm20_namey = GetDatasetData(dt, i, "m20_namey")
                If i <= 128 Then
                    SearchData.j_m20_name(i) = w_tm20_name
                    SearchData.j_m20_namey(i) = w_tm20_namey
                End If
            Next
        Else
            For i = 0 To 128
                SearchData.j_m20_name(i) = ""
                SearchData.j_m20_namey(i) = ""
            Next
        End If
    End Sub
    ''' <summary>
    ''' The Access path supplies no keyword list, so this clears all 129 keyword slots, and
    ''' Update_m20_keyword will then write no keyword rows.
    ''' </summary>
    Public Sub SearchAccessData_ConvKeyword()
        Dim j As Integer

        For j = 0 To 128
            SearchData.j_m20_name(j) = ""
            SearchData.j_m20_namey(j) = ""
        Next
    End Sub

    '検索結果
    Public Function SelectISBN_Multi(ByVal ResultMultiGo As Boolean) As Integer
        ' Decides which of the ISBN_MultiN hits to use. Exactly one hit returns 0 at once.
        ' Otherwise, ResultMultiGo True returns -1, and False shows the selection dialog with
        ' every hit and returns its SelectN. An ISBN_MultiN of 0 also reaches the dialog, which
        ' then lists nothing.
        Dim W_i As Integer
        Dim sel As Sys300_01_ISBN_Select

        sel = New Sys300_01_ISBN_Select
        If ISBN_MultiN = 1 Then
            Return 0
        Else
            If ResultMultiGo = True Then
                Return -1
            End If
            For W_i = 0 To ISBN_MultiN - 1 Step 1
                sel.ISBN_DispAdd(W_i, ISBN_bname(W_i), ISBN_fname(W_i))
            Next
            sel.lb_Hitcount.Text = ISBN_MultiN.ToString & "件あります"
            sel.ShowDialog()
            Return sel.SelectN
        End If
    End Function

    ''' <summary>
    ''' Queries j23_book1 with wh appended as the raw WHERE text, so the caller builds and quotes
    ''' that condition. The first row fills SearchData and slot 0, and each further row goes into
    ''' the next ISBN_* slot. The seven columns must not be NULL, since Value on a null Sql type
    ''' throws. It always returns True; when nothing matches, SearchData and ISBN_MultiN keep their
    ''' previous values.
    ''' </summary>
    Public Function SearchLocalData_ISBN_j23_book1(ByRef SQL_Con As SqlConnection, ByVal wh As String) As Boolean
        '書名
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim SQL_Result As SqlDataReader

        '検索

        SQL_Com = "SELECT j23_code,j23_ksno_code,j23_code_local,j23_bname,j23_bnamey,j23_fname,j23_cnote FROM j23_book1 WHERE " & wh
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        SQL_Result = cmd_SQL.ExecuteReader()
        If SQL_Result.Read Then
            SearchData.i_j23_code = SQL_Result.GetSqlInt32(0).Value
            SearchData.i_j23_ksno_code = SQL_Result.GetSqlString(1).Value
            SearchData.j23_code_local = SQL_Result.GetSqlString(2).Value
            SearchData.j23_bname = SQL_Result.GetSqlString(3).Value
            SearchData.j23_bnamey = SQL_Result.GetSqlString(4).Value
            SearchData.j23_fname = SQL_Result.GetSqlString(5).Value
            SearchData.j23_cnote = SQL_Result.GetSqlString(6).Value
            ISBN_j23_code(ISBN_MultiN) = SearchData.i_j23_code
            ISBN_bname(ISBN_MultiN) = SearchData.j23_bname
            ISBN_fname(ISBN_MultiN) = SearchData.j23_fname
            ISBN_MultiN = 1
            Do While SQL_Result.Read
                ISBN_j23_code(ISBN_MultiN) = SQL_Result.GetSqlInt32(0).Value
                ISBN_bname(ISBN_MultiN) = SQL_Result.GetSqlString(3).Value
                ISBN_fname(ISBN_MultiN) = SQL_Result.GetSqlString(5).Value
                ' The count stops at ISBN_MultiMax. With 101 rows, the last one lands in slot 100
                ' and ISBN_MultiN stays 100. Each row beyond that overwrites slot 100, which is
                ' never shown.
                If ISBN_MultiN < ISBN_MultiMax Then
                    ISBN_MultiN += 1
                End If
            Loop
        End If
        SQL_Result.Close()
        cmd_SQL.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' The four fields are cleared before the query, so a missing j23_book2 row leaves "" rather
    ''' than the previous book's values. The returned value is always True.
    ''' </summary>
    Public Function SearchLocalData_ISBN_j23_book2(ByRef SQL_Con As SqlConnection, ByVal j23code As Integer) As Boolean
        '書名
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim SQL_Result As SqlDataReader

        SearchData.j23_pname = ""
        SearchData.j23_ndc = ""
        SearchData.j23_MARC_ndc = ""
        SearchData.j23_price = ""
        '検索

        SQL_Com = "SELECT j23_pname,j23_ndc,j23_MARC_ndc,j23_price FROM j23_book2 WHERE j23_code=" & j23code.ToString
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        SQL_Result = cmd_SQL.ExecuteReader()
        If SQL_Result.Read Then
            SearchData.j23_pname = SQL_Result.GetSqlString(0).Value
            SearchData.j23_ndc = SQL_Result.GetSqlString(1).Value
            SearchData.j23_MARC_ndc = SQL_Result.GetSqlString(2).Value
            SearchData.j23_price = SQL_Result.GetSqlString(3).Value
        End If
        SQL_Result.Close()
        cmd_SQL.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Asks the MARC service about an ISBN and leaves the XML answer in Sys300_Work.MARC_Dataset,
    ''' with its marcsearch_block table in Sys300_Work.MARC_Datatable. It returns True only when row
    ''' 0 has status G000 and hit_count exactly 1. A network error shows a message box and returns
    ''' False. An error status shows ErrorMessage and clears both Sys300_Work values. Zero hits
    ''' return False quietly, and more than one hit sets MsgBxT's text and shows the MsgBx panel.
    ''' </summary>
    Public Function SearchIMarcData_ISBN(ByRef SQL_Con As SqlConnection, ByVal in_ISBN10 As String, ByVal in_ISBN13 As String, ByRef MsgBx As Panel, ByRef MsgBxT As Label) As Boolean
        Dim w_byte() As Byte
        Dim str As System.IO.StreamReader
        Dim res As System.Net.WebResponse
        Dim resStream As System.IO.Stream
        Dim req As System.Net.WebRequest
        Dim set_req As System.Net.HttpWebRequest
        Dim reqStream As System.IO.Stream
        Dim postData As String

        Sys300_Work.MARC_Dataset = New DataSet
        If debug_internet1 Then
            Sys300_Work.MARC_Dataset.ReadXml(GetUserDataPath() & "xml_dummy.txt")
        Else
            ' The request body comes from SearchIMarcData_ISBN_PostData and is sent as ASCII
            ' bytes. Any non-ASCII character becomes "?", so the body must already be URL-encoded.
            postData = SearchIMarcData_ISBN_PostData(in_ISBN10, in_ISBN13)
            Try
                req = System.Net.WebRequest.Create(NET_marcUri)
                set_req = DirectCast(req, System.Net.HttpWebRequest)
                ' Each request opens a new connection (KeepAlive False). NET_Protocol "1.0"
                ' selects HTTP/1.0, and any other value selects HTTP/1.1.
                set_req.KeepAlive = False
                If NET_Protocol = "1.0" Then
                    set_req.ProtocolVersion = System.Net.HttpVersion.Version10
                Else
                    set_req.ProtocolVersion = System.Net.HttpVersion.Version11
                End If

                ' A proxy is used only when NET_proxyPort is non-empty and does not start with
                ' "-"; otherwise an empty proxy makes the request go direct. A non-numeric port
                ' makes CInt throw, and the Catch below reports that as a network error.
                If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                    set_req.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                Else
                    set_req.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy()
                End If

                set_req.Method = "POST"
                set_req.ContentType = "application/x-www-form-urlencoded;"
                ' Timeout is in milliseconds, so waits for the request stream or the response give
                ' up after 10 seconds and end in the Catch.
                set_req.Timeout = 10000
                reqStream = req.GetRequestStream()
                w_byte = System.Text.Encoding.ASCII.GetBytes(postData)
                reqStream.Write(w_byte, 0, w_byte.Length)
                reqStream.Close()

                res = req.GetResponse
                resStream = res.GetResponseStream
                ' The response is decoded with enc and parsed by DataSet.ReadXml, which builds a
                ' DataTable per repeated element. The code below relies on one named
                ' marcsearch_block.
                str = New System.IO.StreamReader(resStream, enc)
                Sys300_Work.MARC_Dataset.ReadXml(str)
                str.Close()
                resStream.Close()
            Catch ex As Exception
                MsgBox("インターネットアクセス中にエラーが発生しました。インターネットの接続を確認して下さい。", , "ＭＡＲＣ検索")
                Return False
            End Try
        End If

        ' Tables returns Nothing when the answer has no marcsearch_block element, and the next
        ' test treats that like an empty result.
        Sys300_Work.MARC_Datatable = Sys300_Work.MARC_Dataset.Tables("marcsearch_block")
        If Sys300_Work.MARC_Datatable Is Nothing OrElse Sys300_Work.MARC_Datatable.Rows.Count = 0 Then
            Return False
        Else
            If Sys300_Work.MARC_Datatable.Rows(0).Item("status").ToString() <> "G000" Then
                MsgBox("Error : " & Sys300_Work.MARC_Datatable.Rows(0).Item("ErrorMessage").ToString(), , "ＭＡＲＣ検索エラー")
                Sys300_Work.MARC_Dataset = Nothing
                Sys300_Work.MARC_Datatable = Nothing
                Return False
            Else
                If CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) < 1 Then
                    Return False
                Else
                    ' A hit_count above 1 means the ISBN cannot be pinned to one record. The panel
                    ' is brought to the front, and the caller gets False with the dataset still
                    ' loaded.
                    If CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) > 1 Then '2018.11.02
                        MsgBxT.Text = "ＭＡＲＣに同一ISBNが複数あり特定できません。"
                        MsgBx.Visible = True
                        MsgBx.BringToFront()
                        Return False
                    End If
                    Return True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Same request and checks as SearchIMarcData_ISBN, but for a KSNO, with these differences.
    ''' There is no debug file. The proxy is set up before the Try, so its exceptions reach the
    ''' caller. An error status keeps MARC_Dataset. Any hit_count of 1 or more returns True.
    ''' </summary>
    Public Function SearchIMarcData_KSNO(ByVal in_KSNO As String) As Boolean
        'MARC外部検索
        Dim w_byte() As Byte
        Dim str As System.IO.StreamReader
        Dim res As System.Net.WebResponse
        Dim resStream As System.IO.Stream
        Dim req As System.Net.WebRequest
        Dim set_req As System.Net.HttpWebRequest
        Dim reqStream As System.IO.Stream
        Dim postData As String

        Sys300_Work.MARC_Dataset = New DataSet
        postData = SearchIMarcData_KSNO_PostData(in_KSNO)
        req = System.Net.WebRequest.Create(NET_marcUri)
        set_req = DirectCast(req, System.Net.HttpWebRequest)
        set_req.KeepAlive = False
        If NET_Protocol = "1.0" Then
            set_req.ProtocolVersion = System.Net.HttpVersion.Version10
        Else
            set_req.ProtocolVersion = System.Net.HttpVersion.Version11
        End If

        If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
            set_req.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
        Else
            set_req.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy()
        End If

        Try
            set_req.Method = "POST"
            set_req.ContentType = "application/x-www-form-urlencoded;"
            set_req.Timeout = 10000
            reqStream = req.GetRequestStream()
            w_byte = System.Text.Encoding.ASCII.GetBytes(postData)
            reqStream.Write(w_byte, 0, w_byte.Length)
            reqStream.Close()

            res = req.GetResponse
            resStream = res.GetResponseStream
            str = New System.IO.StreamReader(resStream, enc)
            Sys300_Work.MARC_Dataset.ReadXml(str)
            str.Close()
            resStream.Close()
        Catch ex As Exception
            MsgBox("インターネットアクセス中にエラーが発生しました。インターネットの接続を確認して下さい。", , "ＭＡＲＣ検索")
            Return False
        End Try

        Sys300_Work.MARC_Datatable = Sys300_Work.MARC_Dataset.Tables("marcsearch_block")
        If Sys300_Work.MARC_Datatable Is Nothing OrElse Sys300_Work.MARC_Datatable.Rows.Count = 0 Then
            Return False
        Else
            If Sys300_Work.MARC_Datatable.Rows(0).Item("status").ToString() <> "G000" Then
                MsgBox("Error:" & Sys300_Work.MARC_Datatable.Rows(0).Item("ErrorMessage").ToString())
                Return False
            Else
                If CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) < 1 Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Inserts a row holding only m30_code, so Book_m30_Update has a row to update. Any exception,
    ''' whatever its cause, is ignored and the caller goes on.
    ''' </summary>
    Public Sub Book_m30_CreateBrank(ByRef SQL_Con As SqlConnection, ByVal db_m30_code As String)
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand

        Try
            'm30_collectionブランク作成
            SQL_Com = "INSERT INTO m30_collection (m30_code)VALUES(@m30_code)"
            cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
            AddTextParam(cmd_SQL, "@m30_code", db_m30_code)
            cmd_SQL.ExecuteNonQuery()
            cmd_SQL.Dispose()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Writes the copy row for db_m30_code from the Sys300_Work.db_m30_* values. With dbw_j23_code
    ''' above 0, it links the row to that book and sets every field; otherwise it unlinks it (ksno
    ''' '', j23 code 0, m15 code 1). Both forms add 1 to m30_syncflg, and the row must already
    ''' exist. Afterwards the newbook flag is refreshed for this copy only, and lending counts are
    ''' recalculated when a book is linked.
    ''' </summary>
    Public Sub Book_m30_Update(ByRef SQL_Con As SqlConnection, ByVal db_m30_code As String, ByVal dbw_j23_code As Integer, ByVal inp_isbn As String)
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim w_date As String
        Dim tp_day As Date

        'm30_collectionデータ作成
        If dbw_j23_code > 0 Then
            ' In the linking form, the input day is stored as held in Sys300_Work, even if empty;
            ' only the unlinking form supplies a default.
            w_date = Sys300_Work.db_m30_inputday
            ' The numeric Sys300_Work fields are joined into the SQL text as they are, so each
            ' must hold numeric text. An empty one leaves "=," in the statement and the UPDATE
            ' raises an error. Text values go through parameters.
            SQL_Com = "UPDATE m30_collection SET " &
                    "m30_syncflg=m30_syncflg+1," &
        "m30_j23_ksno_code=@ksno_code" &
        ",m30_j23_code=" & dbw_j23_code.ToString &
        ",m30_isbn_inp=@isbn" &
        ",m30_isbn_chk=@isbn" &
        ",m30_closeflg=" & Sys300_Work.db_m30_closeflg &
        ",m30_stopflg=" & Sys300_Work.db_m30_stopflg &
        ",m30_furnishingsflg=" & Sys300_Work.db_m30_furnishingsflg &
        ",m30_taxflg=" & Sys300_Work.db_m30_taxflg &
        ",m30_m05_code=" & Sys300_Work.db_m30_m05_code &
        ",m30_m31_code=" & Sys300_Work.db_m30_m31_code &
        ",m30_m15_code=" & Sys300_Work.db_j23_m15_code &
        ",m30_ndc=@ndc" &
        ",m30_inputday=@inputday" &
        ",m30_receiveday=@receiveday" &
        ",m30_m03_code=" & Sys300_Work.db_m30_m03_code &
        ",m30_m04_code=" & Sys300_Work.db_m30_m04_code &
        ",m30_m37_code=" & Sys300_Work.db_m30_m37_code &
        ",m30_price=" & Conv_Price_str_int32(Sys300_Work.db_m30_price).ToString &
        ",m30_price2=" & Conv_Price_str_int32(Sys300_Work.db_m30_price2).ToString &
        ",m30_furnishings=@furnishings" &
        ",m30_version=@version" &
        ",m30_another=@another" &
        ",m30_writermarc=@writermarc" &
        ",m30_libmarc=@libmarc" &
        ",m30_volmarc=@volmarc" &
        ",m30_info=@info" &
        ",m30_newbookday=@newbookday" &
        ",m30_label_str=@label_str" &
        ",m30_askmarc_str=@askmarc_str" &
         " WHERE m30_code=@m30_code"
        Else
            w_date = Sys300_Work.db_m30_inputday
            ' An empty input day becomes today's date as yyyy/MM/dd; in a .NET format string, "/"
            ' stands for the culture's date separator.
            If w_date.Length <= 0 Then
                tp_day = Today()
                w_date = tp_day.ToString("yyyy/MM/dd")
            End If
            SQL_Com = "UPDATE m30_collection SET " &
                    "m30_syncflg=m30_syncflg+1," &
                    "m30_j23_ksno_code=''" &
                    ",m30_stopflg=" & Sys300_Work.db_m30_stopflg &
                    ",m30_j23_code=0" &
                    ",m30_m15_code=1" &
                    ",m30_inputday=@inputday" &
                    ",m30_receiveday=@receiveday" &
                    " WHERE m30_code=@m30_code"
        End If

        ' @m30_code, @inputday and @receiveday appear in both statements. The others exist only in
        ' the linking statement, which is why they are added only when dbw_j23_code is above 0.
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        AddTextParam(cmd_SQL, "@m30_code", db_m30_code)
        AddTextParam(cmd_SQL, "@inputday", w_date)
        AddTextParam(cmd_SQL, "@receiveday", Sys300_Work.db_m30_receiveday)
        If dbw_j23_code > 0 Then
            AddTextParam(cmd_SQL, "@ksno_code", Sys300_Work.db_j23_ksno_code)
            AddTextParam(cmd_SQL, "@isbn", inp_isbn)
            AddTextParam(cmd_SQL, "@ndc", Sys300_Work.db_m30_ndc)
            AddTextParam(cmd_SQL, "@furnishings", Sys300_Work.db_m30_furnishings)
            AddTextParam(cmd_SQL, "@version", Sys300_Work.db_m30_version)
            AddTextParam(cmd_SQL, "@another", Sys300_Work.db_m30_another)
            AddTextParam(cmd_SQL, "@writermarc", Sys300_Work.db_m30_writermarc)
            AddTextParam(cmd_SQL, "@libmarc", Sys300_Work.db_m30_libmarc)
            AddTextParam(cmd_SQL, "@volmarc", Sys300_Work.db_m30_volmarc)
            AddTextParam(cmd_SQL, "@info", Sys300_Work.db_m30_info)
            AddTextParam(cmd_SQL, "@newbookday", Sys300_Work.db_m30_newbookday)
            AddTextParam(cmd_SQL, "@label_str", Sys300_Work.db_m30_label_str)
            AddTextParam(cmd_SQL, "@askmarc_str", Sys300_Work.db_m30_askmarc_str)
        End If
        cmd_SQL.ExecuteNonQuery()
        cmd_SQL.Dispose()
        'm30_newbookflgの更新
        Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" & Replace(db_m30_code, "'", "''") & "'")
        '貸出中の本のカウント
        If dbw_j23_code > 0 Then  '資料コードのもつ本で計算2006/7/14
            ' Lending counts are recalculated only when the copy is linked to a book.
            BooKLendCount(SQL_Con, dbw_j23_code)
        End If

    End Sub
    ''' <summary>
    ''' Creates a new copy row on its own connection: a blank insert, then Book_m30_Update, then
    ''' BooKLendCount and NewbookFlgMod with an empty condition. These last two run after
    ''' Book_m30_Update has already run its own narrower versions. BooKLendCount here runs even when
    ''' dbw_j23_code is 0.
    ''' </summary>
    Public Sub CreateBook_m30_new(ByVal db_m30_code As String, ByVal dbw_j23_code As Integer, ByVal inp_isbn As String)
        Dim SQL_Con As SqlConnection
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()
        'M30記述 INSERT

        'm30_collectionブランク作成
        Book_m30_CreateBrank(SQL_Con, db_m30_code)

        'm30_collectionデータ作成
        Book_m30_Update(SQL_Con, db_m30_code, dbw_j23_code, inp_isbn)

        '貸出中の本のカウント
        Call BooKLendCount(SQL_Con, dbw_j23_code)

        'm30_newbookflgの更新
        Search_lib.NewbookFlgMod(SQL_Con, "")

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Same as CreateBook_m30_new without the blank insert, so the m30_collection row must already
    ''' exist. If it does not, the UPDATE changes no rows and raises no error.
    ''' </summary>
    Public Sub CreateBook_m30_old(ByVal db_m30_code As String, ByVal dbw_j23_code As Integer, ByVal inp_isbn As String)
        Dim SQL_Con As SqlConnection

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()

        'm30_collectionデータ作成
        Book_m30_Update(SQL_Con, db_m30_code, dbw_j23_code, inp_isbn)

        '貸出中の本のカウント
        Call BooKLendCount(SQL_Con, dbw_j23_code)

        'm30_newbookflgの更新
        Search_lib.NewbookFlgMod(SQL_Con, "")

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub
    ''' <summary>
    ''' Only relinks an existing copy to another book and KSNO. Unlike Book_m30_Update, it leaves
    ''' m30_syncflg and every other field unchanged. It then recalculates lending counts and
    ''' refreshes the newbook flags with an empty condition.
    ''' </summary>
    Public Sub CreateBook_m30_old2(ByVal db_m30_code As String, ByVal dbw_j23_code As Integer, ByVal dbw_j23_ksno As String)
        Dim cmd_SQL As SqlCommand
        Dim SQL_Con As SqlConnection
        Dim SQL_Com As String

        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()

        SQL_Com = "UPDATE m30_collection SET " &
                    "m30_j23_code=" & dbw_j23_code.ToString &
                    ",m30_j23_ksno_code=@ksno_code" &
                    " WHERE m30_code=@m30_code"

        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        AddTextParam(cmd_SQL, "@ksno_code", dbw_j23_ksno)
        AddTextParam(cmd_SQL, "@m30_code", db_m30_code)
        cmd_SQL.ExecuteNonQuery()
        cmd_SQL.Dispose()
        '貸出中の本のカウント
        Call BooKLendCount(SQL_Con, dbw_j23_code)

        'm30_newbookflgの更新
        Search_lib.NewbookFlgMod(SQL_Con, "")

        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the j23_code of the first j23_book1 row with this KSNO, or 0 when there is none.
    ''' </summary>
    Public Function xx_Get_j23_code(ByRef SQL_Con As SqlConnection, ByVal ksno_code As String) As Integer
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim SQL_Result As SqlDataReader

        xx_Get_j23_code = 0
        SQL_Com = "SELECT j23_code FROM j23_book1 WHERE  j23_ksno_code=@ksno_code"
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        AddTextParam(cmd_SQL, "@ksno_code", ksno_code)
        SQL_Result = cmd_SQL.ExecuteReader()
        If SQL_Result.Read Then
            xx_Get_j23_code = SQL_Result.GetSqlInt32(0).Value
        Else
            xx_Get_j23_code = 0
        End If
        SQL_Result.Close()
        cmd_SQL.Dispose()
    End Function
    Public Function Get_new_j23_code(ByRef SQL_Con As SqlConnection) As Integer
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim SQL_Result As SqlDataReader

        ' Returns 0 if the batch yields no row. SET XACT_ABORT ON makes any run-time error in the
        ' batch roll back the whole transaction, so a failure leaves no partial set of blank rows.
        Get_new_j23_code = 0
        SQL_Com =
        "DECLARE @j23_code_w  INTEGER" & vbNewLine &
        "SET XACT_ABORT ON" & vbNewLine &
        "BEGIN TRANSACTION" & vbNewLine &
        "SELECT TOP 1 @j23_code_w = j23_code FROM j23_book1 WITH (TABLOCKX, HOLDLOCK)" & vbNewLine &
        "DECLARE j23_code_cursor CURSOR FOR" & vbNewLine &
        "SELECT ISNULL(MAX(j23_code),0) FROM j23_book1" & vbNewLine &
        "OPEN j23_code_cursor " & vbNewLine &
        "FETCH NEXT FROM j23_code_cursor" & vbNewLine &
        "INTO @j23_code_w" & vbNewLine &
        "IF @@FETCH_STATUS <> 0" & vbNewLine &
        "SET @j23_code_w =0" & vbNewLine &
        "DEALLOCATE j23_code_cursor " & vbNewLine &
        "SET @j23_code_w = @j23_code_w+1" & vbNewLine &
        "DELETE FROM j23_book1 WHERE j23_code=@j23_code_w" & vbNewLine &
        "DELETE FROM j23_book2 WHERE j23_code=@j23_code_w" & vbNewLine &
        "DELETE FROM j23_book3 WHERE j23_code=@j23_code_w" & vbNewLine &
        "DELETE FROM j23_book4 WHERE j23_code=@j23_code_w" & vbNewLine &
        "DELETE FROM j23_book5 WHERE j23_code=@j23_code_w" & vbNewLine &
        "INSERT INTO j23_book1 (j23_code)VALUES(@j23_code_w)" & vbNewLine &
        "INSERT INTO j23_book2 (j23_code)VALUES(@j23_code_w)" & vbNewLine &
        "INSERT INTO j23_book3 (j23_code)VALUES(@j23_code_w)" & vbNewLine &
        "INSERT INTO j23_book4 (j23_code)VALUES(@j23_code_w)" & vbNewLine &
        "INSERT INTO j23_book5 (j23_code)VALUES(@j23_code_w)" & vbNewLine &
        "COMMIT TRANSACTION" & vbNewLine &
        "SELECT @j23_code_w"

        ' The batch takes MAX(j23_code) + 1, or 1 for an empty table. It deletes any rows with
        ' that code from j23_book1 to j23_book5 and inserts one blank row in each, so all five
        ' tables end with exactly one row for it. j23_book1 cannot hold that code yet, so the
        ' deletes only matter for the other four. The whole batch runs in one transaction holding
        ' an exclusive lock on j23_book1, and the final SELECT returns the new code.
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        ' The assignment SELECT and FETCH ... INTO return nothing to the client, so the first
        ' result set the reader sees is the closing SELECT of the new code.
        SQL_Result = cmd_SQL.ExecuteReader()
        If SQL_Result.Read Then
            Get_new_j23_code = SQL_Result.GetSqlInt32(0).Value
        Else
            Get_new_j23_code = 0
        End If
        SQL_Result.Close()
        cmd_SQL.Dispose()
    End Function
    ''' <summary>
    ''' Replaces the keyword rows of one book. It deletes every m20_keyword row for dbw_j23_code,
    ''' then inserts one row per non-empty SearchData keyword slot from 0 to 128, with search keys
    ''' made by CvIMEv1.CnvSrchKey and m20_syncflg 1. Because the delete comes first, running it
    ''' twice leaves one copy of each keyword, not two.
    ''' </summary>
    Private Sub Update_m20_keyword(ByRef SQL_Con As SqlConnection, ByVal dbw_j23_code As Integer)
        Dim SQL_Com As String
        Dim cmd_SQL As SqlCommand
        Dim cnt As Integer
        Dim m20_name As String
        Dim m20_namekey As String
        Dim m20_namey As String
        Dim m20_nameykey As String

        SQL_Com = "DELETE m20_keyword WHERE m20_j23_code=" & dbw_j23_code.ToString
        cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
        cmd_SQL.ExecuteNonQuery()
        cmd_SQL.Dispose()
        For cnt = 0 To 128 Step 1
            m20_name = SearchData.j_m20_name(cnt)
            m20_namey = SearchData.j_m20_namey(cnt)
            ' Slots that are Nothing or "" are skipped; an empty reading is still inserted
            ' together with its name.
            If IsNothing(m20_name) = False AndAlso m20_name.Length > 0 Then
                m20_namekey = CvIMEv1.CnvSrchKey(m20_name)
                m20_nameykey = CvIMEv1.CnvSrchKey(m20_namey)
                SQL_Com = "INSERT INTO m20_keyword (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_syncflg)" _
                & "VALUES(" & dbw_j23_code.ToString & ",@m20_name,@m20_namey,@m20_namekey,@m20_nameykey,1)"
                cmd_SQL = New SqlCommand(SQL_Com, SQL_Con)
                AddTextParam(cmd_SQL, "@m20_name", m20_name)
                AddTextParam(cmd_SQL, "@m20_namey", m20_namey)
                AddTextParam(cmd_SQL, "@m20_namekey", m20_namekey)
                AddTextParam(cmd_SQL, "@m20_nameykey", m20_nameykey)
                cmd_SQL.ExecuteNonQuery()
                cmd_SQL.Dispose()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the j23 code for Sys300_Work.db_j23_ksno_code, creating the book when needed. A KSNO
    ''' of 4 characters or fewer skips the database and returns 0. An unknown KSNO gets a new code
    ''' from Get_new_j23_code, followed by authors, book data and keywords from SearchData. A known
    ''' KSNO is rewritten only when UpdateForce is True, and then only its authors and book data,
    ''' not its keywords. It returns 0 if no new code was obtained.
    ''' </summary>
    Public Function CreateBook_j23_Create(ByVal UpdateForce As Boolean) As Integer
        Dim SQL_Con As SqlConnection
        Dim dbw_j23_code As Integer = 0

        If Sys300_Work.db_j23_ksno_code.Length > 4 Then '資料コードがある場合処理
            SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            '資料コード検索
            dbw_j23_code = Get_j23_code_from_KSNO(SQL_Con, Sys300_Work.db_j23_ksno_code)
            If dbw_j23_code = 0 Then
                'ブランクの資料コードを探す
                dbw_j23_code = Get_new_j23_code(SQL_Con)

                If dbw_j23_code > 0 Then
                    '複数著者情報
                    Update_m24_bookwriter(SQL_Con, dbw_j23_code, SearchData.j_m24_m25_name, SearchData.j_m24_m25_namey, SearchData.j_m24_m36_code)
                    '本情報
                    Sys300_DB_Lib.Update_j23_book(SQL_Con, dbw_j23_code)

                    'キーワード情報
                    Update_m20_keyword(SQL_Con, dbw_j23_code)

                End If
            Else
                If UpdateForce Then
                    '複数著者情報
                    Update_m24_bookwriter(SQL_Con, dbw_j23_code, SearchData.j_m24_m25_name, SearchData.j_m24_m25_namey, SearchData.j_m24_m36_code)
                    '本情報
                    Sys300_DB_Lib.Update_j23_book(SQL_Con, dbw_j23_code)
                Else
                    'データ存在
                    '(上書きしない)
                End If
            End If

            SQL_Con.Close()
            SQL_Con.Dispose()
        End If

        Return dbw_j23_code
    End Function
    ''' <summary>
    ''' Searches the yearly Access files for the ISBN, newest year first, and stops at the first
    ''' file with a match. At least one of the two ISBNs must be non-empty.
    ''' </summary>
    Public Function SearchAccessData_ISBN(ByVal in_ISBN10 As String, ByVal in_ISBN13 As String) As Boolean
        Dim dir_W0 As String
        Dim w_year As Integer
        Dim dir_W1 As String

        If in_ISBN10.Length <= 0 And in_ISBN13.Length <= 0 Then
            Return False
        End If

        ' Years above the loop's lower bound use the file name AcName1b + "_" + year + AcName1c
        ' under AccessDbPath. The lower-bound year itself uses AcName1b + AcName1c with no suffix.
        ' Files that do not exist are passed over by SearchAccessData_ISBN_3.
        For w_year = Today.Year To 2008 Step -1
            If w_year > 2008 Then
                dir_W1 = "_" & w_year.ToString
            Else
                dir_W1 = ""
            End If
            dir_W0 = SystemVarStruct.AccessDbPath & SystemVarStruct.AcName1b & dir_W1 & SystemVarStruct.AcName1c
            If SearchAccessData_ISBN_2(dir_W0, in_ISBN10, in_ISBN13) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Builds the WHERE text on tg010a: two ISBNs give an OR of both, and one gives a single
    ''' equality. Single quotes are doubled so a quote stays inside its literal. With both ISBNs
    ''' empty it matches tg010a='', so direct callers must pass at least one.
    ''' </summary>
    Public Function SearchAccessData_ISBN_2(ByRef AcName As String, ByVal in_ISBN10 As String, ByVal in_ISBN13 As String) As Boolean
        Dim whr As String = ""

        If in_ISBN10.Length > 0 And in_ISBN13.Length > 0 Then
            whr = whr & " tg010a='" & Replace(in_ISBN10, "'", "''") & "' OR tg010a='" & Replace(in_ISBN13, "'", "''") & "'"
        Else
            If in_ISBN10.Length > 0 Then
                whr = whr & " tg010a='" & Replace(in_ISBN10, "'", "''") & "'"
            Else
                whr = whr & " tg010a='" & Replace(in_ISBN13, "'", "''") & "'"
            End If
        End If

        Return SearchAccessData_ISBN_3(AcName, whr)
    End Function
    ''' <summary>
    ''' Opens the Access file AcName with the connection string AcName1a + path + AcName1d and reads
    ''' the first bookm15 row matching whr into SearchAccessData. It returns False for an empty whr,
    ''' a missing file or no row, and in those cases SearchAccessData keeps its previous values.
    ''' </summary>
    Public Function SearchAccessData_ISBN_3(ByRef AcName As String, ByVal whr As String) As Boolean
        Dim cmd_ADB As System.Data.OleDb.OleDbCommand
        Dim SQL_Result As System.Data.OleDb.OleDbDataReader
        Dim SQL_Com As String
        Dim ADB_Con As New System.Data.OleDb.OleDbConnection

        SearchAccessData_ISBN_3 = False
        If whr.Length <= 0 Then
            Return False
        End If
        If System.IO.File.Exists(AcName) Then
            ADB_Con = New System.Data.OleDb.OleDbConnection(SystemVarStruct.AcName1a & AcName & SystemVarStruct.AcName1d)
            ADB_Con.Open()
            SQL_Com = "SELECT tg001,tg010a,tg251a,tg251b,tg251d,tg251f,tg270b,tg270d,tg271b,tg275a,tg275b,tg281a,tg281s,tg281t,tg350a,tg360c,tg377a,tg377b,tg551a,tg551b,tg581a,tg581s,tg581t,tg650a,tg650b,tg677a,tg770a,tg771a,tg561a,tg751a,tg751b " &
                           " FROM bookm15 WHERE " & whr
            cmd_ADB = New System.Data.OleDb.OleDbCommand(SQL_Com, ADB_Con)
            ' Each of the 31 columns is read by position and must be text, since GetString does
            ' not convert; DBNull becomes "".
            SQL_Result = cmd_ADB.ExecuteReader()
            If SQL_Result.Read Then
                If IsDBNull(SQL_Result.GetValue(0)) Then
                    SearchAccessData.ksno = ""
                Else
                    SearchAccessData.ksno = SQL_Result.GetString(0)
                End If
                If IsDBNull(SQL_Result.GetValue(1)) Then
                    SearchAccessData.isbn = ""
                Else
                    SearchAccessData.isbn = SQL_Result.GetString(1)
                End If
                If IsDBNull(SQL_Result.GetValue(2)) Then
                    SearchAccessData.bname = ""
                Else
                    SearchAccessData.bname = SQL_Result.GetString(2)
                End If
                If IsDBNull(SQL_Result.GetValue(3)) Then
                    SearchAccessData.fname = ""
                Else
                    SearchAccessData.fname = SQL_Result.GetString(3)
                End If
                If IsDBNull(SQL_Result.GetValue(4)) Then
                    SearchAccessData.kanji = ""
                Else
                    SearchAccessData.kanji = SQL_Result.GetString(4)
                End If
                If IsDBNull(SQL_Result.GetValue(5)) Then
                    SearchAccessData.wrtr_mlt = ""
                Else
                    SearchAccessData.wrtr_mlt = SQL_Result.GetString(5)
                End If
                If IsDBNull(SQL_Result.GetValue(6)) Then
                    SearchAccessData.pname = ""
                Else
                    SearchAccessData.pname = SQL_Result.GetString(6)
                End If
                If IsDBNull(SQL_Result.GetValue(7)) Then
                    SearchAccessData.pdate = ""
                Else
                    SearchAccessData.pdate = SQL_Result.GetString(7)
                End If
                If IsDBNull(SQL_Result.GetValue(8)) Then
                    SearchAccessData.sname = ""
                Else
                    SearchAccessData.sname = SQL_Result.GetString(8)
                End If
                If IsDBNull(SQL_Result.GetValue(9)) Then
                    SearchAccessData.page_w = ""
                Else
                    SearchAccessData.page_w = SQL_Result.GetString(9)
                End If
                If IsDBNull(SQL_Result.GetValue(10)) Then
                    SearchAccessData.size_w = ""
                Else
                    SearchAccessData.size_w = SQL_Result.GetString(10)
                End If
                If IsDBNull(SQL_Result.GetValue(11)) Then
                    SearchAccessData.nname = ""
                Else
                    SearchAccessData.nname = SQL_Result.GetString(11)
                End If
                If IsDBNull(SQL_Result.GetValue(12)) Then
                    SearchAccessData.nname2 = ""
                Else
                    SearchAccessData.nname2 = SQL_Result.GetString(12)
                End If
                If IsDBNull(SQL_Result.GetValue(13)) Then
                    SearchAccessData.nname3 = ""
                Else
                    SearchAccessData.nname3 = SQL_Result.GetString(13)
                End If
                If IsDBNull(SQL_Result.GetValue(14)) Then
                    SearchAccessData.note = ""
                Else
                    SearchAccessData.note = SQL_Result.GetString(14)
                End If
                If IsDBNull(SQL_Result.GetValue(15)) Then
                    SearchAccessData.price = ""
                Else
                    SearchAccessData.price = SQL_Result.GetString(15)
                End If
                If IsDBNull(SQL_Result.GetValue(16)) Then
                    SearchAccessData.cnote = ""
                Else
                    SearchAccessData.cnote = SQL_Result.GetString(16)
                End If
                If IsDBNull(SQL_Result.GetValue(17)) Then
                    SearchAccessData.cnotey = ""
                Else
                    SearchAccessData.cnotey = SQL_Result.GetString(17)
                End If
                If IsDBNull(SQL_Result.GetValue(18)) Then
                    SearchAccessData.bnamey = ""
                Else
                    SearchAccessData.bnamey = SQL_Result.GetString(18)
                End If
                If IsDBNull(SQL_Result.GetValue(19)) Then
                    SearchAccessData.bnamey2 = ""
                Else
                    SearchAccessData.bnamey2 = SQL_Result.GetString(19)
                End If
                If IsDBNull(SQL_Result.GetValue(20)) Then
                    SearchAccessData.nnamey = ""
                Else
                    SearchAccessData.nnamey = SQL_Result.GetString(20)
                End If
                If IsDBNull(SQL_Result.GetValue(21)) Then
                    SearchAccessData.nnamey2 = ""
                Else
                    SearchAccessData.nnamey2 = SQL_Result.GetString(21)
                End If
                If IsDBNull(SQL_Result.GetValue(22)) Then
                    SearchAccessData.nnamey3 = ""
                Else
                    SearchAccessData.nnamey3 = SQL_Result.GetString(22)
                End If
                If IsDBNull(SQL_Result.GetValue(23)) Then
                    SearchAccessData.j23_keywordy = ""
                Else
                    SearchAccessData.j23_keywordy = SQL_Result.GetString(23)
                End If
                If IsDBNull(SQL_Result.GetValue(24)) Then
                    SearchAccessData.j23_keyword = ""
                Else
                    SearchAccessData.j23_keyword = SQL_Result.GetString(24)
                End If
                If IsDBNull(SQL_Result.GetValue(25)) Then
                    SearchAccessData.ndc = ""
                Else
                    SearchAccessData.ndc = SQL_Result.GetString(25)
                End If
                If IsDBNull(SQL_Result.GetValue(26)) Then
                    SearchAccessData.pnamey = ""
                Else
                    SearchAccessData.pnamey = SQL_Result.GetString(26)
                End If
                If IsDBNull(SQL_Result.GetValue(27)) Then
                    SearchAccessData.snamey = ""
                Else
                    SearchAccessData.snamey = SQL_Result.GetString(27)
                End If
                If IsDBNull(SQL_Result.GetValue(28)) Then
                    SearchAccessData.fnamey = ""
                Else
                    SearchAccessData.fnamey = SQL_Result.GetString(28)
                End If
                If IsDBNull(SQL_Result.GetValue(29)) Then
                    SearchAccessData.wrtr2y_mlt = ""
                Else
                    SearchAccessData.wrtr2y_mlt = SQL_Result.GetString(29)
                End If
                If IsDBNull(SQL_Result.GetValue(30)) Then
                    SearchAccessData.wrtr2_mlt = ""
                Else
                    SearchAccessData.wrtr2_mlt = SQL_Result.GetString(30)
                End If
                SearchAccessData_ISBN_3 = True
            End If
            ADB_Con.Close()
            ADB_Con.Dispose()
        End If
    End Function
    ''' <summary>
    ''' Same yearly search as SearchAccessData_ISBN, matching the KSNO against tg001; an empty KSNO
    ''' returns False at once.
    ''' </summary>
    Public Function SearchAccessData_KSNO(ByVal in_KSNO As String) As Boolean
        Dim dir_W0 As String
        Dim w_year As Integer
        Dim dir_W1 As String

        If in_KSNO.Length <= 0 Then
            Return False
        End If
        For w_year = Today.Year To 2008 Step -1
            If w_year > 2008 Then
                dir_W1 = "_" & w_year.ToString
            Else
                dir_W1 = ""
            End If
            dir_W0 = SystemVarStruct.AccessDbPath & SystemVarStruct.AcName1b & dir_W1 & SystemVarStruct.AcName1c
            If SearchAccessData_KSNO_2(dir_W0, in_KSNO) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function SearchAccessData_KSNO_2(ByRef AcName As String, ByVal in_KSNO As String) As Boolean
        Dim whr As String = ""

        If in_KSNO.Length <= 0 Then Return False
        ' Quotes are doubled as in the ISBN search. SearchAccessData_ISBN_3 accepts any WHERE
        ' text, so it serves KSNO searches as well.
        whr = whr & " tg001='" & Replace(in_KSNO, "'", "''") & "'"

        Return SearchAccessData_ISBN_3(AcName, whr)
    End Function
End Module

' Supports registering library holdings. It checks a holding code against m30_collection and finds
' bibliographic data by ISBN or catalogue number in three places: the local j23 tables, per-year
' OLE DB files, or an HTTP POST whose XML reply lands in Sys300_Work.MARC_Dataset. It then writes
' holding and bibliographic rows to SQL Server. The SearchIMarcData_Conv* and
' SearchAccessData_Conv* helpers reshape raw NDC, price, writer and keyword values under the m13_*
' switches in SystemVarStruct, and put writers and keywords into the shared SearchData object.
' CreateBook_j23_Create uses that shared state to reuse, update or allocate a j23_code, and the
' CreateBook_m30_* routines link the holding to it. Routines that take a connection expect it
' open, while the CreateBook_* routines open and close their own.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Lib.JboxV5R2_ConfigIO
Imports JboxV5R2_Lib.JboxV5R2_Lib
Imports JboxV5R2_Sys300_Work

Public Module Sys300_01_lib1

    ''' <summary>
    ''' Returns 3 when cal_Zousyono rejects the input. Otherwise it returns 0 when db_m30_code has
    ''' no m30_collection row, 2 when that row's m30_j23_code is above 0, and 1 when it is 0 or
    ''' below. It opens and closes its own connection, so callers need not supply one.
    ''' </summary>
    Public Function input_zousyono(ByVal in_m30_code As String, ByRef db_m30_code As String, ByVal m30_code_manual As Boolean) As Integer

        Dim rtn As Integer
        rtn = 0
        ' db_m30_code is passed on ByRef and the query below uses its value after this call, so
        ' whatever value it holds once cal_Zousyono returns is the code that gets looked up.
        If cal_Zousyono(in_m30_code, db_m30_code, m30_code_manual) Then

            Dim SQL_CN As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_CN.Open()

            Dim SQL_Str As String
            SQL_Str = "SELECT m30_j23_code FROM m30_collection" _
                & " WHERE m30_code=@m30_code"


            Dim SQL_Com As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_CN)
            ' A Nothing code is bound as an empty string so the parameter always carries a value.
            SQL_Com.Parameters.AddWithValue("@m30_code", If(db_m30_code, ""))
            Dim SQL_Red As System.Data.SqlClient.SqlDataReader
            SQL_Red = SQL_Com.ExecuteReader()

            ' When no row matches, rtn stays 0, which the caller receives as "code not found".
            If SQL_Red.Read() Then
                ' The column is read as a 32-bit integer; a value above 0 means the holding
                ' already points at a bibliographic record.
                If SQL_Red.GetSqlInt32(0).Value > 0 Then
                    rtn = 2 '登録済み
                Else
                    rtn = 1 '新規
                End If
            End If
            SQL_Red.Close()
            SQL_Com.Dispose()
            SQL_CN.Close()
            SQL_CN.Dispose()
            Return rtn

        Else
            Return 3 '収容場所未入力
        End If


    End Function


    ''' <summary>
    ''' Normalises a typed or scanned price to a digit string. Non-digits are stripped first. A
    ''' 13-digit result is treated as a GS1 barcode whose first three digits select the handling;
    ''' any other length or prefix is returned as the bare digits. The Integer results below become
    ''' String through the implicit conversion that Option Strict Off allows.
    ''' </summary>
    Function input_kakaku(ByVal in_kakaku As String) As String

        '数字のみにする
        input_kakaku = System.Text.RegularExpressions.Regex.Replace(in_kakaku, "[^0-9]", "")

        'GS1バーコード
        If input_kakaku.Length = 13 Then
            Dim sw As String
            sw = input_kakaku.Substring(0, 3)
            If sw = "191" Then
                ' Prefix 191: digits 8 to 12 are divided by 1.05 and rounded half up. For
                ' "1910000010500" the slice is "01050", 1050 / 1.05 = 1000, and adding 0.5 then
                ' flooring gives 1000.
                input_kakaku = CInt(System.Math.Floor(CInt(input_kakaku.Substring(7, 5)) / 1.05 + 0.5))
            ElseIf sw = "192" Then
                ' Prefix 192: the same five-digit slice is used as it is, so "1920000010500"
                ' yields "1050", with CInt dropping the leading zero.
                input_kakaku = CInt(input_kakaku.Substring(7, 5))
            End If
        End If

    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Function GetDatasetData(ByRef dt As DataTable, ByVal cn As Integer _
                                , ByVal fn As String) As String
        '-----------------------------------------------------------------------------------------------------
        Dim m As Integer
        ' Returns the value in column fn of row cn as text. It returns an empty string when no
        ' column matches, when cn is past the last row, or when the cell is DBNull. Each column's
        ' ToString text is compared with fn by exact, case-sensitive equality.
        Dim m_Max As Integer
        GetDatasetData = ""
        m_Max = dt.Columns.Count()
        For m = 0 To m_Max - 1
            If dt.Columns(m).ToString = fn Then
                If dt.Rows.Count > cn Then
                    If IsDBNull(dt.Rows(cn).Item(fn)) Then
                        Return ""
                    Else
                        Return dt.Rows(cn).Item(fn).ToString
                    End If
                Else
                    Return ""
                End If
            End If
        Next
        Return ""
    End Function '-----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Derives m30_another from the NDC text. A converted leading "E" or "K" is handled according
    ''' to m13_equipflg08 or m13_equipflg07. When nothing was set, the first raw character is used,
    ''' and any m13_equipflg18 above 0 blanks the result at the end. Example: in_ndc "E913" with
    ''' m13_equipflg08 = 3 gives "9"; with 0 or 1 the fallback gives "E".
    ''' </summary>
    Sub SearchIMarcData_Con_m30_another(ByRef m30_another As String _
        , ByVal in_ndc As String)
        '-----------------------------------------------------------------------------------------------------
        Dim St6 As String
        ' Appending a space before taking the first character keeps Substring valid when the
        ' converted text is empty; St6 is then " " and falls through to Case Else.
        St6 = (CvIMEv1.CvStrConv(in_ndc, 9) + " ").Substring(0, 1)

        m30_another = ""

        Select Case St6
            Case "E"
                ' Values 2 and 4 store "E", and 3 takes the second character of the unconverted
                ' in_ndc. Values 0 and 1, like any unlisted value, leave the result blank for the
                ' fallback below.
                Select Case SystemVarStruct.m13_equipflg08
                    Case 0 To 1
                    Case 2
                        m30_another = "E"
                    Case 3
                        If in_ndc.Length > 1 Then m30_another = in_ndc.Substring(1, 1)
                    Case 4
                        m30_another = "E"
                End Select
            Case "K"
                ' Value 1 takes the second raw character and 2 stores "K". Value 0 and any
                ' unlisted value leave the result blank for the fallback.
                Select Case SystemVarStruct.m13_equipflg07
                    Case 0
                    Case 1
                        If in_ndc.Length > 1 Then m30_another = in_ndc.Substring(1, 1)
                    Case 2
                        m30_another = "K"
                End Select
            Case Else

        End Select

        ' Fallback for every case that left m30_another empty: the first character of the raw
        ' in_ndc, or an empty string when in_ndc is empty.
        If m30_another.Length = 0 Then
            If in_ndc.Length > 0 Then
                m30_another = in_ndc.Substring(0, 1)
            End If
        End If

        ' Applied last, so it overrides every branch above.
        If SystemVarStruct.m13_equipflg18 > 0 Then
            m30_another = ""
        End If



    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_Conv_j23_ndc(ByRef j23_ndc As String _
                                    , ByVal in_ndc As String)
        '-----------------------------------------------------------------------------------------------------
        j23_ndc = CvIMEv1.CvStrConv(in_ndc, 9) + " "

        ' j23_ndc starts as the converted NDC plus one space, so Substring(0, 1) cannot fail on
        ' empty input. The prefix handling and the length cut both work on this padded value, and
        ' TrimEnd removes the pad before the cut.
        Select Case j23_ndc.Substring(0, 1)
            Case "E"
                '洋楽
                Select Case SystemVarStruct.m13_equipflg08
                    Case 1   'E->913

                        ' Replaces the whole value, so everything after the "E" is discarded and
                        ' only "913" remains.
                        j23_ndc = "913"
                    Case 2   'Eは書かない"
                        ' Three spaces, which TrimEnd later reduces to nothing, so the final
                        ' result is an empty string.
                        j23_ndc = "   "
                    Case 3, 4 'Eを3の前に付加（音と名）
                        ' Drops the leading "E" and keeps the rest, e.g. "E913.6 " becomes "913.6
                        ' ".
                        j23_ndc = j23_ndc.Substring(1)
                End Select
            Case "K"
                '邦楽
                Select Case SystemVarStruct.m13_equipflg07
                    Case 1    'Kは書かない"
                        ' Values 1 and 2 both drop the leading "K"; any other value keeps it.
                        j23_ndc = j23_ndc.Substring(1)
                    Case 2
                        j23_ndc = j23_ndc.Substring(1)   'Kの前に音と名を付加
                    Case Else
                End Select
            Case Else
        End Select

        ' Keeps 1, 2, 3 or 10 leading characters according to m13_equipflg02. Example: "E913.6"
        ' with m13_equipflg08 = 3 and m13_equipflg02 = 2 trims to "913.6" and is cut to "913".
        ' With m13_equipflg08 = 1 and m13_equipflg02 = 0, "913" is cut to "9". Mid returns an
        ' empty string when the trimmed text is empty.
        Select Case SystemVarStruct.m13_equipflg02
            Case 0   '1桁
                j23_ndc = Microsoft.VisualBasic.Mid( _
                          j23_ndc.TrimEnd, 1, 1)

            Case 1   '2桁
                j23_ndc = Microsoft.VisualBasic.Mid( _
                          j23_ndc.TrimEnd, 1, 2)
            Case 2   '3桁
                j23_ndc = Microsoft.VisualBasic.Mid( _
                          j23_ndc.TrimEnd, 1, 3)

            Case Else    '10桁)
                j23_ndc = Microsoft.VisualBasic.Mid( _
                          j23_ndc.TrimEnd, 1, 10)
        End Select

        Return

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvNDC(ByRef j23_MARC_ndc As String _
                                , ByRef j23_ndc As String _
                                , ByRef m30_another As String _
                                , ByRef m30_ndc As String _
                                , ByVal in_ndc As String)


        ' Turns one incoming NDC into four outputs. j23_MARC_ndc keeps the whole converted text
        ' without trailing spaces. m30_another and j23_ndc are each derived from the raw in_ndc by
        ' helpers that do not depend on each other, so their order does not matter.
        j23_MARC_ndc = CvIMEv1.CvStrConv(in_ndc, 9).TrimEnd

        SearchIMarcData_Con_m30_another(m30_another, in_ndc)


        SearchIMarcData_Conv_j23_ndc(j23_ndc, in_ndc)

        m30_ndc = j23_ndc    '冊のNDC=書誌のNDC

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvPrice(ByRef j23_price As String _
                                , ByRef m30_price As String _
                                , ByRef m30_price2 As String _
                                , ByVal in_price As String, ByVal zeikomi As Boolean)

        ' Derives the stored prices from in_price. j23_price keeps the raw text. m30_price2 is the
        ' parsed price scaled by m13_rate / 10000. m30_price is that value multiplied further by 1
        ' + m13_tax / 10000 when zeikomi is True, and equal to it otherwise. Both are rounded the
        ' same way before becoming text.
        Dim wp, wp_0 As Double

        j23_price = in_price


        ' An empty price blanks both outputs, and j23_price stays empty as well.
        If j23_price.Length > 0 Then
            wp_0 = CvIMEv1.Cnv_Number_price(j23_price)

            ' The rate is scaled by 10000: a rate of 10000 keeps the price, and 8000 turns 1000
            ' into 800.
            wp_0 = wp_0 * SystemVarStruct.m13_rate / 10000

            If zeikomi Then
                ' Example with rate 10000, m13_tax 1000 and m13_cal_flg 0: the price 1000 stays
                ' 1000, and 1000 * 1.1 is floored to 1100. m30_price becomes "1100" and m30_price2
                ' "1000".
                wp = wp_0 * (1 + (SystemVarStruct.m13_tax / 10000))
            Else
                wp = wp_0
            End If

            ' m13_cal_flg 0 truncates downward, 1 rounds half up, and any other value rounds
            ' upward.
            Select Case SystemVarStruct.m13_cal_flg
                Case 0
                    wp = System.Math.Floor(wp)
                    wp_0 = System.Math.Floor(wp_0)
                Case 1
                    wp = System.Math.Floor(wp + 0.5)
                    wp_0 = System.Math.Floor(wp_0 + 0.5)
                Case Else
                    wp = System.Math.Ceiling(wp)
                    wp_0 = System.Math.Ceiling(wp_0)
            End Select

            ' m30_price holds the zeikomi-adjusted value and m30_price2 the unadjusted one, both
            ' as whole-number text.
            m30_price = wp.ToString
            m30_price2 = wp_0.ToString


        Else
            m30_price = ""
            m30_price2 = ""
        End If



    End Sub

    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvWriter(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                    , ByRef m24_m25_name_all As String _
                                    , ByRef Writer1Yomi As String _
                                    , ByVal dt As DataTable)

        ' Builds the writer list from a DataTable of writer rows, on a connection that is already
        ' open. For each row it reads the name, reading and division code. When the code is above
        ' zero it looks up the division name in m36_writerdiv. It appends "name【division】" plus a
        ' full-width space to m24_m25_name_all and copies the values into the SearchData writer
        ' arrays. A Nothing or empty table leaves both outputs empty.
        Dim i As Integer
        Dim m24_m25_name As String
        Dim m24_m25_namey As String
        Dim m24_m36_code_s, m24_m36_code_n, m24_m36_name, SQL_Str As String
        '-----------------------------------------------------------------------------------------------------
        m24_m25_name_all = ""
        Writer1Yomi = ""

        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then

                For i = 0 To dt.Rows.Count - 1
                    m24_m25_name = GetDatasetData(dt, i, "m24_m25_name")
                    m24_m25_namey = GetDatasetData(dt, i, "m24_m25_namey")

                    m24_m36_name = ""
                    m24_m36_code_s = GetDatasetData(dt, i, "m24_m36_code")
                    ' Prefixing "0" lets an empty code parse as 0 and strips leading zeros, so ""
                    ' becomes "0" and "03" becomes "3".
                    m24_m36_code_n = CStr(CInt("0" & m24_m36_code_s))

                    ' Only the first row with a non-empty reading sets Writer1Yomi; later rows
                    ' cannot replace it.
                    If Writer1Yomi.Length = 0 Then
                        Writer1Yomi = GetDatasetData(dt, i, "m24_m25_namey")
                    End If
                    ' This is a string comparison. After the normalisation above it is False for
                    ' "0" and True for positive codes such as "3" or "12".
                    If m24_m36_code_n > "0" Then
                        ' The normalised code is placed directly in the SQL text. The query runs
                        ' on the caller's connection, which must be open with no other reader
                        ' active on it.
                        SQL_Str = "SELECT m36_name FROM m36_writerdiv WHERE m36_code=" & m24_m36_code_n
                        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
                        Dim m36Read As System.Data.SqlClient.SqlDataReader
                        m36Read = cmd.ExecuteReader()
                        ' When the code has no m36_writerdiv row, m24_m36_name stays empty and the
                        ' name is appended without brackets.
                        If m36Read.Read Then
                            m24_m36_name = "【" & m36Read.GetSqlString(0).Value & "】"
                        End If
                        m36Read.Close()
                        cmd.Dispose()
                    End If

                    m24_m25_name_all = m24_m25_name_all & m24_m25_name & m24_m36_name & "　"
                    ' Rows beyond the length of the SearchData arrays still add to
                    ' m24_m25_name_all but are not stored in the arrays.
                    If i <= SearchData.j_m24_m25_name.Length - 1 Then
                        SearchData.j_m24_m25_name(i) = m24_m25_name
                        SearchData.j_m24_m25_namey(i) = m24_m25_namey
                        SearchData.j_m24_m36_code(i) = CInt(m24_m36_code_n)
                    End If

                Next

            End If
        End If


    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchAccessData_ConvWriter(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                    , ByRef m24_m25_name_all As String _
                                    , ByRef Writer1Yomi As String _
                                    , ByVal w_wrtr_mlt As String _
                                    , ByVal w_wrtr2_mlt As String _
                                    , ByVal w_wrtr2y_mlt As String)

        ' Builds the writer list from three parallel "//"-separated strings. w_wrtr_mlt holds
        ' entries of the form name∥division, while w_wrtr2_mlt and w_wrtr2y_mlt hold names and
        ' readings. Division codes are looked up only when the names in w_wrtr_mlt match
        ' w_wrtr2_mlt entry for entry; otherwise names and readings are stored with code 0.
        ' Results go to the SearchData writer arrays, Writer1Yomi and m24_m25_name_all.
        Dim i As Integer
        Dim m36Nm, SQL_Str As String
        Dim m24_m36_code As Integer
        Dim m36Read As System.Data.SqlClient.SqlDataReader
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim sw_max_same As Boolean
        '-----------------------------------------------------------------------------------------------------
        m24_m25_name_all = ""
        Writer1Yomi = ""
        ' A full-width comma in w_wrtr_mlt is treated as one more entry separator.
        w_wrtr_mlt = Replace(w_wrtr_mlt, "，", "//")
        Dim w_wrtr_mlt_split() As String
        ' Split on an empty string yields one empty entry, so an empty input still produces a
        ' one-element list.
        w_wrtr_mlt_split = Split(w_wrtr_mlt, "//")
        Dim w_wrtr2_mlt_split() As String
        w_wrtr2_mlt_split = Split(w_wrtr2_mlt, "//")
        Dim w_wrtr2y_mlt_split() As String
        w_wrtr2y_mlt_split = Split(w_wrtr2y_mlt, "//")

        Dim keys() As String
        Dim vals() As String
        Dim wr2all As String
        Dim w_max As Integer
        ReDim keys((w_wrtr_mlt_split.Length - 1))
        ReDim vals((w_wrtr_mlt_split.Length - 1))
        'マージと空白埋め
        w_max = 0
        ' Each entry is split on "∥". The part before it is the name key, and the part after it,
        ' if any, is the division name.
        For Each wr2all In w_wrtr_mlt_split
            Dim sp() As String = Split(wr2all, "∥")
            If sp.Length < 2 Then
                keys(w_max) = sp(0)
                vals(w_max) = ""
            Else
                keys(w_max) = sp(0)
                vals(w_max) = sp(1)
            End If
            w_max = w_max + 1
        Next
        ' Walks backward so a blank division takes the next entry's division, which may itself
        ' have been filled from further on. "A//B//C∥X" gives divisions "X", "X", "X", and
        ' "A∥Y//B//C∥X" gives "Y", "X", "X".
        For i = w_max - 2 To 0 Step -1
            If vals(i).Length <= 0 Then vals(i) = vals(i + 1)
        Next
        '逆さにしてから空白埋め

        sw_max_same = True

        ' The lookup path needs the three lists to have the same length and each key to equal the
        ' w_wrtr2_mlt entry at the same position. Any length difference or any mismatch switches
        ' to the plain path.
        If w_wrtr_mlt_split.Length = w_wrtr2_mlt_split.Length And _
           w_wrtr_mlt_split.Length = w_wrtr2y_mlt_split.Length Then
            For i = 0 To w_wrtr_mlt_split.Length - 1
                If Not keys(i) = w_wrtr2_mlt_split(i) Then

                    sw_max_same = False  '同一でない
                    Exit For
                End If

            Next
        Else
            sw_max_same = False  '同一でない
        End If

        If sw_max_same Then

            For i = 0 To w_wrtr_mlt_split.Length - 1
                ' One parameterised query per writer finds the division by its name. ISNULL turns
                ' NULL columns into 0 and an empty string.
                SQL_Str = "SELECT ISNULL(m36_code,0),ISNULL(m36_name,'') FROM m36_writerdiv WHERE m36_name=@m36_name"
                cmd = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
                cmd.Parameters.AddWithValue("@m36_name", vals(i))
                m36Read = cmd.ExecuteReader()
                If m36Read.Read Then
                    ' The code column is read as a 16-bit value. A division that is not found
                    ' gives code 0 and an empty name.
                    m24_m36_code = m36Read.GetSqlInt16(0).Value
                    m36Nm = m36Read.GetSqlString(1).Value
                Else
                    m24_m36_code = 0
                    m36Nm = ""
                End If
                m36Read.Close()
                cmd.Dispose()

                ' Names and readings come from w_wrtr2_mlt and w_wrtr2y_mlt, the lists just
                ' checked against w_wrtr_mlt.
                SearchData.j_m24_m25_name(i) = w_wrtr2_mlt_split(i)
                SearchData.j_m24_m25_namey(i) = w_wrtr2y_mlt_split(i)
                SearchData.j_m24_m36_code(i) = m24_m36_code
                If Writer1Yomi.Length = 0 Then
                    Writer1Yomi = w_wrtr2y_mlt_split(i)
                End If
                ' On this path each writer is appended as name【division】, with no full-width space
                ' between writers.
                m24_m25_name_all = m24_m25_name_all & _
                                    w_wrtr2_mlt_split(i) & _
                                                "【" & m36Nm & "】"
            Next
        Else
            ' Plain path: each w_wrtr2_mlt entry is stored with division code 0, plus its reading
            ' when one exists at the same position. m24_m25_name_all gets a full-width space after
            ' each name.
            m36Nm = ""
            For i = 0 To w_wrtr2_mlt_split.Length - 1
                If w_wrtr2_mlt_split.Length - 1 >= i Then
                    SearchData.j_m24_m25_name(i) = w_wrtr2_mlt_split(i)
                Else
                    SearchData.j_m24_m25_name(i) = ""
                End If

                If w_wrtr2y_mlt_split.Length - 1 >= i Then
                    SearchData.j_m24_m25_namey(i) = w_wrtr2y_mlt_split(i)
                Else
                    SearchData.j_m24_m25_namey(i) = ""
                End If

                SearchData.j_m24_m36_code(i) = 0
                ' Writer1Yomi takes the first non-empty reading, guarded so that a shorter reading
                ' list is never indexed past its end.
                If Writer1Yomi.Length = 0 AndAlso w_wrtr2y_mlt_split.Length - 1 >= i Then
                    Writer1Yomi = w_wrtr2y_mlt_split(i)
                End If
                m24_m25_name_all = m24_m25_name_all & _
                                    w_wrtr2_mlt_split(i) & _
                                                m36Nm & "　"
            Next
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvWritermarc(ByRef m30_writermarc As String, ByVal Writer1Yomi As String)
        '-----------------------------------------------------------------------------------------------------
        m30_writermarc = CvIMEv1.ConvMarcChar(Writer1Yomi, SystemVarStruct.m13_equipflg04 + 1, SystemVarStruct.m13_equipflg15, SystemVarStruct.m13_equipflg03)
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvLibmarc(ByRef m30_libmarc As String, ByVal Writer1Yomi As String, ByVal bnamey As String)
        '-----------------------------------------------------------------------------------------------------
        If SystemVarStruct.m13_equipflg17 = 0 Then
            ' With m13_equipflg17 at 0, the code is built from the first writer's reading; any
            ' other value uses the title reading bnamey. Both calls pass the same m13_equipflg06 +
            ' 1, m13_equipflg16 and m13_equipflg05 arguments.
            m30_libmarc = CvIMEv1.ConvMarcChar(Writer1Yomi, SystemVarStruct.m13_equipflg06 + 1, SystemVarStruct.m13_equipflg16, SystemVarStruct.m13_equipflg05)
        Else
            m30_libmarc = CvIMEv1.ConvMarcChar(bnamey, SystemVarStruct.m13_equipflg06 + 1, SystemVarStruct.m13_equipflg16, SystemVarStruct.m13_equipflg05)
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchIMarcData_ConvKeyword(ByVal dt As DataTable)
        '-----------------------------------------------------------------------------------------------------
        Dim i As Integer
        ' Copies keyword names and readings from the table rows into SearchData's keyword slots 0
        ' to 128. When the table is Nothing or has no rows, every slot is cleared instead.
        Dim m20_name, m20_namey As String

        If dt Is Nothing = False Then
            If dt.Rows.Count > 0 Then

                For i = 0 To dt.Rows.Count - 1
                    m20_name = GetDatasetData(dt, i, "m20_name")
                    m20_namey = GetDatasetData(dt, i, "m20_namey")
                    ' Only the first 129 rows fit the slots; later rows are read but not stored.
                    If i <= 128 Then
                        SearchData.j_m20_name(i) = m20_name
                        SearchData.j_m20_namey(i) = m20_namey
                    End If
                Next
                Return
            End If
        End If
        For i = 0 To 128
            SearchData.j_m20_name(i) = ""
            SearchData.j_m20_namey(i) = ""
        Next

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Sub SearchAccessData_ConvKeyword()
        '-----------------------------------------------------------------------------------------------------
        Dim i As Integer
        '-----------------------------------------------------------------------------------------------------

        For i = 0 To 128
            ' Blanks all 129 keyword slots, the same range that Update_m20_keyword reads.
            SearchData.j_m20_name(i) = ""
            SearchData.j_m20_namey(i) = ""
        Next

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Public Function SelectISBN_Multi(ByVal ResultMultiGo As Boolean) As Integer

        ' Picks which ISBN candidate to use, based on ISBN_MultiN and the ISBN_* arrays filled by
        ' SearchLocalData_ISBN_j23_book1. It returns -1 for no candidate and 0 for a single one.
        ' For several it returns -1 when ResultMultiGo is True, or else the index the user picks
        ' in Sys300_01_ISBN_Select.
        Dim frm As Sys300_01_ISBN_Select
        frm = New Sys300_01_ISBN_Select
        Dim i As Integer
        '-----------------------------------------------------------------------------------------------------
        If ISBN_MultiN < 1 Then

            Return -1

        ElseIf ISBN_MultiN = 1 Then

            ' Index 0 is the only candidate, so no dialog is shown.
            Return 0

        Else
            If ResultMultiGo Then

                Return -1

            Else
                For i = 0 To ISBN_MultiN - 1

                    frm.ISBN_DispAdd(i, ISBN_bname(i), ISBN_fname(i))

                Next
                ' For three candidates the label reads "3件あります".
                frm.lb_Hitcount.Text = ISBN_MultiN.ToString & "件あります"

                ' The dialog is modal, so SelectN is read only after it closes, and the form is
                ' disposed before the index is returned.
                frm.ShowDialog()
                i = frm.SelectN
                frm.Dispose()
                Return i


            End If

        End If


    End Function
    '----------------------------------------------------------------------------------------------------------------------------------------------------
    Public ISBN_MultiN As Integer = 0
    ''' <summary>
    ''' Upper bound for the candidate arrays. VB array declarations give each array ISBN_MultiMax +
    ''' 1 = 101 slots, indices 0 to 100.
    ''' </summary>
    Public Const ISBN_MultiMax As Integer = 100
    Public ISBN_j23_code(ISBN_MultiMax) As Integer
    Public ISBN_bname(ISBN_MultiMax) As String
    Public ISBN_fname(ISBN_MultiMax) As String
    ''' <summary>
    ''' Shared holder of the current bibliographic, writer and keyword values. The search and
    ''' conversion routines fill it, and Update_m20_keyword and CreateBook_j23_Create read it.
    ''' </summary>
    Public SearchData As New SearchDataClass
    '-----------------------------------------------------------------------------------------------------
    Public Function SearchLocalData_ISBN_j23_book1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                , ByVal wh As String) As Boolean
        '-----------------------------------------------------------------------------------------------------


        Dim SQL_Str As String
        ' Runs a j23_book1 query on an open connection, using the WHERE text the caller supplies.
        ' The first row fills SearchData, and every row, the first included, is listed in the
        ' ISBN_* candidate arrays for SelectISBN_Multi. j23_bnamey is selected twice, so
        ' SearchData.j23_bnamey2 gets the same value as j23_bnamey.
        SQL_Str = "SELECT j23_code,j23_ksno_code,j23_code_local,j23_bname,j23_bnamey,j23_bnamey,j23_rname,j23_rnamey,j23_fname,j23_cnote FROM j23_book1" _
            & " WHERE " & wh


        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        Dim j23Read As System.Data.SqlClient.SqlDataReader
        j23Read = cmd.ExecuteReader()
        ' Only the first row fills SearchData; later rows only add candidates.
        If j23Read.Read() Then
            SearchData.j23_code = j23Read.GetSqlInt32(0).Value
            SearchData.j23_ksno_code = j23Read.GetSqlString(1).Value
            SearchData.j23_code_local = j23Read.GetSqlString(2).Value
            SearchData.j23_bname = j23Read.GetSqlString(3).Value
            SearchData.j23_bnamey = j23Read.GetSqlString(4).Value
            SearchData.j23_bnamey2 = j23Read.GetSqlString(5).Value
            SearchData.j23_rname = j23Read.GetSqlString(6).Value
            SearchData.j23_rnamey = j23Read.GetSqlString(7).Value
            SearchData.j23_fname = j23Read.GetSqlString(8).Value
            SearchData.j23_cnote = j23Read.GetSqlString(9).Value

            ' The first row is written at the current ISBN_MultiN, and the count is then set to 1.
            ' The arrays therefore start at slot 0 only when the caller has reset ISBN_MultiN to
            ' 0. With no row at all, ISBN_MultiN and SearchData are left unchanged.
            ISBN_j23_code(ISBN_MultiN) = SearchData.j23_code
            ISBN_bname(ISBN_MultiN) = SearchData.j23_rname
            ISBN_fname(ISBN_MultiN) = SearchData.j23_fname
            ISBN_MultiN = 1
            While j23Read.Read
                ISBN_j23_code(ISBN_MultiN) = j23Read.GetSqlInt32(0).Value
                ' The candidate list shows j23_rname, not j23_bname, as the title.
                ISBN_bname(ISBN_MultiN) = j23Read.GetSqlString(6).Value
                ISBN_fname(ISBN_MultiN) = j23Read.GetSqlString(8).Value
                If ISBN_MultiN < ISBN_MultiMax Then ISBN_MultiN = ISBN_MultiN + 1
            End While

        End If
        j23Read.Close()
        cmd.Dispose()

        ' Returns True whether or not a row was found; a hit shows only in ISBN_MultiN and
        ' SearchData.
        Return True

    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Function SearchLocalData_ISBN_j23_book2(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                , ByVal j23code As Integer) As Boolean
        '-----------------------------------------------------------------------------------------------------


        SearchData.j23_pname = ""
        ' Loads the publisher, NDC, MARC NDC and price for one j23_code from j23_book2. The four
        ' fields are blanked first, so a missing row leaves them empty rather than holding the
        ' previous record's values. Always returns True.
        SearchData.j23_ndc = ""
        SearchData.j23_MARC_ndc = ""
        SearchData.j23_price = ""

        Dim SQL_Str As String
        SQL_Str = "SELECT j23_pname,j23_ndc,j23_MARC_ndc,j23_price FROM j23_book2" _
            & " WHERE j23_code=" & j23code.ToString


        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        Dim j23Read As System.Data.SqlClient.SqlDataReader
        j23Read = cmd.ExecuteReader()
        If j23Read.Read() Then
            SearchData.j23_pname = j23Read.GetSqlString(0).Value
            SearchData.j23_ndc = j23Read.GetSqlString(1).Value
            SearchData.j23_MARC_ndc = j23Read.GetSqlString(2).Value
            SearchData.j23_price = j23Read.GetSqlString(3).Value
        End If
        j23Read.Close()
        cmd.Dispose()

        Return True

    End Function


    '------------------------------------------------------------------------------------------------------------
    Public Function SearchIMarcData_ISBN(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                , ByVal in_ISBN10 As String _
                                , ByVal in_ISBN13 As String _
                                , ByRef MsgBx As System.Windows.Forms.Panel _
                                , ByRef MsgBxT As System.Windows.Forms.Label) As Boolean

        ' Looks a book up by ISBN through the MARC service and leaves the reply in
        ' Sys300_Work.MARC_Dataset and MARC_Datatable. It returns True for exactly one hit, or for
        ' several when the user picks one and the follow-up SearchIMarcData_KSNO succeeds. Network
        ' errors, an empty reply, an error status, no hits or no choice all give False.
        Dim wKSNO As String
        '------------------------------------------------------------------------------------------------------------

        wKSNO = ""
        Sys300_Work.MARC_Dataset = New DataSet
        ' With debug_internet1 set, a saved reply file in the user data folder is read instead of
        ' calling the service, and that read is not wrapped in the Try below.
        If Sys300_01_lib1.debug_internet1 Then
            Sys300_Work.MARC_Dataset.ReadXml(JboxV5R2_Lib.GetUserDataPath() & "xml_dummy.txt")
        Else
            Dim postBytes As Byte()
            Dim postDataStr As String
            Dim req As Net.WebRequest
            Dim reStream As IO.Stream
            Dim rsStream As IO.Stream
            Dim res As Net.WebResponse
            Dim sr As IO.StreamReader

            ' The POST body comes from JboxV5R2_Lib.SearchIMarcData_ISBN_PostData. The query
            ' string also carries NET_m13_code and the ISBN-13, so the server receives both.
            postDataStr = JboxV5R2_Lib.SearchIMarcData_ISBN_PostData(in_ISBN10, in_ISBN13)

            Try
                req = Net.WebRequest.Create(JboxV5R2_Lib.NET_marcUri & "?IDW=" & JboxV5R2_Lib.NET_m13_code & "&ISBNW=" & in_ISBN13)

                Dim hreq As System.Net.HttpWebRequest
                hreq = CType(req, System.Net.HttpWebRequest)

                ' Connection reuse is switched off. The HTTP version follows NET_Protocol: "1.0"
                ' selects 1.0 and anything else 1.1.
                hreq.KeepAlive = False
                If JboxV5R2_Lib.NET_Protocol = "1.0" Then
                    hreq.ProtocolVersion = System.Net.HttpVersion.Version10
                Else
                    hreq.ProtocolVersion = System.Net.HttpVersion.Version11
                End If
                ' A proxy is used only when NET_proxyPort is non-empty and does not start with
                ' "-"; the port must then parse as an integer. Credentials are attached only when
                ' a proxy user id is set. Otherwise the proxy from
                ' JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy is assigned.
                If JboxV5R2_Lib.NET_proxyPort.Length > 0 AndAlso Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
                    hreq.Proxy = New System.Net.WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
                    If (JboxV5R2_Lib.NET_proxyId.Length > 0) Then
                        hreq.Proxy.Credentials = New System.Net.NetworkCredential(JboxV5R2_Lib.NET_proxyId, JboxV5R2_Lib.NET_proxyPw)
                    End If
                Else
                    hreq.Proxy = JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy  'ADD 2014/07/23
                End If

                hreq.Method = "POST"
                hreq.ContentType = "application/x-www-form-urlencoded;"

                'タイムアウトを10秒に設定
                hreq.Timeout = 10000

                'ポストするデータをバイト配列にする
                reStream = req.GetRequestStream()
                ' The body is encoded as ASCII, so any non-ASCII character returned by the
                ' PostData helper would be replaced during encoding.
                postBytes = System.Text.Encoding.ASCII.GetBytes(postDataStr)
                reStream.Write(postBytes, 0, postBytes.Length)
                reStream.Close()

                res = req.GetResponse()

                rsStream = res.GetResponseStream()
                ' The reply is decoded with JboxV5R2_Lib.enc and parsed into tables by
                ' DataSet.ReadXml.
                sr = New IO.StreamReader(rsStream, JboxV5R2_Lib.enc)
                Sys300_Work.MARC_Dataset.ReadXml(sr)

                sr.Close()
                rsStream.Close()

            Catch ex As Exception
                ' Any exception from request creation through parsing, the 10-second timeout
                ' included, shows this message and returns False.
                MsgBox("インターネットアクセス中にエラーが発生しました。インターネットの接続を確認して下さい。", MsgBoxStyle.OkOnly, "ＭＡＲＣ検索")
                Return False
            End Try

        End If

        ' Results are expected in the table named "marcsearch_block". If it is absent or empty,
        ' the method returns False without a message.
        Sys300_Work.MARC_Datatable = Sys300_Work.MARC_Dataset.Tables("marcsearch_block")

        If (Sys300_Work.MARC_Datatable Is Nothing) OrElse _
          Sys300_Work.MARC_Datatable.Rows.Count = 0 Then
            Return False
        End If

        ' Row 0 carries the status. Any value other than "G000" is reported with the reply's
        ' ErrorMessage, and both shared MARC fields are set to Nothing.
        If Sys300_Work.MARC_Datatable.Rows(0).Item("status").ToString() <> "G000" Then '特定の検索エラー

            MsgBox("Error : " & Sys300_Work.MARC_Datatable.Rows(0).Item("ErrorMessage").ToString(), _
                                MsgBoxStyle.OkOnly, "ＭＡＲＣ検索エラー")

            Sys300_Work.MARC_Dataset = Nothing
            Sys300_Work.MARC_Datatable = Nothing

            Return False

        End If


        ' hit_count is parsed with CInt, so a missing or non-numeric value raises an exception
        ' here.
        If CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) < 1 Then
            Return False
        ElseIf CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) > 1 Then
            ' With several hits, MARC_SearchSel shows the dataset and returns the chosen KSNO. A
            ' non-empty choice re-queries that one record, and the new reply replaces
            ' MARC_Dataset.
            Dim MARC_Sel As New MARC_SearchSel(Sys300_Work.MARC_Dataset, in_ISBN13, in_ISBN10)
            MARC_Sel.ShowDialog()
            wKSNO = MARC_Sel.SelectKSNO
            MARC_Sel.Dispose()
            If wKSNO.Length > 0 Then
                Return SearchIMarcData_KSNO(wKSNO)
            Else
                ' When no choice is made, the message goes to the caller's panel, which is shown
                ' and brought in front of other controls.
                MsgBxT.Text = "ＭＡＲＣに同一ISBNが複数あり特定できません。"
                MsgBx.Visible = True
                MsgBx.BringToFront()
                Return False
            End If

        End If
        ' Exactly one hit: MARC_Datatable now holds it.
        Return True

    End Function

    '-----------------------------------------------------------------------------------------------------
    Public Function SearchIMarcData_KSNO(ByVal in_KSNO As String) As Boolean
        '-----------------------------------------------------------------------------------------------------

        Dim postDataStr As String
        ' Looks up one record by catalogue number through the same MARC service and leaves the
        ' reply in Sys300_Work.MARC_Dataset and MARC_Datatable. Returns True only for a "G000"
        ' status with at least one hit.
        Dim postBytes As Byte()
        Dim req As Net.WebRequest
        Dim reStream As IO.Stream
        Dim rsStream As IO.Stream
        Dim res As Net.WebResponse
        Dim sr As IO.StreamReader

        Sys300_Work.MARC_Dataset = New DataSet

        postDataStr = JboxV5R2_Lib.SearchIMarcData_KSNO_PostData(in_KSNO)

        ' In this method, request creation and proxy setup run before the Try, so an exception
        ' there, such as a non-numeric NET_proxyPort, reaches the caller instead of the message
        ' box.
        req = Net.WebRequest.Create(JboxV5R2_Lib.NET_marcUri & "?IDW=" & JboxV5R2_Lib.NET_m13_code & "&KSNOW=" & in_KSNO)

        Dim hreq As System.Net.HttpWebRequest
        hreq = CType(req, System.Net.HttpWebRequest)

        hreq.KeepAlive = False
        If JboxV5R2_Lib.NET_Protocol = "1.0" Then
            hreq.ProtocolVersion = System.Net.HttpVersion.Version10
        Else
            hreq.ProtocolVersion = System.Net.HttpVersion.Version11
        End If
        If JboxV5R2_Lib.NET_proxyPort.Length > 0 AndAlso Mid(JboxV5R2_Lib.NET_proxyPort, 1, 1) <> "-" Then
            hreq.Proxy = New System.Net.WebProxy(JboxV5R2_Lib.NET_proxyAddr, CInt(JboxV5R2_Lib.NET_proxyPort))
            If (JboxV5R2_Lib.NET_proxyId.Length > 0) Then
                hreq.Proxy.Credentials = New System.Net.NetworkCredential(JboxV5R2_Lib.NET_proxyId, JboxV5R2_Lib.NET_proxyPw)
            End If
        Else
            hreq.Proxy = JboxV5R2_FW2.GlobalProxySelectionGetEmptyWebProxy  'ADD 2014/07/23
        End If
        Try
            hreq.Method = "POST"
            hreq.ContentType = "application/x-www-form-urlencoded;"
            'タイムアウトを10秒に設定
            hreq.Timeout = 10000
            'ポストするデータをバイト配列にする
            reStream = req.GetRequestStream()
            postBytes = System.Text.Encoding.ASCII.GetBytes(postDataStr)
            reStream.Write(postBytes, 0, postBytes.Length)
            reStream.Close()
            res = req.GetResponse()
            rsStream = res.GetResponseStream()
            sr = New IO.StreamReader(rsStream, JboxV5R2_Lib.enc)
            Sys300_Work.MARC_Dataset.ReadXml(sr)
            sr.Close()
            rsStream.Close()

        Catch ex As Exception
            MsgBox("インターネットアクセス中にエラーが発生しました。インターネットの接続を確認して下さい。", MsgBoxStyle.OkOnly, "ＭＡＲＣ検索")
            Return False
        End Try

        Sys300_Work.MARC_Datatable = Sys300_Work.MARC_Dataset.Tables("marcsearch_block")
        If (Sys300_Work.MARC_Datatable Is Nothing) OrElse _
          Sys300_Work.MARC_Datatable.Rows.Count = 0 Then
            Return False
        End If

        If Sys300_Work.MARC_Datatable.Rows(0).Item("status").ToString() <> "G000" Then '特定の検索エラー

            MsgBox("Error:" & Sys300_Work.MARC_Datatable.Rows(0).Item("ErrorMessage").ToString())

            Return False

        End If

        ' A count of 0 means the catalogue number was not found.
        If CInt(Sys300_Work.MARC_Datatable.Rows(0).Item("hit_count").ToString()) < 1 Then
            Return False
        End If

        Return True

    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Sub Book_m30_CreateBrank(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                    , ByVal db_m30_code As String)
        '-----------------------------------------------------------------------------------------------------
        Dim SQL_Str As String
        ' Inserts a holding row carrying only its code, so that Book_m30_Update has a row to fill.
        SQL_Str = "INSERT INTO m30_collection (m30_code)VALUES(@m30_code)"

        ' Any exception from the insert is caught and discarded, so the caller goes on to the
        ' update whether or not this insert succeeded.
        Try

            Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
            cmd.Parameters.AddWithValue("@m30_code", If(db_m30_code, ""))
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception


        End Try

    End Sub


    '-----------------------------------------------------------------------------------------------------
    Public Sub Book_m30_Update(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                            , ByVal db_m30_code As String _
                            , ByVal dbw_j23_code As Integer _
                            , ByVal inp_isbn As String)
        '-----------------------------------------------------------------------------------------------------

        Dim SQL_Str As String
        ' Writes every editable column of one m30_collection row from the Sys300_Work fields, on
        ' an open connection. It then refreshes the new-book flag for that code and, when a
        ' bibliographic record is linked, its lending count. The row must already exist, since the
        ' UPDATE changes nothing otherwise.
        Dim Sys300_m30_inputday, Sys300_m30_receiveday As String
        Dim wm30_price As Integer
        Dim wm30_price2 As Integer


        ' A blank close flag is stored as "0", and this default is written back to
        ' Sys300_Work.db_m30_closeflg.
        If Sys300_Work.db_m30_closeflg.Length < 1 Then
            Sys300_Work.db_m30_closeflg = "0"
        End If

        Sys300_m30_inputday = Sys300_Work.db_m30_inputday
        Sys300_m30_receiveday = Sys300_Work.db_m30_receiveday
        ' Blank input and receive days default to today as "yyyy/MM/dd". Unlike the close flag,
        ' these defaults stay local to this method.
        If Sys300_m30_inputday.Length <= 0 Then Sys300_m30_inputday = Today.ToString("yyyy/MM/dd")
        If Sys300_m30_receiveday.Length <= 0 Then Sys300_m30_receiveday = Today.ToString("yyyy/MM/dd")
        ' Both prices are converted to integers and placed directly in the SQL text, as is
        ' dbw_j23_code.
        wm30_price = Conv_Price_str_int32(Sys300_Work.db_m30_price)
        wm30_price2 = Conv_Price_str_int32(Sys300_Work.db_m30_price2)

        ' m30_syncflg is incremented on every update rather than set.
        SQL_Str = "UPDATE m30_collection SET" _
            & " m30_syncflg=m30_syncflg+1" _
            & ",m30_j23_ksno_code=@m30_j23_ksno_code" _
            & ",m30_j23_code=" & dbw_j23_code.ToString _
            & ",m30_isbn_inp=@m30_isbn_inp" _
            & ",m30_isbn_chk=@m30_isbn_chk" _
            & ",m30_closeflg=@m30_closeflg" _
            & ",m30_stopflg=@m30_stopflg" _
            & ",m30_furnishingsflg=@m30_furnishingsflg" _
            & ",m30_taxflg=@m30_taxflg" _
            & ",m30_m05_code=@m30_m05_code" _
            & ",m30_m31_code=@m30_m31_code" _
            & ",m30_m15_code=@m30_m15_code" _
            & ",m30_ndc=@m30_ndc" _
            & ",m30_inputday=@m30_inputday" _
            & ",m30_receiveday=@m30_receiveday" _
            & ",m30_m03_code=@m30_m03_code" _
            & ",m30_m04_code=@m30_m04_code" _
            & ",m30_m37_code=@m30_m37_code" _
            & ",m30_price=" & wm30_price.ToString _
            & ",m30_price2=" & wm30_price2.ToString _
            & ",m30_furnishings=@m30_furnishings" _
            & ",m30_version=@m30_version" _
            & ",m30_another=@m30_another" _
            & ",m30_writermarc=@m30_writermarc" _
            & ",m30_libmarc=@m30_libmarc" _
            & ",m30_volmarc=@m30_volmarc" _
            & ",m30_info=@m30_info" _
            & ",m30_newbookday=@m30_newbookday" _
            & ",m30_label_str=@m30_label_str" _
            & ",m30_askmarc_str=@m30_askmarc_str" _
            & " WHERE m30_code=@m30_code"


        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_j23_ksno_code", If(Sys300_Work.db_j23_ksno_code, ""))
        cmd.Parameters.AddWithValue("@m30_isbn_inp", If(inp_isbn, ""))
        ' m30_isbn_inp and m30_isbn_chk both receive the same typed ISBN.
        cmd.Parameters.AddWithValue("@m30_isbn_chk", If(inp_isbn, ""))
        cmd.Parameters.AddWithValue("@m30_closeflg", Sys300_Work.db_m30_closeflg)
        cmd.Parameters.AddWithValue("@m30_stopflg", Sys300_Work.db_m30_stopflg)
        cmd.Parameters.AddWithValue("@m30_furnishingsflg", Sys300_Work.db_m30_furnishingsflg)
        cmd.Parameters.AddWithValue("@m30_taxflg", Sys300_Work.db_m30_taxflg)
        cmd.Parameters.AddWithValue("@m30_m05_code", Sys300_Work.db_m30_m05_code)
        cmd.Parameters.AddWithValue("@m30_m31_code", Sys300_Work.db_m30_m31_code)
        ' The holding's m30_m15_code is taken from the bibliographic field db_j23_m15_code.
        cmd.Parameters.AddWithValue("@m30_m15_code", Sys300_Work.db_j23_m15_code)
        cmd.Parameters.AddWithValue("@m30_m03_code", Sys300_Work.db_m30_m03_code)
        cmd.Parameters.AddWithValue("@m30_m04_code", Sys300_Work.db_m30_m04_code)
        cmd.Parameters.AddWithValue("@m30_m37_code", Sys300_Work.db_m30_m37_code)
        cmd.Parameters.AddWithValue("@m30_ndc", If(Sys300_Work.db_m30_ndc, ""))
        cmd.Parameters.AddWithValue("@m30_inputday", Sys300_m30_inputday)
        cmd.Parameters.AddWithValue("@m30_receiveday", Sys300_m30_receiveday)
        cmd.Parameters.AddWithValue("@m30_furnishings", If(Sys300_Work.db_m30_furnishings, ""))
        cmd.Parameters.AddWithValue("@m30_version", If(Sys300_Work.db_m30_version, ""))
        cmd.Parameters.AddWithValue("@m30_another", If(Sys300_Work.db_m30_another, ""))
        cmd.Parameters.AddWithValue("@m30_writermarc", If(Sys300_Work.db_m30_writermarc, ""))
        cmd.Parameters.AddWithValue("@m30_libmarc", If(Sys300_Work.db_m30_libmarc, ""))
        cmd.Parameters.AddWithValue("@m30_volmarc", If(Sys300_Work.db_m30_volmarc, ""))
        cmd.Parameters.AddWithValue("@m30_info", If(Sys300_Work.db_m30_info, ""))
        cmd.Parameters.AddWithValue("@m30_newbookday", If(Sys300_Work.db_m30_newbookday, ""))
        cmd.Parameters.AddWithValue("@m30_label_str", If(Sys300_Work.db_m30_label_str, ""))
        cmd.Parameters.AddWithValue("@m30_askmarc_str", If(Sys300_Work.db_m30_askmarc_str, ""))
        cmd.Parameters.AddWithValue("@m30_code", If(db_m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' The filter limits NewbookFlgMod to this code. Single quotes are doubled because the code
        ' sits inside a string literal.
        Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" & Replace(db_m30_code, "'", "''") & "'")
        ' Only a positive dbw_j23_code has its lending count refreshed here.
        If dbw_j23_code > 0 Then JboxV5R2_Lib.BooKLendCount(SQL_Con, dbw_j23_code)

    End Sub


    '-----------------------------------------------------------------------------------------------------
    Public Sub CreateBook_m30_new(ByVal db_m30_code As String _
                            , ByVal dbw_j23_code As Integer _
                            , ByVal inp_isbn As String)
        '-----------------------------------------------------------------------------------------------------

        Dim SQL_CN As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        ' Registers a new holding on its own connection. The blank row is inserted first because
        ' Book_m30_Update only updates a row that already exists.
        SQL_CN.Open()
        Book_m30_CreateBrank(SQL_CN, db_m30_code)
        Book_m30_Update(SQL_CN, db_m30_code, dbw_j23_code, inp_isbn)
        ' The lending count is refreshed again here, even when dbw_j23_code is 0, and the new-book
        ' flags are refreshed with an empty filter.
        JboxV5R2_Lib.BooKLendCount(SQL_CN, dbw_j23_code)
        Search_lib.NewbookFlgMod(SQL_CN, "")
        SQL_CN.Close()
        SQL_CN.Dispose()

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Public Sub CreateBook_m30_old(ByVal db_m30_code As String _
                       , ByVal dbw_j23_code As Integer _
                       , ByVal inp_isbn As String)
        '-----------------------------------------------------------------------------------------------------

        Dim SQL_CN As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        ' Same as CreateBook_m30_new, but for a holding whose row already exists, so no insert is
        ' made.
        SQL_CN.Open()
        Book_m30_Update(SQL_CN, db_m30_code, dbw_j23_code, inp_isbn)
        JboxV5R2_Lib.BooKLendCount(SQL_CN, dbw_j23_code)
        Search_lib.NewbookFlgMod(SQL_CN, "")
        SQL_CN.Close()
        SQL_CN.Dispose()

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Public Sub CreateBook_m30_old2(ByVal db_m30_code As String _
                        , ByVal dbw_j23_code As Integer _
                        , ByVal dbw_j23_ksno As String)
        '-----------------------------------------------------------------------------------------------------

        Dim SQL_CN As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        ' Relinks an existing holding to another bibliographic record by changing only
        ' m30_j23_code and m30_j23_ksno_code, then refreshes the lending count and new-book flags.
        SQL_CN.Open()

        Dim SQL_Str As String
        SQL_Str = "UPDATE m30_collection SET" _
                & " m30_j23_code=" & dbw_j23_code.ToString _
                & ",m30_j23_ksno_code=@m30_j23_ksno_code" _
                & " WHERE m30_code=@m30_code"
        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_CN)
        cmd.Parameters.AddWithValue("@m30_j23_ksno_code", If(dbw_j23_ksno, ""))
        cmd.Parameters.AddWithValue("@m30_code", If(db_m30_code, ""))
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        JboxV5R2_Lib.BooKLendCount(SQL_CN, dbw_j23_code)
        Search_lib.NewbookFlgMod(SQL_CN, "")
        SQL_CN.Close()
        SQL_CN.Dispose()


    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function Get_new_j23_code(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                        ) As Integer
        '-----------------------------------------------------------------------------------------------------

        Dim j23_code As Integer
        ' Allocates the next j23_code and creates empty rows for it in j23_book1 to j23_book5 in
        ' one SQL batch. Returns the code, or 0 when the batch yields no row.
        Get_new_j23_code = 0


        Dim SQL_Str As String
        ' The batch runs in one transaction that takes and holds an exclusive table lock on
        ' j23_book1, so concurrent callers wait and cannot draw the same number. The new code is
        ' MAX(j23_code) + 1, or 1 on an empty table. Rows already using that code in the five
        ' tables are deleted before the stub rows are inserted. XACT_ABORT ON makes a runtime
        ' error roll back the whole transaction. With a highest code of 41, the batch returns 42.
        SQL_Str = "DECLARE @j23_code_w  INTEGER" & vbCrLf _
            & "SET XACT_ABORT ON" & vbCrLf _
            & "BEGIN TRANSACTION" & vbCrLf _
            & "SELECT TOP 1 @j23_code_w = j23_code FROM j23_book1 WITH (TABLOCKX, HOLDLOCK)" & vbCrLf _
            & "DECLARE j23_code_cursor CURSOR FOR" & vbCrLf _
            & "SELECT ISNULL(MAX(j23_code),0) FROM j23_book1" & vbCrLf _
            & "OPEN j23_code_cursor " & vbCrLf _
            & "FETCH NEXT FROM j23_code_cursor" & vbCrLf _
            & "INTO @j23_code_w" & vbCrLf _
            & "IF @@FETCH_STATUS <> 0" & vbCrLf _
            & "SET @j23_code_w =0" & vbCrLf _
            & "DEALLOCATE j23_code_cursor " & vbCrLf _
            & "SET @j23_code_w = @j23_code_w+1" & vbCrLf _
            & "DELETE FROM j23_book1 WHERE j23_code=@j23_code_w" & vbCrLf _
            & "DELETE FROM j23_book2 WHERE j23_code=@j23_code_w" & vbCrLf _
            & "DELETE FROM j23_book3 WHERE j23_code=@j23_code_w" & vbCrLf _
            & "DELETE FROM j23_book4 WHERE j23_code=@j23_code_w" & vbCrLf _
            & "DELETE FROM j23_book5 WHERE j23_code=@j23_code_w" & vbCrLf _
            & "INSERT INTO j23_book1 (j23_code)VALUES(@j23_code_w)" & vbCrLf _
            & "INSERT INTO j23_book2 (j23_code)VALUES(@j23_code_w)" & vbCrLf _
            & "INSERT INTO j23_book3 (j23_code)VALUES(@j23_code_w)" & vbCrLf _
            & "INSERT INTO j23_book4 (j23_code)VALUES(@j23_code_w)" & vbCrLf _
            & "INSERT INTO j23_book5 (j23_code)VALUES(@j23_code_w)" & vbCrLf _
            & "COMMIT TRANSACTION" & vbCrLf _
            & "SELECT @j23_code_w"


        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        Dim MaxRead As System.Data.SqlClient.SqlDataReader
        MaxRead = cmd.ExecuteReader

        ' The final SELECT is the batch's only result set, so the first read returns the new code.
        If MaxRead.Read Then
            j23_code = MaxRead.GetSqlInt32(0).Value

        Else

            j23_code = 0


        End If

        MaxRead.Close()
        cmd.Dispose()

        Return j23_code

    End Function

    ''' <summary>
    ''' Replaces all keywords of one bibliographic record on an open connection. Its m20_keyword
    ''' rows are deleted, then one row is inserted for each non-empty name in SearchData slots 0 to
    ''' 128. Each row gets search keys from CvIMEv1.CnvSrchKey and m20_syncflg 1.
    ''' </summary>
    Private Sub Update_m20_keyword(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                        , ByVal dbw_j23_code As Integer)
        '-----------------------------------------------------------------------------------------------------
        Dim SearchData_j_m20_name As String
        Dim SearchData_j_m20_namey As String

        Dim j_m20_namekey As String
        Dim j_m20_nameykey As String
        Dim i As Integer
        Dim SQL_Str As String

        ' Deleting first means keywords removed since the last save disappear instead of remaining
        ' beside the new ones.
        SQL_Str = "DELETE m20_keyword WHERE m20_j23_code=" & dbw_j23_code.ToString
        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        For i = 0 To 128
            SearchData_j_m20_name = SearchData.j_m20_name(i)
            SearchData_j_m20_namey = SearchData.j_m20_namey(i)
            ' Slots holding Nothing or an empty name are skipped; a Nothing reading is stored as
            ' an empty string.
            If IsNothing(SearchData_j_m20_name) = False Then
                If SearchData_j_m20_name.Length > 0 Then
                    j_m20_namekey = CvIMEv1.CnvSrchKey(SearchData_j_m20_name)
                    j_m20_nameykey = CvIMEv1.CnvSrchKey(SearchData_j_m20_namey)

                    SQL_Str = "INSERT INTO m20_keyword" _
                                & " (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_syncflg)" _
                                & "VALUES(" _
                                & dbw_j23_code.ToString _
                                & ",@m20_name" _
                                & ",@m20_namey" _
                                & ",@m20_namekey" _
                                & ",@m20_nameykey" _
                                & ",1" _
                                & ")"
                    cmd = New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
                    cmd.Parameters.AddWithValue("@m20_name", SearchData_j_m20_name)
                    cmd.Parameters.AddWithValue("@m20_namey", If(SearchData_j_m20_namey, ""))
                    cmd.Parameters.AddWithValue("@m20_namekey", If(j_m20_namekey, ""))
                    cmd.Parameters.AddWithValue("@m20_nameykey", If(j_m20_nameykey, ""))
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                End If
            End If
        Next
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Public Function CreateBook_j23_Create(ByVal m30_code As String _
                        , ByVal UpdateForce As Boolean _
                        , ByVal in_j23_rname As String _
                        , ByVal in_j23_rnamey As String _
                        ) As Integer
        '-----------------------------------------------------------------------------------------------------
        Dim j23_code As Integer = 0
        ' Decides which bibliographic record (j23_code) a holding uses, on its own connection, and
        ' returns that code. A catalogue number longer than four characters in
        ' Sys300_Work.db_j23_ksno_code leads to reusing, creating or updating that record. Which
        ' one depends on whether the record exists locally, whether the title changed and what the
        ' user answers. A shorter number leads to a new record only when the title changed;
        ' otherwise 0 is returned.
        Dim new_ksno As String = ""

        Dim SQL_CN As New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_CN.Open()


        If Sys300_Work.db_j23_ksno_code.Length > 4 Then
            ' A result of 0 is treated below as "no local record for this catalogue number".
            j23_code = Get_j23_code_from_KSNO(SQL_CN, Sys300_Work.db_j23_ksno_code)

            ' With no local record, a code is allocated, and writers, book data and keywords are
            ' written from SearchData and Sys300_Work.
            If j23_code = 0 Then
                j23_code = Get_new_j23_code(SQL_CN)
                If j23_code > 0 Then
                    JboxV5R2_Lib2.Update_m24_bookwriter(SQL_CN, j23_code _
                                        , SearchData.j_m24_m25_name _
                                        , SearchData.j_m24_m25_namey _
                                        , SearchData.j_m24_m36_code)
                    Sys300_DB_Lib.Update_j23_book(SQL_CN, j23_code)
                    Update_m20_keyword(SQL_CN, j23_code)
                End If
            Else
                ' A changed title, meaning either the name or its reading differs from the stored
                ' one, makes the user choose. Which question is asked depends on whether other
                ' holdings already use this record.
                If CheckMod_bname_rname(in_j23_rname, in_j23_rnamey) Then

                    ' Another holding shares the record, so the existing j23_code is returned
                    ' whatever the answer.
                    If Check_j23_code_count(SQL_CN, j23_code, m30_code) > 0 Then
                        '既存書誌の更新で他の複数冊所持の場合，タイトルが変わっていると又貸し
                        Select Case MsgBoxCheck_NN_NXZZ1()
                            Case 1       '修正書誌・独自書誌
                            Case 2        '蔵書名修正による
                                '何もしない
                            Case Else    'キャンセル
                                '何もしない
                        End Select
                    Else
                        ' Only answer 2 (No) rewrites writers and book data; keywords are not
                        ' rewritten on this path.
                        Select Case MsgBoxCheck_NN_NXZZ2()
                            Case 1       '修正書誌・独自書誌
                            Case 2        '蔵書名修正による
                                JboxV5R2_Lib2.Update_m24_bookwriter(SQL_CN, j23_code _
                                        , SearchData.j_m24_m25_name _
                                        , SearchData.j_m24_m25_namey _
                                        , SearchData.j_m24_m36_code)
                                Sys300_DB_Lib.Update_j23_book(SQL_CN, j23_code)

                            Case Else    'キャンセル
                                '何もしない
                        End Select
                    End If

                Else
                    '蔵書名が変わっていない

                    If UpdateForce Then '同一書誌更新の場合タイトルが同じでも
                        ' Same title: writers and book data are rewritten only when UpdateForce is
                        ' set. Otherwise nothing is written and the existing code is returned.
                        JboxV5R2_Lib2.Update_m24_bookwriter(SQL_CN, j23_code _
                                            , SearchData.j_m24_m25_name _
                                            , SearchData.j_m24_m25_namey _
                                            , SearchData.j_m24_m36_code)
                        Sys300_DB_Lib.Update_j23_book(SQL_CN, j23_code)
                    Else

                    End If

                End If
            End If
        Else
            ' For a catalogue number of four characters or fewer, a new record is created only
            ' when the title changed.
            If CheckMod_bname_rname(in_j23_rname, in_j23_rnamey) Then

                j23_code = Get_new_j23_code(SQL_CN)
                If j23_code > 0 Then
                    ' The new record takes its catalogue number from GetNextNN with "ZZ".
                    new_ksno = JboxV5R2_Lib.GetNextNN(SQL_CN, "ZZ")
                    If new_ksno.Length > 0 Then
                        Sys300_Work.db_j23_ksno_code = new_ksno
                        ' bname and rname receive the same typed values, so CheckMod_bname_rname
                        ' reports no change until the title is edited again.
                        Sys300_Work.db_j23_bname = in_j23_rname
                        Sys300_Work.db_j23_bnamey = in_j23_rnamey
                        Sys300_Work.db_j23_rname = in_j23_rname
                        Sys300_Work.db_j23_rnamey = in_j23_rnamey
                        Sys300_DB_Lib.Update_j23_book(SQL_CN, j23_code)
                    End If
                End If
            End If
        End If

        SQL_CN.Close()
        SQL_CN.Dispose()

        ' 0 means no record was linked: either allocation failed, or there was no usable catalogue
        ' number and the title was unchanged.
        Return j23_code

    End Function
    '-----------------------------------------------------------------------------------------------------
    Function Check_j23_code_count(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                    , ByVal dbw_j23_code As Integer _
                    , ByVal m30_code As String _
                    ) As Integer
        '-----------------------------------------------------------------------------------------------------
        'カウントを返す
        '0  該当なし
        '1以上 既存蔵書

        Check_j23_code_count = 0

        ' Counts holdings other than m30_code that point at dbw_j23_code, so a result above 0
        ' means the record is shared.
        Dim SQL_Str As String
        SQL_Str = "SELECT COUNT(m30_code) FROM m30_collection" & _
                  " WHERE m30_j23_code=" & dbw_j23_code.ToString & _
                  " AND m30_code<>@m30_code"

        Dim cmd As New System.Data.SqlClient.SqlCommand(SQL_Str, SQL_Con)
        cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        Dim m30Read As System.Data.SqlClient.SqlDataReader
        m30Read = cmd.ExecuteReader

        If m30Read.Read Then
            Check_j23_code_count = m30Read.GetSqlInt32(0).Value
        Else
            Check_j23_code_count = 0
        End If

        m30Read.Close()

        cmd.Dispose()

        Return Check_j23_code_count

    End Function
    '-----------------------------------------------------------------------------------------------------
    Function CheckMod_bname_rname(ByVal in_j23_rname As String _
                                , ByVal in_j23_rnamey As String) As Boolean
        '-----------------------------------------------------------------------------------------------------
        'True
        '   書誌変更
        'False 
        '   書誌変更なし

        If (Sys300_Work.db_j23_bname = in_j23_rname) And (Sys300_Work.db_j23_bnamey = in_j23_rnamey) Then

            ' Compares the stored bname and bnamey with the typed rname and rnamey. Both must
            ' match exactly for False, so a change in either the title or its reading counts as
            ' modified.
            Return False
        Else
            Return True
        End If


    End Function
    '-----------------------------------------------------------------------------------------------------
    Private Function MsgBoxCheck_NN_NXZZ1() As Integer
        '-----------------------------------------------------------------------------------------------------

        Dim res As DialogResult = MessageBox.Show( _
                "蔵書名(通称名)が変更されました。別書誌としてとして作成しますか？" + vbCrLf + _
                "「はい」を選ぶと独自書誌(ZZ)または修正書誌（NX)を作成します。" + vbCrLf + _
                "「いいえ」を選ぶと蔵書名を修正したのち、副本として登録します。" + vbCrLf + _
                "「キャンセル」を選ぶと登録を中止します。", _
                "書誌変更確認", MessageBoxButtons.YesNoCancel, _
                MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        ' Yes maps to 1, No to 2, and Cancel or closing the box to 3; Yes is the default button.
        If res = Windows.Forms.DialogResult.Yes Then
            '「はい」が選ばれた時の処理
            Return 1
        ElseIf res = Windows.Forms.DialogResult.No Then
            '「いいえ」が選ばれた時の処理
            Return 2
        Else
            '「キャンセル」が選ばれた時の処理
            Return 3

        End If
    End Function
    '-----------------------------------------------------------------------------------------------------
    Private Function MsgBoxCheck_NN_NXZZ2() As Integer
        '-----------------------------------------------------------------------------------------------------

        Dim res As DialogResult = MessageBox.Show( _
                "蔵書名(通称名)が変更されました。別書誌としてとして作成しますか？" + vbCrLf + _
                "「はい」を選ぶと独自書誌(ZZ)または修正書誌（NX)を作成します。" + vbCrLf + _
                "「いいえ」を選ぶと蔵書名を修正したのち登録します。" + vbCrLf + _
                "「キャンセル」を選ぶと登録を中止します。", _
                "書誌変更確認", MessageBoxButtons.YesNoCancel, _
                MessageBoxIcon.None, MessageBoxDefaultButton.Button1)

        ' Same mapping as MsgBoxCheck_NN_NXZZ1; only the prompt wording differs, and it is used
        ' when no other holding shares the record.
        If res = Windows.Forms.DialogResult.Yes Then
            '「はい」が選ばれた時の処理
            Return 1
        ElseIf res = Windows.Forms.DialogResult.No Then
            '「いいえ」が選ばれた時の処理
            Return 2
        Else
            '「キャンセル」が選ばれた時の処理
            Return 3

        End If


    End Function
    '-----------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------
    Public Function SearchAccessData_ISBN(ByVal in_ISBN10 As String _
                                            , ByVal in_ISBN13 As String) As Boolean
        '------------------------------------------------------------------------------------------------------------
        Dim sno As Integer
        Dim acname As String
        Dim noyear As String


        ' If both ISBNs are empty, False is returned without opening any file.
        If in_ISBN10.Length <= 0 And in_ISBN13.Length <= 0 Then
            SearchAccessData_ISBN = False
        Else
            ' Searches the per-year files from the current year down to the loop's fixed lower
            ' bound. It stops at the first file holding a match, so the newest file wins.
            For sno = Today.Year To 2008 Step -1
                If sno > 2008 Then
                    noyear = "_" & sno.ToString
                Else
                    noyear = ""
                End If
                ' For every year above the lower bound, "_" plus the year is inserted between
                ' AcName1b and AcName1c; the oldest file's name has no year part.
                acname = SystemVarStruct.AccessDbPath & SystemVarStruct.AcName1b & noyear & SystemVarStruct.AcName1c
                If SearchAccessData_ISBN_2(acname, in_ISBN10, in_ISBN13) Then
                    Return True
                End If
            Next

            Return False
        End If
    End Function
    '---------------------------------------------------------------------------------------------
    Public Function SearchAccessData_ISBN_2(ByRef AcName As String _
                                            , ByVal in_ISBN10 As String _
                                            , ByVal in_ISBN13 As String) As Boolean
        '------------------------------------------------------------------------------------------------------------
        Dim wher As String

        ' Builds the WHERE text on tg010a from whichever ISBNs are present, joining two with OR.
        ' Single quotes are doubled so each value stays inside its literal.
        wher = ""
        If in_ISBN10.Length > 0 And in_ISBN13.Length > 0 Then
            wher = wher & " tg010a='" & Replace(in_ISBN10, "'", "''") & "' OR tg010a='" & Replace(in_ISBN13, "'", "''") & "'"
        Else
            If in_ISBN10.Length > 0 Then
                wher = wher & " tg010a='" & Replace(in_ISBN10, "'", "''") & "'"
            Else
                ' Also reached when both ISBNs are empty, which gives tg010a='';
                ' SearchAccessData_ISBN never calls this in that case.
                wher = wher & " tg010a='" & Replace(in_ISBN13, "'", "''") & "'"
            End If
        End If

        Return SearchAccessData_ISBN_3(AcName, wher)

    End Function
    '---------------------------------------------------------------------------------------------
    Public Function SearchAccessData_ISBN_3(ByRef AcName As String _
                                            , ByVal whr As String) As Boolean
        '------------------------------------------------------------------------------------------------------------

        Dim OleCn As New System.Data.OleDb.OleDbConnection
        ' Runs a bookm15 query with the given WHERE text against one file and copies the first
        ' matching row into SearchAccessData. Returns False for empty WHERE text, a missing file
        ' or no match, and in those cases SearchAccessData keeps its earlier values.
        Dim OleCmd As System.Data.OleDb.OleDbCommand
        Dim SQL_Str As String

        SearchAccessData_ISBN_3 = False

        If whr.Length <= 0 Then
            Return False

        Else

            If IO.File.Exists(AcName) Then

                ' The connection string is AcName1a, then the file path, then AcName1d, all from
                ' SystemVarStruct.
                OleCn = New System.Data.OleDb.OleDbConnection(SystemVarStruct.AcName1a & AcName & SystemVarStruct.AcName1d)
                OleCn.Open()

                ' The columns are read by position below, so adding or reordering a column here
                ' needs the same change in the mapping.
                SQL_Str = "SELECT tg001,tg010a,tg251a,tg251b,tg251d,tg251f,tg270b,tg270d,tg271b" _
                        & ",tg275a,tg275b" _
                        & ",tg281a,tg281s,tg281t" _
                        & ",tg350a" _
                        & ",tg360c" _
                        & ",tg377a" _
                        & ",tg377b" _
                        & ",tg551a,tg551b" _
                        & ",tg581a,tg581s,tg581t" _
                        & ",tg650a,tg650b" _
                        & ",tg677a" _
                        & ",tg770a,tg771a" _
                        & ",tg561a" _
                        & ",tg751a,tg751b " _
                        & " FROM bookm15" _
                        & " WHERE " & whr

                OleCmd = New System.Data.OleDb.OleDbCommand(SQL_Str, OleCn)
                Dim j15Read As System.Data.OleDb.OleDbDataReader
                j15Read = OleCmd.ExecuteReader()

                ' Only the first row is used, and each DBNull becomes an empty string.
                If j15Read.Read Then
                    If IsDBNull(j15Read.GetValue(0)) Then
                        SearchAccessData.ksno = ""
                    Else
                        SearchAccessData.ksno = j15Read.GetString(0)
                    End If
                    If IsDBNull(j15Read.GetValue(1)) Then
                        SearchAccessData.isbn = ""
                    Else
                        SearchAccessData.isbn = j15Read.GetString(1)
                    End If
                    If IsDBNull(j15Read.GetValue(2)) Then
                        SearchAccessData.bname = ""
                    Else
                        SearchAccessData.bname = j15Read.GetString(2)
                    End If
                    If IsDBNull(j15Read.GetValue(3)) Then
                        SearchAccessData.fname = ""
                    Else
                        SearchAccessData.fname = j15Read.GetString(3)
                    End If
                    If IsDBNull(j15Read.GetValue(4)) Then
                        SearchAccessData.kanji = ""
                    Else
                        SearchAccessData.kanji = j15Read.GetString(4)
                    End If
                    If IsDBNull(j15Read.GetValue(5)) Then
                        SearchAccessData.wrtr_mlt = ""
                    Else
                        SearchAccessData.wrtr_mlt = j15Read.GetString(5)
                    End If
                    If IsDBNull(j15Read.GetValue(6)) Then
                        SearchAccessData.pname = ""
                    Else
                        SearchAccessData.pname = j15Read.GetString(6)
                    End If
                    If IsDBNull(j15Read.GetValue(7)) Then
                        SearchAccessData.pdate = ""
                    Else
                        SearchAccessData.pdate = j15Read.GetString(7)
                    End If
                    If IsDBNull(j15Read.GetValue(8)) Then
                        SearchAccessData.sname = ""
                    Else
                        SearchAccessData.sname = j15Read.GetString(8)
                    End If
                    If IsDBNull(j15Read.GetValue(9)) Then
                        SearchAccessData.page_w = ""
                    Else
                        SearchAccessData.page_w = j15Read.GetString(9)
                    End If
                    If IsDBNull(j15Read.GetValue(10)) Then
                        SearchAccessData.size_w = ""
                    Else
                        SearchAccessData.size_w = j15Read.GetString(10)
                    End If
                    If IsDBNull(j15Read.GetValue(11)) Then
                        SearchAccessData.nname = ""
                    Else
                        SearchAccessData.nname = j15Read.GetString(11)
                    End If
                    If IsDBNull(j15Read.GetValue(12)) Then
                        SearchAccessData.nname2 = ""
                    Else
                        SearchAccessData.nname2 = j15Read.GetString(12)
                    End If
                    If IsDBNull(j15Read.GetValue(13)) Then
                        SearchAccessData.nname3 = ""
                    Else
                        SearchAccessData.nname3 = j15Read.GetString(13)
                    End If
                    If IsDBNull(j15Read.GetValue(14)) Then
                        SearchAccessData.note = ""
                    Else
                        SearchAccessData.note = j15Read.GetString(14)
                    End If
                    If IsDBNull(j15Read.GetValue(15)) Then
                        SearchAccessData.price = ""
                    Else
                        SearchAccessData.price = j15Read.GetString(15)
                    End If
                    If IsDBNull(j15Read.GetValue(16)) Then
                        SearchAccessData.cnote = ""
                    Else
                        SearchAccessData.cnote = j15Read.GetString(16)
                    End If
                    If IsDBNull(j15Read.GetValue(17)) Then
                        SearchAccessData.cnotey = ""
                    Else
                        SearchAccessData.cnotey = j15Read.GetString(17)
                    End If
                    If IsDBNull(j15Read.GetValue(18)) Then
                        SearchAccessData.bnamey = ""
                    Else
                        SearchAccessData.bnamey = j15Read.GetString(18)
                    End If
                    If IsDBNull(j15Read.GetValue(19)) Then
                        SearchAccessData.bnamey2 = ""
                    Else
                        SearchAccessData.bnamey2 = j15Read.GetString(19)
                    End If
                    If IsDBNull(j15Read.GetValue(20)) Then
                        SearchAccessData.nnamey = ""
                    Else
                        SearchAccessData.nnamey = j15Read.GetString(20)
                    End If
                    If IsDBNull(j15Read.GetValue(21)) Then
                        SearchAccessData.nnamey2 = ""
                    Else
                        SearchAccessData.nnamey2 = j15Read.GetString(21)
                    End If
                    If IsDBNull(j15Read.GetValue(22)) Then
                        SearchAccessData.nnamey3 = ""
                    Else
                        SearchAccessData.nnamey3 = j15Read.GetString(22)
                    End If
                    If IsDBNull(j15Read.GetValue(23)) Then
                        SearchAccessData.j23_keywordy = ""
                    Else
                        SearchAccessData.j23_keywordy = j15Read.GetString(23)
                    End If
                    If IsDBNull(j15Read.GetValue(24)) Then
                        SearchAccessData.j23_keyword = ""
                    Else
                        SearchAccessData.j23_keyword = j15Read.GetString(24)
                    End If
                    If IsDBNull(j15Read.GetValue(25)) Then
                        SearchAccessData.ndc = ""
                    Else
                        SearchAccessData.ndc = j15Read.GetString(25)
                    End If

                    If IsDBNull(j15Read.GetValue(26)) Then
                        SearchAccessData.pnamey = ""
                    Else
                        SearchAccessData.pnamey = j15Read.GetString(26)
                    End If

                    If IsDBNull(j15Read.GetValue(27)) Then
                        SearchAccessData.snamey = ""
                    Else
                        SearchAccessData.snamey = j15Read.GetString(27)
                    End If

                    If IsDBNull(j15Read.GetValue(28)) Then
                        SearchAccessData.fnamey = ""
                    Else
                        SearchAccessData.fnamey = j15Read.GetString(28)
                    End If

                    If IsDBNull(j15Read.GetValue(29)) Then
                        SearchAccessData.wrtr2y_mlt = ""
                    Else
                        SearchAccessData.wrtr2y_mlt = j15Read.GetString(29)
                    End If
                    If IsDBNull(j15Read.GetValue(30)) Then
                        SearchAccessData.wrtr2_mlt = ""
                    Else
                        SearchAccessData.wrtr2_mlt = j15Read.GetString(30)
                    End If

                    SearchAccessData_ISBN_3 = True
                End If
                ' The connection is opened and closed only on the path where the file exists.
                OleCn.Close()
                OleCn.Dispose()

            End If
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Structure SearchAccessDataStruct
        ''' <summary>
        ''' Holds one record read by SearchAccessData_ISBN_3, all as text, with fields in the same
        ''' order as the SELECT columns.
        ''' </summary>
        Dim ksno As String
        Dim isbn As String
        Dim bname As String
        Dim fname As String
        Dim kanji As String
        Dim wrtr_mlt As String
        Dim pname As String
        Dim pdate As String
        Dim sname As String
        Dim page_w As String
        Dim size_w As String
        Dim nname As String
        Dim nname2 As String
        Dim nname3 As String
        Dim note As String
        Dim price As String
        Dim cnote As String
        Dim cnotey As String
        Dim bnamey As String
        Dim bnamey2 As String
        Dim nnamey As String
        Dim nnamey2 As String
        Dim nnamey3 As String
        Dim j23_keywordy As String
        Dim j23_keyword As String
        Dim ndc As String
        Dim pnamey As String
        Dim snamey As String
        Dim fnamey As String
        Dim wrtr2y_mlt As String
        Dim wrtr2_mlt As String
    End Structure

    ''' <summary>
    ''' Module-wide holder filled by the SearchAccessData_* lookups; its contents describe the
    ''' matching record only after one of them returns True.
    ''' </summary>
    Public SearchAccessData As SearchAccessDataStruct
    '-----------------------------------------------------------------------------------------------------
    Public Function SearchAccessData_KSNO(ByVal in_KSNO As String) As Boolean
        '------------------------------------------------------------------------------------------------------------
        Dim sno As Integer
        ' Same per-year file search as SearchAccessData_ISBN, keyed on the catalogue number in
        ' tg001. An empty number returns False.
        Dim acname As String
        Dim noyear As String

        If in_KSNO.Length <= 0 Then
            SearchAccessData_KSNO = False
        Else

            For sno = Today.Year To 2008 Step -1
                If sno > 2008 Then
                    noyear = "_" & sno.ToString
                Else
                    noyear = ""
                End If
                acname = SystemVarStruct.AccessDbPath & SystemVarStruct.AcName1b & noyear & SystemVarStruct.AcName1c
                If SearchAccessData_KSNO_2(acname, in_KSNO) Then
                    Return True
                End If
            Next

            Return False
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------
    Public Function SearchAccessData_KSNO_2(ByRef AcName As String, ByVal in_KSNO As String) As Boolean
        '------------------------------------------------------------------------------------------------------------
        Dim wher As String

        ' Wraps the number in a quoted tg001 condition with single quotes doubled, then reuses
        ' SearchAccessData_ISBN_3 for the query.
        If in_KSNO.Length <= 0 Then
            SearchAccessData_KSNO_2 = False
        Else
            wher = ""
            wher = wher & " tg001='" & Replace(in_KSNO, "'", "''") & "'"

            Return SearchAccessData_ISBN_3(AcName, wher)

        End If

    End Function
    ''' <summary>
    ''' When True, SearchIMarcData_ISBN reads the saved reply file instead of calling the MARC
    ''' service; SearchIMarcData_KSNO does not check this flag.
    ''' </summary>
    Private debug_internet1 As Boolean = False
End Module

' Turns the already-split columns of one input line into per-line arrays, and converts KSNO values
' into stored codes. DataConv_Go uses the first two columns to sort a line into one of four kinds:
' a comment or control line, a 35-column main record, a tagged sub-row, or a numbered history row.
' Tagged sub-rows include keyword, removal, loss, location and similar rows, and they attach to
' the most recent main row through the shared index last_l, so lines must arrive in file order.
' For line l it fills d_ arrays with display text, v_ arrays with converted values and c_ counters
' with errors (c_LineNo(l) being the line total), and records the row kind in c_type(l). The
' DtCnvChck_KSNO_1 to _4 variants route a value by its GetType_KSNO category to one of several
' converters, and Check_m30_code_Ok and Check_m22_code_Ok look codes up on the caller's open
' connection.
Partial Public Class Sys300_02
    Inherits UserControl

    ''' <summary>
    ''' Builds v from the characters at position 13 onward of in_str and can then check it against
    ''' stored data; d always gets in_str unchanged for display. Success needs exactly eight digits
    ''' there, giving "ZZ" followed by SystemVarStruct.m13_code and those digits. For example, a
    ''' 20-character in_str whose characters 13 to 20 are 00001234 yields "ZZ" &amp; m13_code &amp;
    ''' "00001234". A 19-character one leaves seven digits, clears v and returns False.
    ''' </summary>
    Private Function DtCnvChck_KSNO_ZZ8(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , v_j23_bname As String _
                                                       , CheckKSNO As Integer) As Boolean


        Dim w_m19_code As String


        d = in_str
        ' Mid is 1-based, so this keeps everything from the 13th character; an in_str of 12
        ' characters or fewer gives an empty tail, which passes the digit test below but fails the
        ' length test.
        w_m19_code = Mid(in_str, 13)

        ' Stripping every ASCII 0 to 9 leaves nothing only when the tail is all such digits (or
        ' empty); a letter, space or full-width digit takes the Else branch.
        If System.Text.RegularExpressions.Regex.Replace(w_m19_code, "[0-9]", "").Length = 0 Then
            If w_m19_code.Length = 8 Then
                v = "ZZ" + SystemVarStruct.m13_code + w_m19_code
            Else
                v = ""
                Return False
            End If
        Else
            v = ""
            Return False
        End If

        ' CheckKSNO selects the lookup. Mode 1 rejects a value IsUsedKSNO reports as used, and
        ' mode 2 passes the title to IsUsedKSNO_OtherName, so the outcome depends on that title.
        ' Mode 3 or any other number skips the database. Each rejection clears v, so callers never
        ' receive a refused code.
        Select Case CheckKSNO
            Case 1
                If IsUsedKSNO(SQL_Con, v) Then
                    v = ""
                    Return False
                End If
            Case 2
                If IsUsedKSNO_OtherName(SQL_Con, v, v_j23_bname) Then
                    v = ""
                    Return False
                End If
            Case 3
            Case Else
        End Select

        ' Reaching here means v holds the ZZ form and, for modes 1 and 2, passed its lookup.
        Return True
    End Function

    ''' <summary>
    ''' Sets v to empty and reports success without looking at in_str or the connection, so a
    ''' category routed here is accepted with no converted value; d keeps what the caller set.
    ''' </summary>
    Private Function DtCnvChck_KSNO_NXA(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , CheckKSNO As Integer) As Boolean


        v = ""
        Return True
    End Function

    ''' <summary>
    ''' Same behaviour as DtCnvChck_KSNO_NXA: the result is True with an empty v whatever the input,
    ''' so callers routing here accept the line without a code.
    ''' </summary>
    Private Function DtCnvChck_KSNO_ZZA(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , CheckKSNO As Integer) As Boolean


        v = ""
        Return True
    End Function

    ''' <summary>
    ''' 図書番号(NN:9で変換）
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="in_str"></param>
    ''' <param name="d"></param>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DtCnvChck_KSNO_1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , v_j23_bname As String _
                                                       , CheckKSNO As Integer) As Boolean


        ' d is set before dispatch so the raw input is still shown when the category is 0 or
        ' unknown and no converter runs.
        d = in_str

        ' GetType_KSNO yields categories 0 to 3 here. Category 0 fails with v cleared, 1 goes to
        ' DtCnvChck_KSNO_NN_, and both 2 and 3 use the eight-digit ZZ builder. Any other number
        ' returns False but leaves v as the caller passed it.
        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return False
            Case 1
                Return DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 2
                Return DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO)
            Case 3
                Return DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO)
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' 図書番号(ZZA:9で変換）
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="in_str"></param>
    ''' <param name="d"></param>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DtCnvChck_KSNO_2(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , v_j23_bname As String _
                                                       , CheckKSNO As Integer) As Boolean


        d = in_str

        ' Unlike the other variants, category 0 is accepted here. Categories 0, 2 and 3 all go to
        ' DtCnvChck_KSNO_ZZA, which returns True with an empty v, so only category 1 produces a
        ' converted value.
        Select Case GetType_KSNO(in_str)
            Case 0
                Return DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 1
                Return DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 2
                Return DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 3
                Return DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' 図書番号(NX:0は通し番号）
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="in_str"></param>
    ''' <param name="d"></param>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DtCnvChck_KSNO_3(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , v_j23_bname As String _
                                                       , CheckKSNO As Integer) As Boolean


        d = in_str

        ' Categories 2 and 3 diverge in this variant: 2 goes to DtCnvChck_KSNO_NX8 together with
        ' the title, while 3 uses the eight-digit ZZ builder. As in the others, 0 fails with v
        ' cleared and 1 goes to DtCnvChck_KSNO_NN_.
        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return False
            Case 1
                Return DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 2
                Return DtCnvChck_KSNO_NX8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO)
            Case 3
                Return DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO)
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' 図書番号(NX：0は通し番号）
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="in_str"></param>
    ''' <param name="d"></param>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DtCnvChck_KSNO_4(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                       , ByRef in_str As String _
                                                       , ByRef d As String _
                                                       , ByRef v As String _
                                                       , v_m30_code As String _
                                                       , v_j23_bname As String _
                                                       , CheckKSNO As Integer) As Boolean


        d = in_str

        ' Only category 1 yields a converted value here; 2 and 3 go to the NXA and ZZA routines,
        ' which accept with an empty v, and 0 fails with v cleared.
        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return False
            Case 1
                Return DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 2
                Return DtCnvChck_KSNO_NXA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case 3
                Return DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO)
            Case Else
                Return False
        End Select

    End Function


    ''' <summary>
    ''' 文字変換データ読み込み
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    ''' <param name="l"></param>
    ''' <param name="Field"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DataConv_Go(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                            , l As Integer _
                                            , ByRef Field() As String _
                                            , ByVal InsMode As Boolean) As Boolean

        ' Converts line l and returns True when it can be taken as it is. It returns False for a
        ' main or history row with errors, or for a tag it does not recognise. Keyword rows return
        ' True even after counting length errors, so callers must read c_LineNo(l) rather than
        ' rely on the result alone. Sub-rows find their parent through the class field last_l,
        ' which is set only when a main row is processed.
        Dim w_reg As System.Text.RegularExpressions.Match
        Dim field_n As Integer


        ' Starts at -1 because each column read below first increments it, so the first data
        ' column is Field(0).
        field_n = -1

        '変数クリア
        DataConv_Go_Clear1(l)

        '項目数の調整
        If UBound(Field) < 34 Then ReDim Preserve Field(34)


        ' The ReDim above guarantees indices 0 to 34, exactly the 35 columns a main row reads, so
        ' a short line leaves trailing fields as Nothing instead of failing on the index. Field is
        ' ByRef, so the caller's array grows as well.
        d_LineNo(l) = l.ToString

        '1行のみのデータ（コメント、制御行）
        c_type(l + 1) = 0
        ' c_type(l + 1) has just been reset to 0, the value comment rows use. These two tests turn
        ' a missing first column, or an empty first column with nothing after it, into ";" so that
        ' a blank line is handled as a comment.
        If Field(0) Is Nothing Then Field(0) = ";"
        If (Field(0).Length = 0) And (Field(1) Is Nothing) Then Field(0) = ";"
        ' An empty first column followed by more columns skips this block and is handled below as
        ' a tagged sub-row or history row keyed by Field(1).
        If Field(0) > "" Then
            If Mid$(Field(0), 1, 1) = ";" Then
                ' A leading semicolon marks a comment or control line. Its whole text is kept in
                ' d_m30_code(l) for display, and lines equal to the suppression texts untick the
                ' matching check boxes. The default lines store Field(1) (and, for the location
                ' default, also Field(2)) as fallback names. Such a line never counts errors and
                ' returns True.
                c_type(l) = 0
                d_m30_code(l) = Field(0)
                If Field(0) = ";抑制：未知の場所" Then cb_m05_code_Check.Checked = False
                If Field(0) = ";抑制：未知の受入先" Then cb_m04_code_Check.Checked = False
                If Field(0) = ";抑制：未知の財源" Then cb_m03_code_Check.Checked = False
                If Field(0) = ";抑制：蔵書番号重複チェック" Then cb_m30_code_Check.Checked = False
                If Field(0) = ";抑制：未知の除籍事由" Then cb_m06_code_Check.Checked = False
                If Field(0) = ";デフォルト場所" Then
                    If Field(1) Is Nothing = False Then m05_name_default = Field(1)
                    If Field(2) Is Nothing = False Then m31_name_default = Field(2)
                End If
                If Field(0) = ";デフォルト受入先" Then If Field(1) Is Nothing = False Then m04_name_default = Field(1)
                If Field(0) = ";デフォルト受入先" Then If Field(1) Is Nothing = False Then m03_name_default = Field(1)

                Return True

            Else
                ' Main record row. last_l and last_m30_code are cleared first so the row never
                ' inherits the previous record's values; both are set again at the end of this
                ' block.
                c_type(l) = 1

                last_m30_code = ""
                last_l = -1

                'レシート日付 m32_lenddayから読み替えた	
                field_n = field_n + 1
                ' Columns are consumed in a fixed order, Field(0) for the receive day through
                ' Field(34) for the m31 code. Each check gets the raw field plus this line's d_,
                ' v_ and c_ slots, and c_LineNo(l) is what the test at the end reads. Inserting a
                ' column means shifting every later position and raising the ReDim bound.
                DataConvCheck_receiveday(c_LineNo(l) _
                            , c_m30_receiveday(l) _
                            , Field(field_n), d_m30_receiveday(l), v_m30_receiveday(l))

                '分類
                field_n = field_n + 1
                DataConvCheck_m15_code(c_LineNo(l) _
                            , c_j23_m15_code(l) _
                            , Field(field_n), d_j23_m15_code(l), v_j23_m15_code(l))

                '蔵書番号
                field_n = field_n + 1
                ' Apart from the KSNO check, this is the only column check given the connection.
                ' v_m30_code(l) produced here is reused by the KSNO check and copied to
                ' last_m30_code.
                DataConvCheck_m30_code(SQL_Con _
                            , c_LineNo(l) _
                            , c_m30_code(l) _
                            , Field(field_n), d_m30_code(l), v_m30_code(l))

                '書名（タイトル）
                field_n = field_n + 1
                ' The final number passed to DataConvCheck_nameZ differs by column: 180 for
                ' titles, names, notes and keywords, 45 for the volume, and 10 for the two MARC
                ' columns. Series names get 90, the free-form date, price, size and page columns
                ' 48, the cnote pair 280 and the reserve pair 190.
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_bname(l) _
                            , Field(field_n) _
                            , d_j23_bname(l) _
                            , v_j23_bname(l) _
                            , 180)

                '書名（タイトル）よみ
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_bnamey(l) _
                            , Field(field_n) _
                            , d_j23_bnamey(l) _
                            , v_j23_bnamey(l) _
                            , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_fname(l) _
                            , Field(field_n) _
                            , d_j23_fname(l) _
                            , v_j23_fname(l) _
                            , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_nname(l) _
                            , Field(field_n) _
                            , d_j23_nname(l) _
                            , v_j23_nname(l) _
                            , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_nnamey(l) _
                            , Field(field_n) _
                            , d_j23_nnamey(l) _
                            , v_j23_nnamey(l) _
                            , 180)

                '巻号
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_volume(l) _
                            , Field(field_n) _
                            , d_j23_volume(l) _
                            , v_j23_volume(l) _
                            , 45)

                field_n = field_n + 1
                ' NDC column, Field(9), with its own checker and no size argument.
                DataConvCheck_NDC(c_LineNo(l) _
                            , c_j23_ndc(l) _
                            , Field(field_n) _
                            , d_j23_ndc(l) _
                            , v_j23_ndc(l))

                'ＭＡＲＣ
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_m30_libmarc(l) _
                            , Field(field_n) _
                            , d_m30_libmarc(l) _
                            , v_m30_libmarc(l) _
                            , 10)
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_m30_volmarc(l) _
                            , Field(field_n) _
                            , d_m30_volmarc(l) _
                            , v_m30_volmarc(l) _
                            , 10)

                'ISBN
                field_n = field_n + 1
                ' One input column feeds both the 13-digit and the 10-digit ISBN slots of this
                ' line.
                DataConvCheck_ISBN(c_LineNo(l) _
                            , c_j23_isbn13(l) _
                            , Field(field_n) _
                            , d_j23_isbn13(l) _
                            , v_j23_isbn13(l) _
                            , v_j23_isbn10(l))

                '著者名
                field_n = field_n + 1
                ' The author check depends on the state of cb_m36_code_Check at the time of the
                ' call, and it shares the WiterTermChar argument with the reading column that
                ' follows.
                DataConvCheck_writerK(c_LineNo(l) _
                            , c_m24_m25_name(l) _
                            , Field(field_n) _
                            , d_m24_m25_name(l) _
                            , v_m24_m25_name(l) _
                            , cb_m36_code_Check.Checked _
                            , WiterTermChar)

                field_n = field_n + 1
                DataConvCheck_writerY(c_LineNo(l) _
                            , c_m24_m25_namey(l) _
                            , Field(field_n) _
                            , d_m24_m25_namey(l) _
                            , v_m24_m25_namey(l) _
                            , WiterTermChar)

                'シリーズ名（叢書名）
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_pname(l) _
                            , Field(field_n) _
                            , d_j23_pname(l) _
                            , v_j23_pname(l) _
                            , 90)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_pnamey(l) _
                            , Field(field_n) _
                            , d_j23_pnamey(l) _
                            , v_j23_pnamey(l) _
                            , 90)


                field_n = field_n + 1
                ' Location column, Field(17); its converted value v_m30_m05_code(l) is handed to
                ' the m31 check at Field(34), so it must stay ahead of it.
                DataConvCheck_m05_code(c_LineNo(l) _
                            , c_m30_m05_code(l) _
                            , Field(field_n), d_m30_m05_code(l), v_m30_m05_code(l))

                field_n = field_n + 1
                DataConvCheck_m04_code(c_LineNo(l) _
                            , c_m30_m04_code(l) _
                            , Field(field_n), d_m30_m04_code(l), v_m30_m04_code(l))

                field_n = field_n + 1
                DataConvCheck_m03_code(c_LineNo(l) _
                            , c_m30_m03_code(l) _
                            , Field(field_n) _
                            , d_m30_m03_code(l) _
                            , v_m30_m03_code(l))

                '発行年月日（先頭位置でなんでも）
                field_n = field_n + 1
                ' Date, price, size and page are taken as free text with the same size argument;
                ' nothing here parses them.
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_pdate(l) _
                            , Field(field_n) _
                            , d_j23_pdate(l) _
                            , v_j23_pdate(l) _
                            , 48)
                '価格（先頭位置でなんでも）
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_price(l) _
                            , Field(field_n) _
                            , d_j23_price(l) _
                            , v_j23_price(l) _
                            , 48)
                'サイズ（先頭位置でなんでも）
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_size(l) _
                            , Field(field_n) _
                            , d_j23_size(l) _
                            , v_j23_size(l) _
                            , 48)
                'ページ数（先頭位置でなんでも）
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_page(l) _
                            , Field(field_n) _
                            , d_j23_page(l) _
                            , v_j23_page(l) _
                            , 48)

                field_n = field_n + 1
                ' Field(24) is checked together with v_m30_code(l) and v_j23_bname(l), so it
                ' relies on the code and title columns, Field(2) and Field(3), having been
                ' converted earlier in this same call.
                DataConvCheck_KSNO(SQL_Con _
                         , c_LineNo(l) _
                         , c_j23_ksno_code(l) _
                         , Field(field_n) _
                         , d_j23_ksno_code(l) _
                         , v_j23_ksno_code(l) _
                         , v_m30_code(l) _
                         , v_j23_bname(l))


                '貸出停止
                field_n = field_n + 1
                DataConvCheck_m30_stopflg(c_LineNo(l) _
                            , c_m30_stopflg(l) _
                            , Field(field_n) _
                            , d_m30_stopflg(l) _
                            , v_m30_stopflg(l))


                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                            , c_j23_note(l) _
                            , Field(field_n) _
                            , d_j23_note(l) _
                            , v_j23_note(l) _
                            , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                , c_j23_fnamey(l) _
                            , Field(field_n) _
                            , d_j23_fnamey(l) _
                            , v_j23_fnamey(l) _
                            , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_j23_cnote(l) _
                                    , Field(field_n) _
                                    , d_j23_cnote(l) _
                                    , v_j23_cnote(l) _
                                    , 280)
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_j23_cnotey(l) _
                                    , Field(field_n) _
                                    , d_j23_cnotey(l) _
                                    , v_j23_cnotey(l) _
                                    , 280)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_j23_keyword(l) _
                                    , Field(field_n) _
                                    , d_j23_keyword(l) _
                                    , v_j23_keyword(l) _
                                    , 180)
                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_j23_keywordy(l) _
                                    , Field(field_n) _
                                    , d_j23_keywordy(l) _
                                    , v_j23_keywordy(l) _
                                    , 180)

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_reserve1(l) _
                                    , Field(field_n) _
                                    , d_reserve1(l) _
                                    , v_reserve1(l) _
                                    , 190)
                ' Reserve1_res_n is a class-level running count of main rows whose first reserve
                ' column converted to a non-empty value; this method never resets it.
                If v_reserve1(l).Length > 0 Then Reserve1_res_n = Reserve1_res_n + 1

                field_n = field_n + 1
                DataConvCheck_nameZ(c_LineNo(l) _
                                    , c_reserve2(l) _
                                    , Field(field_n) _
                                    , d_reserve2(l) _
                                    , v_reserve2(l) _
                                    , 190)

                field_n = field_n + 1
                ' The m31 check receives this row's converted location code, so its result depends
                ' on Field(17) as well as Field(34).
                DataConvCheck_m31_code(c_LineNo(l) _
                                    , c_m30_m31_code(l) _
                                    , Field(field_n), d_m30_m31_code(l), v_m30_m31_code(l) _
                                    , v_m30_m05_code(l))

                'メイン行
                last_l = l
                ' last_l now points at this row even if it has errors, so following sub-rows still
                ' attach to it. last_m30_code is set only for an error-free row.
                If c_LineNo(l) > 0 Then
                    Return False
                Else
                    '直後にデータがある時だけセットする
                    last_m30_code = v_m30_code(l)
                    Return True
                End If
            End If

        End If

        ' Reached only when Field(0) is empty. Field(1) cannot be Nothing here, because an empty
        ' Field(0) without Field(1) became a comment line. Tags are compared ignoring case. The
        ' tags in this block need a preceding main row; each one puts the parent's display code in
        ' parentheses into d_m30_code(l), so the preview lists the row under that record.
        If last_l >= 0 Then

            If String.Compare(Field(1), "m20_keyword", True) = 0 Then

                'keyword行
                c_type(l) = 2
                c_type(l + 1) = 0

                ' Field(2) is the keyword and Field(3) its reading, both converted to full width
                ' and shown in the nname and cnote display columns.
                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                d_j23_nname(l) = v_m20_name(l)
                v_m20_namey(l) = CvIMEv1.StrToZenkaku(Field(3))
                d_j23_cnote(l) = v_m20_namey(l)

                ' Search keys come from the full-width text through CnvSrchKeyL with 95, then each
                ' of the four values is held to 90 characters. A longer value is blanked and
                ' counted against the line and the column it is shown in. For example, a
                ' 91-character keyword empties v_m20_name(l) and adds one to c_LineNo(l) and
                ' c_j23_nname(l). If its key also exceeds 90, a second count is added.
                v_m20_namekey(l) = CvIMEv1.CnvSrchKeyL(v_m20_name(l), 95)
                v_m20_nameykey(l) = CvIMEv1.CnvSrchKeyL(v_m20_namey(l), 95)

                If v_m20_name(l).Length > 90 Then v_m20_name(l) = "" : c_LineNo(l) += 1 : c_j23_nname(l) += 1
                If v_m20_namey(l).Length > 90 Then v_m20_namey(l) = "" : c_LineNo(l) += 1 : c_j23_cnote(l) += 1

                If v_m20_namekey(l).Length > 90 Then v_m20_namekey(l) = "" : c_LineNo(l) += 1 : c_j23_nname(l) += 1
                If v_m20_nameykey(l).Length > 90 Then v_m20_nameykey(l) = "" : c_LineNo(l) += 1 : c_j23_cnote(l) += 1

                ' A fixed label in the title column tells the row type in the preview, while the
                ' code column repeats the parent's code in parentheses.
                d_j23_bname(l) = "  （キーワード）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True


            ElseIf String.Compare(Field(1), "m30_remove", True) = 0 Then

                ' Rows tagged m30_remove, m30_removeday, m30_lossflg, m30_lossday, m30_stopflg,
                ' m30_unknownflg and m30_unknownday get c_type 3 to 7, 11 and 12. Each keeps only
                ' Field(2), converted to full width, in v_m20_name(l) and borrows the parent's
                ' code. No error is counted for them here.
                c_type(l) = 3

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （除籍）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_removeday", True) = 0 Then

                c_type(l) = 4

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （除籍日）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_lossflg", True) = 0 Then

                c_type(l) = 5

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （紛失）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_lossday", True) = 0 Then

                c_type(l) = 6

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （紛失日）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_stopflg", True) = 0 Then

                c_type(l) = 7

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （禁帯出）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_unknownflg", True) = 0 Then

                c_type(l) = 11

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （不明）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_unknownday", True) = 0 Then

                c_type(l) = 12

                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))

                d_j23_bname(l) = "  （不明日）"

                d_m30_code(l) = "(" & d_m30_code(last_l) & ")"

                Return True

            ElseIf String.Compare(Field(1), "m30_除籍事由", True) = 0 Then

                '除籍事由
                'Field(2) = m30_code
                'Field(3) = j23_nname
                'Field(4) = j23_cnote

                c_type(l) = 20

                ' The layout depends on whether Field(4) is Nothing, which includes a column
                ' padded by the ReDim. With columns empty, tag, A, B, A becomes the name, B the
                ' note and the code comes from d_m30_code(last_l). Adding a third value C makes A
                ' an explicit code (converted to half width), B the name and C the note.
                If Field(4) Is Nothing Then
                    'Field(2) = j23_nname,	Field(3) = j23_cnote
                    v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_nname(l) = v_j23_nname(l)
                    v_j23_cnote(l) = CvIMEv1.StrToZenkaku(Field(3))
                    d_j23_cnote(l) = v_j23_cnote(l)

                    v_m30_code(l) = d_m30_code(last_l)

                Else
                    'Field(2) = m30_code
                    'Field(3) = j23_nname
                    'Field(4) = j23_cnote
                    v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(3))
                    d_j23_nname(l) = v_j23_nname(l)
                    v_j23_cnote(l) = CvIMEv1.StrToZenkaku(Field(4))
                    d_j23_cnote(l) = v_j23_cnote(l)

                    v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))

                End If

                d_j23_bname(l) = "  （除籍事由）"

                ' The displayed code comes from v_m30_code(l), so it shows the explicit code when
                ' one was given.
                d_m30_code(l) = "(" & v_m30_code(l) & ")"

                Return True


            ElseIf String.Compare(Field(1), "m30_紛失", True) = 0 Then

                'Field(2) = m30_code
                'Field(3) = j23_nname

                c_type(l) = 21

                ' Two layouts keyed on Field(3): a single value is the name under the parent's
                ' code, and two values are code then name.
                If Field(3) Is Nothing Then
                    'Field(2) = j23_nname	
                    v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_nname(l) = v_j23_nname(l)

                    v_m30_code(l) = d_m30_code(last_l)

                Else
                    'Field(2) = m30_code
                    'Field(3) = j23_nname
                    v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(3))
                    d_j23_nname(l) = v_j23_nname(l)

                    v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))

                End If

                d_j23_bname(l) = "  （紛失）"

                d_m30_code(l) = "(" & v_m30_code(l) & ")"


                Return True
            End If

        End If

        ' The tags from here on are tested even when no main row has been seen; their forms that
        ' omit a code still read d_m30_code(last_l), so they need last_l set by an earlier main
        ' row. This tag follows the loss-row layout with c_type 22.
        If String.Compare(Field(1), "m30_不明", True) = 0 Then

            c_type(l) = 22

            If Field(3) Is Nothing Then
                'Field(2) = j23_nname	
                v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(2))
                d_j23_nname(l) = v_j23_nname(l)

                v_m30_code(l) = d_m30_code(last_l)

            Else
                'Field(2) = m30_code
                'Field(3) = j23_nname
                v_j23_nname(l) = CvIMEv1.StrToZenkaku(Field(3))
                d_j23_nname(l) = v_j23_nname(l)

                v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))

            End If

            d_j23_bname(l) = "  （不明）"

            d_m30_code(l) = "(" & v_m30_code(l) & ")"


            Return True

        ElseIf String.Compare(Field(1), "m30_襟帯出", True) = 0 Then

            ' Stop row, c_type 23: Field(2), if present, is the explicit code, otherwise the
            ' parent's code is used; no name is kept.
            c_type(l) = 23

            If Field(2) Is Nothing Then
                v_m30_code(l) = d_m30_code(last_l)
            Else
                v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))
            End If

            d_j23_bname(l) = "  （禁帯出）"

            d_m30_code(l) = "(" & v_m30_code(l) & ")"

            Return True

        ElseIf String.Compare(Field(1), "ksno_keyword", True) = 0 Then

            'Field(2) = ksno
            'Field(3) = keyword_name
            'Field(4) = keyword_namey
            'ksno_keyword
            c_type(l) = 8

            ' ksno_keyword row, c_type 8. It always takes its code from Field(2), converted to
            ' half width, and never from the parent, so it can appear without a main row. Field(3)
            ' and Field(4) are the keyword and its reading, with the same 90-character limits and
            ' error counting as the m20_keyword row.
            v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(3))
            d_j23_nname(l) = v_m20_name(l)
            v_m20_namey(l) = CvIMEv1.StrToZenkaku(Field(4))
            d_j23_cnote(l) = v_m20_namey(l)

            v_m20_namekey(l) = CvIMEv1.CnvSrchKeyL(v_m20_name(l), 95)
            v_m20_nameykey(l) = CvIMEv1.CnvSrchKeyL(v_m20_namey(l), 95)

            If v_m20_name(l).Length > 90 Then v_m20_name(l) = "" : c_LineNo(l) += 1 : c_j23_nname(l) += 1
            If v_m20_namey(l).Length > 90 Then v_m20_namey(l) = "" : c_LineNo(l) += 1 : c_j23_cnote(l) += 1

            If v_m20_namekey(l).Length > 90 Then v_m20_namekey(l) = "" : c_LineNo(l) += 1 : c_j23_nname(l) += 1
            If v_m20_nameykey(l).Length > 90 Then v_m20_nameykey(l) = "" : c_LineNo(l) += 1 : c_j23_cnote(l) += 1

            d_j23_bname(l) = "  （キーワード）"
            v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))
            d_m30_code(l) = "(" & CvIMEv1.StrToHankaku(Field(2)) & ")"

            Return True

        ElseIf String.Compare(Field(1), "m30_location", True) = 0 Then

            ' Location row, c_type 10, keyed on Field(4): two values are the m05 and m31 codes for
            ' the parent's record, and three are code, m05, m31. Both go through the same checks
            ' as a main row, m05 first because the m31 check takes the converted m05 code.
            c_type(l) = 10

            '蔵書番号  Field(2)
            'm05_code  Field(3)
            'm31_code  Field(4)

            'または

            '蔵書番号  なし
            'm05_code  Field(2)
            'm31_code  Field(3)
            If Field(4) Is Nothing Then
                'Field(2) = m05_code	
                'Field(3) = m31_code
                DataConvCheck_m05_code(c_LineNo(l) _
                                    , c_m30_m05_code(l) _
                                    , Field(2), d_m30_m05_code(l), v_m30_m05_code(l))
                DataConvCheck_m31_code(c_LineNo(l) _
                                    , c_m30_m31_code(l) _
                                    , Field(3), d_m30_m31_code(l), v_m30_m31_code(l) _
                                    , v_m30_m05_code(l))

                v_m30_code(l) = d_m30_code(last_l)
            Else
                'm30_code = Field(2)
                'm05_code = Field(3)
                'm31_code = Field(4)

                DataConvCheck_m05_code(c_LineNo(l) _
                                    , c_m30_m05_code(l) _
                                    , Field(3), d_m30_m05_code(l), v_m30_m05_code(l))
                DataConvCheck_m31_code(c_LineNo(l) _
                                    , c_m30_m31_code(l) _
                                    , Field(4), d_m30_m31_code(l), v_m30_m31_code(l) _
                                    , v_m30_m05_code(l))

                v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))
            End If

            d_j23_bname(l) = "  （排架場所）"

            d_m30_code(l) = "(" & v_m30_code(l) & ")"

            Return True

        Else

            ' Any other Field(1) is accepted only as a history row. After half-width conversion it
            ' must be one or more digits, optionally surrounded by whitespace: " 12 " matches, but
            ' "12a" or a parent-only tag seen before any main row does not.
            w_reg = System.Text.RegularExpressions.Regex.Match(CvIMEv1.StrToHankaku(Field(1)), "^\s*(?<num>\d+)\s*$")
            If w_reg.Success Then
                'ksno以外はデータあり

                c_type(l) = 9
                ' Columns 2 to 6 are placed in display slots of other meanings: the m30 code in
                ' d_j23_nname, the m22 code in d_j23_cnote, the lend day in d_m30_receiveday, the
                ' return value in d_m30_m04_code and the plan day in d_m30_m03_code.
                v_j23_bname(l) = CvIMEv1.StrToHankaku(Field(1))
                d_j23_bname(l) = "(履歴：" & CvIMEv1.StrToHankaku(Field(1)) & ")"

                d_j23_nname(l) = CvIMEv1.StrToHankaku(Field(2))
                d_j23_cnote(l) = CvIMEv1.StrToHankaku(Field(3))
                d_m30_receiveday(l) = CvIMEv1.StrToHankaku(Field(4))
                d_m30_m04_code(l) = CvIMEv1.StrToHankaku(Field(5))
                d_m30_m03_code(l) = CvIMEv1.StrToHankaku(Field(6))

                ' Each failed check adds one to the line total and to the counter of the slot the
                ' value is shown in. Only the m30 and m22 lookups use the connection.
                If Check_m30_code_Ok(SQL_Con, d_j23_nname(l)) = False Then c_LineNo(l) += 1 : c_j23_nname(l) += 1
                If Check_m22_code_Ok(SQL_Con, d_j23_cnote(l)) = False Then c_LineNo(l) += 1 : c_j23_cnote(l) += 1
                If Check_d01_lendday(d_m30_receiveday(l)) = False Then c_LineNo(l) += 1 : c_m30_receiveday(l) += 1
                If Check_d02_return(d_m30_m04_code(l)) = False Then c_LineNo(l) += 1 : c_m30_m04_code(l) += 1
                If Check_d01_planday(d_m30_m03_code(l)) = False Then c_LineNo(l) += 1 : c_m30_m03_code(l) += 1

                ' A history row fails if any one of its five checks did not pass.
                If c_LineNo(l) > 0 Then
                    Return False
                Else
                    Return True
                End If

            Else
                ' An unrecognised tag ends here as a single error for the line.
                c_LineNo(l) += 1
                Return False
            End If

        End If


    End Function

    ''' <summary>
    ''' Returns True only when the code consists solely of ASCII letters, digits, hyphens and
    ''' slashes and at least one m30_collection row has it. Any other character makes the stripped
    ''' copy differ, so the method returns False without a query: AB-12/3 is looked up, AB 12 is
    ''' not. An empty string passes the character test and is queried as it is.
    ''' </summary>
    Private Function Check_m30_code_Ok(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                     , w_m30_code As String) As Boolean

        Dim w_cmd As System.Data.SqlClient.SqlCommand
        Dim w_SQL As String
        Dim data_reader As System.Data.SqlClient.SqlDataReader
        Dim w_recs As Integer
        Dim w_m30_code2 As String


        w_recs = 0
        w_m30_code2 = System.Text.RegularExpressions.Regex.Replace(w_m30_code, "[^0-9A-Za-z\-\/]", "")


        If w_m30_code = w_m30_code2 Then   '一致

            w_SQL = "SELECT count(*) " _
                 & "FROM m30_collection " _
                 & "WHERE m30_code = @m30_code"

            w_cmd = New System.Data.SqlClient.SqlCommand(w_SQL, SQL_Con)
            ' The stripped copy equals the original here, so the parameter carries exactly the
            ' caller's code.
            w_cmd.Parameters.AddWithValue("@m30_code", w_m30_code2)
            ' count(*) yields a single row, so only the first row is read. The connection stays
            ' open and remains the caller's.
            data_reader = w_cmd.ExecuteReader
            Do While data_reader.Read
                w_recs = data_reader.GetSqlInt32(0).Value
                Exit Do
            Loop
            data_reader.Close()
            w_cmd.Dispose()   'Single処理でCloseさせないためにDispose追加
            ' A zero count or a missing row leaves w_recs at 0 and falls through to False.
            If w_recs > 0 Then
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Same test against m22_user, except that a slash is not allowed here: A-1 is looked up, while
    ''' A/1 returns False without a query.
    ''' </summary>
    Private Function Check_m22_code_Ok(ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
                                                     , w_m22_code As String) As Boolean


        Dim w_cmd As System.Data.SqlClient.SqlCommand
        Dim w_SQL As String
        Dim data_reader As System.Data.SqlClient.SqlDataReader
        Dim w_recs As Integer
        Dim w_m22_code2 As String

        w_recs = 0
        w_m22_code2 = System.Text.RegularExpressions.Regex.Replace(w_m22_code, "[^0-9A-Za-z\-]", "")


        If w_m22_code = w_m22_code2 Then   '一致

            w_SQL = "SELECT count(*) " _
                 & "FROM m22_user " _
                 & "WHERE m22_code = @m22_code"

            w_cmd = New System.Data.SqlClient.SqlCommand(w_SQL, SQL_Con)
            w_cmd.Parameters.AddWithValue("@m22_code", w_m22_code2)
            data_reader = w_cmd.ExecuteReader
            Do While data_reader.Read
                w_recs = data_reader.GetSqlInt32(0).Value
                Exit Do
            Loop
            data_reader.Close()
            w_cmd.Dispose()   'Single処理でCloseさせないためにDispose追加
            If w_recs > 0 Then
                Return True
            End If

        End If

        Return False

    End Function


End Class

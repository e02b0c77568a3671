' Validates and converts rows of a CSV import into per-row slot arrays indexed by the row number
' l: c_ slots count errors, d_ slots hold text to display and v_ slots hold values to store.
' DataConv_Go handles one split row. A row whose first field is filled starts a new record and is
' checked column by column. A row with an empty first field is a follow-up line (keyword, removal,
' loss, restriction, KSNO keyword, location or numbered history), and several of these kinds
' borrow the code of the last accepted record through last_l, so rows must be fed in file order.
' The DtCnvChck_KSNO_n functions classify a KSNO string with GetType_KSNO and route it to per-type
' converters, while the Check_ helpers validate history codes against m30_collection and m22_user
' and check date text.
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Text.RegularExpressions
Imports JboxV5R2_Lib

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

#Region " [ＣＳＶ取り込み]由来コード "

    '追加データ取り込み用-----------------------------------

    'm20
    'm30
    'j23

    Private Function DtCnvChck_KSNO_ZZ8(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' Builds a KSNO from the characters at position 13 onward, which must be exactly eight
        ' digits: the result is "ZZ", then SystemVarStruct.m13_code, then those digits. For a
        ' 20-character input whose tail is eight digits, v becomes "ZZ" & m13_code & that tail. A
        ' 19- or 21-character input, or a non-digit in the tail, empties v and returns False. d
        ' always echoes the raw input for display.
        d = in_str

        ' Mid is 1-based, so this skips the first twelve characters; an input of twelve characters
        ' or fewer yields an empty string, which then fails the length test.
        Dim Yobi As String = Mid(in_str, 13)
        If Regex.Replace(Yobi, "[0-9]", "").Length = 0 AndAlso Yobi.Length = 8 Then
            v = "ZZ" & SystemVarStruct.m13_code & Yobi

            ' CheckKSNO picks the duplicate test: 1 asks IsUsedKSNO, 2 asks IsUsedKSNO_OtherName
            ' with v_j23_bname, and 3 or any other value skips the database lookup and accepts the
            ' built value.
            Select Case CheckKSNO
                Case 1
                    If IsUsedKSNO(SQL_Con, v) Then
                        ' A rejected candidate is emptied so the caller never keeps it in v.
                        v = ""
                        Return (False)
                    End If

                Case 2
                    If IsUsedKSNO_OtherName(SQL_Con, v, v_j23_bname) Then
                        v = ""
                        Return (False)
                    End If

                Case 3
            End Select
        Else
            v = ""
            Return (False)

        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Accepts any input without inspecting it, returning True with an empty v; d is not assigned
    ''' here, so it keeps what the caller set (each dispatcher has already copied in_str into it).
    ''' </summary>
    Private Function DtCnvChck_KSNO_NXA(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal CheckKSNO As Integer) As Boolean

        v = ""
        Return (True)
    End Function

    ''' <summary>
    ''' Same contract as DtCnvChck_KSNO_NXA: success with an empty converted value and d left
    ''' untouched.
    ''' </summary>
    Private Function DtCnvChck_KSNO_ZZA(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal CheckKSNO As Integer) As Boolean
        v = ""
        Return (True)
    End Function

    '変換実行(１)
    Public Function DtCnvChck_KSNO_1(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' Variant 1: type 0 is rejected, type 1 goes to DtCnvChck_KSNO_NN_, and types 2 and 3 are
        ' both rebuilt by DtCnvChck_KSNO_ZZ8. The function value is preset to False, so a type
        ' code outside 0 to 3 reaches Exit Function and fails with v left as the caller passed it.
        DtCnvChck_KSNO_1 = False
        d = in_str

        ' The code from GetType_KSNO alone decides the path; each branch returns directly, so
        ' nothing after End Select runs for codes 0 to 3.
        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return (False)
            Case 1 : Return (DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 2 : Return (DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO))
            Case 3 : Return (DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO))
        End Select

        ' Reached only for an unexpected type code; returns the preset False.
        Exit Function
    End Function


    '変換実行(２)
    Public Function DtCnvChck_KSNO_2(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' Variant 2 is the most lenient: types 0, 2 and 3 all succeed with an empty v through
        ' DtCnvChck_KSNO_ZZA, and only type 1 is converted and checked by DtCnvChck_KSNO_NN_.
        DtCnvChck_KSNO_2 = False
        d = in_str

        Select Case GetType_KSNO(in_str)
            Case 0 : Return (DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 1 : Return (DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 2 : Return (DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 3 : Return (DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
        End Select

        Exit Function
    End Function

    '変換実行(３)
    Public Function DtCnvChck_KSNO_3(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' Variant 3 differs from variant 1 only for type 2, which goes to DtCnvChck_KSNO_NX8
        ' instead of DtCnvChck_KSNO_ZZ8; type 0 still fails with an empty v.
        DtCnvChck_KSNO_3 = False
        d = in_str

        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return (False)
            Case 1 : Return (DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 2 : Return (DtCnvChck_KSNO_NX8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO))
            Case 3 : Return (DtCnvChck_KSNO_ZZ8(SQL_Con, in_str, d, v, v_m30_code, v_j23_bname, CheckKSNO))
        End Select

        Exit Function
    End Function

    '変換実行(４)
    Public Function DtCnvChck_KSNO_4(ByRef SQL_Con As SqlConnection, ByRef in_str As String, ByRef d As String, ByRef v As String, ByVal v_m30_code As String, ByVal v_j23_bname As String, ByVal CheckKSNO As Integer) As Boolean
        ' Variant 4 rejects type 0, converts type 1, and lets types 2 and 3 through with an empty
        ' v via DtCnvChck_KSNO_NXA and DtCnvChck_KSNO_ZZA.
        DtCnvChck_KSNO_4 = False
        d = in_str

        Select Case GetType_KSNO(in_str)
            Case 0
                v = ""
                Return (False)
            Case 1 : Return (DtCnvChck_KSNO_NN_(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 2 : Return (DtCnvChck_KSNO_NXA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
            Case 3 : Return (DtCnvChck_KSNO_ZZA(SQL_Con, in_str, d, v, v_m30_code, CheckKSNO))
        End Select

        Exit Function
    End Function

    ''' <summary>
    ''' Converts row l, whose columns are already split into Field. True means the row is accepted,
    ''' but follow-up rows can return True while c_LineNo(l) already counts errors, so callers must
    ''' read c_LineNo(l) as well.
    ''' </summary>
    Private Function DataConv_Go(ByRef SQL_Con As SqlConnection, ByVal l As Integer, ByRef Field() As String, ByVal InsMode As Boolean) As Boolean
        Dim pt As Integer
        Dim m As Match

        ' pt is the column cursor; each check advances it before reading, so the first check reads
        ' Field(0).
        pt = -1
        DataConv_Go_Clear1(l)

        ' A record row is read up to Field(34), 35 columns; short rows are padded with Nothing
        ' entries so indexing never runs past the end.
        If UBound(Field) < 34 Then
            ReDim Preserve Field(34)
        End If

        d_LineNo(l) = l.ToString

        ' Clears the next row's type in advance, so c_type must have room for index l + 1.
        c_type(l + 1) = 0

        If Field(0) Is Nothing Then
            Field(0) = ""
        End If
        ' Any non-empty first column starts a new record; an empty or missing one marks a
        ' follow-up row.
        If Field(0) > "" Then
            '新規書誌から始まる
            c_type(l) = 1
            ' The previous anchor is dropped before checking, so if this record fails, last_l
            ' stays -1 and later follow-up rows cannot attach to an older record.
            last_m30_code = ""
            last_l = -1

            ' Columns are consumed in a fixed order, 0 for the receive day through 34 for the m31
            ' code; inserting or removing a check shifts every later column.
            pt = pt + 1 : DataConvCheck_receiveday(c_LineNo(l), c_m30_receiveday(l), Field(pt), d_m30_receiveday(l), v_m30_receiveday(l))
            pt = pt + 1 : DataConvCheck_m15_code(c_LineNo(l), c_j23_m15_code(l), Field(pt), d_j23_m15_code(l), v_j23_m15_code(l)) '資料種別
            pt = pt + 1 : DataConvCheck_m30_code(SQL_Con, c_LineNo(l), c_m30_code(l), Field(pt), d_m30_code(l), v_m30_code(l))
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_bname(l), Field(pt), d_j23_bname(l), v_j23_bname(l), 180)  '書誌(シリーズも含む)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_bnamey(l), Field(pt), d_j23_bnamey(l), v_j23_bnamey(l), 180)  '書誌(シリーズも含む)(よみ)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_fname(l), Field(pt), d_j23_fname(l), v_j23_fname(l), 180)  '書誌(副書名)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_nname(l), Field(pt), d_j23_nname(l), v_j23_nname(l), 180)  '並列書名
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_nnamey(l), Field(pt), d_j23_nnamey(l), v_j23_nnamey(l), 180)  '並列書名(よみ)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_volume(l), Field(pt), d_j23_volume(l), v_j23_volume(l), 45)  '巻次
            pt = pt + 1 : DataConvCheck_NDC(c_LineNo(l), c_j23_ndc(l), Field(pt), d_j23_ndc(l), v_j23_ndc(l))     'NDC
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_m30_libmarc(l), Field(pt), d_m30_libmarc(l), v_m30_libmarc(l), 10)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_m30_volmarc(l), Field(pt), d_m30_volmarc(l), v_m30_volmarc(l), 10)
            pt = pt + 1 : DataConvCheck_ISBN(c_LineNo(l), c_j23_isbn13(l), Field(pt), d_j23_isbn13(l), v_j23_isbn13(l), v_j23_isbn10(l))
            pt = pt + 1 : DataConvCheck_writerK(c_LineNo(l), c_m24_m25_name(l), Field(pt), d_m24_m25_name(l), v_m24_m25_name(l), cb_m36_code_Check.Checked)
            pt = pt + 1 : DataConvCheck_writerY(c_LineNo(l), c_m24_m25_namey(l), Field(pt), d_m24_m25_namey(l), v_m24_m25_namey(l))
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_pname(l), Field(pt), d_j23_pname(l), v_j23_pname(l), 90)  '出版者
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_pnamey(l), Field(pt), d_j23_pnamey(l), v_j23_pnamey(l), 90)  '出版者(よみ)
            pt = pt + 1 : DataConvCheck_m05_code(c_LineNo(l), c_m30_m05_code(l), Field(pt), d_m30_m05_code(l), v_m30_m05_code(l))  '図書分類
            pt = pt + 1 : DataConvCheck_m04_code(c_LineNo(l), c_m30_m04_code(l), Field(pt), d_m30_m04_code(l), v_m30_m04_code(l))  '貸出区分
            pt = pt + 1 : DataConvCheck_m03_code(c_LineNo(l), c_m30_m03_code(l), Field(pt), d_m30_m03_code(l), v_m30_m03_code(l))  '貸出可否
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_pdate(l), Field(pt), d_j23_pdate(l), v_j23_pdate(l), 48)  '出版者(出版日)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_price(l), Field(pt), d_j23_price(l), v_j23_price(l), 48)  '価格
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_size(l), Field(pt), d_j23_size(l), v_j23_size(l), 48)  '大きさ
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_page(l), Field(pt), d_j23_page(l), v_j23_page(l), 48)  'ページ
            ' Column 24 is the KSNO; its check receives v_m30_code(l) and v_j23_bname(l), filled
            ' from columns 2 and 3 above, so those checks must stay before it.
            pt = pt + 1 : DataConvCheck_KSNO(SQL_Con, c_LineNo(l), c_j23_ksno_code(l), Field(pt), d_j23_ksno_code(l), v_j23_ksno_code(l), v_m30_code(l), v_j23_bname(l))
            pt = pt + 1 : DataConvCheck_m30_stopflg(c_LineNo(l), c_m30_stopflg(l), Field(pt), d_m30_stopflg(l), v_m30_stopflg(l))  '禁帯出
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_note(l), Field(pt), d_j23_note(l), v_j23_note(l), 180)  '書誌(注記)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_fnamey(l), Field(pt), d_j23_fnamey(l), v_j23_fnamey(l), 180)  '書誌(副書名ヨミ)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_cnote(l), Field(pt), d_j23_cnote(l), v_j23_cnote(l), 280)  'シソーラス用件名
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_cnotey(l), Field(pt), d_j23_cnotey(l), v_j23_cnotey(l), 280)  'シソーラス用件名(ヨミ)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_keyword(l), Field(pt), d_j23_keyword(l), v_j23_keyword(l), 180)  '内容細目
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_j23_keywordy(l), Field(pt), d_j23_keywordy(l), v_j23_keywordy(l), 180)  '内容細目(ヨミ)
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_reserve1(l), Field(pt), d_reserve1(l), v_reserve1(l), 190)  'Reserve1 統一書名
            ' Counts rows with a non-empty Reserve1 value; the count rises even if this row is
            ' rejected below.
            If v_reserve1(l).Length > 0 Then
                Reserve1_res_n = Reserve1_res_n + 1
            End If
            pt = pt + 1 : DataConvCheck_nameZ(c_LineNo(l), c_reserve2(l), Field(pt), d_reserve2(l), v_reserve2(l), 190)  'Reserve2 その他のキーワード
            ' The m31 check receives v_m30_m05_code(l) from column 17, so it depends on that
            ' earlier conversion.
            pt = pt + 1 : DataConvCheck_m31_code(c_LineNo(l), c_m30_m31_code(l), Field(pt), d_m30_m31_code(l), v_m30_m31_code(l), v_m30_m05_code(l))

            'エラー検出
            If c_LineNo(l) > 0 Then
                ' c_LineNo(l) accumulates error counts from all checks above; any non-zero count
                ' rejects the whole record and leaves last_l at -1.
                Return (False)
            End If

            ' Only an accepted record becomes the anchor that keyword, removal, loss and
            ' restriction rows refer back to.
            last_m30_code = v_m30_code(l)
            last_l = l
            Return (True)

        Else
            ' Field(1) names the follow-up kind and is compared without regard to case. These six
            ' kinds are honoured only while an accepted record precedes them; otherwise such a row
            ' falls through, fails the numeric test below and is counted as an error.
            If last_l >= 0 Then
                '2行目以降

                If String.Compare(Field(1), "m20_keyword", True) = 0 Then
                    ' Keyword row (type 2): Field(2) is the name and Field(3) its reading, both
                    ' turned to full width and shown in the nname and cnote columns.
                    c_type(l) = 2  'キーワード
                    c_type(l + 1) = 0

                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_nname(l) = v_m20_name(l)
                    v_m20_namey(l) = CvIMEv1.StrToZenkaku(Field(3))
                    d_j23_cnote(l) = v_m20_namey(l)
                    ' Search keys are built with a limit of 95, yet every value here is refused
                    ' above 90 characters; a 91-character name is blanked, adding 1 to c_LineNo(l)
                    ' and to c_j23_nname(l).
                    v_m20_namekey(l) = CvIMEv1.CnvSrchKeyL(v_m20_name(l), 95)
                    v_m20_nameykey(l) = CvIMEv1.CnvSrchKeyL(v_m20_namey(l), 95)

                    If v_m20_name(l).Length > 90 Then
                        v_m20_name(l) = ""
                        ' Name and name-key faults are counted in the nname column and reading
                        ' faults in the cnote column, matching where each is displayed; the row is
                        ' still returned True.
                        c_LineNo(l) += 1
                        c_j23_nname(l) += 1
                    End If
                    If v_m20_namey(l).Length > 90 Then
                        v_m20_namey(l) = ""
                        c_LineNo(l) += 1
                        c_j23_cnote(l) += 1
                    End If
                    If v_m20_namekey(l).Length > 90 Then
                        v_m20_namekey(l) = ""
                        c_LineNo(l) += 1
                        c_j23_nname(l) += 1
                    End If
                    If v_m20_nameykey(l).Length > 90 Then
                        v_m20_nameykey(l) = ""
                        c_LineNo(l) += 1
                        c_j23_cnote(l) += 1
                    End If

                    d_j23_bname(l) = "  （キーワード）"
                    ' Follow-up rows show the anchor record's displayed code in parentheses, tying
                    ' them to it in the list.
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                ElseIf String.Compare(Field(1), "m30_remove", True) = 0 Then
                    ' Types 3 to 7 keep Field(2) in full width without validating it.
                    c_type(l) = 3  '除籍
                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_bname(l) = "  （除籍）"
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                ElseIf String.Compare(Field(1), "m30_removeday", True) = 0 Then
                    c_type(l) = 4  '除籍日
                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_bname(l) = "  （除籍日）"
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                ElseIf String.Compare(Field(1), "m30_lossflg", True) = 0 Then
                    c_type(l) = 5  '紛失
                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_bname(l) = "  （紛失）"
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                ElseIf String.Compare(Field(1), "m30_lossday", True) = 0 Then
                    c_type(l) = 6  '紛失日
                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_bname(l) = "  （紛失日）"
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                ElseIf String.Compare(Field(1), "m30_stopflg", True) = 0 Then
                    c_type(l) = 7  '禁帯出
                    v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(2))
                    d_j23_bname(l) = "  （禁帯出）"
                    d_m30_code(l) = "(" & d_m30_code(last_l) & ")"
                    Return (True)

                End If
            End If

            ' KSNO keyword (type 8) and location (type 10) rows carry their own code in Field(2),
            ' so they are handled whether or not a record precedes them; the keyword takes its
            ' name and reading from Field(3) and Field(4) under the same 90-character limits.
            If String.Compare(Field(1), "ksno_keyword", True) = 0 Then
                c_type(l) = 8  'KSNOキーワード
                v_m20_name(l) = CvIMEv1.StrToZenkaku(Field(3))
                d_j23_nname(l) = v_m20_name(l)
                v_m20_namey(l) = CvIMEv1.StrToZenkaku(Field(4))
                d_j23_cnote(l) = v_m20_namey(l)
                v_m20_namekey(l) = CvIMEv1.CnvSrchKeyL(v_m20_name(l), 95)
                v_m20_nameykey(l) = CvIMEv1.CnvSrchKeyL(v_m20_namey(l), 95)

                If v_m20_name(l).Length > 90 Then
                    v_m20_name(l) = ""
                    c_LineNo(l) += 1
                    c_j23_nname(l) += 1
                End If
                If v_m20_namey(l).Length > 90 Then
                    v_m20_namey(l) = ""
                    c_LineNo(l) += 1
                    c_j23_cnote(l) += 1
                End If
                If v_m20_namekey(l).Length > 90 Then
                    v_m20_namekey(l) = ""
                    c_LineNo(l) += 1
                    c_j23_nname(l) += 1
                End If
                If v_m20_nameykey(l).Length > 90 Then
                    v_m20_nameykey(l) = ""
                    c_LineNo(l) += 1
                    c_j23_cnote(l) += 1
                End If

                d_j23_bname(l) = "  （キーワード）"
                ' The code is stored half width both as the value and, in parentheses, as the
                ' display text.
                v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))
                d_m30_code(l) = "(" & CvIMEv1.StrToHankaku(Field(2)) & ")"
                Return (True)

            ElseIf String.Compare(Field(1), "m30_location", True) = 0 Then
                c_type(l) = 10  '排架場所
                DataConvCheck_m05_code(c_LineNo(l), c_m30_m05_code(l), Field(3), d_m30_m05_code(l), v_m30_m05_code(l))  '図書分類
                ' Field(4) is checked against the classification just converted from Field(3), so
                ' the two calls must stay in this order.
                DataConvCheck_m31_code(c_LineNo(l), c_m30_m31_code(l), Field(4), d_m30_m31_code(l), v_m30_m31_code(l), v_m30_m05_code(l))

                d_j23_bname(l) = "  （排架場所）"
                v_m30_code(l) = CvIMEv1.StrToHankaku(Field(2))
                d_m30_code(l) = "(" & CvIMEv1.StrToHankaku(Field(2)) & ")"
                Return (True)

            Else
                ' Any other row whose Field(1), once half width, is a bare integer with optional
                ' surrounding spaces is a history entry (type 9); " 12 " matches, "12a" does not.
                m = Regex.Match(CvIMEv1.StrToHankaku(Field(1)), "^\s*(?<num>\d+)\s*$")
                If m.Success Then  '履歴
                    c_type(l) = 9
                    v_j23_bname(l) = CvIMEv1.StrToHankaku(Field(1))
                    d_j23_bname(l) = "(履歴：" & CvIMEv1.StrToHankaku(Field(1)) & ")"
                    ' History fields reuse other columns' display slots: Field(2) to Field(6) land
                    ' in nname, cnote, receiveday, m04 and m03, and their errors are counted in
                    ' those same columns.
                    d_j23_nname(l) = CvIMEv1.StrToHankaku(Field(2))
                    d_j23_cnote(l) = CvIMEv1.StrToHankaku(Field(3))
                    d_m30_receiveday(l) = CvIMEv1.StrToHankaku(Field(4))
                    d_m30_m04_code(l) = CvIMEv1.StrToHankaku(Field(5))
                    d_m30_m03_code(l) = CvIMEv1.StrToHankaku(Field(6))
                    ' Field(2) must exist in m30_collection and Field(3) in m22_user; each miss
                    ' adds one error.
                    If Check_m30_code_Ok(SQL_Con, d_j23_nname(l)) = False Then
                        c_LineNo(l) += 1
                        c_j23_nname(l) += 1
                    End If
                    If Check_m22_code_Ok(SQL_Con, d_j23_cnote(l)) = False Then
                        c_LineNo(l) += 1
                        c_j23_cnote(l) += 1
                    End If
                    If Check_d01_lendday(d_m30_receiveday(l)) = False Then
                        c_LineNo(l) += 1
                        c_m30_receiveday(l) += 1
                    End If
                    ' The lend day must be a date, while the return day and plan day may be empty;
                    ' the return day also accepts NEXT_DAY.
                    If Check_d02_return(d_m30_m04_code(l)) = False Then
                        c_LineNo(l) += 1
                        c_m30_m04_code(l) += 1
                    End If
                    If Check_d01_planday(d_m30_m03_code(l)) = False Then
                        c_LineNo(l) += 1
                        c_m30_m03_code(l) += 1
                    End If

                    ' Accepted even with errors counted; the caller sees them through c_LineNo(l).
                    Return (True)

                Else
                    ' Unrecognised follow-up row: one error is counted and the row is rejected.
                    c_LineNo(l) += 1  '行番号エラー
                    Return (False)
                End If
            End If
        End If
    End Function

    '*****************************************************************************
    '***  [ＣＳＶ取り込み]処理 個別処理関数
    '*****************************************************************************
    Private Function Check_m30_code_Ok(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String) As Boolean
        ' Returns True only when at least one m30_collection row has this code; SQL_Con must
        ' already be open for ExecuteReader.
        Dim cmd As SqlCommand
        Dim cnt As Integer
        Dim dr As SqlDataReader
        Dim sql As String
        Dim m30_code As String

        cnt = 0
        ' Stripping every character outside letters, digits, hyphen and slash and comparing with
        ' the input refuses codes containing anything else, such as a space or a full-width digit,
        ' without querying; "AB-1/2" passes, "AB 12" does not.
        m30_code = Regex.Replace(w_m30_code, "[^0-9A-Za-z\-\/]", "")
        If w_m30_code = m30_code Then
            sql = "SELECT count(*) FROM m30_collection WHERE m30_code = @m30_code"

            cmd = New SqlCommand(sql, SQL_Con)
            cmd.Parameters.AddWithValue("@m30_code", m30_code)
            ' The code goes in as a parameter; count(*) yields one row, read as a SqlInt32.
            dr = cmd.ExecuteReader
            If dr.Read Then
                cnt = dr.GetSqlInt32(0).Value
            End If
            dr.Close()
            cmd.Dispose()

            If 0 < cnt Then
                Return (True)
            End If
        End If

        Return (False)
    End Function

    ''' <summary>
    ''' Same lookup against m22_user, except the slash is not allowed, so "AB-1/2" is refused before
    ''' any query.
    ''' </summary>
    Private Function Check_m22_code_Ok(ByRef SQL_Con As SqlConnection, ByVal w_m22_code As String) As Boolean
        Dim cmd As SqlCommand
        Dim cnt As Integer
        Dim dr As SqlDataReader
        Dim sql As String
        Dim m22_code As String

        cnt = 0
        m22_code = Regex.Replace(w_m22_code, "[^0-9A-Za-z\-]", "")
        If w_m22_code = m22_code Then
            sql = "SELECT count(*) FROM m22_user WHERE m22_code = @m22_code"

            cmd = New SqlCommand(sql, SQL_Con)
            cmd.Parameters.AddWithValue("@m22_code", m22_code)
            dr = cmd.ExecuteReader
            If dr.Read Then
                cnt = dr.GetSqlInt32(0).Value
            End If
            dr.Close()
            cmd.Dispose()

            If 0 < cnt Then
                Return (True)
            End If
        End If

        Return (False)
    End Function

    ''' <summary>
    ''' Lend day validator, where empty text fails; StrConv with vbNarrow first turns full-width
    ''' digits and separators into half width.
    ''' </summary>
    Private Function Check_d01_lendday(ByVal w_date As String) As Boolean
        Dim m As Match

        w_date = StrConv(w_date, vbNarrow)
        ' Date-and-time shape: six number groups, the date separated by space, slash or hyphen and
        ' the time by space, colon or hyphen. The pattern is not anchored, so it only gates;
        ' IsDate on the whole string decides.
        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        ' Date-only shape of three number groups; text with five groups (date plus hours and
        ' minutes) also reaches here, matches its first three groups and is judged by IsDate.
        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        ' Text without three separated number groups, empty text included, is rejected.
        Return False
    End Function

    Private Function Check_d02_return(ByVal w_date As String) As Boolean
        Dim m As Match

        w_date = StrConv(w_date, vbNarrow)
        ' Unlike the lend day, an empty return day is accepted.
        If w_date.Length < 1 Then
            Return (True)
        End If
        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        ' NEXT_DAY is matched case-sensitively anywhere in the text, but only after both date
        ' patterns have failed; text with three number groups plus NEXT_DAY is judged by IsDate
        ' instead.
        m = Regex.Match(w_date, "NEXT_DAY")
        If m.Success Then
            Return (True)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Plan day validator: same rules as the lend day except that empty text is accepted.
    ''' </summary>
    Private Function Check_d01_planday(ByVal w_date As String) As Boolean
        Dim m As Match

        w_date = StrConv(w_date, vbNarrow)
        If w_date.Length < 1 Then
            Return (True)
        End If
        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        m = Regex.Match(w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If m.Success Then
            If IsDate(w_date) Then
                Return (True)
            Else
                Return (False)
            End If
        End If

        Return False
    End Function

#End Region '[ＣＳＶ取り込み]由来コード

End Class

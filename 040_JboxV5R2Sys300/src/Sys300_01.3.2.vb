' Finds a book's bibliographic record in the local database, by ISBN-13 or by KSNO code, and fills
' the form from it. Otherwise it stages a record from the MARC dataset or from SearchAccessData
' for display. The local searches report 0 when exactly one record is identified, 1 when several
' match and nothing is applied, and 2 when none match or the key is empty. They read the match
' count back from the shared ISBN_MultiN after each SearchLocalData_ISBN_j23_book1 call.
' Setup_m30_Local then copies the newest holdings row for SearchData.i_j23_code, plus its location
' and shelf names, into the form. The SetToVar routines fill the shared db_ fields and the
' SetDisplaydata routines only copy those fields to controls, so a SetToVar call has to come
' first.
Imports System.Data.SqlClient
Imports CvIME 'IMEコントロール

Imports JboxV5R2_Sys300_Work.Sys300_DB_Lib 'Proc_Init_j23_book
Imports JboxV5R2_Sys300_Work.Sys300_Work 'SetItemsToResultBox
Imports JboxV5R2_Sys300_Work.Sys300_Work.ConstData

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    '************************************************************************************************
    'タイトル　　　　：ローカルDBから同一ISBNの有無をチェックする
    '機能　　　　　　：
    '                  
    '入力　　　　　　：
    '戻り　　　　　　：Integer
    '形式　　　　　　：Private Function SearchLocalData_ISBN() As Integer
    '備考　　　　　　：
    Private Function SearchLocalData_ISBN(ByRef SQL_Con As SqlConnection, ByVal in_ISBN10 As String, ByVal in_ISBN13 As String) As Integer
        Dim i As Integer

        ' The count is reset before any search, so an empty ISBN-13 skips the lookup and falls
        ' through to return 2 instead of acting on the previous search's count.
        ISBN_MultiN = 0

        ' Only the ISBN-13 is searched. Single quotes in it are doubled so the value stays inside
        ' the SQL string literal.
        If in_ISBN13.Length > 0 Then

            ';ローカル書誌データの同一ISBNの数をみる(ISBN-13で探す)
            SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_isbn13=" & "'" & in_ISBN13.Replace("'", "''") & "'")

            'ローカルに複数存在する場合件数を教えてもらう
            i = SelectISBN_Multi(Ch_ResultMultiGo.Checked)         'ローカルに複数存在した場合、ユーザーに確認する【フォームで処理】,チェックボックスもフォームにあり
            ' SelectISBN_Multi is given Ch_ResultMultiGo.Checked and returns an index into
            ' ISBN_j23_code when a record is chosen. A negative result keeps the count from the
            ' ISBN search. On a choice the count is reset and the search is rerun on that record's
            ' j23_code alone.
            If i >= 0 Then

                '複数からユーザーに選択してもらい特定できた時の処理（ローカル書誌データの決定）
                'ローカル書誌データ決定
                ISBN_MultiN = 0

                '同一ISBNが複数あるか？
                SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_code=" & ISBN_j23_code(i).ToString())
            End If


            ' With exactly one match, the full record and its joined author names are loaded into
            ' SearchData before any field is shown.
            If ISBN_MultiN = 1 Then
                'ローカル書誌データセット
                SearchLocalData_ISBN_j23_book2(SQL_Con, SearchData.i_j23_code)

                '著者
                Read_m24_bookwriter_all(SQL_Con, SearchData.i_j23_code, SearchData.m24_m25_name_all, SearchData.m24_m25_namey1, SearchData.m24_m25_namey_all)
                ' The contents note passes through StrtoDisp before display. The title reading is
                ' stored only in SearchData.i_m23_bnamey and is not shown.
                i_j23_bname.Text = SearchData.j23_bname
                SearchData.i_m23_bnamey = SearchData.j23_bnamey
                i_j23_fname.Text = SearchData.j23_fname
                i_j23_cnote.Text = StrtoDisp(SearchData.j23_cnote)
                i_j23_pname.Text = SearchData.j23_pname
                i_j23_ndc.Text = SearchData.j23_ndc
                i_j23_MARC_ndc.Text = SearchData.j23_MARC_ndc

                'これを実行すればOK
                i_m24_m25_name_all.Text = SearchData.m24_m25_name_all
            End If

            ' Return 0 tells the caller the local record is fixed and that SearchData holds it.
            If ISBN_MultiN = 1 Then
                '特定するケース

                Return 0
            End If
        End If

        ' Reached when more than one record matched and none was chosen. The message box is shown
        ' and brought in front of the other controls.
        If ISBN_MultiN > 1 Then
            'ローカルにISBN一致が「複数」があるケース

            MsgBxT.Text = "ローカル書誌データに同一ISBNが複数あり特定できません。"
            MsgBx.Visible = True
            MsgBx.BringToFront()

            '自館蔵書の登録メニューページの処理(貸出への反映)は行わない
            Return 1
        End If


        ' 2 covers both no local match and an empty ISBN-13.
        Return 2


    End Function
    ''' <summary>
    ''' Copies the newest holdings row of the record in SearchData.i_j23_code into the holdings
    ''' boxes and appends guidance lines to l_input_guide. It then sets the location and shelf
    ''' names, unless their check boxes keep the values already on the form. SearchData.i_j23_code
    ''' must be set before this runs.
    ''' </summary>
    Private Sub Setup_m30_Local(ByRef SQL_Con As SqlConnection)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Str As String
        Dim SQL_reader As SqlDataReader

        Dim Wk_m30_ndc As String = ""
        Dim Wk_m30_another As String = ""
        Dim Wk_m30_writermarc As String = ""
        Dim Wk_m30_libmarc As String = ""
        Dim Wk_m30_volmarc As String = ""
        Dim Wk_m30_m05_code As String = ""
        Dim Wk_m30_m31_code As String = ""
        Dim Wk_m30_price As String = ""
        Dim Wk_m30_m05_name As String = ""
        Dim Wk_m30_m31_name As String = ""

        ' Both codes start at "0", so when no holdings row exists the name lookups below still
        ' run, with code 0.
        Wk_m30_m05_code = "0"
        Wk_m30_m31_code = "0"

        ' Sorting by m30_updtime descending makes the first row read the most recently updated
        ' one.
        SQL_Str = "SELECT m30_ndc,m30_another,m30_writermarc,m30_libmarc,m30_volmarc,m30_m05_code,m30_m31_code,m30_price FROM m30_collection WHERE m30_j23_code=" & SearchData.i_j23_code.ToString & "ORDER BY m30_updtime DESC"

        SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
        SQL_reader = SQL_Cmd.ExecuteReader

        If SQL_reader.Read Then

            ' GetSqlString(...).Value throws SqlNullValueException on a NULL column, so the string
            ' columns must hold values for the row to be applied.
            Wk_m30_ndc = SQL_reader.GetSqlString(0).Value
            Wk_m30_another = SQL_reader.GetSqlString(1).Value
            Wk_m30_writermarc = SQL_reader.GetSqlString(2).Value
            Wk_m30_libmarc = SQL_reader.GetSqlString(3).Value
            Wk_m30_volmarc = SQL_reader.GetSqlString(4).Value
            Wk_m30_m05_code = SQL_reader.GetSqlInt16(5).ToString
            Wk_m30_m31_code = SQL_reader.GetSqlInt16(6).ToString
            Wk_m30_price = SQL_reader.GetSqlInt32(7).ToString

            ' This second Read only tests whether more rows exist. Their values are never used.
            If SQL_reader.Read Then
                l_input_guide.Text = l_input_guide.Text & "・蔵書データが複数あるので最新のものを適用しました。" & vbCrLf
            Else
                l_input_guide.Text = l_input_guide.Text & "・蔵書データを適用しました。" & vbCrLf
            End If

            '表示
            i_m30_ndc.Text = Wk_m30_ndc
            i_m30_another.Text = Wk_m30_another
            i_m30_writermarc.Text = Wk_m30_writermarc
            i_m30_libmarc.Text = Wk_m30_libmarc
            i_m30_volmarc.Text = Wk_m30_volmarc
            i_m30_price.Text = Wk_m30_price
        Else
            ' With no holdings row, the holdings boxes keep their current contents, and the
            ' message says they were built from the bibliographic data.
            l_input_guide.Text = l_input_guide.Text & "・蔵書データが無いので「書誌」から「ＮＤＣ分類」「別置記号」「著者記号」「図書記号」「巻記号」「購入価格」を作成しました。" & vbCrLf
        End If
        ' The reader is closed before the next query because a connection allows one open reader
        ' at a time unless MARS is enabled.
        SQL_reader.Close()
        SQL_Cmd.Dispose()

        '場所、排架場所
        If Wk_m30_m05_code.Length > 0 Then
            ' Looks up the location name by m05_code. A missing row leaves Wk_m30_m05_name empty.
            SQL_Str = "SELECT m05_name FROM m05_location WHERE m05_code=" & Wk_m30_m05_code
            SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
            SQL_reader = SQL_Cmd.ExecuteReader
            If SQL_reader.Read Then
                Wk_m30_m05_name = SQL_reader.GetSqlString(0).Value
            End If
            SQL_reader.Close()
            SQL_Cmd.Dispose()
            If Wk_m30_m31_code.Length > 0 Then
                ' The shelf lookup keys on the location code as well as the shelf code. A missing
                ' row leaves the shelf name empty.
                SQL_Str = "SELECT m31_name FROM m31_bookshelf WHERE m31_m05_code=" & Wk_m30_m05_code & " AND m31_code=" & Wk_m30_m31_code
                SQL_Cmd = New SqlCommand(SQL_Str, SQL_Con)
                SQL_reader = SQL_Cmd.ExecuteReader
                If SQL_reader.Read Then
                    Wk_m30_m31_name = SQL_reader.GetSqlString(0).Value
                End If
                SQL_reader.Close()
                SQL_Cmd.Dispose()
            End If
        End If

        ' A checked box keeps the location on the form and only warns when its name differs from
        ' the holdings name. An unchecked box overwrites it with the holdings name, which is empty
        ' if the lookup found nothing.
        If ck_m30_m05_name.Checked Then
            If i_m30_m05_name.Text = Wk_m30_m05_name Then
            Else
                l_input_guide.Text = l_input_guide.Text & "・「場所」は蔵書データのと違う所を示しています。正しいか確認をお願いします。" & vbCrLf
            End If
        Else
            i_m30_m05_name.Text = Wk_m30_m05_name
            l_input_guide.Text = l_input_guide.Text & "・「場所」は蔵書データの複製です。正しいか確認をお願いします。" & vbCrLf
        End If

        ' Same rule for the shelf name, driven by ck_m30_m31_name.
        If ck_m30_m31_name.Checked Then
            If i_m30_m31_name.Text = Wk_m30_m31_name Then
            Else
                l_input_guide.Text = l_input_guide.Text & "・「排架場所」は蔵書データのと違う所を示しています。正しいか確認をお願いします。" & vbCrLf
            End If
        Else
            i_m30_m31_name.Text = Wk_m30_m31_name
            l_input_guide.Text = l_input_guide.Text & "・「排架場所」は蔵書データの複製です。正しいか確認をお願いします。" & vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Fills the shared db_ fields from row 0 of MARC_Dataset's m23_book table. NDC, price, authors
    ''' and marks go through the SearchIMarcData_Conv helpers, and the method ends by building
    ''' holdings defaults from the current form controls. When the table is absent or has no rows,
    ''' only Clear_db_vars takes effect.
    ''' </summary>
    Private Sub SearchIMarcData_ISBN_SetToVar(ByRef SQL_Con As SqlConnection)
        Dim Tbl As DataTable
        Dim In_ISBN As String
        Dim In_ISBN_10 As String
        Dim In_ISBN_13 As String

        Tbl = MARC_Dataset.Tables("m23_book")

        'クリアー
        Clear_db_vars()

        If Tbl IsNot Nothing Then
            If Tbl.Rows.Count > 0 Then

                ' This year is replaced later in the method by the row's j23_year column.
                db_j23_year = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_year"))

                SearchIMarcData_ConvNDC(db_j23_MARC_ndc, db_j23_ndc, db_m30_another, db_m30_ndc, GetDatasetData(Tbl, 0, "m23_ndc"))

                ' The last argument is True when ck_zeikomi is unchecked. One call yields the
                ' bibliographic price and both holdings prices.
                SearchIMarcData_ConvPrice(db_j23_price, db_m30_price, db_m30_price2, GetDatasetData(Tbl, 0, "m23_price"), Not ck_zeikomi.Checked)

                'マーク(著者が複数)
                'マーク(著者が複数)
                SearchIMarcData_ConvWriter(SQL_Con, db_m24_m25_name_all, db_Writer1Yomi, MARC_Dataset.Tables("m24_bookwriter"))
                ' The writer mark, and the library mark below, are built from db_Writer1Yomi as
                ' passed through the writer conversion just above, so that call has to come first.
                SearchIMarcData_ConvWritermarc(db_m30_writermarc, db_Writer1Yomi)

                'マーク(書名読みが同じで異なる本があった場合の識別用)
                SearchIMarcData_ConvLibmarc(db_m30_libmarc, db_Writer1Yomi, GetDatasetData(Tbl, 0, "m23_bnamey"))

                'キーワードテーブルへのレコードの追加
                SearchIMarcData_ConvKeyword(MARC_Dataset.Tables("m20_keyword"))

                'マーク(巻冊記号)
                db_m30_volmarc = GetDatasetData(Tbl, 0, "m23_volume")

                '***********************************************************
                '特定した書誌データの追加
                '***********************************************************
                db_j23_code = 0
                ' The MARC row's m23_code serves as both the KSNO code and the local code.
                db_j23_ksno_code = GetDatasetData(Tbl, 0, "m23_code")
                db_j23_code_local = GetDatasetData(Tbl, 0, "m23_code")

                'ISBN-10)
                In_ISBN = GetDatasetData(Tbl, 0, "m23_isbn")

                ' Each pair of checks tries the raw ISBN as ISBN-10 first and then as ISBN-13. The
                ' first pair takes the 10-digit output and the repeated pair takes the 13-digit
                ' one. If neither check accepts the input, the field keeps the value left by
                ' Clear_db_vars.
                If cal_isbn10(In_ISBN, In_ISBN_10, In_ISBN_13) Then
                    db_j23_isbn10 = In_ISBN_10
                ElseIf cal_isbn13(In_ISBN, In_ISBN_10, In_ISBN_13) Then
                    db_j23_isbn10 = In_ISBN_10
                End If
                If cal_isbn10(In_ISBN, In_ISBN_10, In_ISBN_13) Then
                    db_j23_isbn13 = In_ISBN_13
                ElseIf cal_isbn13(In_ISBN, In_ISBN_10, In_ISBN_13) Then
                    db_j23_isbn13 = In_ISBN_13
                End If

                ' When no ISBN-13 came out, one is derived by passing the stored ISBN-10 to
                ' cal_isbn10, with db_j23_isbn10 as input and output.
                If db_j23_isbn13.Length < 1 Then
                    cal_isbn10(db_j23_isbn10, db_j23_isbn10, db_j23_isbn13)
                End If

                db_j23_bname = GetDatasetData(Tbl, 0, "m23_bname")

                db_j23_bnamey = GetDatasetData(Tbl, 0, "m23_bnamey")
                db_j23_bnamey2 = GetDatasetData(Tbl, 0, "m23_bnamey2")
                ' The r-name pair is a copy of the title and its reading.
                db_j23_rname = db_j23_bname
                db_j23_rnamey = db_j23_bnamey
                db_j23_fname = GetDatasetData(Tbl, 0, "m23_fname")
                db_j23_fnamey = GetDatasetData(Tbl, 0, "m23_fnamey")
                db_j23_nname = GetDatasetData(Tbl, 0, "m23_nname")
                db_j23_nnamey = GetDatasetData(Tbl, 0, "m23_nnamey")
                db_j23_nname2 = GetDatasetData(Tbl, 0, "m23_nname2")
                db_j23_nnamey2 = GetDatasetData(Tbl, 0, "m23_nnamey2")
                db_j23_nname3 = GetDatasetData(Tbl, 0, "m23_nname3")
                db_j23_nnamey3 = GetDatasetData(Tbl, 0, "m23_nnamey3")

                db_j23_cnote = GetDatasetData(Tbl, 0, "m23_cnote")
                db_j23_cnotey = GetDatasetData(Tbl, 0, "m23_cnotey")
                db_j23_keyword = GetDatasetData(Tbl, 0, "m23_keyword")
                db_j23_keywordy = GetDatasetData(Tbl, 0, "m23_keywordy")
                db_j23_onamey = GetDatasetData(Tbl, 0, "m23_onamey")
                db_j23_note = GetDatasetData(Tbl, 0, "m23_note")
                db_j23_pname = GetDatasetData(Tbl, 0, "m23_pname")
                db_j23_pnamey = GetDatasetData(Tbl, 0, "m23_pnamey")
                db_j23_sname = GetDatasetData(Tbl, 0, "m23_sname")
                db_j23_snamey = GetDatasetData(Tbl, 0, "m23_snamey")

                ' Date, page, size, volume and version pass through StrToHankaku2. The text fields
                ' above are taken as they are.
                db_j23_pdate = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_pdate"))

                db_j23_page = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_page"))
                db_j23_m15_code = GetDatasetData(Tbl, 0, "m23_m15_code")
                db_j23_size = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_size"))
                db_j23_volume = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_volume"))
                db_j23_version = StrToHankaku2(GetDatasetData(Tbl, 0, "m23_version"))

                ' Each title, name, note and keyword field above, and each reading, gets a
                ' search-key twin from CnvSrchKey. The keys are computed only after all the source
                ' fields are set.
                db_j23_bnamekey = CnvSrchKey(db_j23_bname)
                db_j23_bnameykey = CnvSrchKey(db_j23_bnamey)
                db_j23_bnamey2key = CnvSrchKey(db_j23_bnamey2)
                db_j23_rnamekey = CnvSrchKey(db_j23_rname)
                db_j23_rnameykey = CnvSrchKey(db_j23_rnamey)
                db_j23_fnamekey = CnvSrchKey(db_j23_fname)
                db_j23_fnameykey = CnvSrchKey(db_j23_fnamey)
                db_j23_nnamekey = CnvSrchKey(db_j23_nname)
                db_j23_nnameykey = CnvSrchKey(db_j23_nnamey)
                db_j23_nname2key = CnvSrchKey(db_j23_nname2)
                db_j23_nnamey2key = CnvSrchKey(db_j23_nnamey2)
                db_j23_cnotekey = CnvSrchKey(db_j23_cnote)
                db_j23_cnoteykey = CnvSrchKey(db_j23_cnotey)
                db_j23_keywordkey = CnvSrchKey(db_j23_keyword)
                db_j23_keywordykey = CnvSrchKey(db_j23_keywordy)
                db_j23_notekey = CnvSrchKey(db_j23_note)

                db_j23_nname3key = CnvSrchKey(db_j23_nname3)
                db_j23_nnamey3key = CnvSrchKey(db_j23_nnamey3)
                db_j23_onameykey = CnvSrchKey(db_j23_onamey)
                db_j23_pnamekey = CnvSrchKey(db_j23_pname)
                db_j23_pnameykey = CnvSrchKey(db_j23_pnamey)
                db_j23_snamekey = CnvSrchKey(db_j23_sname)
                db_j23_snameykey = CnvSrchKey(db_j23_snamey)

                'j23_year
                db_j23_year = StrToHankaku2(GetDatasetData(Tbl, 0, "j23_year"))
                'j23_pymd
                db_j23_pymd = StrToHankaku2(GetDatasetData(Tbl, 0, "j23_pymd"))
                'j23_rpage
                db_j23_rpage = StrToHankaku2(GetDatasetData(Tbl, 0, "j23_rpage"))

                'db_m30_collection_default 唯一の書誌データに対応する初期値のセット
                Make_m30_collection_default_for_Sys300_01_Only(
                    i_kintai.Checked, _
                    ck_zeikomi.Checked, _
                    i_m30_m05_code.Text, _
                    i_m30_m31_code.Text, _
                    i_m30_inputday.Text, _
                    i_m30_receiveday.Text, _
                    i_m30_m03_code.Text, _
                    i_m30_m04_code.Text, _
                    i_m30_m37_code.Text, _
                    ck_m30_newbook.Checked)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the staged db_ fields to the controls, with the ISBN box showing the 13-digit form.
    ''' The holdings NDC comes from db_m30_ndc here, unlike SearchLocalData_KSNO_SetDisplaydata.
    ''' </summary>
    Private Sub SearchIMarcData_ISBN_SetDisplaydata()

        l_j23_ksno_code.Text = db_j23_ksno_code
        i_isbn.Text = db_j23_isbn13

        i_j23_bname.Text = db_j23_bname
        i_j23_fname.Text = db_j23_fname
        i_j23_cnote.Text = StrtoDisp(db_j23_cnote)
        i_m23_year.Text = db_j23_year
        i_j23_pname.Text = db_j23_pname
        i_j23_ndc.Text = db_j23_ndc
        i_j23_MARC_ndc.Text = db_j23_MARC_ndc
        'マークの場合、2008/03/26導入的には、m30_anoterが入ることもある。
        '費用対効果とメリットから、残念だけど、i_m30_another側にも値を渡せないとする。
        i_m30_another.Text = db_m30_another
        i_m30_ndc.Text = db_m30_ndc

        ' An empty staged price clears the matching box rather than leaving an earlier value.
        If db_j23_price.Length > 0 Then
            i_j23_price.Text = db_j23_price
        Else
            i_j23_price.Text = ""
        End If
        If db_m30_price.Length > 0 Then
            i_m30_price.Text = db_m30_price
        Else
            i_m30_price.Text = ""
        End If

        '著者
        i_m24_m25_name_all.Text = db_m24_m25_name_all
        '別置記号
        i_m30_writermarc.Text = db_m30_writermarc
        '図書記号
        i_m30_libmarc.Text = db_m30_libmarc
        '巻冊記号
        i_m30_volmarc.Text = db_m30_volmarc
    End Sub
    '>>>20080925
    Public Sub SearchAccessData_ISBN_SetToVar(ByRef SQL_Con As SqlConnection)
        '<<<20080925

        Dim In_ISBN As String
        ' Same staging as SearchIMarcData_ISBN_SetToVar, but the source is SearchAccessData's
        ' fields and there is no table check, so the db_ fields are always filled. Volume mark,
        ' volume, version and the o-name reading are set empty, and m15_code is fixed at "1".
        Dim In_ISBN_10 As String
        Dim In_ISBN_13 As String

        'クリアー
        Clear_db_vars()

        ' pdate also feeds j23_year again and j23_pymd further down, so year and pymd end up from
        ' the same source.
        db_j23_year = StrToHankaku2(SearchAccessData.pdate)

        SearchIMarcData_ConvNDC(db_j23_MARC_ndc, db_j23_ndc, db_m30_another, db_m30_ndc, SearchAccessData.ndc)

        SearchIMarcData_ConvPrice(db_j23_price, db_m30_price, db_m30_price2, SearchAccessData.price, Not ck_zeikomi.Checked)

        'マーク(著者が複数)
        'マーク(著者が複数)
        SearchAccessData_ConvWriter(SQL_Con, db_m24_m25_name_all, db_Writer1Yomi, _
                                 SearchAccessData.wrtr_mlt, SearchAccessData.wrtr2_mlt, SearchAccessData.wrtr2y_mlt)
        ' The writer mark and library mark both depend on db_Writer1Yomi from
        ' SearchAccessData_ConvWriter, so that call stays first.
        SearchIMarcData_ConvWritermarc(db_m30_writermarc, db_Writer1Yomi)

        'マーク(書名読みが同じで異なる本があった場合の識別用)
        SearchIMarcData_ConvLibmarc(db_m30_libmarc, db_Writer1Yomi, SearchAccessData.bnamey)

        'キーワードテーブルへのレコードの追加
        SearchAccessData_ConvKeyword()

        'マーク(巻冊記号)
        db_m30_volmarc = ""

        '***********************************************************
        '特定した書誌データの追加
        '***********************************************************
        db_j23_code = 0
        ' ksno doubles as the local code, as m23_code does on the MARC path.
        db_j23_ksno_code = SearchAccessData.ksno
        db_j23_code_local = SearchAccessData.ksno

        'ISBN-10)
        In_ISBN = SearchAccessData.isbn

        ' Same ISBN-10-then-ISBN-13 checks as the MARC path, run twice to take each form.
        If cal_isbn10(In_ISBN, In_ISBN_10, In_ISBN_13) Then
            db_j23_isbn10 = In_ISBN_10
        ElseIf cal_isbn13(In_ISBN, In_ISBN_10, In_ISBN_13) Then
            db_j23_isbn10 = In_ISBN_10
        End If
        If cal_isbn10(In_ISBN, In_ISBN_10, In_ISBN_13) Then
            db_j23_isbn13 = In_ISBN_13
        ElseIf cal_isbn13(In_ISBN, In_ISBN_10, In_ISBN_13) Then
            db_j23_isbn13 = In_ISBN_13
        End If

        If db_j23_isbn13.Length < 1 Then
            cal_isbn10(db_j23_isbn10, db_j23_isbn10, db_j23_isbn13)
        End If

        db_j23_bname = SearchAccessData.bname

        db_j23_bnamey = SearchAccessData.bnamey
        db_j23_bnamey2 = SearchAccessData.bnamey2
        db_j23_rname = db_j23_bname
        db_j23_rnamey = db_j23_bnamey
        db_j23_fname = SearchAccessData.fname
        db_j23_fnamey = SearchAccessData.fnamey
        db_j23_nname = SearchAccessData.nname
        db_j23_nnamey = SearchAccessData.nnamey
        db_j23_nname2 = SearchAccessData.nname2
        db_j23_nnamey2 = SearchAccessData.nnamey2
        db_j23_nname3 = SearchAccessData.nname3
        db_j23_nnamey3 = SearchAccessData.nnamey3

        db_j23_cnote = SearchAccessData.cnote
        db_j23_cnotey = SearchAccessData.cnotey
        db_j23_keyword = SearchAccessData.j23_keyword
        db_j23_keywordy = SearchAccessData.j23_keywordy
        db_j23_onamey = ""
        db_j23_note = SearchAccessData.note
        db_j23_pname = SearchAccessData.pname
        db_j23_pnamey = SearchAccessData.pnamey
        db_j23_sname = SearchAccessData.sname
        db_j23_snamey = SearchAccessData.snamey

        ' pdate and page_w are stored as given here, while year, pymd and rpage below pass them
        ' through StrToHankaku2.
        db_j23_pdate = SearchAccessData.pdate

        db_j23_page = SearchAccessData.page_w

        'これは書式が異なるので問題だが現時点ではこのままにしている。
        '確認してタグ018$aを戻すかタグ018$aで変換部を調査し書式統一する必要が有る。
        db_j23_m15_code = "1"
        ' Only size is converted with StrToHankaku2. Volume and version stay empty on this path.
        db_j23_size = StrToHankaku2(SearchAccessData.size_w)
        db_j23_volume = ""
        db_j23_version = ""

        ' Search keys are built from the values just assigned, including the empty o-name reading.
        db_j23_bnamekey = CnvSrchKey(db_j23_bname)
        db_j23_bnameykey = CnvSrchKey(db_j23_bnamey)
        db_j23_bnamey2key = CnvSrchKey(db_j23_bnamey2)
        db_j23_rnamekey = CnvSrchKey(db_j23_rname)
        db_j23_rnameykey = CnvSrchKey(db_j23_rnamey)
        db_j23_fnamekey = CnvSrchKey(db_j23_fname)
        db_j23_fnameykey = CnvSrchKey(db_j23_fnamey)
        db_j23_nnamekey = CnvSrchKey(db_j23_nname)
        db_j23_nnameykey = CnvSrchKey(db_j23_nnamey)
        db_j23_nname2key = CnvSrchKey(db_j23_nname2)
        db_j23_nnamey2key = CnvSrchKey(db_j23_nnamey2)
        db_j23_cnotekey = CnvSrchKey(db_j23_cnote)
        db_j23_cnoteykey = CnvSrchKey(db_j23_cnotey)
        db_j23_keywordkey = CnvSrchKey(db_j23_keyword)
        db_j23_keywordykey = CnvSrchKey(db_j23_keywordy)
        db_j23_notekey = CnvSrchKey(db_j23_note)

        db_j23_nname3key = CnvSrchKey(db_j23_nname3)
        db_j23_nnamey3key = CnvSrchKey(db_j23_nnamey3)
        db_j23_onameykey = CnvSrchKey(db_j23_onamey)
        db_j23_pnamekey = CnvSrchKey(db_j23_pname)
        db_j23_pnameykey = CnvSrchKey(db_j23_pnamey)
        db_j23_snamekey = CnvSrchKey(db_j23_sname)
        db_j23_snameykey = CnvSrchKey(db_j23_snamey)

        'j23_year
        db_j23_year = StrToHankaku2(SearchAccessData.pdate)
        'j23_pymd
        db_j23_pymd = StrToHankaku2(SearchAccessData.pdate)
        'j23_rpage
        db_j23_rpage = StrToHankaku2(SearchAccessData.page_w)

        'db_m30_collection_default 唯一の書誌データに対応する初期値のセット
        Make_m30_collection_default_for_Sys300_01_Only(
            i_kintai.Checked, _
            ck_zeikomi.Checked, _
            i_m30_m05_code.Text, _
            i_m30_m31_code.Text, _
            i_m30_inputday.Text, _
            i_m30_receiveday.Text, _
            i_m30_m03_code.Text, _
            i_m30_m04_code.Text, _
            i_m30_m37_code.Text, _
            ck_m30_newbook.Checked)
    End Sub
    '>>>20080925
    Private Sub SearchAccessData_ISBN_SetDisplaydata()
        ' The access path fills the same db_ fields as the MARC path, so the MARC display routine
        ' serves both.
        SearchIMarcData_ISBN_SetDisplaydata()
    End Sub
    '<<<20080925
    Private Sub SearchLocalData_KSNO_SetDisplaydata()

        ' Shows the staged db_ fields after a local KSNO match, and copies SearchData's title
        ' reading into i_m23_bnamey. The holdings NDC box gets db_j23_ndc, and no ISBN, price or
        ' author box is touched.
        SearchData.i_m23_bnamey = SearchData.j23_bnamey


        i_j23_bname.Text = db_j23_bname
        i_j23_fname.Text = db_j23_fname
        i_j23_cnote.Text = StrtoDisp(db_j23_cnote)
        i_m23_year.Text = db_j23_year
        i_j23_pname.Text = db_j23_pname
        i_j23_ndc.Text = db_j23_ndc
        i_j23_MARC_ndc.Text = db_j23_MARC_ndc
        'マークの場合、2008/03/26導入的には、m30_anoterが入ることもある。
        '費用対効果とメリットから、残念だけど、i_m30_another側にも値を渡せないとする。
        i_m30_another.Text = db_m30_another
        i_m30_ndc.Text = db_j23_ndc

        '別置記号
        i_m30_writermarc.Text = db_m30_writermarc
        '図書記号
        i_m30_libmarc.Text = db_m30_libmarc
        '巻冊記号
        i_m30_volmarc.Text = db_m30_volmarc
    End Sub
    ''' <summary>
    ''' Finds the local record by KSNO code with no user selection step. It returns 0 when exactly
    ''' one record matches, with SearchData then holding it and its authors, 1 when several match,
    ''' and 2 when none match. Unlike SearchLocalData_ISBN, it shows no message and fills no
    ''' controls.
    ''' </summary>
    Private Function SearchLocalData_KSNO(ByRef SQL_Con As SqlConnection, ByVal in_KSNO As String) As Integer
        ' Reset so that an empty in_KSNO returns 2 instead of acting on a count left by the
        ' previous search.
        ISBN_MultiN = 0

        ' Quotes in the KSNO are doubled so the value stays inside the SQL string literal.
        If in_KSNO.Length > 0 Then

            ';ローカル書誌データの同一KSNOをみる(書誌データの存在をみる)
            SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_ksno_code=" & "'" & in_KSNO.Replace("'", "''") & "'")

            If ISBN_MultiN = 1 Then
                'ローカル書誌データセット
                SearchLocalData_ISBN_j23_book2(SQL_Con, SearchData.i_j23_code)

                '著者
                Read_m24_bookwriter_all(SQL_Con, SearchData.i_j23_code, SearchData.m24_m25_name_all, SearchData.m24_m25_namey1, SearchData.m24_m25_namey_all)
            End If

            If ISBN_MultiN = 1 Then

                '特定するケース

                Return 0
            End If
        End If

        ' Several matches are only reported through the return value. The caller decides what to
        ' show.
        If ISBN_MultiN > 1 Then
            'ローカルにKSNO一致が「複数」があるケース

            '自館蔵書の登録メニューページの処理(貸出への反映)は行わない
            Return 1
        End If


        Return 2


    End Function

End Class

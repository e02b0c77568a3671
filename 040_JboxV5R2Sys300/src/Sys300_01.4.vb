' Finds a book's bibliographic record by ISBN in the local j23 data, and otherwise builds one from
' an external record so the entry form can be filled. Two sources feed the shared Sys300_Work
' fields: the first row of the m23_book table in Sys300_Work.MARC_Dataset, or the
' Sys300_01_lib1.SearchAccessData record. Each source has a SetToVar method that clears those
' fields and fills them. A SetDisplaydata method then copies them onto the form's text boxes, so
' SetToVar has to run first. Setup_m30_Local fills the holdings fields from the newest
' m30_collection row for the book found in Sys300_01_lib1.SearchData. Notes for the operator are
' appended to l_input_guide, one line each.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Web  'HTmlエンコード用
Imports System.Runtime.InteropServices 'htmlヘルプのAPI
Imports System.Data.SqlTypes

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns 0 when exactly one local record matches the ISBN-13 and has been shown on the form.
    ''' Returns 1 when several match and none was picked; this also shows the MsgBx panel. Returns 2
    ''' otherwise, which includes an empty in_ISBN13. The match count is kept in
    ''' Sys300_01_lib1.ISBN_MultiN and is set by the lib1 search calls.
    ''' </summary>
    Private Function SearchLocalData_ISBN(ByRef SQL_Con As SqlClient.SqlConnection, ByVal in_ISBN10 As String, ByVal in_ISBN13 As String) As Integer

        ' The count is reset first, so that an empty ISBN-13, which skips every search, falls
        ' through to the "no local data" result 2.
        Sys300_01_lib1.ISBN_MultiN = 0

        If in_ISBN13.Length > 0 Then
            ' Single quotes are doubled so the value stays inside the SQL string literal; for
            ' example, ab'c becomes 'ab''c' in the WHERE clause.
            Sys300_01_lib1.SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_isbn13='" & in_ISBN13.Replace("'", "''") & "'")

            ' With several matches, SelectISBN_Multi picks one row and returns its index, or a
            ' negative value when none is picked; the checkbox is passed through to it. A negative
            ' result leaves ISBN_MultiN above 1, which leads to result 1 below.
            Dim i As Integer = Sys300_01_lib1.SelectISBN_Multi(Ch_ResultMultiGo.Checked)
            If i >= 0 Then
                Sys300_01_lib1.ISBN_MultiN = 0
                ' The count is zeroed again and the search is repeated on the picked row's
                ' j23_code, so the second search decides ISBN_MultiN by itself.
                Sys300_01_lib1.SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_code=" & Sys300_01_lib1.ISBN_j23_code(i).ToString)
            End If

            ' Only a single match gets the second-stage read and the writer lookup. These fill
            ' SearchData, including the combined writer names, before the form is updated from it.
            If Sys300_01_lib1.ISBN_MultiN = 1 Then
                Sys300_01_lib1.SearchLocalData_ISBN_j23_book2(SQL_Con, Sys300_01_lib1.SearchData.j23_code)
                JboxV5R2_Lib2.Read_m24_bookwriter_all(SQL_Con, Sys300_01_lib1.SearchData.j23_code, Sys300_01_lib1.SearchData.m24_m25_name_all, Sys300_01_lib1.SearchData.m24_m25_namey1, Sys300_01_lib1.SearchData.m24_m25_namey_all)


                i_j23_rname.Text = Sys300_01_lib1.SearchData.j23_rname
                i_j23_rnamey.Text = Sys300_01_lib1.SearchData.j23_rnamey
                Sys300_01_lib1.SearchData.j23_bnamey = Sys300_01_lib1.SearchData.j23_bnamey
                i_j23_fname.Text = Sys300_01_lib1.SearchData.j23_fname
                ' Unlike the other fields, the content note goes through StrtoDisp before it is
                ' shown.
                i_j23_cnote.Text = JboxV5R2_Lib.StrtoDisp(Sys300_01_lib1.SearchData.j23_cnote)
                i_j23_pname.Text = Sys300_01_lib1.SearchData.j23_pname
                i_j23_ndc.Text = Sys300_01_lib1.SearchData.j23_ndc
                i_j23_MARC_ndc.Text = Sys300_01_lib1.SearchData.j23_MARC_ndc
                i_m24_m25_name_all.Text = Sys300_01_lib1.SearchData.m24_m25_name_all
            End If

            ' This check stands apart from the block above, but both test the same count, so a
            ' single match always ends here with 0.
            If Sys300_01_lib1.ISBN_MultiN = 1 Then
                Return 0
            End If

        End If

        ' This is reached either with no ISBN-13 or with zero or several matches. Only a count
        ' above 1 shows the message box and is brought to the front over other controls.
        If Sys300_01_lib1.ISBN_MultiN > 1 Then
            'ローカルに書誌データが複数件あるとき
            MsgBxT.Text = "ローカル書誌データに同一ISBNが複数あり特定できません。"
            MsgBx.Visible = True
            MsgBx.BringToFront()
            Return 1
        Else
            'ローカルに書誌データが無い
            Return 2
        End If


    End Function
    ''' <summary>
    ''' 蔵書情報の初期値を設定する関数
    ''' </summary>
    ''' <param name="SQL_Con"></param>
    Private Sub Setup_m30_Local(ByRef SQL_Con As SqlClient.SqlConnection)
        ' Fills the holdings fields with the most recently updated m30_collection row for
        ' SearchData.j23_code, then looks up the location and shelf names for that row's codes.
        ' Every outcome adds a line to l_input_guide, so the operator sees which values were
        ' copied.
        Dim sql As String
        Dim Sql_cmd As SqlClient.SqlCommand
        Dim Sql_reader As SqlClient.SqlDataReader

        Dim m30_ndc As String = ""
        Dim m30_another As String = ""
        Dim m30_writermarc As String = ""
        Dim m30_libmarc As String = ""
        Dim m30_volmarc As String = ""
        ' Both codes default to "0" rather than empty. When there is no collection row, the name
        ' lookups below still run with code 0.
        Dim m30_m05_code As String = "0"
        Dim m30_m31_code As String = "0"
        Dim m30_price As String = ""

        Dim m30_m05_name As String = ""
        Dim m30_m31_name As String = ""

        ' The rows are sorted newest first, so the first Read gives the row to apply and a second
        ' Read only tells whether older rows exist.
        sql = "SELECT m30_ndc,m30_another,m30_writermarc,m30_libmarc,m30_volmarc,m30_m05_code,m30_m31_code,m30_price " & _
            "FROM m30_collection WHERE " & _
            "m30_j23_code=" & Sys300_01_lib1.SearchData.j23_code.ToString & _
            "ORDER BY m30_updtime DESC"
        Sql_cmd = New SqlClient.SqlCommand(sql, SQL_Con)
        Sql_reader = Sql_cmd.ExecuteReader

        If Sql_reader.Read = True Then

            ' GetSqlString(...).Value and the Int16 reads need non-NULL columns. A NULL in any of
            ' these raises a SqlNullValueException, which is not caught here.
            m30_ndc = Sql_reader.GetSqlString(0).Value
            m30_another = Sql_reader.GetSqlString(1).Value
            m30_writermarc = Sql_reader.GetSqlString(2).Value
            m30_libmarc = Sql_reader.GetSqlString(3).Value
            m30_volmarc = Sql_reader.GetSqlString(4).Value
            m30_m05_code = Sql_reader.GetSqlInt16(5).ToString
            m30_m31_code = Sql_reader.GetSqlInt16(6).ToString

            ' The price is read as SqlInt32 and turned into text for the text box. Its ToString
            ' gives the plain number for a non-NULL value.
            Dim m30_price_i As SqlInt32
            m30_price_i = Sql_reader.GetSqlInt32(7)
            m30_price = m30_price_i.ToString

            ' This second Read only picks which guide message to add; the data from the first row
            ' is kept either way.
            If Sql_reader.Read = True Then
                l_input_guide.Text &= "・蔵書データが複数あるので最新のものを適用しました。" & vbCrLf
            Else
                l_input_guide.Text &= "・蔵書データを適用しました。" & vbCrLf
            End If

            i_m30_ndc.Text = m30_ndc
            i_m30_another.Text = m30_another
            i_m30_writermarc.Text = m30_writermarc
            i_m30_libmarc.Text = m30_libmarc
            i_m30_volmarc.Text = m30_volmarc
            i_m30_price.Text = m30_price

        Else
            ' With no row, the text boxes are left as they were, and the guide text says these
            ' values were built from the bibliographic data.
            l_input_guide.Text &= "・蔵書データが無いので「書誌」から「ＮＤＣ分類」「別置記号」「著者記号」「図書記号」「巻記号」「購入価格」を作成しました。" & vbCrLf
        End If
        ' The reader has to be closed before another command runs on the same connection, because
        ' of the lookups that follow.
        Sql_reader.Close()
        Sql_cmd.Dispose()

        ' The location name is looked up first. The shelf lookup is nested inside because a shelf
        ' code only means something together with its location code.
        If m30_m05_code.Length > 0 Then
            sql = "SELECT m05_name FROM m05_location WHERE m05_code=" & m30_m05_code
            Sql_cmd = New SqlClient.SqlCommand(sql, SQL_Con)
            Sql_reader = Sql_cmd.ExecuteReader

            If Sql_reader.Read = True Then
                m30_m05_name = Sql_reader.GetSqlString(0).Value
            End If
            Sql_reader.Close()
            Sql_cmd.Dispose()

            If m30_m31_code.Length > 0 Then
                ' Shelves are keyed by both the location code and the shelf code. For example,
                ' location 3 with shelf 12 gives m31_m05_code=3 AND m31_code=12.
                sql = "SELECT m31_name FROM m31_bookshelf WHERE m31_m05_code=" & m30_m05_code & " AND m31_code=" & m30_m31_code
                Sql_cmd = New SqlClient.SqlCommand(sql, SQL_Con)
                Sql_reader = Sql_cmd.ExecuteReader

                If Sql_reader.Read = True Then
                    m30_m31_name = Sql_reader.GetSqlString(0).Value
                End If
                Sql_reader.Close()
                Sql_cmd.Dispose()
            End If

        End If


        ' When the checkbox is ticked, the operator's location is kept and only flagged if it
        ' differs from the collection record. When it is unticked, the looked-up name overwrites
        ' the box. An empty name from a failed lookup counts as a difference or gets copied in the
        ' same way.
        If ck_m30_m05_name.Checked = True Then
            If i_m30_m05_name.Text = m30_m05_name Then
            Else
                l_input_guide.Text &= "・「場所」は蔵書データのと違う所を示しています。正しいか確認をお願いします。" & vbCrLf
            End If
        Else
            i_m30_m05_name.Text = m30_m05_name
            l_input_guide.Text &= "・「場所」は蔵書データの複製です。正しいか確認をお願いします。" & vbCrLf
        End If
        ' Same rule as for the location: a ticked box keeps the shelf shown and only warns, and an
        ' unticked box takes the looked-up shelf name.
        If ck_m30_m31_name.Checked = True Then
            If i_m30_m31_name.Text = m30_m31_name Then
            Else
                l_input_guide.Text &= "・「排架場所」は蔵書データのと違う所を示しています。正しいか確認をお願いします。" & vbCrLf
            End If
        Else
            i_m30_m31_name.Text = m30_m31_name
            l_input_guide.Text &= "・「排架場所」は蔵書データの複製です。正しいか確認をお願いします。" & vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Fills the Sys300_Work fields from row 0 of m23_book in the MARC dataset, and uses the
    ''' m24_bookwriter and m20_keyword tables of the same dataset. This method does not touch the
    ''' form's bibliographic boxes. SearchIMarcData_ISBN_SetDisplaydata shows the result.
    ''' </summary>
    Private Sub SearchIMarcData_ISBN_SetToVar(ByRef SQL_Con As SqlClient.SqlConnection)
        'JBOX書誌化振り分けサーバー検索→変数に
        Dim isbn As String = ""
        Dim isbn10 As String = ""
        Dim isbn13 As String = ""

        ' The table may be missing from the dataset. In that case, and when it has no rows, the
        ' method only clears the fields.
        Dim db_m23_book As DataTable = Sys300_Work.MARC_Dataset.Tables("m23_book")

        ' Clearing first means that no value from an earlier search survives when the source
        ' leaves a field unset.
        Sys300_Work.Clear_db_vars()  '変数初期化


        'j23_year = 出版年
        'j23_MARC_ndc = m23_ndc
        'm30_another = m23_ndc の一部を小分類削除
        'm30_ndc = m23_ndc の一部を小分類削除
        If db_m23_book Is Nothing = False Then
            ' Only the first row is used, even when m23_book holds several.
            If db_m23_book.Rows.Count > 0 Then
                Sys300_Work.db_j23_year = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_year"))
                ' One m23_ndc string yields four fields through ByRef arguments: the MARC NDC, the
                ' bibliographic NDC, and the two holdings classification fields.
                Sys300_01_lib1.SearchIMarcData_ConvNDC(Sys300_Work.db_j23_MARC_ndc, Sys300_Work.db_j23_ndc, Sys300_Work.db_m30_another, Sys300_Work.db_m30_ndc, Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_ndc"))

                ' The last argument is true when ck_zeikomi is unticked. The price helper gets the
                ' opposite of the checkbox state.
                Sys300_01_lib1.SearchIMarcData_ConvPrice(Sys300_Work.db_j23_price, Sys300_Work.db_m30_price, Sys300_Work.db_m30_price2, Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_price"), ck_zeikomi.Checked = False)

                ' The writer conversion must come first. It sets db_Writer1Yomi, the reading of
                ' the first writer, which the writer mark and library mark conversions below take
                ' as input.
                Sys300_01_lib1.SearchIMarcData_ConvWriter(SQL_Con, Sys300_Work.db_m24_m25_name_all, Sys300_Work.db_Writer1Yomi, Sys300_Work.MARC_Dataset.Tables("m24_bookwriter"))

                Sys300_01_lib1.SearchIMarcData_ConvWritermarc(Sys300_Work.db_m30_writermarc, Sys300_Work.db_Writer1Yomi)
                Sys300_01_lib1.SearchIMarcData_ConvLibmarc(Sys300_Work.db_m30_libmarc, Sys300_Work.db_Writer1Yomi, Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_bnamey"))
                Sys300_01_lib1.SearchIMarcData_ConvKeyword(Sys300_Work.MARC_Dataset.Tables("m20_keyword"))
                Sys300_Work.db_m30_volmarc = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_volume")

                ' j23_code stays 0 because the record is not yet local. The source's m23_code is
                ' kept in both the ksno code and the local-code field instead.
                Sys300_Work.db_j23_code = 0
                Sys300_Work.db_j23_ksno_code = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_code")
                Sys300_Work.db_j23_code_local = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_code")

                '・ISBNコードの計算
                isbn = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_isbn")
                ' The raw ISBN is first tried as a 10-digit code and then as a 13-digit one, and
                ' the form that succeeds fills isbn10 and isbn13. The same test runs twice, once
                ' for each output field. If both fail, the cleared fields stay empty.
                If CvIMEv1.cal_isbn10(isbn, isbn10, isbn13) = True Then
                    Sys300_Work.db_j23_isbn10 = isbn10
                ElseIf CvIMEv1.cal_isbn13(isbn, isbn10, isbn13) = True Then
                    Sys300_Work.db_j23_isbn10 = isbn10
                End If
                If CvIMEv1.cal_isbn10(isbn, isbn10, isbn13) = True Then
                    Sys300_Work.db_j23_isbn13 = isbn13
                ElseIf CvIMEv1.cal_isbn13(isbn, isbn10, isbn13) = True Then
                    Sys300_Work.db_j23_isbn13 = isbn13
                End If
                ' When no ISBN-13 came out, the ISBN-10 field is fed back to cal_isbn10 so that it
                ' can fill both fields.
                If Sys300_Work.db_j23_isbn13.Length < 1 Then
                    CvIMEv1.cal_isbn10(Sys300_Work.db_j23_isbn10, Sys300_Work.db_j23_isbn10, Sys300_Work.db_j23_isbn13)
                End If

                Sys300_Work.db_j23_bname = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_bname")
                Sys300_Work.db_j23_bnamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_bnamey")
                Sys300_Work.db_j23_bnamey2 = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_bnamey2")

                '同じ書名を
                Sys300_Work.db_j23_rname = Sys300_Work.db_j23_bname
                Sys300_Work.db_j23_rnamey = Sys300_Work.db_j23_bnamey

                Sys300_Work.db_j23_fname = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_fname")
                Sys300_Work.db_j23_fnamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_fnamey")
                Sys300_Work.db_j23_nname = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nname")
                Sys300_Work.db_j23_nnamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nnamey")
                Sys300_Work.db_j23_nname2 = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nname2")
                Sys300_Work.db_j23_nnamey2 = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nnamey2")
                Sys300_Work.db_j23_nname3 = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nname3")
                Sys300_Work.db_j23_nnamey3 = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_nnamey3")
                Sys300_Work.db_j23_cnote = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_cnote")
                Sys300_Work.db_j23_cnotey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_cnotey")
                Sys300_Work.db_j23_keyword = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_keyword")
                Sys300_Work.db_j23_keywordy = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_keywordy")
                Sys300_Work.db_j23_onamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_onamey")
                Sys300_Work.db_j23_note = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_note")
                Sys300_Work.db_j23_pname = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_pname")
                Sys300_Work.db_j23_pnamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_pnamey")
                Sys300_Work.db_j23_sname = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_sname")
                Sys300_Work.db_j23_snamey = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_snamey")
                Sys300_Work.db_j23_pdate = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_pdate"))
                Sys300_Work.db_j23_page = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_page"))
                Sys300_Work.db_j23_m15_code = Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_m15_code")
                Sys300_Work.db_j23_size = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_size"))
                Sys300_Work.db_j23_volume = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_volume"))
                Sys300_Work.db_j23_version = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_version"))
                ' The search keys are computed only after every text field is set. They include
                ' rname and rnamey, which were copied from the title just above, so key and field
                ' always come from the same text.
                Sys300_Work.db_j23_bnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bname)
                Sys300_Work.db_j23_bnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bnamey)
                Sys300_Work.db_j23_bnamey2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bnamey2)
                Sys300_Work.db_j23_rnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_rname)
                Sys300_Work.db_j23_rnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_rnamey)
                Sys300_Work.db_j23_fnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_fname)
                Sys300_Work.db_j23_fnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_fnamey)
                Sys300_Work.db_j23_nnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname)
                Sys300_Work.db_j23_nnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey)
                Sys300_Work.db_j23_nname2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname2)
                Sys300_Work.db_j23_nnamey2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey2)
                Sys300_Work.db_j23_cnotekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_cnote)
                Sys300_Work.db_j23_cnoteykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_cnotey)
                Sys300_Work.db_j23_keywordkey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_keyword)
                Sys300_Work.db_j23_keywordykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_keywordy)
                Sys300_Work.db_j23_notekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_note)
                Sys300_Work.db_j23_nname3key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname3)
                Sys300_Work.db_j23_nnamey3key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey3)
                Sys300_Work.db_j23_onameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_onamey)
                Sys300_Work.db_j23_pnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_pname)
                Sys300_Work.db_j23_pnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_pnamey)
                Sys300_Work.db_j23_snamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_sname)
                Sys300_Work.db_j23_snameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_snamey)

                Sys300_Work.db_j23_year = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_year"))
                Sys300_Work.db_j23_pymd = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_pymd"))
                Sys300_Work.db_j23_rpage = CvIMEv1.StrToHankaku2(Sys300_01_lib1.GetDatasetData(db_m23_book, 0, "m23_rpage"))

                ' The default holdings values are built from the form's current checkboxes and
                ' i_m30_* boxes. Those boxes still hold what they showed before this call, because
                ' the NDC and mark values computed here only reach the form in SetDisplaydata.
                Sys300_DB_Lib.Make_m30_collection_default_for_Sys300_01_Only1(i_kintai.Checked, ck_zeikomi.Checked, ck_m30_another.Checked, i_m30_m05_code.Text, i_m30_m31_code.Text, i_m30_inputday.Text, i_m30_receiveday.Text, i_m30_m03_code.Text, i_m30_m04_code.Text, i_m30_m37_code.Text, i_m30_furnishingsflg_code.Text, ck_m30_newbook.Checked, i_m30_another.Text, i_m30_ndc.Text, i_m30_writermarc.Text, i_m30_libmarc.Text, i_m30_volmarc.Text)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the Sys300_Work fields filled by either SetToVar method onto the form. Nothing is
    ''' read from the database here.
    ''' </summary>
    Private Sub SearchIMarcData_ISBN_SetDisplaydata()
        'JBOX書誌化振り分けサーバー検索→変数→画面に
        l_j23_ksno_code.Text = Sys300_Work.db_j23_ksno_code
        ' The ISBN box shows the 13-digit form worked out in SetToVar.
        i_isbn.Text = Sys300_Work.db_j23_isbn13


        '同じ書名を
        i_j23_rname.Text = Sys300_Work.db_j23_rname
        i_j23_rnamey.Text = Sys300_Work.db_j23_rnamey

        i_j23_fname.Text = Sys300_Work.db_j23_fname
        i_j23_cnote.Text = JboxV5R2_Lib.StrtoDisp(Sys300_Work.db_j23_cnote)
        i_m23_year.Text = Sys300_Work.db_j23_year
        i_j23_pname.Text = Sys300_Work.db_j23_pname


        i_j23_ndc.Text = Sys300_Work.db_j23_ndc
        i_j23_MARC_ndc.Text = Sys300_Work.db_j23_MARC_ndc

        i_m30_another.Text = Sys300_Work.db_m30_another
        i_m30_ndc.Text = Sys300_Work.db_m30_ndc

        ' An empty price clears the box instead of leaving the previous book's price on screen.
        If Sys300_Work.db_j23_price.Length > 0 Then
            i_j23_price.Text = Sys300_Work.db_j23_price
        Else
            i_j23_price.Text = ""
        End If
        If Sys300_Work.db_m30_price.Length > 0 Then
            i_m30_price.Text = Sys300_Work.db_m30_price
        Else
            i_m30_price.Text = ""
        End If

        i_m24_m25_name_all.Text = Sys300_Work.db_m24_m25_name_all
        i_m30_writermarc.Text = Sys300_Work.db_m30_writermarc

        i_m30_libmarc.Text = Sys300_Work.db_m30_libmarc
        i_m30_volmarc.Text = Sys300_Work.db_m30_volmarc

    End Sub

    ''' <summary>
    ''' Follows the same steps as the MARC version but takes its values from SearchAccessData.
    ''' Several fields have no counterpart in that record and are set to fixed values.
    ''' </summary>
    Public Sub SearchAccessData_ISBN_SetToVar(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim isbn As String = ""
        Dim isbn10 As String = ""
        Dim isbn13 As String = ""

        Sys300_Work.Clear_db_vars()  '変数初期化

        ' The year comes from the publication date field, because this source gives no separate
        ' year.
        Sys300_Work.db_j23_year = CvIMEv1.StrToHankaku2(Sys300_01_lib1.SearchAccessData.pdate)

        Sys300_01_lib1.SearchIMarcData_ConvNDC(Sys300_Work.db_j23_MARC_ndc, Sys300_Work.db_j23_ndc, Sys300_Work.db_m30_another, Sys300_Work.db_m30_ndc, Sys300_01_lib1.SearchAccessData.ndc)

        Sys300_01_lib1.SearchIMarcData_ConvPrice(Sys300_Work.db_j23_price, Sys300_Work.db_m30_price, Sys300_Work.db_m30_price2, Sys300_01_lib1.SearchAccessData.price, ck_zeikomi.Checked = False)

        ' The writers come from three multi-valued fields of the record instead of a table.
        ' db_Writer1Yomi is set the same way, for the two mark conversions that follow.
        Sys300_01_lib1.SearchAccessData_ConvWriter(SQL_Con, Sys300_Work.db_m24_m25_name_all, Sys300_Work.db_Writer1Yomi, Sys300_01_lib1.SearchAccessData.wrtr_mlt, Sys300_01_lib1.SearchAccessData.wrtr2_mlt, Sys300_01_lib1.SearchAccessData.wrtr2y_mlt)

        Sys300_01_lib1.SearchIMarcData_ConvWritermarc(Sys300_Work.db_m30_writermarc, Sys300_Work.db_Writer1Yomi)
        Sys300_01_lib1.SearchIMarcData_ConvLibmarc(Sys300_Work.db_m30_libmarc, Sys300_Work.db_Writer1Yomi, Sys300_01_lib1.SearchAccessData.bnamey)
        ' Unlike the MARC path, no keyword table is passed; the helper works from SearchAccessData
        ' itself.
        Sys300_01_lib1.SearchAccessData_ConvKeyword()

        ' This source has no volume value, so the volume mark starts empty.
        Sys300_Work.db_m30_volmarc = ""


        Sys300_Work.db_j23_code = 0
        ' The record's ksno serves as both the ksno code and the local code, while j23_code stays
        ' 0, as in the MARC path.
        Sys300_Work.db_j23_ksno_code = Sys300_01_lib1.SearchAccessData.ksno
        Sys300_Work.db_j23_code_local = Sys300_01_lib1.SearchAccessData.ksno

        '・ISBNコードの計算
        isbn = Sys300_01_lib1.SearchAccessData.isbn
        ' Same two-pass ISBN-10 then ISBN-13 derivation and ISBN-10 fallback as in the MARC path.
        If CvIMEv1.cal_isbn10(isbn, isbn10, isbn13) = True Then
            Sys300_Work.db_j23_isbn10 = isbn10
        ElseIf CvIMEv1.cal_isbn13(isbn, isbn10, isbn13) = True Then
            Sys300_Work.db_j23_isbn10 = isbn10
        End If
        If CvIMEv1.cal_isbn10(isbn, isbn10, isbn13) = True Then
            Sys300_Work.db_j23_isbn13 = isbn13
        ElseIf CvIMEv1.cal_isbn13(isbn, isbn10, isbn13) = True Then
            Sys300_Work.db_j23_isbn13 = isbn13
        End If
        If Sys300_Work.db_j23_isbn13.Length < 1 Then
            CvIMEv1.cal_isbn10(Sys300_Work.db_j23_isbn10, Sys300_Work.db_j23_isbn10, Sys300_Work.db_j23_isbn13)
        End If

        Sys300_Work.db_j23_bname = Sys300_01_lib1.SearchAccessData.bname
        Sys300_Work.db_j23_bnamey = Sys300_01_lib1.SearchAccessData.bnamey
        Sys300_Work.db_j23_bnamey2 = Sys300_01_lib1.SearchAccessData.bnamey2
        '同じ書名を
        Sys300_Work.db_j23_rname = Sys300_Work.db_j23_bname
        Sys300_Work.db_j23_rnamey = Sys300_Work.db_j23_bnamey
        Sys300_Work.db_j23_fname = Sys300_01_lib1.SearchAccessData.fname
        Sys300_Work.db_j23_fnamey = Sys300_01_lib1.SearchAccessData.fnamey
        Sys300_Work.db_j23_nname = Sys300_01_lib1.SearchAccessData.nname
        Sys300_Work.db_j23_nnamey = Sys300_01_lib1.SearchAccessData.nnamey
        Sys300_Work.db_j23_nname2 = Sys300_01_lib1.SearchAccessData.nname2
        Sys300_Work.db_j23_nnamey2 = Sys300_01_lib1.SearchAccessData.nnamey2
        Sys300_Work.db_j23_nname3 = Sys300_01_lib1.SearchAccessData.nname3
        Sys300_Work.db_j23_nnamey3 = Sys300_01_lib1.SearchAccessData.nnamey3
        Sys300_Work.db_j23_cnote = Sys300_01_lib1.SearchAccessData.cnote
        Sys300_Work.db_j23_cnotey = Sys300_01_lib1.SearchAccessData.cnotey
        Sys300_Work.db_j23_keyword = Sys300_01_lib1.SearchAccessData.j23_keyword
        Sys300_Work.db_j23_keywordy = Sys300_01_lib1.SearchAccessData.j23_keywordy
        ' onamey has no source field here and is set empty, so its search key below is built from
        ' an empty string.
        Sys300_Work.db_j23_onamey = ""
        Sys300_Work.db_j23_note = Sys300_01_lib1.SearchAccessData.note
        Sys300_Work.db_j23_pname = Sys300_01_lib1.SearchAccessData.pname
        Sys300_Work.db_j23_pnamey = Sys300_01_lib1.SearchAccessData.pnamey
        Sys300_Work.db_j23_sname = Sys300_01_lib1.SearchAccessData.sname
        Sys300_Work.db_j23_snamey = Sys300_01_lib1.SearchAccessData.snamey
        ' pdate and page are copied as they are, while size and the year, pymd and rpage fields
        ' below go through StrToHankaku2.
        Sys300_Work.db_j23_pdate = Sys300_01_lib1.SearchAccessData.pdate
        Sys300_Work.db_j23_page = Sys300_01_lib1.SearchAccessData.page_w
        ' The m15 code is fixed at "1" for every record from this source.
        Sys300_Work.db_j23_m15_code = "1"
        Sys300_Work.db_j23_size = CvIMEv1.StrToHankaku2(Sys300_01_lib1.SearchAccessData.size_w)
        Sys300_Work.db_j23_volume = ""
        Sys300_Work.db_j23_version = ""


        Sys300_Work.db_j23_bnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bname)
        Sys300_Work.db_j23_bnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bnamey)
        Sys300_Work.db_j23_bnamey2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_bnamey2)
        Sys300_Work.db_j23_rnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_rname)
        Sys300_Work.db_j23_rnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_rnamey)
        Sys300_Work.db_j23_fnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_fname)
        Sys300_Work.db_j23_fnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_fnamey)
        Sys300_Work.db_j23_nnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname)
        Sys300_Work.db_j23_nnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey)
        Sys300_Work.db_j23_nname2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname2)
        Sys300_Work.db_j23_nnamey2key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey2)
        Sys300_Work.db_j23_cnotekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_cnote)
        Sys300_Work.db_j23_cnoteykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_cnotey)
        Sys300_Work.db_j23_keywordkey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_keyword)
        Sys300_Work.db_j23_keywordykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_keywordy)
        Sys300_Work.db_j23_notekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_note)
        Sys300_Work.db_j23_nname3key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nname3)
        Sys300_Work.db_j23_nnamey3key = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_nnamey3)
        Sys300_Work.db_j23_onameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_onamey)
        Sys300_Work.db_j23_pnamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_pname)
        Sys300_Work.db_j23_pnameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_pnamey)
        Sys300_Work.db_j23_snamekey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_sname)
        Sys300_Work.db_j23_snameykey = CvIMEv1.CnvSrchKey(Sys300_Work.db_j23_snamey)

        Sys300_Work.db_j23_year = CvIMEv1.StrToHankaku2(Sys300_01_lib1.SearchAccessData.pdate)
        ' pdate feeds both the year and the pymd field, so the two always come from the same
        ' value.
        Sys300_Work.db_j23_pymd = CvIMEv1.StrToHankaku2(Sys300_01_lib1.SearchAccessData.pdate)
        Sys300_Work.db_j23_rpage = CvIMEv1.StrToHankaku2(Sys300_01_lib1.SearchAccessData.page_w)

        ' Same default-holdings call as the MARC path, with the form's current holdings values.
        Sys300_DB_Lib.Make_m30_collection_default_for_Sys300_01_Only1(i_kintai.Checked, ck_zeikomi.Checked, ck_m30_another.Checked, i_m30_m05_code.Text, i_m30_m31_code.Text, i_m30_inputday.Text, i_m30_receiveday.Text, i_m30_m03_code.Text, i_m30_m04_code.Text, i_m30_m37_code.Text, i_m30_furnishingsflg_code.Text, ck_m30_newbook.Checked, i_m30_another.Text, i_m30_ndc.Text, i_m30_writermarc.Text, i_m30_libmarc.Text, i_m30_volmarc.Text)

    End Sub


    ''' <summary>
    ''' Both sources fill the same Sys300_Work fields, so the MARC display routine serves for this
    ''' source too.
    ''' </summary>
    Private Sub SearchAccessData_ISBN_SetDisplaydata()
        'JBOX書誌化振り分けサーバー検索→変数→画面に
        SearchIMarcData_ISBN_SetDisplaydata()

    End Sub

    ''' <summary>
    ''' Shows a smaller set of the Sys300_Work fields than SearchIMarcData_ISBN_SetDisplaydata. The
    ''' ISBN, ksno code, title reading and price boxes keep whatever they held before.
    ''' </summary>
    Private Sub SearchLocalData_KSNO_SetDisplaydata()

        Sys300_01_lib1.SearchData.j23_bname = Sys300_01_lib1.SearchData.j23_bname
        Sys300_01_lib1.SearchData.j23_bnamey = Sys300_01_lib1.SearchData.j23_bnamey
        Sys300_01_lib1.SearchData.j23_bnamey2 = Sys300_01_lib1.SearchData.j23_bnamey2

        '同じ書名を
        i_j23_rname.Text = Sys300_Work.db_j23_rname

        i_j23_fname.Text = Sys300_Work.db_j23_fname
        i_j23_cnote.Text = JboxV5R2_Lib.StrtoDisp(Sys300_Work.db_j23_cnote)
        i_m23_year.Text = Sys300_Work.db_j23_year
        i_j23_pname.Text = Sys300_Work.db_j23_pname


        i_m24_m25_name_all.Text = Sys300_Work.db_m24_m25_name_all
        i_j23_ndc.Text = Sys300_Work.db_j23_ndc
        i_j23_MARC_ndc.Text = Sys300_Work.db_j23_MARC_ndc
        i_m30_another.Text = Sys300_Work.db_m30_another
        i_m30_ndc.Text = Sys300_Work.db_j23_ndc

        i_m30_writermarc.Text = Sys300_Work.db_m30_writermarc

        i_m30_libmarc.Text = Sys300_Work.db_m30_libmarc
        i_m30_volmarc.Text = Sys300_Work.db_m30_volmarc

    End Sub

End Class

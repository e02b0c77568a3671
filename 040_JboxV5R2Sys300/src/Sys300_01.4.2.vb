' Drives the book-registration screen of this user control: an ISBN typed or scanned into i_isbn
' is looked up first in the local SQL Server tables or in an external bibliographic source, and
' the match is loaded into the shared db_ fields, SearchData and the form controls. Focus then
' moves to the price box, or straight to the holding-number box, and Enter there or F1 calls
' zousyo_add. zousyo_add uses the result of input_zousyono to create a new holding, attach to an
' existing record, or ask before reallocating. zousyo_add relies on input_ISBN having filled
' db_j23_code and the other db_ fields for the current book, and Clear_ISBN_Data resets them for
' the next item. ProcessDialogKey and the focus handlers give keyboard-only movement between the
' three input boxes, and the checkboxes beside the multi-purpose fields mark values that survive
' each reset.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Lib
Imports JboxV5R2_Const
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Sys300_lib
Imports JboxV5R2_Sys300_Work

Imports System.Data.SqlClient

Imports CvIME

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads the local bibliographic row whose j23_ksno_code equals in_ksno into the db_ fields,
    ''' then derives the price, writer MARC and library MARC values and reloads keywords and the
    ''' multi-purpose defaults. SQL_Con must already be open; it is only borrowed and stays open for
    ''' the caller. Columns are read by ordinal, so the SELECT list order is the contract: for
    ''' example 18 is the price, 24 and 25 the ISBN-10 and ISBN-13, and 38 the ISNULL'd volume.
    ''' </summary>
    Private Sub SearchLocalData_KSNO_SetToVar(ByRef SQL_Con As SqlConnection, ByVal in_ksno As String)
        Dim SQL_R As SqlDataReader
        Dim SQL_C As SqlCommand


        ' Reset first so that when no row matches, db_j23_code stays 0 and get_dbw_j23_code later
        ' creates a new j23 record instead of reusing the previous book's code; the other db_
        ' fields are not reset here and keep whatever they held.
        db_j23_code = 0
        ' Both joins are LEFT, so a book1 row is returned even without matching book2 or book6
        ' rows. Columns not wrapped in ISNULL are later read with GetSqlString(...).Value, which
        ' throws on NULL, so they must hold values for a matched row. j23_volume is listed twice;
        ' ordinal 23 is skipped and ordinal 38 is the one read.
        Dim SQL_TXT As String = "SELECT j23_book1.j23_code," & _
                                "j23_ksno_code,j23_code_local," & _
                                "j23_bname,j23_bnamey,j23_bnamey2," & _
                                "j23_rname,j23_rnamey," & _
                                "j23_fname,j23_fnamey," & _
                                "j23_nname,j23_nnamey," & _
                                "j23_nname2,j23_nnamey2," & _
                                "j23_nname3,j23_nnamey3," & _
                                "j23_cnote,j23_cnotey," & _
                                "ISNULL(j23_price,'') " & _
                                ",j23_ndc,j23_MARC_ndc" & _
                                ",ISNULL(j23_writerlist,'')" & _
                                ",ISNULL(j23_writerylist,'') " & _
                                ",j23_volume,j23_isbn10,j23_isbn13" & _
                                ",ISNULL(j23_keyword,'')" & _
                                ",ISNULL(j23_keywordy,'')" & _
                                ",ISNULL(j23_onamey,'')" & _
                                ",ISNULL(j23_note,'')" & _
                                ",ISNULL(j23_pname,'')" & _
                                ",ISNULL(j23_pnamey,'')" & _
                                ",ISNULL(j23_sname,'')" & _
                                ",ISNULL(j23_snamey,'')" & _
                                ",ISNULL(j23_pdate,'')" & _
                                ",ISNULL(j23_page,'')" & _
                                ",ISNULL(j23_m15_code,'')" & _
                                ",ISNULL(j23_size,'')" & _
                                ",ISNULL(j23_volume,'')" & _
                                ",ISNULL(j23_version,'')" & _
                                " FROM j23_book1 " & _
                                               "LEFT JOIN j23_book2 ON j23_book2.j23_code=j23_book1.j23_code " & _
                                               " LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code " & _
                                               " WHERE j23_ksno_code=@ksno"

        SQL_C = New SqlCommand(SQL_TXT, SQL_Con)
        ' If(in_ksno, "") sends an empty string instead of Nothing, because a parameter added with
        ' a Nothing value is treated as not supplied and the command fails.
        SQL_C.Parameters.AddWithValue("@ksno", If(in_ksno, ""))
        SQL_R = SQL_C.ExecuteReader()
        ' The Finally closes the reader before the calls below reuse SQL_Con; ReadKeywordData
        ' needs the connection while no other reader is open on it.
        Try

        ' Only the first matching row is used; further rows with the same ksno code are ignored.
        If SQL_R.Read Then
            ' db_m30_volmarc and db_j23_volume both come from ordinal 38, so the holding's volume
            ' text starts as the bibliographic volume.
            db_m30_volmarc = SQL_R.GetSqlString(38).Value

            db_j23_ksno_code = SQL_R.GetSqlString(1).Value

            db_j23_isbn10 = SQL_R.GetSqlString(24).Value
            db_j23_isbn13 = SQL_R.GetSqlString(25).Value

            db_j23_code = SQL_R.GetSqlInt32(0).Value
            db_j23_bname = SQL_R.GetSqlString(3).Value
            db_j23_bnamey = SQL_R.GetSqlString(4).Value
            db_j23_bnamey2 = SQL_R.GetSqlString(5).Value
            db_j23_rname = SQL_R.GetSqlString(6).Value
            db_j23_rnamey = SQL_R.GetSqlString(7).Value
            db_j23_fname = SQL_R.GetSqlString(8).Value
            db_j23_fnamey = SQL_R.GetSqlString(9).Value
            db_j23_nname = SQL_R.GetSqlString(10).Value
            db_j23_nnamey = SQL_R.GetSqlString(11).Value
            db_j23_nname2 = SQL_R.GetSqlString(12).Value
            db_j23_nnamey2 = SQL_R.GetSqlString(13).Value
            db_j23_nname3 = SQL_R.GetSqlString(14).Value
            db_j23_nnamey3 = SQL_R.GetSqlString(15).Value
            db_j23_cnote = SQL_R.GetSqlString(16).Value
            db_j23_cnotey = SQL_R.GetSqlString(17).Value
            db_j23_keyword = SQL_R.GetSqlString(26).Value
            db_j23_keywordy = SQL_R.GetSqlString(27).Value
            db_j23_onamey = SQL_R.GetSqlString(28).Value
            db_j23_note = SQL_R.GetSqlString(29).Value

            db_j23_pname = SQL_R.GetSqlString(30).Value
            db_j23_pnamey = SQL_R.GetSqlString(31).Value
            db_j23_sname = SQL_R.GetSqlString(32).Value
            db_j23_snamey = SQL_R.GetSqlString(33).Value
            db_j23_pdate = SQL_R.GetSqlString(34).Value
            db_j23_page = SQL_R.GetSqlString(35).Value

            ' Ordinal 36 is read as a 16-bit integer and stored as text.
            db_j23_m15_code = SQL_R.GetSqlInt16(36).ToString()
            db_j23_size = SQL_R.GetSqlString(37).Value
            db_j23_volume = SQL_R.GetSqlString(38).Value
            db_j23_version = SQL_R.GetSqlString(39).Value

            db_j23_price = SQL_R.GetSqlString(18).Value
            db_j23_ndc = SQL_R.GetSqlString(19).Value
            db_j23_MARC_ndc = SQL_R.GetSqlString(20).Value
            db_m24_m25_name_all = SQL_R.GetSqlString(21).Value
            db_Writer1Yomi = SQL_R.GetSqlString(22).Value
            ' The holding NDC starts as a copy of the bibliographic NDC just read.
            db_m30_ndc = db_j23_ndc
        End If
        Finally
        SQL_R.Close()
        SQL_C.Dispose()
        End Try

        ' Runs after the reader is closed, using the MARC NDC from ordinal 20 to fill
        ' db_m30_another.
        SearchIMarcData_Con_m30_another(db_m30_another, db_j23_MARC_ndc)

        ' db_j23_price is passed both as the source and as an output. The last argument is the
        ' negation of ck_zeikomi, so a checked box passes False. The converted values land in
        ' db_m30_price and db_m30_price2.
        SearchIMarcData_ConvPrice(db_j23_price, db_m30_price _
                        , db_m30_price2, db_j23_price _
                        , Not ck_zeikomi.Checked)
        ' An empty converted price leaves the box blank.
        If db_m30_price.Length > 0 Then
            i_m30_price.Text = db_m30_price
        Else
            i_m30_price.Text = ""
        End If

        ' The writer reading from ordinal 22 feeds the writer MARC, and together with the title
        ' reading it feeds the library MARC below.
        SearchIMarcData_ConvWritermarc(db_m30_writermarc, db_Writer1Yomi)

        SearchIMarcData_ConvLibmarc(db_m30_libmarc, db_Writer1Yomi, db_j23_bnamey)

        '' キーワードデータを変換
        ReadKeywordData(SQL_Con, db_j23_code)
        '' 多目的項目データを再セット
        Make_m30_collection_default_for_Sys300_01_Only( _
                            i_kintai.Checked, _
                            ck_zeikomi.Checked, i_m30_m05_code.Text, i_m30_m31_code.Text, _
                            i_m30_inputday.Text, i_m30_receiveday.Text, _
                            i_m30_m03_code.Text, i_m30_m04_code.Text, i_m30_m37_code.Text, _
                            ck_m30_newbook.Checked)

    End Sub


    ''' <summary>
    ''' Reduced variant of the loader above: it reads only ordinals 0 to 18 (codes, titles, names,
    ''' notes and price) from book1 and book2 and converts the price. It leaves the ISBN, NDC,
    ''' keyword, writer and multi-purpose values untouched, and closes the reader without a Finally.
    ''' </summary>
    Private Sub xx_SearchLocalData_KSNO_SetToVar(ByRef SQL_Con As SqlConnection, ByVal in_ksno As String)
        Dim SQL_R As SqlDataReader
        Dim SQL_C As SqlCommand


        ' Same reset as in the full loader: no match leaves db_j23_code at 0.
        db_j23_code = 0
        Dim SQL_TXT As String = "SELECT j23_book1.j23_code" & _
                               ",j23_ksno_code,j23_code_local" & _
                               ",j23_bname,j23_bnamey,j23_bnamey2" & _
                                ",j23_rname,j23_rnamey" & _
                                ",j23_fname,j23_fnamey" & _
                                ",j23_nname,j23_nnamey" & _
                                ",j23_nname2,j23_nnamey2" & _
                                ",j23_nname3,j23_nnamey3" & _
                                ",j23_cnote,j23_cnotey" & _
                                ",ISNULL(j23_price,'') " & _
                                " FROM j23_book1 " & _
                               "LEFT JOIN j23_book2 ON j23_book2.j23_code=j23_book1.j23_code " & _
                               "WHERE j23_ksno_code=@ksno"

        SQL_C = New SqlCommand(SQL_TXT, SQL_Con)
        SQL_C.Parameters.AddWithValue("@ksno", If(in_ksno, ""))
        SQL_R = SQL_C.ExecuteReader()

        ' The first matching row fills the fields; with no match they keep their previous values.
        If SQL_R.Read Then
            db_j23_code = SQL_R.GetSqlInt32(0).Value
            db_j23_bname = SQL_R.GetSqlString(3).Value
            db_j23_bnamey = SQL_R.GetSqlString(4).Value
            db_j23_bnamey2 = SQL_R.GetSqlString(5).Value
            db_j23_rname = SQL_R.GetSqlString(6).Value
            db_j23_rnamey = SQL_R.GetSqlString(7).Value
            db_j23_fname = SQL_R.GetSqlString(8).Value
            db_j23_fnamey = SQL_R.GetSqlString(9).Value
            db_j23_nname = SQL_R.GetSqlString(10).Value
            db_j23_nnamey = SQL_R.GetSqlString(11).Value
            db_j23_nname2 = SQL_R.GetSqlString(12).Value
            db_j23_nnamey2 = SQL_R.GetSqlString(13).Value
            db_j23_nname3 = SQL_R.GetSqlString(14).Value
            db_j23_nnamey3 = SQL_R.GetSqlString(15).Value
            db_j23_cnote = SQL_R.GetSqlString(16).Value
            db_j23_cnotey = SQL_R.GetSqlString(17).Value
            db_j23_price = SQL_R.GetSqlString(18).Value
        End If
        SQL_R.Close()
        SQL_C.Dispose()

        ' Same price conversion and display as in the full loader, controlled by the inverted
        ' ck_zeikomi flag.
        SearchIMarcData_ConvPrice(db_j23_price, db_m30_price _
                        , db_m30_price2, db_j23_price _
                        , Not ck_zeikomi.Checked)
        If db_m30_price.Length > 0 Then
            i_m30_price.Text = db_m30_price
        Else
            i_m30_price.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' ISBN表示データとDB変数をクリア
    ''' ISBN/価格以外の入力データのクリア条件=既存入力チェック有り並び場合はクリア不可
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Clear_ISBN_Data()

        ' Hiding the badge removes the MARC or local-source label left from the previous lookup.
        l_IsData.Visible = False
        '' ISBN/価格以外の入力データのクリア
        i_kakaku.Text = ""
        ' The bibliographic and MARC display boxes are always cleared, whatever the checkboxes
        ' say.
        i_j23_bname.Text = ""
        i_j23_fname.Text = ""
        i_j23_cnote.Text = ""
        i_m24_m25_name_all.Text = ""
        i_j23_pname.Text = ""
        i_j23_ndc.Text = ""
        i_j23_price.Text = ""
        i_m30_ndc.Text = ""
        i_m30_writermarc.Text = ""
        i_m30_libmarc.Text = ""

        i_m30_volmarc.Text = ""
        l_j23_ksno_code.Text = ""
        i_j23_MARC_ndc.Text = ""
        i_m30_price.Text = ""
        i_m23_year.Text = ""


        ''入力用変数
        SearchData.Clear()

        ''多目的項目データのクリア
        ''チェックの入っていない項目のみクリア
        If ck_m30_another.Checked = False Then
            ' Each multi-purpose box is cleared only when its checkbox is unchecked, so checked
            ' values carry over to the next book; ck_BackColor shades exactly these boxes. The
            ' m03, m04 and m37 checkboxes guard the matching _name boxes.
            i_m30_another.Text = ""
        End If
        If ck_m30_m05_name.Checked = False Then
            i_m30_m05_name.Text = ""
        End If
        If ck_m30_m31_name.Checked = False Then
            i_m30_m31_name.Text = ""
        End If
        If ck_m30_receiveday.Checked = False Then
            i_m30_receiveday.Text = ""
        End If
        If ck_m30_m03_code.Checked = False Then
            i_m30_m03_name.Text = ""
        End If
        If ck_m30_m04_code.Checked = False Then
            i_m30_m04_name.Text = ""
        End If
        If ck_m30_m37_code.Checked = False Then
            i_m30_m37_name.Text = ""
        End If

        l_input_guide.Text = ""
        ' Runs after the display is cleared, so the shared db_ variables are reset together with
        ' the screen.
        Clear_db_vars()

    End Sub

    ''' <summary>
    ''' Returns True when bibliographic data was found and loaded. With i_LocalSearch checked the
    ''' local tables are searched first and the external source only on a miss; unchecked, the
    ''' external source goes first and the local tables last.
    ''' </summary>
    Private Function input_ISBN(ByVal in_ISBN As String) As Boolean
        '' ISBN番号入力後にデータの読み込み、表示を行う
        '' ISBNを10桁と13桁に変換

        Dim l_local_search As Boolean
        Dim l_access_search As Boolean
        Dim local_exist As Boolean
        local_exist = False
        ' The return value starts False; only the found branches below set it True.
        input_ISBN = False
        MsgBx.Visible = False


        l_input_guide.Text = ""
        ' Empty input returns False before any connection is opened, and i_isbn_keyPress then
        ' clears the form.
        If in_ISBN.Length = 0 Then
            '通常起きないが、vbの仕様は、改行を読みに行くのでこれに対処
            Exit Function
        End If

        ''ISBN->SQLローカルデータ検索
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con.Open()

        ' Both normalised forms are blanked so a failed conversion cannot leave the previous
        ' book's ISBN behind.
        in_ISBN10 = ""
        in_ISBN13 = ""
        l_local_search = False
        l_access_search = False
        l_IsData.Visible = False

        ' cal_isbn10 is tried first; when it rejects the input, cal_isbn13 is tried. Both fill
        ' in_ISBN10 and in_ISBN13 for the searches below.
        If Not cal_isbn10(in_ISBN, in_ISBN10, in_ISBN13) Then
            cal_isbn13(in_ISBN, in_ISBN10, in_ISBN13)
        End If

        '' SQL内部処理

        If i_LocalSearch.Checked Then

            ' Result 0 loads the record and sets the return to True. Result 1 marks the ISBN as
            ' existing, which blocks the external search, but the return stays False. Result 2
            ' changes nothing, so the external search runs next.
            Select Case SearchLocalData_ISBN(SQL_Con, in_ISBN10, in_ISBN13)

                Case 0
                    input_ISBN = True
                    local_exist = True
                    l_local_search = True
                Case 1
                    local_exist = True
                Case 2
            End Select
        End If

        ''ローカルに存在しない場合に書誌データベース検索

        If Not local_exist Then
            ' ConfigVar.use_accessDB chooses between the two external sources. Either success sets
            ' local_exist, which blocks the trailing local search.
            If ConfigVar.use_accessDB Then
                If SearchAccessData_ISBN(in_ISBN10, in_ISBN13) Then
                    '' Wib30書誌データ検索
                    SearchAccessData_ISBN_SetToVar(SQL_Con)
                    SearchAccessData_ISBN_SetDisplaydata()
                    l_access_search = True
                    input_ISBN = True
                    local_exist = True
                End If
            Else
                ' MsgBx and MsgBxT are passed in so this search can show its own messages on the
                ' panel.
                If SearchIMarcData_ISBN(SQL_Con, in_ISBN10, in_ISBN13, MsgBx, MsgBxT) Then
                    ' 書誌データ検索とMARCデータへの書き込み
                    SearchIMarcData_ISBN_SetToVar(SQL_Con)
                    SearchIMarcData_ISBN_SetDisplaydata()
                    l_access_search = True
                    input_ISBN = True
                    local_exist = True
                End If
            End If
        End If

        ' When the local search was not run first, it is tried only after the external source
        ' failed, with the same 0, 1 and 2 handling.
        If (Not i_LocalSearch.Checked) And (Not local_exist) Then
            ''最後にローカルサーチ
            Select Case SearchLocalData_ISBN(SQL_Con, in_ISBN10, in_ISBN13)
                Case 0
                    input_ISBN = True
                    local_exist = True
                    l_local_search = True
                Case 1
                    local_exist = True
                Case 2
            End Select
        End If


        ' l_access_search and l_local_search are never both True, because each path sets
        ' local_exist and that blocks the other. At most one badge is shown: yellow for MARC,
        ' green for local.
        If l_access_search Then
            l_IsData.Text = "ＭＡＲＣ  " & l_j23_ksno_code.Text
            l_IsData.BackColor = Color.LightYellow
            l_IsData.Visible = True
        End If

        Dim ret_val As Integer
        If l_local_search Then
            ' A second lookup by the ksno code that SearchData now holds; the full field load and
            ' the green badge happen only when it returns 0. Otherwise the function still returns
            ' True, with no badge.
            ret_val = SearchLocalData_KSNO(SQL_Con, SearchData.i_j23_ksno_code)
            If ret_val = 0 Then
                SearchLocalData_KSNO_SetToVar(SQL_Con, SearchData.i_j23_ksno_code)
                l_IsData.Text = "蔵書書誌  " & l_j23_ksno_code.Text
                l_IsData.BackColor = Color.LightGreen
                l_IsData.Visible = True
            End If
        End If


        Finally
        ' The connection is closed in Finally even when a search throws; all the SetToVar calls
        ' that borrow it have finished by this point.
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try

        Return input_ISBN

    End Function

    Private Sub i_isbn_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_isbn.KeyPress
        ' Enter triggers the lookup; setting Handled stops the carriage return from reaching the
        ' text box. Empty-field Enter never gets here, because ProcessDialogKey consumes it first.
        If CStr(ex.KeyChar) = vbCr Then                '' CRが押されたとき
            ex.Handled = True
            If input_ISBN(i_isbn.Text) Then
                ' A checked i_kakaku_in disables the price box, so focus skips to the
                ' holding-number box; the price is blanked either way.
                If i_kakaku_in.Checked = True Then
                    i_kakaku.Text = ""
                    i_zousyono.Text = ""
                    i_zousyono.Focus()
                Else
                    i_kakaku.Text = ""
                    i_kakaku.Focus()
                End If
            Else
                ' On a failed lookup, including local result 1, the ISBN box and all unchecked
                ' data are wiped for a fresh scan.
                i_isbn.Text = ""
                Clear_ISBN_Data()

                i_isbn.Focus()
            End If
        Else
            ' Any other key clears ISBN_ok.
            ISBN_ok = False
        End If

    End Sub

    '' zousyo_add:蔵書追加処理を行うサブルーチン
    '' F1キー及び
    '' i_zousyono_KeyPress(追加完了時のEnter)に呼ばれる

    Private Sub zousyo_add()
        ' dbw_m30_code is filled through ByRef by input_zousyono. Its result picks the branch: 0
        ' new, 1 existing, 2 already allocated, 3 bad barcode. Any other value does nothing.
        Dim dbw_m30_code As String = ""
        Dim dbw_j23_code As Integer = 0

        Select Case input_zousyono(i_zousyono.Text, dbw_m30_code, i_m30_code_manual.Checked)

            ' The j23 code is resolved before the holding is created, because the holding calls
            ' below take it as an argument.
            Case 0  ''新規
                ''蔵書重複チェックOK　->　新規として蔵書登録処理

                get_dbw_j23_code(dbw_j23_code)

                ''最初の所蔵
                ''m30新規蔵書登録処理

                zousyo_add_alloc_new(dbw_m30_code, dbw_j23_code)

                ' The confirmation box appears only when cb_res_msgbox is checked; the form resets
                ' in either case.
                If cb_res_msgbox.Checked = True Then
                    MsgBox("蔵書登録", vbOKOnly, "登録完了確認")
                End If

                Standby_ISBN_Data()

            Case 1  ''既存
                ''蔵書重複チェックOK　―＞　既存として蔵書割付処理
                get_dbw_j23_code(dbw_j23_code)

                ''2つめ以降の所蔵
                zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)
                If cb_res_msgbox.Checked = True Then
                    MsgBox("蔵書割付完了", vbOKOnly, "登録完了確認")
                End If


                Standby_ISBN_Data()

            ' With cb_same_m30_ok checked the allocation goes ahead directly; otherwise the
            ' realloc dialog decides. Standby_ISBN_Data runs even when the dialog declines.
            Case 2  ''既存2〜
                ''蔵書の重複 ＯＫフラグがたっていれば->蔵書割付登録、なければ再割付の可否を確認
                get_dbw_j23_code(dbw_j23_code)

                If cb_same_m30_ok.Checked Then
                    ''2つめ以降の所蔵
                    zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)

                    If cb_res_msgbox.Checked = True Then
                        MsgBox("蔵書割付完了", vbOKOnly, "登録完了確認")
                    End If

                Else
                    ''再割り付けする判断の登録

                    If zousyo_reallocc_Confirmation(dbw_j23_code) Then
                        ''2つめ以降の所蔵
                        zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)
                        If cb_res_msgbox.Checked = True Then
                            MsgBox("蔵書割付完了", vbOKOnly, "登録完了確認")
                        End If
                    End If
                End If
                Standby_ISBN_Data()


            ' No Standby here, so the loaded book data stays and the user can rescan only the
            ' holding number.
            Case 3  '' m30_code empty
                '' empty error
                MsgBxT.Text = "バーコードの形式が違います。"
                MsgBx.Visible = True
                MsgBx.BringToFront()
                i_zousyono.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' A db_j23_code of 0 means no local bibliographic row was loaded, so a new j23 record is
    ''' created and its code returned; i_LocalSearch.Checked is passed through. For example, after a
    ''' MARC-only hit db_j23_code is still 0, while after a local hit it holds the row's code and is
    ''' reused.
    ''' </summary>
    Private Sub get_dbw_j23_code(ByRef dbw_j23_code As Integer)

        If db_j23_code = 0 Then
            '' 追加
            dbw_j23_code = CreateBook_j23_Create(i_LocalSearch.Checked)
        Else
            ''' 更新
            dbw_j23_code = db_j23_code
        End If

    End Sub

    ''' <summary>
    ''' Registers the first holding for a book: copies the receive date and the stop flag from the
    ''' form, creates the m30 record, then updates the recent-book list.
    ''' </summary>
    Private Sub zousyo_add_alloc_new(ByRef dbw_m30_code As String _
                               , ByRef dbw_j23_code As Integer)


        ''m30新規蔵書登録処理
        db_m30_receiveday = i_m30_receiveday.Text
        ' Conv_FT_01 turns the i_kintai checkbox into the stored flag value.
        db_m30_stopflg = Conv_FT_01(i_kintai.Checked)

        CreateBook_m30_new(dbw_m30_code, dbw_j23_code, i_isbn.Text)

        ''配列の出し入れ
        shift_new_book(dbw_m30_code)

    End Sub

    ''' <summary>
    ''' Attaches a further holding: sets the same two fields from the form, calls
    ''' CreateBook_m30_old, then CreateBook_m30_old2 with the current ksno code, then
    ''' shift_new_book, in that order.
    ''' </summary>
    Private Sub zousyo_add_alloc_old(ByRef dbw_m30_code As String _
                               , ByRef dbw_j23_code As Integer)

        db_m30_receiveday = i_m30_receiveday.Text
        db_m30_stopflg = Conv_FT_01(i_kintai.Checked)
        ''所蔵割付
        CreateBook_m30_old(dbw_m30_code, dbw_j23_code, i_isbn.Text)

        ''割り当て変更する場合の管理データの作成

        CreateBook_m30_old2(dbw_m30_code, dbw_j23_code, db_j23_ksno_code)

        ''配列の出し入れ
        shift_new_book(dbw_m30_code)

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the dialog closes; realloc_flag is read afterwards and decides
    ''' whether the reallocation proceeds.
    ''' </summary>
    Private Function zousyo_reallocc_Confirmation(ByVal dbw_j23_code As Integer) As Boolean

        Dim realloc_Dialog As New Sys300_01_Realloc(dbw_j23_code)
        realloc_Dialog.ShowDialog()

        Return realloc_Dialog.realloc_flag

    End Function

    ''' <summary>
    ''' Prepares for the next item: clears the data, then empties and focuses the ISBN box.
    ''' </summary>
    Private Sub Standby_ISBN_Data()
        Clear_ISBN_Data()
        i_isbn.Text = ""
        i_isbn.Focus()
    End Sub

    Private Sub i_zousyono_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_zousyono.KeyPress
        Dim dbw_m30_code As String = ""

        If CStr(ex.KeyChar) = vbCr Then                '' CRが押されたとき
            ex.Handled = True

            '' ISBNと蔵書Noが一致するとき(検索と蔵書登録が間違っていたとき)
            If i_isbn.Text = i_zousyono.Text Then
                ' The same text in both boxes means the ISBN barcode was scanned into the
                ' holding-number box, so registration is cancelled. Only the two boxes are
                ' cleared; the loaded book data stays.
                MsgBxT.Text = "蔵書の登録がキャンセルされました。"
                MsgBx.Visible = True
                MsgBx.BringToFront()
                i_zousyono.Text = ""
                i_isbn.Text = ""
                i_isbn.Focus()
            Else
                MsgBx.Visible = False

                ' The box is cleared after zousyo_add, including on the bad-barcode path, which
                ' leaves focus here with an empty box.
                zousyo_add()
                i_zousyono.Text = ""
            End If
        End If

    End Sub

    Private Sub i_kakaku_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_kakaku.KeyPress
        If CStr(ex.KeyChar) = vbCr Then                '' CRが押されたとき
            Dim st_kakaku As String
            ' input_kakaku returns the normalised price, which replaces the typed text and is then
            ' copied into the bibliographic price box.
            st_kakaku = input_kakaku(i_kakaku.Text)
            i_kakaku.Text = st_kakaku
            i_zousyono.Text = ""
            i_zousyono.Focus()
            i_j23_price.Text = i_kakaku.Text
        End If
    End Sub

    ''' <summary>
    ''' Handles Tab, Enter on an empty box, and the function keys for keyboard-only entry. Returning
    ''' True consumes the key; the comparisons are exact, so Shift+Tab is not matched.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        '' TABのとき
        If (keyData = Keys.Tab) Then
            '' ISBNフォーカスで金額入カ無しのとき
            If i_isbn.Focused And Not i_kakaku_in.Checked Then
                ' Tab cycles ISBN, price, holding number, ISBN, skipping the price box when
                ' i_kakaku_in is checked. Each target box is emptied before it receives focus.
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_kakaku.Focus()
                Return True
                '' ISBNでフォーカスで金額入力ありのとき
            ElseIf i_isbn.Focused And i_kakaku_in.Checked Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True
                '' 金額フォーカスのとき
            ElseIf i_kakaku.Focused Then
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True
                '' 蔵書番号フォーカスのとき
            ElseIf i_zousyono.Focused Then
                i_isbn.Text = ""
                i_isbn.Focus()
                Return True
            End If
        End If

        '' ENTERのとき
        If (keyData = Keys.Enter) Then
            '' 入力がEMPTYのとき
            If i_isbn.Focused AndAlso i_isbn.Text.Length = 0 AndAlso Not i_kakaku_in.Checked Then
                ' Enter on an empty box moves focus like Tab. Enter in a non-empty box falls
                ' through to Return False, so the KeyPress handlers receive the carriage return.
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_kakaku.Focus()
                Return True

            ElseIf i_isbn.Focused AndAlso i_isbn.Text.Length = 0 AndAlso i_kakaku_in.Checked Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True

            ElseIf i_kakaku.Focused AndAlso i_kakaku.Text.Length = 0 Then
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True

            ElseIf i_zousyono.Focused AndAlso i_zousyono.Text.Length = 0 Then
                i_isbn.Text = ""
                i_isbn.Focus()
                Return True
            End If
        End If

        '' ファンクションキーのとき
        If (keyData = Keys.F1) Then
            ' F1 registers the holding without pressing Enter in the holding-number box.
            zousyo_add()
            Return True
        ElseIf (keyData = Keys.F9) Then            '' NDC MARCからコピー
            bt_marc_Click_sub()

            Return True
        ElseIf (keyData = Keys.F10) Then            '' コピー
            bt_localdata_Click_sub()


            Return True
        ElseIf (keyData = Keys.F12) Then            '' 画面を閉じる
            ''DisposeするとRemoveせずにControlsから外れる
            Me.Dispose()

            Return True
        End If
        ' Every other key is left unhandled.
        Return False
    End Function

    Private Sub i_m30_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_isbn.GotFocus
        ' Each of the three input boxes turns pink while focused and white on leaving;
        ' Inp_GotFocus("") runs first and the message panel is hidden.
        Inp_GotFocus("")
        MsgBx.Visible = False
        i_isbn.BackColor = System.Drawing.Color.LightPink
    End Sub
    Private Sub sub_i_m30_code_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_isbn.LostFocus
        i_isbn.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub i_kakaku_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_kakaku.GotFocus
        Inp_GotFocus("")
        MsgBx.Visible = False
        i_kakaku.BackColor = System.Drawing.Color.LightPink
    End Sub
    Private Sub i_kakakue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_kakaku.LostFocus
        i_kakaku.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub i_zousyono_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_zousyono.GotFocus
        Inp_GotFocus("")
        MsgBx.Visible = False
        i_zousyono.BackColor = System.Drawing.Color.LightPink
        ' The input date is filled only when empty, so a date the user typed is kept. Format
        ' writes today as year/month/day, and the "/" is the current culture's date separator.
        If i_m30_inputday.Text = "" Then
            i_m30_inputday.Text = Format(Today, "yyyy/MM/dd")
        End If

    End Sub
    Private Sub i_zousyono_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_zousyono.LostFocus
        i_zousyono.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub i_kakaku_in_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_kakaku_in.CheckedChanged
        ' Toggling the price option restarts entry at the ISBN box.
        i_isbn.Text = ""
        i_isbn.Focus()
        If i_kakaku_in.Checked = True Then
            ' Checked disables the price box, which matches the focus skips in i_isbn_keyPress and
            ' ProcessDialogKey.
            i_kakaku.Enabled = False
        Else
            i_kakaku.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' チェックボックスによる背景色処理
    ''' </summary>
    Private Sub ck_BackColor()

        ' Shades every box whose keep checkbox is checked, the same boxes Clear_ISBN_Data leaves
        ' intact.
        Inp_GotFocus("")

        If ck_m30_m05_name.Checked Then
            i_m30_m05_name.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_m05_name.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_m31_name.Checked Then
            i_m30_m31_name.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_m31_name.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_receiveday.Checked Then
            i_m30_receiveday.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_receiveday.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_m03_code.Checked Then
            i_m30_m03_name.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_m03_name.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_m04_code.Checked Then
            i_m30_m04_name.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_m04_name.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_m37_code.Checked Then
            i_m30_m37_name.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_m37_name.BackColor = System.Drawing.Color.White
        End If

        If ck_m30_another.Checked Then
            i_m30_another.BackColor = System.Drawing.Color.LightSteelBlue
        Else
            i_m30_another.BackColor = System.Drawing.Color.White
        End If

    End Sub

    Private Sub ck_m30_m05_code_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_m05_name.CheckedChanged
        ' All seven checkbox handlers recompute every shade rather than just their own box.
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m31_code_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_m31_name.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_receiveday_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_receiveday.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m03_code_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_m03_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m04_code_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_m04_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m37_code_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_m37_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_another_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ck_m30_another.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub Sys301Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys301Menu08.Click
        ' Same as F12: disposing closes the screen.
        Me.Dispose()
    End Sub
#Region "NDCコード表入力支援関連"

    ''' <summary>
    ''' Opens the NDC picker under i_j23_ndc only while its SelectWinFlg is False, so a second
    ''' request does not add it again; this code sets the flag but never clears it.
    ''' </summary>
    Private Sub open_i_j23_ndc_Subwin()

        If NdcSelectWin1.SelectWinFlg = False Then

            NdcSelectWin1.SelectWinFlg = True
            ' X is the group box X minus 700 plus the field X, and Y is just below the field. For
            ' example, a group at (10, 50) and a field at (800, 120) with height 20 give (110,
            ' 190).
            NdcSelectWin1.Location = New System.Drawing.Point(GrpBxInput.Location.X - 700 + i_j23_ndc.Location.X _
                                                            , GrpBxInput.Location.Y + i_j23_ndc.Location.Y + i_j23_ndc.Height)
            Controls.Add(NdcSelectWin1)
            ' SelectNDC receives the target box and its current text.
            NdcSelectWin1.SelectNDC(i_j23_ndc, i_j23_ndc.Text)
            NdcSelectWin1.BringToFront()

        End If

    End Sub
    ''' <summary>
    ''' Same as the i_j23_ndc picker but for i_m30_ndc, using NdcSelectWin2 and a +20 horizontal
    ''' offset.
    ''' </summary>
    Private Sub open_i_m30_ndc_Subwin()

        If NdcSelectWin2.SelectWinFlg = False Then

            NdcSelectWin2.SelectWinFlg = True
            NdcSelectWin2.Location = New System.Drawing.Point(GrpBxInput.Location.X + 20 + i_m30_ndc.Location.X _
                                                            , GrpBxInput.Location.Y + i_m30_ndc.Location.Y + i_m30_ndc.Height)
            Controls.Add(NdcSelectWin2)
            NdcSelectWin2.SelectNDC(i_m30_ndc, i_m30_ndc.Text)
            NdcSelectWin2.BringToFront()

        End If

    End Sub
#End Region

End Class

' Runs a keyboard-and-scanner cycle for registering holdings. An ISBN entered in i_isbn is
' normalized to ISBN-10 and ISBN-13 and looked up in the local j23 bibliographic tables and in one
' outside source, the access database or IMARC depending on ConfigVar.use_accessDB. The record
' found is copied into the shared db_ fields and the display textboxes. An optional price comes
' next, then an accession number, and the result code from input_zousyono decides whether a new
' m30 record is created, an existing one is reassigned, or the user is asked first. db_j23_code
' carries the loaded record from lookup to registration, so a lookup must come before
' registration, and Clear_ISBN_Data resets that state between books. ProcessDialogKey and the
' KeyPress handlers cycle focus ISBN, price, accession number, ISBN, while the other handlers save
' options to m13 system values and keep tax settings and highlight colours in step with their
' checkboxes.
Imports System.Data.SqlClient
Imports SoltatroV5R2_ConfigIO
Imports CvIME.CvIMEv1
Imports System.Xml.Serialization
Imports VBReport.XlsReportCtrl
Imports System.Web

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The code reads ISBN_MultiN as the match count after the j23_book1 lookup: exactly 1 loads
    ''' the book2 data and writer names into SearchData and returns 0, more than 1 returns 1,
    ''' anything else returns 2. When in_KSNO is empty no query runs, so the result comes from
    ''' whatever ISBN_MultiN already holds.
    ''' </summary>
    Private Function SearchLocalData_KSNO(ByRef SQL_Con As SqlConnection, ByVal in_KSNO As String) As Integer

        '戻り値　0:登録済みの書誌発見、1:登録済みの書誌複数　　2 未登録

        If in_KSNO.Length > 0 Then
            ' The value is embedded in a literal condition, so each single quote is doubled to
            ' keep it inside the SQL string; for example O'Neil becomes O''Neil.
            SearchLocalData_ISBN_j23_book1(SQL_Con, "j23_ksno_code='" & in_KSNO.Replace("'", "''") & "'")
            If ISBN_MultiN = 1 Then
                ' The book2 and writer reads run only for a single match, because they need the
                ' one j23_code that the lookup left in SearchData.
                SearchLocalData_ISBN_j23_book2(SQL_Con, SearchData.j23_code)
                Read_m24_bookwriter_all(SQL_Con, SearchData.j23_code, SearchData.m24_m25_name_all, SearchData.m24_m25_namey1, SearchData.m24_m25_namey_all)
            End If

            If ISBN_MultiN = 1 Then Return 0
        End If
        If ISBN_MultiN > 1 Then Return 1
        Return 2

    End Function

    ''' <summary>
    ''' Loads one bibliographic row by its ksno code into the db_ fields, then derives the
    ''' MARC-style fields (other, price, writer, library and volume marks) and shows them, ending
    ''' with the collection defaults built from the current form state. db_j23_code is reset to 0
    ''' first, so if no row matches it stays 0 and get_dbw_j23_code will later create a new
    ''' bibliographic record.
    ''' </summary>
    Private Sub SearchLocalData_KSNO_SetToVar(ByRef SQL_Con As SqlConnection, ByVal in_ksno As String)

        db_j23_code = 0
        Dim cm As SqlCommand
        Dim sr As SqlDataReader

        ' 書誌データ、j23_book1
        Dim strSQL As String = "SELECT " _
                             & "j23_book1.j23_code,j23_ksno_code,j23_code_local" _
                             & ",j23_bname,j23_bnamey,j23_bnamey2" _
                             & ",j23_rname,j23_rnamey,j23_fname,j23_fnamey" _
                             & ",j23_nname,j23_nnamey,j23_nname2,j23_nnamey2,j23_nname3,j23_nnamey3" _
                             & ",j23_cnote,j23_cnotey" _
                             & ",ISNULL(j23_price,'') " _
                             & ",j23_ndc,j23_MARC_ndc" _
                             & ",ISNULL(j23_writerlist,'')" _
                             & ",ISNULL(j23_writerylist,'') " _
                             & ",j23_volume,j23_isbn10,j23_isbn13" _
                             & ",ISNULL(j23_keyword,'')" _
                             & ",ISNULL(j23_keywordy,'')" _
                             & ",ISNULL(j23_onamey,'')" _
                             & ",ISNULL(j23_note,'')" _
                             & ",ISNULL(j23_pname,'')" _
                             & ",ISNULL(j23_pnamey,'')" _
                             & ",ISNULL(j23_sname,'')" _
                             & ",ISNULL(j23_snamey,'')" _
                             & ",ISNULL(j23_pdate,'')" _
                             & ",ISNULL(j23_page,'')" _
                             & ",ISNULL(j23_m15_code,'')" _
                             & ",ISNULL(j23_size,'')" _
                             & ",ISNULL(j23_volume,'')" _
                             & ",ISNULL(j23_version,'')" _
                             & " FROM j23_book1" _
                             & " LEFT JOIN j23_book2 ON j23_book2.j23_code=j23_book1.j23_code " _
                             & " LEFT JOIN j23_book6 ON j23_book6.j23_code=j23_book1.j23_code " _
                             & " WHERE j23_ksno_code=@ksno"

        ' Unlike SearchLocalData_KSNO, this query binds the code as a parameter, and If() turns a
        ' Nothing argument into an empty string.
        cm = New SqlCommand(strSQL, SQL_Con)
        cm.Parameters.AddWithValue("@ksno", If(in_ksno, ""))
        sr = cm.ExecuteReader()
        ' The reader is closed in Finally before ReadKeywordData and the other calls below reuse
        ' SQL_Con, because a SqlConnection without MARS allows only one open reader at a time.
        Try
        If sr.Read() Then
            ' Ordinals follow the SELECT list. Column 23 is the raw j23_volume and column 38 is
            ' the ISNULL-wrapped copy of the same column. Columns read without ISNULL must hold a
            ' value here, since SqlString.Value throws on a database null.
            db_m30_volmarc = sr.GetSqlString(23).Value
            db_j23_ksno_code = sr.GetSqlString(1).Value
            db_j23_isbn10 = sr.GetSqlString(24).Value
            db_j23_isbn13 = sr.GetSqlString(25).Value
            db_j23_code = sr.GetSqlInt32(0).Value
            db_j23_bname = sr.GetSqlString(3).Value
            db_j23_bnamey = sr.GetSqlString(4).Value
            db_j23_bnamey2 = sr.GetSqlString(5).Value
            db_j23_rname = sr.GetSqlString(6).Value
            db_j23_rnamey = sr.GetSqlString(7).Value
            db_j23_fname = sr.GetSqlString(8).Value
            db_j23_fnamey = sr.GetSqlString(9).Value
            db_j23_nname = sr.GetSqlString(10).Value
            db_j23_nnamey = sr.GetSqlString(11).Value
            db_j23_nname2 = sr.GetSqlString(12).Value
            db_j23_nnamey2 = sr.GetSqlString(13).Value
            db_j23_nname3 = sr.GetSqlString(14).Value
            db_j23_nnamey3 = sr.GetSqlString(15).Value
            db_j23_cnote = sr.GetSqlString(16).Value
            db_j23_cnotey = sr.GetSqlString(17).Value
            db_j23_keyword = sr.GetSqlString(26).Value
            db_j23_keywordy = sr.GetSqlString(27).Value

            db_j23_onamey = sr.GetSqlString(28).Value
            db_j23_note = sr.GetSqlString(29).Value
            db_j23_pname = sr.GetSqlString(30).Value
            db_j23_pnamey = sr.GetSqlString(31).Value
            db_j23_sname = sr.GetSqlString(32).Value
            db_j23_snamey = sr.GetSqlString(33).Value
            db_j23_pdate = sr.GetSqlString(34).Value
            db_j23_page = sr.GetSqlString(35).Value

            ' ISNULL with '' on a smallint column converts the empty string to 0, so a null m15
            ' code is read as 0 and stored as the text "0".
            db_j23_m15_code = sr.GetSqlInt16(36).ToString()

            db_j23_size = sr.GetSqlString(37).Value
            db_j23_volume = sr.GetSqlString(38).Value
            db_j23_version = sr.GetSqlString(39).Value

            db_j23_price = sr.GetSqlString(18).Value
            db_j23_ndc = sr.GetSqlString(19).Value
            db_j23_MARC_ndc = sr.GetSqlString(20).Value

            db_m24_m25_name_all = sr.GetSqlString(21).Value
            db_Writer1Yomi = sr.GetSqlString(22).Value
            db_m30_ndc = db_j23_ndc

        End If
        Finally
        sr.Close()
        cm.Dispose()
        End Try

        'IMARC取得

        SearchIMarcData_Con_m30_another(db_m30_another, db_j23_MARC_ndc)
        ' The tax-included checkbox is passed inverted. db_j23_price is both the first and the
        ' fourth argument, so the conversion may overwrite the price it started from.
        SearchIMarcData_ConvPrice(db_j23_price, db_m30_price, db_m30_price2, db_j23_price, Not ck_zeikomi.Checked)
        If db_m30_price.Length > 0 Then
            i_m30_price.Text = db_m30_price
        Else
            i_m30_price.Text = ""
        End If

        SearchIMarcData_ConvWritermarc(db_m30_writermarc, db_Writer1Yomi)
        SearchIMarcData_ConvLibmarc(db_m30_libmarc, db_Writer1Yomi, db_j23_bnamey)
        i_m30_writermarc.Text = db_m30_writermarc
        i_m30_libmarc.Text = db_m30_libmarc
        i_m30_volmarc.Text = db_m30_volmarc

        ReadKeywordData(SQL_Con, db_j23_code)
        ' Runs last so the collection defaults see the ndc and mark textboxes filled in above.
        Make_m30_collection_default_for_Sys300_01_Only1(i_kintai.Checked, ck_zeikomi.Checked, ck_m30_another.Checked, i_m30_m05_code.Text, i_m30_m31_code.Text, i_m30_inputday.Text, i_m30_receiveday.Text, i_m30_m03_code.Text, i_m30_m04_code.Text, i_m30_m37_code.Text, i_m30_furnishingsflg_code.Text, ck_m30_newbook.Checked, i_m30_another.Text, i_m30_ndc.Text, i_m30_writermarc.Text, i_m30_libmarc.Text, i_m30_volmarc.Text)

    End Sub


    ''' <summary>
    ''' Empties the bibliographic display and SearchData for the next book. Fields that have a ck_
    ''' checkbox are cleared only when that box is unchecked, so a checked value carries over from
    ''' one book to the next; ck_BackColor highlights the same fields. Clear_db_vars runs last,
    ''' which also returns db_j23_code to its cleared state.
    ''' </summary>
    Private Sub Clear_ISBN_Data()

        l_IsData.Visible = False
        i_kakaku.Text = ""

        i_j23_rname.Text = ""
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

        SearchData.Clear()
        If ck_m30_another.Checked = False Then i_m30_another.Text = ""

        If ck_m30_m05_name.Checked = False Then i_m30_m05_name.Text = ""
        If ck_m30_m31_name.Checked = False Then i_m30_m31_name.Text = ""
        If ck_m30_receiveday.Checked = False Then i_m30_receiveday.Text = ""
        If ck_m30_m03_code.Checked = False Then i_m30_m03_name.Text = ""
        If ck_m30_m04_code.Checked = False Then i_m30_m04_name.Text = ""
        If ck_m30_m37_code.Checked = False Then i_m30_m37_name.Text = ""
        If ck_m30_furnishingsflg.Checked = False Then i_m30_furnishingsflg.Text = ""

        l_input_guide.Text = ""
        Clear_db_vars()

    End Sub

    ''' <summary>
    ''' Returns True when one bibliographic record was loaded, either a single local match or an
    ''' external hit. With local search checked the local tables are searched first. Otherwise the
    ''' external source is searched first and the local tables only if it found nothing. A multiple
    ''' local match (case 1) stops further searching but still returns False.
    ''' </summary>
    Private Function input_ISBN(ByVal in_ISBN As String) As Boolean

        Dim flgFromLocalDB As Boolean = False
        Dim flgLocalDBDetect As Boolean = False

        MsgBx.Visible = False    '登録完了メッセージキャンセル
        l_input_guide.Text = ""


        ' Empty input returns before the connection is opened, so nothing is cleared or searched.
        If in_ISBN.Length = 0 Then Return False

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con.Open()
        in_ISBN10 = ""
        in_ISBN13 = ""

        ' ローカルＤＢ書誌にデータがあった場合、イメージ表示をLightGreenにする
        Dim sw_LocalDB As Boolean = False

        'アクセスＤＢにデータがあった場合、イメージ表示をLightYellowにする
        Dim sw_access As Boolean = False
        l_IsData.Visible = False

        'ＩＳＢＮコードの値は未定
        If cal_isbn10(in_ISBN, in_ISBN10, in_ISBN13) = False Then cal_isbn13(in_ISBN, in_ISBN10, in_ISBN13)

        'ローカル検索のチェックが入ってなかったなら文献毎に必ずアクセスDBを検索
        If i_LocalSearch.Checked = True Then

            'ローカルＤＢ書誌にデータがあった場合、アクセスＤＢ書誌の数にかかわらず検索を終了
            Select Case SearchLocalData_ISBN(SQL_Con, in_ISBN10, in_ISBN13)
                Case 0 : flgFromLocalDB = True : flgLocalDBDetect = True : sw_LocalDB = True
                ' Several local matches count as detected so the external search is skipped, but
                ' flgFromLocalDB stays False and the caller treats the input as not found.
                Case 1 : flgLocalDBDetect = True
                Case 2
            End Select

        End If

        'ローカルＤＢ書誌にデータがあった場合、アクセスＤＢ書誌の有無にかかわらず検索しない
        If flgLocalDBDetect = False Then

            ' Only one outside source is consulted per lookup: the access database when
            ' ConfigVar.use_accessDB is set, otherwise the IMARC search, which may report through
            ' MsgBx.
            If ConfigVar.use_accessDB = True Then
                If SearchAccessData_ISBN(in_ISBN10, in_ISBN13) = True Then
                    SearchAccessData_ISBN_SetToVar(SQL_Con)
                    SearchAccessData_ISBN_SetDisplaydata()
                    sw_access = True
                    flgFromLocalDB = True
                    flgLocalDBDetect = True
                End If
            Else
                If SearchIMarcData_ISBN(SQL_Con, in_ISBN10, in_ISBN13, MsgBx, MsgBxT) = True Then
                    SearchIMarcData_ISBN_SetToVar(SQL_Con)
                    SearchIMarcData_ISBN_SetDisplaydata()
                    sw_access = True
                    flgFromLocalDB = True
                    flgLocalDBDetect = True

                End If
            End If
        End If

        ' Second chance at the local tables for the order in which the external source was
        ' searched first; it runs only if that search found nothing.
        If i_LocalSearch.Checked = False And flgLocalDBDetect = False Then
            'ローカルＤＢ書誌にデータがあった場合、アクセスＤＢ書誌の数にかかわらず検索を終了
            Select Case SearchLocalData_ISBN(SQL_Con, in_ISBN10, in_ISBN13)
                Case 0 : flgFromLocalDB = True : flgLocalDBDetect = True : sw_LocalDB = True
                Case 1 : flgLocalDBDetect = True
                Case 2
            End Select
        End If

        'データの取得元＝アクセスＤＢの場合
        If sw_access = True Then

            l_IsData.Text = "ＭＡＲＣ  " + l_j23_ksno_code.Text
            l_IsData.BackColor = Color.LightYellow
            l_IsData.Visible = True

        End If

        If sw_LocalDB = True Then

            ' A single local ISBN match is reloaded through its ksno code so the full row and the
            ' derived marks are set by SearchLocalData_KSNO_SetToVar.
            If SearchLocalData_KSNO(SQL_Con, SearchData.j23_ksno_code) = 0 Then
                SearchLocalData_KSNO_SetToVar(SQL_Con, SearchData.j23_ksno_code)
                l_IsData.Text = "蔵書書誌  " + l_j23_ksno_code.Text
                l_IsData.BackColor = Color.LightGreen
                l_IsData.Visible = True
            End If
        End If

        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try

        '書誌データを発見したか否かがこの関数の戻り値
        Return flgFromLocalDB

    End Function

    ''' <summary>
    ''' Enter runs the lookup. On success the focus goes to the price box, or straight to the
    ''' accession number box when i_kakaku_in is checked. On failure the ISBN and all loaded data
    ''' are cleared and the focus stays on the ISBN box.
    ''' </summary>
    Private Sub i_isbn_keyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_isbn.KeyPress

        If ex.KeyChar = vbCr Then
            ' Marking the key handled keeps the carriage return out of the textbox.
            ex.Handled = True


            If input_ISBN(i_isbn.Text) = True Then
                'データありなら次ステップへ
                '価格有りテキスト使用
                If i_kakaku_in.Checked = True Then

                    i_kakaku.Text = ""
                    i_zousyono.Text = ""
                    i_zousyono.Focus()

                Else

                    i_kakaku.Text = ""
                    i_kakaku.Focus()

                End If
            Else
                i_isbn.Text = ""
                Clear_ISBN_Data()

                i_isbn.Focus()
            End If
        Else
            ' Any other key typed into the ISBN box resets ISBN_ok.
            ISBN_ok = False
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the result code from input_zousyono. With 0, a new holding is created. With 1,
    ''' the holding is reassigned to the current bibliographic record. With 2, it is reassigned only
    ''' if cb_same_m30_ok is checked or the confirmation dialog agrees. With 3, a barcode format
    ''' message is shown and the focus returns to the accession box. Codes 0 to 2 end with
    ''' Standby_ISBN_Data even when the dialog declines, while code 3 keeps the loaded data for
    ''' another try.
    ''' </summary>
    Private Sub zousyo_add()

        Dim dbw_m30_code As String = ""
        Dim dbw_j23_code As Integer = 0

        '蔵書コードのﾁｪｯｸ、登録後の重複は新規割付=1 マニュアル採番の場合は室内重複可=2
        Select Case input_zousyono(i_zousyono.Text, dbw_m30_code, i_m30_code_manual.Checked)
            Case 0
                'データ処理の流れ　ISBN蔵書データあり
                '　　　　　　　　　　　●蔵書データあり→新規蔵書→全自動新規重複に注意 → 書誌データあり➝登録して次レコードスタート
                get_dbw_j23_code(dbw_j23_code, dbw_m30_code)
                zousyo_add_alloc_new(dbw_m30_code, dbw_j23_code)
                If cb_res_msgbox.Checked = True Then
                    MsgBox("蔵書登録", MsgBoxStyle.OkOnly, "登録完了確認")
                End If
                Standby_ISBN_Data()
            Case 1
                get_dbw_j23_code(dbw_j23_code, dbw_m30_code)
                zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)
                If cb_res_msgbox.Checked = True Then
                    MsgBox("蔵書割付完了", MsgBoxStyle.OkOnly, "登録完了確認")
                End If
                Standby_ISBN_Data()
            Case 2
                get_dbw_j23_code(dbw_j23_code, dbw_m30_code)
                If cb_same_m30_ok.Checked = True Then
                    zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)
                    If cb_res_msgbox.Checked = True Then MsgBox("蔵書割付完了", MsgBoxStyle.OkOnly, "登録完了確認")
                Else
                    If zousyo_reallocc_Confirmation(dbw_j23_code) = True Then
                        zousyo_add_alloc_old(dbw_m30_code, dbw_j23_code)
                        If cb_res_msgbox.Checked = True Then MsgBox("蔵書割付完了", MsgBoxStyle.OkOnly, "登録完了確認")
                    End If
                End If
                Standby_ISBN_Data()

            Case 3
                MsgBxT.Text = "バーコードの形式が違います。"
                MsgBx.Visible = True
                MsgBx.BringToFront()
                i_zousyono.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' A db_j23_code of 0 means no record was loaded by the last lookup, so a new bibliographic
    ''' record is created from the form and its code is returned. Otherwise the loaded code is
    ''' reused.
    ''' </summary>
    Private Sub get_dbw_j23_code(ByRef dbw_j23_code As Integer, ByVal dbw_m30_code As String)

        If db_j23_code = 0 Then
            dbw_j23_code = CreateBook_j23_Create(dbw_m30_code, i_LocalSearch.Checked, i_j23_rname.Text, i_j23_rnamey.Text)
        Else
            dbw_j23_code = db_j23_code
        End If

    End Sub

    ''' <summary>
    ''' Copies the form into the db_m30 fields, creates the new holding for the ISBN, then calls
    ''' shift_new_book with its code; the order matters because creation reads the fields set first.
    ''' </summary>
    Private Sub zousyo_add_alloc_new(ByRef dbw_m30_code As String, ByRef dbw_j23_code As Integer)

        m30_SetData_InputFrom()
        CreateBook_m30_new(dbw_m30_code, dbw_j23_code, i_isbn.Text)

        shift_new_book(dbw_m30_code)
    End Sub


    ''' <summary>
    ''' Same order as zousyo_add_alloc_new, but it updates an existing holding in two steps, the
    ''' second also passing the loaded ksno code.
    ''' </summary>
    Private Sub zousyo_add_alloc_old(ByRef dbw_m30_code As String, ByRef dbw_j23_code As Integer)


        m30_SetData_InputFrom()
        CreateBook_m30_old(dbw_m30_code, dbw_j23_code, i_isbn.Text)
        CreateBook_m30_old2(dbw_m30_code, dbw_j23_code, db_j23_ksno_code)

        shift_new_book(dbw_m30_code)

    End Sub

    ''' <summary>
    ''' Fills the db_m30 fields from the form. An entry or receive date that IsDate rejects is
    ''' replaced in the textbox with today as yyyy/MM/dd, so the saved value and the display agree;
    ''' for example a blank receive date becomes today's date.
    ''' </summary>
    Private Sub m30_SetData_InputFrom()
        db_m30_m05_code = "0"

        If IsDate(i_m30_inputday.Text) = False Then
            i_m30_inputday.Text = Today.ToString("yyyy/MM/dd")
        End If

        If IsDate(i_m30_receiveday.Text) = False Then
            i_m30_receiveday.Text = Today.ToString("yyyy/MM/dd")
        End If


        db_m30_inputday = i_m30_inputday.Text
        db_m30_receiveday = i_m30_receiveday.Text

        db_m30_stopflg = Conv_FT_01(i_kintai.Checked)

        Make_m30_collection_default_for_Sys300_01_Only2(i_kintai.Checked, ck_zeikomi.Checked, ck_m30_another.Checked, i_m30_m05_code.Text, i_m30_m31_code.Text, i_m30_inputday.Text, i_m30_receiveday.Text, i_m30_m03_code.Text, i_m30_m04_code.Text, i_m30_m37_code.Text, i_m30_furnishingsflg_code.Text, ck_m30_newbook.Checked, i_m30_another.Text, i_m30_ndc.Text, i_m30_writermarc.Text, i_m30_libmarc.Text, i_m30_volmarc.Text)

    End Sub

    ''' <summary>
    ''' The realloc flag is read after the modal ShowDialog returns and before Dispose, while the
    ''' dialog object is still valid.
    ''' </summary>
    Private Function zousyo_reallocc_Confirmation(ByVal dbw_j23_code As Integer) As Boolean
        Dim F As New Sys300_01_Realloc(dbw_j23_code)
        F.ShowDialog()
        zousyo_reallocc_Confirmation = F.realloc_flag
        F.Dispose()
    End Function

    Private Sub Standby_ISBN_Data()

        Clear_ISBN_Data()

        'データなしならISBNクリア・フォーカスはISBNのまま
        i_isbn.Text = ""
        i_isbn.Focus()

    End Sub

    ''' <summary>
    ''' Enter submits the accession number. Longer inputs wrapped in A to D on both ends, the
    ''' Codabar start and stop characters, are trimmed first; for example A12345B becomes 12345. An
    ''' input of two characters or fewer is left as it is, so it is never trimmed to nothing.
    ''' </summary>
    Private Sub i_zousyono_KeyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_zousyono.KeyPress

        Dim dbw_m30_code As String = ""

        If ex.KeyChar = vbCr Then
            ex.Handled = True

            '1バーコードリーダー使用時は先頭の１文字目と末尾の1文字をカットする
            If i_zousyono.Text.Length > 2 Then
                If InStr("ABCDabcd", Strings.Left(i_zousyono.Text, 1)) > 0 AndAlso InStr("ABCDabcd", Strings.Right(i_zousyono.Text, 1)) > 0 Then
                    i_zousyono.Text = Mid(i_zousyono.Text, 2, i_zousyono.Text.Length - 2)
                End If

            End If

            '2読み込んだコード（先頭末尾カット後）がＩＳＢＮの場合、「蔵書の登録がキャンセルされた」として処理中断
            If i_isbn.Text = i_zousyono.Text Then

                MsgBxT.Text = "蔵書の登録がキャンセルされました。"
                MsgBx.Visible = True
                MsgBx.BringToFront()
                i_zousyono.Text = ""
                i_isbn.Text = ""
                i_isbn.Focus()

            Else

                '３蔵書の登録が行われる
                MsgBx.Visible = False    '登録完了メッセージキャンセル　
                zousyo_add()
                i_zousyono.Text = ""

            End If

        End If

    End Sub

    ''' <summary>
    ''' Enter normalizes the price through input_kakaku, moves on to the accession box and copies
    ''' the result to i_j23_price for use elsewhere; the key is not marked handled.
    ''' </summary>
    Private Sub i_kakaku_KeyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_kakaku.KeyPress

        If ex.KeyChar = vbCr Then

            i_kakaku.Text = input_kakaku(i_kakaku.Text)
            i_zousyono.Text = ""
            i_zousyono.Focus()
            '他のフォームコピー用
            i_j23_price.Text = i_kakaku.Text

        End If

    End Sub

    ''' <summary>
    ''' Tab always advances ISBN, then price (skipped when i_kakaku_in is checked), then accession
    ''' number, then ISBN. Enter does the same only when the focused box is empty; non-empty boxes
    ''' fall through to the base so their KeyPress handlers see the carriage return. Returning True
    ''' consumes the key.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If keyData = System.Windows.Forms.Keys.Tab Then

            If i_isbn.Focused = True And i_kakaku_in.Checked = False Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_kakaku.Focus()
                Return True
            End If

            If i_isbn.Focused = True And i_kakaku_in.Checked = True Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_zousyono.Focus()

                Return True
            End If

            If i_kakaku.Focused = True Then
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True
            End If

            If i_zousyono.Focused = True Then
                i_isbn.Text = ""
                i_isbn.Focus()
                Return True
            End If

        End If

        If keyData = System.Windows.Forms.Keys.Enter Then

            If i_isbn.Focused = True AndAlso i_isbn.Text.Length = 0 AndAlso i_kakaku_in.Checked = False Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_kakaku.Focus()
                Return True
            End If

            If i_isbn.Focused = True AndAlso i_isbn.Text.Length = 0 AndAlso i_kakaku_in.Checked = True Then
                i_kakaku.Text = ""
                i_zousyono.Text = ""
                i_zousyono.Focus()

                Return True
            End If

            If i_kakaku.Focused = True AndAlso i_kakaku.Text.Length = 0 Then
                i_zousyono.Text = ""
                i_zousyono.Focus()
                Return True
            End If

            If i_zousyono.Focused = True AndAlso i_zousyono.Text.Length = 0 Then
                i_isbn.Text = ""
                i_isbn.Focus()
                Return True
            End If

        End If


        ' Function keys work from any field: F1 registers the accession number without Enter, F9
        ' and F10 run the MARC and local data actions, and F12 disposes this control.
        If keyData = System.Windows.Forms.Keys.F1 Then
            zousyo_add()
            Return True

        ElseIf keyData = System.Windows.Forms.Keys.F9 Then
            bt_marc_Click_sub()
            Return True

        ElseIf keyData = System.Windows.Forms.Keys.F10 Then
            bt_localdata_Click_sub()
            Return True

        ElseIf keyData = System.Windows.Forms.Keys.F12 Then
            Me.Dispose()
            Return True

        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

    ''' <summary>
    ''' Changing the price option clears the ISBN and moves a stored focus index of 2 back to 1
    ''' before sub_i_kakaku and BackInGo run.
    ''' </summary>
    Private Sub i_kakaku_in_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kakaku_in.CheckedChanged
        i_isbn.Text = ""

        If i_BackFocusN = 2 Then
            i_BackFocusN = 1
        End If
        sub_i_kakaku()

        BackInGo()

    End Sub

    Private Sub i_LocalSearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_LocalSearch.CheckedChanged
        BackInGo()
    End Sub

    Private Sub i_kintai_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kintai.CheckedChanged
        BackInGo()

    End Sub

    Private Sub cb_res_msgbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_res_msgbox.CheckedChanged
        BackInGo()
    End Sub

    Private Sub cb_same_m30_ok_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_same_m30_ok.CheckedChanged
        BackInGo()
    End Sub

    ''' <summary>
    ''' Saves the manual numbering option as m13_equipflg23, 1 when checked and 0 when not. The
    ''' connection is closed in Finally even if the write fails.
    ''' </summary>
    Private Sub i_m30_code_manual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_code_manual.CheckedChanged
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try

        If i_m30_code_manual.Checked = True Then
            Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg23", 1)
        Else
            Write_m13_library_SystemValue_int16(SQL_Con, "m13_equipflg23", 0)
        End If

        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        BackInGo()
    End Sub


    ''' <summary>
    ''' The tax-included box is compared against the saved settings to show or hide the save button;
    ''' it is written to the database only by bt_tax_remind_Click.
    ''' </summary>
    Private Sub ck_zeikomi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_zeikomi.CheckedChanged
        Inp_GotFocus("")
        Check_tax_remind()
    End Sub

    ''' <summary>
    ''' Writes the tax-included flag, the calculation method index, the tax value and the rate to
    ''' m13. It then copies the current values into the _org snapshot so Check_tax_remind sees no
    ''' difference and hides the button.
    ''' </summary>
    Private Sub bt_tax_remind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tax_remind.Click
        '変更処理

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try

        If ck_zeikomi.Checked = True Then
            Write_m13_library_SystemValue_int16(SQL_Con, "m13_tax2", 1)
        Else
            Write_m13_library_SystemValue_int16(SQL_Con, "m13_tax2", 0)
        End If

        '課税計算方式
        Write_m13_library_SystemValue_int16(SQL_Con, "m13_cal_flg", cb_m13_cal_flg.SelectedIndex)
        '課税区分
        Write_m13_library_SystemValue_int32(SQL_Con, "m13_tax", SystemVarStruct.m13_tax)
        '掛率
        Write_m13_library_SystemValue_int32(SQL_Con, "m13_rate", SystemVarStruct.m13_rate)

        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

        SystemVarStruct.m13_tax2_org = ck_zeikomi.Checked
        SystemVarStruct.m13_cal_flg_org = cb_m13_cal_flg.SelectedIndex
        SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate
        SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax
        Check_tax_remind()

    End Sub

    ''' <summary>
    ''' The save button stays visible while any of the four tax settings differs from the last saved
    ''' snapshot; the comparison uses non-short-circuit And, so all four are evaluated.
    ''' </summary>
    Private Sub Check_tax_remind()

        If SystemVarStruct.m13_cal_flg_org = cb_m13_cal_flg.SelectedIndex And SystemVarStruct.m13_tax2_org = ck_zeikomi.Checked And SystemVarStruct.m13_rate_org = SystemVarStruct.m13_rate And SystemVarStruct.m13_tax_org = SystemVarStruct.m13_tax Then
            bt_tax_remind.Visible = False
        Else
            bt_tax_remind.Visible = True
        End If

    End Sub

    Private Sub cb_m13_cal_flg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_m13_cal_flg.SelectedIndexChanged
        Check_tax_remind()
    End Sub

    Private Sub i_zeiritu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_zeiritu.TextChanged
        ' Stores the converted percentage times 100 as an integer; for example a converted value
        ' of 10.5 is stored as 1050. CInt rounds rather than truncates.
        SystemVarStruct.m13_tax = CInt((Cnv_Number_percent(i_zeiritu.Text) * 100))
        Check_tax_remind()
    End Sub

    Private Sub i_kakeritu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_kakeritu.TextChanged
        SystemVarStruct.m13_rate = CInt((Cnv_Number_percent(i_kakeritu.Text) * 100))
        Check_tax_remind()
    End Sub
    ''' <summary>
    ''' Highlights in LightSteelBlue each field whose ck_ box is checked, the same fields that
    ''' Clear_ISBN_Data keeps between books. Unchecked fields go back to White, except
    ''' i_m30_another, which turns LightGray. The receive date uses the date-dependent colouring
    ''' only when its box is checked.
    ''' </summary>
    Private Sub ck_BackColor()

        Inp_GotFocus("")


        'システム日付の日付以降でない場合、ブックカラー

        TextboxDateBcLSB(i_m30_inputday)
        If ck_m30_receiveday.Checked = True Then
            TextboxDateBcLSB(i_m30_receiveday)
        Else
            TextboxDateBcNNRML(i_m30_receiveday)
        End If

        If ck_m30_another.Checked = True Then
            i_m30_another.BackColor = Color.LightSteelBlue
        Else
            i_m30_another.BackColor = Color.LightGray
        End If

        If ck_m30_m05_name.Checked = True Then
            i_m30_m05_name.BackColor = Color.LightSteelBlue
        Else
            i_m30_m05_name.BackColor = Color.White
        End If

        If ck_m30_m31_name.Checked = True Then
            i_m30_m31_name.BackColor = Color.LightSteelBlue
        Else
            i_m30_m31_name.BackColor = Color.White
        End If

        If ck_m30_m03_code.Checked = True Then
            i_m30_m03_name.BackColor = Color.LightSteelBlue
        Else
            i_m30_m03_name.BackColor = Color.White
        End If

        If ck_m30_m04_code.Checked = True Then
            i_m30_m04_name.BackColor = Color.LightSteelBlue
        Else
            i_m30_m04_name.BackColor = Color.White
        End If

        If ck_m30_m37_code.Checked = True Then
            i_m30_m37_name.BackColor = Color.LightSteelBlue
        Else
            i_m30_m37_name.BackColor = Color.White
        End If

        If ck_m30_furnishingsflg.Checked = True Then
            i_m30_furnishingsflg.BackColor = Color.LightSteelBlue
        Else
            i_m30_furnishingsflg.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Bound to ck_m30_m05_name; this and the handlers below all recolour through ck_BackColor.
    ''' </summary>
    Private Sub ck_m30_m05_code_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_m05_name.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m31_code_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_m31_name.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_receiveday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_receiveday.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m03_code_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_m03_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m04_code_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_m04_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_m37_code_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_m37_code.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_another_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_another.CheckedChanged
        ck_BackColor()
    End Sub

    Private Sub ck_m30_furnishingsflg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck_m30_furnishingsflg.CheckedChanged
        ck_BackColor()
    End Sub

End Class

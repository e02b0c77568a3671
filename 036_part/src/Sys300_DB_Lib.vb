Imports System.Data.SqlClient

''' <summary>
''' Each routine either runs SQL on the connection it is given or fills the shared db_ working
''' fields. No routine opens or closes the connection, so it must already be open before any of them
''' is called.
''' </summary>
Public Module Sys300_DB_Lib

    ''' <summary>
    ''' Loads the keyword rows for one j23 code into the shared d_m20_keyword and d_m20_keywordy
    ''' arrays, ordered by m20_namey. The number of rows stored is left in DataCountKeywordN.
    ''' </summary>
    Public Sub ReadKeywordData(ByRef SQL_Con As SqlConnection, ByVal in_j23_code As Integer)
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader
        Dim comStr As String
        ' The code is an Integer, so its ToString text can only be digits with an optional minus
        ' sign in the WHERE clause.
        comStr = "SELECT m20_name,m20_namey FROM m20_keyword" _
         & " WHERE m20_j23_code=" & in_j23_code.ToString _
         & " ORDER BY m20_namey"
        Cmd = New SqlCommand(comStr, SQL_Con)
        Reader = Cmd.ExecuteReader()
        ' The count is reset before reading, so earlier results are no longer counted. The old
        ' array slots themselves are not cleared.
        DataCountKeywordN = 0
        While Reader.Read()
            ' Slots are filled from index 1 upward, so index 0 is never used. Once 200 rows are
            ' stored, further rows are still read but discarded: with 250 matching rows, N ends at
            ' 200.
            If DataCountKeywordN < DataCountKeywordMax Then
                DataCountKeywordN = DataCountKeywordN + 1
                ' SqlString.Value throws if the column is NULL, so a NULL name or reading stops
                ' the load with an exception.
                d_m20_keyword(DataCountKeywordN) = Reader.GetSqlString(0).Value
                d_m20_keywordy(DataCountKeywordN) = Reader.GetSqlString(1).Value
            End If
        End While
        ' The reader must be closed before the same connection can run another command, unless
        ' multiple active result sets are enabled on it.
        Reader.Close()
        Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Removes every m20_keyword row whose code, name and reading all match. If none match, the
    ''' DELETE affects zero rows and nothing is raised.
    ''' </summary>
    Public Sub Keyword_Del(ByRef SQL_Con As SqlConnection _
                        , ByVal in_j23_code As Integer _
                        , ByVal in_m20_name As String _
                        , ByVal in_m20_namey As String)

        Dim Cmd As SqlCommand
        Dim sql As String

        ' Name and reading both pass through ConvSearchString before being quoted into the
        ' statement. Keyword_Add builds its INSERT the same way, so its delete matches the rows
        ' its insert writes.
        sql = "DELETE m20_keyword " & _
        " WHERE m20_j23_code=" & in_j23_code.ToString & _
        " AND m20_name ='" & ConvSearchString(in_m20_name) & "'" & _
        " AND m20_namey='" & ConvSearchString(in_m20_namey) & "'"

        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Stores one keyword for a j23 code by deleting any matching row and then inserting a fresh
    ''' one. Calling it twice with the same name and reading therefore leaves a single row.
    ''' </summary>
    Public Sub Keyword_Add(ByRef SQL_Con As SqlConnection _
                        , ByVal in_j23_code As Integer _
                        , ByVal in_m20_name As String _
                        , ByVal in_m20_namey As String)
        Dim Cmd As SqlCommand
        Dim sql As String
        Dim m20_namekey As String
        Dim m20_nameykey As String
        ' The key columns come from ConvSrchKey applied to the raw inputs, and they are computed
        ' before the delete. They are quoted into the INSERT as returned, without
        ' ConvSearchString.
        m20_namekey = ConvSrchKey(in_m20_name)
        m20_nameykey = ConvSrchKey(in_m20_namey)
        Keyword_Del(SQL_Con, in_j23_code, in_m20_name, in_m20_namey)
        ' m20_syncflg is set to 1 on every insert, just as the j23 table updates set their sync
        ' flags to 1.
        sql = "INSERT INTO m20_keyword" _
        & " (m20_j23_code,m20_name,m20_namey" _
        & ",m20_namekey,m20_nameykey" _
        & ",m20_syncflg)" _
        & "VALUES(" _
        & in_j23_code.ToString _
        & ",'" & ConvSearchString(in_m20_name) & "'" _
        & ",'" & ConvSearchString(in_m20_namey) & "'" _
        & ",'" & m20_namekey & "'" _
        & ",'" & m20_nameykey & "'" _
        & ",1)"
        ' The delete and the insert are separate commands with no transaction around them. If the
        ' insert fails, the old row has already been removed.
        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the shared db_m30_ working fields with defaults for a collection record, taking values
    ''' from the arguments, and then builds the label and query strings from them. It does not set
    ''' db_m30_ndc or the three marc fields, so those must already hold their values. db_j23_version
    ''' and SystemVarStruct.m13_newbook must also be set before the call.
    ''' </summary>
    Public Sub Make_m30_collection_default_for_Sys300_01_Only1( _
       ByVal f_kintai As Boolean _
     , ByVal f_zeikomi As Boolean _
     , ByVal f_m30_another As Boolean _
     , ByVal in_m30_m05_code As String _
     , ByVal in_m30_m31_code As String _
     , ByVal in_m30_inputday As String _
     , ByVal in_m30_receiveday As String _
     , ByVal in_m30_m03_code As String _
     , ByVal in_m30_m04_code As String _
     , ByVal in_m30_m37_code As String _
     , ByVal in_m30_furnishingsflg As String _
     , ByVal in_newbook_flg As Boolean _
     , ByVal in_m30_another As String _
     , ByVal in_m30_ndc As String _
     , ByVal in_m30_writermarc As String _
     , ByVal in_m30_libmarc As String _
     , ByVal in_m30_volmarc As String _
)

        '-----------------------------
        db_j23_m15_code = "1" '図書
        '-----------------------------
        db_m30_closeflg = "0" '貸出可
        '-----------------------------
        If f_kintai = True Then
            db_m30_stopflg = "1" '禁帯
        Else
            db_m30_stopflg = "0" '貸出可
        End If
        '-----------------------------
        db_m30_furnishingsflg = in_m30_furnishingsflg
        ' An empty flag or code falls back to "0". An argument of Nothing instead raises
        ' NullReferenceException at Length, and the same holds for the code checks below.
        If db_m30_furnishingsflg.Length < 1 Then db_m30_furnishingsflg = "0" 'なし
        '-----------------------------
        If f_zeikomi = True Then
            db_m30_taxflg = "0" '内税
        Else
            db_m30_taxflg = "1" '外税
        End If
        '-----------------------------
        db_m30_m05_code = in_m30_m05_code
        If db_m30_m05_code.Length < 1 Then db_m30_m05_code = "0"
        '-----------------------------
        db_m30_m31_code = in_m30_m31_code
        If db_m30_m31_code.Length < 1 Then db_m30_m31_code = "0"
        '-----------------------------
        db_m30_inputday = in_m30_inputday
        '-----------------------------
        db_m30_receiveday = in_m30_receiveday
        '-----------------------------
        db_m30_m03_code = in_m30_m03_code
        If db_m30_m03_code.Length < 1 Then db_m30_m03_code = "0"
        '-----------------------------
        db_m30_m04_code = in_m30_m04_code
        If db_m30_m04_code.Length < 1 Then db_m30_m04_code = "0"
        '-----------------------------
        db_m30_m37_code = in_m30_m37_code
        If db_m30_m37_code.Length < 1 Then db_m30_m37_code = "0"
        '-----------------------------
        db_m30_furnishings = "" '備品名
        '-----------------------------
        If f_m30_another = True Then
            ' When f_m30_another is False, the field keeps whatever value it held before this
            ' call.
            db_m30_another = Cnv_another(in_m30_another)
        End If
        '-----------------------------
        db_m30_version = db_j23_version '版次
        '-----------------------------
        db_m30_info = "" '注意事項
        '-----------------------------
        If in_newbook_flg = True Then
            ' Make_newbookday1 derives the new-book day from the receive day and the m13_newbook
            ' setting, which is why the receive day is assigned earlier in this routine.
            db_m30_newbookday = Make_newbookday1(db_m30_receiveday, SystemVarStruct.m13_newbook)
        Else
            ' Otherwise a fixed placeholder date string is stored rather than an empty one.
            db_m30_newbookday = "1799/01/01"
        End If
        '-----------------------------
        db_m30_label_str = JboxV5R2_Lib.make_label_str(db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)
        db_m30_askmarc_str = JboxV5R2_Lib.make_askmarc_str(db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)
        '-----------------------------
    End Sub


    ''' <summary>
    ''' Sets the same defaults as Make_m30_collection_default_for_Sys300_01_Only1. The difference is
    ''' that the NDC and the three marc values are taken from the arguments and normalized before
    ''' the label and query strings are built.
    ''' </summary>
    Public Sub Make_m30_collection_default_for_Sys300_01_Only2( _
       ByVal f_kintai As Boolean _
     , ByVal f_zeikomi As Boolean _
     , ByVal f_m30_another As Boolean _
     , ByVal in_m30_m05_code As String _
     , ByVal in_m30_m31_code As String _
     , ByVal in_m30_inputday As String _
     , ByVal in_m30_receiveday As String _
     , ByVal in_m30_m03_code As String _
     , ByVal in_m30_m04_code As String _
     , ByVal in_m30_m37_code As String _
     , ByVal in_m30_furnishingsflg As String _
     , ByVal in_newbook_flg As Boolean _
     , ByVal in_m30_another As String _
     , ByVal in_m30_ndc As String _
     , ByVal in_m30_writermarc As String _
     , ByVal in_m30_libmarc As String _
     , ByVal in_m30_volmarc As String _
)
        '-----------------------------
        db_j23_m15_code = "1" '図書
        '-----------------------------
        db_m30_closeflg = "0" '貸出可
        '-----------------------------
        If f_kintai = True Then
            db_m30_stopflg = "1" '禁帯
        Else
            db_m30_stopflg = "0" '貸出可
        End If
        '-----------------------------
        db_m30_furnishingsflg = in_m30_furnishingsflg
        If db_m30_furnishingsflg.Length < 1 Then db_m30_furnishingsflg = "0" 'なし
        '-----------------------------
        If f_zeikomi = True Then
            db_m30_taxflg = "0" '内税
        Else
            db_m30_taxflg = "1" '外税
        End If
        '-----------------------------
        db_m30_m05_code = in_m30_m05_code
        If db_m30_m05_code.Length < 1 Then db_m30_m05_code = "0"
        '-----------------------------
        db_m30_m31_code = in_m30_m31_code
        If db_m30_m31_code.Length < 1 Then db_m30_m31_code = "0"
        '-----------------------------
        db_m30_inputday = in_m30_inputday
        '-----------------------------
        db_m30_receiveday = in_m30_receiveday
        '-----------------------------
        db_m30_m03_code = in_m30_m03_code
        If db_m30_m03_code.Length < 1 Then db_m30_m03_code = "0"
        '-----------------------------
        db_m30_m04_code = in_m30_m04_code
        If db_m30_m04_code.Length < 1 Then db_m30_m04_code = "0"
        '-----------------------------
        db_m30_m37_code = in_m30_m37_code
        If db_m30_m37_code.Length < 1 Then db_m30_m37_code = "0"
        '-----------------------------
        db_m30_furnishings = "" '備品名
        '-----------------------------
        If f_m30_another = True Then
            db_m30_another = Cnv_another(in_m30_another)
        End If
        '-----------------------------
        db_m30_ndc = Cnv_NDC(in_m30_ndc)
        db_m30_writermarc = Cnv_marc(in_m30_writermarc)
        db_m30_libmarc = Cnv_marc(in_m30_libmarc)
        db_m30_volmarc = Cnv_marc(in_m30_volmarc)
        '-----------------------------
        db_m30_version = db_j23_version '版次
        '-----------------------------
        db_m30_info = "" '注意事項
        '-----------------------------
        If in_newbook_flg = True Then
            db_m30_newbookday = Make_newbookday1(db_m30_receiveday, SystemVarStruct.m13_newbook)
        Else
            db_m30_newbookday = "1799/01/01"
        End If
        '-----------------------------
        db_m30_label_str = JboxV5R2_Lib.make_label_str( _
        db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)
        db_m30_askmarc_str = JboxV5R2_Lib.make_askmarc_str( _
        db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)
        '-----------------------------
    End Sub

    ''' <summary>
    ''' Trims the value, passes it through CvIMEv1.StrToHankaku and cuts it to at most 18
    ''' characters. A 20-character result keeps its first 18, and a shorter one is returned whole.
    ''' Nothing raises an exception at Trim.
    ''' </summary>
    Private Function Cnv_marc(ByVal in_marc As String) As String
        Dim w_OutputStr As String = CvIMEv1.StrToHankaku(in_marc.Trim)
        If w_OutputStr.Length > 18 Then
            w_OutputStr = Left(w_OutputStr, 18)
        End If
        Return w_OutputStr
    End Function

    ''' <summary>
    ''' Trims the value and passes it through StrToHankaku, then keeps at most 3 characters. For
    ''' example, " A 1-2" trims to "A 1-2", filters to "A1-2" and is cut to "A1-".
    ''' </summary>
    Private Function Cnv_another(ByVal in_another As String) As String
        Dim w_OutputStr As String = CvIMEv1.StrToHankaku(in_another.Trim)
        ' Every character outside ASCII digits, ASCII letters and . , - ( ) [ ] < > / is removed,
        ' including spaces. Because filtering comes before truncation, the limit counts only kept
        ' characters: "a b c" yields "abc", not "a b".
        w_OutputStr = System.Text.RegularExpressions.Regex.Replace(w_OutputStr, "[^0-9A-Za-z\.\,\-\(\)\[\]\<\>\/]", "")
        If w_OutputStr.Length > 3 Then
            w_OutputStr = Left(w_OutputStr, 3)
        End If
        Return w_OutputStr
    End Function

    ''' <summary>
    ''' Applies the same trim, StrToHankaku call and character filter as Cnv_another, but keeps up
    ''' to 10 characters. An input of "123.45 abc/de" filters to the 12-character "123.45abc/de" and
    ''' is then cut to "123.45abc/".
    ''' </summary>
    Private Function Cnv_NDC(ByVal in_ndc As String) As String
        Dim w_OutputStr As String = CvIMEv1.StrToHankaku(in_ndc.Trim)
        w_OutputStr = System.Text.RegularExpressions.Regex.Replace(w_OutputStr, "[^0-9A-Za-z\.\,\-\(\)\[\]\<\>\/]", "")
        If w_OutputStr.Length > 10 Then
            w_OutputStr = Left(w_OutputStr, 10)
        End If
        Return w_OutputStr
    End Function

    ''' <summary>
    ''' Writes the shared db_j23_ working fields for one book code into j23_book1 through j23_book4,
    ''' with one UPDATE per table and j23_syncflg set to 1 in each. It then calls j23_book6_Update
    ''' and BooKLendCount for the same code. The fields must be filled beforehand. A code with no
    ''' rows makes each UPDATE affect zero rows, without error.
    ''' </summary>
    Public Sub Update_j23_book( _
      ByRef SQL_Con As SqlConnection _
    , ByVal w_j23_code As Integer _
    )

        Dim Cmd As SqlCommand
        Dim sql As String
        Dim int_work As Integer

        '-----------------------------
        sql = "UPDATE j23_book1" _
         & " SET j23_syncflg=1" _
         & ",j23_ksno_code=@j23_ksno_code" _
         & ",j23_code_local=@j23_code_local" _
         & ",j23_isbn10=@j23_isbn10" _
         & ",j23_isbn13=@j23_isbn13" _
         & ",j23_bname=@j23_bname" _
         & ",j23_bnamey=@j23_bnamey" _
         & ",j23_bnamey2=@j23_bnamey2" _
         & ",j23_rname=@j23_rname" _
         & ",j23_rnamey=@j23_rnamey" _
         & ",j23_fname=@j23_fname" _
         & ",j23_fnamey=@j23_fnamey" _
         & ",j23_nname=@j23_nname" _
         & ",j23_nnamey=@j23_nnamey" _
         & ",j23_nname2=@j23_nname2" _
         & ",j23_nnamey2=@j23_nnamey2" _
         & ",j23_nname3=@j23_nname3" _
         & ",j23_nnamey3=@j23_nnamey3" _
         & ",j23_cnote=@j23_cnote" _
         & ",j23_cnotey=@j23_cnotey" _
         & " WHERE j23_code=" & w_j23_code.ToString
        ' Values are sent as parameters whose types AddWithValue infers from each field. The four
        ' statements run separately with no transaction, so a failure in a later table leaves the
        ' earlier tables already updated.
        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.Parameters.AddWithValue("@j23_ksno_code", db_j23_ksno_code)
        Cmd.Parameters.AddWithValue("@j23_code_local", db_j23_code_local)
        Cmd.Parameters.AddWithValue("@j23_isbn10", db_j23_isbn10)
        Cmd.Parameters.AddWithValue("@j23_isbn13", db_j23_isbn13)
        Cmd.Parameters.AddWithValue("@j23_bname", db_j23_bname)
        Cmd.Parameters.AddWithValue("@j23_bnamey", db_j23_bnamey)
        Cmd.Parameters.AddWithValue("@j23_bnamey2", db_j23_bnamey2)
        Cmd.Parameters.AddWithValue("@j23_rname", db_j23_rname)
        Cmd.Parameters.AddWithValue("@j23_rnamey", db_j23_rnamey)
        Cmd.Parameters.AddWithValue("@j23_fname", db_j23_fname)
        Cmd.Parameters.AddWithValue("@j23_fnamey", db_j23_fnamey)
        Cmd.Parameters.AddWithValue("@j23_nname", db_j23_nname)
        Cmd.Parameters.AddWithValue("@j23_nnamey", db_j23_nnamey)
        Cmd.Parameters.AddWithValue("@j23_nname2", db_j23_nname2)
        Cmd.Parameters.AddWithValue("@j23_nnamey2", db_j23_nnamey2)
        Cmd.Parameters.AddWithValue("@j23_nname3", db_j23_nname3)
        Cmd.Parameters.AddWithValue("@j23_nnamey3", db_j23_nnamey3)
        Cmd.Parameters.AddWithValue("@j23_cnote", db_j23_cnote)
        Cmd.Parameters.AddWithValue("@j23_cnotey", db_j23_cnotey)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        '------------------------------------------
        sql = "UPDATE j23_book2" _
         & " SET j23_syncflg=1" _
         & ",j23_keyword=@j23_keyword" _
         & ",j23_keywordy=@j23_keywordy" _
         & ",j23_onamey=@j23_onamey" _
         & ",j23_note=@j23_note" _
         & ",j23_pname=@j23_pname" _
         & ",j23_pnamey=@j23_pnamey" _
         & ",j23_sname=@j23_sname" _
         & ",j23_snamey=@j23_snamey" _
         & ",j23_pdate=@j23_pdate" _
         & ",j23_m15_code=@j23_m15_code" _
         & ",j23_page=@j23_page" _
         & ",j23_size=@j23_size" _
         & ",j23_volume=@j23_volume" _
         & ",j23_version=@j23_version" _
         & ",j23_ndc=@j23_ndc" _
         & ",j23_MARC_ndc=@j23_MARC_ndc" _
         & ",j23_price=@j23_price" _
         & " " _
         & " WHERE j23_code=" & w_j23_code.ToString
        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.Parameters.AddWithValue("@j23_keyword", db_j23_keyword)
        Cmd.Parameters.AddWithValue("@j23_keywordy", db_j23_keywordy)
        Cmd.Parameters.AddWithValue("@j23_onamey", db_j23_onamey)
        Cmd.Parameters.AddWithValue("@j23_note", db_j23_note)
        Cmd.Parameters.AddWithValue("@j23_pname", db_j23_pname)
        Cmd.Parameters.AddWithValue("@j23_pnamey", db_j23_pnamey)
        ' db_j23_sname has no initializer, so it is Nothing until Clear_db_vars__j23_book2 runs.
        ' The If turns it into an empty string, because a parameter whose value is Nothing is not
        ' sent and the command would fail.
        Cmd.Parameters.AddWithValue("@j23_sname", If(db_j23_sname, ""))
        Cmd.Parameters.AddWithValue("@j23_snamey", db_j23_snamey)
        ' The date, page, size, volume, version, NDC and price values pass through StrToHankaku2
        ' on the way in. Names, readings and keywords are sent as they are held.
        Cmd.Parameters.AddWithValue("@j23_pdate", CvIMEv1.StrToHankaku2(db_j23_pdate))
        Cmd.Parameters.AddWithValue("@j23_m15_code", db_j23_m15_code)
        Cmd.Parameters.AddWithValue("@j23_page", CvIMEv1.StrToHankaku2(db_j23_page))
        Cmd.Parameters.AddWithValue("@j23_size", CvIMEv1.StrToHankaku2(db_j23_size))
        Cmd.Parameters.AddWithValue("@j23_volume", CvIMEv1.StrToHankaku2(db_j23_volume))
        Cmd.Parameters.AddWithValue("@j23_version", CvIMEv1.StrToHankaku2(db_j23_version))
        Cmd.Parameters.AddWithValue("@j23_ndc", CvIMEv1.StrToHankaku2(db_j23_ndc))
        Cmd.Parameters.AddWithValue("@j23_MARC_ndc", CvIMEv1.StrToHankaku2(db_j23_MARC_ndc))
        Cmd.Parameters.AddWithValue("@j23_price", CvIMEv1.StrToHankaku2(db_j23_price))
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        '------------------------------------------
        sql = "UPDATE j23_book3" _
         & " SET j23_syncflg=1" _
         & ",j23_bnamekey=@j23_bnamekey" _
         & ",j23_bnameykey=@j23_bnameykey" _
         & ",j23_bnamey2key=@j23_bnamey2key" _
         & ",j23_rnamekey=@j23_rnamekey" _
         & ",j23_rnameykey=@j23_rnameykey" _
         & ",j23_fnamekey=@j23_fnamekey" _
         & ",j23_fnameykey=@j23_fnameykey" _
         & ",j23_nnamekey=@j23_nnamekey" _
         & ",j23_nnameykey=@j23_nnameykey" _
         & ",j23_nname2key=@j23_nname2key" _
         & ",j23_nnamey2key=@j23_nnamey2key" _
         & ",j23_cnotekey=@j23_cnotekey" _
         & ",j23_cnoteykey=@j23_cnoteykey" _
         & ",j23_keywordkey=@j23_keywordkey" _
         & ",j23_keywordykey=@j23_keywordykey" _
         & ",j23_notekey=@j23_notekey" _
         & " WHERE j23_code=" & w_j23_code.ToString
        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.Parameters.AddWithValue("@j23_bnamekey", db_j23_bnamekey)
        Cmd.Parameters.AddWithValue("@j23_bnameykey", db_j23_bnameykey)
        Cmd.Parameters.AddWithValue("@j23_bnamey2key", db_j23_bnamey2key)
        Cmd.Parameters.AddWithValue("@j23_rnamekey", db_j23_rnamekey)
        Cmd.Parameters.AddWithValue("@j23_rnameykey", db_j23_rnameykey)
        Cmd.Parameters.AddWithValue("@j23_fnamekey", db_j23_fnamekey)
        Cmd.Parameters.AddWithValue("@j23_fnameykey", db_j23_fnameykey)
        Cmd.Parameters.AddWithValue("@j23_nnamekey", db_j23_nnamekey)
        Cmd.Parameters.AddWithValue("@j23_nnameykey", db_j23_nnameykey)
        Cmd.Parameters.AddWithValue("@j23_nname2key", db_j23_nname2key)
        Cmd.Parameters.AddWithValue("@j23_nnamey2key", db_j23_nnamey2key)
        Cmd.Parameters.AddWithValue("@j23_cnotekey", db_j23_cnotekey)
        Cmd.Parameters.AddWithValue("@j23_cnoteykey", db_j23_cnoteykey)
        Cmd.Parameters.AddWithValue("@j23_keywordkey", db_j23_keywordkey)
        Cmd.Parameters.AddWithValue("@j23_keywordykey", db_j23_keywordykey)
        Cmd.Parameters.AddWithValue("@j23_notekey", db_j23_notekey)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        '------------------------------------------
        sql = "UPDATE j23_book4" _
         & " SET j23_syncflg=1" _
         & ",j23_nname3key=@j23_nname3key" _
         & ",j23_nnamey3key=@j23_nnamey3key" _
         & ",j23_onameykey=@j23_onameykey" _
         & ",j23_pnamekey=@j23_pnamekey" _
         & ",j23_pnameykey=@j23_pnameykey" _
         & ",j23_snamekey=@j23_snamekey" _
         & ",j23_snameykey=@j23_snameykey" _
         & ",j23_year=@j23_year" _
         & ",j23_pymd=@j23_pymd" _
         & ",j23_rpage=" & CvIMEv1.Cnv_j23_rpage(db_j23_rpage).ToString _
         & " WHERE j23_code=" & w_j23_code.ToString

        ' j23_rpage is not a parameter. The result of Cnv_j23_rpage is turned into text with
        ' ToString and placed directly into the SET clause.
        Cmd = New SqlCommand(sql, SQL_Con)
        Cmd.Parameters.AddWithValue("@j23_nname3key", db_j23_nname3key)
        Cmd.Parameters.AddWithValue("@j23_nnamey3key", db_j23_nnamey3key)
        Cmd.Parameters.AddWithValue("@j23_onameykey", db_j23_onameykey)
        Cmd.Parameters.AddWithValue("@j23_pnamekey", db_j23_pnamekey)
        Cmd.Parameters.AddWithValue("@j23_pnameykey", db_j23_pnameykey)
        Cmd.Parameters.AddWithValue("@j23_snamekey", db_j23_snamekey)
        Cmd.Parameters.AddWithValue("@j23_snameykey", db_j23_snameykey)
        Cmd.Parameters.AddWithValue("@j23_year", db_j23_year)
        Cmd.Parameters.AddWithValue("@j23_pymd", db_j23_pymd)
        ' The two follow-up calls run only after all four updates succeed, since an exception from
        ' any ExecuteNonQuery leaves the sub before reaching them.
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        '-----------------------------
        Call JboxV5R2_Lib2.j23_book6_Update(SQL_Con, w_j23_code)
        '-----------------------------
        Call JboxV5R2_Lib.BooKLendCount(SQL_Con, w_j23_code)

    End Sub

End Module

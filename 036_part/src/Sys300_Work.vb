''' <summary>
''' Holds the program-wide working state that the Sys300 database routines read and write, along
''' with routines that reset it. The state is one String field per column of j23_book1 to j23_book4
''' and of a collection record, plus a fixed-size keyword buffer. Callers fill the db_j23_ fields
''' and then call Update_j23_book, which sends each group to its table, while the
''' Make_m30_collection_default routines fill the db_m30_ fields. Since every field is shared,
''' Clear_db_vars resets them between records so values from one record do not carry into the next.
''' </summary>
Module Sys300_Work

    Public MARC_Dataset As DataSet
    Public MARC_Datatable As DataTable

    ''' <summary>
    ''' Reset to 0 by Clear_db_vars. Update_j23_book takes its code as an argument rather than
    ''' reading this field.
    ''' </summary>
    Public db_j23_code As Integer = 0
    ''' <summary>
    ''' This group supplies the j23_book1 UPDATE parameters and is reset by
    ''' Clear_db_vars__j23_book1.
    ''' </summary>
    Public db_j23_ksno_code As String = ""
    Public db_j23_code_local As String = ""
    Public db_j23_isbn10 As String = ""
    Public db_j23_isbn13 As String = ""
    Public db_j23_bname As String = ""
    Public db_j23_bnamey As String = ""
    Public db_j23_bnamey2 As String = ""
    Public db_j23_nname As String = ""
    Public db_j23_nnamey As String = ""
    Public db_j23_nname2 As String = ""
    Public db_j23_nnamey2 As String = ""
    Public db_j23_nname3 As String = ""
    Public db_j23_nnamey3 As String = ""
    Public db_j23_rname As String = ""
    Public db_j23_rnamey As String = ""
    Public db_j23_fname As String = ""
    Public db_j23_fnamey As String = ""
    Public db_j23_cnote As String = ""
    Public db_j23_cnotey As String = ""
    '-----------------------------
    Public db_j23_keyword As String = ""
    ''' <summary>
    ''' From db_j23_keyword above through db_j23_price, these fields feed the j23_book2 UPDATE.
    ''' Several of them pass through StrToHankaku2 before being sent.
    ''' </summary>
    Public db_j23_keywordy As String = ""
    Public db_j23_onamey As String = ""
    Public db_j23_note As String = ""
    Public db_j23_pname As String = ""
    Public db_j23_pnamey As String = ""
    Public db_j23_snamey As String = ""
    Public db_j23_pdate As String = ""
    Public db_j23_m15_code As String = ""
    Public db_j23_page As String = ""
    Public db_j23_size As String = ""
    Public db_j23_volume As String = ""
    Public db_j23_version As String = ""
    Public db_j23_ndc As String = ""
    Public db_j23_MARC_ndc As String = ""
    Public db_j23_price As String = ""
    '-----------------------------
    Public db_j23_bnamekey As String = ""
    ''' <summary>
    ''' Together with db_j23_bnamekey above, these key fields fill the j23_book3 UPDATE.
    ''' </summary>
    Public db_j23_bnameykey As String = ""
    Public db_j23_bnamey2key As String = ""
    Public db_j23_rnamekey As String = ""
    Public db_j23_rnameykey As String = ""
    Public db_j23_fnamekey As String = ""
    Public db_j23_fnameykey As String = ""
    Public db_j23_nnamekey As String = ""
    Public db_j23_nnameykey As String = ""
    Public db_j23_nname2key As String = ""
    Public db_j23_nnamey2key As String = ""
    Public db_j23_cnotekey As String = ""
    Public db_j23_cnoteykey As String = ""
    Public db_j23_keywordkey As String = ""
    Public db_j23_keywordykey As String = ""
    Public db_j23_notekey As String = ""
    '-----------------------------
    Public db_j23_nname3key As String = ""
    ''' <summary>
    ''' From db_j23_nname3key above, these fill the j23_book4 UPDATE. db_j23_rpage is converted by
    ''' Cnv_j23_rpage and written into the statement text rather than sent as a parameter.
    ''' </summary>
    Public db_j23_nnamey3key As String = ""
    Public db_j23_onameykey As String = ""
    Public db_j23_pnamekey As String = ""
    Public db_j23_pnameykey As String = ""
    Public db_j23_snamekey As String = ""
    Public db_j23_snameykey As String = ""
    Public db_j23_year As String = ""
    Public db_j23_pymd As String = ""
    Public db_j23_rpage As String = ""
    '-----------------------------
    Public db_m30_code As String = ""
    ''' <summary>
    ''' From db_m30_code above, these hold one collection record. The Make_m30_collection_default
    ''' routines set most of them, but not db_m30_code, the two prices or db_m30_mastupdime.
    ''' </summary>
    Public db_m30_closeflg As String = ""
    Public db_m30_stopflg As String = ""
    Public db_m30_furnishingsflg As String = ""
    Public db_m30_taxflg As String = ""
    Public db_m30_m05_code As String = ""
    Public db_m30_m31_code As String = ""
    Public db_m30_ndc As String = ""
    Public db_m30_inputday As String = ""
    Public db_m30_receiveday As String = ""
    Public db_m30_m03_code As String = ""
    Public db_m30_m04_code As String = ""
    Public db_m30_m37_code As String = ""
    Public db_m30_price As String = ""
    Public db_m30_price2 As String = ""
    Public db_m30_furnishings As String = ""
    Public db_m30_version As String = ""
    Public db_m30_another As String = ""
    Public db_m30_writermarc As String = ""
    Public db_m30_libmarc As String = ""
    Public db_m30_volmarc As String = ""
    Public db_m30_info As String = ""
    Public db_m30_newbookday As String = ""
    Public db_m30_mastupdime As String = ""
    Public db_m30_label_str As String = ""
    Public db_m30_askmarc_str As String = ""
    '-----------------------------
    Public db_m24_m25_name_all As String = ""
    Public db_Writer1Yomi As String = ""
    '-----------------------------
    Public Const DataCountKeywordMax As Integer = 200
    ''' <summary>
    ''' Count of filled keyword slots. ReadKeywordData sets it and never lets it exceed
    ''' DataCountKeywordMax.
    ''' </summary>
    Public DataCountKeywordN As Integer = 0
    ''' <summary>
    ''' Declared with upper bound DataCountKeywordMax, so each array has 201 slots. ReadKeywordData
    ''' uses indexes 1 to DataCountKeywordN and leaves index 0 unused.
    ''' </summary>
    Public d_m20_keyword(DataCountKeywordMax) As String
    Public d_m20_keywordy(DataCountKeywordMax) As String

    ''' <summary>
    ''' Unlike the fields above, it has no initializer and starts as Nothing. Update_j23_book turns
    ''' Nothing into an empty string, and Clear_db_vars__j23_book2 sets it to an empty string.
    ''' </summary>
    Public db_j23_sname As String


    Public Sub Clear_db_vars__j23_book1()
        db_j23_ksno_code = ""
        db_j23_code_local = ""
        db_j23_isbn10 = ""
        db_j23_isbn13 = ""
        db_j23_bname = ""
        db_j23_bnamey = ""
        db_j23_bnamey2 = ""
        db_j23_rname = ""
        db_j23_rnamey = ""
        db_j23_fname = ""
        db_j23_fnamey = ""
        db_j23_nname = ""
        db_j23_nnamey = ""
        db_j23_nname2 = ""
        db_j23_nnamey2 = ""
        db_j23_nname3 = ""
        db_j23_nnamey3 = ""
        db_j23_cnote = ""
        db_j23_cnotey = ""
    End Sub

    ''' <summary>
    ''' Also clears db_j23_sname, which is declared separately below the keyword buffer.
    ''' </summary>
    Public Sub Clear_db_vars__j23_book2()
        db_j23_keyword = ""
        db_j23_keywordy = ""
        db_j23_onamey = ""
        db_j23_note = ""
        db_j23_pname = ""
        db_j23_pnamey = ""
        db_j23_sname = ""
        db_j23_snamey = ""
        db_j23_pdate = ""
        db_j23_m15_code = ""
        db_j23_page = ""
        db_j23_size = ""
        db_j23_volume = ""
        db_j23_version = ""
        db_j23_ndc = ""
        db_j23_MARC_ndc = ""
        db_j23_price = ""
    End Sub

    Public Sub Clear_db_vars__j23_book3()
        db_j23_bnamekey = ""
        db_j23_bnameykey = ""
        db_j23_bnamey2key = ""
        db_j23_rnamekey = ""
        db_j23_rnameykey = ""
        db_j23_fnamekey = ""
        db_j23_fnameykey = ""
        db_j23_nnamekey = ""
        db_j23_nnameykey = ""
        db_j23_nname2key = ""
        db_j23_nnamey2key = ""
        db_j23_cnotekey = ""
        db_j23_cnoteykey = ""
        db_j23_keywordkey = ""
        db_j23_keywordykey = ""
        db_j23_notekey = ""
    End Sub

    Public Sub Clear_db_vars__j23_book4()
        db_j23_nname3key = ""
        db_j23_nnamey3key = ""
        db_j23_onameykey = ""
        db_j23_pnamekey = ""
        db_j23_pnameykey = ""
        db_j23_snamekey = ""
        db_j23_snameykey = ""
        db_j23_year = ""
        db_j23_pymd = ""
        db_j23_rpage = ""
    End Sub

    ''' <summary>
    ''' Besides the collection fields, this also empties db_m24_m25_name_all and db_Writer1Yomi.
    ''' </summary>
    Public Sub Clear_db_vars__m30_collection()
        db_m30_code = ""
        db_m30_closeflg = ""
        db_m30_stopflg = ""
        db_m30_furnishingsflg = ""
        db_m30_taxflg = ""
        db_m30_m05_code = ""
        db_m30_m31_code = ""
        db_m30_ndc = ""
        db_m30_inputday = ""
        db_m30_receiveday = ""
        db_m30_m03_code = ""
        db_m30_m04_code = ""
        db_m30_m37_code = ""
        db_m30_price = ""
        db_m30_price2 = ""
        db_m30_furnishings = ""
        db_m30_version = ""
        db_m30_another = ""
        db_m30_writermarc = ""
        db_m30_libmarc = ""
        db_m30_volmarc = ""
        db_m30_info = ""
        db_m30_newbookday = ""
        db_m30_mastupdime = ""
        db_m30_label_str = ""
        db_m30_askmarc_str = ""
        '-----------------------------
        db_m24_m25_name_all = ""
        db_Writer1Yomi = ""
    End Sub

    ''' <summary>
    ''' Resets the book code and every j23 and m30 group. The keyword buffer, its count and the MARC
    ''' dataset and table are left as they are, and the keyword buffer is refilled by
    ''' ReadKeywordData instead.
    ''' </summary>
    Public Sub Clear_db_vars()
        db_j23_code = 0
        '--------------------------
        Clear_db_vars__j23_book1()
        Clear_db_vars__j23_book2()
        Clear_db_vars__j23_book3()
        Clear_db_vars__j23_book4()
        '--------------------------
        Clear_db_vars__m30_collection()
        '-----------------------------
    End Sub
End Module

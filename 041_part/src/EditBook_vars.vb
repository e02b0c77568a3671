' Holds one library item and its book record in module-level fields, so other code can read and
' edit them without passing them around. Read_BookData_m30_code is the entry point. It clears
' every field, loads the m30_collection row for an item code and, when that row links to a book,
' calls Read_BookData_j23_code. That routine fills the book fields and then runs
' SearchIMarcData_ConvWriter and SearchIMarcData_ConvItem to fill five numbered writer slots and
' five numbered item slots. m30_collection_count is separate: it counts the valid copies of one
' book by state and leaves the totals in the book_n_* fields.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Every field here is Friend and shared by the whole application, so only one item and one book
''' are held at a time, and each read replaces what the previous read left.
''' </summary>
Module EditBook_vars

    ''' <summary>
    ''' Item code of the loaded row, set only when Read_BookData_m30_code finds a row and reset to
    ''' an empty string by Clear_read_data.
    ''' </summary>
    Friend m30_code As String
    ''' <summary>
    ''' The j23_* fields below hold the book record in the same order as the SELECT columns 0 to 36
    ''' in Read_BookData_j23_code, so a new column must be added in both places at the same
    ''' position.
    ''' </summary>
    Friend j23_code As Integer
    Friend j23_ksno_code As String
    Friend j23_code_local As String
    Friend j23_isbn10 As String
    Friend j23_isbn13 As String
    Friend j23_bname As String
    Friend j23_bnamey As String
    Friend j23_bnamey2 As String
    Friend j23_rname As String
    Friend j23_rnamey As String
    Friend j23_fname As String
    Friend j23_fnamey As String
    Friend j23_nname As String
    Friend j23_nnamey As String
    Friend j23_nname2 As String
    Friend j23_nnamey2 As String
    Friend j23_nname3 As String
    Friend j23_nnamey3 As String
    Friend j23_cnote As String
    Friend j23_cnotey As String
    Friend j23_keyword As String
    Friend j23_keywordy As String
    Friend j23_onamey As String
    Friend j23_note As String
    Friend j23_pname As String
    Friend j23_pnamey As String
    Friend j23_sname As String
    Friend j23_snamey As String
    Friend j23_pdate As String
    Friend j23_m15_code As Integer
    Friend j23_page As String
    Friend j23_size As String
    Friend j23_volume As String
    Friend j23_version As String
    Friend j23_ndc As String
    Friend j23_MARC_ndc As String
    Friend j23_price As String
    ''' <summary>
    ''' Writer slots 1 to 5 are filled by SearchIMarcData_ConvWriter from the m24_bookwriter row
    ''' whose m24_line has the same number; each slot has a name, its reading, a code and the name
    ''' derived from that code.
    ''' </summary>
    Friend m24_m25_name1 As String
    Friend m24_m25_namey1 As String
    Friend m24_m36_name1 As String
    Friend m24_m36_code1 As Integer
    Friend m24_m25_name2 As String
    Friend m24_m25_namey2 As String
    Friend m24_m36_name2 As String
    Friend m24_m36_code2 As Integer
    Friend m24_m25_name3 As String
    Friend m24_m25_namey3 As String
    Friend m24_m36_name3 As String
    Friend m24_m36_code3 As Integer
    Friend m24_m25_name4 As String
    Friend m24_m25_namey4 As String
    Friend m24_m36_name4 As String
    Friend m24_m36_code4 As Integer
    Friend m24_m25_name5 As String
    Friend m24_m25_namey5 As String
    Friend m24_m36_name5 As String
    Friend m24_m36_code5 As Integer
    ''' <summary>
    ''' Comma-joined lists of every writer row, including rows whose line number is outside 1 to 5.
    ''' </summary>
    Friend m24_m25_name_all As String
    Friend m24_m25_namey_all As String
    ''' <summary>
    ''' Item slots 1 to 5 are filled by SearchIMarcData_ConvItem from the m27_item row whose
    ''' m27_line has the same number.
    ''' </summary>
    Friend m27_bname1 As String
    Friend m27_bnamey1 As String
    Friend m27_fname1 As String
    Friend m27_fnamey1 As String
    Friend m27_wname1 As String
    Friend m27_wnamey1 As String
    Friend m27_m36_name1 As String
    Friend m27_m36_code1 As Integer
    Friend m27_bname2 As String
    Friend m27_bnamey2 As String
    Friend m27_fname2 As String
    Friend m27_fnamey2 As String
    Friend m27_wname2 As String
    Friend m27_wnamey2 As String
    Friend m27_m36_name2 As String
    Friend m27_m36_code2 As Integer
    Friend m27_bname3 As String
    Friend m27_bnamey3 As String
    Friend m27_fname3 As String
    Friend m27_fnamey3 As String
    Friend m27_wname3 As String
    Friend m27_wnamey3 As String
    Friend m27_m36_name3 As String
    Friend m27_m36_code3 As Integer
    Friend m27_bname4 As String
    Friend m27_bnamey4 As String
    Friend m27_fname4 As String
    Friend m27_fnamey4 As String
    Friend m27_wname4 As String
    Friend m27_wnamey4 As String
    Friend m27_m36_name4 As String
    Friend m27_m36_code4 As Integer
    Friend m27_bname5 As String
    Friend m27_bnamey5 As String
    Friend m27_fname5 As String
    Friend m27_fnamey5 As String
    Friend m27_wname5 As String
    Friend m27_wnamey5 As String
    Friend m27_m36_name5 As String
    Friend m27_m36_code5 As Integer
    ''' <summary>
    ''' The m30_* fields below copy one m30_collection row; smallint columns are widened to Integer,
    ''' the bigint column to Long and datetime columns to DateTime.
    ''' </summary>
    Friend m30_j23_ksno_code As String
    Friend m30_j23_code As Integer
    Friend m30_isbn_inp As String
    Friend m30_isbn_chk As String
    Friend m30_closeflg As Integer
    Friend m30_stopflg As Integer
    Friend m30_furnishingsflg As Integer
    Friend m30_taxflg As Integer
    Friend m30_m05_code As Integer
    Friend m30_m31_code As Integer
    Friend m30_m15_code As Integer
    Friend m30_ndc As String
    Friend m30_ndc1 As String
    Friend m30_inputday As DateTime
    Friend m30_receiveday As DateTime
    Friend m30_m03_code As Integer
    Friend m30_m04_code As Integer
    Friend m30_m37_code As Integer
    Friend m30_price As Integer
    Friend m30_price2 As Integer
    Friend m30_furnishings As String
    Friend m30_version As String
    Friend m30_another As String
    Friend m30_writermarc As String
    Friend m30_libmarc As String
    Friend m30_volmarc As String
    Friend m30_info As String
    Friend m30_lendflg As Integer
    Friend m30_lendingflg As Integer
    Friend m30_checkflg As Integer
    Friend m30_repairflg As Integer
    Friend m30_exhibitionflg As Integer
    Friend m30_exhibit_m05_cd As Integer
    Friend m30_exhibit_m31_cd As Integer
    Friend m30_valid As Integer
    Friend m30_checkday As DateTime
    Friend m30_lendday As DateTime
    Friend m30_returnday As DateTime
    Friend m30_unknownflg As Integer
    Friend m30_lossday As DateTime
    Friend m30_lossflg As Integer
    Friend m30_unknownday As DateTime
    Friend m30_m22_code As String
    Friend m30_remove As Integer
    Friend m30_removeday As DateTime
    Friend m30_newbookday As DateTime
    Friend m30_label_str As String
    Friend m30_askmarc_str As String
    Friend m30_d01_code As Long
    Friend m30_reserve As Integer
    Friend m30_newbook As Integer
    Friend m30_planday As DateTime
    Friend m30_delayday As DateTime

    Friend ModData As Boolean = False
    ''' <summary>
    ''' Resets every item, book, writer and item-slot field to an empty value so that nothing from
    ''' an earlier read survives. Read_BookData_m30_code calls it first, which is why a failed
    ''' lookup leaves blank fields rather than the previous item.
    ''' </summary>
    Friend Sub Clear_read_data()
        m30_code = ""               'コレクションコート
        j23_code = 0
        j23_ksno_code = ""
        j23_code_local = ""
        j23_isbn10 = ""
        j23_isbn13 = ""
        j23_bname = ""
        j23_bnamey = ""
        j23_bnamey2 = ""
        j23_rname = ""
        j23_rnamey = ""
        j23_fname = ""
        j23_fnamey = ""
        j23_nname = ""
        j23_nnamey = ""
        j23_nname2 = ""
        j23_nnamey2 = ""
        j23_nname3 = ""
        j23_nnamey3 = ""
        j23_cnote = ""
        j23_cnotey = ""
        j23_keyword = ""
        j23_keywordy = ""
        j23_onamey = ""
        j23_note = ""
        j23_pname = ""
        j23_pnamey = ""
        j23_sname = ""
        j23_snamey = ""
        j23_pdate = ""
        ' Unlike the other codes, this one resets to 1 rather than 0, so a cleared record still
        ' carries a nonzero j23_m15_code.
        j23_m15_code = 1
        j23_page = ""
        j23_size = ""
        j23_volume = ""
        j23_version = ""
        j23_ndc = ""
        j23_MARC_ndc = ""
        j23_price = ""

        ' Clearing the writer and item slots matters because the two Conv routines write only the
        ' slots whose line numbers appear in the database; any slot with no matching row keeps
        ' whatever is set here.
        m24_m25_name_all = ""
        m24_m25_namey_all = ""
        m24_m25_name1 = ""       'Bookwriter_m24
        m24_m25_namey1 = ""
        m24_m36_name1 = ""
        m24_m36_code1 = 0
        m24_m25_name2 = ""
        m24_m25_namey2 = ""
        m24_m36_name2 = ""
        m24_m36_code2 = 0
        m24_m25_name3 = ""
        m24_m25_namey3 = ""
        m24_m36_name3 = ""
        m24_m36_code3 = 0
        m24_m25_name4 = ""
        m24_m25_namey4 = ""
        m24_m36_name4 = ""
        m24_m36_code4 = 0
        m24_m25_name5 = ""
        m24_m25_namey5 = ""
        m24_m36_name5 = ""
        m24_m36_code5 = 0
        m27_bname1 = ""           'Item_m27
        m27_bnamey1 = ""
        m27_fname1 = ""
        m27_fnamey1 = ""
        m27_wname1 = ""
        m27_wnamey1 = ""
        m27_m36_name1 = ""
        m27_m36_code1 = 0
        m27_bname2 = ""
        m27_bnamey2 = ""
        m27_fname2 = ""
        m27_fnamey2 = ""
        m27_wname2 = ""
        m27_wnamey2 = ""
        m27_m36_name2 = ""
        m27_m36_code2 = 0
        m27_bname3 = ""
        m27_bnamey3 = ""
        m27_fname3 = ""
        m27_fnamey3 = ""
        m27_wname3 = ""
        m27_wnamey3 = ""
        m27_m36_name3 = ""
        m27_m36_code3 = 0
        m27_bname4 = ""
        m27_bnamey4 = ""
        m27_fname4 = ""
        m27_fnamey4 = ""
        m27_wname4 = ""
        m27_wnamey4 = ""
        m27_m36_name4 = ""
        m27_m36_code4 = 0
        m27_bname5 = ""
        m27_bnamey5 = ""
        m27_fname5 = ""
        m27_fnamey5 = ""
        m27_wname5 = ""
        m27_wnamey5 = ""
        m27_m36_name5 = ""
        m27_m36_code5 = 0

        m30_j23_ksno_code = ""      'm30_collection
        m30_j23_code = 0
        m30_isbn_inp = ""
        m30_isbn_chk = ""
        m30_closeflg = 0
        m30_stopflg = 0
        m30_furnishingsflg = 0
        m30_taxflg = 0
        m30_m05_code = 0
        m30_m31_code = 0
        ' m30_m15_code also resets to 1, matching j23_m15_code above.
        m30_m15_code = 1
        m30_ndc = ""
        m30_ndc1 = ""
        ' All the DateTime fields reset to DataMinConst1 instead of Nothing, so callers can
        ' compare them against that one constant to tell an unset date.
        m30_inputday = DataMinConst1
        m30_receiveday = DataMinConst1
        m30_m03_code = 0
        m30_m04_code = 0
        m30_m37_code = 0
        m30_price = 0
        m30_price2 = 0
        m30_furnishings = ""
        m30_version = ""
        m30_another = ""
        m30_writermarc = ""
        m30_libmarc = ""
        m30_volmarc = ""
        m30_info = ""
        m30_lendflg = 0
        m30_lendingflg = 0
        m30_checkflg = 0
        m30_repairflg = 0
        m30_exhibitionflg = 0
        m30_exhibit_m05_cd = 0
        m30_exhibit_m31_cd = 0
        m30_valid = 0
        m30_checkday = DataMinConst1
        m30_lendday = DataMinConst1
        m30_returnday = DataMinConst1
        m30_unknownflg = 0
        m30_unknownday = DataMinConst1
        m30_lossflg = 0
        m30_lossday = DataMinConst1
        m30_m22_code = ""
        m30_remove = 0
        m30_removeday = DataMinConst1
        m30_newbookday = DataMinConst1
        m30_label_str = ""
        m30_askmarc_str = ""
        m30_d01_code = 0
        m30_reserve = 0
        m30_newbook = 0

        ' The plan and delay dates are reset last, in the same way as the other dates.
        m30_planday = DataMinConst1
        m30_delayday = DataMinConst1

    End Sub


    Friend cur_m30_code As String = ""

    ''' <summary>
    ''' Per-book copy counts written by m30_collection_count: all valid copies, then normal,
    ''' unknown, lost and removed.
    ''' </summary>
    Friend book_n_all As Integer = 0
    Friend book_n_nor As Integer = 0
    Friend book_n_unk As Integer = 0
    Friend book_n_los As Integer = 0
    Friend book_n_rem As Integer = 0

    ''' <summary>
    ''' Loads one book into the j23_* fields and then fills the writer and item slots for it. It
    ''' does not clear first. When called directly, any field or slot not overwritten keeps its
    ''' earlier value; when called from Read_BookData_m30_code, everything was cleared beforehand.
    ''' </summary>
    Friend Sub Read_BookData_j23_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer)
        Dim SQL_Select As String
        Dim SQLcm As SqlClient.SqlCommand
        Dim SQL_dr As SqlClient.SqlDataReader

        Dim Sqls As SqlTypes.SqlString
        Dim Sqli16 As SqlTypes.SqlInt16

        ' Inner join of j23_book1 and j23_book2, so a row comes back only when both tables hold
        ' the id. The integer id is put into the text with ToString, so the WHERE clause compares
        ' against a plain number.
        SQL_Select = "SELECT j23_book1.j23_code," & _
        "j23_ksno_code," & _
        "j23_code_local," & _
        "j23_isbn10," & _
        "j23_isbn13," & _
        "j23_bname," & _
        "j23_bnamey," & _
        "j23_bnamey2," & _
        "j23_rname," & _
        "j23_rnamey," & _
        "j23_fname," & _
        "j23_fnamey," & _
        "j23_nname," & _
        "j23_nnamey," & _
        "j23_nname2," & _
        "j23_nnamey2," & _
        "j23_nname3," & _
        "j23_nnamey3," & _
        "j23_cnote," & _
        "j23_cnotey," & _
        "j23_keyword," & _
        "j23_keywordy," & _
        "j23_onamey," & _
        "j23_note," & _
        "j23_pname," & _
        "j23_pnamey," & _
        "j23_sname," & _
        "j23_snamey," & _
        "j23_pdate," & _
        "j23_m15_code," & _
        "j23_page," & _
        "j23_size," & _
        "j23_volume," & _
        "j23_version," & _
        "j23_ndc," & _
        "j23_MARC_ndc," & _
        "j23_price " & _
        " FROM j23_book1" & _
        " JOIN j23_book2 ON j23_book1.j23_code=j23_book2.j23_code " & _
        " WHERE j23_book1.j23_code=" & w_j23_code.ToString

        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        ' The command runs on the caller's open connection, and the caller keeps ownership of that
        ' connection.
        SQL_dr = SQLcm.ExecuteReader

        ' At most one row is read. If none is found, the j23_* fields are left untouched.
        If SQL_dr.Read Then
            ' The GetSql* reader methods require the column's SQL type to match exactly, for
            ' example int for GetSqlInt32 and smallint for GetSqlInt16; changing a column type
            ' means changing the call.
            j23_code = SQL_dr.GetSqlInt32(0).Value
            Sqls = SQL_dr.GetSqlString(1) : j23_ksno_code = Sqls.Value
            Sqls = SQL_dr.GetSqlString(2) : j23_code_local = Sqls.Value
            Sqls = SQL_dr.GetSqlString(3) : j23_isbn10 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(4) : j23_isbn13 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(5) : j23_bname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(6) : j23_bnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(7) : j23_bnamey2 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(8) : j23_rname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(9) : j23_rnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(10) : j23_fname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(11) : j23_fnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(12) : j23_nname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(13) : j23_nnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(14) : j23_nname2 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(15) : j23_nnamey2 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(16) : j23_nname3 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(17) : j23_nnamey3 = Sqls.Value
            Sqls = SQL_dr.GetSqlString(18) : j23_cnote = Sqls.Value
            Sqls = SQL_dr.GetSqlString(19) : j23_cnotey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(20) : j23_keyword = Sqls.Value
            Sqls = SQL_dr.GetSqlString(21) : j23_keywordy = Sqls.Value
            Sqls = SQL_dr.GetSqlString(22) : j23_onamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(23) : j23_note = Sqls.Value
            Sqls = SQL_dr.GetSqlString(24) : j23_pname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(25) : j23_pnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(26) : j23_sname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(27) : j23_snamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(28) : j23_pdate = Sqls.Value
            ' Column 29 is read as smallint and widened into the Integer field.
            Sqli16 = SQL_dr.GetSqlInt16(29) : j23_m15_code = Sqli16.Value
            Sqls = SQL_dr.GetSqlString(30) : j23_page = Sqls.Value
            Sqls = SQL_dr.GetSqlString(31) : j23_size = Sqls.Value
            Sqls = SQL_dr.GetSqlString(32) : j23_volume = Sqls.Value
            Sqls = SQL_dr.GetSqlString(33) : j23_version = Sqls.Value
            Sqls = SQL_dr.GetSqlString(34) : j23_ndc = Sqls.Value
            Sqls = SQL_dr.GetSqlString(35) : j23_MARC_ndc = Sqls.Value
            Sqls = SQL_dr.GetSqlString(36) : j23_price = Sqls.Value
        End If
        ' The reader has to be closed before the two lookups below send their own commands over
        ' the same connection, because the connection cannot run a new command while this reader
        ' is still open.
        SQL_dr.Close()
        SQLcm.Dispose()

        ' The lookups use the module field j23_code. After a successful read it equals w_j23_code;
        ' if no row was read, it still holds whatever value it had before. The two list fields are
        ' passed ByRef, so SearchIMarcData_ConvWriter writes straight into them.
        SearchIMarcData_ConvWriter(SQL_Con, j23_code, m24_m25_name_all, m24_m25_namey_all)
        SearchIMarcData_ConvItem(SQL_Con, j23_code)

    End Sub

    ''' <summary>
    ''' Loads one item by its code. It clears all fields, gives Search_lib.NewbookFlgMod a condition
    ''' naming this item, reads the m30_collection row, and then loads the linked book if there is
    ''' one.
    ''' </summary>
    Friend Sub Read_BookData_m30_code(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_m30_code As String)
        Dim SQL_Select As String
        Dim SQLcm As SqlClient.SqlCommand
        Dim SQL_dr As SqlClient.SqlDataReader

        Dim Sqli16 As SqlTypes.SqlInt16
        Dim Sqli32 As SqlTypes.SqlInt32
        Dim Sqli64 As SqlTypes.SqlInt64
        Dim Sqldt As SqlTypes.SqlDateTime

        ' Clearing first means that when no row matches, the caller sees empty fields and
        ' m30_j23_code stays 0, which also stops the book read at the end.
        Clear_read_data()

        ' The code is placed inside a quoted SQL literal, with each apostrophe doubled; for
        ' example, A'1 becomes m30_code='A''1'. This call runs before the SELECT below, so the
        ' values read afterwards reflect any change it makes to the row.
        Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" & Replace(w_m30_code, "'", "''") & "'")

        ' The position of each column in this list is the index used with the reader below;
        ' m30_valid appears twice, and the field is filled from position 36.
        SQL_Select = "SELECT m30_code,m30_j23_code,m30_j23_ksno_code," & _
                "m30_isbn_inp,m30_isbn_chk,m30_closeflg,m30_stopflg,m30_furnishingsflg," & _
                "m30_taxflg,m30_m05_code,m30_m31_code,m30_m15_code,m30_ndc,m30_ndc1," & _
                 "m30_inputday,m30_receiveday,m30_m03_code,m30_m04_code," & _
                "m30_m37_code,m30_price,m30_price2,m30_furnishings,m30_valid," & _
                "m30_version,m30_another," & _
                "m30_writermarc,m30_libmarc,m30_volmarc,m30_info," & _
                "m30_lendflg,m30_lendingflg," & _
                "m30_checkflg,m30_repairflg," & _
                "m30_exhibitionflg,m30_exhibit_m05_cd," & _
                "m30_exhibit_m31_cd,m30_valid,m30_checkday," & _
                "m30_lendday,m30_returnday," & _
                "m30_unknownflg,m30_unknownday," & _
                "m30_lossflg,m30_lossday,m30_m22_code," & _
                "m30_remove,m30_removeday,m30_newbookday," & _
                "m30_label_str,m30_askmarc_str,m30_d01_code," & _
                "m30_reserve,m30_newbook,m30_planday,m30_delayday" & _
                " FROM m30_collection WHERE m30_code=@m30_code"
        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        ' The code goes in as a parameter, and If() swaps a Nothing argument for an empty string
        ' so the parameter always has a value.
        SQLcm.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        SQL_dr = SQLcm.ExecuteReader

        If SQL_dr.Read Then
            m30_code = SQL_dr.GetSqlString(0).Value
            Sqli32 = SQL_dr.GetSqlInt32(1) : m30_j23_code = Sqli32.Value
            m30_j23_ksno_code = SQL_dr.GetSqlString(2).Value
            m30_isbn_inp = SQL_dr.GetSqlString(3).Value
            m30_isbn_chk = SQL_dr.GetSqlString(4).Value
            Sqli16 = SQL_dr.GetSqlInt16(5) : m30_closeflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(6) : m30_stopflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(7) : m30_furnishingsflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(8) : m30_taxflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(9) : m30_m05_code = Sqli16.Value

            Sqli16 = SQL_dr.GetSqlInt16(10) : m30_m31_code = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(11) : m30_m15_code = Sqli16.Value
            m30_ndc = SQL_dr.GetSqlString(12).Value
            m30_ndc1 = SQL_dr.GetSqlString(13).Value


            ' Date columns are copied through SqlDateTime.Value into DateTime fields.
            Sqldt = SQL_dr.GetSqlDateTime(14) : m30_inputday = Sqldt.Value
            Sqldt = SQL_dr.GetSqlDateTime(15) : m30_receiveday = Sqldt.Value
            Sqli16 = SQL_dr.GetSqlInt16(16) : m30_m03_code = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(17) : m30_m04_code = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(18) : m30_m37_code = Sqli16.Value
            ' Both price columns are read as int (Int32).
            Sqli32 = SQL_dr.GetSqlInt32(19) : m30_price = Sqli32.Value
            Sqli32 = SQL_dr.GetSqlInt32(20) : m30_price2 = Sqli32.Value
            m30_furnishings = SQL_dr.GetSqlString(21).Value

            m30_version = SQL_dr.GetSqlString(23).Value
            m30_another = SQL_dr.GetSqlString(24).Value

            m30_writermarc = SQL_dr.GetSqlString(25).Value
            m30_libmarc = SQL_dr.GetSqlString(26).Value
            m30_volmarc = SQL_dr.GetSqlString(27).Value
            m30_info = SQL_dr.GetSqlString(28).Value

            Sqli16 = SQL_dr.GetSqlInt16(29) : m30_lendflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(30) : m30_lendingflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(31) : m30_checkflg = Sqli16.Value

            Sqli16 = SQL_dr.GetSqlInt16(32) : m30_repairflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(33) : m30_exhibitionflg = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(34) : m30_exhibit_m05_cd = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(35) : m30_exhibit_m31_cd = Sqli16.Value
            ' This is the second m30_valid column, at position 36.
            Sqli16 = SQL_dr.GetSqlInt16(36) : m30_valid = Sqli16.Value
            Sqldt = SQL_dr.GetSqlDateTime(37) : m30_checkday = Sqldt.Value
            Sqldt = SQL_dr.GetSqlDateTime(38) : m30_lendday = Sqldt.Value
            Sqldt = SQL_dr.GetSqlDateTime(39) : m30_returnday = Sqldt.Value
            Sqli16 = SQL_dr.GetSqlInt16(40) : m30_unknownflg = Sqli16.Value
            Sqldt = SQL_dr.GetSqlDateTime(41) : m30_unknownday = Sqldt.Value
            Sqli16 = SQL_dr.GetSqlInt16(42) : m30_lossflg = Sqli16.Value
            Sqldt = SQL_dr.GetSqlDateTime(43) : m30_lossday = Sqldt.Value
            m30_m22_code = SQL_dr.GetSqlString(44).Value
            Sqli16 = SQL_dr.GetSqlInt16(45) : m30_remove = Sqli16.Value
            Sqldt = SQL_dr.GetSqlDateTime(46) : m30_removeday = Sqldt.Value
            Sqldt = SQL_dr.GetSqlDateTime(47) : m30_newbookday = Sqldt.Value
            m30_label_str = SQL_dr.GetSqlString(48).Value
            m30_askmarc_str = SQL_dr.GetSqlString(49).Value
            ' m30_d01_code is read as bigint into a Long.
            Sqli64 = SQL_dr.GetSqlInt64(50) : m30_d01_code = Sqli64.Value
            Sqli16 = SQL_dr.GetSqlInt16(51) : m30_reserve = Sqli16.Value
            Sqli16 = SQL_dr.GetSqlInt16(52) : m30_newbook = Sqli16.Value
            Sqldt = SQL_dr.GetSqlDateTime(53) : m30_planday = Sqldt.Value
            Sqldt = SQL_dr.GetSqlDateTime(54) : m30_delayday = Sqldt.Value
        End If
        ' The reader is closed before the book read below reuses the connection.
        SQL_dr.Close()

        SQLcm.Dispose()
        ' Only a positive link loads the book. A zero left by Clear_read_data, or a zero stored in
        ' the row, skips Read_BookData_j23_code entirely, and the j23 fields and slots stay
        ' cleared.
        If m30_j23_code > 0 Then Read_BookData_j23_code(SQL_Con, m30_j23_code)
    End Sub

    ''' <summary>
    ''' Reads the writer rows of one book in line order. It fills writer slots 1 to 5 and builds two
    ''' comma-joined lists, which it returns through the ByRef parameters. These parameters have the
    ''' same names as the module fields, so inside this routine the names refer to the parameters.
    ''' </summary>
    Friend Sub SearchIMarcData_ConvWriter(ByRef SQL_Con As SqlClient.SqlConnection, _
                                          ByVal m24_j23_code As Integer, _
                                          ByRef m24_m25_name_all As String, _
                                          ByRef m24_m25_namey_all As String)
        Dim SQL_Select As String
        Dim SQLcm As SqlClient.SqlCommand
        Dim SQL_dr As SqlClient.SqlDataReader
        Dim Sqls As SqlTypes.SqlString

        Dim Sqli16 As SqlTypes.SqlInt16

        Dim m25_name As String
        Dim m25_namey As String
        Dim m36_code As Integer
        Dim m36_name As String
        Dim line As Integer

        ' The full-width marker serves as a starting value so that every name can be appended as
        ' "," plus the name; the marker is removed at the end.
        m24_m25_name_all = "＠＠＠"
        m24_m25_namey_all = "＠＠＠"

        ' ORDER BY m24_line makes the order of names in the joined lists follow the line numbers.
        SQL_Select = "SELECT m24_m25_name,m24_m25_namey,m24_m36_code,m24_line" & _
        " FROM m24_bookwriter " & _
        " WHERE m24_j23_code=" & m24_j23_code.ToString & _
        " ORDER BY m24_line"

        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        While SQL_dr.Read

            Sqls = SQL_dr.GetSqlString(0) : m25_name = Sqls.Value
            Sqls = SQL_dr.GetSqlString(1) : m25_namey = Sqls.Value
            Sqli16 = SQL_dr.GetSqlInt16(2) : m36_code = Sqli16.Value
            ' The code is turned into a display name by name_m36_writerdiv. That name is stored in
            ' the slot and is also used for the bracketed suffix below.
            m36_name = name_m36_writerdiv(m36_code)
            Sqli16 = SQL_dr.GetSqlInt16(3) : line = Sqli16.Value


            ' Only line numbers 1 to 5 have slots. Any other line number still goes into the
            ' joined lists. If two rows share a line number, the later row overwrites the slot,
            ' but both rows appear in the lists.
            Select Case line
                Case 1
                    m24_m25_name1 = m25_name
                    m24_m25_namey1 = m25_namey
                    m24_m36_name1 = m36_name
                    m24_m36_code1 = m36_code
                Case 2
                    m24_m25_name2 = m25_name
                    m24_m25_namey2 = m25_namey
                    m24_m36_name2 = m36_name
                    m24_m36_code2 = m36_code
                Case 3
                    m24_m25_name3 = m25_name
                    m24_m25_namey3 = m25_namey
                    m24_m36_name3 = m36_name
                    m24_m36_code3 = m36_code
                Case 4
                    m24_m25_name4 = m25_name
                    m24_m25_namey4 = m25_namey
                    m24_m36_name4 = m36_name
                    m24_m36_code4 = m36_code
                Case 5
                    m24_m25_name5 = m25_name
                    m24_m25_namey5 = m25_namey
                    m24_m36_name5 = m36_name
                    m24_m36_code5 = m36_code
            End Select

            ' The name list and the reading list grow together, one entry per row.
            m24_m25_name_all = m24_m25_name_all & "," & m25_name
            m24_m25_namey_all = m24_m25_namey_all & "," & m25_namey

            ' Only the name list gets the bracketed role name, and only when that name is
            ' non-empty; the reading list never does.
            If m36_name.Length > 0 Then
                m24_m25_name_all = m24_m25_name_all & "【" & m36_name & "】"
            End If

        End While
        SQL_dr.Close()
        SQLcm.Dispose()
        ' Example: rows A with role name R and B with no role give "＠＠＠,A【R】,B", which becomes
        ' "A【R】,B". With no rows, "＠＠＠" has no comma after it, so the second Replace turns it into
        ' an empty string.
        m24_m25_name_all = m24_m25_name_all.Replace("＠＠＠,", "").Replace("＠＠＠", "")
        m24_m25_namey_all = m24_m25_namey_all.Replace("＠＠＠,", "").Replace("＠＠＠", "")

    End Sub

    ''' <summary>
    ''' Reads the item rows of one book in line order into item slots 1 to 5. It follows the same
    ''' pattern as SearchIMarcData_ConvWriter but builds no joined list. The id parameter filters on
    ''' m27_j23_code.
    ''' </summary>
    Friend Sub SearchIMarcData_ConvItem(ByRef SQL_Con As SqlClient.SqlConnection, ByVal m24_j23_code As Integer)
        Dim SQL_Select As String
        Dim SQLcm As SqlClient.SqlCommand
        Dim SQL_dr As SqlClient.SqlDataReader

        Dim bname As String
        Dim bnamey As String
        Dim fname As String
        Dim fnamey As String
        Dim wname As String
        Dim wnamey As String
        Dim m36_name As String
        Dim m36_code As Integer
        Dim line As Integer

        Dim Sqls As SqlTypes.SqlString

        Dim Sqli16 As SqlTypes.SqlInt16


        ' Eight columns are read per row: three name and reading pairs, a code and the line number
        ' used to choose a slot.
        SQL_Select = "SELECT m27_bname,m27_bnamey,m27_fname,m27_fnamey" & _
        ",m27_wname,m27_wnamey,m27_m36_code,m27_line" & _
        " FROM m27_item " & _
        " WHERE m27_j23_code=" & m24_j23_code.ToString & _
        " ORDER BY m27_line"

        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        While SQL_dr.Read
            Sqls = SQL_dr.GetSqlString(0) : bname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(1) : bnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(2) : fname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(3) : fnamey = Sqls.Value
            Sqls = SQL_dr.GetSqlString(4) : wname = Sqls.Value
            Sqls = SQL_dr.GetSqlString(5) : wnamey = Sqls.Value
            Sqli16 = SQL_dr.GetSqlInt16(6) : m36_code = Sqli16.Value
            ' The code is turned into a display name in the same way as for writers.
            m36_name = name_m36_writerdiv(m36_code)
            Sqli16 = SQL_dr.GetSqlInt16(7) : line = Sqli16.Value

            ' Line numbers outside 1 to 5 are read but not stored anywhere. For a repeated line
            ' number, the last row in line order wins.
            Select Case line
                Case 1
                    m27_bname1 = bname
                    m27_bnamey1 = bnamey
                    m27_fname1 = fname
                    m27_fnamey1 = fnamey
                    m27_wname1 = wname
                    m27_wnamey1 = wnamey
                    m27_m36_name1 = m36_name
                    m27_m36_code1 = m36_code
                Case 2
                    m27_bname2 = bname
                    m27_bnamey2 = bnamey
                    m27_fname2 = fname
                    m27_fnamey2 = fnamey
                    m27_wname2 = wname
                    m27_wnamey2 = wnamey
                    m27_m36_name2 = m36_name
                    m27_m36_code2 = m36_code
                Case 3
                    m27_bname3 = bname
                    m27_bnamey3 = bnamey
                    m27_fname3 = fname
                    m27_fnamey3 = fnamey
                    m27_wname3 = wname
                    m27_wnamey3 = wnamey
                    m27_m36_name3 = m36_name
                    m27_m36_code3 = m36_code
                Case 4
                    m27_bname4 = bname
                    m27_bnamey4 = bnamey
                    m27_fname4 = fname
                    m27_fnamey4 = fnamey
                    m27_wname4 = wname
                    m27_wnamey4 = wnamey
                    m27_m36_name4 = m36_name
                    m27_m36_code4 = m36_code
                Case 5
                    m27_bname5 = bname
                    m27_bnamey5 = bnamey
                    m27_fname5 = fname
                    m27_fnamey5 = fnamey
                    m27_wname5 = wname
                    m27_wnamey5 = wnamey
                    m27_m36_name5 = m36_name
                    m27_m36_code5 = m36_code
            End Select
        End While
        ' The reader is closed before control returns to Read_BookData_j23_code.
        SQL_dr.Close()
        SQLcm.Dispose()
    End Sub

    ''' <summary>
    ''' Runs four counts over the valid copies of one book (m30_valid=0) and derives a fifth. The
    ''' results go into the book_n_* fields rather than being returned.
    ''' </summary>
    Friend Function m30_collection_count(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer) As Integer

        Dim SQLcm As SqlClient.SqlCommand
        Dim SQL_dr As SqlClient.SqlDataReader
        Dim SQL_Select As String
        ' This condition is appended to each of the four queries, so every count is limited to the
        ' same book.
        Dim w_cond As String = " AND m30_j23_code=" & w_j23_code.ToString

        ' COUNT without GROUP BY always returns exactly one row, so Read succeeds and gives 0 when
        ' nothing matches.
        SQL_Select = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0" & w_cond
        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        If SQL_dr.Read Then
            book_n_all = SQL_dr.GetSqlInt32(0).Value
        Else
            book_n_all = 0
        End If
        SQL_dr.Close()
        SQLcm.Dispose()

        ' Unknown copies: not removed (m30_remove<0), not lost (m30_lossflg<=0) and marked unknown
        ' (m30_unknownflg>0). Requiring the loss flag to be at most 0 keeps this set apart from
        ' the lost count.
        SQL_Select = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove<0 AND m30_lossflg<=0 AND m30_unknownflg>0" & w_cond
        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        If SQL_dr.Read Then
            book_n_unk = SQL_dr.GetSqlInt32(0).Value
        Else
            book_n_unk = 0
        End If
        SQL_dr.Close()
        SQLcm.Dispose()

        ' Lost copies: not removed and m30_lossflg>0, whatever the unknown flag is.
        SQL_Select = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove<0 AND m30_lossflg>0" & w_cond
        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        If SQL_dr.Read Then
            book_n_los = SQL_dr.GetSqlInt32(0).Value
        Else
            book_n_los = 0
        End If
        SQL_dr.Close()
        SQLcm.Dispose()

        ' Removed copies: m30_remove>=0. This is the opposite of the m30_remove<0 test in the two
        ' queries above, so the three sets never overlap.
        SQL_Select = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0 AND m30_remove>=0" & w_cond
        SQLcm = New SqlClient.SqlCommand(SQL_Select, SQL_Con)
        SQL_dr = SQLcm.ExecuteReader
        If SQL_dr.Read Then
            book_n_rem = SQL_dr.GetSqlInt32(0).Value
        Else
            book_n_rem = 0
        End If
        SQL_dr.Close()
        SQLcm.Dispose()

        ' With the three filtered sets disjoint, the remainder is the copies that are not removed,
        ' not lost and not unknown. Example: 10 valid, 2 unknown, 1 lost and 3 removed leaves
        ' 10-2-1-3 = 4 normal.
        book_n_nor = book_n_all - book_n_unk - book_n_los - book_n_rem

    End Function

End Module

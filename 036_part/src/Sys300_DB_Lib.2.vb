' Reads and writes book records on SQL Server: keywords in m20_keyword, writer rows in
' m24_bookwriter with a one-row writer summary in j23_book6, the four split j23_book tables, and
' default values for a collection item. Data passes through the module-level variables of
' Sys300_Work. ReadKeywordData fills its keyword arrays,
' Make_m30_collection_default_for_Sys300_01_Only fills its db_m30_* fields, and Update_j23_book
' writes its db_j23_* fields out. Writer changes follow one order: the m24 rows are replaced
' first, then j23_book6 is rebuilt from them. Each command runs on the connection the caller
' passes, which must already be open.
Option Strict Off
Option Explicit On
Imports JboxV5R2_Lib

Public Module Sys300_DB_Lib

#Region "Keyword"

    ''' <summary>
    ''' Loads one book's keywords, sorted by reading, into the 1-based arrays d_m20_keyword and
    ''' d_m20_keywordy, and leaves the count in DataCountKeywordN. Rows beyond DataCountKeywordMax
    ''' (200) are still read but dropped, so the 201st row and later are lost without notice.
    ''' </summary>
    Public Sub ReadKeywordData(ByRef SQL_Con As SqlClient.SqlConnection, ByVal in_j23_code As Integer)

        'リスト

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim SQL_DataReader As SqlClient.SqlDataReader
        Dim w_SQL As String

        w_SQL = "SELECT m20_name,m20_namey FROM m20_keyword WHERE m20_j23_code=" & in_j23_code.ToString & " ORDER BY m20_namey"

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_DataReader = SQL_SelectCommand.ExecuteReader()

        ' Reset before the loop, so a book with no keywords gives 0. Entries above the new count
        ' stay in the arrays from earlier loads, so only indexes 1 to DataCountKeywordN are valid.
        DataCountKeywordN = 0
        Do While SQL_DataReader.Read()
            If DataCountKeywordN < Sys300_Work.DataCountKeywordMax Then
                ' Incremented before the store, so the first row goes to index 1 and the last kept
                ' row to index 200, the arrays' upper bound.
                DataCountKeywordN += 1
                d_m20_keyword(DataCountKeywordN) = SQL_DataReader.GetSqlString(0).Value
                d_m20_keywordy(DataCountKeywordN) = SQL_DataReader.GetSqlString(1).Value
            End If
        Loop
        ' Closing the reader frees the connection for the next command; without MARS a connection
        ' allows only one open reader.
        SQL_DataReader.Close()

        SQL_SelectCommand.Dispose()

    End Sub

    ''' <summary>
    ''' Removes the book's keyword rows that match both the name and its reading; if nothing
    ''' matches, the table is unchanged. Both strings pass through ConvSearchString before they are
    ''' placed inside the quotes.
    ''' </summary>
    Public Sub Keyword_Del(ByRef SQL_Con As SqlClient.SqlConnection, ByVal in_j23_code As Integer, ByVal in_m20_name As String, ByVal in_m20_namey As String)

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String

        w_SQL = "DELETE m20_keyword " & _
            " WHERE m20_j23_code=" & in_j23_code.ToString & _
            " AND m20_name ='" & ConvSearchString(in_m20_name) & "'" & _
            " AND m20_namey='" & ConvSearchString(in_m20_namey) & "'"

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

    End Sub

    ''' <summary>
    ''' Stores one keyword as delete-then-insert, so adding a pair that already exists leaves one
    ''' row, not a duplicate. The search keys come from ConvSrchKey on the raw inputs and are sent
    ''' as parameters, while the name and reading are embedded as literals. The new row gets
    ''' m20_syncflg 1.
    ''' </summary>
    Public Sub Keyword_Add(ByRef SQL_Con As SqlClient.SqlConnection, ByVal in_j23_code As Integer, ByVal in_m20_name As String, ByVal in_m20_namey As String)

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String
        Dim in_m20_namekey As String
        Dim in_m20_nameykey As String

        in_m20_namekey = ConvSrchKey(in_m20_name)
        in_m20_nameykey = ConvSrchKey(in_m20_namey)

        ' Must run before the INSERT; it is what keeps the name and reading pair unique per book
        ' here.
        Keyword_Del(SQL_Con, in_j23_code, in_m20_name, in_m20_namey)

        w_SQL = "INSERT INTO m20_keyword (" & _
            "m20_j23_code" & _
            ",m20_name" & _
            ",m20_namey" & _
            ",m20_namekey" & _
            ",m20_nameykey" & _
            ",m20_syncflg" & _
            ")" & _
            "VALUES(" & _
            in_j23_code.ToString & _
            ",'" & ConvSearchString(in_m20_name) & "'" & _
            ",'" & ConvSearchString(in_m20_namey) & "'" & _
            ",@namekey" & _
            ",@nameykey" & _
            ",1" & _
            ")"

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        AddStringParameter(SQL_SelectCommand, "@namekey", in_m20_namekey)
        AddStringParameter(SQL_SelectCommand, "@nameykey", in_m20_nameykey)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

    End Sub

    ''' <summary>
    ''' AddWithValue infers the type from the value; Nothing is replaced by an empty string, so a
    ''' cleared or never-set field is written as '' instead of leaving the parameter without a
    ''' value.
    ''' </summary>
    Private Sub AddStringParameter(ByVal cmd As SqlClient.SqlCommand, ByVal name As String, ByVal value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

#End Region

#Region "Add_Coll"

    ''' <summary>
    ''' Sets the db_m30_* fields of Sys300_Work to defaults for a new collection item and writes
    ''' nothing to the database. f_kintai True sets the stop flag to "1". f_zeikomi maps inversely
    ''' to the tax flag: True gives "0", False gives "1". Each code argument must be non-Nothing,
    ''' because its Length is read directly.
    ''' </summary>
    Public Sub Make_m30_collection_default_for_Sys300_01_Only( _
                                                               ByVal f_kintai As Boolean _
                                                              , ByVal f_zeikomi As Boolean _
                                                              , ByVal in_m30_m05_code As String _
                                                              , ByVal in_m30_m31_code As String _
                                                              , ByVal in_m30_inputday As String _
                                                              , ByVal in_m30_receiveday As String _
                                                              , ByVal in_m30_m03_code As String _
                                                              , ByVal in_m30_m04_code As String _
                                                              , ByVal in_m30_m37_code As String _
                                                                )

        '-----------------------------------------------------------
        '
        ' Make_m30_collection_default --- m30を作る 推奨一括作成用
        '
        '-----------------------------------------------------------

        db_m30_closeflg = "0"           ' (0)
        If f_kintai Then
            db_m30_stopflg = "1"
        Else
            db_m30_stopflg = "0"
        End If

        db_m30_furnishingsflg = "0"     ' 付属区分 (0)

        If f_zeikomi Then
            db_m30_taxflg = "0"
        Else
            db_m30_taxflg = "1"
        End If

        db_m30_m05_code = in_m30_m05_code
        ' Empty codes become "0": "" gives "0", while "12" is kept as it is. The same rule is
        ' applied to m31, m03, m04 and m37 below.
        If db_m30_m05_code.Length < 1 Then
            db_m30_m05_code = "0"
        End If
        db_m30_m31_code = in_m30_m31_code
        If db_m30_m31_code.Length < 1 Then
            db_m30_m31_code = "0"
        End If

        db_m30_inputday = in_m30_inputday   ' 登録日
        db_m30_receiveday = in_m30_receiveday   ' 受入日

        db_m30_m03_code = in_m30_m03_code
        If db_m30_m03_code.Length < 1 Then
            db_m30_m03_code = "0"
        End If

        db_m30_m04_code = in_m30_m04_code
        If db_m30_m04_code.Length < 1 Then
            db_m30_m04_code = "0"
        End If

        db_m30_m37_code = in_m30_m37_code
        If db_m30_m37_code.Length < 1 Then
            db_m30_m37_code = "0"
        End If

        db_m30_furnishings = ""         ' 付属名称 ("")
        ' Publication date and version are copied from the j23 fields, so the book must be loaded
        ' into Sys300_Work before this call.
        db_m30_pdate = db_j23_pdate     ' 発行年月 j23_pdate
        db_m30_version = db_j23_version ' 版 j23_version
        db_m30_info = ""                ' ("")

        ' Derived from the receive day assigned above, so that assignment must come first.
        db_m30_newbookday = Make_newbookday(db_m30_receiveday, SystemVarStruct.m13_newbook)

        ' Both strings are built from db_m30_another, db_m30_ndc, db_m30_writermarc,
        ' db_m30_libmarc and db_m30_volmarc, none of which this sub assigns. They must already
        ' hold the item's values; only receiveday comes from this call.
        db_m30_label_str = make_label_str(db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)
        db_m30_askmarc_str = make_askmarc_str(db_m30_another, db_m30_ndc, db_m30_writermarc, db_m30_libmarc, db_m30_volmarc, db_m30_receiveday)

    End Sub

#End Region

#Region "著者"

    ''' <summary>
    ''' Builds display strings from one book's writers in m24_line order. Each name is followed by
    ''' its role from m36_writerdiv in 【】 and a full-width space. The LEFT JOIN with ISNULL gives an
    ''' empty role when no match exists, and the empty brackets are removed at the end. Returns True
    ''' whenever the query succeeds; a failing query raises instead.
    ''' </summary>
    Public Function Read_m24_bookwriter_all(ByRef SQL_Con As SqlClient.SqlConnection, ByVal j23code As Integer, ByRef m24_m25_name_all As String, ByRef m24_m25_namey1 As String, ByRef m24_m25_namey_all As String) As Boolean
        'リスト
        m24_m25_name_all = ""
        ' m24_m25_namey_all is not reset like the other two outputs, so readings are appended to
        ' what the caller passes; pass "" or Nothing to get only this book's readings.
        m24_m25_namey1 = ""

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim SQL_DataReader As SqlClient.SqlDataReader
        Dim w_SQL As String

        w_SQL = "SELECT m24_m25_name,m24_m25_namey,ISNULL(m36_name,'') " & _
            "FROM m24_bookwriter LEFT JOIN m36_writerdiv ON " & _
            "m24_m36_code = m36_code " & _
            "WHERE m24_j23_code=" & j23code.ToString _
            & " ORDER BY m24_line"

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_DataReader = SQL_SelectCommand.ExecuteReader()

        Do While SQL_DataReader.Read()
            ' Takes the first non-empty reading; if the first writer has no reading, the next
            ' writer's reading is used.
            If m24_m25_namey1.Length = 0 Then m24_m25_namey1 = SQL_DataReader.GetSqlString(1).Value
            m24_m25_name_all = m24_m25_name_all & SQL_DataReader.GetSqlString(0).Value & "【" & SQL_DataReader.GetSqlString(2).Value & "】　"
            m24_m25_namey_all = m24_m25_namey_all & SQL_DataReader.GetSqlString(1).Value & "　"
        Loop
        SQL_DataReader.Close()

        SQL_SelectCommand.Dispose()

        ' Strips the brackets left by writers without a role.
        m24_m25_name_all = m24_m25_name_all.Replace("【】", "")

        Return True

    End Function

    ''' <summary>
    ''' Deletes every writer row of the book so Update_m24_bookwriter can write the whole list
    ''' again.
    ''' </summary>
    Private Sub m24_bookwriter_Del(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer)

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String

        w_SQL = "DELETE m24_bookwriter" & _
            " WHERE m24_j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

    End Sub

    ''' <summary>
    ''' Clears the book's summary row so j23_book6_Update inserts into an empty slot.
    ''' </summary>
    Private Sub j23_book6__Del(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer)

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String

        w_SQL = "DELETE j23_book6" & _
            " WHERE j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds the writer summary row of a book from the current m24_bookwriter rows: the joined
    ''' names and readings, plus their ConvSrchKey search keys. It reads m24 at call time, so it
    ''' must run after any change to the writer rows.
    ''' </summary>
    Private Sub j23_book6_Update(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer)
        Dim SQL_SelectCommand As SqlClient.SqlCommand

        ' These locals start as Nothing, and concatenation treats Nothing as empty, so
        ' m25_namey_all ends up with only this book's readings.
        Dim wref As String, m25_name_all As String, m25_namey_all As String

        Read_m24_bookwriter_all(SQL_Con, w_j23_code, m25_name_all, wref, m25_namey_all)

        ' Delete then insert replaces the row; without the delete, a second row for the code would
        ' be added or rejected, depending on the table's keys.
        j23_book6__Del(SQL_Con, w_j23_code)

        Dim w_SQL As String
        w_SQL = "INSERT INTO j23_book6 (j23_code,j23_writerlist,j23_writerylist" & _
        ",j23_writerkeylist" & _
        ",j23_writerykeylist" & _
        ") VALUES (" & _
            w_j23_code.ToString & _
                ",@writerlist" & _
                ",@writerylist" & _
                ",@writerkeylist" & _
                ",@writerykeylist" & _
            ")"

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        SQL_SelectCommand.Parameters.AddWithValue("@writerlist", If(m25_name_all, ""))
        SQL_SelectCommand.Parameters.AddWithValue("@writerylist", If(m25_namey_all, ""))
        ' If() covers a Nothing result from ConvSrchKey, so the parameter always has a value.
        SQL_SelectCommand.Parameters.AddWithValue("@writerkeylist", If(ConvSrchKey(m25_name_all), ""))
        SQL_SelectCommand.Parameters.AddWithValue("@writerykeylist", If(ConvSrchKey(m25_namey_all), ""))
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces all writer rows of a book with the entries of three parallel arrays, then rebuilds
    ''' j23_book6. The loop runs over j_m24_m25_name, so the other two arrays must be at least as
    ''' long. An empty name array deletes every writer and leaves an empty summary.
    ''' </summary>
    Public Sub Update_m24_bookwriter(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer _
         , ByVal j_m24_m25_name() As String _
         , ByVal j_m24_m25_namey() As String _
         , ByVal j_m24_m36_code() As Integer _
        )

        m24_bookwriter_Del(SQL_Con, w_j23_code)

        Dim i As Integer

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String
        Dim m25_namekey As String
        Dim m25_nameykey As String

        For i = 0 To j_m24_m25_name.Length - 1

            If j_m24_m36_code(i) > 0 Then

                m25_namekey = ConvSrchKey(j_m24_m25_name(i))
                m25_nameykey = ConvSrchKey(j_m24_m25_namey(i))

                w_SQL = "INSERT INTO m24_bookwriter (" & _
                    "m24_j23_code" & _
                    ",m24_line" & _
                    ",m24_m25_name" & _
                    ",m24_m25_namey" & _
                    ",m24_m36_code" & _
                    ",m24_m25_namekey" & _
                    ",m24_m25_nameykey" & _
                    ",m24_syncflg" & _
                    ")" & _
                    "VALUES(" & _
                        w_j23_code.ToString & _
                        "," & (i + 1).ToString & _
                        ",@name" & _
                        ",@namey" & _
                        "," & j_m24_m36_code(i).ToString & _
                        ",@namekey" & _
                        ",@nameykey" & _
                        ",1" & _
                        ")"

                SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
                AddStringParameter(SQL_SelectCommand, "@name", j_m24_m25_name(i))
                AddStringParameter(SQL_SelectCommand, "@namey", j_m24_m25_namey(i))
                AddStringParameter(SQL_SelectCommand, "@namekey", m25_namekey)
                AddStringParameter(SQL_SelectCommand, "@nameykey", m25_nameykey)
                SQL_SelectCommand.ExecuteNonQuery()

                SQL_SelectCommand.Dispose()
            End If

        Next

        ' Runs after all inserts, so the summary reflects the new writer list.
        j23_book6_Update(SQL_Con, w_j23_code)

    End Sub

#End Region

#Region "Update_j23_book"

    ''' <summary>
    ''' Writes Sys300_Work's db_j23_* fields to the four j23_book tables for one code and sets
    ''' j23_syncflg to 1 on each. It then rebuilds j23_book6 and calls BooKLendCount. These are
    ''' UPDATEs only, so a table with no row for the code is left unchanged. Every value is sent as
    ''' a string. The search-key fields are written as held, not recomputed here, so the caller must
    ''' fill them first.
    ''' </summary>
    Public Sub Update_j23_book(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_j23_code As Integer)
        'MARCの記事を取り込む

        Dim SQL_SelectCommand As SqlClient.SqlCommand
        Dim w_SQL As String

        w_SQL = "UPDATE j23_book1" & _
        " SET j23_syncflg=1" & _
        ",j23_ksno_code=@ksno_code" & _
        ",j23_code_local=@code_local" & _
        ",j23_isbn10=@isbn10" & _
        ",j23_isbn13=@isbn13" & _
        ",j23_bname=@bname" & _
        ",j23_bnamey=@bnamey" & _
        ",j23_bnamey2=@bnamey2" & _
        ",j23_fname=@fname" & _
        ",j23_fnamey=@fnamey" & _
        ",j23_rname=@rname" & _
        ",j23_rnamey=@rnamey" & _
        ",j23_nname=@nname" & _
        ",j23_nnamey=@nnamey" & _
        ",j23_nname2=@nname2" & _
        ",j23_nnamey2=@nnamey2" & _
        ",j23_nname3=@nname3" & _
        ",j23_nnamey3=@nnamey3" & _
        ",j23_cnote=@cnote" & _
        ",j23_cnotey=@cnotey" & _
        " WHERE j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        AddStringParameter(SQL_SelectCommand, "@ksno_code", db_j23_ksno_code)
        AddStringParameter(SQL_SelectCommand, "@code_local", db_j23_code_local)
        AddStringParameter(SQL_SelectCommand, "@isbn10", db_j23_isbn10)
        AddStringParameter(SQL_SelectCommand, "@isbn13", db_j23_isbn13)
        AddStringParameter(SQL_SelectCommand, "@bname", db_j23_bname)
        AddStringParameter(SQL_SelectCommand, "@bnamey", db_j23_bnamey)
        AddStringParameter(SQL_SelectCommand, "@bnamey2", db_j23_bnamey2)
        AddStringParameter(SQL_SelectCommand, "@fname", db_j23_fname)
        AddStringParameter(SQL_SelectCommand, "@fnamey", db_j23_fnamey)
        AddStringParameter(SQL_SelectCommand, "@rname", db_j23_rname)
        AddStringParameter(SQL_SelectCommand, "@rnamey", db_j23_rnamey)
        AddStringParameter(SQL_SelectCommand, "@nname", db_j23_nname)
        AddStringParameter(SQL_SelectCommand, "@nnamey", db_j23_nnamey)
        AddStringParameter(SQL_SelectCommand, "@nname2", db_j23_nname2)
        AddStringParameter(SQL_SelectCommand, "@nnamey2", db_j23_nnamey2)
        AddStringParameter(SQL_SelectCommand, "@nname3", db_j23_nname3)
        AddStringParameter(SQL_SelectCommand, "@nnamey3", db_j23_nnamey3)
        AddStringParameter(SQL_SelectCommand, "@cnote", db_j23_cnote)
        AddStringParameter(SQL_SelectCommand, "@cnotey", db_j23_cnotey)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

        w_SQL = "UPDATE j23_book2" & _
        " SET j23_syncflg=1" & _
        ",j23_keyword=@keyword" & _
        ",j23_keywordy=@keywordy" & _
        ",j23_onamey=@onamey" & _
        ",j23_note=@note" & _
        ",j23_pname=@pname" & _
        ",j23_pnamey=@pnamey" & _
        ",j23_sname=@sname" & _
        ",j23_snamey=@snamey" & _
        ",j23_pdate=@pdate" & _
        ",j23_m15_code=@m15_code" & _
        ",j23_page=@page" & _
        ",j23_size=@size" & _
        ",j23_volume=@volume" & _
        ",j23_version=@version" & _
        ",j23_ndc=@ndc" & _
        ",j23_MARC_ndc=@MARC_ndc" & _
        ",j23_price=@price" & _
        " " & _
        " WHERE j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        AddStringParameter(SQL_SelectCommand, "@keyword", db_j23_keyword)
        AddStringParameter(SQL_SelectCommand, "@keywordy", db_j23_keywordy)
        AddStringParameter(SQL_SelectCommand, "@onamey", db_j23_onamey)
        AddStringParameter(SQL_SelectCommand, "@note", db_j23_note)
        AddStringParameter(SQL_SelectCommand, "@pname", db_j23_pname)
        AddStringParameter(SQL_SelectCommand, "@pnamey", db_j23_pnamey)
        AddStringParameter(SQL_SelectCommand, "@sname", db_j23_sname)
        AddStringParameter(SQL_SelectCommand, "@snamey", db_j23_snamey)
        AddStringParameter(SQL_SelectCommand, "@pdate", db_j23_pdate)
        AddStringParameter(SQL_SelectCommand, "@m15_code", db_j23_m15_code)
        AddStringParameter(SQL_SelectCommand, "@page", db_j23_page)
        AddStringParameter(SQL_SelectCommand, "@size", db_j23_size)
        AddStringParameter(SQL_SelectCommand, "@volume", db_j23_volume)
        AddStringParameter(SQL_SelectCommand, "@version", db_j23_version)
        AddStringParameter(SQL_SelectCommand, "@ndc", db_j23_ndc)
        AddStringParameter(SQL_SelectCommand, "@MARC_ndc", db_j23_MARC_ndc)
        AddStringParameter(SQL_SelectCommand, "@price", db_j23_price)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

        ' The search keys of the text columns are split across j23_book3 and j23_book4; the fourth
        ' table also takes year, pymd and rpage.
        w_SQL = "UPDATE j23_book3" & _
        " SET j23_syncflg=1" & _
        ",j23_bnamekey=@bnamekey" & _
        ",j23_bnameykey=@bnameykey" & _
        ",j23_bnamey2key=@bnamey2key" & _
        ",j23_rnamekey=@rnamekey" & _
        ",j23_rnameykey=@rnameykey" & _
        ",j23_fnamekey=@fnamekey" & _
        ",j23_fnameykey=@fnameykey" & _
        ",j23_nnamekey=@nnamekey" & _
        ",j23_nnameykey=@nnameykey" & _
        ",j23_nname2key=@nname2key" & _
        ",j23_nnamey2key=@nnamey2key" & _
        ",j23_cnotekey=@cnotekey" & _
        ",j23_cnoteykey=@cnoteykey" & _
        ",j23_keywordkey=@keywordkey" & _
        ",j23_keywordykey=@keywordykey" & _
        ",j23_notekey=@notekey" & _
        " WHERE j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        AddStringParameter(SQL_SelectCommand, "@bnamekey", db_j23_bnamekey)
        AddStringParameter(SQL_SelectCommand, "@bnameykey", db_j23_bnameykey)
        AddStringParameter(SQL_SelectCommand, "@bnamey2key", db_j23_bnamey2key)
        AddStringParameter(SQL_SelectCommand, "@rnamekey", db_j23_rnamekey)
        AddStringParameter(SQL_SelectCommand, "@rnameykey", db_j23_rnameykey)
        AddStringParameter(SQL_SelectCommand, "@fnamekey", db_j23_fnamekey)
        AddStringParameter(SQL_SelectCommand, "@fnameykey", db_j23_fnameykey)
        AddStringParameter(SQL_SelectCommand, "@nnamekey", db_j23_nnamekey)
        AddStringParameter(SQL_SelectCommand, "@nnameykey", db_j23_nnameykey)
        AddStringParameter(SQL_SelectCommand, "@nname2key", db_j23_nname2key)
        AddStringParameter(SQL_SelectCommand, "@nnamey2key", db_j23_nnamey2key)
        AddStringParameter(SQL_SelectCommand, "@cnotekey", db_j23_cnotekey)
        AddStringParameter(SQL_SelectCommand, "@cnoteykey", db_j23_cnoteykey)
        AddStringParameter(SQL_SelectCommand, "@keywordkey", db_j23_keywordkey)
        AddStringParameter(SQL_SelectCommand, "@keywordykey", db_j23_keywordykey)
        AddStringParameter(SQL_SelectCommand, "@notekey", db_j23_notekey)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

        w_SQL = "UPDATE j23_book4" & _
        " SET j23_syncflg=1" & _
        ",j23_nname3key=@nname3key" & _
        ",j23_nnamey3key=@nnamey3key" & _
        ",j23_onameykey=@onameykey" & _
        ",j23_pnamekey=@pnamekey" & _
        ",j23_pnameykey=@pnameykey" & _
        ",j23_snamekey=@snamekey" & _
        ",j23_snameykey=@snameykey" & _
        ",j23_year=@year" & _
        ",j23_pymd=@pymd" & _
        ",j23_rpage=@rpage" & _
        " WHERE j23_code=" & w_j23_code.ToString

        SQL_SelectCommand = New SqlClient.SqlCommand(w_SQL, SQL_Con)
        AddStringParameter(SQL_SelectCommand, "@nname3key", db_j23_nname3key)
        AddStringParameter(SQL_SelectCommand, "@nnamey3key", db_j23_nnamey3key)
        AddStringParameter(SQL_SelectCommand, "@onameykey", db_j23_onameykey)
        AddStringParameter(SQL_SelectCommand, "@pnamekey", db_j23_pnamekey)
        AddStringParameter(SQL_SelectCommand, "@pnameykey", db_j23_pnameykey)
        AddStringParameter(SQL_SelectCommand, "@snamekey", db_j23_snamekey)
        AddStringParameter(SQL_SelectCommand, "@snameykey", db_j23_snameykey)
        AddStringParameter(SQL_SelectCommand, "@year", db_j23_year)
        AddStringParameter(SQL_SelectCommand, "@pymd", db_j23_pymd)
        AddStringParameter(SQL_SelectCommand, "@rpage", db_j23_rpage)
        SQL_SelectCommand.ExecuteNonQuery()

        SQL_SelectCommand.Dispose()

        ' Rebuilt on every save, so the writer summary is refreshed even without writer changes.
        j23_book6_Update(SQL_Con, w_j23_code)

        ' Called last, after all four tables and j23_book6 are written for the code.
        BooKLendCount(SQL_Con, w_j23_code)

    End Sub

#End Region

End Module

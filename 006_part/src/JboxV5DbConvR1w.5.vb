' Copies three groups of records from the database behind SqlConR into the database behind
' SqlConW, one source row at a time, while showing progress on the form and checking
' ProgPnl_Break. ConvGo_m23 spreads each m23_book/m23_book2 row over new j23_book1 to j23_book5
' rows under a freshly reserved j23_code, and it stores m23_code as j23_ksno_code. ConvGo_m24
' finds that j23_code through j23_ksno_code for each m24_bookwriter row, so it must run after
' ConvGo_m23, and it needs m36_writerdiv filled on the write side. ConvGo_m25 rebuilds m25_writer
' on the write side. Each returns False when stopped early (ConvGo_m24 also when m36_writerdiv is
' empty) and True otherwise.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class JboxV5DbConvR1w
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナ生成コード "

#End Region

    ''' <summary>
    ''' Binds a string parameter by name. Nothing becomes an empty string, so a missing value is
    ''' stored as '' rather than left unset. AddWithValue infers the parameter type from the .NET
    ''' String it receives.
    ''' </summary>
    Private Sub ConvAddStrParam(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub

    '学校ボックス（書誌）
    Private Function ConvGo_m23(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' Reads every m23_book row joined to m23_book2 and reserves a new j23_code on the write
        ' connection for it. It then fills j23_book1 to j23_book4 through four UPDATEs on the rows
        ' just inserted. Text is first passed through StrToZenkakuL, and both the stored values
        ' and the search keys are built from that output.
        Dim SqlCmdR As SqlCommand
        Dim SqlCmdW As SqlCommand
        Dim SqlDr As SqlDataReader
        Dim SqlDrW As SqlDataReader
        Dim fmm_isbn10 As String = ""
        Dim fmm_isbn13 As String = ""

        Dim m23_j23_code As Integer
        Dim m23_code As String
        Dim m23_isbn As String
        Dim m23_bname As String
        Dim m23_bnamey As String
        Dim m23_bnamey2 As String
        Dim m23_fname As String
        Dim m23_fnamey As String
        Dim m23_nname As String
        Dim m23_nnamey As String
        Dim m23_nname2 As String
        Dim m23_nnamey2 As String
        Dim m23_nname3 As String
        Dim m23_nnamey3 As String
        Dim m23_cnote As String
        Dim m23_cnotey As String
        Dim m23_keyword As String
        Dim m23_keywordy As String
        Dim m23_onamey As String
        Dim m23_note As String
        Dim m23_pname As String
        Dim m23_pnamey As String
        Dim m23_sname As String
        Dim m23_snamey As String
        Dim m23_pdate As String
        Dim m23_page As String
        Dim m23_size As String
        Dim m23_volume As String
        Dim m23_version As String
        Dim m23_ndc As String
        Dim m23_price As String
        Dim m23_instime As DateTime
        Dim m23_updtime As DateTime
        Dim m23_rname As String
        Dim m23_rnamey As String
        Dim m23_m15_code As Integer
        Dim m23_rpage As Integer
        Dim m23_year As Integer
        Dim m23_pymd As Date
        Dim m23_pymd_w As String
        Dim m23_year_w As String

        Dim sSQL As String
        Dim WW_Line_Su As Integer
        Dim WW_Read_Su As Integer
        ' Stays True unless the ProgPnl_Break check below ends the loop. It becomes the return
        ' value.
        Dim Conv_Flag As Boolean = True

        ' Shows which conversion is running and resets the counter label. DoEvents lets the form
        ' repaint before the long queries start.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The total row count of m23_book is used only as the denominator of the progress text.
        sSQL = "SELECT COUNT(*) FROM m23_book"
        SqlCmdR = New SqlCommand(sSQL, SqlConR)
        SqlDr = SqlCmdR.ExecuteReader
        SqlDr.Read()
        WW_Line_Su = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCmdR.Dispose()

        ' Every text column is wrapped in ISNULL, so GetSqlString(...).Value never meets a null.
        ' The year and date columns get sentinels (-1 and 1799/01/01) that are turned into empty
        ' strings further down. The column order fixes the ordinal used by each Get call below, so
        ' adding or moving a column means renumbering them. Rows come out in m23_instime order, so
        ' new j23_code values are handed out in that order.
        sSQL = "SELECT " & _
               "m23_book.m23_code," & _
               "ISNULL(m23_isbn,'')," & _
               "ISNULL(m23_bname,'')," & _
               "ISNULL(m23_bnamey,'')," & _
               "ISNULL(m23_bnamey2,'')," & _
               "ISNULL(m23_fname,'')," & _
               "ISNULL(m23_fnamey,'')," & _
               "ISNULL(m23_nname,'')," & _
               "ISNULL(m23_nnamey,'')," & _
               "ISNULL(m23_nname2,'')," & _
               "ISNULL(m23_nnamey2,'')," & _
               "ISNULL(m23_nname3,'')," & _
               "ISNULL(m23_nnamey3,'')," & _
               "ISNULL(m23_cnote,'')," & _
               "ISNULL(m23_cnotey,'')," & _
               "ISNULL(m23_keyword,'')," & _
               "ISNULL(m23_keywordy,'')," & _
               "ISNULL(m23_onamey,'')," & _
               "ISNULL(m23_note,'')," & _
               "ISNULL(m23_pname,'')," & _
               "ISNULL(m23_pnamey,'')," & _
               "ISNULL(m23_sname,'')," & _
               "ISNULL(m23_snamey,'')," & _
               "ISNULL(m23_pdate,'')," & _
               "ISNULL(m23_page,'')," & _
               "ISNULL(m23_size,'')," & _
               "ISNULL(m23_volume,'')," & _
               "ISNULL(m23_version,'')," & _
               "ISNULL(m23_ndc,'')," & _
               "ISNULL(m23_price,'')," & _
               "m23_book.m23_instime," & _
               "m23_book.m23_updtime," & _
               "ISNULL(m23_rname,'')," & _
               "ISNULL(m23_rnamey,'')," & _
               "ISNULL(m23_rpage,0)," & _
               "ISNULL(m23_m15_code,0)," & _
               "ISNULL(m23_year,-1)," & _
               "ISNULL(m23_pymd,'1799/01/01')" & _
               " FROM m23_book JOIN m23_book2 ON m23_book.m23_code=m23_book2.m23_code ORDER BY m23_book.m23_instime"
        ' This reader stays open for the whole loop. Without MARS, a connection with an open
        ' SqlDataReader cannot run other commands, which is why every write goes through SqlConW.
        SqlCmdR = New SqlCommand(sSQL, SqlConR)
        SqlDr = SqlCmdR.ExecuteReader
        While SqlDr.Read()
            WW_Read_Su = WW_Read_Su + 1
            ' Progress and the ProgPnl_Break check happen only on rows 1, 101, 201 and so on. If
            ' the flag changes while row 150 is processed, rows up to 200 are still written, and
            ' the loop exits before row 201 is converted.
            If WW_Read_Su Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = WW_Read_Su.ToString & "/" & WW_Line_Su.ToString
                Application.DoEvents()
                If ProgPnl_Break = True Then
                    Conv_Flag = False
                    Exit While
                End If
            End If

            ' Column 0 is the join key and is read without ISNULL. The inner equality join cannot
            ' return a null there.
            m23_code = SqlDr.GetSqlString(0).Value
            m23_isbn = SqlDr.GetSqlString(1).Value
            ' Each text value goes through StrToZenkakuL with a per-field numeric argument. A
            ' field and its y counterpart share the same argument, for example 180 for bname and
            ' bnamey, and 140 for nname and nnamey.
            m23_bname = StrToZenkakuL(SqlDr.GetSqlString(2).Value, 180)
            m23_bnamey = StrToZenkakuL(SqlDr.GetSqlString(3).Value, 180)
            m23_bnamey2 = StrToZenkakuL(SqlDr.GetSqlString(4).Value, 180)
            m23_fname = StrToZenkakuL(SqlDr.GetSqlString(5).Value, 180)
            m23_fnamey = StrToZenkakuL(SqlDr.GetSqlString(6).Value, 180)
            m23_nname = StrToZenkakuL(SqlDr.GetSqlString(7).Value, 140)
            m23_nnamey = StrToZenkakuL(SqlDr.GetSqlString(8).Value, 140)
            m23_nname2 = StrToZenkakuL(SqlDr.GetSqlString(9).Value, 90)
            m23_nnamey2 = StrToZenkakuL(SqlDr.GetSqlString(10).Value, 90)
            m23_nname3 = StrToZenkakuL(SqlDr.GetSqlString(11).Value, 90)
            m23_nnamey3 = StrToZenkakuL(SqlDr.GetSqlString(12).Value, 90)
            m23_cnote = StrToZenkakuL(SqlDr.GetSqlString(13).Value, 280)
            m23_cnotey = StrToZenkakuL(SqlDr.GetSqlString(14).Value, 280)
            m23_keyword = StrToZenkakuL(SqlDr.GetSqlString(15).Value, 190)
            m23_keywordy = StrToZenkakuL(SqlDr.GetSqlString(16).Value, 190)
            m23_onamey = StrToZenkakuL(SqlDr.GetSqlString(17).Value, 190)
            m23_note = StrToZenkakuL(SqlDr.GetSqlString(18).Value, 190)
            m23_pname = StrToZenkakuL(SqlDr.GetSqlString(19).Value, 90)
            m23_pnamey = StrToZenkakuL(SqlDr.GetSqlString(20).Value, 90)
            m23_sname = StrToZenkakuL(SqlDr.GetSqlString(21).Value, 90)
            m23_snamey = StrToZenkakuL(SqlDr.GetSqlString(22).Value, 90)
            m23_pdate = StrToZenkakuL(SqlDr.GetSqlString(23).Value, 22)
            m23_page = StrToZenkakuL(SqlDr.GetSqlString(24).Value, 22)
            m23_size = StrToZenkakuL(SqlDr.GetSqlString(25).Value, 22)
            m23_volume = StrToZenkakuL(SqlDr.GetSqlString(26).Value, 22)
            m23_version = StrToZenkakuL(SqlDr.GetSqlString(27).Value, 22)
            m23_ndc = StrToZenkakuL(SqlDr.GetSqlString(28).Value, 22)
            m23_price = StrToZenkakuL(SqlDr.GetSqlString(29).Value, 22)

            ' The two timestamps are read without ISNULL. A null in either makes .Value throw
            ' SqlNullValueException, which ends the conversion with an exception.
            m23_instime = SqlDr.GetSqlDateTime(30).Value
            m23_updtime = SqlDr.GetSqlDateTime(31).Value
            m23_rname = StrToZenkakuL(SqlDr.GetSqlString(32).Value, 180)
            m23_rnamey = StrToZenkakuL(SqlDr.GetSqlString(33).Value, 180)
            ' GetSqlInt32 and GetSqlInt16 need the columns to be int and smallint respectively, or
            ' they raise InvalidCastException. The smallint m23_m15_code is widened into an
            ' Integer.
            m23_rpage = SqlDr.GetSqlInt32(34).Value
            m23_m15_code = SqlDr.GetSqlInt16(35).Value
            m23_year = SqlDr.GetSqlInt32(36).Value
            m23_pymd = SqlDr.GetSqlDateTime(37).Value
            ' -1 is the sentinel from ISNULL(m23_year,-1). A null year, or any negative one,
            ' becomes '' in j23_year, while 1998 becomes '1998'.
            If m23_year < 0 Then
                m23_year_w = ""
            Else
                m23_year_w = m23_year.ToString
            End If
            ' The 1799/01/01 sentinel falls before 1800 and becomes ''. A real date such as
            ' 2003-04-05 becomes '2003/04/05'.
            If m23_pymd < #1/1/1800# Then
                m23_pymd_w = ""
            Else
                m23_pymd_w = m23_pymd.ToString("yyyy/MM/dd")
            End If
            ' m23_isbn is handed to cal_isbn together with fmm_isbn10 and fmm_isbn13, whose
            ' contents are then bound as j23_isbn10 and j23_isbn13.
            cal_isbn(m23_isbn, fmm_isbn10, fmm_isbn13)

            ' One batch on SqlConW reserves the next j23_code. It takes MAX(j23_code)+1 from
            ' j23_book1, or 1 when the table is empty, because ISNULL turns the missing maximum
            ' into 0. With a current maximum of 41, the new code is 42.
            sSQL = "DECLARE @j23_code_w  INTEGER" & vbCrLf
            sSQL = sSQL & "DECLARE j23_code_cursor CURSOR FOR" & vbCrLf
            sSQL = sSQL & "SELECT ISNULL(MAX(j23_code),0)+1 FROM j23_book1" & vbCrLf
            sSQL = sSQL & "OPEN j23_code_cursor " & vbCrLf
            sSQL = sSQL & "FETCH NEXT FROM j23_code_cursor" & vbCrLf
            sSQL = sSQL & "INTO @j23_code_w" & vbCrLf
            ' A SELECT with an aggregate returns one row, so the fallback to 1 only matters if the
            ' fetch itself yields nothing.
            sSQL = sSQL & "IF @@FETCH_STATUS <> 0" & vbCrLf
            sSQL = sSQL & "SET @j23_code_w =1" & vbCrLf
            sSQL = sSQL & "DEALLOCATE j23_code_cursor " & vbCrLf

            ' Rows with the new code may already exist in j23_book2 to j23_book5 even though
            ' j23_book1 has none. Deleting them first leaves exactly the one row inserted below
            ' for this code in each table.
            sSQL = sSQL & "DELETE FROM j23_book1 WHERE j23_code=@j23_code_w" & vbCrLf
            sSQL = sSQL & "DELETE FROM j23_book2 WHERE j23_code=@j23_code_w" & vbCrLf
            sSQL = sSQL & "DELETE FROM j23_book3 WHERE j23_code=@j23_code_w" & vbCrLf
            sSQL = sSQL & "DELETE FROM j23_book4 WHERE j23_code=@j23_code_w" & vbCrLf
            sSQL = sSQL & "DELETE FROM j23_book5 WHERE j23_code=@j23_code_w" & vbCrLf
            ' A row keyed by the new code is created in each of the five tables so the UPDATEs
            ' below have a row to change. An UPDATE whose WHERE matches nothing changes nothing
            ' and raises no error. j23_book5 receives only this key row here.
            sSQL = sSQL & "INSERT INTO j23_book1 (j23_code)VALUES(@j23_code_w)" & vbCrLf
            sSQL = sSQL & "INSERT INTO j23_book2 (j23_code)VALUES(@j23_code_w)" & vbCrLf
            sSQL = sSQL & "INSERT INTO j23_book3 (j23_code)VALUES(@j23_code_w)" & vbCrLf
            sSQL = sSQL & "INSERT INTO j23_book4 (j23_code)VALUES(@j23_code_w)" & vbCrLf
            sSQL = sSQL & "INSERT INTO j23_book5 (j23_code)VALUES(@j23_code_w)" & vbCrLf

            ' The final SELECT hands the reserved code back to the client through SqlDrW.
            sSQL = sSQL & "SELECT @j23_code_w"
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            SqlDrW = SqlCmdW.ExecuteReader
            ' If no row comes back, the code falls to 0, and the following UPDATEs then target
            ' j23_code=0.
            If SqlDrW.Read = True Then
                m23_j23_code = SqlDrW.GetSqlInt32(0).Value
            Else
                m23_j23_code = 0
            End If
            SqlDrW.Close()
            SqlCmdW.Dispose()

            ' Text goes in as parameters, while the timestamps and the integer key are
            ' concatenated into the SQL. The timestamps take a form such as '2004/07/09 13:05:00',
            ' which the server has to parse as a date literal.
            sSQL = "UPDATE j23_book1" & _
                   " SET " & _
                   " j23_ksno_code=@j23_ksno_code" & _
                   ",j23_code_local=@j23_code_local" & _
                   ",j23_isbn10=@j23_isbn10" & _
                   ",j23_isbn13=@j23_isbn13" & _
                   ",j23_bname=@j23_bname" & _
                   ",j23_bnamey=@j23_bnamey" & _
                   ",j23_bnamey2=@j23_bnamey2" & _
                   ",j23_rname=@j23_rname" & _
                   ",j23_rnamey=@j23_rnamey" & _
                   ",j23_fname=@j23_fname" & _
                   ",j23_fnamey=@j23_fnamey" & _
                   ",j23_nname=@j23_nname" & _
                   ",j23_nnamey=@j23_nnamey" & _
                   ",j23_nname2=@j23_nname2" & _
                   ",j23_nnamey2=@j23_nnamey2" & _
                   ",j23_nname3=@j23_nname3" & _
                   ",j23_nnamey3=@j23_nnamey3" & _
                   ",j23_cnote=@j23_cnote" & _
                   ",j23_cnotey=@j23_cnotey" & _
                   ",j23_instime='" & m23_instime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                   ",j23_updtime='" & m23_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "'" & _
                   " WHERE j23_code=" & m23_j23_code.ToString
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            ' m23_code fills both j23_ksno_code and j23_code_local. ConvGo_m24 finds j23_code
            ' through j23_ksno_code, so this column is what links its rows to the ones created
            ' here.
            ConvAddStrParam(SqlCmdW, "@j23_ksno_code", m23_code)
            ConvAddStrParam(SqlCmdW, "@j23_code_local", m23_code)
            ConvAddStrParam(SqlCmdW, "@j23_isbn10", fmm_isbn10)
            ConvAddStrParam(SqlCmdW, "@j23_isbn13", fmm_isbn13)
            ConvAddStrParam(SqlCmdW, "@j23_bname", m23_bname)
            ConvAddStrParam(SqlCmdW, "@j23_bnamey", m23_bnamey)
            ConvAddStrParam(SqlCmdW, "@j23_bnamey2", m23_bnamey2)
            ConvAddStrParam(SqlCmdW, "@j23_rname", m23_rname)
            ConvAddStrParam(SqlCmdW, "@j23_rnamey", m23_rnamey)
            ConvAddStrParam(SqlCmdW, "@j23_fname", m23_fname)
            ConvAddStrParam(SqlCmdW, "@j23_fnamey", m23_fnamey)
            ConvAddStrParam(SqlCmdW, "@j23_nname", m23_nname)
            ConvAddStrParam(SqlCmdW, "@j23_nnamey", m23_nnamey)
            ConvAddStrParam(SqlCmdW, "@j23_nname2", m23_nname2)
            ConvAddStrParam(SqlCmdW, "@j23_nnamey2", m23_nnamey2)
            ConvAddStrParam(SqlCmdW, "@j23_nname3", m23_nname3)
            ConvAddStrParam(SqlCmdW, "@j23_nnamey3", m23_nnamey3)
            ConvAddStrParam(SqlCmdW, "@j23_cnote", m23_cnote)
            ConvAddStrParam(SqlCmdW, "@j23_cnotey", m23_cnotey)
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()

            ' m23_m15_code is written as a bare number, so a null source value arrives as the
            ' ISNULL default 0.
            sSQL = "UPDATE j23_book2" & _
                   " SET " & _
                   " j23_keyword=@j23_keyword" & _
                   ",j23_keywordy=@j23_keywordy" & _
                   ",j23_onamey=@j23_onamey" & _
                   ",j23_note=@j23_note" & _
                   ",j23_pname=@j23_pname" & _
                   ",j23_pnamey=@j23_pnamey" & _
                   ",j23_sname=@j23_sname" & _
                   ",j23_snamey=@j23_snamey" & _
                   ",j23_pdate=@j23_pdate" & _
                   ",j23_m15_code=" & m23_m15_code.ToString & _
                   ",j23_page=@j23_page" & _
                   ",j23_size=@j23_size" & _
                   ",j23_volume=@j23_volume" & _
                   ",j23_version=@j23_version" & _
                   ",j23_ndc=@j23_ndc" & _
                   ",j23_MARC_ndc=@j23_MARC_ndc" & _
                   ",j23_price=@j23_price" & _
                   " WHERE j23_code=" & m23_j23_code.ToString
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            ConvAddStrParam(SqlCmdW, "@j23_keyword", m23_keyword)
            ConvAddStrParam(SqlCmdW, "@j23_keywordy", m23_keywordy)
            ConvAddStrParam(SqlCmdW, "@j23_onamey", m23_onamey)
            ConvAddStrParam(SqlCmdW, "@j23_note", m23_note)
            ConvAddStrParam(SqlCmdW, "@j23_pname", m23_pname)
            ConvAddStrParam(SqlCmdW, "@j23_pnamey", m23_pnamey)
            ConvAddStrParam(SqlCmdW, "@j23_sname", m23_sname)
            ConvAddStrParam(SqlCmdW, "@j23_snamey", m23_snamey)
            ' These seven values already went through StrToZenkakuL with 22 when read. They now
            ' pass through StrToHankaku2L with 45 before binding, so both calls shape what is
            ' stored.
            ConvAddStrParam(SqlCmdW, "@j23_pdate", StrToHankaku2L(m23_pdate, 45))
            ConvAddStrParam(SqlCmdW, "@j23_page", StrToHankaku2L(m23_page, 45))
            ConvAddStrParam(SqlCmdW, "@j23_size", StrToHankaku2L(m23_size, 45))
            ConvAddStrParam(SqlCmdW, "@j23_volume", StrToHankaku2L(m23_volume, 45))
            ConvAddStrParam(SqlCmdW, "@j23_version", StrToHankaku2L(m23_version, 45))
            ConvAddStrParam(SqlCmdW, "@j23_ndc", StrToHankaku2L(m23_ndc, 45))
            ' m23_ndc feeds both j23_ndc and j23_MARC_ndc, so the two columns start out identical.
            ConvAddStrParam(SqlCmdW, "@j23_MARC_ndc", StrToHankaku2L(m23_ndc, 45))
            ConvAddStrParam(SqlCmdW, "@j23_price", StrToHankaku2L(m23_price, 45))
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()

            ' Search-key columns are derived from the already converted values rather than the raw
            ' source text. Any change to the StrToZenkakuL arguments above therefore also changes
            ' these keys.
            sSQL = "UPDATE j23_book3" & _
                   " SET " & _
                   " j23_bnamekey=@j23_bnamekey" & _
                   ",j23_bnameykey=@j23_bnameykey" & _
                   ",j23_bnamey2key=@j23_bnamey2key" & _
                   ",j23_rnamekey=@j23_rnamekey" & _
                   ",j23_rnameykey=@j23_rnameykey" & _
                   ",j23_fnamekey=@j23_fnamekey" & _
                   ",j23_fnameykey=@j23_fnameykey" & _
                   ",j23_nnamekey=@j23_nnamekey" & _
                   ",j23_nnameykey=@j23_nnameykey" & _
                   ",j23_nname2key=@j23_nname2key" & _
                   ",j23_nnamey2key=@j23_nnamey2key" & _
                   ",j23_cnotekey=@j23_cnotekey" & _
                   ",j23_cnoteykey=@j23_cnoteykey" & _
                   ",j23_keywordkey=@j23_keywordkey" & _
                   ",j23_keywordykey=@j23_keywordykey" & _
                   ",j23_notekey=@j23_notekey" & _
                   " WHERE j23_code=" & m23_j23_code.ToString
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            ' The numeric argument to CnvSrchKeyL can differ from the one used for the stored
            ' value. For example, it is 190 here against 180 for bname, and 240 for the bnamey and
            ' rnamey keys.
            ConvAddStrParam(SqlCmdW, "@j23_bnamekey", CnvSrchKeyL(m23_bname, 190))
            ConvAddStrParam(SqlCmdW, "@j23_bnameykey", CnvSrchKeyL(m23_bnamey, 240))
            ConvAddStrParam(SqlCmdW, "@j23_bnamey2key", CnvSrchKeyL(m23_bnamey2, 190))
            ConvAddStrParam(SqlCmdW, "@j23_rnamekey", CnvSrchKeyL(m23_rname, 190))
            ConvAddStrParam(SqlCmdW, "@j23_rnameykey", CnvSrchKeyL(m23_rnamey, 240))
            ConvAddStrParam(SqlCmdW, "@j23_fnamekey", CnvSrchKeyL(m23_fname, 190))
            ConvAddStrParam(SqlCmdW, "@j23_fnameykey", CnvSrchKeyL(m23_fnamey, 190))
            ConvAddStrParam(SqlCmdW, "@j23_nnamekey", CnvSrchKeyL(m23_nname, 140))
            ConvAddStrParam(SqlCmdW, "@j23_nnameykey", CnvSrchKeyL(m23_nnamey, 140))
            ConvAddStrParam(SqlCmdW, "@j23_nname2key", CnvSrchKeyL(m23_nname2, 90))
            ConvAddStrParam(SqlCmdW, "@j23_nnamey2key", CnvSrchKeyL(m23_nnamey2, 90))
            ConvAddStrParam(SqlCmdW, "@j23_cnotekey", CnvSrchKeyL(m23_cnote, 290))
            ConvAddStrParam(SqlCmdW, "@j23_cnoteykey", CnvSrchKeyL(m23_cnotey, 290))
            ConvAddStrParam(SqlCmdW, "@j23_keywordkey", CnvSrchKeyL(m23_keyword, 190))
            ConvAddStrParam(SqlCmdW, "@j23_keywordykey", CnvSrchKeyL(m23_keywordy, 190))
            ConvAddStrParam(SqlCmdW, "@j23_notekey", CnvSrchKeyL(m23_note, 190))
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()

            ' j23_year and j23_pymd are embedded as quoted literals, so an empty result from the
            ' sentinel checks is stored as '' rather than NULL. j23_rpage is embedded as a bare
            ' number.
            sSQL = "UPDATE j23_book4" & _
                   " SET " & _
                   " j23_nname3key=@j23_nname3key" & _
                   ",j23_nnamey3key=@j23_nnamey3key" & _
                   ",j23_onameykey=@j23_onameykey" & _
                   ",j23_pnamekey=@j23_pnamekey" & _
                   ",j23_pnameykey=@j23_pnameykey" & _
                   ",j23_snamekey=@j23_snamekey" & _
                   ",j23_snameykey=@j23_snameykey" & _
                   ",j23_year='" & m23_year_w & "'" & _
                   ",j23_pymd='" & m23_pymd_w & "'" & _
                   ",j23_rpage=" & m23_rpage.ToString & _
                   " WHERE j23_code=" & m23_j23_code.ToString
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            ConvAddStrParam(SqlCmdW, "@j23_nname3key", CnvSrchKeyL(m23_nname3, 90))
            ConvAddStrParam(SqlCmdW, "@j23_nnamey3key", CnvSrchKeyL(m23_nnamey3, 90))
            ConvAddStrParam(SqlCmdW, "@j23_onameykey", CnvSrchKeyL(m23_onamey, 190))
            ConvAddStrParam(SqlCmdW, "@j23_pnamekey", CnvSrchKeyL(m23_pname, 90))
            ConvAddStrParam(SqlCmdW, "@j23_pnameykey", CnvSrchKeyL(m23_pnamey, 90))
            ConvAddStrParam(SqlCmdW, "@j23_snamekey", CnvSrchKeyL(m23_sname, 90))
            ConvAddStrParam(SqlCmdW, "@j23_snameykey", CnvSrchKeyL(m23_snamey, 90))
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()

        End While
        ' Reached both after the last row and after an early exit on ProgPnl_Break, so the reader
        ' and its command are released in both cases.
        SqlDr.Close()
        SqlCmdR.Dispose()

        ' False means the loop was stopped part way. Rows written before that point stay in the
        ' j23 tables.
        Return Conv_Flag

    End Function

    '図書資料資料担当者役務
    Private Function ConvGo_m24(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' Reads every m24_bookwriter row from SqlConR and inserts it into m24_bookwriter on
        ' SqlConW, replacing the source key m24_code with the j23_code found through
        ' j23_ksno_code. The m36 code is kept only when it exists in the write side's
        ' m36_writerdiv, and 0 is stored otherwise.
        Dim SqlCmdR As SqlCommand
        Dim SqlCmdW As SqlCommand
        Dim SqlDr As SqlDataReader
        Dim SqlDrW As SqlDataReader

        Dim m24_j23_code As Integer
        Dim m24_code As String
        Dim m24_line As Integer
        Dim m24_m25_name As String
        Dim m24_m25_namey As String
        Dim m24_m25_namekey As String
        Dim m24_m25_nameykey As String
        Dim m24_m36_code As Integer
        Dim m24_instime As DateTime
        Dim m24_updtime As DateTime

        ' Holds the m36_code values of the write side's m36_writerdiv so each row can be checked
        ' without a query. It is resized once the count is known.
        Dim w58_m36_code(0) As Integer
        Dim w58_Wcnt As Integer
        Dim w As Integer

        Dim sSQL As String
        Dim wSQLCmd As String
        Dim WW_Line_Su As Integer
        Dim WW_Read_Su As Integer
        Dim Conv_Flag As Boolean = True
        Dim B_Flag As Boolean   'マスターの存在フラグ

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The count comes from SqlConW, so the check is against the target's m36_writerdiv, not
        ' the source's.
        w58_Wcnt = 0
        sSQL = "SELECT COUNT(m36_code) FROM m36_writerdiv"
        SqlCmdW = New SqlCommand(sSQL, SqlConW)
        SqlDrW = SqlCmdW.ExecuteReader
        If SqlDrW.Read = True Then w58_Wcnt = SqlDrW.GetSqlInt32(0).Value
        SqlDrW.Close()
        SqlCmdW.Dispose()
        If w58_Wcnt > 0 Then
            ' ReDim(n) gives indices 0 to n, one more than needed, so w58_Wcnt is then lowered to
            ' the last index filled. With 3 rows, the array has indices 0 to 3, w58_Wcnt becomes
            ' 2, rows go to indices 0, 1 and 2, and the search loop covers 0 to 2.
            ReDim w58_m36_code(w58_Wcnt)
            w58_Wcnt = w58_Wcnt - 1
            w = 0
            sSQL = "SELECT m36_code FROM m36_writerdiv"
            SqlCmdW = New SqlCommand(sSQL, SqlConW)
            SqlDrW = SqlCmdW.ExecuteReader
            Do While SqlDrW.Read
                w58_m36_code(w) = SqlDrW.GetSqlInt16(0).Value
                w = w + 1
                ' Keeps w inside the range the search loop reads. If more rows arrive than were
                ' counted, each extra one overwrites the last slot instead of going past it.
                If w > w58_Wcnt Then w = w58_Wcnt
            Loop
            SqlDrW.Close()
            SqlCmdW.Dispose()

            '資料担当者読込み&書込み
            sSQL = "SELECT COUNT(*) FROM m24_bookwriter"
            ' The source row count is used only for the progress denominator.
            SqlCmdR = New SqlCommand(sSQL, SqlConR)
            SqlDr = SqlCmdR.ExecuteReader
            SqlDr.Read()
            WW_Line_Su = SqlDr.GetSqlInt32(0).Value
            SqlDr.Close()
            SqlCmdR.Dispose()

            ' Only the two name columns are wrapped in ISNULL. m24_code, m24_line, m24_m36_code
            ' and both timestamps must be non-null, or .Value throws. The ordinals here match the
            ' Get calls below.
            sSQL = "SELECT " & _
               "m24_code," & _
               "m24_line," & _
               "ISNULL(m24_m25_name,'')," & _
               "ISNULL(m24_m25_namey,'')," & _
               "m24_m36_code," & _
               "m24_instime," & _
               "m24_updtime" & _
               " FROM m24_bookwriter ORDER BY m24_instime"
            SqlCmdR = New SqlCommand(sSQL, SqlConR)
            SqlDr = SqlCmdR.ExecuteReader
            While SqlDr.Read()
                WW_Read_Su = WW_Read_Su + 1
                If WW_Read_Su Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = WW_Read_Su.ToString & "/" & WW_Line_Su.ToString
                    Application.DoEvents()
                    If ProgPnl_Break = True Then
                        Conv_Flag = False
                        Exit While
                    End If
                End If

                m24_code = SqlDr.GetSqlString(0).Value
                ' m24_line and m24_m36_code are read as smallint values. Any other column type
                ' raises InvalidCastException.
                m24_line = SqlDr.GetSqlInt16(1).Value
                m24_m25_name = StrToZenkakuL(SqlDr.GetSqlString(2).Value, 190)
                m24_m25_namey = StrToZenkakuL(SqlDr.GetSqlString(3).Value, 190)
                m24_m36_code = SqlDr.GetSqlInt16(4).Value
                m24_instime = SqlDr.GetSqlDateTime(5).Value
                m24_updtime = SqlDr.GetSqlDateTime(6).Value

                '資料担当者マスターチェック
                B_Flag = False
                ' A linear search of the cached codes. B_Flag ends True only when m24_m36_code is
                ' among them.
                For w = 0 To w58_Wcnt
                    If w58_m36_code(w) = m24_m36_code Then
                        B_Flag = True
                        Exit For
                    End If
                Next


                '書誌番号読込み
                wSQLCmd = "SELECT ISNULL(j23_code,0) FROM j23_book1 WHERE j23_ksno_code=@j23_ksno_code"
                ' Looks up the j23_code that ConvGo_m23 reserved for this m24_code. If several
                ' j23_book1 rows share the code, whichever row the server returns first is used.
                ' If none matches, the result is 0.
                SqlCmdW = New SqlCommand(wSQLCmd, SqlConW)
                ConvAddStrParam(SqlCmdW, "@j23_ksno_code", m24_code)
                SqlDrW = SqlCmdW.ExecuteReader
                If SqlDrW.Read = True Then
                    m24_j23_code = SqlDrW.GetSqlInt32(0).Value
                Else
                    m24_j23_code = 0
                End If
                SqlDrW.Close()
                SqlCmdW.Dispose()

                '書誌存在時書込み 
                If m24_j23_code > 0 Then
                    ' Only reached when a j23_code was found, so rows that match no j23_book1 row
                    ' are not written. The search keys come from the StrToZenkakuL output with the
                    ' same 190 argument.
                    m24_m25_namekey = CnvSrchKeyL(m24_m25_name, 190)
                    m24_m25_nameykey = CnvSrchKeyL(m24_m25_namey, 190)
                    ' The two INSERT texts differ only in the m36 value: the read code when the
                    ' write side knows it, and a literal 0 otherwise.
                    If B_Flag = True Then
                        wSQLCmd = "INSERT INTO m24_bookwriter " & _
                        "(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey,m24_instime,m24_updtime) " & _
                        "VALUES (" & _
                        m24_j23_code.ToString & "," & _
                        m24_line.ToString & "," & _
                        "@m24_m25_name," & _
                        "@m24_m25_namey," & _
                        m24_m36_code.ToString & "," & _
                        "@m24_m25_namekey," & _
                        "@m24_m25_nameykey" & ",'" & _
                        m24_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                        m24_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
                    Else
                        wSQLCmd = "INSERT INTO m24_bookwriter " & _
                        "(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey,m24_instime,m24_updtime) " & _
                        "VALUES (" & _
                        m24_j23_code.ToString & "," & _
                        m24_line.ToString & "," & _
                        "@m24_m25_name," & _
                        "@m24_m25_namey," & _
                        "0" & "," & _
                        "@m24_m25_namekey," & _
                        "@m24_m25_nameykey" & ",'" & _
                        m24_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                        m24_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
                    End If
                    ' Any failure of this INSERT is caught and ignored, so that row is not written
                    ' and the loop moves on. Finally still disposes the command.
                    Try
                        SqlCmdW = New SqlCommand(wSQLCmd, SqlConW)
                        ConvAddStrParam(SqlCmdW, "@m24_m25_name", m24_m25_name)
                        ConvAddStrParam(SqlCmdW, "@m24_m25_namey", m24_m25_namey)
                        ConvAddStrParam(SqlCmdW, "@m24_m25_namekey", m24_m25_namekey)
                        ConvAddStrParam(SqlCmdW, "@m24_m25_nameykey", m24_m25_nameykey)
                        SqlCmdW.ExecuteNonQuery()
                    Catch ex As Exception
                    Finally
                        SqlCmdW.Dispose()
                    End Try
                End If
            End While
            ' Reached after the last row or after an early exit on ProgPnl_Break.
            SqlDr.Close()
            SqlCmdR.Dispose()
        Else
            '資料担当者が無いとスルーする
            Return False
        End If
        ' False when the loop was stopped by ProgPnl_Break, True otherwise. The
        ' empty-m36_writerdiv branch has already returned False without reading any m24_bookwriter
        ' row.
        Return Conv_Flag
    End Function

    '著者名
    Private Function ConvGo_m25(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' Copies m25_writer from SqlConR to SqlConW one row at a time, keeping a single write-side
        ' row for each converted name pair.
        Dim SqlCmdR As SqlCommand
        Dim SqlCmdW As SqlCommand
        Dim SqlDr As SqlDataReader

        Dim m25_name As String
        Dim m25_namey As String
        Dim m25_instime As DateTime
        Dim m25_updtime As DateTime

        Dim sSQL As String
        Dim wSQLCmd As String
        Dim WW_Line_Su As Integer
        Dim WW_Read_Su As Integer
        Dim Conv_Flag As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The total source row count is used only for the progress denominator.
        sSQL = "SELECT COUNT(*) FROM m25_writer"
        SqlCmdR = New SqlCommand(sSQL, SqlConR)
        SqlDr = SqlCmdR.ExecuteReader
        SqlDr.Read()
        WW_Line_Su = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCmdR.Dispose()

        ' Only the names are wrapped in ISNULL. Both timestamps must be non-null, or .Value throws
        ' below.
        sSQL = "SELECT " & _
           "ISNULL(m25_name,'')," & _
           "ISNULL(m25_namey,'')," & _
           "m25_instime," & _
           "m25_updtime" & _
           " FROM m25_writer ORDER BY m25_name"
        SqlCmdR = New SqlCommand(sSQL, SqlConR)
        SqlDr = SqlCmdR.ExecuteReader
        While SqlDr.Read()
            WW_Read_Su = WW_Read_Su + 1
            If WW_Read_Su Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = WW_Read_Su.ToString & "/" & WW_Line_Su.ToString
                Application.DoEvents()
                If ProgPnl_Break = True Then
                    Conv_Flag = False
                    Exit While
                End If
            End If

            ' The key pair for the delete below is formed from the StrToZenkakuL output, not from
            ' the raw source text.
            m25_name = StrToZenkakuL(SqlDr.GetSqlString(0).Value, 180)
            m25_namey = StrToZenkakuL(SqlDr.GetSqlString(1).Value, 180)
            m25_instime = SqlDr.GetSqlDateTime(2).Value
            m25_updtime = SqlDr.GetSqlDateTime(3).Value

            '前から同じものがあるなら前にある物を削除する
            wSQLCmd = "DELETE FROM m25_writer" & _
                   " WHERE m25_name=@m25_name" & _
                   " AND m25_namey=@m25_namey"
            ' Each pair ends up stored once, carrying the timestamps of the last source row read
            ' with it. Two source rows that differ but become equal after StrToZenkakuL also
            ' collapse into one row this way.
            SqlCmdW = New SqlCommand(wSQLCmd, SqlConW)
            ConvAddStrParam(SqlCmdW, "@m25_name", m25_name)
            ConvAddStrParam(SqlCmdW, "@m25_namey", m25_namey)
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()

            '著者名書き込み 
            wSQLCmd = "INSERT INTO m25_writer (" & _
            "m25_name,m25_namey," & _
            "m25_instime,m25_updtime" & _
            ") VALUES (" & _
            "@m25_name," & _
            "@m25_namey,'" & _
            m25_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
            m25_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            ' Timestamps are embedded in the same yyyy/MM/dd HH:mm:ss literal form as in the other
            ' conversions.
            SqlCmdW = New SqlCommand(wSQLCmd, SqlConW)
            ConvAddStrParam(SqlCmdW, "@m25_name", m25_name)
            ConvAddStrParam(SqlCmdW, "@m25_namey", m25_namey)
            SqlCmdW.ExecuteNonQuery()
            SqlCmdW.Dispose()
        End While
        SqlDr.Close()
        SqlCmdR.Dispose()

        ' False only when ProgPnl_Break ended the loop. Pairs written up to then stay on the write
        ' side.
        Return Conv_Flag
    End Function

End Class

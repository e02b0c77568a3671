' Shared helpers for a library lending counter. They load menu and library settings from SQL
' Server into public fields, and look up copies, loans and reservations to decide whether a copy
' may be lent and until when. They also show confirmation or notice popups whose answer becomes a
' Boolean, and write the loan, extension and reservation rows. GetBookData and GetBookLend leave
' their results in the shared ret_* variables, and the limit checks read the ret_media_* arrays,
' where index 0 holds the overall limits and indexes 1 to ret_media_count hold one entry per media
' code. Sys200_0X_Read_m18_authoperate_vaules has to run before any popup that passes an
' m18_counter field, because those fields stay 0 until then. BookLend writes the loan, releases
' holds on the copy, marks it lent and then evaluates the m19 prompts, and ReserveBookLend wraps
' it to also link the reservation.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Being a Module, every public field here exists once per process, so the counters and PopupImg
''' below are shared by every form that calls into it.
''' </summary>
Public Module Sys200_Lib
    Private Const d03_code_list_n_max As Integer = 5
    ''' <summary>
    ''' Shared image holder; most Disp functions below declare a local variable with this same name,
    ''' which hides this instance inside those functions, so only code that does not redeclare it
    ''' reads this one.
    ''' </summary>
    Public PopupImg As New Sys200_PopupImg

    ''' <summary>
    ''' Writes one error report. The folder is ErrorLog under the parent of the startup folder. Each
    ''' file is named E plus a timestamp down to hundredths of a second, so reports in different
    ''' hundredths get separate files. Two reports in the same hundredth end up in one file, because
    ''' the writer opens in append mode.
    ''' </summary>
    Public Sub ErrorLogWrite(ByVal msg As String, ByVal src As String, ByVal stk As String)
        'ログを書き込む関数
        'ログの内容はメッセージ、ソース、スタックトレースで、
        '実行フォルダの親フォルダのErrorLogフォルダの中にログを書き込む
        'ErrorLogフォルダが存在しない時は作成する
        'ログファイル名は日付と時刻をつけたファイル名にする

        Dim errLogPath As String = System.IO.Path.GetDirectoryName( _
                                    System.Windows.Forms.Application.StartupPath) _
                                    + "\ErrorLog"
        ' The folder is created only when missing; StreamWriter does not create directories and
        ' would throw for a path whose folder does not exist.
        If System.IO.Directory.Exists(errLogPath) = False Then
            System.IO.Directory.CreateDirectory(errLogPath)
        End If

        Dim errLogFName As String
        errLogFName = errLogPath + "\E" + _
                System.DateTime.Now.ToString("yyMMddHHmmssff") + ".log"

        ' Append mode True plus the Shift_JIS code page: the Japanese message and stack text is
        ' stored in that encoding, so the log has to be read with the same encoding.
        Dim sw As New System.IO.StreamWriter(errLogFName, True, _
                System.Text.Encoding.GetEncoding("Shift_Jis"))
        ' The header repeats the time with hundredths, matching the file name's precision. Then
        ' source and message follow on one line each, and the stack trace is written verbatim
        ' after its label.
        sw.WriteLine("Error log :" + _
                     System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.ff"))
        sw.WriteLine("Source    :" + src)
        sw.WriteLine("Message   :" + msg)
        sw.WriteLine("StackTrace:")
        sw.WriteLine(stk)

        'ファイルを閉じる
        sw.Close()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Operation settings for the current menu. All start at 0 and are filled only by
    ''' Sys200_0X_Read_m18_authoperate_vaules. The popups pass m18_counter12, 18, 19, 20 and 37 as
    ''' arguments and CheckLendCommend tests m18_counter11, so any call before the read sees zeros.
    ''' </summary>
    Public m18_counter03 As Integer = 0
    Public m18_counter04 As Integer = 0
    Public m18_counter05 As Integer = 0
    Public m18_counter11 As Integer = 0
    Public m18_counter12 As Integer = 0
    Public m18_counter14 As Integer = 0
    Public m18_counter15 As Integer = 0
    Public m18_counter16 As Integer = 0
    Public m18_counter17 As Integer = 0
    Public m18_counter18 As Integer = 0
    Public m18_counter19 As Integer = 0
    Public m18_counter20 As Integer = 0
    Public m18_counter22 As Integer = 0
    Public m18_counter23 As Integer = 0
    Public m18_counter24 As Integer = 0
    Public m18_counter25 As Integer = 0
    Public m18_counter26 As Integer = 0
    Public m18_counter37 As Integer = 0


    ''' <summary>
    ''' Refreshes every public m18 counter from the authorisation row selected by
    ''' SystemVarStruct.menu_m18_code, one column name per field. The connection is passed ByRef but
    ''' is only used, never replaced.
    ''' </summary>
    Public Sub Sys200_0X_Read_m18_authoperate_vaules(ByRef SQL_Con As SqlConnection)
        m18_counter03 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter03")
        m18_counter04 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter04")
        m18_counter05 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter05")
        m18_counter11 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter11")
        m18_counter12 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter12")
        m18_counter14 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter14")
        m18_counter15 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter15")
        m18_counter16 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter16")
        m18_counter17 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter17")
        m18_counter18 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter18")
        m18_counter19 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter19")
        m18_counter20 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter20")
        m18_counter22 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter22")
        m18_counter23 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter23")
        m18_counter24 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter24")
        m18_counter25 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter25")
        m18_counter26 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter26")
        m18_counter37 = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter37")
    End Sub

    ''' <summary>
    ''' Copies the three user flag columns of the library settings into SystemVarStruct, so later
    ''' readers of those fields see the values stored at the time of this call.
    ''' </summary>
    Public Sub Sys200_0X_Read_m13_library_vaules(ByRef SQL_Con As SqlConnection)
        SystemVarStruct.m13_userflg01 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
        SystemVarStruct.m13_userflg02 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg02")
        SystemVarStruct.m13_userflg03 = JboxV5R2_Lib.Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg03")
    End Sub

    ''' <summary>
    ''' Reads the calendar row whose code equals dy. Column 0, m10_closeflag, goes into OpenFlg and
    ''' column 1, m10_lendflag, into LendFlg. When no row matches, both ByRef outputs are left
    ''' untouched, so the caller must preset them to the values wanted for a day missing from the
    ''' calendar.
    ''' </summary>
    Public Sub GetLendableFlag(ByRef SQL_Con As SqlConnection, ByVal dy As String, ByRef LendFlg As Integer, ByRef OpenFlg As Integer)
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        ' Single quotes in dy are doubled so the value stays inside the quoted SQL literal; the
        ' same Replace pattern is used for every string key in this module.
        SQL_String = "SELECT m10_closeflag,m10_lendflag FROM m10_calendar WHERE m10_code='" + Replace(dy, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            OpenFlg = rdr.GetSqlInt16(0).Value
            LendFlg = rdr.GetSqlInt16(1).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
    End Sub
    ''' <summary>
    ''' Loads one valid copy into the shared ret_m30_* variables, then its title name and media code
    ''' into ret_m23_bname and ret_m23_m15_code. NewbookFlgMod runs first with a WHERE fragment
    ''' limited to this copy, so the new-book columns read below come after that call has run for
    ''' it.
    ''' </summary>
    Public Function GetBookData(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Boolean
        NewbookFlgMod(SQL_Con, " AND m30_code='" + Replace(m30_code, "'", "''") + "'")
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim rslt As Boolean = False
        Dim SQL_String As String

        ' The column order here fixes the ordinal indexes 0 to 12 used by the Get calls below;
        ' adding or reordering a column means renumbering them. Rows with m30_valid other than 0
        ' are treated as absent.
        SQL_String = "SELECT m30_j23_ksno_code,m30_j23_code,m30_stopflg,m30_ownflg,m30_unknownflg,m30_lossflg,m30_m22_code,m30_remove,m30_repairflg," +
                     "m30_exhibitionflg,m30_checkflg,m30_newbookday,m30_newbook " +
                     "FROM m30_collection WHERE m30_code ='" + Replace(m30_code, "'", "''") + "' AND m30_valid=0"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            ' Only the first column is tested for NULL. Every other column is read through .Value,
            ' which throws on a NULL SqlTypes value, so those columns must be filled for every
            ' valid copy.
            If rdr.IsDBNull(0) Then ret_m30_j23_ksno_code = "" Else ret_m30_j23_ksno_code = rdr.GetSqlString(0).Value
            ret_m30_j23_code = rdr.GetSqlInt32(1).Value
            ret_m30_stopflg = rdr.GetSqlInt16(2).Value
            ret_m30_ownflg = rdr.GetSqlInt16(3).Value
            ret_m30_unknownflg = rdr.GetSqlInt16(4).Value
            ret_m30_lossflg = rdr.GetSqlInt16(5).Value
            ret_m30_m22_code = rdr.GetSqlString(6).Value
            ret_m30_remove = rdr.GetSqlInt16(7).Value
            ret_m30_repairflg = rdr.GetSqlInt16(8).Value
            ret_m30_exhibitionflg = rdr.GetSqlInt16(9).Value
            ret_m30_checkflg = rdr.GetSqlInt16(10).Value

            ret_m30_newbookday = rdr.GetSqlDateTime(11).Value
            ret_m30_newbookFlag = rdr.GetSqlInt16(12).Value
            rslt = True
        Else
        End If

        ' The reader is closed before the title queries because a SqlConnection without multiple
        ' active result sets accepts a new reader only after the previous one is closed.
        SqlLog.SQL_Con_rdrClose(rdr)

        ' Defaults are set before the lookups, even when the copy was not found. A missing copy or
        ' title therefore leaves an empty name and media code -1, not values from an earlier call.
        ret_m23_bname = ""
        ret_m23_m15_code = -1
        If rslt Then
            ' The title code is an Integer, so it is concatenated without quotes; the name and the
            ' media code come from two different book tables keyed by the same j23_code.
            SQL_String = "SELECT j23_bname FROM j23_book1 WHERE j23_code =" + ret_m30_j23_code.ToString
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            If SqlLog.SQL_Con_rdrRead(rdr) Then ret_m23_bname = rdr.GetSqlString(0).Value
            SqlLog.SQL_Con_rdrClose(rdr)

            SQL_String = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code =" + ret_m30_j23_code.ToString
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            If SqlLog.SQL_Con_rdrRead(rdr) Then ret_m23_m15_code = rdr.GetSqlInt16(0).Value
            SqlLog.SQL_Con_rdrClose(rdr)
        End If
        ' The result reflects only whether the m30 row was found; a copy whose title rows are
        ' missing still returns True with the defaults above.
        Return rslt

    End Function
    ''' <summary>
    ''' Finds the open loan of a copy: a valid d01 row whose d01_d02_code is 0 or below, meaning
    ''' d01_SetRet has not yet given it a d02 code. Only the first row read is used. On success, its
    ''' loan code, borrower, reservation link, media and extension count are left in the shared
    ''' ret_d01_* variables.
    ''' </summary>
    Public Function GetBookLend(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Boolean
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim rslt As Boolean = False
        Dim SQL_String As String

        SQL_String = "SELECT d01_code,d01_m22_code,d01_d03_code,d01_m15_code,d01_extension " +
                     "FROM d01_lend WHERE d01_valid=0 AND d01_m30_code ='" + Replace(m30_code, "'", "''") + "' AND d01_d02_code <= 0"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            ret_d01_code = rdr.GetSqlInt64(0).Value
            ret_d01_m22_code = rdr.GetSqlString(1).Value
            ret_d01_d03_code = rdr.GetSqlInt64(2).Value
            ret_d01_m15_code = rdr.GetSqlInt16(3).Value
            ret_d01_extension = rdr.GetSqlInt16(4).Value
            rslt = True
        Else
        End If

        SqlLog.SQL_Con_rdrClose(rdr)
        ' When no open loan exists, the ret_d01_* variables keep whatever an earlier call left in
        ' them, so callers should test this result before reading them.
        GetBookLend = rslt

    End Function

    ''' <summary>
    ''' Classifies the borrower's loans held in ret_d01_planday_list and ret_d01_delayday_list, over
    ''' the first ret_d01_code_list_n entries. It returns 2 if any delay day is before today,
    ''' otherwise 1 if any plan day is, otherwise 0. An empty list skips the loop and gives 0.
    ''' Example: a plan day of yesterday and a delay day of tomorrow give lim1 = 1, lim2 = 0 and
    ''' return 1.
    ''' </summary>
    Public Function CheckLendOutofLimit() As Integer
        Dim t As DateTime
        Dim lim1 As Integer
        Dim lim2 As Integer
        Dim i As Integer
        ' Today is midnight of the client's date and the comparisons are strict, so a plan or
        ' delay day equal to today's midnight does not count as passed.
        t = DateTime.Today
        lim1 = 0
        lim2 = 0
        For i = 0 To ret_d01_code_list_n - 1
            If ret_d01_planday_list(i) < t Then
                lim1 = lim1 + 1
            End If
            If ret_d01_delayday_list(i) < t Then
                lim2 = lim2 + 1
            End If
        Next
        If lim2 > 0 Then
            Return 2
        ElseIf lim1 > 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gives the same 0/1/2 classification as CheckLendOutofLimit, but for one copy's open loan,
    ''' computed on the server against getdate() instead of the client clock. Only the first
    ''' matching row is read, and a copy without an open loan yields 0.
    ''' </summary>
    Public Function CheckBookLendOutofLimit(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Integer
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim lim1 As Long
        Dim lim2 As Long

        Dim SQL_String As String

        ' Each column is the stored date minus the current server time, both converted to BIGINT
        ' in the same way, and the code only compares these differences with -1 below.
        SQL_String = "SELECT CONVERT(BIGINT,d01_planday,112)-CONVERT(BIGINT,getdate(),112),CONVERT(BIGINT,d01_delayday,112)-CONVERT(BIGINT,getdate(),112) " +
                     "From d01_lend " +
                    "WHERE d01_valid = 0 and d01_d02_code < 1 and d01_m30_code='" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            lim1 = rdr.GetSqlInt64(0).Value
            '定期はCONVERT(BIGINT,d01_planday,112)-CONVERT(BIGINT,getdate(),112)
            '延滞はCONVERT(BIGINT,d01_delayday,112)-CONVERT(BIGINT,getdate(),112)
            lim2 = rdr.GetSqlInt64(1).Value
        Else

            lim1 = 0
            lim2 = 0
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        ' The threshold is below -1, not below 0, so a difference of exactly -1 still counts as in
        ' time. Example: lim2 = -3 gives 2; lim2 = -1 with lim1 = -2 gives 1; both at -1 give 0.
        ' The delay column is tested first, so 2 takes precedence over 1.
        If lim2 < -1 Then
            Return 2
        ElseIf lim1 < -1 Then
            Return 1
        Else
            Return 0
        End If

    End Function

    '返却後の貸出可能数を返す
    Public Function CheckLedableBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        ' Counts copies of title j23_code that can be handed out now. A copy qualifies if it is
        ' valid, not stop, unknown or lost, has a negative m30_remove and m30_lendflg 0, has no
        ' open loan, and is not held for a reservation. COUNT without GROUP BY returns one row, so
        ' the result is the count itself, 0 when nothing qualifies.
        Dim ledable_number As Integer = 0
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim SQL_String As String

        '禁帯出、未知、紛失、除籍以外で貸し出されてない本の数
        SQL_String = "SELECT COUNT(m30_code) " +
                     "FROM m30_collection " +
                     "WHERE m30_valid=0" +
                     " AND m30_stopflg=0" +
                     " AND m30_unknownflg=0" +
                     " AND m30_lossflg=0" +
                     " AND m30_remove<0" +
                        " AND m30_lendflg=0" +
                     " AND m30_j23_code=" + j23_code.ToString() +
                     " AND m30_code NOT IN (SELECT d01_m30_code FROM d01_lend    WHERE d01_valid=0 AND d01_d02_code<=0 AND d01_j23_code=m30_j23_code)" +
                     " AND m30_code NOT IN (SELECT d03_m30_code FROM d03_reserve WHERE d03_j23_code=m30_j23_code AND d03_m30_code>'')"
        ' Both NOT IN subqueries are correlated on m30_j23_code. The reservation subquery keeps
        ' only rows whose d03_m30_code is greater than the empty string, which also drops NULLs. A
        ' NULL item code in d03_reserve therefore cannot turn NOT IN into an unknown test that
        ' would exclude every copy.
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            ledable_number = rdr.GetSqlInt32(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return ledable_number

    End Function

    '新着を除いた貸出可能数を返す
    Public Function CheckNotNewBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        ' Counts copies of the title that are valid, not stop, not lost, with a negative
        ' m30_remove and m30_newbook 0. NewbookFlgMod runs for the whole title first, so the
        ' m30_newbook values counted here come after it. Unlike CheckLedableBook, it does not look
        ' at the unknown flag, m30_lendflg, open loans or reservations.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader

        Dim SQL_String As String
        Dim notnewbooknum As Integer

        notnewbooknum = 0
        NewbookFlgMod(SQL_Con, " AND m30_j23_code=" + j23_code.ToString)

        SQL_String = "SELECT COUNT(m30_code) " +
                     "FROM m30_collection " +
                     "WHERE m30_valid=0" +
                     " AND m30_stopflg=0" +
                     " AND m30_lossflg=0" +
                     " AND m30_remove<0" +
                     " AND m30_newbook=0" +
                     " AND m30_j23_code=" + j23_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            notnewbooknum = rdr.GetSqlInt32(0).Value
        End If

        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return notnewbooknum

    End Function
    '禁帯出本の貸出可能数を返す
    Public Function CheckNotStopBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        ' Counts stop-flagged copies of the title that are otherwise available: not unknown, lost
        ' or removed, with both m30_lendflg and m30_lendingflg at 0. Copies on loan are excluded
        ' through m30_lendingflg rather than through a subquery on d01_lend as in
        ' CheckLedableBook.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim notstopbooknum As Integer
        Dim SQL_String As String

        notstopbooknum = 0
        SQL_String = "SELECT COUNT(m30_code) " +
                     "FROM m30_collection " +
                     "WHERE m30_valid=0" +
                     " AND m30_stopflg=1" +
                     " AND m30_unknownflg=0" +
                     " AND m30_lossflg=0" +
                     " AND m30_remove<0" +
                        " AND m30_lendflg=0" +
                     " AND m30_lendingflg=0" +
                     " AND m30_j23_code=" + j23_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            notstopbooknum = rdr.GetSqlInt32(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return notstopbooknum

    End Function

    '書誌管理ファイルよりメディアコードの取得
    Public Function get_m15_code_from_j23_book(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        ' Returns the title's media code from j23_book2, or 0 when the title has no row there.
        ' GetBookData uses -1 for the same lookup, so the two report a missing title differently.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim m15_code As Integer = 0
        Dim SQL_String As String

        SQL_String = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" + j23_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            m15_code = rdr.GetSqlInt16(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return m15_code

    End Function
    '蔵書m30_newbookの取得
    Public Function Get_m30_new(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Integer
        ' Returns m30_newbook of the copy, or 0 when no row matches. There is no m30_valid filter,
        ' so an invalid copy still reports its stored flag, and NewbookFlgMod is not run first,
        ' unlike in GetBookData.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim m30_new As Integer = 0
        Dim SQL_String As String

        SQL_String = "SELECT m30_newbook FROM m30_collection WHERE m30_code = '" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            m30_new = rdr.GetSqlInt16(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return m30_new

    End Function
    '蔵書m30_stopの取得
    Public Function Get_m30_stop(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Integer
        ' Returns m30_stopflg of the copy, or 0 when no row matches; like Get_m30_new, it reads
        ' the row whatever its m30_valid is.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim m30_stop As Integer = 0
        Dim SQL_String As String

        SQL_String = "SELECT m30_stopflg FROM m30_collection WHERE m30_code = '" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            m30_stop = rdr.GetSqlInt16(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        Return m30_stop

    End Function

    ''' <summary>
    ''' The loan end for media entry i: today plus the temporary days for stop items, the normalnew
    ''' days for new items and the normal days otherwise. The stop flag takes precedence over the
    ''' new flag.
    ''' </summary>
    Private Function MediaLimitDay(ByVal i As Integer, ByVal m30_new As Integer, ByVal m30_stop As Integer) As DateTime
        ' Index i must lie inside the ret_media_m17_* arrays; the callers here pass a matched
        ' position between 1 and ret_media_count. Example: temporary day 7 with stop flag 1 gives
        ' today plus 7 days at midnight, whatever the new flag is.
        If m30_stop > 0 Then
            Return DateTime.Today.Add(New TimeSpan(ret_media_m17_temporary_day(i), 0, 0, 0))
        ElseIf m30_new > 0 Then
            Return DateTime.Today.Add(New TimeSpan(ret_media_m17_normalnew_day(i), 0, 0, 0))
        End If
        Return DateTime.Today.Add(New TimeSpan(ret_media_m17_normal_day(i), 0, 0, 0))
    End Function

    '貸し出し本の種類によっては撥遣制限がかかります。
    '本の属性（新着,禁帯,書誌別）に合わせた制限を戻り値で返します。
    Public Function CheckLendMediaLimit(ByRef SQL_Con As SqlConnection, _
                                        ByVal m30_new As Integer, ByVal m30_stop As Integer, _
                                        ByVal m22_code As String, ByVal m15_code As Integer, _
                                        ByRef LimitDay1 As DateTime, ByRef LimitDay2 As DateTime) As Integer
        ' Decides whether borrower m22_code may take one more copy with the given flags and media.
        ' It returns 0 when allowed. The overall limits give 5 for stop items, 3 for new items and
        ' 1 for the total; the matched media's limits give 6, 4 and 2 for the same three. Each
        ' test uses >=, so a borrower already holding exactly a limit is refused, unlike in
        ' CheckLendMediaLimit3.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim NewStopNum As Integer = 0
        Dim StopNum As Integer = 0
        Dim BookNum As Integer = 0
        Dim i As Integer
        Dim uketsuke_simekiri As Integer = 0
        Dim SQL_String As String

        ' Both dates start at today, so a media code with no entry in ret_media_m15_code leaves
        ' them unchanged.
        LimitDay1 = DateTime.Today
        LimitDay2 = LimitDay1
        CheckLendMediaLimit = 0

        '媒体別で最大になる日付を取得する

        'DB
        For i = 1 To ret_media_count
            If ret_media_m15_code(i) = m15_code Then
                LimitDay1 = MediaLimitDay(i, m30_new, m30_stop)
                'DB
                SQL_String = "SELECT m13_delayday FROM m13_library"
                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

                ' With no m13_library row the delay is 0, so LimitDay2 equals LimitDay1.
                If SqlLog.SQL_Con_rdrRead(rdr) Then
                    uketsuke_simekiri = rdr.GetSqlInt16(0).Value
                Else
                    uketsuke_simekiri = 0
                End If

                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                LimitDay2 = LimitDay1.Add(New TimeSpan(uketsuke_simekiri, 0, 0, 0))
            End If
        Next

        '禁帯出制限
        If m30_stop > 0 Then

            ' Counts the borrower's open loans of stop items across all media; this runs only when
            ' the copy being lent is itself a stop item.
            SQL_String = "SELECT count(d01_code) " +
            "FROM d01_lend " +
            "WHERE d01_valid=0 " +
            "AND d01_d02_code <= 0 " +
            "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
            "AND d01_m30_stopflg=1"

            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

            ' The read's result is not needed here, because COUNT without GROUP BY always yields
            ' one row.
            SqlLog.SQL_Con_rdrRead(rdr)

            StopNum = rdr.GetSqlInt32(0).Value

            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()

            ' Example: temporary_max(0) = 2 with two stop items already out gives code 5 here and
            ' ends the check.
            If StopNum >= ret_media_m17_temporary_max(0) Then
                CheckLendMediaLimit = 5
                Exit Function
            End If
        End If

        '新着制限
        If m30_new > 0 Then

            SQL_String = "SELECT count(d01_code) " +
            "FROM d01_lend " +
            "WHERE d01_valid=0 " +
            "AND d01_d02_code <= 0 " +
            "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
            "AND d01_newbook=1"

            ' Same overall count for loans recorded with d01_newbook = 1, checked only for a new
            ' copy, against normalnew_max(0).
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

            SqlLog.SQL_Con_rdrRead(rdr)

            NewStopNum = rdr.GetSqlInt32(0).Value

            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()

            If NewStopNum >= ret_media_m17_normalnew_max(0) Then
                CheckLendMediaLimit = 3
                Exit Function
            End If
        End If

        '禁帯と新着以外の貸し出しの新着以外の制限
        SQL_String = "SELECT count(d01_code) " +
            "FROM d01_lend " +
            "WHERE d01_valid=0 " +
            "AND d01_d02_code <= 0 " +
            "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "'"

        ' Counts every open loan of the borrower, with no stop or new filter, against
        ' normal_max(0). A stop or new copy that passed its own limit can still be refused here
        ' with code 1.
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

        SqlLog.SQL_Con_rdrRead(rdr)

        BookNum = rdr.GetSqlInt32(0).Value

        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()

        If BookNum >= ret_media_m17_normal_max(0) Then
            CheckLendMediaLimit = 1
            Exit Function

        End If

        ' Holds the array position of the matched media entry, so the per-media limits below read
        ' the same index as the counts.
        Dim mccount As Integer '媒体メニュー

        'DB
        For i = 1 To ret_media_count
            ' The three per-media counts repeat the overall ones with d01_m15_code added to the
            ' filter, and the checks after them use the matched entry's limits.
            If ret_media_m15_code(i) = m15_code Then

                mccount = i

                'if標準、禁帯出
                SQL_String = "SELECT count(d01_code) " +
                     "FROM d01_lend " +
                     "WHERE d01_valid=0 " +
                     "AND d01_d02_code <= 0 " +
                     "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                     " AND d01_m15_code=" + m15_code.ToString +
                     " AND d01_m30_stopflg=1"

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                StopNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                'if標準、新着
                SQL_String = "SELECT count(d01_code) " +
                     "FROM d01_lend " +
                     "WHERE d01_valid=0 " +
                     "AND d01_d02_code <= 0 " +
                     "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                     " AND d01_m15_code=" + m15_code.ToString +
                     " AND d01_newbook=1"

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                NewStopNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                'if標準
                SQL_String = "SELECT count(d01_code) " +
                     "FROM d01_lend " +
                     "WHERE d01_valid=0 " +
                     "AND d01_d02_code <= 0 " +
                     "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                     " AND d01_m15_code=" + m15_code.ToString

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                BookNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                ' The per-media stop and new checks require the flags to equal 1, while the
                ' overall checks above accept any value above 0. If no entry matches the media
                ' code, the loop runs no check and the function returns the 0 set at the start.
                If m30_stop = 1 And StopNum >= ret_media_m17_temporary_max(mccount) Then
                    CheckLendMediaLimit = 6
                    Exit Function
                End If
                If m30_new = 1 And NewStopNum >= ret_media_m17_normalnew_max(mccount) Then
                    CheckLendMediaLimit = 4
                    Exit Function
                End If

                If BookNum >= ret_media_m17_normal_max(mccount) Then
                    CheckLendMediaLimit = 2
                    Exit Function
                End If

            End If
        Next

    End Function
    ''' <summary>
    ''' Variant of CheckLendMediaLimit with the same return codes. It also reports the count found
    ''' in BookN1 and the limit it was compared with in BookN2. Its tests use strict &gt;, so
    ''' reaching a limit exactly is still allowed. BookN1 and BookN2 are written only when a limit
    ''' is hit; otherwise they keep the caller's values.
    ''' </summary>
    Public Function CheckLendMediaLimit3(ByRef SQL_Con As SqlConnection, _
                                    ByVal m30_new As Integer, _
                                    ByVal m30_stop As Integer, _
                                    ByVal m22_code As String, _
                                    ByVal m15_code As Integer, _
                                    ByRef LimitDay1 As DateTime, _
                                    ByRef LimitDay2 As DateTime, _
                                    ByRef BookN1 As Integer, _
                                    ByRef BookN2 As Integer) As Integer
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim uketsuke_simekiri As Integer = 0
        Dim SQL_String As String

        '貸し出し本の種類によっては撥遣制限がかかります。
        '本の属性（新着,禁帯,書誌別）に合わせた制限を戻り値で返します。

        Dim NewStopNum As Integer = 0
        Dim StopNum As Integer = 0
        Dim BookNum As Integer = 0
        Dim i As Integer

        LimitDay1 = DateTime.Today
        LimitDay2 = LimitDay1
        CheckLendMediaLimit3 = 0

        '媒体別で最大になる日付を取得する
        LimitDay1 = DateTime.Today.Add(New TimeSpan(ret_media_m17_normal_day(0), 0, 0, 0))
        For i = 1 To ret_media_count
            If ret_media_m15_code(i) = m15_code Then LimitDay1 = MediaLimitDay(i, m30_new, m30_stop)
        Next
        '期限日の取得
        SQL_String = "SELECT m13_delayday FROM m13_library"

        ' The delay setting is read once, outside the loop, and always applied, so LimitDay2 is
        ' LimitDay1 plus m13_delayday days even for an unmatched media code.
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

        If SqlLog.SQL_Con_rdrRead(rdr) Then
            uketsuke_simekiri = rdr.GetSqlInt16(0).Value
        Else
            uketsuke_simekiri = 0
        End If

        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        LimitDay2 = LimitDay1.Add(New TimeSpan(uketsuke_simekiri, 0, 0, 0))

        '禁帯出制限
        If m30_stop > 0 Then
            SQL_String = "SELECT count(d01_code) " +
                         "FROM d01_lend " +
                         "WHERE d01_valid=0 " +
                         "AND d01_d02_code <= 0 " +
                         "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                         "AND d01_m30_stopflg=1"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            SqlLog.SQL_Con_rdrRead(rdr)
            StopNum = rdr.GetSqlInt32(0).Value
            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()
            ' Example: temporary_max(0) = 2 and StopNum = 2 passes; StopNum = 3 returns 5 with
            ' BookN1 = 3 and BookN2 = 2.
            If StopNum > ret_media_m17_temporary_max(0) Then
                CheckLendMediaLimit3 = 5
                BookN1 = StopNum
                BookN2 = ret_media_m17_temporary_max(0)
                Exit Function
            End If
        End If

        '新着制限
        If m30_new > 0 Then
            SQL_String = "SELECT count(d01_code) " +
                         "FROM d01_lend " +
                         "WHERE d01_valid=0 " +
                         "AND d01_d02_code <= 0 " +
                         "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                         "AND d01_newbook=1"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            SqlLog.SQL_Con_rdrRead(rdr)
            NewStopNum = rdr.GetSqlInt32(0).Value
            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()
            If NewStopNum > ret_media_m17_normalnew_max(0) Then
                CheckLendMediaLimit3 = 3
                BookN1 = NewStopNum
                BookN2 = ret_media_m17_normalnew_max(0)
                Exit Function
            End If
        End If

        '禁帯と新着以外の貸し出しの新着以外の制限
        SQL_String = "SELECT count(d01_code) " +
                     "FROM d01_lend " +
                     "WHERE d01_valid=0 " +
                     "AND d01_d02_code <= 0 " +
                     "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        SqlLog.SQL_Con_rdrRead(rdr)
        BookNum = rdr.GetSqlInt32(0).Value
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        ' Counts all open loans of the borrower. With normal_max(0) = 10, ten loans pass and
        ' eleven return 1 with BookN1 = 11 and BookN2 = 10.
        If BookNum > ret_media_m17_normal_max(0) Then
            CheckLendMediaLimit3 = 1
            BookN1 = BookNum
            BookN2 = ret_media_m17_normal_max(0)
            Exit Function
        End If

        Dim mccount As Integer '媒体メニュー


        ' Same per-media pass as in CheckLendMediaLimit, except for the strict comparisons and the
        ' BookN1/BookN2 report; the stop and new checks again require the flags to be exactly 1.
        For i = 1 To ret_media_count
            If ret_media_m15_code(i) = m15_code Then

                mccount = i

                'if標準、禁帯出
                SQL_String = "SELECT count(d01_code) " +
                             "FROM d01_lend " +
                             "WHERE d01_valid=0 " +
                             "AND d01_d02_code <= 0 " +
                             "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                             " AND d01_m15_code=" + m15_code.ToString +
                             " AND d01_m30_stopflg=1"
                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                StopNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                'if標準、新着
                SQL_String = "SELECT count(d01_code) " +
                             "FROM d01_lend " +
                             "WHERE d01_valid=0 " +
                             "AND d01_d02_code <= 0 " +
                             "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                             " AND d01_m15_code=" + m15_code.ToString +
                             " AND d01_newbook=1"
                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                NewStopNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                'if標準
                SQL_String = "SELECT count(d01_code) " +
                             "FROM d01_lend " +
                             "WHERE d01_valid=0 " +
                             "AND d01_d02_code <= 0 " +
                             "AND d01_m22_code ='" + Replace(m22_code, "'", "''") + "' " +
                             " AND d01_m15_code=" + m15_code.ToString
                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                SqlLog.SQL_Con_rdrRead(rdr)
                BookNum = rdr.GetSqlInt32(0).Value
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                If m30_stop = 1 And StopNum > ret_media_m17_temporary_max(mccount) Then
                    CheckLendMediaLimit3 = 6
                    BookN1 = StopNum
                    BookN2 = ret_media_m17_temporary_max(mccount)
                    Exit Function
                End If
                If m30_new = 1 And NewStopNum > ret_media_m17_normalnew_max(mccount) Then
                    CheckLendMediaLimit3 = 4
                    BookN1 = NewStopNum
                    BookN2 = ret_media_m17_normalnew_max(mccount)
                    Exit Function
                End If
                If BookNum > ret_media_m17_normal_max(mccount) Then
                    CheckLendMediaLimit3 = 2
                    BookN1 = BookNum
                    BookN2 = ret_media_m17_normal_max(mccount)
                    Exit Function
                End If
            End If
        Next

    End Function

    '貸し出し延長が可能かチェック
    'd01_extension :　現在の延長回数  m15_code : 蔵書のメディアコード
    Public Function CheckLendContN(ByVal d01_extension As Integer, ByVal m15_code As Integer) As Boolean
        ' Returns True when the current extension count is below the normal_ext of the first entry
        ' whose media code matches. Only the normal extension limit is consulted, whatever the
        ' copy's new or stop flag, whereas BookExtend picks among the normal, normalnew and
        ' temporary limits. Example: normal_ext 2 gives True for extension 1 and False for 2. An
        ' unmatched code gives False.
        Dim mc As Integer
        Dim mccount As Integer '媒体メニュー

        'DB
        For mc = 1 To ret_media_count
            If ret_media_m15_code(mc) = m15_code Then
                mccount = mc
                'if延長確認
                If ret_media_m17_normal_ext(mccount) > d01_extension Then
                    CheckLendContN = True
                Else
                    CheckLendContN = False
                End If
                Exit Function
            End If
        Next
        '該当するメディアがない場合、延長は出来ません。
        CheckLendContN = False
    End Function

#Region "貸し出しに関するメッセージ"
    '非貸出対象(展示本)について表示
    Public Function DispCheckLendExhibition() As Boolean
        ' Popup for an exhibition copy, driven by LoginUserFlag.Counter(26). With 3, the message
        ' asks whether to lend and i is 1; with 4, it says lending is impossible and i is 2; other
        ' values keep the plain message with i = 2. Below 3, the result is True regardless of the
        ' popup; from 3 up, it is True only when the popup leaves 1 in its Tag.
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' The two-element array is immediately replaced by Nothing, so the popup receives no extra
        ' images.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は展示本です" + Chr(13) + Chr(10) + _
                            "本の状態を修正してください"
        If LoginUserFlag.Counter(26) = 3 Then
            i = 1
            msg = "この本は展示本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(26) = 4 Then
            i = 2
            msg = "この本は展示本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(26), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        ' Tag is an Object; with Option Strict Off it is converted to Integer implicitly, and a
        ' Tag of Nothing becomes 0, which counts as not confirmed.
        w_1 = Popup2.Tag

        ' The Tag value is copied before Dispose, so the answer survives releasing the popup.
        Popup2.Dispose()

        If LoginUserFlag.Counter(26) < 3 Then
            Return True
        Else
            If w_1 = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    '非貸出対象(修理中)について表示
    Public Function DispCheckLendRepair() As Boolean
        ' Same pattern as DispCheckLendExhibition for a copy under repair, with
        ' LoginUserFlag.Counter(25) choosing the message, the i value and the decision.
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は修理中本です" + Chr(13) + Chr(10) + _
                                "本の状態を修正してください"
        If LoginUserFlag.Counter(25) = 3 Then
            i = 1
            msg = "この本は修理中本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(25) = 4 Then
            i = 2
            msg = "この本は修理中本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(25), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        If LoginUserFlag.Counter(25) < 3 Then
            Return True
        Else
            If w_1 = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    '非貸出対象(不明本)について表示
    Public Function DispCheckLendUnknown() As Boolean
        ' Same pattern for a copy flagged as unknown, driven by LoginUserFlag.Counter(22).
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は不明本です" + Chr(13) + Chr(10) + _
                            "本の状態を修正してください"
        If LoginUserFlag.Counter(22) = 3 Then
            i = 1
            msg = "この本は不明本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出を行いますか？"

        End If
        If LoginUserFlag.Counter(22) = 4 Then
            i = 2
            msg = "この本は不明本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(22), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        If LoginUserFlag.Counter(22) < 3 Then
            Return True
        Else
            If w_1 = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    '非貸出対象(紛失本)について表示
    Public Function DispCheckLendLoss() As Boolean
        ' Same pattern for a lost copy, driven by LoginUserFlag.Counter(23).
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は紛失本です" + Chr(13) + Chr(10) + _
                            "本の状態を修正してください"

        If LoginUserFlag.Counter(23) = 3 Then
            i = 1
            msg = "この本は紛失本です" + Chr(13) + Chr(10) + _
                "本の状態を修正してください" + Chr(13) + Chr(10) + _
                "貸出を行いますか？"
        End If

        If LoginUserFlag.Counter(23) = 4 Then
            i = 2
            msg = "この本は紛失本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(23), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        If LoginUserFlag.Counter(23) < 3 Then
            Return True
        Else
            If w_1 = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    '非貸出対象(除籍本)について表示
    Public Function DispCheckLendRemove() As Boolean
        ' Same pattern for a removed copy, driven by LoginUserFlag.Counter(24).
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は除籍本です" + Chr(13) + Chr(10) + _
                            "本の状態を修正してください"
        If LoginUserFlag.Counter(24) = 3 Then
            i = 1
            msg = "この本は除籍本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(24) = 4 Then
            i = 2
            msg = "この本は除籍本です" + Chr(13) + Chr(10) + _
                 "本の状態を修正してください" + Chr(13) + Chr(10) + _
                 "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(24), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        If LoginUserFlag.Counter(24) < 3 Then
            Return True
        Else
            If w_1 = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    '『禁帯出』チェックによる非貸出対象について表示
    Public Function DispCheckLendStopflg() As Boolean
        ' Stop-item popup driven by LoginUserFlag.Counter(17). Unlike the other status popups, a
        ' value of 3 or more needs both Tag = 1 and i = 1. Since i is 1 only for the value 3, a
        ' value of 4 or above returns False whatever the popup answers.
        Dim i As Integer = 2
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "この本は禁帯出本です" & Chr(13) & Chr(10) & "貸出できません"
        If LoginUserFlag.Counter(17) = 3 Then
            i = 1
            msg = "この本は禁帯出本です" & Chr(13) & Chr(10) & "貸出を行いますか？"
        End If

        If LoginUserFlag.Counter(17) = 4 Then
            i = 2
            msg = "この本は禁帯出本です" & Chr(13) & Chr(10) & "貸出できません"
        End If

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(LoginUserFlag.Counter(17), i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        If LoginUserFlag.Counter(17) < 3 Then
            Return True
        Else
            If w_1 = 1 And i = 1 Then
                Return True
            Else
                Return False
            End If
        End If

        '戻り値 False:「中止」（中断）、True:「はい」（継続）
    End Function
    ''' <summary>
    ''' Shows the stop-item refusal with mode 4 and i = 2 regardless of any setting, and returns
    ''' False whatever the popup leaves in Tag.
    ''' </summary>
    Public Function DispLendStopflg() As Boolean

        Dim msg As String

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        Dim i As Integer = 2

        msg = "この本は禁帯出本です" + Chr(13) + Chr(10) + "貸出できません"
        i = 2

        msg = "この本は禁帯出本です" + Chr(13) + Chr(10) + "貸出できません"

        '3.画面表示（汎用子画面）----子画面（POPUP）の表示
        Dim Popup2 As New Sys200_Popup2(4, i, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        Dim w_1 As Integer = 0
        w_1 = Popup2.Tag

        Popup2.Dispose()

        Return False

    End Function
    '非貸出対象(12．延滞よる)について表示
    Public Function DispCheckLendOutofLimit(ByVal MessageMode As Integer, _
                            ByVal lc As Integer, _
                            ByRef d_MediaLendBase As Label, _
                            ByRef d_MediaLend As Label) As Boolean
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Updates the remaining-count labels and, for overdue modes, shows a notice. MessageMode 0
        ' only fills the labels and returns True when lc > 0. Mode 1 and mode 2 consult
        ' LoginUserFlag.Counter(38) and Counter(40): 0 refuses and returns False, any other value
        ' warns, shows lc and returns True. Any other mode leaves the count hidden and returns
        ' False.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""

        Dim Popup2 As Sys200_Popup2

        ' The count label is hidden first, so only the branches that set Visible again show the
        ' number.
        d_MediaLend.Visible = False
        Select Case MessageMode
            Case 0
                '貸出がある場合
                If lc > 0 Then
                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    ' The font shrinks as the number grows: lc = 5 gets 24 points, lc = 150 gets
                    ' 22 and lc = 1200 gets 20, so larger counts still fit the label.
                    If lc < 100 Then
                        d_MediaLend.Font = New System.Drawing.Font("MS UI Gothic", 24, _
                                            System.Drawing.FontStyle.Regular, _
                                            System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    ElseIf lc < 1000 Then
                        d_MediaLend.Font = New System.Drawing.Font("MS UI Gothic", 22, _
                                            System.Drawing.FontStyle.Regular, _
                                            System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    Else
                        d_MediaLend.Font = New System.Drawing.Font("MS UI Gothic", 20, _
                                            System.Drawing.FontStyle.Regular, _
                                            System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    End If
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    Return True
                Else
                    ' With lc of 0 or below, the label says no more books can be borrowed and the
                    ' code falls through to return False.
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                End If
            Case 1
                '一般延滞がある場合
                If LoginUserFlag.Counter(38) = 0 Then
                    '貸出しない
                    msg = "延滞があるため貸出できません。" & vbCrLf & _
                    "貸出を中止します。"
                    ' The refusing popup gets only the Yes image, and its result is not read.
                    ' Counter(39) is its first argument here, while the long-overdue refusal below
                    ' passes Counter(16) and the long-overdue warning passes Counter(39).
                    Popup2 = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, Nothing, W_Image)
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                    Popup2.Dispose()
                Else
                    '貸出をする
                    msg = "延滞があります、返却・延長をして下さい。" & vbCrLf & _
                    "貸出をします"
                    Popup2 = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, Nothing, W_Image)
                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    ' In the continuing branches lc is shown as is, even when it is 0, and the
                    ' font sizing of mode 0 is not applied.
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    Popup2.Dispose()
                    Return True
                End If
            Case 2
                '長期延滞がある場合
                If LoginUserFlag.Counter(40) = 0 Then
                    '貸出しない
                    msg = "長期延滞があるため貸出できません。" & vbCrLf & _
                    "貸出を中止します。"
                    Popup2 = New Sys200_Popup2(LoginUserFlag.Counter(16), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, Nothing, W_Image)
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                    Popup2.Dispose()
                Else
                    '貸出をする
                    msg = "長期延滞があります、返却をして下さい。" & vbCrLf & _
                    "貸出をします"
                    Popup2 = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, Nothing, W_Image)
                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    Popup2.Dispose()
                    Return True
                End If
        End Select
        Return False

    End Function

    '非貸出対象（貸し出し中）について表示
    Public Function DispLend_LenddingBook(ByVal Self As Boolean) As Boolean
        ' Asks about a copy already on loan. For another borrower's loan (Self False), the popup
        ' offers only Yes and uses m18_counter19; for the caller's own loan, it asks about
        ' extending with Yes and No and uses m18_counter18. Both read the module fields rather
        ' than LoginUserFlag, and the answer comes from ResV instead of Tag; ResV = 1 returns
        ' True.
        Dim msg As String

        '1.ポップアップ初期化（汎用子画面）
        Dim i As Integer = 1
        Dim Popup2 As Sys200_Popup2 = Nothing
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing
        msg = ""
        Dim rv As Integer = 0
        '2.メッセージの設定（汎用子画面）----初期化
        If Self = False Then

            msg = "他者貸し出し中の本のため、返却処理を行ったのちに、貸出をしますか。"
            Popup2 = New Sys200_Popup2(m18_counter19, i, m18_counter12, PopupImg.Book01.Image, msg, PopupImg.Hai.Image, Nothing, W_Image)

        ElseIf Self = True Then

            msg = "貸し出し期間を延長しますか。"
            Popup2 = New Sys200_Popup2(m18_counter18, i, m18_counter12, PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)
        End If
        ' Self is a Boolean, so one of the two branches above always runs and Popup2 is never left
        ' Nothing here.
        rv = Popup2.ResV
        Popup2.Dispose()

        If Self = False Then
            If rv = 1 Then
                Return True
            End If
        ElseIf Self = True Then
            If rv = 1 Then
                Return True
            End If
        End If

        Return False
    End Function

    '非貸出対象（他の人が優先的に予約している）について表示
    Public Function DispLendCheckForOtherUser1() As Boolean
        ' Message for a copy reserved by someone else; the decision is made by
        ' DispLendCheckForOtherUser.
        Return DispLendCheckForOtherUser("他の人が予約しているため貸出できません。貸出を中止しますか？")
    End Function
    '非貸出対象（他の人が優先的に予約している）について表示
    Public Function DispLendCheckForOtherUser2() As Boolean
        ' Message for a higher-priority reservation, sharing DispLendCheckForOtherUser with the
        ' wrapper above.
        Return DispLendCheckForOtherUser("優先度の高い予約者がいるため貸出できません。貸出を中止しますか？")
    End Function
    ''' <summary>
    ''' Shows msg with Yes and No, passing the module field m18_counter20 as the mode, but decides
    ''' with LoginUserFlag.Counter(20). Below 3, the result is True whatever the answer; otherwise
    ''' it is True only when the popup leaves 1 in Tag.
    ''' </summary>
    Public Function DispLendCheckForOtherUser(ByVal msg As String) As Boolean
        Dim i As Integer = 1

        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim Popup2 As Sys200_Popup2
        Dim w_1 As Integer = 0
        Popup2 = New Sys200_Popup2(m18_counter20, i, m18_counter12, PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        'ここに子画面で「はい」を選択した場合の処理を記入（システム的に必須となる処理）
        w_1 = Popup2.Tag

        Popup2.Dispose()
        ' True is assigned before the early exit, so the Counter(20) < 3 path returns True.
        DispLendCheckForOtherUser = True
        If LoginUserFlag.Counter(20) < 3 Then Exit Function

        If w_1 = 1 Then
            DispLendCheckForOtherUser = True
            Exit Function
        End If
        DispLendCheckForOtherUser = False

        '戻り値 False:「中止」（中断）、True:「はい」（継続）

    End Function

    ''' <summary>
    ''' Reports that lending was cancelled while the copy stays on loan. Both branches show the same
    ''' text and differ only in the mode argument: Counter(19) for another borrower's copy and
    ''' Counter(18) for the caller's own. The result is True when the popup's Tag is 1.
    ''' </summary>
    Public Function DispLendCancelCont(ByVal self As Boolean) As Boolean
        Dim msg As String

        '1.ポップアップ初期化（汎用子画面）
        Dim Popup1y As Sys200_Popup2 = Nothing
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing
        msg = ""

        If self = False Then
            '2.メッセージの設定（汎用子画面）----初期化
            msg = "貸出を中止しました。" & vbCrLf & _
            "この本は貸し出し状態のままです。必要に応じ返却処理を行ってください。"

            Popup1y = New Sys200_Popup2(LoginUserFlag.Counter(19), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)

        ElseIf self = True Then
            '2.メッセージの設定（汎用子画面）----初期化
            msg = "貸出を中止しました。" & vbCrLf & _
            "この本は貸し出し状態のままです。必要に応じ返却処理を行ってください。"
            Popup1y = New Sys200_Popup2(LoginUserFlag.Counter(18), 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)
        End If
        Dim w_return As Integer = Popup1y.Tag

        Popup1y.Dispose()
        DispLendCancelCont = False

        If w_return = 1 Then
            DispLendCancelCont = True
        End If

        Exit Function

    End Function

    '延長回数オーバーの場合
    Public Function DispExtensionLimit2() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Notice for too many extensions. These limit popups pass 3, then
        ' LoginUserFlag.Counter(12), then 1, the reverse of the second and third arguments used by
        ' the status popups above. The result is True only when Tag is 1.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "メディア別延長数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispExtensionLimit2 = True
        Else
            DispExtensionLimit2 = False
            Exit Function
        End If
    End Function

    '貸出総数が制限を越えているため貸出できません。
    Public Function DispLendLimit1() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Total-loans notice; its message corresponds to return code 1 of the limit checks.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "貸出総数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit1 = True
        Else
            DispLendLimit1 = False
            Exit Function
        End If
    End Function

    'メディア別貸出総数が制限を越えているため貸出できません。
    Public Function DispLendLimit2() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Per-media total notice, corresponding to return code 2.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "メディア別貸出総数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit2 = True
        Else
            DispLendLimit2 = False
            Exit Function
        End If
    End Function

    '新着総貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit3() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Overall new-item notice, corresponding to return code 3.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "新着総貸出数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit3 = True
        Else
            DispLendLimit3 = False
            Exit Function
        End If
    End Function

    '制限（新着制限数超え）
    'メディア別、新着貸出総数が制限を越えているため貸出できません。
    Public Function DispLendLimit4() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Per-media new-item notice, corresponding to return code 4.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "メディア別、新着貸出数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit4 = True
        Else
            DispLendLimit4 = False
            Exit Function
        End If
    End Function

    '制限（禁帯制限数超え）
    '禁帯出貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit5() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Overall stop-item notice, corresponding to return code 5.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "禁帯出貸出数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit5 = True
        Else
            DispLendLimit5 = False
            Exit Function
        End If
    End Function

    '制限（媒体別禁帯制限数越え）
    'メディア別、禁帯出貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit6() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Per-media stop-item notice, corresponding to return code 6.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "メディア別、禁帯出貸出数が制限を越えています。貸出できません。"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit6 = True
        Else
            DispLendLimit6 = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Same notice as DispLendLimit1, plus a second line built from the numbers
    ''' CheckLendMediaLimit3 reports: the limit BookN2 first, then the count BookN1. Example: BookN1
    ''' = 11 and BookN2 = 10 add a line saying the limit is 10 and 11 are currently on loan.
    ''' </summary>
    Public Function DispLendLimit1Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        msg = "貸出総数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit1Ex = True
        Else
            DispLendLimit1Ex = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Per-media total notice with the same limit-then-count second line.
    ''' </summary>
    Public Function DispLendLimit2Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        'メッセージ：メディア別貸出総数が制限を越えているため貸出できません。
        msg = "メディア別貸出総数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit2Ex = True
        Else
            DispLendLimit2Ex = False
            Exit Function
        End If
    End Function

    '新着総貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit3Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Overall new-item notice with the limit-then-count second line.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        'メッセージ：新着総貸出数が制限を越えているため貸出できません。
        msg = "新着総貸出数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit3Ex = True
        Else
            DispLendLimit3Ex = False
            Exit Function
        End If
    End Function

    'メディア別、新着貸出総数が制限を越えているため貸出できません。
    Public Function DispLendLimit4Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Per-media new-item notice with the limit-then-count second line.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        'メッセージ：メディア別、新着貸出総数が制限を越えているため貸出できません。
        msg = "メディア別、新着貸出数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit4Ex = True
        Else
            DispLendLimit4Ex = False
            Exit Function
        End If
    End Function

    '禁帯出貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit5Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Overall stop-item notice with the limit-then-count second line.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        'メッセージ：禁帯出貸出数が制限を越えているため貸出できません。
        msg = "禁帯出貸出数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit5Ex = True
        Else
            DispLendLimit5Ex = False
            Exit Function
        End If
    End Function

    'メディア別、禁帯出貸出数が制限を越えているため貸出できません。
    Public Function DispLendLimit6Ex(ByVal BookN1 As Integer, ByVal BookN2 As Integer) As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg

        ' Per-media stop-item notice with the limit-then-count second line.
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        Dim w_1 As Integer

        'メッセージ：メディア別、禁帯出貸出数が制限を越えているため貸出できません。
        msg = "メディア別、禁帯出貸出数が制限を越えています。貸出できません。" + Chr(13) + Chr(10) + _
              "上限" + BookN2.ToString + "冊、現在" + BookN1.ToString + "冊貸出中"

        Dim Popup2 As New Sys200_Popup2(3, LoginUserFlag.Counter(12), 1, PopupImg.Book01.Image, _
                                                    msg, PopupImg.Hai.Image, Nothing, W_Image)
        w_1 = Popup2.Tag
        Popup2.Dispose()

        If w_1 = 1 Then '　「はい」の時
            DispLendLimit6Ex = True
        Else
            DispLendLimit6Ex = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Final notice after a lend attempt, with no buttons and m18_counter37 as the third argument.
    ''' LendMd 1, 3 and 5 (completed, forced return then lent, extended) use the Book01 image; 2, 4
    ''' and 6 (cancelled, lent to someone else, extension cancelled) use Book02. Any other value
    ''' shows Book01 with an empty message.
    ''' </summary>
    Public Sub DispBookLend_END(ByVal LendMd As Integer)
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim PopupImg_book1 As System.Drawing.Image
        PopupImg_book1 = PopupImg.Book01.Image

        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""

        Select Case LendMd
            Case 1
                PopupImg_book1 = PopupImg.Book01.Image
                msg = "貸出を完了しました"
            Case 2
                PopupImg_book1 = PopupImg.Book02.Image
                msg = "貸出を中止しました"
            Case 3
                PopupImg_book1 = PopupImg.Book01.Image
                msg = "強制返却し、貸出をしました"
            Case 4
                PopupImg_book1 = PopupImg.Book02.Image
                msg = "他の人が借りている本です"
            Case 5
                PopupImg_book1 = PopupImg.Book01.Image
                msg = "貸出を延長しました"
            Case 6
                PopupImg_book1 = PopupImg.Book02.Image
                msg = "延長を中止しました。返却処理をして下さい"
        End Select
        Dim Popup1 = New Sys200_Popup2(2, 1, m18_counter37, PopupImg_book1, _
                                                    msg, Nothing, Nothing, W_Image)
        Popup1.Dispose()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Fixed notice that today is a no-lending day, shown with mode 2 and no button images.
    ''' </summary>
    Public Sub DispNotLendableDay()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = "本日は貸出禁止日です"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()

    End Sub

    ''' <summary>
    ''' Tells the borrower that a reserved book can be collected. The text is fixed, only the Yes
    ''' image is shown, and LoginUserFlag.Counter(14) is the mode.
    ''' </summary>
    Public Sub DispReserveBookKeep(ByVal m22_name As String, ByVal d03_code_list_n As Integer)

        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        Dim Popup1 = New Sys200_Popup2(LoginUserFlag.Counter(14), 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                        "あなたが予約した本を受け取れます。", W_Image_Obi.Hai.Image, Nothing, W_Image)

        Popup1.Dispose()

    End Sub

    ''' <summary>
    ''' md 1 reminds the borrower to return books on time, and md 2 says a book is held past the
    ''' delay limit; any other value shows an empty message. The mode comes from
    ''' LoginUserFlag.Counter(16).
    ''' </summary>
    Public Sub DispLendOutofLimit(ByVal md As Integer)
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        Dim msg As String = ""
        Select Case md
            Case 1
                msg = "本は期限内に返しましょう。"
            Case 2
                msg = "延滞期限をこえて借りている本があります。"
        End Select

        Dim Popup1 = New Sys200_Popup2(LoginUserFlag.Counter(16), 1, LoginUserFlag.Counter(12), W_Image_Obi.Book02.Image, _
                                                        msg, W_Image_Obi.Hai.Image, Nothing, W_Image)

        Popup1.Dispose()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Same as DispLendOutofLimit, but worded for the single scanned copy, with md 2 asking for
    ''' return within the delay period.
    ''' </summary>
    Public Sub DispBookLendOutofLimit(ByVal md As Integer)
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        Dim msg As String = ""
        Select Case md
            Case 1
                msg = "本は期限内に返しましょう。"
            Case 2
                msg = "延滞期限内に返しましょう。"
        End Select

        Dim Popup1 = New Sys200_Popup2(LoginUserFlag.Counter(16), 1, LoginUserFlag.Counter(12), W_Image_Obi.Book02.Image, _
                                                        msg, W_Image_Obi.Hai.Image, Nothing, W_Image)

        Popup1.Dispose()

        Exit Sub

    End Sub

    ''' <summary>
    ''' This and the notices below it use mode 2, i = 1 and no button images, and dispose the popup
    ''' without reading any answer; this one says the scanned copy is not on loan.
    ''' </summary>
    Public Sub DispNotLendBook()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "貸し出し中の本ではありません"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()

    End Sub
    ''' <summary>
    ''' Notice that a borrower barcode was read and the current borrower has been switched.
    ''' </summary>
    Public Sub DispUserChage()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "利用者バーコードが読み込まれました" & vbCrLf _
        & "利用者を変更しました"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that the scanned code is not a collection barcode.
    ''' </summary>
    Public Sub DispNotBookCode()

        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "蔵書のバーコードではありません"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()

    End Sub
    ''' <summary>
    ''' Notice that the borrower barcode is not valid.
    ''' </summary>
    Public Sub DispUserCodeError()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "利用者バーコードが正しくありません"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that a lendable book is available.
    ''' </summary>
    Public Sub DispLendableBook()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "貸出可能な本があります。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()

    End Sub

    ''' <summary>
    ''' Notice that the book is already reserved.
    ''' </summary>
    Public Sub DispReservedBook()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "既に予約済みの本です。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)
        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that new books cannot be reserved.
    ''' </summary>
    Public Sub DispCantReserveNewBook()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "新着本は予約できません。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that the total reservation limit has been exceeded.
    ''' </summary>
    Public Sub DispReservedLimit1()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "予約総数が制限を越えているため貸出できません。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that the per-media reservation limit has been exceeded.
    ''' </summary>
    Public Sub DispReservedLimit2()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "メディア別予約総数が制限を越えているため貸出できません。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()

    End Sub

    ''' <summary>
    ''' Notice that the reservation has been completed.
    ''' </summary>
    Public Sub DispReservedOk()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "予約が完了しました。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)
        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Notice that the returned copy is reserved and should be set aside.
    ''' </summary>
    Public Sub DispReservedBookReturn()
        Dim W_Image_Obi As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing


        Dim msg As String = "この本は予約されています。取り置きして下さい。"

        Dim Popup1 = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), W_Image_Obi.Book01.Image, _
                                                    msg, Nothing, Nothing, W_Image)

        Popup1.Dispose()
    End Sub

    ''' <summary>
    ''' Asks to confirm deleting a loan, offering Yes and No; the result is True only for Tag 1.
    ''' </summary>
    Public Function DispLend_Bt_Cancel() As Boolean
        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String
        Dim w_1 As Integer = 0

        msg = "本当に貸出を削除しますか？"
        Dim Popup1 As New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopupImg.Book01.Image, _
                                        msg, PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)
        w_1 = Popup1.Tag
        Popup1.Dispose()
        If w_1 = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Asks to confirm a forced return, pointing out that loss handling suits a copy that cannot be
    ''' found; True only for Tag 1.
    ''' </summary>
    Public Function DispLend_Bt_RetForcel() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        msg = "本当に強制返却しますか？本が不明の場合は紛失が適当です。"
        Dim Popup1 As New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopupImg.Book01.Image, msg, _
                                        PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)
        Dim w_1 As Integer = Popup1.Tag

        Popup1.Dispose()
        If w_1 = 1 Then
            Return True
        Else
            Return False
        End If
        '戻り値 0:「中止」（中断）、1:「はい」（継続）


    End Function

    ''' <summary>
    ''' Asks to confirm loss processing, offering Yes and No; True only for Tag 1.
    ''' </summary>
    Public Function DispLend_Bt_Loss() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        msg = "本当に紛失処理しますか？"
        Dim Popup1 As New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopupImg.Book01.Image, msg, _
                                        PopupImg.Hai.Image, PopupImg.Iie.Image, W_Image)
        Dim w_1 As Integer = Popup1.Tag

        Popup1.Dispose()
        If w_1 = 1 Then
            Return True
        Else
            Return False
        End If
        '戻り値 0:「中止」（中断）、1:「はい」（継続）


    End Function
    ''' <summary>
    ''' Reports that a return cannot be undone because the copy was lent to someone else (code 1).
    ''' Only Yes is offered, and the result is still Tag = 1.
    ''' </summary>
    Public Function DispReturn_Bt_Cancel1() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        msg = "他者に貸出されたため取消できません。(コード１)"

        '3.画面表示（汎用子画面）
        Dim Popup1 As New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopupImg.Book01.Image, msg, _
                                        PopupImg.Hai.Image, Nothing, W_Image)
        Dim w_1 As Integer = Popup1.Tag

        Popup1.Dispose()
        If w_1 = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same as DispReturn_Bt_Cancel1, with code 2 in the message.
    ''' </summary>
    Public Function DispReturn_Bt_Cancel2() As Boolean

        '1.ポップアップ初期化（汎用子画面）
        Dim PopupImg As New Sys200_PopupImg
        Dim W_Image(1) As System.Drawing.Image
        W_Image = Nothing

        '2.メッセージの設定（汎用子画面）----初期化
        Dim msg As String = ""
        msg = "他者に貸出されたため取消できません。(コード２)"

        '3.画面表示（汎用子画面）
        Dim Popup1 As New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopupImg.Book01.Image, msg, _
                                        PopupImg.Hai.Image, Nothing, W_Image)
        Dim w_1 As Integer = Popup1.Tag

        Popup1.Dispose()
        If w_1 = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Fills the loan-count label. The parameter m18_counter11 hides the module field of the same
    ''' name, so the caller's value decides. Monthly and cumulative counts appear only with
    ''' m14_sumflg = 0 and a non-zero m18_counter11. Example: counts 2, 5 and 40 with sumflg 0 and
    ''' counter 1 show all three figures; with sumflg 1, only the current 2 is shown.
    ''' </summary>
    Public Sub Disp_UserLendCount(ByVal d01_media_1_count As Integer, _
                                       ByVal d01_media_1_count_month As Integer, _
                                       ByVal d01_media_1_count_all As Integer, _
                                       ByRef lend_sum As Label, _
                                       ByVal m14_sumflg As Integer, _
                                       ByVal m18_counter11 As Integer)
        If m14_sumflg = 0 And m18_counter11 <> 0 Then
            lend_sum.Text = "貸出中 " + d01_media_1_count.ToString + _
                            "点  月間貸出 " + d01_media_1_count_month.ToString + _
                            "点  累積貸出 " + d01_media_1_count_all.ToString + " 点"
        Else
            lend_sum.Text = "貸出中 " + d01_media_1_count.ToString + "点"
        End If
    End Sub
    '貸出済みの数と貸出可能な数を画面に表示する
    Public Sub Disp_UserLendable(ByVal lc As Integer, _
                                ByRef MediaLendBase As Label, _
                                ByRef MediaLend As Label)

        ' Uses the same label texts as mode 0 of DispCheckLendOutofLimit, but explicitly hides the
        ' count label when lc is 0 or below and does not change its font.
        If lc > 0 Then
            MediaLendBase.Text = "図書はあと　　　点借りられます"
            MediaLend.Text = lc.ToString
            MediaLend.Visible = True
        Else
            MediaLendBase.Text = "図書はこれ以上借りられません"
            MediaLend.Visible = False
        End If

        Return


    End Sub
#End Region
    '-----DB関数群
    Public Function d01_SetRet(ByRef SQL_Con As SqlConnection, ByVal d01_code As Long, ByVal d02_code As Long) As Boolean
        ' Links loan d01_code to return d02_code. SQL Server evaluates every SET expression
        ' against the row as it was before the update, so d01_d02_code_old receives the previous
        ' d01_d02_code while the new value is stored. The result is True however many rows
        ' changed.
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        SQL_String = "UPDATE d01_lend SET d01_d02_code_old=d01_d02_code,d01_d02_code=" + d02_code.ToString + _
                     " WHERE d01_code=" + d01_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        Return True

    End Function
    ''' <summary>
    ''' Sets d02_d03_assign to 1 on return d02_code when a valid reservation points at it. The
    ''' subquery can only produce d02_code itself, so it acts as an existence test and no other
    ''' return row changes.
    ''' </summary>
    Private Sub d02_update_d03_assign_1(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long)
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        'd02_d03_assignの復旧(1)　１件分
        SQL_String = "UPDATE d02_return SET d02_d03_assign=1" + _
            " WHERE d02_code IN (SELECT d03_d02_code FROM d03_reserve WHERE d03_d02_code=" + d02_code.ToString + " AND d03_valid=0)"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

    End Sub
    ''' <summary>
    ''' Counterpart that sets d02_d03_assign to 0 under the same existence test.
    ''' </summary>
    Private Sub d02_update_d03_assign_0(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long)
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        SQL_String = "UPDATE d02_return SET d02_d03_assign=0" + _
            " WHERE d02_code IN (SELECT d03_d02_code FROM d03_reserve WHERE d03_d02_code=" + d02_code.ToString + " AND d03_valid=0)"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()
    End Sub
    ''' <summary>
    ''' Clears the lending flag of the copy. Only m30_code is used in the statement, and with no
    ''' Return statement the function yields the Boolean default False.
    ''' </summary>
    Public Function m30_ret(ByRef SQL_Con As SqlConnection, _
                            ByVal m30_code As String, _
                            ByVal m30_j23_code As Integer, _
                            ByVal d01_code As Long) As Boolean
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        SQL_String = "UPDATE m30_collection SET m30_lendingflg=0 WHERE m30_code='" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

    End Function

    '　貸出中に別の人から相互貸借予約が来た時、他の蔵書があればそれに乗り換える。
    Public Function Remake_d03_FourceMe(ByRef SQL_Con As SqlConnection, _
                                        ByVal m30_code As String, _
                                        ByVal m22_code As String) As Boolean
        '2016.03.22 追加
        Dim SQL_String As String
        ' Moves a reservation hold off this copy. It reads the first valid reservation linked to
        ' the copy with a positive d03_d02_code. If borrower m22_code has an unlinked valid
        ' reservation for the same title, the first one's d03_d02_code becomes 0 and the
        ' borrower's gets the value read from it. The function returns True in every case.
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim d03_code As Long
        Dim d03_code2 As Long
        Dim d01_code As Long
        Dim m22_code_res As String
        Dim j23_code As Integer
        '現在の状況調査
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand("BEGIN TRANSACTION", SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        SQL_String = "SELECT d03_code,d03_m22_code,d03_j23_code,d03_d02_code FROM d03_reserve WHERE d03_m30_code='" + Replace(m30_code, "'", "''") + "' AND d03_d02_code>0 AND d03_valid=0"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        d03_code = 0
        d03_code2 = 0
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            d03_code = rdr.GetSqlInt64(0).Value
            m22_code_res = rdr.GetSqlString(1).Value
            j23_code = rdr.GetSqlInt32(2).Value
            ' The fourth column is d03_d02_code; it is kept in the variable d01_code and written
            ' to the borrower's reservation below.
            d01_code = rdr.GetSqlInt64(3).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
        ' d03_code stays 0 when no linked reservation exists, which skips both the search and the
        ' updates and leaves only the COMMIT.
        If d03_code > 0 Then
            '　予約１件以上有り　:　予約者が出てもまだd01_lendの変更がされてないとき
            '　別の蔵書の予約を返却処理された人のものに切り替える
            '　蔵書がまだon_shelfされてないものを取り出し、返却された蔵書を予約している人のd03_reserveに設定する
            SQL_String = "SELECT d03_code" + _
                                " FROM d03_reserve" + _
                                " WHERE d03_m22_code='" + Replace(m22_code, "'", "''") + "'" + _
                                " AND d03_j23_code=" + j23_code.ToString + _
                                " AND d03_d02_code<=0" + _
                                " AND d03_valid=0"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            If SqlLog.SQL_Con_rdrRead(rdr) Then
                d03_code2 = rdr.GetSqlInt64(0).Value
            End If
            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()
        End If
        ' Only the first unlinked reservation read is used; if the borrower has none, d03_code2
        ' stays 0 and nothing changes.
        If d03_code2 > 0 Then
            '   他の蔵書に移る。
            '　d03_codeのキャンセル、d03_m22_codeのセット
            SQL_String = "UPDATE d03_reserve SET d03_d02_code=0" + _
                            " WHERE d03_code=" + d03_code.ToString + _
                            " AND d03_valid=0"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            MySqlComm.ExecuteNonQuery()
            MySqlComm.Dispose()

            SQL_String = "UPDATE d03_reserve SET d03_d02_code=" + d01_code.ToString + _
                            " WHERE d03_code=" + d03_code2.ToString + _
                            " AND d03_valid=0"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            MySqlComm.ExecuteNonQuery()
            MySqlComm.Dispose()

        End If

        MySqlComm = SqlLog.SQL_Con_NewSqlCommand("COMMIT TRANSACTION", SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        Return True
    End Function

    Public Function IsReserveBook(ByRef SQL_Con As SqlConnection, _
                                  ByVal m30_code As String, _
                                  ByVal m22_code As String) As Long

        ' Returns the first valid reservation of borrower m22_code for the copy's title that has
        ' no loan yet (d03_d01_code 0 or below), or 0. The title comes from a scalar subquery on
        ' m30_collection, so an unknown m30_code compares with NULL, matches nothing and gives 0.
        Dim d03_code As Long = 0
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader

        SQL_String = "SELECT d03_code FROM d03_reserve " + _
                     " WHERE d03_m22_code ='" + Replace(m22_code, "'", "''") + "'" + " AND d03_d01_code <= 0 AND d03_valid=0 " + _
                     " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code='" + Replace(m30_code, "'", "''") + "')"

        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)

        If SqlLog.SQL_Con_rdrRead(rdr) Then
            d03_code = rdr.GetSqlInt64(0).Value
        End If

        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()

        Return d03_code
    End Function

    'd03セットd02
    'd02が同じ予約が複数かかっている場合、最初の一件のみ返却ハロウズを行い、他は予約者のみがある状態にする
    Public Function d03_can_Reserve_d02(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long) As Long

        ' Releases return d02_code from reservations. Valid reservations without a loan
        ' (d03_d01_code exactly 0) drop the link, and d03_d02_code_keep receives the old value,
        ' since SET reads the row before the update. Then the first valid reservation that has a
        ' loan and still points at d02_code is returned, or 0. Reservations with a negative
        ' d03_d01_code are neither released nor returned.
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim d03_code2 As Long

        'd02_d03_assignを0にする,d02_d03_codeを０にする
        '予約者は変わらず、貸出のみが取り消されるとき
        SQL_String = "UPDATE d03_reserve SET d03_d02_code=0,d03_d02_code_keep=d03_d02_code" + _
            " WHERE d03_valid=0 AND d03_d01_code=0 AND d03_d02_code=" + d02_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        '　予約がある場合()
        SQL_String = "SELECT d03_code FROM d03_reserve" + _
            " WHERE d03_valid=0 AND d03_d01_code>0 AND d03_d02_code=" + d02_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        d03_code2 = 0
        If SqlLog.SQL_Con_rdrRead(rdr) Then
            '　予約あり
            d03_code2 = rdr.GetSqlInt64(0).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()

        Return d03_code2
    End Function

    '予約本取り置き
    Public Function BookReserveGo(ByRef SQL_Con As SqlConnection, _
                                  ByVal m22_code As String, _
                                  ByVal j23_code As Integer, _
                                  ByVal m15_code As Integer) As Long

        ' Creates a hold for borrower m22_code on title j23_code. Make_d03_code supplies the code,
        ' and 0 or below ends with -1. The UPDATE fills that d03_reserve row, setting both m22
        ' columns to the borrower, copying the m23 code from j23_book1 and dating it today at
        ' midnight. The title's totals and order are rebuilt afterwards, and the new code is
        ' returned.
        Dim d03_code As Long = JboxV5R2_Book.Make_d03_code(SQL_Con)
        If d03_code <= 0 Then
            BookReserveGo = -1
            Exit Function
        End If
        Dim SQL_String As String
        Dim MySQLcom As SqlCommand

        SQL_String = "UPDATE d03_reserve SET d03_syncflg=1,d03_valid=0," + _
                                           "d03_m22_code='" + Replace(m22_code, "'", "''") + "'," + _
                                           "d03_m22_code_old='" + Replace(m22_code, "'", "''") + "'," + _
                                           "d03_j23_code=" + j23_code.ToString + "," + _
                                           "d03_m23_code=(SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=" + j23_code.ToString + ")," + _
                                           "d03_m15_code=" + m15_code.ToString + "," + _
                                           "d03_reserveday='" + Today.ToString("yyyy/MM/dd 00:00:00") + "'" + _
                         " WHERE d03_code=" + d03_code.ToString
        MySQLcom = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySQLcom.ExecuteNonQuery()
        MySQLcom.Dispose()

        'd03_total,d03_order の更新
        JboxV5R2_Book.BookReserve_d03_total_remake(SQL_Con, j23_code, "")
        JboxV5R2_Book.BookReserve_d03_order_remake(SQL_Con, j23_code, "")

        BookReserveGo = d03_code
    End Function

    ''' <summary>
    ''' Marks the copy as not lent (m30_lendingflg 0) and stores the return time.
    ''' DateTime.ToString() without a format uses the current culture, so the server must be able to
    ''' read that format; the same applies to the two functions below and to the dates in BookLend
    ''' and BookExtend.
    ''' </summary>
    Public Function BookLend_Set_m30_lendingflg0(ByRef SQL_Con As SqlConnection, _
                                                ByVal m30_code As String, _
                                                ByVal m30_returnday As DateTime) As Boolean
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        '蔵書の状態の設定貸出してない

        SQL_String = "UPDATE m30_collection SET m30_lendingflg=0,m30_returnday='" + m30_returnday.ToString + "'" + _
                         " WHERE m30_code='" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Marks the copy as lent (m30_lendingflg 1) and stores the lend time; BookLend calls this with
    ''' d01_lenddaytime.
    ''' </summary>
    Public Function BookLend_Set_m30_lendingflg1(ByRef SQL_Con As SqlConnection, _
                                                ByVal m30_code As String, _
                                                ByVal m30_lendday As DateTime) As Boolean
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        '蔵書の状態の設定貸出中

        SQL_String = "UPDATE m30_collection SET m30_lendingflg=1,m30_lendday='" + m30_lendday.ToString + "'" + _
                         " WHERE m30_code='" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()
        Return True

    End Function

    ''' <summary>
    ''' Sets m30_lendingflg to 2 and writes the given time as the return day, in the same way as the
    ''' 0 variant.
    ''' </summary>
    Public Function BookLend_Set_m30_lendingflg2(ByRef SQL_Con As SqlConnection, _
                                                ByVal m30_code As String, _
                                                ByVal m30_returnday As DateTime) As Boolean
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        '蔵書の状態の設定貸出中

        SQL_String = "UPDATE m30_collection SET m30_lendingflg=2,m30_returnday='" + m30_returnday.ToString + "'" + _
                         " WHERE m30_code='" + Replace(m30_code, "'", "''") + "'"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()
        Return True

    End Function


    'm30_commondflgのチェック（貸し出し時）
    'op 日数経過時（最終貸出からm30_commendday日以上経過している蔵書）0
    '   月初め時(貸出した本の最終貸出日が今月ではない場合)1
    '   貸出冊数達成時(m30_commend冊貸し出された蔵書)2
    'm19_lend:貸し出したら１加算(m30_commendに貸し出した冊数が入っている)
    'm19_commendflg 0:日数経過再発注 1:月初め発注 2:貸出冊数達成発注

    Private Sub DispPopupCommend(ByRef SQL_Con As SqlConnection, ByVal CommId As Integer, ByVal m22_code As String)
        ' Shows m19 rule CommId as a Sys200_Popup1 built from its image column (3) and three name
        ' columns. The second argument is the m18_counter12 value just read, which overwrites the
        ' 1000 default, and the first is fixed at 2. The popup is built while the reader is still
        ' open, and a missing rule row shows nothing.
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim ret_m18_authoperate_int16_menu_id As Integer = 1000
        Dim ret_m18_authoperate_int16_users As Integer = 2

        ret_m18_authoperate_int16_menu_id = SystemVarStruct.Read_m18_authoperate_int16(SQL_Con, SystemVarStruct.menu_m18_code, "m18_counter12")
        '予約用の発注条件
        SQL_String = "SELECT m19_name1,m19_name2,m19_name3,m19_image FROM m19_commend WHERE m19_code=" + CommId.ToString


        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        If SqlLog.SQL_Con_rdrRead(rdr) Then

            Dim Popup1 As New Sys200_Popup1(ret_m18_authoperate_int16_users, _
                                            ret_m18_authoperate_int16_menu_id, _
                                            rdr.GetSqlString(3).Value, _
                                            rdr.GetSqlString(0).Value, _
                                            rdr.GetSqlString(1).Value, _
                                            rdr.GetSqlString(2).Value)
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()
    End Sub
    ''' <summary>
    ''' Evaluates the m19 prompts for borrower m22_code after a loan. Nothing happens unless the
    ''' module field m18_counter11 is 1 and the borrower's m14 group has m14_sumflg 0; a borrower
    ''' without a group row keeps the default 1 and is skipped. For each rule found, it counts the
    ''' borrower's valid loans in a window and shows that rule's popup when the count equals
    ''' m19_lend exactly.
    ''' </summary>
    Public Sub CheckLendCommend(ByRef SQL_Con As SqlConnection, ByVal m22_code As String)
        Dim _Lnd() As Integer
        Dim _cid() As Integer
        Dim _cfg() As Integer
        Dim _sdt() As String
        Dim _edt() As String
        Dim cnt As Integer
        Dim Tcount As Integer
        Dim chk As Integer
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim dt As DateTime
        Dim dtl As DateTime
        Dim dts As DateTime
        Dim yr As Integer
        Dim sDt As String
        Dim eDt As String
        Dim mn As Integer


        ' sDt is today as yyyy/MM/dd, used to keep only flag-2 rules whose start and end dates
        ' enclose today.
        dt = DateTime.Today
        sDt = dt.ToString("yyyy/MM/dd")
        cnt = 0

        '2016.04.26 追加
        Dim m14_sumflg As Integer = 1
        If m18_counter11 = 1 Then
            SQL_String = "SELECT m14_sumflg FROM m14_authuser WHERE m14_code = ( SELECT m22_m14_code FROM m22_user WHERE m22_code = '" + Replace(m22_code, "'", "''") + "')"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
            If SqlLog.SQL_Con_rdrRead(rdr) Then
                m14_sumflg = rdr.GetSqlInt16(0).Value
            End If
            SqlLog.SQL_Con_rdrClose(rdr)
            MySqlComm.Dispose()
            If m14_sumflg = 0 Then

                '貸し出し中の数取得
                'm19_commendflg 0:日数経過再発注 1:月初め発注 2:貸出冊数達成発注
                'op 日数経過時（最終貸出からm30_commendday日以上経過している蔵書）0
                'op 日数経過時（最終貸出はm30_commendday日以上経過している貸し出し中の蔵書・本日から１ヶ月)2
                SQL_String = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=2 AND m19_Start_Date<='" _
                              + sDt + "' AND '" + sDt + "'<=m19_End_Date"

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                If SqlLog.SQL_Con_rdrRead(rdr) Then
                    cnt = rdr.GetSqlInt32(0).Value
                Else
                    cnt = 0
                End If
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                If cnt > 0 Then
                    ' The count sizes the arrays, and ReDim x(cnt) gives indexes 0 to cnt, one
                    ' slot more than the rows counted.
                    ReDim _Lnd(cnt)
                    ReDim _cid(cnt)
                    ReDim _cfg(cnt)
                    ReDim _sdt(cnt)
                    ReDim _edt(cnt)

                    'm19_commendflg 0:日数経過再発注 1:月初め発注 2:貸出冊数達成発注
                    '有効期間内の物を選択する
                    SQL_String = "SELECT m19_code,m19_lend,m19_Start_Date,m19_End_Date " + _
                                " FROM m19_commend WHERE m19_commendflg=2 AND m19_Start_Date<='" _
                                  + sDt + "' AND '" + sDt + "'<=m19_End_Date"
                    MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                    rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                    cnt = 0

                    Do While SqlLog.SQL_Con_rdrRead(rdr)

                        _cid(cnt) = rdr.GetSqlInt16(0).Value
                        _Lnd(cnt) = rdr.GetSqlInt32(1).Value
                        _cfg(cnt) = 4

                        dt = rdr.GetSqlDateTime(2).Value
                        _sdt(cnt) = dt.ToString("yyyy/MM/dd")
                        dt = rdr.GetSqlDateTime(3).Value
                        _edt(cnt) = dt.ToString("yyyy/MM/dd")


                        cnt = cnt + 1
                    Loop
                    SqlLog.SQL_Con_rdrClose(rdr)
                    MySqlComm.Dispose()

                    For chk = 0 To cnt - 1

                        ' The window runs from the rule's start date at 00:00:00 to its end date
                        ' at 23:59:59 inclusive. Example: m19_lend 10 with nine loans already in
                        ' the window; the loan just written by BookLend makes Tcount 10 and the
                        ' popup shows, while an eleventh loan shows nothing.
                        SQL_String = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = '" + Replace(m22_code, "'", "''") + "' AND '" + _sdt(chk) + " 00:00:00'<=d01_lendday AND d01_lendday<='" + _edt(chk) + " 23:59:59'"
                        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                        If SqlLog.SQL_Con_rdrRead(rdr) Then
                            Tcount = rdr.GetSqlInt32(0).Value
                        End If
                        SqlLog.SQL_Con_rdrClose(rdr)
                        MySqlComm.Dispose()

                        ' Equality rather than >= means each rule fires only on the loan that
                        ' brings the count to m19_lend.
                        If _Lnd(chk) = Tcount Then
                            DispPopupCommend(SQL_Con, _cid(chk), m22_code)
                        End If

                    Next
                End If
                'op 月初（貸し出し中の本の中で最終貸出が今月ではなく、もう翌月である本が無ければ）1
                SQL_String = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=1"

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                If SqlLog.SQL_Con_rdrRead(rdr) Then
                    cnt = rdr.GetSqlInt32(0).Value
                Else
                    cnt = 0
                End If
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()

                If cnt > 0 Then
                    ReDim _Lnd(cnt)
                    ReDim _cid(cnt)
                    ReDim _cfg(cnt)
                    ReDim _sdt(cnt)
                    ReDim _edt(cnt)

                    'm19_commendflg 0:日数経過再発注 1:月初め発注 2:貸出冊数達成発注
                    SQL_String = "SELECT m19_code,m19_lend,m19_Start_month " + _
                                " FROM m19_commend WHERE m19_commendflg=1"
                    MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                    rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                    cnt = 0

                    Do While SqlLog.SQL_Con_rdrRead(rdr)

                        _cid(cnt) = rdr.GetSqlInt16(0).Value
                        _Lnd(cnt) = rdr.GetSqlInt32(1).Value
                        ' For flag-1 rules the third column, m19_Start_month, is kept in _cfg and
                        ' used as the month in which the yearly window starts.
                        _cfg(cnt) = rdr.GetSqlInt16(2).Value


                        cnt = cnt + 1
                    Loop
                    SqlLog.SQL_Con_rdrClose(rdr)
                    MySqlComm.Dispose()
                    For chk = 0 To cnt - 1

                        dt = DateTime.Today
                        yr = dt.Year
                        mn = dt.Month
                        ' Builds a one-year window starting on the 1st of the rule's month; if the
                        ' current month is earlier, the window began last year. Example: current
                        ' month 3 with start month 4 runs from the 1st of month 4 last year to one
                        ' second before that date this year. m19_Start_month must be 1 to 12, or
                        ' New DateTime throws.
                        If mn < _cfg(chk) Then yr = yr - 1
                        dt = New DateTime(yr, _cfg(chk), 1)
                        dts = dt
                        ' From here the window bounds are formatted with DateTime.ToString() in
                        ' the current culture's format, not with the yyyy/MM/dd form used for the
                        ' flag-2 rules.
                        sDt = dts.ToString
                        dts = New DateTime(yr + 1, _cfg(chk), 1)
                        dt = dts.AddSeconds(-1)
                        eDt = dt.ToString

                        SQL_String = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = '" + Replace(m22_code, "'", "''") + _
                                                "' AND '" + sDt + "'<=d01_lendday AND d01_lendday<='" + eDt + "'"
                        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                        If SqlLog.SQL_Con_rdrRead(rdr) Then
                            Tcount = rdr.GetSqlInt32(0).Value
                        End If
                        SqlLog.SQL_Con_rdrClose(rdr)
                        MySqlComm.Dispose()

                        If _Lnd(chk) = Tcount Then
                            DispPopupCommend(SQL_Con, _cid(chk), m22_code)
                        End If

                    Next
                End If
                'op 貸し出し中の本の中でm30_commend冊貸出されている本があれば0,1,2は行わない）2
                SQL_String = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=0"

                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                If SqlLog.SQL_Con_rdrRead(rdr) Then
                    cnt = rdr.GetSqlInt32(0).Value
                Else
                    cnt = 0
                End If
                SqlLog.SQL_Con_rdrClose(rdr)
                MySqlComm.Dispose()


                If cnt > 0 Then
                    ReDim _Lnd(cnt)
                    ReDim _cid(cnt)
                    ReDim _cfg(cnt)
                    ReDim _sdt(cnt)
                    ReDim _edt(cnt)

                    'm19_commendflg 0:日数経過再発注 1:月初め発注 2:貸出冊数達成発注
                    SQL_String = "SELECT m19_code,m19_lend  FROM m19_commend WHERE m19_commendflg=0"
                    MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                    rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                    cnt = 0

                    Do While SqlLog.SQL_Con_rdrRead(rdr)

                        _cid(cnt) = rdr.GetSqlInt16(0).Value
                        _Lnd(cnt) = rdr.GetSqlInt32(1).Value


                        cnt = cnt + 1
                    Loop
                    SqlLog.SQL_Con_rdrClose(rdr)
                    MySqlComm.Dispose()
                    For chk = 0 To cnt - 1

                        ' Flag-0 rules count the loans of the current calendar month, from the 1st
                        ' at midnight to one second before the 1st of the next month. Example: in
                        ' a 30-day month the end is the 30th at 23:59:59, and AddMonths carries
                        ' December into January of the next year.
                        dt = DateTime.Today
                        yr = dt.Year
                        mn = dt.Month
                        dt = New DateTime(yr, mn, 1)
                        dts = dt
                        sDt = dts.ToString
                        dt = New DateTime(yr, mn, 1)
                        dts = dt.AddMonths(1)
                        dtl = dts.AddSeconds(-1)
                        eDt = dtl.ToString


                        SQL_String = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = '" + Replace(m22_code, "'", "''") + _
                                                "' AND '" + sDt + "'<=d01_lendday AND d01_lendday<='" + eDt + "'"
                        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
                        If SqlLog.SQL_Con_rdrRead(rdr) Then
                            Tcount = rdr.GetSqlInt32(0).Value
                        End If
                        SqlLog.SQL_Con_rdrClose(rdr)
                        MySqlComm.Dispose()

                        If _Lnd(chk) = Tcount Then
                            DispPopupCommend(SQL_Con, _cid(chk), m22_code)
                        End If

                    Next
                End If
            End If
        End If

    End Sub

    '　貸出時にDBから日付、時刻を取得しd01_lenddaytimeに設定
    '　貸出した蔵書の状態を変更：
    Public Function BookLend(ByRef SQL_Con As SqlConnection, _
                            ByRef d01_code As Long, _
                            ByVal m22_code As String, _
                            ByVal m30_code As String, _
                            ByVal m23_code As String, _
                            ByVal j23_code As Integer, _
                            ByVal m15_code As Integer, _
                            ByVal d01_m30_stopflg As Integer, _
                            ByVal d01_newbook As Integer, _
                            ByVal d01_lendday As DateTime, _
                            ByVal d01_planday As DateTime, _
                            ByVal d01_delayday As DateTime, _
                            ByVal d01_lendflg As Integer, _
                            ByVal d01_d03_code As Long, _
                            ByVal d01_d02_code As Long, _
                            ByVal d01_extension As Integer, _
                            ByVal d01_m14_code As Integer, _
                            ByVal d01_m01_code As Integer, _
                            ByVal d01_m02_code As Integer, _
                            ByVal d01_sex As Integer, _
                            ByVal d01_sumflg As Integer, _
                            ByVal d01_m05_code As Integer, _
                            ByVal d01_lenddaytime As DateTime) As Long

        ' Writes a new loan. GetNext_d01 supplies the code into the ByRef d01_code; if it fails,
        ' the result is 0 and nothing is written. Otherwise the row is filled and holds on this
        ' copy are released. Then the copy is marked lent, the title's lend count helper runs and
        ' the m19 prompts are evaluated. The new code is returned and also left in d01_code.
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        'd01_codeの取得
        If JboxV5R2_Book.GetNext_d01(SQL_Con, d01_code) = False Then
            BookLend = 0
        Else


            ' The UPDATE relies on a row with the code from GetNext_d01 already existing; every
            ' column is written, with the dates in the current culture's ToString format.
            SQL_String = "UPDATE d01_lend SET d01_m22_code='" + Replace(m22_code, "'", "''") + "'" + _
             ",d01_m30_code='" + Replace(m30_code, "'", "''") + "',d01_m23_code='" + Replace(m23_code, "'", "''") + "'" + _
             ",d01_j23_code=" + j23_code.ToString + _
             ",d01_m15_code=" + m15_code.ToString + _
             ",d01_m30_stopflg=" + d01_m30_stopflg.ToString + _
             ",d01_newbook=" + d01_newbook.ToString + _
             ",d01_lendday='" + d01_lendday.ToString + "'" + _
             ",d01_planday='" + d01_planday.ToString + "'" + _
             ",d01_delayday='" + d01_delayday.ToString + "'" + _
             ",d01_lendflg=" + d01_lendflg.ToString + _
             ",d01_d03_code=" + d01_d03_code.ToString + _
             ",d01_d02_code=" + d01_d02_code.ToString + _
             ",d01_extension=" + d01_extension.ToString + _
             ",d01_m14_code=" + d01_m14_code.ToString + _
             ",d01_m01_code=" + d01_m01_code.ToString + _
             ",d01_m02_code=" + d01_m02_code.ToString + _
             ",d01_sex=" + d01_sex.ToString + _
             ",d01_sumflg=" + d01_sumflg.ToString + _
             ",d01_m05_code=" + d01_m05_code.ToString + _
             ",d01_lenddaytime='" + d01_lenddaytime.ToString + "'" + _
             " WHERE d01_code=" + d01_code.ToString
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            MySqlComm.ExecuteNonQuery()
            MySqlComm.Dispose()

            ' Releases any reservation hold on this copy: rows pointing at it with a positive
            ' d03_d02_code lose both the copy and the return link, because the copy is now lent.
            SQL_String = "UPDATE d03_reserve SET d03_d02_code=0,d03_m30_code='' WHERE d03_m30_code='" + Replace(m30_code, "'", "''") + "' AND d03_d02_code>0"
            MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
            MySqlComm.ExecuteNonQuery()
            MySqlComm.Dispose()

            BookLend_Set_m30_lendingflg1(SQL_Con, m30_code, d01_lenddaytime)

            ' The count helper and CheckLendCommend run after the loan row is complete, so the new
            ' loan is already included in what they count.
            JboxV5R2_Lib.BooKLendCount(SQL_Con, j23_code) '事前処理計算

            'm19による発注確認
            CheckLendCommend(SQL_Con, m22_code)

            BookLend = d01_code
        End If

    End Function

    ''' <summary>
    ''' Releases holds on the copy exactly as BookLend does after lending, without creating a loan.
    ''' </summary>
    Public Sub BookLend_dropReady(ByRef SQL_Con As SqlConnection, _
                            ByVal m30_code As String)
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        SQL_String = "UPDATE d03_reserve SET d03_d02_code=0,d03_m30_code='' WHERE d03_m30_code='" + Replace(m30_code, "'", "''") + "' AND d03_d02_code>0"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

    End Sub
    ''' <summary>
    ''' Extends loan d01_code once. The period and extension limit come from the entry matching
    ''' m15_code: temporary values for a stop item, normalnew for a new item and normal values
    ''' otherwise, with index 0 as the fallback. It returns False when the loan row is missing, when
    ''' extendDate falls after the current delay day, or when the extension count has reached the
    ''' limit.
    ''' </summary>
    Public Function BookExtend(ByRef SQL_Con As SqlConnection, _
                        ByVal d01_code As Long, _
                        ByVal m22_code As String, _
                        ByVal m30_code As String, _
                        ByVal m23_code As String, _
                        ByVal j23_code As Integer, _
                        ByVal m15_code As Integer, _
                        ByVal d01_m30_stopflg As Integer, _
                        ByVal d01_newbook As Integer, _
                        ByVal extendDate As DateTime) As Boolean
        Dim lendDay As DateTime
        Dim extension As Integer
        Dim planday As DateTime
        Dim delayday As DateTime
        Dim day As Integer
        Dim lendFlg As Integer
        Dim ext As Integer
        Dim usedDay As DateTime
        Dim delaydy As Integer
        Dim mccount As Integer
        Dim SQL_String As String
        Dim MySqlComm As SqlCommand
        Dim rdr As SqlDataReader
        Dim rslt As Boolean = True

        delaydy = Read_m13_library_SystemValue_int16(SQL_Con, "m13_delayday")

        '媒体別のシステム値の取得
        day = ret_media_m17_normal_day(0)
        ext = ret_media_m17_normal_ext(0)

        ' Only the date part of extendDate is compared with delayday, so an extension made on the
        ' delay day itself is still allowed.
        usedDay = extendDate.Date

        'DB
        For mccount = 1 To ret_media_count
            ' The loop assigns only on a matching media code, and a later match overrides an
            ' earlier one.
            If d01_m30_stopflg = 0 Then
                If d01_newbook = 0 Then
                    If ret_media_m15_code(mccount) = m15_code Then
                        day = ret_media_m17_normal_day(mccount)
                        ext = ret_media_m17_normal_ext(mccount)
                    End If
                Else
                    If ret_media_m15_code(mccount) = m15_code Then
                        day = ret_media_m17_normalnew_day(mccount)
                        ext = ret_media_m17_normalnew_ext(mccount)
                    End If
                End If
            Else
                If ret_media_m15_code(mccount) = m15_code Then
                    day = ret_media_m17_temporary_day(mccount)
                    ext = ret_media_m17_temporary_ext(mccount)
                End If
            End If
        Next
        'd01_lendday,d01_planday,d01_delayday,d01_lendflg,d01_extension
        'DB
        SQL_String = "SELECT d01_lendday,d01_planday,d01_delayday,d01_lendflg,d01_extension" + _
                        " FROM d01_lend WHERE d01_code=" + d01_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        rdr = SqlLog.SQL_Con_ExecuteReader(MySqlComm)
        ' lendFlg starts at -1, so a missing loan row fails the lendFlg >= 0 test below; a stored
        ' negative d01_lendflg is refused the same way.
        lendFlg = -1
        If (SqlLog.SQL_Con_rdrRead(rdr)) Then
            lendDay = rdr.GetSqlDateTime(0).Value
            planday = rdr.GetSqlDateTime(1).Value
            delayday = rdr.GetSqlDateTime(2).Value
            lendFlg = rdr.GetSqlInt16(3).Value
            extension = rdr.GetSqlInt16(4).Value
        End If
        SqlLog.SQL_Con_rdrClose(rdr)
        MySqlComm.Dispose()

        If (lendFlg >= 0 And usedDay <= delayday) Then
            If (extension < ext) Then
                '日付の設定　延長利用時
                If LoginUserFlag.Counter(29) = 1 Then

                    ' The delay day moves only when LoginUserFlag.Counter(29) is 1, and then it is
                    ' counted from extendDate rather than from the old delay day. With
                    ' m13_delayday 7 it becomes seven days after the extension date.
                    delayday = DateAdd(DateInterval.Day, delaydy, extendDate).Date

                End If

                ' The plan day grows from the stored plan day, not from today: a plan day three
                ' days ahead with a period of 14 becomes 17 days ahead. With ext 2 and extension
                ' 1, this call stores 2, and the next call is refused.
                planday = DateAdd(DateInterval.Day, day, planday).Date

                extension = extension + 1
                'DB
                'DB2016.04.27
                SQL_String = "UPDATE d01_lend SET  d01_planday='" + planday.ToString + "'" + _
                    ",d01_extension=" + extension.ToString + _
                    ",d01_delayday='" + delayday.ToString + "'" + _
                    " WHERE d01_code=" + d01_code.ToString
                MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
                MySqlComm.ExecuteNonQuery()
                MySqlComm.Dispose()

            Else
                '延長回数オーバー
                rslt = False
            End If
        Else
            '貸し出し中で無い場合
            rslt = False
        End If

        BookExtend = rslt

    End Function

    '貸出ファイル　 : d01_lend
    '       d03 で　d01_code、d03_m22_code(d03_code)、d03_d02_code(d03_code)が設定される。
    '         d01でも　d01_d03_code(d01_code)、d01_d02_code_old(d01_code)が設定される。
    'DB
    'd01_lendの更新
    '2016.3.30 ok
    Public Function ReserveBookLend(ByRef SQL_Con As SqlConnection, _
                                              ByRef d01_code As Long, _
                                              ByVal m22_code As String, _
                                              ByVal m30_code As String, _
                                              ByVal m23_code As String, _
                                              ByVal j23_code As Integer, _
                                              ByVal m15_code As Integer, _
                                              ByVal d01_m30_stopflg As Integer, _
                                              ByVal d01_newbook As Integer, _
                                              ByVal d01_lendday As DateTime, _
                                              ByVal d01_planday As DateTime, _
                                              ByVal d01_delayday As DateTime, _
                                              ByVal d01_lendflg As Integer, _
                                              ByVal d01_d03_code As Long, _
                                              ByVal d01_d02_code As Long, _
                                              ByVal d01_extension As Integer, _
                                              ByVal d01_m14_code As Integer, _
                                              ByVal d01_m01_code As Integer, _
                                              ByVal d01_m02_code As Integer, _
                                              ByVal d01_sex As Integer, _
                                              ByVal d01_sumflg As Integer, _
                                              ByVal d03_code As Long, _
                                              ByVal d01_m05_code As Integer, _
                                              ByVal d01_lenddaytime As DateTime) As Long

        ' Lends a reserved copy. BookLend writes the loan with the same arguments, and a 0 result
        ' is returned before any reservation change. Then reservation d03_code gets the new loan
        ' code, and the loan's d01_d03_code is set to d03_code, replacing the d01_d03_code passed
        ' to BookLend. Finally, the hold-release update BookLend already ran is executed once
        ' more.
        ReserveBookLend = BookLend(SQL_Con, _
                            d01_code, _
                            m22_code, _
                            m30_code, _
                            m23_code, _
                            j23_code, _
                            m15_code, _
                            d01_m30_stopflg, _
                            d01_newbook, _
                            d01_lendday, _
                            d01_planday, _
                            d01_delayday, _
                            d01_lendflg, _
                            d01_d03_code, _
                            d01_d02_code, _
                            d01_extension, _
                            d01_m14_code, _
                            d01_m01_code, _
                            d01_m02_code, _
                            d01_sex, _
                            d01_sumflg, _
                            d01_m05_code, _
                            d01_lenddaytime
                            )
        If ReserveBookLend = 0 Then Exit Function

        Dim SQL_String As String
        Dim MySqlComm As SqlCommand

        'd03_d01_codeを設定する
        SQL_String = "UPDATE d03_reserve SET d03_d01_code=" + d01_code.ToString + " WHERE d03_code=" + d03_code.ToString
        ' Both links are written after BookLend so that they use the code BookLend left in
        ' d01_code.
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        'd01_d03_code設定
        SQL_String = "UPDATE d01_lend    SET d01_d03_code=" + d03_code.ToString + " WHERE d01_code=" + d01_code.ToString
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

        SQL_String = "UPDATE d03_reserve SET d03_d02_code=0,d03_m30_code='' WHERE d03_m30_code='" + Replace(m30_code, "'", "''") + "' AND d03_d02_code>0"
        MySqlComm = SqlLog.SQL_Con_NewSqlCommand(SQL_String, SQL_Con)
        MySqlComm.ExecuteNonQuery()
        MySqlComm.Dispose()

    End Function

End Module

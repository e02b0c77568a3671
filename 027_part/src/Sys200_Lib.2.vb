Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Gathers the loan-desk helpers that share one SqlConnection: settings readers, single-row lookups
''' that return their results through ret_* module values, limit counters over open loans in
''' d01_lend, popup wrappers around Sys200_Popup2, and writers for d01_lend, d03_reserve and
''' m30_collection. Callers pass the connection ByRef, and no method here opens or closes it. Every
''' reader is closed before the next command is built, because a connection without MARS allows only
''' one open reader at a time.
''' </summary>
Public Module Sys200_Lib
    ''' <summary>
    ''' Module-wide settings. They are 0 until Sys200_0X_Read_m18_authoperate_vaules has run.
    ''' </summary>
    Public PopupImg As Sys200_PopupImg = New Sys200_PopupImg
    ''' <summary>
    ''' Each counter declared on these three lines has an m18 column of the same name and is filled
    ''' by exactly one read in Sys200_0X_Read_m18_authoperate_vaules. Numbers such as 13 or 21 are
    ''' not declared, so those columns are never loaded into this module.
    ''' </summary>
    Public m18_counter03, m18_counter04, m18_counter05 As Integer
    ''' <summary>
    ''' m18_counter11 is read again by CheckLendCommend, which looks for commendation milestones
    ''' only when it equals 1. m18_counter18, 19 and 20 are passed as the first argument of the
    ''' boxes in DispLend_LenddingBook and DispLendCheckForOtherUser.
    ''' </summary>
    Public m18_counter11, m18_counter12, m18_counter14, m18_counter15, m18_counter16, m18_counter17, m18_counter18, m18_counter19, m18_counter20 As Integer
    ''' <summary>
    ''' m18_counter22 to 26 hold the 1 to 4 choices listed beside their reads. Among the methods
    ''' here, only DispBookLend_END uses m18_counter37.
    ''' </summary>
    Public m18_counter22, m18_counter23, m18_counter24, m18_counter25, m18_counter26, m18_counter37 As Integer
    ''' <summary>
    ''' Fills the module settings from m18 for menu_m18_code. The popups below read m18_counter12,
    ''' 18, 19, 20 and 37, so this must run first, or those values stay 0.
    ''' </summary>
    Public Sub Sys200_0X_Read_m18_authoperate_vaules(ByRef SQL_Con As SqlConnection)
        '200:貸出
        m18_counter03 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter03") '貸出制限利用者バーコード入力
        ' Each column is fetched by its own query on the same connection with the same
        ' menu_m18_code. If one read throws, the assignments after it do not run, so the later
        ' fields keep whatever an earlier load put in them.
        m18_counter04 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter04") '貸出制限1(貸出総数が制限を越えています)
        m18_counter05 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter05") '貸出制限2(メディア別貸出総数が制限を越えています)
        m18_counter11 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter11") '貸出累積表示フラグ(0:表示)
        ' This is the display-time argument in DispLend_LenddingBook and
        ' DispLendCheckForOtherUser. DispPopupCommend reads the same m18 column directly instead
        ' of using this field.
        m18_counter12 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter12") 'メッセージ表示時間(秒)
        m18_counter14 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter14") '利用者予約本のチェックの利用の有無(0:確認なし 1:確認あり)
        m18_counter15 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter15") '貸出制限(貸出制限からの絵)

        m18_counter16 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter16") '以下、本処理で使用
        m18_counter17 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter17") 'askOpt
        ' In DispLend_LenddingBook, m18_counter18 drives the extension question for the borrower's
        ' own loan and m18_counter19 the question for another borrower's loan. m18_counter20
        ' drives the reservation-clash box in DispLendCheckForOtherUser.
        m18_counter18 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter18") '19AND20を強制
        m18_counter19 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter19") '他者に貸出ありの場合
        m18_counter20 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter20") '他者に予約本が発生(予約処理)

        ' The DispCheckLend* popups for these book states take their setting from
        ' LoginUserFlag.Counter(22) to Counter(26), not from these fields.
        m18_counter22 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter22") ' 不明本(1:可 2:不可 3:Selet 4:警告)
        m18_counter23 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter23") ' 紛失本(1:可 2:不可 3:Selet 4:警告)
        m18_counter24 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter24") ' 除籍済本(1:可 2:不可 3:Selet 4:警告)
        m18_counter25 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter25") ' 修理中本  1:可 2:不可 3:Selet 4:警告
        m18_counter26 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter26") ' 展示中本  1:可 2:不可 3:Selet 4:警告
        m18_counter37 = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter37") ' 返却完了の表示秒数
    End Sub
#Region "m13_library"
    ''' <summary>
    ''' Loads three library-wide flags from m13 into module fields.
    ''' </summary>
    Public Sub Sys200_0X_Read_m13_library_vaules(ByRef SQL_Con As SqlConnection)
        ' The call passes only the column name, with no menu or user key, so these three values
        ' apply to the whole library and not to one operator screen.
        m13_userflg01 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg01")
        m13_userflg02 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg02")
        m13_userflg03 = Read_m13_library_SystemValue_int16(SQL_Con, "m13_userflg03")
    End Sub
#End Region

#Region "m10_calendar"
    ''' <summary>
    ''' If the calendar has no row for dy, LendFlg and OpenFlg are left unchanged, so the caller
    ''' must preset them. A Nothing dy is sent as "".
    ''' </summary>
    Public Sub GetLendableFlag(ByRef SQL_Con As SqlConnection, ByVal dy As String, ByRef LendFlg As Integer, ByRef OpenFlg As Integer)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader

        ' m10_code is matched against dy as text, so dy must be in the exact form the calendar key
        ' is stored in. A date written any other way finds no row and leaves both flags as the
        ' caller preset them.
        SQL_sql = "SELECT m10_closeflag,m10_lendflag FROM m10_calendar WHERE m10_code=@dy"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@dy", If(dy, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            ' Column 0 (m10_closeflag) goes to OpenFlg and column 1 (m10_lendflag) goes to
            ' LendFlg. Both are read through .Value, so a NULL in either column throws
            ' SqlNullValueException rather than giving a default. Only the first matching row is
            ' read.
            OpenFlg = SQL_dr.GetSqlInt16(0).Value
            LendFlg = SQL_dr.GetSqlInt16(1).Value
        End If
        SQL_dr.Close()
        ' The reader is closed before the command is disposed, which frees the connection for the
        ' caller's next query.
        SQL_Cmd.Dispose()
    End Sub
#End Region

#Region "m30_collection"
    ''' <summary>
    ''' Returns False when no valid copy (m30_valid=0) has this code. In that case the ret_m30_*
    ''' fields keep whatever an earlier call left in them. Columns other than 0 are read with .Value
    ''' and must not be NULL.
    ''' </summary>
    Public Function GetBookData(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Boolean
        Dim SQL_Cmd As SqlCommand ' 借りようとする本を取得
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int16 As SqlTypes.SqlInt16
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim ret As Boolean

        ' The new-book flag is refreshed before the SELECT, so m30_newbook read below is current.
        ' The code is inlined into SQL text here, so single quotes are doubled.
        Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" + If(m30_code, "").Replace("'", "''") + "'")

        ret = False
        ' The column positions in this SELECT are fixed in the GetSql* calls below, from 0 for the
        ' ksno code through 1 for the title code up to 13 for the status. Adding or reordering a
        ' column means renumbering every read. Only copies with m30_valid=0 qualify, and if a code
        ' appears more than once only the first row read is used.
        SQL_sql = "SELECT m30_j23_ksno_code,m30_j23_code,m30_stopflg,m30_ownflg,m30_unknownflg,m30_lossflg,m30_m22_code,m30_remove,m30_repairflg,m30_exhibitionflg,m30_checkflg,m30_newbookday,m30_newbook,m30_status FROM m30_collection WHERE m30_code =@m30_code AND m30_valid=0"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            ' Column 0 is the only one checked for NULL. A NULL here becomes an empty string
            ' instead of throwing.
            If SQL_dr.IsDBNull(0) Then
                ret_m30_j23_ksno_code = ""
            Else
                ret_m30_j23_ksno_code = SQL_dr.GetSqlString(0).Value
            End If
            ' ret_m30_j23_code is the key that both title lookups below use once this reader has
            ' been closed.
            SQL_Int32 = SQL_dr.GetSqlInt32(1)
            ret_m30_j23_code = SQL_Int32.Value
            SQL_Int16 = SQL_dr.GetSqlInt16(2)
            ret_m30_stopflg = SQL_Int16.Value
            SQL_Int16 = SQL_dr.GetSqlInt16(3)
            ret_m30_ownflg = SQL_Int16.Value
            SQL_Int16 = SQL_dr.GetSqlInt16(4)
            ret_m30_unknownflg = SQL_Int16.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(5)
            ret_m30_lossflg = SQL_Int16.Value
            ' m30_m22_code is read through .Value without a NULL test, so every valid copy row
            ' needs a value in this column.
            ret_m30_m22_code = SQL_dr.GetSqlString(6).Value
            SQL_Int16 = SQL_dr.GetSqlInt16(7)
            ret_m30_remove = SQL_Int16.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(8)
            ret_m30_repairflg = SQL_Int16.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(9)
            ret_m30_exhibitionflg = SQL_Int16.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(10)
            ret_m30_checkflg = SQL_Int16.Value

            ' m30_newbookday must also be non-NULL, because SqlDateTime.Value throws on NULL just
            ' as the integer reads do.
            Dim SQL_DateTime As SqlTypes.SqlDateTime
            SQL_DateTime = SQL_dr.GetSqlDateTime(11)
            ret_m30_newbookday = SQL_DateTime.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(12)
            ret_m30_newbookFlag = SQL_Int16.Value

            SQL_Int16 = SQL_dr.GetSqlInt16(13)
            ret_m30_status = SQL_Int16.Value

            ' ret becomes True only after all fourteen columns have been copied. If an exception
            ' is thrown part-way, some ret_m30_* fields hold new values and the rest still hold
            ' the previous call's values.
            ret = True
        Else
        End If
        ' The reader must be closed here because the title lookups below issue new commands on the
        ' same connection.
        SQL_dr.Close()

        ' 書誌情報を取得
        ret_m23_bname = ""
        ' The two ret_m23_* values are reset on every call, before ret is tested. After a failed
        ' lookup they are "" and -1, while the ret_m30_* values are left from earlier.
        ret_m23_m15_code = -1
        If ret = True Then
            ' ret_m30_j23_code is an Integer and is written into the SQL text as digits. A missing
            ' j23_book1 row leaves the name empty, and a NULL j23_bname throws at .Value.
            SQL_sql = "SELECT j23_bname FROM j23_book1 WHERE j23_code =" & ret_m30_j23_code.ToString
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_dr = SQL_Cmd.ExecuteReader()
            If SQL_dr.Read Then
                ret_m23_bname = SQL_dr.GetSqlString(0).Value
            End If
            SQL_dr.Close()

            ' The media code comes from j23_book2 and not from the copy. If that row is missing,
            ' ret_m23_m15_code stays -1. get_m15_code_from_j23_book gives 0 in the same situation.
            SQL_sql = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code =" & ret_m30_j23_code.ToString
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_dr = SQL_Cmd.ExecuteReader()
            If SQL_dr.Read Then
                SQL_Int16 = SQL_dr.GetSqlInt16(0)
                ret_m23_m15_code = SQL_Int16.Value
            End If
            SQL_dr.Close()
        End If
        Return ret
    End Function
#End Region

#Region "d01_lend"
    ' m30_codeで返却前の貸出を取得
    Public Function GetBookLend(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim ret As Boolean

        ret = False
        ' d01_d02_code <= 0 means the loan has no return attached yet. Only the first matching row
        ' is read into the ret_d01_* fields.
        SQL_sql = "SELECT d01_code,d01_m22_code,d01_d03_code,d01_m15_code,d01_extension FROM d01_lend WHERE d01_valid=0 AND d01_m30_code =@m30_code AND d01_d02_code <= 0"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' There is no ORDER BY, so if a copy has more than one matching open loan, the server
        ' decides which comes first. The ret_d01_* fields are written only on a hit and keep their
        ' earlier values on a miss.
        If SQL_dr.Read Then
            Dim SQL_Int16 As SqlTypes.SqlInt16
            Dim SQL_String As SqlTypes.SqlString
            ' d01_code and d01_d03_code are read with GetSqlInt64, so those columns must be
            ' 64-bit. A NULL in any of the five columns throws at .Value.
            ret_d01_code = SQL_dr.GetSqlInt64(0).Value
            SQL_String = SQL_dr.GetSqlString(1)
            ret_d01_m22_code = SQL_String.Value
            ret_d01_d03_code = SQL_dr.GetSqlInt64(2).Value
            SQL_Int16 = SQL_dr.GetSqlInt16(3)
            ret_d01_m15_code = SQL_Int16.Value
            SQL_Int16 = SQL_dr.GetSqlInt16(4)
            ret_d01_extension = SQL_Int16.Value
            ret = True
        End If
        SQL_dr.Close()

        Return ret
    End Function
#End Region

#Region "貸出可能なのか？"
    ' 貸出機能が自由なのか？
    ' 制限なら、ＯＫかキャンセルかのダイアログを出す必要が有る
    ' 0:OK 1:延滞有り 2:制限有り
    Public Function CheckLendOutofLimit() As Integer
        Dim m As Integer
        Dim deg1, deg2 As Integer
        ' Today has a zero time part. A due date of today at 00:00 is therefore not overdue, while
        ' any due date on an earlier day is.
        Dim nday As Date = Today ' システム日付を取得

        ' deg1 counts loans past the due date and deg2 counts loans past the overdue limit. Both
        ' compare against today, so a date equal to today does not count.
        deg1 = 0 ' 延滞
        deg2 = 0 ' 制限
        ' The loop reads ret_d01_planday_list and ret_d01_delayday_list from index 0 up to
        ' ret_d01_code_list_n - 1. Both lists must already hold at least that many entries for the
        ' current borrower. One loan can add to both counters.
        For m = 0 To ret_d01_code_list_n - 1
            If ret_d01_planday_list(m) < nday Then
                deg1 += 1
            End If

            If ret_d01_delayday_list(m) < nday Then
                deg2 += 1
            End If
        Next
        ' The overdue limit wins over the due date. Example: one loan due yesterday with its limit
        ' tomorrow returns 1, while a loan past its limit returns 2 even if others are merely
        ' late. An empty list returns 0.
        If deg2 > 0 Then ' ディレイで、最終確認入れる
            Return 2
        ElseIf deg1 > 0 Then ' パランで、最終確認入れる
            Return 1
        End If
        Return 0
    End Function

    '　j23_codeを指定、貸出可能な蔵書数を返す。
    Public Function CheckLedableBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer

        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim ret As Integer
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader

        ret = 0
        ' 本が貸出可能状態で有るか？
        SQL_sql = "SELECT COUNT(m30_code) FROM m30_collection" & _
        " WHERE m30_valid=0 AND m30_stopflg=0 AND m30_unknownflg=0 AND m30_lossflg=0 AND m30_remove<0" & _
        " AND m30_lendflg=0 AND m30_lendingflg=0 AND m30_j23_code=" & j23_code.ToString
        ' Counts copies of the title that are valid, not stopped, not unknown, not lost, have a
        ' negative m30_remove, and are neither lent (m30_lendflg) nor in the middle of a
        ' transaction (m30_lendingflg). Example: of four copies, one with m30_stopflg=1 and one
        ' with m30_lendingflg=1, the count is 2.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            ' COUNT always returns one row. A result of 0 therefore means no copy qualified, not
            ' that the row was missing.
            ret = SQL_Int32.Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    '　新着チェック・・・新着でない 意味:新着でない数
    '　j23_codeを指定、新着でない蔵書数を返す。
    Public Function CheckNotNewBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim ret As Integer
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader

        ret = 0
        ' 本が貸出可能状態で有るか？
        Search_lib.NewbookFlgMod(SQL_Con, " AND m30_j23_code=" + j23_code.ToString)
        SQL_sql = "SELECT COUNT(m30_code) FROM m30_collection" & _
        " WHERE m30_valid=0 AND m30_stopflg=0 AND m30_lossflg=0 AND m30_remove<0" & _
        " AND m30_newbook=0 AND m30_j23_code=" & j23_code.ToString
        ' Unlike CheckLedableBook, this count ignores m30_unknownflg, m30_lendflg and
        ' m30_lendingflg, so copies on loan or in the middle of a loan are counted as long as
        ' their refreshed m30_newbook is 0.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            ret = SQL_Int32.Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    '　禁帯出で貸出可能な蔵書数
    Public Function CheckNotStopBook(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim ret As Integer
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader

        ret = 0
        ' 本が貸出可能状態で有るか？
        SQL_sql = "SELECT COUNT(m30_code) FROM m30_collection" & _
        " WHERE m30_valid=0 AND m30_stopflg=1 AND m30_unknownflg=0 AND m30_lossflg=0 AND m30_remove<0" & _
        " AND m30_lendflg=0 AND m30_lendingflg=0 AND m30_j23_code=" & j23_code.ToString
        ' The conditions match CheckLedableBook except for m30_stopflg=1, so the two counts never
        ' overlap. For one title, the two results added together give every available copy whose
        ' stop flag is 0 or 1.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            ret = SQL_Int32.Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    ''' <summary>
    ''' Returns 0 when the title has no j23_book2 row.
    ''' </summary>
    Public Function get_m15_code_from_j23_book(ByRef SQL_Con As SqlConnection, ByVal j23_code As Integer) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim ret As Integer = 0
        Dim SQL_dr As SqlDataReader
        Dim SQL_sql As String

        ' The Integer j23_code is written into the SQL as digits. Only the first row is read, and
        ' a NULL j23_m15_code throws at .Value.
        SQL_sql = "SELECT j23_m15_code FROM j23_book2 WHERE j23_code=" & j23_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            ret = SQL_dr.GetSqlInt16(0).Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    ''' <summary>
    ''' Returns 0 when the code is not found. There is no m30_valid filter here, so withdrawn rows
    ''' are still read.
    ''' </summary>
    Public Function Get_m30_new(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim ret As Integer = 0
        Dim SQL_dr As SqlDataReader
        Dim SQL_sql As String

        SQL_sql = "SELECT m30_newbook FROM m30_collection WHERE m30_code = @m30_code"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' If several rows share this m30_code, withdrawn ones included, the first row the server
        ' returns decides the result.
        If SQL_dr.Read Then
            ret = SQL_dr.GetSqlInt16(0).Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    ''' <summary>
    ''' Returns 0 when the code is not found. There is no m30_valid filter.
    ''' </summary>
    Public Function Get_m30_stop(ByRef SQL_Con As SqlConnection, ByVal m30_code As String) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim ret As Integer = 0
        Dim SQL_dr As SqlDataReader
        Dim SQL_sql As String

        SQL_sql = "SELECT m30_stopflg FROM m30_collection WHERE m30_code = @m30_code"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' A NULL m30_stopflg throws at .Value rather than returning 0. The result 0 comes only
        ' from a code that was not found or a stored 0.
        If SQL_dr.Read Then
            ret = SQL_dr.GetSqlInt16(0).Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

#End Region

#Region "貸出可能日数"
    ' 貸出の最終日にちセット
    Public Function CheckLendMediaLimit(ByRef SQL_Con As SqlConnection, _
                                        ByVal m30_new As Integer, _
                                        ByVal m30_stop As Integer, _
                                        ByVal m22_code As String, _
                                        ByVal m15_code As Integer, _
                                        ByRef LimitDay1 As Date, _
                                        ByRef LimitDay2 As Date) As Integer

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim SQL_Int16 As SqlTypes.SqlInt16

        ' Return codes in the order they are tested: 5 for the overall stop-book limit, 3 for the
        ' overall new-book limit, 1 for the overall total, then for the matching media 6 for stop
        ' books, 4 for new books and 2 for the total. 0 means every test passed. The first limit
        ' reached returns at once, so a borrower over several limits sees only the earliest code.
        Dim ret As Integer
        Dim U1, U2, U3 As Integer

        Dim wkDelayDay As Integer
        Dim m As Integer

        U1 = 0 'media別貸出本数
        U2 = 0 '新着別貸出本数
        U3 = 0 '禁帯出貸出本数
        ret = 0

        ' Both dates are preset to today, so the ByRef outputs always hold a value. The due-date
        ' loop runs before any limit test, which means the dates are set even when a limit code is
        ' returned.
        LimitDay1 = Today
        LimitDay2 = LimitDay1
        wkDelayDay = 0
        ' If more than one media entry has this m15_code, each match rewrites the dates and
        ' queries m13 again, and the last match wins.
        For m = 1 To ret_media_count
            If ret_media_m15_code(m) = m15_code Then
                ' Due date is today plus the media's loan days, and the overdue limit adds
                ' m13_delayday on top. Example: 14 loan days and 7 delay days give today+14 and
                ' today+21. If no media entry matches, both dates stay at today.
                LimitDay1 = Today.Add(New TimeSpan(ret_media_m17_normal_day(m), 0, 0, 0))

                ' m13_library is read without a WHERE clause, so the first row returned supplies
                ' the delay days. With no row at all, the overdue limit equals the due date.
                SQL_sql = "SELECT m13_delayday FROM m13_library"
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_dr = SQL_Cmd.ExecuteReader()
                If SQL_dr.Read Then
                    SQL_Int16 = SQL_dr.GetSqlInt16(0)
                    wkDelayDay = SQL_Int16.Value
                Else
                    wkDelayDay = 0
                End If
                SQL_dr.Close()
                SQL_Cmd.Dispose()
                ' LimitDay2 is derived from LimitDay1 and not from today, so the overdue limit
                ' always lies wkDelayDay days after the due date.
                LimitDay2 = LimitDay1.Add(New TimeSpan(wkDelayDay, 0, 0, 0))
            End If
        Next

        ' The overall checks fire for any positive flag. The per-media checks below fire only when
        ' the flag equals exactly 1.
        If m30_stop > 0 Then
            '禁帯出本貸出の数をカウント M17_temporary_max
            SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code AND d01_m30_stopflg=1"
            ' Every count in this function uses the same open-loan test for borrower d01_m22_code:
            ' d01_valid=0 and d01_d02_code <= 0, meaning no return is linked yet. This first count
            ' covers stop-flagged loans across all media.
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            ' A COUNT without GROUP BY always returns one row, so the result of Read is not
            ' checked.
            SQL_dr.Read()
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            U3 = SQL_Int32.Value
            SQL_dr.Close()
            SQL_Cmd.Dispose()
            ' Entry 0 of each ret_media_m17_* table holds the overall limit, and entries 1 to
            ' ret_media_count hold per-media limits. A count equal to the limit already blocks the
            ' loan. Example: limit 10 with 10 open loans returns 5, because this loan would be the
            ' 11th.
            If U3 >= ret_media_m17_temporary_max(0) Then
                ret = 5
                Return ret
            End If
        End If

        If m30_new > 0 Then
            '新着本貸出の数をカウント M17_normalnew_max
            SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code AND d01_newbook=1"
            ' This counts open loans with d01_newbook=1 across all media and compares the result
            ' with entry 0 of the new-book limits. A limit of 0 blocks every new-book loan,
            ' because any count is at least 0.
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            SQL_dr.Read()
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            U2 = SQL_Int32.Value
            SQL_dr.Close()
            SQL_Cmd.Dispose()
            If U2 >= ret_media_m17_normalnew_max(0) Then
                ret = 3
                Return ret
            End If
        End If

        '本全体の貸出の数をカウント M17_normal_max
        SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code"
        ' The overall total is checked for every book, whatever its flags, so a plain book is
        ' still held to ret_media_m17_normal_max(0). Example: with a limit of 5 and four open
        ' loans, U1 is 4, the test fails, and checking moves on to the media loop.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_Int32 = SQL_dr.GetSqlInt32(0)
        U1 = SQL_Int32.Value
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        If U1 >= ret_media_m17_normal_max(0) Then
            ret = 1
            Return ret
        End If

        'media別の本貸出の数をカウント
        For m = 1 To ret_media_count
            ' For a matching media entry, all three per-media counts are fetched first, and then
            ' tested in the order stop, new, total. m15_code is an Integer and is written into the
            ' SQL as digits.
            If ret_media_m15_code(m) = m15_code Then

                '禁帯出本貸出の数をカウント M17_temporary_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString & " AND d01_m30_stopflg=1"
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U3 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '新着本貸出の数をカウント M17_newbook_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString & " AND d01_newbook=1"
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U2 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '本全体の貸出の数をカウント M17_normal_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U1 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '禁帯出本貸出の数をカウント
                If m30_stop = 1 And U3 >= ret_media_m17_temporary_max(m) Then
                    ret = 6
                    Return ret
                End If

                '新着本貸出の数をカウント
                If m30_new = 1 And U2 >= ret_media_m17_normalnew_max(m) Then
                    ret = 4
                    Return ret
                End If

                '本全体の貸出の数をカウント
                If U1 >= ret_media_m17_normal_max(m) Then
                    ret = 2
                    Return ret
                End If
            End If
        Next
        ' Reaching this point means every test passed. ret is still 0, and LimitDay1 and LimitDay2
        ' carry the dates computed at the start.
        Return ret
    End Function

    ' この処理にて貸出機能が可能になっているか
    '   NG1:貸出総数オーバー
    '   NG2:メディア別、貸出本数オーバー
    '   NG3:新着貸出総本数オーバー
    '   NG4:メディア別、新着貸出本数オーバー
    ' 貸出、可能な場合は０を返す。
    Public Function CheckLendMediaLimit3(ByRef SQL_Con As SqlConnection, _
                                        ByVal m30_new As Integer, _
                                        ByVal m30_stop As Integer, _
                                        ByVal m22_code As String, _
                                        ByVal m15_code As Integer, _
                                        ByRef LimitDay1 As Date, _
                                        ByRef LimitDay2 As Date) As Integer
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int16 As SqlTypes.SqlInt16
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim ret As Integer
        Dim U1, U2, U3 As Integer
        Dim m As Integer
        Dim wkDelayDay As Integer
        U1 = 0 'media別貸出本数
        U2 = 0 '新着別貸出本数
        U3 = 0 '禁帯出貸出本数
        ' The return codes and the order of the tests are the same as in CheckLendMediaLimit. The
        ' only difference is how the two dates are chosen.
        ret = 0
        LimitDay1 = Today
        LimitDay2 = LimitDay1
        wkDelayDay = 0
        ' Unlike CheckLendMediaLimit, the due dates here come from entry 0 of the media tables,
        ' because m is still 0 at this point. m15_code plays no part in LimitDay1 or LimitDay2.
        LimitDay1 = Today.Add(New TimeSpan(ret_media_m17_normal_day(m), 0, 0, 0))
        SQL_sql = "SELECT m13_delayday FROM m13_library"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            SQL_Int16 = SQL_dr.GetSqlInt16(0)
            wkDelayDay = SQL_Int16.Value
        Else
            wkDelayDay = 0
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        ' m13_delayday is read once, outside any media loop, so this query runs even when m15_code
        ' matches no media entry. Example: entry 0 with 14 loan days and 7 delay days gives
        ' today+14 and today+21 for every media.
        LimitDay2 = LimitDay1.Add(New TimeSpan(wkDelayDay, 0, 0, 0))
        If m30_stop > 0 Then
            '禁帯出本貸出の数をカウント M17_temporary_max
            SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code AND d01_m30_stopflg=1"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            SQL_dr.Read()
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            U3 = SQL_Int32.Value
            SQL_dr.Close()
            SQL_Cmd.Dispose()
            ' From here on, the queries and comparisons are those of CheckLendMediaLimit, and the
            ' function returns 5, 3, 1, 6, 4 or 2 at the first limit reached.
            If U3 >= ret_media_m17_temporary_max(0) Then
                ret = 5
                Return ret
            End If
        End If
        If m30_new > 0 Then
            '新着本貸出の数をカウント M17_normalnew_max
            SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code AND d01_newbook=1"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            SQL_dr.Read()
            SQL_Int32 = SQL_dr.GetSqlInt32(0)
            U2 = SQL_Int32.Value
            SQL_dr.Close()
            SQL_Cmd.Dispose()
            If U2 >= ret_media_m17_normalnew_max(0) Then
                ret = 3
                Return ret
            End If
        End If
        '本全体の貸出の数をカウント M17_normal_max
        SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_Int32 = SQL_dr.GetSqlInt32(0)
        U1 = SQL_Int32.Value
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        If U1 >= ret_media_m17_normal_max(0) Then
            ret = 1
            Return ret
        End If

        'media別の本貸出の数をカウント
        For m = 1 To ret_media_count
            ' This loop reuses m. The dates above were already computed with m still 0, so nothing
            ' in this loop changes LimitDay1 or LimitDay2.
            If ret_media_m15_code(m) = m15_code Then
                '禁帯出本貸出の数をカウント M17_temporary_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString & " AND d01_m30_stopflg=1"
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U3 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '新着本貸出の数をカウント M17_newbook_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString & " AND d01_newbook=1"
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U2 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '本全体の貸出の数をカウント M17_normal_max
                SQL_sql = "SELECT count(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code <= 0 AND d01_m22_code =@m22_code" & _
                            " AND d01_m15_code=" & m15_code.ToString
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                SQL_dr = SQL_Cmd.ExecuteReader()
                SQL_dr.Read()
                SQL_Int32 = SQL_dr.GetSqlInt32(0)
                U1 = SQL_Int32.Value
                SQL_dr.Close()
                SQL_Cmd.Dispose()

                '禁帯出本貸出の数をカウント
                If m30_stop = 1 And U3 >= ret_media_m17_temporary_max(m) Then
                    ret = 6
                    Return ret
                End If

                '新着本貸出の数をカウント
                If m30_new = 1 And U2 >= ret_media_m17_normalnew_max(m) Then
                    ret = 4
                    Return ret
                End If

                '本全体の貸出の数をカウント
                If U1 >= ret_media_m17_normal_max(m) Then
                    ret = 2
                    Return ret
                End If
            End If
        Next
        Return ret
    End Function

#End Region

    ''' <summary>
    ''' True only while the extensions used are below the media's limit. Example: limit 2 allows the
    ''' call with d01_extension 1 but not 2. An unknown m15_code gives False.
    ''' </summary>
    Public Function CheckLendContN(ByVal d01_extension As Integer, ByVal m15_code As Integer) As Boolean
        Dim m As Integer

        ' Only the first media entry with this m15_code is consulted, since both branches return.
        ' A limit of 0 makes every extension fail, even a first one with d01_extension 0.
        For m = 1 To ret_media_count
            If ret_media_m15_code(m) = m15_code Then
                If ret_media_m17_normal_ext(m) > d01_extension Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next
        Return False
    End Function

#Region "d01_lend ExclusiveFlag = 1"
    ''' <summary>
    ''' Shows the exhibition-book warning and decides from LoginUserFlag.Counter(26) whether lending
    ''' may go on. Settings 0 to 2 always give True after the box. Settings 3 and above give True
    ''' only when the box's Tag is 1, so setting 4 shows the cannot-lend text and then also depends
    ''' on that value.
    ''' </summary>
    Public Function DispCheckLendExhibition() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        ' A new Sys200_PopupImg is created on each call, and only its Book01, Hai and Iie images
        ' are used.
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は展示本です" + vbNewLine + "本の状態を修正してください"
        ' Setting 3 switches the box to the question form (PopMd 1). Setting 4 keeps PopMd 2 with
        ' a cannot-lend text. Any other value keeps the first message.
        If LoginUserFlag.Counter(26) = 3 Then
            PopMd = 1
            PopMsg = "この本は展示本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(26) = 4 Then
            PopMd = 2
            PopMsg = "この本は展示本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出できません"
        End If
        ' The setting itself is the first argument and LoginUserFlag.Counter(12) is the third. The
        ' No image is passed even when PopMd is 2.
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(26), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        ' The answer is taken from Tag right after construction, and the box is disposed before
        ' the value is used.
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If LoginUserFlag.Counter(26) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If
        Return False
    End Function

    ' 貸出中止なら　false
    Public Function DispCheckLendRepair() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は修理中本です" + vbNewLine + "本の状態を修正してください"
        ' Uses the same message variants and decision rule as DispCheckLendExhibition, here driven
        ' by LoginUserFlag.Counter(25) for a copy under repair. 3 turns the box into a question, 4
        ' adds the cannot-lend line, and any other value shows the plain warning.
        If LoginUserFlag.Counter(25) = 3 Then
            PopMd = 1
            PopMsg = "この本は修理中本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(25) = 4 Then
            PopMd = 2
            PopMsg = "この本は修理中本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出できません"
        End If
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(25), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        ' A Counter(25) value below 3 returns True whatever Tag holds. From 3 upward, only a Tag
        ' of 1 returns True.
        If LoginUserFlag.Counter(25) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function DispCheckLendUnknown() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は不明本です" + vbNewLine + "本の状態を修正してください"
        ' The warning for a copy marked unknown follows the same flow, driven by
        ' LoginUserFlag.Counter(22). Values 3 and 4 pick the question and cannot-lend texts, and
        ' the return rule matches the exhibition check.
        If LoginUserFlag.Counter(22) = 3 Then
            PopMd = 1
            PopMsg = "この本は不明本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(22) = 4 Then
            PopMd = 2
            PopMsg = "この本は不明本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出できません"
        End If
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(22), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If LoginUserFlag.Counter(22) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function DispCheckLendLoss() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は紛失本です" + vbNewLine + "本の状態を修正してください"
        ' The warning for a lost copy follows the same flow, driven by LoginUserFlag.Counter(23).
        ' Below 3 the result is True whatever the answer, and from 3 upward it depends on a Tag of
        ' 1.
        If LoginUserFlag.Counter(23) = 3 Then
            PopMd = 1
            PopMsg = "この本は紛失本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(23) = 4 Then
            PopMd = 2
            PopMsg = "この本は紛失本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出できません"
        End If
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(23), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If LoginUserFlag.Counter(23) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function DispCheckLendRemove() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は除籍本です" + vbNewLine + "本の状態を修正してください"
        ' The warning for a withdrawn copy follows the same flow, driven by
        ' LoginUserFlag.Counter(24), with the same message variants and the same return rule as
        ' the other state checks.
        If LoginUserFlag.Counter(24) = 3 Then
            PopMd = 1
            PopMsg = "この本は除籍本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(24) = 4 Then
            PopMd = 2
            PopMsg = "この本は除籍本です" + vbNewLine + "本の状態を修正してください" + vbNewLine + "貸出できません"
        End If
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(24), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If LoginUserFlag.Counter(24) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If
        Return False
    End Function
    Public Function DispCheckLendStopflg() As Boolean
        Dim PopMd As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は禁帯出本です" + vbNewLine + "貸出できません"
        ' Unlike the other state checks, the stop-book check's default text already says lending
        ' is impossible, and setting 4 shows that same text again. The setting is
        ' LoginUserFlag.Counter(17).
        If LoginUserFlag.Counter(17) = 3 Then
            PopMd = 1
            PopMsg = "この本は禁帯出本です" + vbNewLine + "貸出を行いますか？"
        End If
        If LoginUserFlag.Counter(17) = 4 Then
            PopMd = 2
            PopMsg = "この本は禁帯出本です" + vbNewLine + "貸出できません"
        End If

        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(17), PopMd, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If LoginUserFlag.Counter(17) < 3 Then
            Return True
        Else
            ' PopMd stays 2 for every setting except 3. So any setting from 4 upward ends in True,
            ' and only setting 3 depends on the answer. Settings below 3 return True before the
            ' answer is looked at.
            If PopReturn = 1 Or PopMd = 2 Then
                Return True
            End If
        End If
        Return False
    End Function
#End Region

#Region "延滞の場合"
    ' 貸出、しますか？/貸出やめますか？
    ' 本を返しましょう/警告
    '　back:1/貸出を強制する2/貸出を中止する
    Public Function DispCheckLendOutofLimit(ByVal MessageMode As Integer, _
                                            ByVal lc As Integer, _
                                            ByRef d_MediaLendBase As System.Windows.Forms.Label, _
                                            ByRef d_MediaLend As System.Windows.Forms.Label) As Boolean
        Dim PopMd As Integer = 1 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2


        LendOKImg = Nothing ' 使わない
        ' The count label is hidden first and shown again only on the paths that let the loan go
        ' ahead.
        d_MediaLend.Visible = False

        ' MessageMode is the 0, 1 or 2 result of CheckLendOutofLimit. Any other value skips every
        ' case: the count label stays hidden, d_MediaLendBase keeps its text, and the function
        ' returns False.
        Select Case MessageMode
            Case 0
                ' With nothing overdue, the outcome depends only on lc, the number of loans still
                ' allowed. Example: lc = 3 shows 3 in d_MediaLend and returns True. lc = 0 changes
                ' the base text and returns False without any box.
                If lc > 0 Then
                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    PopReturn = 1
                Else
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                End If

            Case 1
                ' When Counter(38) is 0, a plain overdue blocks lending: the box is shown, the
                ' base label says no more loans, PopReturn stays 0 and the result is False. Any
                ' other value shows a warning and lets the loan go ahead.
                If LoginUserFlag.Counter(38) = 0 Then
                    PopMsg = "延滞があるため貸出できません。" + vbNewLine + "貸出を中止します。"
                    ' 時間たてば自動的に終了「終了：貸出画面に戻る」
                    PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), _
                                                    PopSecList.Book01.Image, _
                                                    PopMsg, _
                                                    PopSecList.Hai.Image, _
                                                    Nothing, _
                                                    LendOKImg)
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                    PopupBox.Dispose()

                Else
                    PopMsg = "延滞があります、返却・延長をして下さい。" + vbNewLine + "貸出をします"
                    ' 時間たてば自動的に終了
                    PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), _
                                                    PopSecList.Book01.Image, _
                                                    PopMsg, _
                                                    PopSecList.Hai.Image, _
                                                    Nothing, _
                                                    LendOKImg)

                    ' The box's answer is not read here. On this path the loan always goes ahead
                    ' and the remaining count lc is displayed.
                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    PopReturn = 1
                    PopupBox.Dispose()
                    PopReturn = 1
                End If

            Case 2
                ' Long overdue uses Counter(40) as its blocking switch. The blocking box takes its
                ' first argument from Counter(16), while the go-ahead box below uses Counter(39).
                If LoginUserFlag.Counter(40) = 0 Then
                    PopMsg = "長期延滞があるため貸出できません。" + vbNewLine + "貸出を中止します。"
                    ' 時間たてば自動的に終了「終了：貸出画面に戻る」
                    PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(16), 1, LoginUserFlag.Counter(12), _
                                                    PopSecList.Book01.Image, _
                                                    PopMsg, _
                                                    PopSecList.Hai.Image, _
                                                    Nothing, _
                                                    LendOKImg)
                    ' On this blocking path PopReturn stays 0, so False is returned and the count
                    ' label stays hidden.
                    d_MediaLendBase.Text = "図書はこれ以上借りられません"
                    PopupBox.Dispose()

                Else
                    PopMsg = "長期延滞があります、返却をして下さい。" + vbNewLine + "貸出をします"
                    ' 時間たてば自動的に終了
                    PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(39), 1, LoginUserFlag.Counter(12), _
                                                    PopSecList.Book01.Image, _
                                                    PopMsg, _
                                                    PopSecList.Hai.Image, _
                                                    Nothing, _
                                                    LendOKImg)

                    d_MediaLendBase.Text = "図書はあと　　　点借りられます"
                    d_MediaLend.Text = lc.ToString
                    d_MediaLend.Visible = True
                    PopReturn = 1
                    PopupBox.Dispose()
                    PopReturn = 1
                End If

        End Select

        ' True is returned exactly on the paths that set PopReturn to 1, and only those paths made
        ' d_MediaLend visible.
        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "本貸出をしようとしている本が貸し出し中の場合"
    '　Selfは自分が借りている本
    Public Function DispLend_LenddingBook(ByVal Self As Boolean) As Boolean
        Dim ret As Boolean = True

        Dim PopMd As Integer = 1 ' OKの後、○秒後に自動的に戻る
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' Self False means another borrower holds the copy. The box offers a return followed by a
        ' new loan and has only a Yes image. Self True means this borrower already holds it. The
        ' box then offers an extension with both Yes and No images.
        If Self = False Then
            PopMsg = "他者貸し出し中の本のため、返却処理を行ったのちに、貸出をしますか。"
            PopupBox = New Sys200_Popup2(m18_counter19, 1, m18_counter12, PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        Else
            If Self = True Then
                PopMsg = "貸し出し期間を延長しますか。"
                PopupBox = New Sys200_Popup2(m18_counter18, 1, m18_counter12, PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, PopSecList.Iie.Image, LendOKImg)
            End If
        End If
        ' Here the answer is read from the box's md2 member and not from Tag. In either branch,
        ' only a value of 1 returns True.
        PopReturn = PopupBox.md2
        PopupBox.Dispose()

        If Self = False Then
            If PopReturn = 1 Then
                Return True
            End If
        Else
            If Self = True Then
                If PopReturn = 1 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
#End Region

#Region "利用者の予約本がある場合"
    Public Function DispLendCheckForOtherUser() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "他の人が予約しているため貸出できません。貸出を中止しますか？"
        ' m18_counter20 and m18_counter12 are module fields, so
        ' Sys200_0X_Read_m18_authoperate_vaules must already have run. Otherwise both arguments
        ' are 0.
        PopupBox = New Sys200_Popup2(m18_counter20, 1, m18_counter12, PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, PopSecList.Iie.Image, LendOKImg)

        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        ' The box is driven by m18_counter20, but the decision uses LoginUserFlag.Counter(20). For
        ' values below 3 this returns True whatever the answer.
        If LoginUserFlag.Counter(20) < 3 Then
            Return True
        Else
            If PopReturn = 1 Then
                Return True
            End If
        End If

        Return False
    End Function
#End Region

#Region "貸出を中止します"
    '　貸出中止は中断、貸出とは別701
    Public Function DispLendCancelCont(ByVal self As Boolean) As Boolean
        Dim ret As Boolean = False

        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない

        ' Both branches show the same text. self only chooses which setting goes to the box:
        ' Counter(19) for someone else's loan and Counter(18) for the borrower's own.
        If self = False Then
            PopMsg = "貸出を中止しました。" + vbNewLine + "この本は貸し出し状態のままです。必要に応じ返却処理を行ってください。"
            ' 時間たてば自動的に終了「終了：貸出画面に戻る」
            PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(19), 1, LoginUserFlag.Counter(12), _
                                            PopSecList.Book01.Image, _
                                            PopMsg, _
                                            PopSecList.Hai.Image, _
                                            PopSecList.Iie.Image, _
                                            LendOKImg)
        Else
            If self = True Then
                PopMsg = "貸出を中止しました。" + vbNewLine + "この本は貸し出し状態のままです。必要に応じ返却処理を行ってください。"
                ' 時間たてば自動的に終了「終了：貸出画面に戻る」
                PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(18), 1, LoginUserFlag.Counter(12), _
                                                PopSecList.Book01.Image, _
                                                PopMsg, _
                                                PopSecList.Hai.Image, _
                                                PopSecList.Iie.Image, _
                                                LendOKImg)
            End If
        End If
        PopReturn = PopupBox.Tag

        PopupBox.Dispose()

        ' ret stays False unless the box's Tag is exactly 1.
        If PopReturn = 1 Then
            ret = True
        End If
        Return ret
    End Function
#End Region

#Region "貸出冊数超過"
    '　貸出機能が制限に達した場合
    '　戻り値:true中止 false実行
    Public Function DispExtensionLimit2() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "メディア別延長数が制限を越えています。貸出できません。"
        ' The first argument is the fixed value 3 instead of a setting, and only a Yes image is
        ' given. The result is True only for a Tag of 1.
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The text matches return code 1 of CheckLendMediaLimit. DispLendLimit2 to 6 match codes 2 to
    ''' 6 in the same way. Per the region's header, True means the loan is cancelled.
    ''' </summary>
    Public Function DispLendLimit1() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "貸出総数が制限を越えています。貸出できません。"
        ' This and the five following limit notices all pass the fixed first argument 3, only a
        ' Yes image and Counter(12), and test Tag for 1. Only the message differs.
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DispLendLimit2() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "メディア別貸出総数が制限を越えています。貸出できません。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function DispLendLimit3() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' Codes 3 and 4 come from CheckLendMediaLimit only when the copy's new-book flag is
        ' positive (3) or exactly 1 (4).
        PopMsg = "新着総貸出数が制限を越えています。貸出できません。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DispLendLimit4() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "メディア別、新着貸出数が制限を越えています。貸出できません。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DispLendLimit5() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' Codes 5 and 6 come only for stop books, when the copy's stop flag is positive (5) or
        ' exactly 1 (6).
        PopMsg = "禁帯出貸出数が制限を越えています。貸出できません。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DispLendLimit6() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "メディア別、禁帯出貸出数が制限を越えています。貸出できません。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), PopSecList.Book01.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()

        If PopReturn = 1 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "貸出、貸出中止強制貸出NewWindow"
    ''' <summary>
    ''' LendMd 1 to 6 pick the text and image. Any other value shows an empty message with the
    ''' Book01 image. The box stays up for m18_counter37 seconds.
    ''' </summary>
    Public Sub DispBookLend_END(ByVal LendMd As Integer)
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2
        Dim SendImg As System.Drawing.Image

        SendImg = PopSecList.Book01.Image
        LendOKImg = Nothing ' 使わない
        ' Odd modes (lent, forced return then lent, extended) use Book01. Even modes (cancelled,
        ' lent to someone else, extension stopped) use Book02.
        Select Case LendMd
            Case 1
                SendImg = PopSecList.Book01.Image
                PopMsg = "貸出を完了しました"
            Case 2
                SendImg = PopSecList.Book02.Image
                PopMsg = "貸出を中止しました"
            Case 3
                SendImg = PopSecList.Book01.Image
                PopMsg = "強制返却し、貸出をしました"
            Case 4
                SendImg = PopSecList.Book02.Image
                PopMsg = "他の人が借りている本です"
            Case 5
                SendImg = PopSecList.Book01.Image
                PopMsg = "貸出を延長しました"
            Case 6
                SendImg = PopSecList.Book02.Image
                PopMsg = "延長を中止しました。返却処理をして下さい"
        End Select

        ' The first argument is 2 and neither a Yes nor a No image is given. The box only informs,
        ' and its answer is never read.
        PopupBox = New Sys200_Popup2(2, 1, m18_counter37, SendImg, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

#End Region

#Region "貸出不可日"
    '　貸出不可日制限(1:制限)
    Public Sub DispNotLendableDay()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "本日は貸出禁止日です"
        ' The first argument is 2, the display time is Counter(12) and there are no buttons.
        ' Nothing is returned, so the caller alone decides how to continue after this notice.
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub
#End Region
#Region "予約本受付"
    Public Sub DispReserveBookKeep(ByVal m22_name As String, ByVal d03_code_list_n As Integer)
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image

        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' 時間たてば自動的に終了「終了：貸出画面に戻る」
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(14), 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        "あなたが予約した本を受け取れます。", _
                                        PopSecList.Hai.Image, _
                                        Nothing, _
                                        LendOKImg)

        PopupBox.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' md matches the result of CheckLendOutofLimit. Any value other than 1 or 2 shows an empty
    ''' message.
    ''' </summary>
    Public Sub DispLendOutofLimit(ByVal md As Integer)
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        Select Case md
            Case 1
                PopMsg = "本は期限内に返しましょう。"
            Case 2
                PopMsg = "延滞期限をこえて借りている本があります。"
        End Select
        ' The first argument comes from Counter(16) and the image is Book02, unlike the plain
        ' notices below, which use 2 and Book01.
        PopupBox = New Sys200_Popup2(LoginUserFlag.Counter(16), 1, LoginUserFlag.Counter(12), _
        PopSecList.Book02.Image, PopMsg, PopSecList.Hai.Image, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

#Region "選択カートに追加不可能"
    '［115］返却バーコード入力、貸出可能な本が存在する時
    Public Sub DispNotLendBook()
        ' The notices from here to DispReservedOk follow one pattern: first argument 2, display
        ' time Counter(12), the Book01 image, no buttons and no answer read. Only the message
        ' differs.
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "貸し出し中の本ではありません"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    Public Sub DispUserChage()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' No state changes here. The method only shows that a borrower barcode was read and the
        ' borrower was changed.
        PopMsg = "利用者バーコードが読み込まれました" + vbNewLine + "利用者を変更しました"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    '［115］返却バーコード入力、返却対象バーコードでない時
    Public Sub DispNotBookCode()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "蔵書のバーコードではありません"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    '［116］利用者バーコード入力、利用者バーコードを読み込めない時
    Public Sub DispUserCodeError()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "利用者バーコードが正しくありません"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub


    Public Sub DispLendableBook()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "貸出可能な本があります。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    Public Sub DispReservedBook()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "既に予約済みの本です。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    Public Sub DispCantReserveNewBook()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "新着本は予約できません。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub


    Public Sub DispReservedLimit1()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        ' Neither reservation-limit notice returns anything, so the caller has to stop the action
        ' itself after showing it.
        PopMsg = "予約総数が制限を越えているため貸出できません。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    Public Sub DispReservedLimit2()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "メディア別予約総数が制限を越えているため貸出できません。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

    Public Sub DispReservedOk()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "予約が完了しました。"
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub

#End Region

#Region "返却予約本"
    Public Sub DispReservedBookReturn()
        Dim PopMsg As String = ""
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "この本は予約されています。取り置きして下さい。"
        ' This notice appears on return to have the copy held for a reservation. No reservation or
        ' copy flag is changed here.
        PopupBox = New Sys200_Popup2(2, 1, LoginUserFlag.Counter(12), _
        PopSecList.Book01.Image, PopMsg, Nothing, Nothing, LendOKImg)
        PopupBox.Dispose()
    End Sub
#End Region

#Region "Log追加"
    Public Sub xxx_ListLogAdd_d01(ByVal d_code As Long)
    End Sub
    Public Sub xxx_ListLogAdd_d02(ByVal d_code As Long)
    End Sub
#End Region

    Public Function DispLend_Bt_Cancel() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = "本当に貸出を削除しますか？"
        ' A confirmation with first argument 3 and both Yes and No images. It gives True only for
        ' a Tag of 1. DispLend_Bt_RetForcel and DispLend_Bt_Loss below use the same pattern for a
        ' forced return and for marking a copy lost.
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If PopReturn = 1 Then
            Return True
        End If
        Return False
    End Function

    Public Function DispLend_Bt_RetForcel() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = ""
        PopMsg = "本当に強制返却しますか？本が不明の場合は紛失が適当です。"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If PopReturn = 1 Then
            Return True
        End If
        Return False
    End Function

    Public Function DispLend_Bt_Loss() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = ""
        PopMsg = "本当に紛失処理しますか？"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        PopSecList.Iie.Image, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If PopReturn = 1 Then
            Return True
        End If
        Return False
    End Function
#Region "d_returnでの取消チェック"
    Public Function DispReturn_Bt_Cancel1() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = ""
        PopMsg = "他者に貸出されたため取消できません。(コード１)"
        ' Only a Yes image is given, so the box works as an acknowledgement. The two variants
        ' differ only in the code number at the end of the message.
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        Nothing, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If PopReturn = 1 Then
            Return True
        End If
        Return False
    End Function

    Public Function DispReturn_Bt_Cancel2() As Boolean
        Dim PopMsg As String = ""
        Dim PopReturn As Integer = 0
        Dim PopSecList As Sys200_PopupImg = New Sys200_PopupImg
        Dim LendOKImg() As System.Drawing.Image
        Dim PopupBox As Sys200_Popup2

        LendOKImg = Nothing ' 使わない
        PopMsg = ""
        PopMsg = "他者に貸出されたため取消できません。(コード２)"
        PopupBox = New Sys200_Popup2(3, 1, LoginUserFlag.Counter(12), _
                                        PopSecList.Book01.Image, _
                                        PopMsg, _
                                        PopSecList.Hai.Image, _
                                        Nothing, _
                                        LendOKImg)
        PopReturn = PopupBox.Tag
        PopupBox.Dispose()
        If PopReturn = 1 Then
            Return True
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' The m18_counter11 parameter shadows the module field of the same name. The full three-part
    ''' text appears only when m14_sumflg is 0 and the passed flag is non-zero.
    ''' </summary>
    Public Sub Disp_UserLendCount(ByVal d01_media_1_count As Integer, ByVal d01_media_1_count_month As Integer, _
                                    ByVal d01_media_1_count_all As Integer, ByRef lend_sum As Label, ByVal m14_sumflg As Integer, ByVal m18_counter11 As Integer)
        ' Example: counts 2, 5 and 40 with m14_sumflg 0 and flag 1 give the three-part text. The
        ' same counts with m14_sumflg 1 show only the 2 current loans.
        If m14_sumflg = 0 And m18_counter11 <> 0 Then
            lend_sum.Text = "貸出中 " + d01_media_1_count.ToString + "点  " + _
                            "月間貸出 " + d01_media_1_count_month.ToString + "点  " + _
                            "累積貸出 " + d01_media_1_count_all.ToString + " 点"
        Else
            lend_sum.Text = "貸出中 " + d01_media_1_count.ToString + "点"
        End If
    End Sub

    Public Sub Disp_UserLendable(ByVal lc As Integer, ByRef MediaLendBase As System.Windows.Forms.Label, ByRef MediaLend As System.Windows.Forms.Label)

        ' The texts match case 0 of DispCheckLendOutofLimit, but this version hides the count
        ' label itself in the else branch and shows no box.
        If lc > 0 Then
            MediaLendBase.Text = "図書はあと　　　点借りられます"
            MediaLend.Text = lc.ToString
            MediaLend.Visible = True
        Else
            MediaLendBase.Text = "図書はこれ以上借りられません"
            MediaLend.Visible = False
        End If
    End Sub

    ' 貸出完了！
    Private Function m30_status_remake(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m30_j23_code As Integer) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim ret As Boolean
        Dim SQL_dr As SqlDataReader
        Dim d03_code As Integer

        ' 予約本が有ったとしても予約済み
        SQL_sql = "SELECT count(d03_code) FROM d03_reserve WHERE d03_j23_code=" & m30_j23_code.ToString & " AND d03_d01_code <= 0"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' AndAlso keeps GetSqlInt32 from running when Read finds no row. Any open reservation on
        ' the title (d03_d01_code <= 0) gives status 34, and none gives 32. The count covers the
        ' whole title, not only this copy.
        If SQL_dr.Read AndAlso SQL_dr.GetSqlInt32(0).Value > 0 Then
            d03_code = 34 ' 予約済み
        Else
            d03_code = 32 '返却済み
        End If
        SQL_dr.Close()

        ' The status is an Integer written into the SQL as digits. Only the copy code goes in as a
        ' parameter.
        SQL_sql = "UPDATE m30_collection SET m30_status=" & d03_code.ToString & " WHERE m30_code=@m30_code"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return ret
    End Function

    ' d02_codeでd01_codeへの所属。
    Public Function d01_SetRet(ByRef SQL_Con As SqlConnection, ByVal d01_code As Long, ByVal d02_code As Long) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        ' Both assignments in one UPDATE see the row's pre-update values. That means
        ' d01_d02_code_old receives the previous return code before d01_d02_code is overwritten.
        ' Splitting this into two statements in the other order would lose the old value.
        SQL_sql = "UPDATE d01_lend SET d01_d02_code_old=d01_d02_code,d01_d02_code=" & d02_code.ToString & " WHERE d01_code=" & d01_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        ' True is returned whatever the UPDATE affected, including zero rows for an unknown
        ' d01_code.
        Return True
    End Function

    ' 貸出完了！（予約に対して貸出中なのか？）
    ' 貸出でもってｄ03に関連するフラグを全て落とす(2)
    ' 貸出中本は予約中⇒貸出中
    Private Sub d02_update_d03_assign_1(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long)

        '上と同じ=d03_assign：1'処理済み
        '上のd02_codeと同じ場合で決定
        '２個以上の予約は、a_del=0

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        '同じとき
        '=======旧貸出処理内部===============
        SQL_sql = "UPDATE d02_return SET d02_d03_assign=1 WHERE d02_code IN (SELECT d03_d02_code FROM d03_reserve WHERE d03_d02_code=" & d02_code.ToString & " AND d03_valid=0)"
        ' The subquery only returns d03_d02_code values equal to d02_code, so the IN list is
        ' either empty or that one code. In effect, the return row is marked d02_d03_assign=1 only
        ' when at least one valid reservation points at it.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ' 貸出完了！（予約に対して貸出中なのか？）
    ' 貸出でもってｄ03に関連するフラグを全て落とす(2)
    ' 貸出中本は予約中⇒貸出中
    Private Sub d02_update_d03_assign_0(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long)

        '上と同じ=d03_assign：1'処理済み
        '上のd02_codeと同じ場合で決定
        '２個以上の予約は、a_del=0

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        '同じとき
        '=======旧貸出処理内部===============
        SQL_sql = "UPDATE d02_return SET d02_d03_assign=1 WHERE d02_code IN (SELECT d03_d02_code FROM d03_reserve WHERE d03_d02_code=" & d02_code.ToString & " AND d03_valid=0)"
        ' The return row gets d02_d03_assign=1 only when a valid reservation's d03_d02_code equals
        ' d02_code. Otherwise no row changes.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ' 貸出完了！（予約に対して貸出中なのか？）
    Public Function m30_ret(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m30_j23_code As Integer, ByVal d01_code As Long) As Boolean
        '======================================================
        '貸出処理は無い！！すでに貸出中
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim ret As Boolean

        '=======旧m_lend_main内部のm30_collecionの時点で貸出中(ブロック解除)へ
        SQL_sql = "UPDATE m30_collection SET m30_lendingflg=0 WHERE m30_code=@m30_code"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        '================================
        Return ret
    End Function

    Public Function Remake_d03_FourceMe(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader

        ' The transaction is opened with plain T-SQL on this connection, so it spans every command
        ' below until COMMIT. If any command in between throws, COMMIT is never reached and the
        ' transaction stays open on the connection. The caller then has to roll it back.
        SQL_Cmd = New SqlCommand("BEGIN TRANSACTION", SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' 強制的に受け取り
        Dim d03_code As Long
        Dim d03_code2 As Long
        Dim d01_code As Long
        Dim m22_name As String
        Dim j23_code As Integer

        d03_code = 0
        d03_code2 = 0
        ' Looks for a valid reservation already assigned to this copy, one whose d03_d02_code is
        ' not 0. Only the first row read is used, and its borrower, title and d03_d02_code are
        ' kept for the steps below.
        SQL_sql = "SELECT d03_code,d03_m22_code,d03_j23_code,d03_d02_code FROM d03_reserve WHERE d03_m30_code=@m30_code AND d03_d02_code<>0 AND d03_valid=0"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then
            d03_code = SQL_dr.GetSqlInt64(0).Value
            Dim SQL_String As SqlTypes.SqlString
            Dim SQL_Int32 As SqlTypes.SqlInt32
            SQL_String = SQL_dr.GetSqlString(1)
            m22_name = SQL_String.Value
            SQL_Int32 = SQL_dr.GetSqlInt32(2)
            j23_code = SQL_Int32.Value
            d01_code = SQL_dr.GetSqlInt64(3).Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()

        ' The second lookup only runs when an assigned reservation was found. Otherwise j23_code
        ' would still be 0 and the search would be meaningless.
        If d03_code > 0 Then
            ' Finds this borrower's valid, unassigned (d03_d02_code=0) reservation for the same
            ' title. If there are several, the first row read is taken.
            SQL_sql = "SELECT d03_code FROM d03_reserve WHERE d03_m22_code=@m22_code AND d03_j23_code=" & j23_code.ToString & " AND d03_d02_code=0 AND d03_valid=0"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            If SQL_dr.Read Then
                d03_code2 = SQL_dr.GetSqlInt64(0).Value
            End If
            SQL_dr.Close()
            SQL_Cmd.Dispose()
        End If

        ' The reservation already assigned to this copy (d03_code) is detached and its assignment
        ' is handed to this user's waiting reservation for the same title (d03_code2). The value
        ' stored in d03_d02_code comes from the variable named d01_code, which holds the old
        ' reservation's d03_d02_code. If this user has no waiting reservation, nothing changes,
        ' but the transaction is still committed.
        If d03_code2 > 0 Then

            ' The old reservation is cleared first and the waiting one then receives the code.
            ' Example: reservation 101 holding 500 and this borrower's reservation 205 end up as
            ' 101 with 0 and 205 with 500.
            SQL_sql = "UPDATE d03_reserve SET d03_d02_code=0 WHERE d03_code=" & d03_code.ToString & " AND d03_valid=0"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            SQL_sql = "UPDATE d03_reserve SET d03_d02_code=" & d01_code.ToString & " WHERE d03_code=" & d03_code2.ToString & " AND d03_valid=0"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
        End If

        ' COMMIT runs whether or not anything was handed over, and the function returns True once
        ' it gets here.
        SQL_Cmd = New SqlCommand("COMMIT TRANSACTION", SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Returns the d03_code of this user's reservation on the copy's title that has no loan yet and
    ''' where d03_keep has reached d03_order. Returns 0 if there is none. With several matches, the
    ''' first row read wins.
    ''' </summary>
    Public Function IsReserveBook(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m22_code As String) As Long
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim ret As Long
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int64 As SqlTypes.SqlInt64
        ' 予約本が存在するか調べる。
        SQL_sql = "SELECT d03_code FROM d03_reserve " & _
                 " WHERE d03_m22_code =@m22_code" & _
                 " AND d03_d01_code <= 0 AND d03_keep >= d03_order AND d03_valid=0 " & _
                 " AND d03_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code)"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        ' The title comes from a subquery on m30_code. If the copy does not exist, the subquery
        ' yields NULL, no reservation matches and the result is 0.
        SQL_dr = SQL_Cmd.ExecuteReader()
        ret = 0
        If SQL_dr.Read Then
            SQL_Int64 = SQL_dr.GetSqlInt64(0)
            ret = SQL_Int64.Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret
    End Function

    ' 貸出現在不能
    ' 例：修理中⇒貸出中、予約状態
    Public Function d03_can_Reserve_d02(ByRef SQL_Con As SqlConnection, ByVal d02_code As Long) As Long

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_Int64 As SqlTypes.SqlInt64
        Dim SQL_dr As SqlDataReader
        Dim ret As Long

        ' Order matters here. Unlent reservations tied to this return are detached first, and
        ' their old value is kept in d03_d02_code_keep. The SELECT after this can then only find a
        ' reservation that already has a loan (d03_d01_code > 0).
        SQL_sql = "UPDATE d03_reserve SET d03_d02_code=0,d03_d02_code_keep=d03_d02_code WHERE d03_valid=0 AND d03_d01_code=0 AND d03_d02_code=" & d02_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL_sql = "SELECT d03_code FROM d03_reserve WHERE d03_valid=0 AND d03_d01_code>0 AND d03_d02_code=" & d02_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' Returns the first valid reservation already lent against this return, or 0. The
        ' detaching UPDATE above has run in either case.
        ret = 0
        If SQL_dr.Read Then
            SQL_Int64 = SQL_dr.GetSqlInt64(0)
            ret = SQL_Int64.Value
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
        Return ret

    End Function

    ' 予約を実施
    ' 何かの事情により、操作者が利用者から離れたものを本にする(予約本)
    ' 貸出中でも可能・・・貸出中で他者予約なし⇒貸出中+予約(押し付け)
    ' 出庫中
    Public Function BookReserveGo(ByRef SQL_Con As SqlConnection, ByVal m22_code As String, ByVal j23_code As Integer, ByVal m15_code As Integer) As Long
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim new_d03_code As Long

        ' A code of 0 or below means no reservation row was made, and nothing is written.
        new_d03_code = Make_d03_code(SQL_Con)
        ' Make_d03_code supplies the row to fill. The UPDATE below fills the row with that code
        ' and changes nothing if no such row exists.
        If new_d03_code <= 0 Then
            Return -1
        End If

        ' d03_valid=0 is set in this same UPDATE. That way the total and order rebuilds below
        ' already count the new reservation. Do not move them before it.
        SQL_sql = "UPDATE d03_reserve SET d03_syncflg=1,d03_valid=0,d03_m22_code=@m22_code" & _
                            ",d03_m22_code_old=@m22_code" & _
                            ",d03_j23_code=" & j23_code.ToString & _
                            ",d03_m23_code=(SELECT j23_ksno_code FROM j23_book1 WHERE j23_code=" & j23_code.ToString & ")" & _
                            ",d03_m15_code=" & m15_code.ToString & _
                            ",d03_reserveday='" & Today.ToString("yyyy/MM/dd 00:00:00") & "'" & _
                        " WHERE d03_code=" & new_d03_code.ToString
        ' d03_reserveday is today's date at midnight, as yyyy/MM/dd text. d03_m23_code comes from
        ' the title's j23_book1 row and is NULL if that row is missing. The borrower code is
        ' stored twice, as the current and the old value.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        '======予約処理部分で一番重要なのが(本来は次節参照)ここです=========
        '========d23のd23_totalのリメイクと、d03の各々のorderのリメイク処理==============
        BookReserve_d03_total_remake(SQL_Con, j23_code, "")
        ' The new code is returned only after both rebuilds have run. -1 is the only failure
        ' result.
        BookReserve_d03_order_remake(SQL_Con, j23_code, "")
        '======END===========================================================

        Return new_d03_code
    End Function
    ' 貸出完了！（予約に対して貸出中なのか？）
    Public Function BookLend_Set_m30_lendingflg0(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m30_returnday As Date) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        '=======旧m_lend_main内部のm30_collecionの時点で貸出中(ブロック解除)へ
        SQL_sql = "UPDATE m30_collection SET m30_lendingflg=0,m30_returnday='" & m30_returnday.ToString & "' WHERE m30_code=@m30_code"
        ' m30_lendingflg has three states, set here and in the two methods below: 1 while a loan
        ' is being made (BookLend sets it), 2 while a return is being made, and 0 when done.
        ' CheckLedableBook and CheckNotStopBook count a copy only at 0. The date is written
        ' through Date.ToString, so its text follows the current culture and must be one SQL
        ' Server can parse.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        '================================
        Return True
    End Function
    ' 貸出処理中に移行する
    Public Function BookLend_Set_m30_lendingflg1(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m30_lendday As Date) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        SQL_sql = "UPDATE m30_collection SET m30_lendingflg=1,m30_lendday='" & m30_lendday.ToString & "' WHERE m30_code=@m30_code"
        ' Also records m30_lendday. BookLend passes d01_lenddaytime here, so the copy's lend day
        ' carries the time of day as well.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        '================================
        Return True
    End Function
    ' 返却処理中に移行する
    Public Function BookLend_Set_m30_lendingflg2(ByRef SQL_Con As SqlConnection, ByVal m30_code As String, ByVal m30_returnday As Date) As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        SQL_sql = "UPDATE m30_collection SET m30_lendingflg=2,m30_returnday='" & m30_returnday.ToString & "' WHERE m30_code=@m30_code"
        ' Sets the returning state and m30_returnday in one statement. Like the other two setters,
        ' it returns True whatever the number of rows affected.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        '================================
        Return True
    End Function

    ''' <summary>
    ''' PopMd is overwritten with the display seconds from m18_counter12. If no m19 row has CommId,
    ''' nothing is shown. m22_code is not used.
    ''' </summary>
    Private Sub DispPopupCommend(ByRef SQL_Con As SqlConnection, ByVal CommId As Integer, ByVal m22_code As String)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim PopMd As Integer = 1000 ' OKの後、○秒後に自動的に戻る
        Dim PopTy As Integer = 2 ' OKの後、○秒後に自動的に戻る
        Dim PopupBox As Sys200_Popup1
        Dim SQL_dr As SqlDataReader

        ' The setting is read again from the database on every box instead of from the module
        ' field, so this works even before the settings loader has run.
        PopMd = Read_m18_authoperate_int16(SQL_Con, menu_m18_code, "m18_counter12")
        PopTy = 2
        SQL_sql = "SELECT m19_name1,m19_name2,m19_name3,m19_image FROM m19_commend WHERE m19_code=" & CommId.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        If SQL_dr.Read Then

            ' The arguments are PopTy, the seconds, the image from column 3, and the three name
            ' lines from columns 0 to 2. All four columns are read through .Value and must not be
            ' NULL. The box is built while the reader is still open.
            PopupBox = New Sys200_Popup1(PopTy, PopMd, SQL_dr.GetSqlString(3).Value, SQL_dr.GetSqlString(0).Value, SQL_dr.GetSqlString(1).Value, SQL_dr.GetSqlString(2).Value)

        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Three kinds of m19 entries are checked: 2 = a fixed date range, 1 = a yearly period from a
    ''' start month, 0 = the current calendar month.
    ''' </summary>
    Public Sub CheckLendCommend(ByRef SQL_Con As SqlConnection, ByVal m22_code As String)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int32 As SqlTypes.SqlInt32
        Dim SQL_Int16 As SqlTypes.SqlInt16

        Dim SQL_DateTime As SqlTypes.SqlDateTime
        Dim n_date As Date = Today
        ' n_dateS is fixed once at today's date. n_date itself is reused as a scratch value below,
        ' which is why each later loop resets it to Today before use.
        Dim n_dateS As String = n_date.ToString("yyyy/MM/dd")
        Dim m As Integer
        Dim k As Integer
        Dim sheet_n, sheet_month, sheet_year As Integer
        Dim sheet_year_1 As String
        Dim sheet_year_2 As String
        Dim LimitCount As Integer
        Dim sumflg As Integer
        Dim m19_code_list() As Integer
        Dim m19_lend_list() As Integer
        Dim m19_commendflg_list() As Integer
        Dim m19_Start_Date_list() As String
        Dim m19_End_Date_list() As String
        m = 0
        sumflg = 1
        ' Commendation popups are shown only when the setting m18_counter11 is 1 and the
        ' borrower's m14_sumflg is 0. sumflg starts at 1, so a borrower with no m14 row gets no
        ' popups.
        If m18_counter11 = 1 Then ' m18_counter11=0:累積表示無し
            ' The borrower's m14 row is found through m22_m14_code. For an unknown borrower code
            ' the subquery yields NULL, no row is read and sumflg stays 1.
            SQL_sql = "SELECT m14_sumflg FROM m14_authuser WHERE m14_code = ( SELECT m22_m14_code FROM m22_user WHERE m22_code = @m22_code)"
            SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
            SQL_dr = SQL_Cmd.ExecuteReader()
            If SQL_dr.Read Then
                SQL_Int16 = SQL_dr.GetSqlInt16(0)
                sumflg = SQL_Int16.Value
            End If
            SQL_dr.Close()
            SQL_Cmd.Dispose()
            If sumflg = 0 Then

                ' m19_commendflg=2 開始終了指定
                SQL_sql = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=2 AND m19_Start_Date<='" + n_dateS + "' AND '" + n_dateS + "'<=m19_End_Date"
                ' The date-range count and the row read below use the same WHERE, so the array
                ' size m matches the rows returned unless the table changes between the two
                ' queries.
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_dr = SQL_Cmd.ExecuteReader()
                If SQL_dr.Read Then
                    SQL_Int32 = SQL_dr.GetSqlInt32(0)
                    m = SQL_Int32.Value
                Else
                    m = 0
                End If
                SQL_dr.Close()
                SQL_Cmd.Dispose()
                If m > 0 Then
                    ' ReDim(m) gives m+1 slots, and the read loop fills from index 0. sheet_n, not
                    ' m, bounds the following For loop.
                    ReDim m19_code_list(m), m19_lend_list(m), m19_commendflg_list(m)
                    ReDim m19_Start_Date_list(m), m19_End_Date_list(m)

                    SQL_sql = "SELECT m19_code,m19_lend,m19_Start_Date,m19_End_Date  FROM m19_commend WHERE m19_commendflg=2 AND m19_Start_Date<='" + n_dateS + "' AND '" + n_dateS + "'<=m19_End_Date"
                    SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                    SQL_dr = SQL_Cmd.ExecuteReader()
                    sheet_n = 0
                    ' m19_code is read as a 16-bit value and m19_lend as a 32-bit value. The
                    ' column types must match, or GetSqlInt16 and GetSqlInt32 throw.
                    Do While SQL_dr.Read
                        SQL_Int16 = SQL_dr.GetSqlInt16(0)
                        m19_code_list(sheet_n) = SQL_Int16.Value
                        SQL_Int32 = SQL_dr.GetSqlInt32(1)
                        m19_lend_list(sheet_n) = SQL_Int32.Value
                        ' In this list, 4 only marks a date-range entry. For the month-target
                        ' entries below, the same array holds the start month instead.
                        m19_commendflg_list(sheet_n) = 4 ' m19_commendflg=2 開始終了指定
                        SQL_DateTime = SQL_dr.GetSqlDateTime(2)
                        n_date = SQL_DateTime.Value
                        m19_Start_Date_list(sheet_n) = n_date.ToString("yyyy/MM/dd")
                        SQL_DateTime = SQL_dr.GetSqlDateTime(3)
                        n_date = SQL_DateTime.Value
                        m19_End_Date_list(sheet_n) = n_date.ToString("yyyy/MM/dd")

                        sheet_n = sheet_n + 1
                    Loop
                    SQL_dr.Close()
                    SQL_Cmd.Dispose()
                    ' LimitCount is not reset for each entry, but it is always overwritten,
                    ' because a COUNT always returns a row.
                    For k = 0 To sheet_n - 1

                        ' The range bounds are strings formatted yyyy/MM/dd, so the server
                        ' compares them as dates at midnight.
                        SQL_sql = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = @m22_code AND '" + m19_Start_Date_list(k) + "'<=d01_lendday AND d01_lendday<='" + m19_End_Date_list(k) + "'"
                        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                        SQL_dr = SQL_Cmd.ExecuteReader()
                        If SQL_dr.Read Then
                            SQL_Int32 = SQL_dr.GetSqlInt32(0)
                            LimitCount = SQL_Int32.Value
                        End If
                        SQL_dr.Close()
                        SQL_Cmd.Dispose()

                        ' The check is equality, not at-least. The popup shows only on the loan
                        ' that hits the m19_lend count exactly, and stays silent on the loans
                        ' after it.
                        If m19_lend_list(k) = LimitCount Then
                            DispPopupCommend(SQL_Con, m19_code_list(k), m22_code)
                        End If
                    Next
                End If

                ' m19_commendflg=1 ターゲット月
                SQL_sql = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=1"
                ' Month-target entries are counted without any date filter, so every such entry is
                ' checked on every loan.
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_dr = SQL_Cmd.ExecuteReader()
                If SQL_dr.Read Then
                    SQL_Int32 = SQL_dr.GetSqlInt32(0)
                    m = SQL_Int32.Value
                Else
                    m = 0
                End If
                SQL_dr.Close()
                SQL_Cmd.Dispose()
                If m > 0 Then
                    ReDim m19_code_list(m), m19_lend_list(m), m19_commendflg_list(m)
                    ReDim m19_Start_Date_list(m), m19_End_Date_list(m)

                    SQL_sql = "SELECT m19_code,m19_lend,m19_Start_month  FROM m19_commend WHERE m19_commendflg=1"
                    SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                    SQL_dr = SQL_Cmd.ExecuteReader()
                    sheet_n = 0
                    Do While SQL_dr.Read
                        SQL_Int16 = SQL_dr.GetSqlInt16(0)
                        m19_code_list(sheet_n) = SQL_Int16.Value
                        SQL_Int32 = SQL_dr.GetSqlInt32(1)
                        m19_lend_list(sheet_n) = SQL_Int32.Value
                        SQL_Int16 = SQL_dr.GetSqlInt16(2)
                        m19_commendflg_list(sheet_n) = SQL_Int16.Value ' m19_commendflg=1 ターゲット月
                        sheet_n = sheet_n + 1
                    Loop
                    SQL_dr.Close()
                    SQL_Cmd.Dispose()
                    For k = 0 To sheet_n - 1
                        'ターゲット月の貸出数
                        n_date = Today
                        sheet_year = n_date.Year
                        sheet_month = n_date.Month
                        ' This builds a yearly period that starts in month m19_commendflg_list(k),
                        ' which holds m19_Start_month for this kind. Example: start month 4 and
                        ' today in month 2 of year Y gives day 1 of month 4 in Y-1 through the
                        ' last day of month 3 in Y. If today is in month 4 or later, the period
                        ' starts in month 4 of Y.
                        If sheet_month < m19_commendflg_list(k) Then
                            sheet_year = sheet_year - 1 '指定月（当年度切替月）前は前年度
                        End If
                        ' m19_Start_month must be between 1 and 12. Otherwise New Date throws
                        ' ArgumentOutOfRangeException and the remaining checks for this loan do
                        ' not run.
                        n_date = New Date(sheet_year, m19_commendflg_list(k), 1)
                        sheet_year_1 = n_date.ToString() 'ターゲット月の開始日
                        n_date = New Date(sheet_year + 1, m19_commendflg_list(k), 1)
                        ' The end bound is the day before the start month of the following year.
                        sheet_year_2 = (n_date.AddDays(-1)).ToString() 'ターゲット月の終了日

                        ' These bounds come from Date.ToString() and so follow the current
                        ' culture. The resulting text must be a form SQL Server can parse.
                        SQL_sql = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = @m22_code AND '" + sheet_year_1 + "'<=d01_lendday AND d01_lendday<='" + sheet_year_2 + "'"
                        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                        SQL_dr = SQL_Cmd.ExecuteReader()
                        If SQL_dr.Read Then
                            SQL_Int32 = SQL_dr.GetSqlInt32(0)
                            LimitCount = SQL_Int32.Value
                        End If
                        SQL_dr.Close()
                        SQL_Cmd.Dispose()

                        If m19_lend_list(k) = LimitCount Then
                            DispPopupCommend(SQL_Con, m19_code_list(k), m22_code)

                        End If
                    Next
                End If
                ' m19_commendflg=0 全月
                SQL_sql = "SELECT COUNT(m19_code) FROM m19_commend WHERE m19_commendflg=0"
                ' Every-month entries are also read without a date filter. Each one is compared
                ' only with this borrower's loans in the current calendar month.
                SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                SQL_dr = SQL_Cmd.ExecuteReader()
                If SQL_dr.Read Then
                    SQL_Int32 = SQL_dr.GetSqlInt32(0)
                    m = SQL_Int32.Value
                Else
                    m = 0
                End If
                SQL_dr.Close()
                SQL_Cmd.Dispose()
                If m > 0 Then
                    ReDim m19_code_list(m), m19_lend_list(m), m19_commendflg_list(m)
                    ReDim m19_Start_Date_list(m), m19_End_Date_list(m)
                    SQL_sql = "SELECT m19_code,m19_lend  FROM m19_commend WHERE m19_commendflg=0"
                    SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                    SQL_dr = SQL_Cmd.ExecuteReader()
                    sheet_n = 0
                    Do While SQL_dr.Read
                        SQL_Int16 = SQL_dr.GetSqlInt16(0)
                        m19_code_list(sheet_n) = SQL_Int16.Value
                        SQL_Int32 = SQL_dr.GetSqlInt32(1)
                        m19_lend_list(sheet_n) = SQL_Int32.Value
                        sheet_n = sheet_n + 1
                    Loop
                    SQL_dr.Close()
                    SQL_Cmd.Dispose()
                    For k = 0 To sheet_n - 1

                        '指定月の貸出数
                        n_date = Today
                        sheet_year = n_date.Year
                        sheet_month = n_date.Month
                        ' The start bound is day 1 of the current month. The second New Date
                        ' builds the same value again, and AddMonths then derives the end bound
                        ' from it.
                        n_date = New Date(sheet_year, sheet_month, 1)
                        sheet_year_1 = n_date.ToString() '指定月の開始日
                        n_date = New Date(sheet_year, sheet_month, 1)
                        ' Last day of the current month. Example: month 2 of a leap year gives day
                        ' 29, and month 12 gives day 31.
                        sheet_year_2 = (n_date.AddMonths(+1).AddDays(-1)).ToString() '指定月の終了日

                        SQL_sql = "SELECT COUNT(d01_code) FROM d01_lend WHERE d01_valid=0 AND d01_m22_code = @m22_code AND '" + sheet_year_1 + "'<=d01_lendday AND d01_lendday<='" + sheet_year_2 + "'"
                        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
                        SQL_dr = SQL_Cmd.ExecuteReader()
                        If SQL_dr.Read Then
                            SQL_Int32 = SQL_dr.GetSqlInt32(0)
                            LimitCount = SQL_Int32.Value
                        End If
                        SQL_dr.Close()
                        SQL_Cmd.Dispose()
                        ' As with the other kinds, only an exact match fires. Several entries of
                        ' one kind with the same m19_lend all fire on the same loan.
                        If m19_lend_list(k) = LimitCount Then
                            DispPopupCommend(SQL_Con, m19_code_list(k), m22_code)
                        End If
                    Next
                End If
            End If
        End If
    End Sub
#Region "新規貸出"
    Public Function BookLend( _
                            ByRef SQL_Con As SqlConnection, _
                            ByRef d01_code As Long, _
                            ByVal m22_code As String, _
                            ByVal m30_code As String, _
                            ByVal m23_code As String, _
                            ByVal j23_code As Integer, _
                            ByVal m15_code As Integer, _
                            ByVal d01_m30_stopflg As Integer, _
                            ByVal d01_newbook As Integer, _
                            ByVal d01_lendday As Date, _
                            ByVal d01_planday As Date, _
                            ByVal d01_delayday As Date, _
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
                            ByVal d01_lenddaytime As Date) As Long

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        ' GetNext_d01 supplies the row code through the ByRef d01_code. The UPDATE below fills
        ' that row, and the code also reaches the caller through the ByRef parameter.
        GetNext_d01(SQL_Con, d01_code)
        SQL_sql = "UPDATE d01_lend SET d01_m22_code=@m22_code" & _
                    ",d01_m30_code=@m30_code" & _
                    ",d01_m23_code=@m23_code" & _
                    ",d01_j23_code=" & j23_code.ToString & _
                    ",d01_m15_code=" & m15_code.ToString & _
                    ",d01_m30_stopflg=" & d01_m30_stopflg.ToString & _
                    ",d01_newbook=" & d01_newbook.ToString & _
                    ",d01_lendday='" & d01_lendday.ToString & "'" & _
                    ",d01_planday='" & d01_planday.ToString & "'" & _
                    ",d01_delayday='" & d01_delayday.ToString & "'" & _
                    ",d01_lendflg=" & d01_lendflg.ToString & _
                    ",d01_d03_code=" & d01_d03_code.ToString & _
                    ",d01_d02_code=" & d01_d02_code.ToString & _
                    ",d01_extension=" & d01_extension.ToString & _
                    ",d01_m14_code=" & d01_m14_code.ToString & _
                    ",d01_m01_code=" & d01_m01_code.ToString & _
                    ",d01_m02_code=" & d01_m02_code.ToString & _
                    ",d01_sex=" & d01_sex.ToString & _
                    ",d01_sumflg=" & d01_sumflg.ToString & _
                    ",d01_m05_code=" & d01_m05_code.ToString & _
                    ",d01_lenddaytime='" & d01_lenddaytime.ToString & "'" & _
                " WHERE d01_code=" & d01_code.ToString

        ' Only the three string codes are parameters. Numbers are written as digits and the four
        ' dates through Date.ToString, so their text follows the current culture and must be a
        ' form SQL Server accepts.
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m22_code", If(m22_code, ""))
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.Parameters.AddWithValue("@m23_code", If(m23_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Order: loan row first, then the copy is marked lending in progress (m30_lendingflg=1),
        ' then the title's loan count is rebuilt. The count therefore reflects the row just
        ' written.
        BookLend_Set_m30_lendingflg1(SQL_Con, m30_code, d01_lenddaytime) ' 貸出処理中に移行する
        BooKLendCount(SQL_Con, j23_code) ' j23_bookの貸出数を修正する

        ' This runs after the loan row is written, so the counts in CheckLendCommend already
        ' include this loan. A milestone popup fires on the loan that makes the count equal to
        ' m19_lend.
        CheckLendCommend(SQL_Con, m22_code)

        ' The value returned is the same code the caller already receives through the ByRef
        ' d01_code.
        Return d01_code
    End Function

#End Region

#Region "削除"
    ' 中止した、削除
    Public Sub BookLend_dropReady(ByRef SQL_Con As SqlConnection, ByVal m30_code As String)
        ' Clears the ready mark on this copy's reservations. Rows already at 0 are left alone.
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String

        ' The copy code goes in as a parameter, so reservations on other copies of the same title
        ' are not touched.
        SQL_sql = "UPDATE d03_reserve SET d03_ready=0 WHERE d03_m30_code=@m30_code AND d03_ready=1"
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub
#End Region

#Region "新規延長"
    ''' <summary>
    ''' Extends an existing loan d01_code and returns True only when the row was updated. m22_code,
    ''' m30_code, m23_code and j23_code are not used.
    ''' </summary>
    Public Function BookExtend( _
                            ByRef SQL_Con As SqlConnection, _
                            ByVal d01_code As Long, _
                            ByVal m22_code As String, _
                            ByVal m30_code As String, _
                            ByVal m23_code As String, _
                            ByVal j23_code As Integer, _
                            ByVal m15_code As Integer, _
                            ByVal d01_m30_stopflg As Integer, _
                            ByVal d01_newbook As Integer, _
                            ByVal extendDate As Date) As Boolean

        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim SQL_dr As SqlDataReader
        Dim SQL_Int16 As SqlTypes.SqlInt16
        Dim SQL_DateTime As SqlTypes.SqlDateTime

        Dim U As Integer
        Dim d_delayday As Date
        Dim d_extension As Integer
        Dim d_planday As Date
        Dim d_lendday As Date

        Dim m_normal_day As Integer
        Dim m_normal_ext As Integer
        Dim m_extDate As Date
        Dim delayDay As Integer
        Dim ret As Boolean

        ret = True

        ' delayDay is used only when Counter(29) is 1, but it is read first, so every call makes
        ' this query.
        delayDay = Read_m13_library_SystemValue_int16(SQL_Con, "m13_delayday")
        ' Entry 0 supplies the defaults, used when m15_code is not in the media list. A stop flag
        ' takes priority over the new-book flag when picking the period and limit.
        m_normal_day = ret_media_m17_normal_day(0)
        m_normal_ext = ret_media_m17_normal_ext(0)
        m_extDate = extendDate.Date

        ' Every media entry is scanned and the last one matching m15_code wins. A stop flag picks
        ' the temporary period and limit. Otherwise d01_newbook chooses between the new-book and
        ' the normal values.
        For U = 1 To ret_media_count
            If d01_m30_stopflg = 0 Then
                If d01_newbook = 0 Then
                    If ret_media_m15_code(U) = m15_code Then
                        m_normal_day = ret_media_m17_normal_day(U)
                        m_normal_ext = ret_media_m17_normal_ext(U)
                    End If
                Else
                    If ret_media_m15_code(U) = m15_code Then
                        m_normal_day = ret_media_m17_normalnew_day(U)
                        m_normal_ext = ret_media_m17_normalnew_ext(U)
                    End If
                End If
            Else
                If ret_media_m15_code(U) = m15_code Then
                    m_normal_day = ret_media_m17_temporary_day(U)
                    m_normal_ext = ret_media_m17_temporary_ext(U)
                End If
            End If
        Next

        SQL_sql = "SELECT d01_lendday,d01_planday,d01_delayday,d01_lendflg,d01_extension FROM d01_lend WHERE d01_code=" & d01_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_dr = SQL_Cmd.ExecuteReader()
        ' U is preset to -1 so that a missing loan row can be told apart from a stored d01_lendflg
        ' of 0.
        U = -1
        If SQL_dr.Read Then
            SQL_DateTime = SQL_dr.GetSqlDateTime(0)
            d_lendday = SQL_DateTime.Value
            SQL_DateTime = SQL_dr.GetSqlDateTime(1)
            d_planday = SQL_DateTime.Value
            SQL_DateTime = SQL_dr.GetSqlDateTime(2)
            d_delayday = SQL_DateTime.Value
            SQL_Int16 = SQL_dr.GetSqlInt16(3)
            U = SQL_Int16.Value  ' 貸出か返却
            SQL_Int16 = SQL_dr.GetSqlInt16(4)
            d_extension = SQL_Int16.Value '延長回数
        End If
        SQL_dr.Close()
        SQL_Cmd.Dispose()

        ' U is reused here. After the loop it holds d01_lendflg, or -1 when no loan row exists.
        ' Extension needs a row with a non-negative lendflg, an extendDate no later than the
        ' current delayday, and fewer extensions than the media limit. Otherwise the function
        ' returns False without writing anything.
        If U >= 0 Then
            ' Example with both dates at midnight: a d_delayday of day 30 with an extendDate of
            ' day 30 passes, because m_extDate is cut to .Date, while an extendDate of day 31
            ' fails.
            If m_extDate <= d_delayday Then
                If d_extension < m_normal_ext Then

                    '制限日数を超えてないか？
                    If LoginUserFlag.Counter(29) = 1 Then ' 延長制限あり
                        ' With Counter(29) equal to 1, the overdue limit starts again from
                        ' extendDate. Otherwise the old d01_delayday is written back unchanged.
                        ' Example: extendDate day 20 with 7 delay days gives day 27.
                        d_delayday = (DateAdd(DateInterval.Day, delayDay, extendDate)).Date
                    End If

                    ' The new due date adds the loan period to the old due date, not to
                    ' extendDate. Example: old planday is day 10 and m_normal_day is 14, so the
                    ' new planday is day 24, and the extension count goes from 1 to 2.
                    d_planday = (DateAdd(DateInterval.Day, m_normal_day, d_planday)).Date
                    d_extension = d_extension + 1

                    ' The two dates are written through Date.ToString and so follow the current
                    ' culture. Only planday, extension and delayday are updated.
                    SQL_sql = "UPDATE d01_lend SET " & _
                                " d01_planday='" & d_planday.ToString & "'" & _
                                ",d01_extension=" & d_extension.ToString & _
                                ",d01_delayday='" & d_delayday.ToString & "'" & _
                            " WHERE d01_code=" & d01_code.ToString
                    SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
                    SQL_Cmd.ExecuteNonQuery()
                    SQL_Cmd.Dispose()
                Else
                    ret = False
                End If
            Else
                ret = False
            End If
        Else
            ret = False
        End If
        Return ret
    End Function

#End Region

#Region "予約"
    ''' <summary>
    ''' Makes the loan through BookLend, then links the reservation and the loan in both directions.
    ''' </summary>
    Public Function ReserveBookLend( _
                        ByRef SQL_Con As SqlConnection, _
                        ByRef d01_code As Long, _
                        ByVal m22_code As String, _
                        ByVal m30_code As String, _
                        ByVal m23_code As String, _
                        ByVal j23_code As Integer, _
                        ByVal m15_code As Integer, _
                        ByVal d01_m30_stopflg As Integer, _
                        ByVal d01_newbook As Integer, _
                        ByVal d01_lendday As Date, _
                        ByVal d01_planday As Date, _
                        ByVal d01_delayday As Date, _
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
                        ByVal d01_lenddaytime As Date) As Long
        Dim SQL_Cmd As SqlCommand
        Dim SQL_sql As String
        Dim ret As Long

        ' BookLend writes d01_d03_code from the argument. The UPDATE further down then overwrites
        ' it with d03_code, so the reservation and the loan point at each other. The new loan code
        ' reaches the caller through the ByRef d01_code.
        BookLend(SQL_Con, d01_code, m22_code, m30_code, m23_code, j23_code, m15_code, d01_m30_stopflg, d01_newbook _
                        , d01_lendday, d01_planday, d01_delayday, d01_lendflg, d01_d03_code, d01_d02_code, d01_extension _
                        , d01_m14_code, d01_m01_code, d01_m02_code, d01_sex, d01_sumflg, d01_m05_code, d01_lenddaytime)

        ' d01_code is the new loan code that BookLend set through ByRef, so this UPDATE must run
        ' after it. Neither UPDATE filters on d03_valid or d01_valid.
        SQL_sql = "UPDATE d03_reserve SET d03_d01_code=" & d01_code.ToString & " WHERE d03_code=" & d03_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' After this second write, d01_d03_code holds d03_code, whatever value the d01_d03_code
        ' argument carried.
        SQL_sql = "UPDATE d01_lend    SET d01_d03_code=" & d03_code.ToString & " WHERE d01_code=" & d01_code.ToString
        SQL_Cmd = New SqlCommand(SQL_sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return ret
    End Function
#End Region

End Module

' Writes one imported book's data into the library tables and changes single collection fields,
' all on a SqlConnection the caller opens and passes in. DataConv_j23_Data_UPDATE_m24_bookwriter
' and DataConv_m30_Data_UPDATE read row n of the class's v_ arrays and rebuild the rows for a j23
' code or an m30 code by deleting and re-inserting them. Each TableAdd_ method changes one or two
' m30_collection columns for an existing m30 code, and its Boolean result says whether it wrote
' anything. TableAdd_m30_remove_cause can add an m06_cause row through Get_m06_code2 and
' New_m06_code. DataConv_Notuse_j23Group deletes j23 and author rows that no collection row points
' to, so it belongs after the collection rows are written.
Imports System.Data.SqlClient
Imports VBReport
Imports JboxV5R2_Const.JboxMsg

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    '　原資料番号

    '訂正記号の区切り　(0:';'がbookwriterタームとなる　1:';'が訂正記号となりbookwriterタームにはならない)


#Region " -> Datトランザクション(各トランザクションのＳＱＬ文)コーナー"

    '***************************************************************************
    '機能　　：文字列パラメータを追加します
    '***************************************************************************
    Private Sub SqlParamAdd(ByVal SQL_Com As SqlClient.SqlCommand, ByVal ParamName As String, ByVal ParamValue As String)
        ' Nothing is stored as an empty string, so every parameter added here carries a String
        ' value, and AddWithValue takes its SQL type from that String.
        SQL_Com.Parameters.AddWithValue(ParamName, If(ParamValue, ""))
    End Sub

    '//2008/04/18  追加
    '***************************************************************************
    '機能　　：著者名をbookwriterに更新します
    '***************************************************************************
    Private Function DataConv_j23_Data_UPDATE_m24_bookwriter(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal WiterTermChar As Integer, ByVal n As Integer) As Boolean

        ' Rebuilds the authors of one book from v_m24_m25_name(n) and v_m24_m25_namey(n). The
        ' m24_bookwriter rows for new_j23_code are deleted and re-inserted, one per author, and
        ' then the single j23_book6 row is replaced with comma-joined lists. The two array entries
        ' are rewritten in place before splitting, so later readers of those arrays see the
        ' normalized separators. The method always returns True; a failing statement surfaces as
        ' an exception, not as False.
        Dim SQL_ComC As SqlClient.SqlCommand

        '//2009/08/03 追加
        v_m24_m25_name(n) = Replace(v_m24_m25_name(n), "／／", "//")
        ' The full-width double slash always becomes the ASCII separator. The full-width semicolon
        ' becomes one only when WiterTermChar is 0; with 1 it stays inside the name text.
        If WiterTermChar = 0 Then v_m24_m25_name(n) = Replace(v_m24_m25_name(n), "；", "//")

        '//2009/08/03 追加
        v_m24_m25_namey(n) = Replace(v_m24_m25_namey(n), "／／", "//")
        ' The reading field gets the same normalization, so both fields split on the same
        ' separators and their entries line up by index.
        If WiterTermChar = 0 Then v_m24_m25_namey(n) = Replace(v_m24_m25_namey(n), "；", "//")

        Dim strSQL As String
        Dim S As String()
        Dim L As String()
        Dim M36 As String()
        Dim m36_code() As Integer


        ' An author entry can carry a role after ∥. For example, "A∥x//B" gives S = {"A","B"} and
        ' m36_code = {Get_m36_code("x"), 0}. Any text after a second ∥ is dropped.
        S = Split(v_m24_m25_name(n), "//")
        ' m36_code is sized to S, so it holds exactly one role code per name.
        ReDim m36_code(S.Length - 1)
        For i As Integer = 0 To S.Length - 1
            M36 = Split(S(i), "∥")

            If M36.Length >= 1 Then
                S(i) = M36(0)
            Else
                S(i) = ""
            End If

            If M36.Length >= 2 Then
                m36_code(i) = Get_m36_code(M36(1))
            Else
                m36_code(i) = 0
            End If

            ' A lookup result below zero is stored as 0, the same as having no role, so only
            ' positive codes add a role label later.
            If m36_code(i) < 0 Then
                m36_code(i) = 0
            End If


        Next

        ' The readings are split separately and are not checked against S, so the two lists can
        ' differ in length.
        L = Split(v_m24_m25_namey(n), "//")

        ' w_max is the longer of the two lists, so every name and every reading gets a row. For
        ' example, 3 names and 1 reading give 3 rows, and rows 2 and 3 have empty readings.
        Dim w_max As Integer = 0

        If w_max < S.Length Then w_max = S.Length
        If w_max < L.Length Then w_max = L.Length

        '----------------------------------------delete m24_bookwriter

        strSQL = "DELETE FROM m24_bookwriter WHERE m24_j23_code =" & new_j23_code.ToString
        ' All existing rows for the book are removed first, so running this again for the same j23
        ' code leaves only the new lines instead of adding duplicates.
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()

        ' These four build the j23_book6 lists. Each entry is added with a leading comma, and the
        ' first comma is cut off after the loop.
        Dim WRITER As String = ""
        Dim WRITERY As String = ""
        Dim WRITER_sel As String = ""
        Dim WRITERY_sel As String = ""

        '----------------------------------------insert m24_bookwriter

        For i As Integer = 0 To w_max - 1 Step 1


            strSQL = "INSERT INTO m24_bookwriter " _
                   & "(m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey) " _
                   & "VALUES ("

            ' m24_line numbers the rows from 1 in split order. The numeric j23 code goes into the
            ' SQL text itself, while the strings go in as parameters.
            strSQL = strSQL & new_j23_code.ToString _
                            & "," & (i + 1).ToString

            strSQL = strSQL & ",@m25_name,@m25_namey"

            ' Indexes past the end of S get role 0. Because m36_code has the same length as S,
            ' this test also guards the m36_code index.
            If i < S.Length Then
                strSQL = strSQL & ", " & m36_code(i).ToString & " "
            Else
                strSQL = strSQL & ",0 "
            End If

            strSQL = strSQL & ",@m25_namekey,@m25_nameykey"

            strSQL = strSQL & ")"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)

            If i < S.Length Then
                ' The stored name and its key column both go through their helpers with a limit of
                ' 190. An index that has no name stores empty strings in both.
                SqlParamAdd(SQL_ComC, "@m25_name", StrToZenkakuL(S(i), 190))
                SqlParamAdd(SQL_ComC, "@m25_namekey", CnvSrchKeyL(S(i), 190))
            Else
                SqlParamAdd(SQL_ComC, "@m25_name", "")
                SqlParamAdd(SQL_ComC, "@m25_namekey", "")
            End If

            If i < L.Length Then
                SqlParamAdd(SQL_ComC, "@m25_namey", StrToZenkakuL(L(i), 190))
                SqlParamAdd(SQL_ComC, "@m25_nameykey", CnvSrchKeyL(L(i), 190))
            Else
                SqlParamAdd(SQL_ComC, "@m25_namey", "")
                SqlParamAdd(SQL_ComC, "@m25_nameykey", "")
            End If

            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            ' The lists use StrToZenkaku and CnvSrchKey without the 190 argument. The joined
            ' result goes through StrL with 800 after the loop instead.
            If i < S.Length Then
                WRITER = WRITER & "," & StrToZenkaku(S(i))
                WRITER_sel = WRITER_sel & "," & CnvSrchKey(S(i))
            End If
            If i < L.Length Then
                WRITERY = WRITERY & "," & StrToZenkaku(L(i))
                WRITERY_sel = WRITERY_sel & "," & CnvSrchKey(L(i))
            End If
            ' A positive role adds 【role name】 after the name, in both the name list and the name
            ' key list. The key list gets the text from name_m36_writerdiv as it is, not
            ' key-converted. For example, S={"A","B"}, codes {3,0} and L={"a"} give WRITER
            ' "A【r】,B", where r is name_m36_writerdiv(3), and WRITERY "a".
            If i < m36_code.Length Then
                If m36_code(i) > 0 Then
                    WRITER = WRITER & "【" & name_m36_writerdiv(m36_code(i)) & "】"
                    WRITER_sel = WRITER_sel & "【" & name_m36_writerdiv(m36_code(i)) & "】"
                End If
            End If

        Next

        ' WRITER and WRITER_sel grow in the same branches, so they are either both empty or both
        ' start with a comma, and one length test covers the pair. Mid from position 2 drops the
        ' leading comma.
        If WRITER.Length > 0 Then
            WRITER = Mid(WRITER, 2)
            WRITER_sel = Mid(WRITER_sel, 2)
        End If
        If WRITERY.Length > 0 Then
            WRITERY = Mid(WRITERY, 2)
            WRITERY_sel = Mid(WRITERY_sel, 2)
        End If
        ' Each list goes through StrL with 800 only after joining, so that argument applies to the
        ' whole list rather than to each entry.
        WRITER = StrL(WRITER, 800)
        WRITERY = StrL(WRITERY, 800)
        WRITER_sel = StrL(WRITER_sel, 800)
        WRITERY_sel = StrL(WRITERY_sel, 800)

        '----------------------------------------delete j23_book6
        strSQL = "DELETE FROM j23_book6 WHERE j23_code=" & new_j23_code.ToString
        ' j23_book6 is replaced by a delete followed by an insert rather than updated in place,
        ' which also works when the book had no row yet.
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()

        '----------------------------------------insert j23_book6
        strSQL = "INSERT INTO j23_book6(j23_code,j23_writerlist,j23_writerylist,j23_writerkeylist,j23_writerykeylist)" _
               & "VALUES(" _
               & new_j23_code.ToString _
               & ",@writerlist" _
               & ",@writerylist" _
               & ",@writerkeylist" _
               & ",@writerykeylist)"

        ' The four lists are passed as parameters, so commas, brackets and quotes inside names go
        ' into the row as plain text.
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SqlParamAdd(SQL_ComC, "@writerlist", WRITER)
        SqlParamAdd(SQL_ComC, "@writerylist", WRITERY)
        SqlParamAdd(SQL_ComC, "@writerkeylist", WRITER_sel)
        SqlParamAdd(SQL_ComC, "@writerykeylist", WRITERY_sel)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()


        Return True

    End Function


    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵基データを登録(所蔵データを一括更新にてUpadateする）
    '***************************************************************************
    Private Function DataConv_m30_Data_UPDATE(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Rewrites the m30_collection row whose code is v_m30_code(n) from row n of the v_ arrays
        ' and links it to new_j23_code. The row is deleted, re-inserted with only its code, and
        ' then filled by one UPDATE. Columns that the UPDATE does not name therefore hold whatever
        ' the bare INSERT leaves them, not their earlier values. m30_syncflg is set to 1 here,
        ' while the TableAdd_ methods set 2. The method always returns True; SQL errors throw.
        Dim strSQL As String
        Dim SQL_ComC As SqlClient.SqlCommand
        Dim w_m30_code As String
        Dim w_new_book_day As String
        Dim w_reserve1 As String
        Dim w_label_str As String
        Dim w_askmarc_str As String

        '----------------------------------------

        'm30_syncflgが１の必要な時レベル１にupdateする

        '<<<2010/09/15 追加 ラベルデータ作成

        w_label_str = make_label_str( _
                          (v_j23_ndc(n) + " ").Substring(0, 1), _
                          v_j23_ndc(n), _
                          v_m30_libmarc(n), _
                          v_m30_libmarc(n), _
                          v_m30_volmarc(n), _
                          v_m30_receiveday(n) _
                          )

        ' Both strings take the first character of the NDC value. Appending a space first keeps
        ' Substring(0, 1) from throwing on an empty NDC, which then yields a single space. The
        ' same character is stored as m30_another below.
        w_askmarc_str = make_askmarc_str( _
                          (v_j23_ndc(n) + " ").Substring(0, 1), _
                          v_j23_ndc(n), _
                          v_m30_libmarc(n), _
                          v_m30_libmarc(n), _
                          v_m30_volmarc(n), _
                          v_m30_receiveday(n) _
                          )

        ' 2010/09/24 追加 確認ラベルデータ作成 >>>

        w_m30_code = v_m30_code(n)


        ' With the checkbox on, Make_newbookday1 derives the new-book day from the receive day and
        ' m13_newbook. With it off, the fixed string on the next branch is stored.
        If cb_make_newbookday.Checked = True Then
            w_new_book_day = Make_newbookday1(v_m30_receiveday(n), m13_newbook)
        Else
            w_new_book_day = "1799/01/01"
        End If


        '----------------------------------------delete m30_collection
        strSQL = "DELETE FROM m30_collection " _
               & "WHERE m30_code=@m30_code"
        ' The delete and the bare insert must run before the UPDATE. For a code not yet in the
        ' table, the UPDATE alone would match no row and write nothing.
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()

        '----------------------------------------insert m30_collection
        strSQL = "INSERT INTO m30_collection (m30_code) " _
               & "VALUES (@m30_code)"
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()


        '//2012/10/23 原資料登録 追加 >>>
        If Reserve1_res = 1 Then
            ' m30_info gets the reserve1 value only when Reserve1_res is 1; otherwise it is
            ' cleared to an empty string.
            w_reserve1 = v_reserve1(n)
        Else
            w_reserve1 = ""
        End If
        '<<<

        strSQL = "UPDATE m30_collection SET m30_syncflg=1" _
               & ",m30_j23_ksno_code=@ksno_code" _
               & ",m30_j23_code=" & new_j23_code.ToString _
               & ",m30_isbn_inp=@isbn_inp" _
               & ",m30_isbn_chk=''" _
               & ",m30_closeflg=0" _
               & ",m30_stopflg=" & v_m30_stopflg(n).ToString _
               & ",m30_furnishingsflg=0" _
               & ",m30_taxflg=0" _
               & ",m30_m05_code=" & v_m30_m05_code(n).ToString _
               & ",m30_m31_code=" & v_m30_m31_code(n).ToString _
               & ",m30_m15_code=" & v_j23_m15_code(n).ToString _
               & ",m30_ndc=@ndc" _
               & ",m30_inputday='" & Today.ToString("yyyy/MM/dd") & "'" _
               & ",m30_receiveday=@receiveday" _
               & ",m30_m03_code=" & v_m30_m03_code(n).ToString _
               & ",m30_m04_code=" & v_m30_m04_code(n).ToString _
               & ",m30_m37_code=0" _
               & ",m30_price=" & Cnv_Number_price(v_j23_price(n)).ToString _
               & ",m30_furnishings=''" _
               & ",m30_version=''" _
               & ",m30_another=@another" _
               & ",m30_writermarc=@libmarc" _
               & ",m30_libmarc=@libmarc" _
               & ",m30_volmarc=@volmarc" _
               & ",m30_newbookday=@newbookday" _
               & ",m30_label_str=@label_str" _
               & ",m30_askmarc_str=@askmarc_str" _
               & ",m30_info=@info" _
               & " WHERE m30_code=@m30_code"

        ' The numeric codes, the price from Cnv_Number_price and today's date as yyyy/MM/dd are
        ' put directly into the SQL text. The strings, including the m30 code in the WHERE clause,
        ' go in as parameters. @libmarc is bound once and fills both m30_writermarc and
        ' m30_libmarc.
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SqlParamAdd(SQL_ComC, "@ksno_code", v_j23_ksno_code(n))
        SqlParamAdd(SQL_ComC, "@isbn_inp", v_j23_isbn13(n))
        SqlParamAdd(SQL_ComC, "@ndc", v_j23_ndc(n))
        SqlParamAdd(SQL_ComC, "@receiveday", v_m30_receiveday(n))
        SqlParamAdd(SQL_ComC, "@another", (v_j23_ndc(n) + " ").Substring(0, 1))
        SqlParamAdd(SQL_ComC, "@libmarc", v_m30_libmarc(n))
        SqlParamAdd(SQL_ComC, "@volmarc", v_m30_volmarc(n))
        SqlParamAdd(SQL_ComC, "@newbookday", w_new_book_day)
        SqlParamAdd(SQL_ComC, "@label_str", w_label_str)
        SqlParamAdd(SQL_ComC, "@askmarc_str", w_askmarc_str)
        SqlParamAdd(SQL_ComC, "@info", w_reserve1)
        SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()

        Return True

    End Function


    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_remove(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_remove As String) As Boolean
        ' Acts only on the exact text 除籍; any other value returns False and changes nothing. On a
        ' match it sets m30_remove to 0 and m30_syncflg to 2. Like the other TableAdd_ methods, it
        ' returns True whether or not a row with that code exists, because the affected-row count
        ' is not checked.
        If w_m30_remove <> "除籍" Then
            Return False
        Else

            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_remove=0" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True

        End If
    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_removeday(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_removeday As String) As Boolean

        ' DtCnvChck_IsDate decides whether the date is valid and puts the normalized date in
        ' w_YYYYMMDD, which is the value written. An invalid date returns False with no update.
        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        If DtCnvChck_IsDate(w_m30_removeday, strerr, w_YYYYMMDD, True) = True Then


            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_removeday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_remove_cause(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_remove_cause As String, ByVal w_m30_removeday As String) As Boolean

        ' The date is checked first. With an invalid date, neither the cause nor the day is
        ' written, and no m06_cause row is added.
        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        If DtCnvChck_IsDate(w_m30_removeday, strerr, w_YYYYMMDD, True) = True Then

            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            Dim w_m06_code As Integer
            w_m06_code = Get_m06_code2(w_m30_remove_cause)
            ' An unknown cause name gets a new m06_cause row only while cb_m06_code_Check is
            ' unchecked, and New_m06_code then replaces the -1 through ByRef. If the box is
            ' checked, or New_m06_code finds no free code, w_m06_code stays -1 and -1 is written
            ' to m30_remove.
            If w_m06_code < 0 Then
                If cb_m06_code_Check.Checked = False Then
                    New_m06_code(SQL_Con, w_m06_code, w_m30_remove_cause)
                End If
            End If

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_remove=" & w_m06_code.ToString _
                   & ",m30_removeday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

    '***************************************************************************
    '機能　　：除籍事由名からコードを求める（未登録は -1）
    '***************************************************************************
    Private Function Get_m06_code2(ByVal m06_name As String) As Integer
        ' Get_m06_code gives 0 for an unknown name, and 0 is also a real code: tell them apart by name.
        Dim c As Integer = JboxV5R2_Lib.Get_m06_code(m06_name)
        ' StrComp returns 0 only when the two names compare equal. So an unknown name, which
        ' Get_m06_code maps to 0, gives -1, while the name actually stored for code 0 gives 0.
        If c = 0 AndAlso StrComp(JboxV5R2_Lib.Get_m06_name(0), m06_name) <> 0 Then
            Return (-1)
        End If
        Return (c)
    End Function

    '***************************************************************************
    '機能　　：除籍事由を空いているコード(0-99)で追加する
    '***************************************************************************
    Private Function New_m06_code(ByRef SQL_Con As SqlConnection, ByRef new_code As Integer, ByVal new_name As String) As Boolean
        ' The candidates are 0 and each existing code plus one. The smallest candidate below 100
        ' that is not already in use is the lowest free code, because any gap starts at 0 or right
        ' after a used code. For example, codes {0,1,3} give candidates 0,1,2,4; of these, 2 and 4
        ' are free, so the result is 2. An empty table gives 0. When 0 to 99 are all used, no row
        ' is left, MIN is NULL, and ISNULL turns it into -1.
        Dim sqlcmd As New SqlClient.SqlCommand("SELECT ISNULL(MIN(n.c),-1) FROM (SELECT 0 AS c UNION ALL SELECT m06_code+1 FROM m06_cause) n" _
            & " WHERE n.c<100 AND n.c NOT IN (SELECT m06_code FROM m06_cause)", SQL_Con)
        new_code = CInt(sqlcmd.ExecuteScalar())
        sqlcmd.Dispose()
        ' When no code is free, new_code is left at -1 for the caller and nothing is inserted.
        If new_code < 0 Then
            Return False
        End If
        ' After this insert, Read_m06_code re-reads the causes on the same connection, so the row
        ' just added is part of what the library holds for later name lookups.
        sqlcmd = New SqlClient.SqlCommand("INSERT INTO m06_cause (m06_code,m06_name)VALUES(@code,@name)", SQL_Con)
        sqlcmd.Parameters.AddWithValue("@code", new_code)
        ' The name is cut to its first 40 characters, and Nothing is stored as an empty string.
        sqlcmd.Parameters.AddWithValue("@name", Strings.Left(If(new_name, ""), 40))
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()
        '再読み込み
        JboxV5R2_Lib.Read_m06_code(SQL_Con)
        Return True
    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_lossflg(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_lossflg As String) As Boolean
        ' Nothing or an empty string returns False without an update. Any other text, whatever it
        ' says, sets m30_lossflg to 1.
        If w_m30_lossflg <= "" Then
            Return False
        Else


            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_lossflg=1" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True

        End If
    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_lossday(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_lossday As String) As Boolean

        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        ' Writes only m30_lossday and leaves m30_lossflg as it is; TableAdd_m30_loss_flg_day sets
        ' both in one statement.
        If DtCnvChck_IsDate(w_m30_lossday, strerr, w_YYYYMMDD, True) = True Then


            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_lossday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_loss_flg_day(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_lossday As String) As Boolean

        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        ' Unlike TableAdd_m30_lossflg, this method sets the flag only with a valid date. An
        ' invalid day returns False and leaves the flag unset as well.
        If DtCnvChck_IsDate(w_m30_lossday, strerr, w_YYYYMMDD, True) = True Then

            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_lossflg=1" _
                   & ",m30_lossday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_unknownflg_day(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_unknownday As String) As Boolean

        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        ' A valid day sets m30_unknownflg to 2, the same value TableAdd_m30_unknownflg gives for
        ' 点検, and stores the day with it.
        If DtCnvChck_IsDate(w_m30_unknownday, strerr, w_YYYYMMDD, True) = True Then

            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_unknownflg=2" _
                   & ",m30_unknownday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_stopflg(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_stopflg As String) As Boolean
        Dim strSQL As String
        Dim SQL_ComC As SqlClient.SqlCommand

        ' 禁帯出, half-width 1 or full-width １ give 1. Every other value, including an empty one,
        ' gives 0, so this method always writes and always returns True.
        If w_m30_stopflg = "禁帯出" Or _
           w_m30_stopflg = "1" Or _
           w_m30_stopflg = "１" Then

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_stopflg=1" _
                   & " WHERE m30_code=@m30_code"

        Else
            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_stopflg=0" _
                   & " WHERE m30_code=@m30_code"

        End If
        SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
        SQL_ComC.ExecuteNonQuery()
        SQL_ComC.Dispose()

        Return True
    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_unknownflg(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_unknownflg As String) As Boolean
        ' Nothing or an empty string returns False without writing.
        If w_m30_unknownflg <= "" Then
            Return False
        Else


            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            ' 点検, half-width 2 or full-width ２ store 2; any other non-empty text stores 1.
            If w_m30_unknownflg = "点検" Or _
               w_m30_unknownflg = "2" Or _
               w_m30_unknownflg = "２" Then
                '----------------------------------------update m30_collection
                strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                       & ",m30_unknownflg=2" _
                       & " WHERE m30_code=@m30_code"

            Else
                '----------------------------------------update m30_collection
                strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                       & ",m30_unknownflg=1" _
                       & " WHERE m30_code=@m30_code"

            End If
            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True

        End If
    End Function

    '//2008/04/17  追加
    '***************************************************************************
    '機能　　：所蔵更新データを登録
    '***************************************************************************
    Private Function TableAdd_m30_unknownday(ByRef SQL_Con As SqlConnection, ByVal w_m30_code As String, ByVal w_m30_unknownday As String) As Boolean

        Dim strerr As String = ""
        Dim w_YYYYMMDD As String = ""
        ' Writes only the day and leaves the flag to TableAdd_m30_unknownflg or
        ' TableAdd_m30_unknownflg_day.
        If DtCnvChck_IsDate(w_m30_unknownday, strerr, w_YYYYMMDD, True) = True Then


            Dim strSQL As String
            Dim SQL_ComC As SqlClient.SqlCommand

            '----------------------------------------update m30_collection
            strSQL = "UPDATE m30_collection SET m30_syncflg=2" _
                   & ",m30_unknownday='" & w_YYYYMMDD & "'" _
                   & " WHERE m30_code=@m30_code"

            SQL_ComC = New SqlClient.SqlCommand(strSQL, SQL_Con)
            SqlParamAdd(SQL_ComC, "@m30_code", w_m30_code)
            SQL_ComC.ExecuteNonQuery()
            SQL_ComC.Dispose()

            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region " -> 措置"

    '********************************************************************************
    '機能      : 不要のデータ
    '********************************************************************************
    Private Sub DataConv_Notuse_j23Group(ByRef SQL_Con As SqlConnection)

        ' Deletes each row of j23_book1 to j23_book6, m24_bookwriter and m27_item whose j23 code
        ' is not used by any m30_collection row's m30_j23_code. Run before the collection rows are
        ' linked, it would remove the data of books whose collections are not yet written.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim strSQL As String

        '----------------------------------------delete j23_book1
        strSQL = "DELETE FROM j23_book1 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        ' Under SQL Server's default ANSI_NULLS setting, a NULL m30_j23_code in the subquery makes
        ' NOT IN false for every row. Each delete in this method then removes nothing.
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete j23_book2
        strSQL = "DELETE FROM j23_book2 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete j23_book3
        strSQL = "DELETE FROM j23_book3 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete j23_book4
        strSQL = "DELETE FROM j23_book4 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete j23_book5
        strSQL = "DELETE FROM j23_book5 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete j23_book6
        strSQL = "DELETE FROM j23_book6 " _
               & "WHERE j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete m24_bookwriter
        strSQL = "DELETE FROM m24_bookwriter " _
               & "WHERE m24_j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        ' m24_bookwriter and m27_item name the book column m24_j23_code and m27_j23_code rather
        ' than j23_code.
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----------------------------------------delete m27_item
        strSQL = "DELETE FROM m27_item " _
                 & "WHERE m27_j23_code NOT IN ( SELECT m30_j23_code FROM m30_collection)"
        SQL_Com = New SqlClient.SqlCommand(strSQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

    End Sub

#End Region


End Class

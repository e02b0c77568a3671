' Checks date text typed for lending, return and planned dates, and loads the tab-separated lines
' held in rd_dat into the book tables j23_book1 to j23_book5 and the keyword table m20_keyword.
' DataConv_Test opens the only connection used here and walks rd_dat line by line. It splits each
' line on tabs, hands the fields to DataConv_Go with the connection and the 1-based line number,
' tallies lines and errors into shared fields and labels, and then decides which of the read and
' write buttons are shown. The other database helpers never open or close a connection; each takes
' the caller's open one plus a j23_code or a row index n into the shared v_j23_* arrays.
' DataConv_j23_Data_UPDATE copies row n into j23_book1 to j23_book4 in order,
' DataConv_j23_Data_UPDATE_j23_book5 rebuilds the summary row from copy and reservation tables,
' and the keyword helpers replace one keyword row per call.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    '【手動】変数宣言('クラス内で共通）

    '@追加
    '@追加end

    '1. 文字列日付チェック d01_lendday  %
    Private Function Check_d01_lendday(ByVal w_date As String) As Boolean
        ' Accepts text only if, after narrowing full-width characters, it holds either six digit
        ' groups (date and time) or three digit groups (date only) joined by spaces, slashes or
        ' hyphens, and the whole narrowed string also passes IsDate. Empty text matches neither
        ' pattern, so a lending date is required, unlike the return and planned dates.
        Dim wMatch As System.Text.RegularExpressions.Match
        Dim w_w_date As String
        '2007.01.01 カナ・英数変換
        w_w_date = CvIMEv1.CvStrConv(w_date, Microsoft.VisualBasic.VbStrConv.Narrow)
        ' The patterns are not anchored, so a match anywhere in the string is enough to reach
        ' IsDate, and IsDate then judges the whole string, not just the matched part. The time
        ' pattern is tried first because any date-time string also matches the shorter date
        ' pattern.
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d01_lendday = True
            Else
                Check_d01_lendday = False
            End If
            Exit Function
        End If
        ' Reached only when the six-group pattern failed; three digit groups separated by single
        ' slashes or hyphens are enough to hand the string to IsDate.
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d01_lendday = True
            Else
                Check_d01_lendday = False
            End If
            Exit Function
        End If
        ' No digit pattern matched, for example plain words or a single number, so the text is
        ' rejected without calling IsDate.
        Check_d01_lendday = False
    End Function
    '2. 文字列日付チェック　d02_return %
    Private Function Check_d02_return(ByVal w_date As String) As Boolean
        ' Same checks as Check_d01_lendday, except that empty text is accepted so the return date
        ' may be left blank, and the literal NEXT_DAY is accepted as a keyword.
        Dim wMatch As System.Text.RegularExpressions.Match
        Dim w_w_date As String
        '2007.01.01 カナ・英数変換
        w_w_date = CvIMEv1.CvStrConv(w_date, Microsoft.VisualBasic.VbStrConv.Narrow)
        ' Length is measured after narrowing, so only a truly empty string passes here; a string
        ' of spaces goes on to the patterns, matches none of them and ends up False.
        If w_w_date.Length < 1 Then
            Check_d02_return = True
            Exit Function
        End If
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d02_return = True
            Else
                Check_d02_return = False
            End If
            Exit Function
        End If
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d02_return = True
            Else
                Check_d02_return = False
            End If
            Exit Function
        End If
        ' Checked last, so text holding a digit date is decided by the date patterns and IsDate
        ' even if NEXT_DAY also appears; the match is case-sensitive, may sit anywhere in the
        ' text, and skips IsDate.
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "NEXT_DAY")
        If wMatch.Success Then
            Check_d02_return = True
            Exit Function
        End If
        Check_d02_return = False
    End Function
    '3. 文字列日付チェック d01_planday  %
    Private Function Check_d01_planday(ByVal w_date As String) As Boolean
        ' Behaves like Check_d02_return without the NEXT_DAY keyword: empty text passes, otherwise
        ' a date or date-time that IsDate accepts is required.
        Dim wMatch As System.Text.RegularExpressions.Match
        Dim w_w_date As String
        '2007.01.01 カナ・英数変換
        w_w_date = CvIMEv1.CvStrConv(w_date, Microsoft.VisualBasic.VbStrConv.Narrow)
        If w_w_date.Length < 1 Then
            Check_d01_planday = True
            Exit Function
        End If
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d01_planday = True
            Else
                Check_d01_planday = False
            End If
            Exit Function
        End If
        wMatch = System.Text.RegularExpressions.Regex.Match(w_w_date, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
        If wMatch.Success Then
            If IsDate(w_w_date) Then
                Check_d01_planday = True
            Else
                Check_d01_planday = False
            End If
            Exit Function
        End If
        Check_d01_planday = False
    End Function

    '■テストデータロード実行       
    Private Function DataConv_Test(ByVal cout_win As Sys300_02_progress) As Boolean

        ' Returns False when the user cancels or when DataConv_Go returns False for any line; the
        ' button states set at the end follow that result.
        Dim wdata As String
        Dim tsv_data() As String
        Dim n As Integer = 0
        Dim result As Boolean = True

        Dim SQL_Con As SqlConnection = Nothing

        ' The read button stays hidden while lines are processed and is shown again below only
        ' after a run with no errors.
        bt_ReadGo.Visible = False
        ' One connection serves every line and both temporary-collection clean-ups; once inside
        ' the Try it is closed in the Finally block even if a line throws.
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try

        ' Cleared so the over-limit warning below is shown at most once per run.
        DataCountMaxError = False

        '▲ProgressBar設定
        cout_win.ProgressBar1.Minimum = 1    'minプロパティ は 1
        ' The bar runs from 1 to the element count of rd_dat, matching the 1-based line counter n.
        cout_win.ProgressBar1.Maximum = rd_dat.Length   'maxプロパティは, リストインデックス数

        ' Only the error counter is reset here; it also serves as the next free slot in e_LineNo,
        ' which is filled from index 1.
        DataCountNe = 0
        ' 項目毎のコード
        m05_name_default = "" ' m05_code
        m31_name_default = "" ' m31_code
        m04_name_default = "" ' m04_code
        m03_name_default = "" ' m03_code

        ' Called once per run on the shared connection, before the first clean-up of temporary m30
        ' entries and before any line is converted.
        JboxV5R2_Lib.Read_m06_code(SQL_Con)

        'm30_collectionに持ち込み分を削除する
        JboxV5R2_Lib.Clear_Temp_m30_code(SQL_Con)

        ' n counts every element of rd_dat, including those beyond the limit, so the progress bar
        ' and the trailing-line check stay in step with the array.
        For Each wdata In rd_dat

            n += 1  '行カウント
            If n >= rd_dat.Length Then
                Exit For    '最終行の空行は無視する 2004.09.04
            End If

            ' Refreshing only every 50 lines keeps UI cost low; DoEvents lets the progress window
            ' repaint and lets its cancel button set CanFlag, which is tested on every line right
            ' below.
            If n Mod 50 = 0 Then
                cout_win.ProgressBar1.Value = n
                cout_win.Focus()
                Application.DoEvents()
            End If

            '中止ボタンチェック
            If (cout_win.CanFlag = True) Then
                MsgBox("処理を中断しました。", MsgBoxStyle.OkOnly, "処理中断")
                ' Exit For still reaches the label update and the second clean-up after the loop;
                ' only the button handling differs, because result is now False.
                result = False
                Exit For
            End If

            If n < DataCountMax Then
                ' Fields are split on tabs alone, with no quoting rules, so a tab inside a value
                ' starts a new field.
                tsv_data = Split(wdata, vbTab)
                ' And does not short-circuit in Visual Basic, so DataConv_Go still runs for every
                ' later line after a failure, while result stays False for the rest of the run.
                result = result And DataConv_Go(SQL_Con, n, tsv_data, False)

                DataCountNa = n
                l_res_all.Text = "全件数：" & DataCountNa.ToString
                ' A positive entry in c_LineNo for this line counts as an error, and the line
                ' number is stored in e_LineNo at the next 1-based slot.
                If c_LineNo(n) > 0 Then    'エラーがあった場合
                    DataCountNe += 1
                    e_LineNo(DataCountNe) = n
                    l_res_err.Text = "エラー件数：" & DataCountNe.ToString
                End If
            Else
                If DataCountMaxError = False Then
                    DataCountMaxError = True
                    MsgBox("取り扱える最大数は" & DataCountMax.ToString & "までです。以降の分は無視します。", MsgBoxStyle.OkOnly, "読込上限")
                End If
            End If

        Next

        l_res_all.Text = "全件数：" & DataCountNa.ToString
        l_res_err.Text = "エラー件数：" & DataCountNe.ToString

        'm30_collectionに持ち込み分を削除する
        JboxV5R2_Lib.Clear_Temp_m30_code(SQL_Con)

        Finally
            ' The connection is released here, before the button logic, whatever happened in the
            ' loop.
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

        ' A successful run enables reading only when at least one line was counted and none had
        ' errors; a successful run with errors leaves both buttons as they were, so the read
        ' button stays hidden from the start of the run.
        If result = True Then
            If DataCountNa > 0 Then
                If DataCountNe = 0 Then
                    bt_ReadGo.Visible = True
                    bt_ReadGo.Enabled = True
                    bt_WriteGo.Visible = False
                    bt_WriteGo.Enabled = False
                End If
            End If
        Else
            ' After a cancel or a failed line reading is blocked, and the write button is offered
            ' only when ResFileOut_none is False.
            bt_ReadGo.Visible = False
            bt_ReadGo.Enabled = False
            If ResFileOut_none = True Then  'ファイル自動保存されている場合
                bt_WriteGo.Visible = False
                bt_WriteGo.Enabled = False
            Else
                bt_WriteGo.Visible = True
                bt_WriteGo.Enabled = True
            End If
        End If
        Return result
    End Function

    '■テストデータ登録実行       
    Private Function DataConvGet_KSNO(ByRef SQL_Con As SqlClient.SqlConnection, ByRef new_KSNO As String) As Boolean

        ' Clears every j23_book table row for one KSNO so the record can be written afresh; it
        ' always returns True, and any database error surfaces as an exception instead.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String
        Dim new_j23_code As Integer

        ' new_KSNO is ByRef: when empty it is replaced with the result of GetNextNN called with
        ' "ZZ", and the caller receives that new value.
        If new_KSNO.Length = 0 Then
            new_KSNO = JboxV5R2_Lib.GetNextNN(SQL_Con, "ZZ")
        End If

        'new_ksnoからnew_j23_codeを求める
        new_j23_code = JboxV5R2_Lib.Get_j23_code_from_KSNO(SQL_Con, new_KSNO)

        ' コレクションマスタ 削除
        Sql = "DELETE FROM j23_book1 WHERE j23_code=" & new_j23_code.ToString
        ' Each table is cleared by its own command, in order j23_book1 to j23_book5, with no
        ' transaction around them.
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Sql = "DELETE FROM j23_book2 WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Sql = "DELETE FROM j23_book3 WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Sql = "DELETE FROM j23_book4 WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Sql = "DELETE FROM j23_book5 WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Return True

    End Function

    '■キーワード登録実行       
    Private Function TableAdd_m20_keyword(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal w_m20_name As String, ByVal w_m20_namekey As String, ByVal w_m20_namey As String, ByVal w_m20_nameykey As String) As Boolean

        ' Replaces one keyword row for a book code; it always returns True, and database errors
        ' are raised as exceptions.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String

        ' キーワードマスタ 登録
        Sql = "DELETE FROM m20_keyword WHERE m20_j23_code=" & new_j23_code.ToString & " AND m20_name=@m20_name AND m20_namey=@m20_namey"
        ' Deleting first keeps one row per code, name and reading: two calls with the same name
        ' and namey leave one row, holding the key columns from the later call.
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        ' If(x, "") turns Nothing into an empty string, because a parameter whose value is Nothing
        ' is not sent and the command fails; the same guard is used on every parameter in these
        ' helpers.
        SQL_Com.Parameters.AddWithValue("@m20_name", If(w_m20_name, ""))
        SQL_Com.Parameters.AddWithValue("@m20_namey", If(w_m20_namey, ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' The book code is concatenated as an Integer while the four text values go through
        ' parameters; m20_syncflg is always written as 1.
        Sql = "INSERT INTO m20_keyword" & _
                         " (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_syncflg)" & _
                         " VALUES (" & new_j23_code.ToString & _
                                  ",@m20_name" & _
                                  ",@m20_namey" & _
                                  ",@m20_namekey" & _
                                  ",@m20_nameykey" & _
                                  ",1)"
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m20_name", If(w_m20_name, ""))
        SQL_Com.Parameters.AddWithValue("@m20_namey", If(w_m20_namey, ""))
        SQL_Com.Parameters.AddWithValue("@m20_namekey", If(w_m20_namekey, ""))
        SQL_Com.Parameters.AddWithValue("@m20_nameykey", If(w_m20_nameykey, ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Return True
    End Function

    '■キーワード登録実行（ＫＳＮＯ指定）       
    Private Function TableAdd_m20_keyword_ksno(ByRef SQL_Con As SqlClient.SqlConnection, ByVal w_ksno As String, ByVal w_m20_name As String, ByVal w_m20_namekey As String, ByVal w_m20_namey As String, ByVal w_m20_nameykey As String, ByVal w_d_lineno As String) As Boolean

        ' Looks up the book code for a KSNO in j23_book1 and adds the keyword to it; returns False
        ' and logs a message when the KSNO is not found.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Record As SqlClient.SqlDataReader = Nothing
        Dim Sql As String
        Dim result As Boolean
        Dim new_j23_code As Integer = -1

        '同じデータが入っていた場合　
        Sql = "SELECT j23_code FROM j23_book1 WHERE j23_ksno_code=@ksno_code"
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@ksno_code", If(w_ksno, ""))
        SQL_Record = SQL_Com.ExecuteReader
        ' Only the first row returned is read; if several rows share the KSNO, the keyword goes to
        ' whichever one the server returns first.
        If SQL_Record.Read Then
            new_j23_code = SQL_Record.GetSqlInt32(0).Value
        Else
            ' Messages accumulate in msg_m20_keyword_ksno, one line each, naming TagFileName and
            ' the source line number passed in by the caller.
            msg_m20_keyword_ksno = msg_m20_keyword_ksno & TagFileName & "(" & w_d_lineno & "): " & " : ＫＳＮＯが存在しません。" & vbCrLf
        End If
        ' The reader must be closed before TableAdd_m20_keyword runs commands on the same
        ' connection, since a connection allows only one open reader unless multiple active result
        ' sets are enabled.
        SQL_Record.Close()
        SQL_Com.Dispose()
        ' A found code of zero or below is treated like a missing one: no keyword is written and
        ' result keeps its default False.
        If new_j23_code > 0 Then
            result = TableAdd_m20_keyword(SQL_Con, new_j23_code, w_m20_name, w_m20_namekey, w_m20_namey, w_m20_nameykey)
        End If
        Return result
    End Function

    '■データ更新実行       
    Private Function DataConv_j23_Data_UPDATE(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean

        ' The four updates run in order and stop at the first False; each helper shown returns
        ' True, so all four run unless one throws. Rows must already exist for new_j23_code, since
        ' UPDATE inserts nothing, and j23_book5 is rebuilt separately.
        If DataConv_j23_Data_UPDATE_j23_book1(SQL_Con, new_j23_code, n) = False Then Return False    ' コレクションマスタ　本データ更新
        If DataConv_j23_Data_UPDATE_j23_book2(SQL_Con, new_j23_code, n) = False Then Return False
        If DataConv_j23_Data_UPDATE_j23_book3(SQL_Con, new_j23_code, n) = False Then Return False
        If DataConv_j23_Data_UPDATE_j23_book4(SQL_Con, new_j23_code, n) = False Then Return False
        Return True

    End Function

    '■DataConv_j23_Data_UPDATE_j23_book1================================j23_book1
    Private Function DataConv_j23_Data_UPDATE_j23_book1(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean

        ' Writes title, author and note fields from row n into an existing j23_book1 row; an
        ' UPDATE that matches no row is not detected.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String

        ' One parameter feeds two columns in places: ksno_code fills j23_ksno_code and
        ' j23_code_local, and bname and bnamey also fill j23_rname and j23_rnamey; the secondary
        ' name columns are set to empty strings.
        Sql = "UPDATE j23_book1 SET j23_syncflg=1" & _
        ",j23_ksno_code=@ksno_code" & _
        ",j23_code_local=@ksno_code" & _
        ",j23_isbn10=@isbn10" & _
        ",j23_isbn13=@isbn13" & _
        ",j23_bname=@bname" & _
        ",j23_bnamey=@bnamey" & _
        ",j23_bnamey2=''" & _
        ",j23_fname=@fname" & _
        ",j23_fnamey=@fnamey" & _
        ",j23_rname=@bname" & _
        ",j23_rnamey=@bnamey" & _
        ",j23_nname=@nname" & _
        ",j23_nnamey=@nnamey" & _
        ",j23_nname2=''" & _
        ",j23_nnamey2=''" & _
        ",j23_nname3=''" & _
        ",j23_nnamey3=''" & _
        ",j23_cnote=@cnote" & _
        ",j23_cnotey=@cnotey" & _
        " WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        ' Index n must be a valid slot in every v_j23_* array used below, and Nothing entries are
        ' stored as empty strings.
        SQL_Com.Parameters.AddWithValue("@ksno_code", If(v_j23_ksno_code(n), ""))
        SQL_Com.Parameters.AddWithValue("@isbn10", If(v_j23_isbn10(n), ""))
        SQL_Com.Parameters.AddWithValue("@isbn13", If(v_j23_isbn13(n), ""))
        SQL_Com.Parameters.AddWithValue("@bname", If(v_j23_bname(n), ""))
        SQL_Com.Parameters.AddWithValue("@bnamey", If(v_j23_bnamey(n), ""))
        SQL_Com.Parameters.AddWithValue("@fname", If(v_j23_fname(n), ""))
        SQL_Com.Parameters.AddWithValue("@fnamey", If(v_j23_fnamey(n), ""))
        SQL_Com.Parameters.AddWithValue("@nname", If(v_j23_nname(n), ""))
        SQL_Com.Parameters.AddWithValue("@nnamey", If(v_j23_nnamey(n), ""))
        SQL_Com.Parameters.AddWithValue("@cnote", If(v_j23_cnote(n), ""))
        SQL_Com.Parameters.AddWithValue("@cnotey", If(v_j23_cnotey(n), ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Return True
    End Function
    '■DataConv_j23_Data_UPDATE_j23_book2================================j23_book2
    Private Function DataConv_j23_Data_UPDATE_j23_book2(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean

        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String
        ' j23_m15_code is concatenated from v_j23_m15_code(n) as a number rather than passed as a
        ' parameter, and ndc fills both j23_ndc and j23_MARC_ndc.
        Sql = "UPDATE j23_book2 SET j23_syncflg=1" & _
        ",j23_keyword=@keyword" & _
        ",j23_keywordy=@keywordy" & _
        ",j23_onamey=''" & _
        ",j23_note=@note" & _
        ",j23_pname=@pname" & _
        ",j23_pnamey=@pnamey" & _
        ",j23_sname=''" & _
        ",j23_snamey=''" & _
        ",j23_pdate=@pdate" & _
        ",j23_m15_code=" & v_j23_m15_code(n).ToString & _
        ",j23_page=@page" & _
        ",j23_size=@size" & _
        ",j23_volume=@volume" & _
        ",j23_version=''" & _
        ",j23_ndc=@ndc" & _
        ",j23_MARC_ndc=@ndc" & _
        ",j23_price=@price" & _
    " " & _
        " WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@keyword", If(v_j23_keyword(n), ""))
        SQL_Com.Parameters.AddWithValue("@keywordy", If(v_j23_keywordy(n), ""))
        SQL_Com.Parameters.AddWithValue("@note", If(v_j23_note(n), ""))
        SQL_Com.Parameters.AddWithValue("@pname", If(v_j23_pname(n), ""))
        SQL_Com.Parameters.AddWithValue("@pnamey", If(v_j23_pnamey(n), ""))
        ' Date, page, size, volume, NDC and price pass through StrToHankaku2 first, and the
        ' empty-string guard applies to its result.
        SQL_Com.Parameters.AddWithValue("@pdate", If(CvIMEv1.StrToHankaku2(v_j23_pdate(n)), ""))
        SQL_Com.Parameters.AddWithValue("@page", If(CvIMEv1.StrToHankaku2(v_j23_page(n)), ""))
        SQL_Com.Parameters.AddWithValue("@size", If(CvIMEv1.StrToHankaku2(v_j23_size(n)), ""))
        SQL_Com.Parameters.AddWithValue("@volume", If(CvIMEv1.StrToHankaku2(v_j23_volume(n)), ""))
        SQL_Com.Parameters.AddWithValue("@ndc", If(CvIMEv1.StrToHankaku2(v_j23_ndc(n)), ""))
        SQL_Com.Parameters.AddWithValue("@price", If(CvIMEv1.StrToHankaku2(v_j23_price(n)), ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Return True
    End Function
    '■DataConv_j23_Data_UPDATE_j23_book3================================j23_book3
    Private Function DataConv_j23_Data_UPDATE_j23_book3(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean

        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String
        ' Stores CnvSrchKey forms of the same array values written to j23_book1 and j23_book2, so
        ' these columns must change together with those; the rname keys reuse the bname keys just
        ' as j23_book1 copies bname into rname.
        Sql = "UPDATE j23_book3 SET j23_syncflg=1" & _
        ",j23_bnamekey=@bnamekey" & _
        ",j23_bnameykey=@bnameykey" & _
        ",j23_bnamey2key=''" & _
        ",j23_rnamekey=@bnamekey" & _
        ",j23_rnameykey=@bnameykey" & _
        ",j23_fnamekey=@fnamekey" & _
        ",j23_fnameykey=@fnameykey" & _
        ",j23_nnamekey=@nnamekey" & _
        ",j23_nnameykey=@nnameykey" & _
        ",j23_nname2key=''" & _
        ",j23_nnamey2key=''" & _
        ",j23_cnotekey=@cnotekey" & _
        ",j23_cnoteykey=@cnoteykey" & _
        ",j23_keywordkey=@keywordkey" & _
        ",j23_keywordykey=@keywordykey" & _
        ",j23_notekey=@notekey" & _
        " WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@bnamekey", If(CvIMEv1.CnvSrchKey(v_j23_bname(n)), ""))
        SQL_Com.Parameters.AddWithValue("@bnameykey", If(CvIMEv1.CnvSrchKey(v_j23_bnamey(n)), ""))
        SQL_Com.Parameters.AddWithValue("@fnamekey", If(CvIMEv1.CnvSrchKey(v_j23_fname(n)), ""))
        SQL_Com.Parameters.AddWithValue("@fnameykey", If(CvIMEv1.CnvSrchKey(v_j23_fnamey(n)), ""))
        SQL_Com.Parameters.AddWithValue("@nnamekey", If(CvIMEv1.CnvSrchKey(v_j23_nname(n)), ""))
        SQL_Com.Parameters.AddWithValue("@nnameykey", If(CvIMEv1.CnvSrchKey(v_j23_nnamey(n)), ""))
        SQL_Com.Parameters.AddWithValue("@cnotekey", If(CvIMEv1.CnvSrchKey(v_j23_cnote(n)), ""))
        SQL_Com.Parameters.AddWithValue("@cnoteykey", If(CvIMEv1.CnvSrchKey(v_j23_cnotey(n)), ""))
        SQL_Com.Parameters.AddWithValue("@keywordkey", If(CvIMEv1.CnvSrchKey(v_j23_keyword(n)), ""))
        SQL_Com.Parameters.AddWithValue("@keywordykey", If(CvIMEv1.CnvSrchKey(v_j23_keywordy(n)), ""))
        SQL_Com.Parameters.AddWithValue("@notekey", If(CvIMEv1.CnvSrchKey(v_j23_note(n)), ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Return True
    End Function
    '■DataConv_j23_Data_UPDATE_j23_book4================================j23_book4
    Private Function DataConv_j23_Data_UPDATE_j23_book4(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean

        Dim SQL_Com As SqlClient.SqlCommand
        Dim Sql As String

        ' j23_rpage is concatenated from the ToString of Cnv_j23_rpage applied to the page text,
        ' so that value goes into the SQL directly rather than through a parameter.
        Sql = "UPDATE j23_book4 SET j23_syncflg=1" & _
            ",j23_nname3key=''" & _
            ",j23_nnamey3key=''" & _
            ",j23_onameykey=''" & _
            ",j23_pnamekey=@pnamekey" & _
            ",j23_pnameykey=@pnameykey" & _
            ",j23_snamekey=''" & _
            ",j23_snameykey=''" & _
            ",j23_year=@year" & _
            ",j23_pymd=@pymd" & _
            ",j23_rpage=" & CvIMEv1.Cnv_j23_rpage(v_j23_page(n)).ToString & _
            " WHERE j23_code=" & new_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(Sql, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@pnamekey", If(CvIMEv1.CnvSrchKey(v_j23_pname(n)), ""))
        SQL_Com.Parameters.AddWithValue("@pnameykey", If(CvIMEv1.CnvSrchKey(v_j23_pnamey(n)), ""))
        ' year and pymd receive the same value, built from the publication date by StrToHankaku
        ' then CnvSrchKey, whereas j23_book2 stored that date through StrToHankaku2.
        SQL_Com.Parameters.AddWithValue("@year", If(CvIMEv1.CnvSrchKey(CvIMEv1.StrToHankaku(v_j23_pdate(n))), ""))
        SQL_Com.Parameters.AddWithValue("@pymd", If(CvIMEv1.CnvSrchKey(CvIMEv1.StrToHankaku(v_j23_pdate(n))), ""))
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Return True
    End Function
    '■DataConv_j23_Data_UPDATE_j23_book5================================j23_book5
    Private Function DataConv_j23_Data_UPDATE_j23_book5(ByRef SQL_Con As SqlClient.SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Rebuilds the j23_book5 summary row for one book from its copies in m30_collection and
        ' its reservations in d03_reserve; returns True, with errors raised as exceptions.
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL As String
        ' Delete and insert run as one batch; the insert selects from j23_book1, so when the book
        ' has no j23_book1 row the old summary is removed and none is written.
        SQL = "DELETE FROM j23_book5 WHERE j23_code =" & new_j23_code.ToString & vbCrLf & _
              "INSERT INTO j23_book5 " & _
              "( j23_code," & _
              "j23_search_flg1,j23_bk_n_forlend1,j23_bk_n_lend1,j23_bk_n_reserve1,j23_bk_n_stop1,j23_bk_n_lend_stop1," & _
              "j23_search_flg2,j23_bk_n_forlend2,j23_bk_n_lend2,j23_bk_n_reserve2,j23_bk_n_stop2,j23_bk_n_lend_stop2," & _
              "j23_bk_ndate )" & _
              " SELECT j23_code" & _
              ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
              ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
              ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
              ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" & _
              ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" & _
              ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" & _
              " from j23_book1 WHERE j23_code =" & new_j23_code.ToString
        ' Columns ending in 1 and 2 use identical subqueries and hold the same values. For-lend
        ' counts copies with valid, lend and loss flags 0 and m30_remove below zero; lend counts
        ' those also flagged lending, so three such copies with one flagged give 3 and 1. Stop
        ' counts split stopped copies by lending flag.
        SQL_Com = New SqlClient.SqlCommand(SQL, SQL_Con)
        ' Search flags come from a TOP 1 without ORDER BY, so any copy's flag may be used, and 0
        ' when the book has no copies; j23_bk_ndate takes the earliest new-book day after the
        ' query's cutoff, or a fallback constant older than that cutoff when no copy qualifies.
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        Return True
    End Function
End Class

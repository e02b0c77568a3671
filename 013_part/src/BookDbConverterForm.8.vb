' Moves lending, return and reservation history from Access databases, read through OleDb, into
' SQL Server tables, and runs the whole conversion from form load to writing a result file.
' DorlaRa_Load calls ConvertV45, which shows the progress panel and calls ConvGoV45. ConvGoV45
' opens one SqlConnection and passes it through a fixed chain of conversion steps; each step runs
' only if every earlier step returned True and ProgPnl_Break is not set. The history steps empty
' their target tables, insert rows with codes counted up from 1000, and then fill derived columns
' from m30_collection with set-based UPDATE statements. Progress labels are refreshed every 100
' rows with Application.DoEvents so the break flag can be raised during the run, and ExecCode,
' shared by the load, closing and result-file code, ends up as both the process exit code and the
' content of the result file.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports SoltatroV5R2_Lib.MainModule
Imports SoltatroV5R2_Lib.SoltatroV5Db
Imports SoltatroV5R2_Config.SoltatroConfig

Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------------------------
    'd0x貸出返却ログ
    '----------------------------------------------------------------------------------------------------
    Private Function NotUSE_ConvGo_d0x(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ' This empty connection is replaced and opened only when d0x_type is 1; for any other
        ' value no Access rows are read, and the UPDATE passes and matching below run on empty
        ' history tables.
        Dim AcConR As OleDb.OleDbConnection : AcConR = New OleDb.OleDbConnection
        Dim SqlCom As SqlCommand
        Dim AcCom As OleDb.OleDbCommand

        Dim AcDrR As OleDb.OleDbDataReader
        Dim SqlDrR As SqlDataReader

        Dim sql As String
        Dim lc As Long
        Dim ld01_lenddaytime, ld01_lendday, ld01_planday, ld01_delayday, ld02_returnday As Date
        Dim ld01_m01_code, ld01_m02_code As Integer

        Dim ld01_m30_code As String
        Dim ld01_m22_code, ld01_m23_code As String

        Dim ld01_r_num, hit As Integer
        Dim lj As Long
        Dim ld01_code As Long

        Dim ld02_code As Long
        Dim lidx As Integer
        Dim s_load_indx As Integer

        ' These arrays are indexed directly by return code. They are sized in the matching loop
        ' once the highest return code is known.
        Dim Ld02() As Long
        Dim ar_m30_code(), ar_m22_code() As String
        Dim ar_returnday() As Date

        Dim resBool As Boolean = True

        s_load_indx = 0

        ' Checking the break flag here returns False before anything is deleted, so a cancel at
        ' this point leaves the target tables untouched.
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        If Me.ProgPnl_Break Then
            Return False
        End If

        '貸出履歴マスタ削除
        sql = "DELETE FROM d01_lend"
        ' Both history tables are emptied before import, so a rerun replaces the data rather than
        ' appending to it. Each code counter restarts at 1000 to match.
        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        ' Lend codes start at 1000 and rise by one for each inserted lend row.
        ld01_code = 1000

        '返却履歴マスタ削除
        sql = "DELETE FROM d02_return"
        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        ' Return codes also start at 1000. After the import, ld02_code is one past the last return
        ' code issued, and the matching stage uses it as its upper bound.
        ld02_code = 1000

        If d0x_type = 1 Then
            AcConR = New System.Data.OleDb.OleDbConnection(AcName3)
            AcConR.Open()

            '貸出返却履歴マスタ
            '貸出返却履歴マスタ 件数取得 
            sql = "SELECT COUNT(日時) FROM 履歴m WHERE jyouFlg=0"
            ' The count uses the same WHERE clause as the read query, so hit is the total number
            ' of rows the loop will visit. It is used only as the progress denominator.
            AcCom = New OleDb.OleDbCommand(sql, AcConR)
            AcDrR = AcCom.ExecuteReader()
            AcDrR.Read()
            hit = AcDrR.GetInt32(0)
            AcDrR.Close()
            AcCom.Dispose()

            '貸出返却履歴マスタ 読込 
            sql = "SELECT mscode,日時,ksno,図書CD,会員CD,DateS,DateE,dateE2,年,組 FROM 履歴m WHERE jyouFlg=0 ORDER BY 日時"
            ' Rows are read in 日時 order and codes are handed out in that order. Return codes
            ' therefore rise with time, and the matching loop, which walks them in ascending
            ' order, lets earlier returns claim loans first.
            AcCom = New OleDb.OleDbCommand(sql, AcConR)
            AcDrR = AcCom.ExecuteReader()

            s_load_indx = 0
            Do While AcDrR.Read
                s_load_indx += 1
                ' Mod 100 = 1 refreshes the label on rows 1, 101, 201 and so on. The break flag is
                ' checked only then, so a cancel can take effect up to 99 rows late; it clears
                ' resBool, which also skips every UPDATE pass and the matching stage.
                If (s_load_indx Mod 100 = 1) Then
                    Me.ProgPnl_lb_ProgData.Text = "読込  " & s_load_indx.ToString & "/" & hit.ToString
                    Application.DoEvents()

                    If Me.ProgPnl_Break Then
                        resBool = False
                        Exit Do
                    End If
                End If
                ' A row with a null in any of mscode, 日時, ksno, 図書CD or 会員CD is skipped entirely
                ' and uses up no code.
                If Not (IsDBNull(AcDrR.GetValue(0)) = True Or _
                    IsDBNull(AcDrR.GetValue(1)) = True Or IsDBNull(AcDrR.GetValue(2)) = True Or _
                    IsDBNull(AcDrR.GetValue(3)) = True Or IsDBNull(AcDrR.GetValue(4)) = True) Then

                    '貸出・返却履歴取込
                    ld01_lenddaytime = AcDrR.GetDateTime(1)
                    ' ksno feeds the m23 code, 図書CD the m30 code and 会員CD the m22 code. The same
                    ' values are used for both lend and return rows.
                    ld01_m23_code = AcDrR.GetString(2)
                    ld01_m30_code = AcDrR.GetString(3)
                    ld01_m22_code = AcDrR.GetString(4)

                    ' A null 年 or 組 becomes 0. A value that is present is read as a 16-bit
                    ' integer.
                    If IsDBNull(AcDrR.GetValue(8)) = True Then
                        ld01_m01_code = 0
                    Else
                        ld01_m01_code = AcDrR.GetInt16(8)
                    End If
                    If IsDBNull(AcDrR.GetValue(9)) = True Then
                        ld01_m02_code = 0
                    Else
                        ld01_m02_code = AcDrR.GetInt16(9)
                    End If

                    ' For a nonzero 年, m01_type shifts the grade code: types 1 and 3 add 5, and
                    ' type 2 adds 11. For example, 年 = 3 with m01_type 2 gives 14. A zero stays
                    ' zero, and any other m01_type leaves the value unchanged.
                    Select Case Me.m01_type
                        Case 1
                            If ld01_m01_code > 0 Then
                                ld01_m01_code = ld01_m01_code + 5
                            End If
                        Case 2
                            If ld01_m01_code > 0 Then
                                ld01_m01_code = ld01_m01_code + 11
                            End If
                        Case 3
                            If ld01_m01_code > 0 Then
                                ld01_m01_code = ld01_m01_code + 5
                            End If
                    End Select
                    ' mscode decides what is written. 101 writes a lend row only, 104 writes a
                    ' lend row and a return row, and 102, 103, 106 and 107 write a return row
                    ' only. Any other value writes nothing.
                    Select Case AcDrR.GetInt16(0)
                        Case 101
                            ' The empty Then branch drops a 101 row that lacks DateS or DateE.
                            ' Planned day and delay day both come from DateE.
                            If IsDBNull(AcDrR.GetValue(5)) = True Or IsDBNull(AcDrR.GetValue(6)) = True Then
                            Else
                                ld01_lendday = AcDrR.GetDateTime(5)
                                ld01_delayday = AcDrR.GetDateTime(6)
                                ld01_planday = ld01_delayday

                                '貸出返却履歴マスタ取込
                                lc = ld01_code : ld01_code = ld01_code + 1
                                ' The current code is taken before the counter advances, so lend
                                ' codes are consecutive over the rows actually inserted. The
                                ' arguments in the planday and delayday positions both hold DateE
                                ' here, so both columns get the same value.
                                ConvGo_d01_new(SqlConW, lc, ld01_m22_code, ld01_m30_code, ld01_m23_code, ld01_lenddaytime, ld01_lendday, ld01_delayday, ld01_planday, ld01_m01_code, ld01_m02_code)
                            End If
                        Case 104
                            If IsDBNull(AcDrR.GetValue(5)) = True Or IsDBNull(AcDrR.GetValue(6)) = True Or IsDBNull(AcDrR.GetValue(7)) = True Then
                            Else
                                ld01_lendday = AcDrR.GetDateTime(5)
                                ld01_delayday = AcDrR.GetDateTime(6)
                                ld02_returnday = AcDrR.GetDateTime(7)
                                ld01_planday = ld01_delayday

                                '貸出返却履歴マスタ取込
                                lc = ld01_code : ld01_code = ld01_code + 1
                                ' A 104 row takes the next code from each counter. Its return row
                                ' is not linked to its lend row here; the stored procedure below
                                ' does the linking.
                                ConvGo_d01_new(SqlConW, lc, ld01_m22_code, ld01_m30_code, ld01_m23_code, ld01_lenddaytime, ld01_lendday, ld01_delayday, ld01_planday, ld01_m01_code, ld01_m02_code)
                                lj = ld02_code : ld02_code = ld02_code + 1
                                ConvGo_d02_new(SqlConW, lj, ld01_m22_code, ld01_m30_code, ld01_m23_code, ld02_returnday, ld01_m01_code, ld01_m02_code)

                            End If
                        Case 102, 103, 106, 107
                            ' Return-only kinds need dateE2. If it is present, the row is stored
                            ' with the same user, item, grade and class values as a lend row would
                            ' be.
                            If IsDBNull(AcDrR.GetValue(7)) = True Then
                            Else
                                ld02_returnday = AcDrR.GetDateTime(7)
                                lj = ld02_code : ld02_code = ld02_code + 1
                                ConvGo_d02_new(SqlConW, lj, ld01_m22_code, ld01_m30_code, ld01_m23_code, ld02_returnday, ld01_m01_code, ld01_m02_code)
                            End If
                    End Select
                End If
            Loop
            ' The reader, command and connection are closed here whether the loop ended normally
            ' or by a cancel.
            AcDrR.Close()
            AcCom.Dispose()

            AcConR.Close()
            AcConR.Dispose()
        End If     '貸出返却履歴マスタ 

        '----------------------------------------------------------------------------------
        ' KSNO対応 2004.06.01
        '----------------------------------------------------------------------------------
        If resBool Then
            ' Each of the six UPDATE passes below is preceded by a label update and a break check.
            ' Once resBool is False, every remaining pass and the matching stage are skipped, and
            ' the function returns False.
            Me.ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認１　"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            ' The m23 code taken from Access is overwritten with the value from m30_collection for
            ' the same m30 code. If the item has no collection row, ISNULL stores an empty string,
            ' so the imported ksno never survives this pass. TOP 1 keeps one value when several
            ' rows share a code.
            sql = "UPDATE d01_lend   SET d01_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d01_m30_code),'')"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        If resBool Then
            Me.ProgPnl_lb_ProgData.Text = "貸出：ＫＳＮＯ確認２　"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            ' The j23 code is copied from the collection row in the same way, and becomes 0 when
            ' no collection row matches.
            sql = "UPDATE d01_lend   SET d01_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        If resBool Then
            Me.ProgPnl_lb_ProgData.Text = "貸出：メディア種別確認"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            ' The media type code m15 is filled the same way, with 0 when no collection row
            ' matches.
            sql = "UPDATE d01_lend   SET d01_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d01_m30_code), 0)"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        '返却
        If resBool Then
            Me.ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認１　"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            ' The same three lookups are repeated for return rows, keyed on d02_m30_code.
            sql = "UPDATE d02_return SET d02_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d02_m30_code),'')"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        If resBool Then
            Me.ProgPnl_lb_ProgData.Text = "返却：ＫＳＮＯ確認２　"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            sql = "UPDATE d02_return SET d02_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        If resBool Then
            Me.ProgPnl_lb_ProgData.Text = "返却：メディア種別確認"
            Application.DoEvents()
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        If resBool Then
            sql = "UPDATE d02_return SET d02_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d02_m30_code), 0)"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
        End If

        '返却履歴存在して
        ld01_r_num = ld02_code

        ' This Do runs at most once, because it ends with Exit Do; it exists so a cancel can leave
        ' through Exit Do. For example, 250 imported returns leave ld01_r_num at 1250, covering
        ' codes 1000 to 1249.
        Do While resBool

            ' 追加 2003.11.05
            '--------------------------------------------------------------------------------------------------------
            ReDim Ld02(ld01_r_num)
            ' Each array holds ld01_r_num + 1 elements, so a return code can be used directly as
            ' the index. Slots 0 to 999 are never filled.
            ReDim ar_m30_code(ld01_r_num), ar_m22_code(ld01_r_num), ar_returnday(ld01_r_num)
            '--------------------------------------------------------------------------------------------------------
            '返却対策
            '--------------------------------------------------------------------------------------------------------
            'イミディエイト処理にストアドプロシジャーを作る
            sql = "IF EXISTS (SELECT name FROM sysobjects WHERE name = 'Match_d01_d02' AND type = 'P')" & vbCrLf & _
                  " DROP PROCEDURE Match_d01_d02"
            ' Any existing procedure with this name is dropped first, so the CREATE below succeeds
            ' on a rerun against the same database.
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' For one return code, the procedure reads the return's item, user and return day. It
            ' then picks the open loan (d01_d02_code <= 0 and d01_valid = 0) of the same item by
            ' the same user, lent on or before the return day, with the earliest d01_lenddaytime,
            ' and links the two rows both ways, copying the lend day onto the return. If no such
            ' loan exists, it retries without the user condition. If there is still none, it sets
            ' d02_valid = 2 on the return.
            sql = "CREATE PROCEDURE Match_d01_d02" & vbCrLf & _
                  "   @d02_code      BIGINT" & vbCrLf & _
                  "AS" & vbCrLf & _
                  "DECLARE @d02_m30_code  varchar(40)" & vbCrLf & _
                  "DECLARE @d02_m22_code  varchar(40)" & vbCrLf & _
                  "DECLARE @d02_returnday varchar(40)" & vbCrLf & _
                  "DECLARE @d01_code_w     BIGINT" & vbCrLf & _
                  vbCrLf & _
                  "SELECT @d02_m30_code  = ( SELECT d02_m30_code  FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf & _
                  "SELECT @d02_m22_code  = ( SELECT d02_m22_code  FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf & _
                  "SELECT @d02_returnday = ( SELECT d02_returnday FROM d02_return WHERE d02_code=@d02_code )" & vbCrLf & _
                  vbCrLf & _
                  "SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_m22_code=@d02_m22_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" & vbCrLf & _
                  "IF @d01_code_w > 0" & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "  UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" & vbCrLf & _
                  "  UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" & vbCrLf & _
                  " END" & vbCrLf & _
                  "IF @d01_code_w=0" & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "  SELECT @d01_code_w= ISNULL((SELECT TOP 1 d01_code FROM d01_lend WHERE d01_m30_code=@d02_m30_code AND d01_d02_code<=0 AND d01_valid=0 AND d01_lendday <=@d02_returnday ORDER BY d01_lenddaytime),0)" & vbCrLf & _
                  "  IF @d01_code_w > 0" & vbCrLf & _
                  "   BEGIN" & vbCrLf & _
                  "    UPDATE d01_lend   SET d01_d02_code=@d02_code WHERE d01_code=@d01_code_w" & vbCrLf & _
                  "    UPDATE d02_return SET d02_d01_code=@d01_code_w,d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_code=@d01_code_w) WHERE d02_code=@d02_code" & vbCrLf & _
                  "   END" & vbCrLf & _
                  " END" & vbCrLf & _
                  "IF @d01_code_w=0" & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "  UPDATE d02_return SET d02_valid=2 WHERE d02_code=@d02_code" & vbCrLf & _
                  " END"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' 追加 2003.11.05
            '--------------------------------------------------------------------------------------------------------
            sql = "SELECT d02_code,d02_m30_code,d02_m22_code,d02_returnday FROM d02_return"
            ' Every return row is read, but only codes from 1000 up to ld01_r_num - 1 are stored.
            ' This keeps every array index within the bounds set above.
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlDrR = SqlCom.ExecuteReader

            s_load_indx = 0
            ' hit is the number of return codes issued, for example 1250 - 1000 = 250, and is used
            ' only for the progress label.
            hit = ld01_r_num - 1000
            Do While SqlDrR.Read()
                lidx = CInt(SqlDrR.GetSqlInt64(0).Value)
                s_load_indx = s_load_indx + 1
                If (s_load_indx Mod 100 = 1) Then
                    Me.ProgPnl_lb_ProgData.Text = "貸出返却対応準備 " & s_load_indx.ToString & "/" & hit.ToString
                    Application.DoEvents()
                    If Me.ProgPnl_Break Then
                        resBool = False
                        Exit Do
                    End If
                End If
                ' A code outside the imported range is ignored rather than indexed, which would
                ' overflow the arrays.
                If 1000 <= lidx And lidx < ld01_r_num Then
                    Ld02(lidx) = SqlDrR.GetSqlInt64(0).Value
                    ar_m30_code(lidx) = SqlDrR.GetSqlString(1).Value
                    ar_m22_code(lidx) = SqlDrR.GetSqlString(2).Value
                    ar_returnday(lidx) = SqlDrR.GetSqlDateTime(3).Value
                End If
            Loop
            SqlDrR.Close()
            SqlCom.Dispose()

            ' A cancel while reading skips the matching calls and the m30_collection date updates.
            If resBool = False Then
                Exit Do
            End If
            '貸出・返却対策処理
            hit = ld01_r_num - 1000
            s_load_indx = 0
            'データの取り込みは1000から始まる。
            For lidx = 1000 To ld01_r_num - 1

                ' Codes are processed one at a time in ascending order, because each call closes a
                ' loan and so changes which loans later returns can claim. Running them in another
                ' order could pair returns with different loans.
                s_load_indx = s_load_indx + 1
                If (s_load_indx Mod 100 = 1) Then
                    Me.ProgPnl_lb_ProgData.Text = "貸出返却対応付中 " & s_load_indx.ToString & "/" & hit.ToString
                    Application.DoEvents()
                    If Me.ProgPnl_Break Then
                        resBool = False
                        Exit For
                    End If
                End If

                ' The procedure is run by name, with the return code appended as a numeric
                ' literal.
                sql = "Match_d01_d02 " & Ld02(lidx).ToString
                SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()
            Next

            If resBool = False Then
                Exit Do
            End If

            ' m30_lendday is set to the latest lend time for each item. The IN filter limits the
            ' update to items that have lend history, so other items keep their current value
            ' instead of getting NULL from MAX.
            sql = "UPDATE m30_collection SET m30_lendday  =( SELECT MAX(d01_lenddaytime) FROM d01_lend   WHERE d01_m30_code=m30_code) WHERE m30_code IN (SELECT d01_m30_code FROM d01_lend  )"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' m30_returnday is set to the latest return day in the same way, and only for items
            ' that have return rows.
            sql = "UPDATE m30_collection SET m30_returnday=( SELECT MAX(d02_returnday  ) FROM d02_return WHERE d02_m30_code=m30_code) WHERE m30_code IN (SELECT d02_m30_code FROM d02_return)"
            SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            '--------------------------------------------------------------------------------------------------------

            Exit Do
        Loop

        ' The result is True only if no break was seen at any checkpoint.
        Return resBool

    End Function

    '----------------------------------------------------------------------------------------------------
    '貸出返却履歴マスタ
    '貸出返却履歴マスタ登録 
    Private Sub ConvGo_d01_new(ByRef SqlConW As SqlConnection, _
                                   ByVal d01_code As Long, _
                                   ByVal d01_m22_code As String, _
                                   ByVal d01_m30_code As String, _
                                   ByVal d01_m23_code As String, _
                                   ByVal d01_lenddaytime As Date, _
                                   ByVal d01_lendday As Date, _
                                   ByVal d01_planday As Date, _
                                   ByVal d01_delayday As Date, _
                                   ByVal d01_m01_code As Integer, _
                                   ByVal d01_m02_code As Integer)

        Dim sql As String
        Dim SqlCom As SqlClient.SqlCommand

        ' Codes, dates and grade and class numbers are concatenated into the SQL as literals, with
        ' dates formatted as yyyy/MM/dd HH:mm:ss. The three string codes go in as parameters, and
        ' If(x, "") turns Nothing into an empty string so the parameter always has a value.
        sql = "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_lenddaytime,d01_lendday,d01_planday,d01_delayday,d01_m01_code,d01_m02_code)VALUES(" & _
                  d01_code.ToString & "," & _
                  "@d01_m22_code," & _
                  "@d01_m30_code," & _
                  "@d01_m23_code" & ",'" & _
                  d01_lenddaytime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  d01_planday.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  d01_delayday.ToString("yyyy/MM/dd HH:mm:ss") & "'" & "," & _
                  d01_m01_code.ToString & "," & _
                  d01_m02_code.ToString & ")"

        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.Parameters.AddWithValue("@d01_m22_code", If(d01_m22_code, ""))
        SqlCom.Parameters.AddWithValue("@d01_m30_code", If(d01_m30_code, ""))
        SqlCom.Parameters.AddWithValue("@d01_m23_code", If(d01_m23_code, ""))
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()
    End Sub

    '----------------------------------------------------------------------------------------------------
    '貸出返却履歴マスタ
    '貸出返却履歴マスタ返却登録 
    Private Sub ConvGo_d02_new(ByRef SqlConW As SqlConnection, _
                                   ByVal d02_code As Long, _
                                   ByVal d01_m22_code As String, _
                                   ByVal d01_m30_code As String, _
                                   ByVal d01_m23_code As String, _
                                   ByVal d02_returnday As Date, _
                                   ByVal d01_m01_code As Integer, _
                                   ByVal d01_m02_code As Integer)

        Dim sql As String
        Dim SqlCom As SqlClient.SqlCommand


        ' The parameters named d01_* fill the d02_* columns. The date and integer values are
        ' formatted the same way as in the lend insert, and Nothing codes become empty strings.
        sql = "INSERT INTO d02_return (d02_code,d02_m22_code,d02_m30_code,d02_m23_code,d02_returnday,d02_m01_code,d02_m02_code)VALUES(" & _
        d02_code.ToString & "," & _
        "@d02_m22_code," & _
        "@d02_m30_code," & _
        "@d02_m23_code" & ",'" & _
        d02_returnday.ToString("yyyy/MM/dd HH:mm:ss") & "'" & "," & _
        d01_m01_code.ToString & "," & _
        d01_m02_code.ToString & ")"

        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.Parameters.AddWithValue("@d02_m22_code", If(d01_m22_code, ""))
        SqlCom.Parameters.AddWithValue("@d02_m30_code", If(d01_m30_code, ""))
        SqlCom.Parameters.AddWithValue("@d02_m23_code", If(d01_m23_code, ""))
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

    End Sub

    '----------------------------------------------------------------------------------------------------
    '予約履歴マスタ
    '----------------------------------------------------------------------------------------------------
    Private Function ConvGo_d03(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ' The Access connection is disposed in the Finally block, but the SQL Server commands
        ' inside the Try are not wrapped, so an exception from them still propagates to the
        ' caller.
        Dim AcConR As OleDb.OleDbConnection : AcConR = New OleDb.OleDbConnection

        Dim SqlCom As SqlCommand
        Dim AcCom As OleDb.OleDbCommand

        Dim AcDrR As OleDb.OleDbDataReader
        Dim sql, sql_w As String

        Dim lc As Long
        Dim ld01_lendday As Date
        Dim ld01_m23_code, ld01_m22_code As String
        Dim ld03_reserveday As Date
        Dim lorder As Integer

        Dim hit As Integer
        Dim lj As Long
        Dim lk As Integer

        Dim resBool As Boolean = True

        lk = 0

        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        ' A break raised before this call returns False before d03_reserve is emptied.
        If Me.ProgPnl_Break Then
            Return False
        End If
        AcConR = New System.Data.OleDb.OleDbConnection(AcName3)
        Try
        AcConR.Open()

        ' The reservation table is emptied on every run. Codes restart at 1000 for each inserted
        ' row.
        sql = "DELETE FROM d03_reserve"
        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        'データ取り込み
        lj = 1000

        ' Only rows with 貸予 = 2 and jyouflg = 0 are counted and imported. The count serves only as
        ' the progress denominator.
        sql = "SELECT COUNT(*) FROM 貸予m WHERE 貸予=2 AND jyouflg=0"
        AcCom = New OleDb.OleDbCommand(sql, AcConR)
        AcDrR = AcCom.ExecuteReader()
        AcDrR.Read()
        hit = AcDrR.GetInt32(0)
        AcDrR.Close()
        AcCom.Dispose()

        sql = "SELECT 日時,図書CD,会員CD,redate,優先順 FROM 貸予m WHERE 貸予=2 AND jyouflg=0 ORDER BY 日時"
        AcCom = New OleDb.OleDbCommand(sql, AcConR)
        AcDrR = AcCom.ExecuteReader()
        Do While AcDrR.Read()
            lk = lk + 1
            If (lk Mod 100 = 1) Then
                Me.ProgPnl_lb_ProgData.Text = lk.ToString & "/" & hit.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    resBool = False
                    Exit Do
                End If
            End If
            ' A null in any of the five selected columns drops the row without using up a code.
            If (IsDBNull((AcDrR.GetValue(0))) = True Or IsDBNull((AcDrR.GetValue(1))) = True Or _
                IsDBNull((AcDrR.GetValue(2))) = True Or IsDBNull((AcDrR.GetValue(3))) = True Or _
                IsDBNull((AcDrR.GetValue(4))) = True) Then
            Else
                ld03_reserveday = AcDrR.GetDateTime(0)
                ld01_m22_code = AcDrR.GetString(1)
                ld01_m23_code = AcDrR.GetString(2)
                ld01_lendday = AcDrR.GetDateTime(3)
                ' 優先順 is read as a 16-bit integer and stored as d03_order.
                lorder = AcDrR.GetInt16(4)
                lc = lj : lj = lj + 1

                ' 日時 fills both d03_instime and d03_updtime, while redate becomes d03_reserveday.
                ' The variable holding 図書CD feeds @d03_m30_code and the one holding 会員CD feeds
                ' @d03_m22_code, matching the lend import, where 図書CD maps to m30 and 会員CD to m22.
                sql_w = "INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_reserveday,d03_order,d03_m30_code,d03_instime,d03_updtime)" & _
                        "VALUES(" & lc.ToString & ",@d03_m22_code,'" & ld01_lendday.ToString("yyyy/MM/dd HH:mm:ss") & "'," & _
                                                          lorder.ToString & ",@d03_m30_code,'" & ld03_reserveday.ToString("yyyy/MM/dd HH:mm:ss") & "'" & ",'" & ld03_reserveday.ToString("yyyy/MM/dd HH:mm:ss") & "'" & ")"
                sql = sql_w
                SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
                SqlCom.Parameters.AddWithValue("@d03_m22_code", ld01_m23_code)
                SqlCom.Parameters.AddWithValue("@d03_m30_code", ld01_m22_code)
                SqlCom.ExecuteNonQuery()
                SqlCom.Dispose()

            End If
        Loop
        AcDrR.Close()

        AcCom.Dispose()

        AcConR.Close()
        Finally
            AcConR.Dispose()
        End Try

        '接続を開き直す
        SqlConW.Close() : SqlConW.Open()

        'data更新2
        sql = "UPDATE d03_reserve SET d03_m23_code=ISNULL((SELECT TOP 1 m30_j23_ksno_code FROM m30_collection WHERE m30_code=d03_m30_code),''), d03_j23_code=ISNULL((SELECT TOP 1 m30_j23_code      FROM m30_collection WHERE m30_code=d03_m30_code), 0), d03_m15_code=ISNULL((SELECT TOP 1 m30_m15_code      FROM m30_collection WHERE m30_code=d03_m30_code), 0), d03_m30_code = ''"
        ' A single statement fills m23, j23 and m15 from m30_collection and blanks d03_m30_code.
        ' SQL Server evaluates every SET expression against the values before the update, so the
        ' lookups still see the original m30 code. This runs even after a cancel; only the return
        ' value reports the cancel.
        SqlCom = New SqlClient.SqlCommand(sql, SqlConW)
        SqlCom.ExecuteNonQuery()
        SqlCom.Dispose()

        Return resBool

    End Function

    ' For Administration mst Add Start 2014/12/26
    '----------------------------------------------------------------------------------------------------
    '環境マスタから学校コードを読み込む
    '----------------------------------------------------------------------------------------------------
    Private Function LoadSchoolCode(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        ' The school code comes from a different Access source (AcName2) than the history data.
        Dim AcConR As OleDb.OleDbConnection : AcConR = New OleDb.OleDbConnection
        Dim AcCom As OleDb.OleDbCommand
        Dim AcDrR As OleDb.OleDbDataReader
        Dim sql As String

        Dim resBool As Boolean = True

        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        Try
            AcConR = New System.Data.OleDb.OleDbConnection(AcName2)
            AcConR.Open()

            ' The comparison is a string comparison, so empty codes and codes that sort before '0'
            ' are excluded. Only the first returned row is used.
            sql = "SELECT gakkoucode FROM 環境m WHERE gakkoucode>'0'"
            AcCom = New OleDb.OleDbCommand(sql, AcConR)
            AcDrR = AcCom.ExecuteReader()
            ' The code is stored in the shared SystemVarStruct for later steps. If no row
            ' qualifies, the code is set to an empty string and the step fails. Any exception also
            ' makes it return False rather than throw.
            If AcDrR.Read Then
                SystemVarStruct.m13_code = AcDrR.GetString(0)
            Else
                SystemVarStruct.m13_code = ""
                resBool = False
            End If
            AcDrR.Close()
            AcCom.Dispose()
        Catch ex As Exception
            resBool = False
        Finally
            AcConR.Close()
            AcConR.Dispose()
        End Try

        Return resBool

    End Function

    '----------------------------------------------------------------------------------------------------
    'V45用
    '----------------------------------------------------------------------------------------------------
    Private Function ConvGoV45() As Boolean

        ' One connection is opened here and shared by every step. The Finally block closes it even
        ' if a step throws.
        Dim SqlCon As SqlConnection = Nothing
        Dim SqlCom As SqlCommand = Nothing
        Dim SqlDr As SqlDataReader = Nothing

        Dim resBool As Boolean = False

        'SQLサーバーに接続
        SqlCon = New SqlClient.SqlConnection(Sql_Cons_jboxv2)
        Try
        SqlCon.Open()

        '準備
        resBool = True

        '初期化を行う
        If resBool Then
            ' The target database is initialised before any master data is converted.
            resBool = ConvGo_InitDB(SqlCon)
        End If

        '学校コード
        If resBool Then
            resBool = LoadSchoolCode(SqlCon, "準備中マスタ　　　　    1/36")
            ' Each step's result is also overridden by the break flag, so a step that returns True
            ' after the user cancelled still stops the chain. The "n/36" text is only a progress
            ' label and does not drive control flow.
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '学年マスタ　
        If resBool Then
            resBool = ConvGo_m01(SqlCon, "学年マスタ　　　　      1/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'クラス名マスタ　
        If resBool Then
            resBool = ConvGo_m02(SqlCon, "クラス名マスタ　　      2/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '財源マスタ　
        If resBool Then
            resBool = ConvGo_m03(SqlCon, "財源マスタ　　　　      3/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '受入先マスタ　
        If resBool Then
            resBool = ConvGo_m04(SqlCon, "受入先マスタ　　　      4/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '場所マスタ 　
        If resBool Then
            resBool = ConvGo_m05(SqlCon, "場所マスタ 　　　　     5/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '事由マスタ 　
        If resBool Then
            resBool = ConvGo_m06(SqlCon, "事由マスタ 　　　　     6/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'ＮＤＣ大分類マスタ　
        If resBool Then
            resBool = ConvGo_m08(SqlCon, "ＮＤＣ大分類マスタ      7/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'ＮＤＣ大分類カラー　
        If resBool Then
            resBool = ConvGo_m07(SqlCon, "ＮＤＣ大分類カラー　　　8/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'カラーマスタ　
        If resBool Then
            resBool = ConvGo_m09(SqlCon, "カラーマスタ            9/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '特別期間区分マスタ　
        If resBool Then
            resBool = ConvGo_m11(SqlCon, "特別期間区分マスタ     10/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '利用者権限マスタ　
        If resBool Then
            resBool = ConvGo_m14(SqlCon, "利用者権限マスタ       10/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'メディアマスタ　
        If resBool Then
            resBool = ConvGo_m15(SqlCon, "メディアマスタ         11/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '利用者メディア別権限　
        If resBool Then
            resBool = ConvGo_m16(SqlCon, "利用者メディア別権限   12/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '利用者マスタ　
        If resBool Then
            resBool = ConvGo_m22(SqlCon, "利用者マスタ           16/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '排架場所マスタ　
        If resBool Then
            resBool = ConvGo_m31(SqlCon, "排架場所マスタ         19/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '著者区分マスタ　
        If resBool Then
            resBool = ConvGo_m36(SqlCon, "著者区分マスタ         20/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '寄贈者マスタ　
        If resBool Then
            resBool = ConvGo_m37(SqlCon, "寄贈者マスタ           21/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        'ラベルパターンマスタ　
        If resBool Then
            resBool = ConvGo_m38(SqlCon, "ラベルパターンマスタ   22/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '請求記号パターンマスタ　
        If resBool Then
            resBool = ConvGo_m39(SqlCon, "請求記号パターンマスタ 23/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '蔵書マスタ/書誌マスタ　
        If resBool Then
            ' The collection master is converted before the history steps, because their UPDATE
            ' passes look up m22/m30-based codes in m30_collection and would otherwise store the
            ' empty or zero defaults.
            resBool = ConvGo_m30(SqlCon, "蔵書マスタ/書誌マスタ  30/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If


        '書誌マスタ確認
        If resBool Then
            resBool = ConvGo_j23(SqlCon, "書誌マスタ確認         19/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        '貸出・返却履歴マスタ　
        If resBool Then
            ' Lend and return history is converted before reservations, and both follow the
            ' collection check.
            resBool = ConvGo_d0x(SqlCon, "貸出・返却履歴マスタ   31/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If


        '予約履歴マスタ　
        If resBool Then
            resBool = ConvGo_d03(SqlCon, "予約履歴マスタ         33/36")
            If Me.ProgPnl_Break Then
                resBool = False
            End If
        End If

        Finally
        ' The connection is closed and disposed only if it was created.
        If Not IsNothing(SqlCon) Then
            SqlCon.Close()
            SqlCon.Dispose()
        End If
        End Try

        Return resBool

    End Function
    ' For Administration Mst Add End

    '----------------------------------------------------------------------------------------------------
    '変換処理制御
    '----------------------------------------------------------------------------------------------------
    Private Function ConvertV45() As Integer

        ' ExecCode stays 0 when ConvGoV45 succeeds. A failure becomes 9 if the break flag is set
        ' and 5 otherwise, and exceptions propagate to the caller.
        Dim ExecCode As Integer

        ExecCode = 0

        Me.ProgPnl_lb_ProgFile.Text = "変換準備中"
        Me.ProgPnl_lb_ProgData.Text = "-"

        ' The progress panel is shown for the whole run and hidden again before returning.
        Me.ProgPnl.Visible = True
        Application.DoEvents()

        If Not ConvGoV45() Then
            If Me.ProgPnl_Break Then
                ExecCode = 9
            Else
                ExecCode = 5
            End If
        End If

        Application.DoEvents()
        Me.ProgPnl.Visible = False

        Return ExecCode

    End Function


    '****************************************************************************************************
    '　結果ファイル書き出し制御
    '****************************************************************************************************
    Private Sub Form_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Closing is refused while ExecCode is 0. Any other value is replaced by 3 and written to
        ' the result file before the form closes.
        If Me.ExecCode = 0 Then
            MsgBox("データベース読込中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")
            e.Cancel = True
        Else
            Me.ExecCode = 3
            WriteResFile()
        End If

    End Sub

    Private Sub WriteResFile()

        Dim wkStreamWriter As StreamWriter
        ' The result file at RsPath\RsFileAC is overwritten, not appended to, and holds ExecCode
        ' as a single line.
        wkStreamWriter = New StreamWriter(RsPath & "\" & RsFileAC, False)
        wkStreamWriter.WriteLine(ExecCode.ToString)
        wkStreamWriter.Close()

    End Sub

    ''' <summary>
    ''' The form is shown on top and pumped once, so the progress panel is visible before the long
    ''' conversion starts.
    ''' </summary>
    Private Sub DorlaRa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        Me.Show()
        Application.DoEvents()

        ' The conversion runs only when ExecCode is still 0 at load, so a value set earlier skips
        ' it. Any exception from the conversion becomes code 5.
        If Me.ExecCode = 0 Then
            Try
                Me.ExecCode = Me.ConvertV45
            Catch ex As Exception
                Me.ExecCode = 5
            End Try
        End If

        ' The same code is returned as the process exit code and written to the result file, after
        ' which the form disposes itself.
        System.Environment.ExitCode = Me.ExecCode
        Me.WriteResFile()

        Me.TopMost = False
        Me.Dispose()

    End Sub

End Class

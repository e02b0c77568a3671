' Imports a text file of book records in bulk and writes them to the library database, and handles
' the screen's test-read and import buttons. The test-read button loads the file into rows and
' checks them. The import button then calls DataConv_Data, which uses one SQL connection for the
' whole run. DataConv_Data walks the rows in order and dispatches on each row's type:
' bibliographic rows create or update titles and holdings, and the rows that follow modify the
' holding of the last bibliographic row. Lending-history rows go through TableAdd_d01_d02 and
' TableAdd_d01_d02_w, which collect problems in Lend_Check_Error_Data for an error file written
' after the loop.
Imports System.IO
Imports System.Text
Imports SoltatroV5R2_LIB
Imports SoltatroV5R2_Config
Imports SoltatroV5R2_Book
Imports SoltatroV5R2_Const

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl


#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Its Text is the path of the imported file; DataConv_Data names both error report files by
    ''' appending a suffix to it.
    ''' </summary>
    Public WithEvents ReadFileName As System.Windows.Forms.Label
#End Region

#Region "ｸﾗｽ 内 変数"

    ''' <summary>
    ''' Highest grade code loaded into lnd_m01_validflg; the flags are indexed 0 to this value, and
    ''' grade adjustment in TableAdd_d01_d02 only runs for grades up to it.
    ''' </summary>
    Private Const lnd_m01_max As Integer = 400

#End Region


#Region "ｸﾗｽ 内 一括登録ファイル処理関数定義"

    ''' <summary>
    ''' Runs the actual import over rows 1 to DataCountNa on one connection and returns False when
    ''' the run is cancelled or a registration step fails; in both cases the message is shown before
    ''' returning.
    ''' </summary>
    Private Function DataConv_Data(ByVal cout_win As Sys300_02_progress) As Boolean
        Dim i As Integer
        Dim w_m20_code As Integer
        Dim w_j23_code As Integer
        Dim w_j23_id As Integer
        Dim w_ksno_code As String
        Dim W_set_j23_code As Boolean
        Dim w_err As String
        Dim w_add As Boolean
        dim w_com As string
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing

        ' -1 means no bibliographic row has been seen yet, so the dependent row types below are
        ' skipped until a type 1 row sets this to its own row index.
        w_j23_code = -1
        w_err = ""
        bt_ReadGo.Enabled = False

        msg_m20_keyword_ksno = ""

        '接続
        SQL_Con = New System.Data.SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try

        cout_win.ProgressBar1.Minimum = 1
        cout_win.ProgressBar1.Maximum = DataCountNa

        ' Must run before the loop, because TableAdd_d01_d02 reads lnd_m01_validflg for every
        ' history row.
        Read_m01_grade_for_lend(SQL_Con)

        '2011/12/08 学校図書室奨励プログラム対応時(0)で作成
        'Sys600_10のラベル印刷時に必要なため、ヘッダ情報(m38_code,m39_code)を自動作成する
        Read_m38_label_prm(SQL_Con, m13_m38_code)
        Read_m39_askmarcl_prm(SQL_Con, m13_m39_code)

        ' Starts empty so that TableAdd_d01_d02 can tell its first call and add the header line.
        Lend_Check_Error_Data = ""

        For i = 1 To DataCountNa
            l_res_err.Text = "登録番号：" & i.ToString

            ' DoEvents lets the progress window's cancel button set CanFlag. The bar is only moved
            ' every 50 rows, so with 120 rows it stops at 100.
            Application.DoEvents()
            If i Mod 50 = 0 Then
                cout_win.ProgressBar1.Value = i
                cout_win.Focus()
                Application.DoEvents()
            End If
            If cout_win.CanFlag Then
                MsgBox("処理を中断しました。", MsgBoxStyle.OkOnly, "処理中断")
                w_err = i.ToString & "行目のＫＳＮＯ処理中に中断しました。"
                Exit For
            End If

            ' Case 0 and any unlisted type do nothing.
            Select Case c_type(i)
                Case 0
                Case 1  '書誌データ
                    Dim add_j06_code As Integer

                    ' Remembers this row's index; later rows of types 3 to 7, 11, 12 and 20 to 23
                    ' use v_m30_code at this index, so they act on this row's holding.
                    w_j23_code = i
                    w_add = False

                    ' Location and receiver codes are registered when negative, but funding and
                    ' shelving codes also when zero. The shelving step takes the location code, so
                    ' it has to come after the location step.
                    If (v_m30_m05_code(i) < 0) Then
                        If TableAdd_m05_code(SQL_Con, v_m30_m05_code(i), d_m30_m05_code(i)) = False Then
                            w_err = i.ToString & "行目の場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    If (v_m30_m04_code(i) < 0) Then
                        If TableAdd_m04_code(SQL_Con, v_m30_m04_code(i), d_m30_m04_code(i)) = False Then
                            w_err = i.ToString & "行目の受入先コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    If (v_m30_m03_code(i) <= 0) Then
                        If TableAdd_m03_code(SQL_Con, v_m30_m03_code(i), d_m30_m03_code(i)) = False Then
                            w_err = i.ToString & "行目の財源コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    If (v_m30_m31_code(i) <= 0) Then
                        If TableAdd_m31_code(SQL_Con, v_m30_m05_code(i), v_m30_m31_code(i), d_m30_m31_code(i)) = False Then
                            w_err = i.ToString & "行目の排架場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    ' A result of zero or less means no title with this KSNO exists, and a new one
                    ' is created below.
                    w_j23_id = Get_j23_code_from_KSNO(SQL_Con, v_j23_ksno_code(i))

                    If (w_j23_id <= 0) Then
                        ' A row with no KSNO gets a generated number: type 2 from GetType_KSNO
                        ' uses the "NX" series, and every other type uses "ZZ".
                        If v_j23_ksno_code(i).Length = 0 Then
                            'ＫＳＮＯが無い場合で既存の予約番号Ｚ導入済みか？
                            Select Case GetType_KSNO(d_j23_ksno_code(i))
                                Case 1 'TRC
                                    v_j23_ksno_code(i) = GetNextNN(SQL_Con, "ZZ")

                                Case 2 'ＣＳＶ
                                    v_j23_ksno_code(i) = GetNextNN(SQL_Con, "NX")

                                Case 3 '手入力
                                    v_j23_ksno_code(i) = GetNextNN(SQL_Con, "ZZ")

                                Case Else
                                    v_j23_ksno_code(i) = GetNextNN(SQL_Con, "ZZ")

                            End Select

                        End If


                        w_j23_id = Get_new_j23_code(SQL_Con)
                        If (w_j23_id <= 0) Then
                            w_err = i.ToString & "行目の書誌登録登録処理中(ステータス１)にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If

                        If DataConv_j23_Data_UPDATE(SQL_Con, w_j23_id, i) = False Then
                            w_err = i.ToString & "行目の書誌登録登録処理中(ステータス２)にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If

                    Else
                        ' An existing title is only overwritten from the file when
                        ' rb_KSNO_Only_Check3 is checked; otherwise the holding is just linked to
                        ' it.
                        If rb_KSNO_Only_Check3.Checked = True Then
                            If DataConv_j23_Data_UPDATE(SQL_Con, w_j23_id, i) = False Then
                                w_err = i.ToString & "行目の書誌登録登録処理中(ステータス２２)にエラーが発生しました。処理を中止します。"
                                Exit For
                            End If
                        End If
                    End If

                    ' Runs for both new and existing titles, so every type 1 row writes its
                    ' holding record.
                    If DataConv_m30_Data_UPDATE(SQL_Con, w_j23_id, i) = False Then
                        w_err = i.ToString & "行目の蔵書登録登録処理中(ステータス２)にエラーが発生しました。処理を中止します。"
                        Exit For
                    End If

                    ' Their results are ignored, so failures here do not stop the import.
                    DataConv_j23_Data_UPDATE_j23_book5(SQL_Con, w_j23_id, i)
                    DataConv_j23_Data_UPDATE_m24_bookwriter(SQL_Con, w_j23_id, WiterTermChar, i)

                Case 2  'キーワード
                    ' Keywords attach to the title id from the last bibliographic row. The guard
                    ' tests the row index, not the id.
                    If (w_j23_code >= 0) Then
                        TableAdd_m20_keyword(SQL_Con, w_j23_id, v_m20_name(i), v_m20_namekey(i), v_m20_namey(i), v_m20_nameykey(i))
                    End If

                Case 3 '除籍
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_remove(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 4  '除籍(除籍済み)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_removeday(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 5  '亡助(未)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_lossflg(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 6  '亡助(済)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_lossday(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 7  '保証・修理
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_stopflg(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 8  'キーワード
                    ' Unlike the dependent cases, this uses the row's own holding code and needs
                    ' no preceding bibliographic row.
                    TableAdd_m20_keyword_ksno(SQL_Con, v_m30_code(i), v_m20_name(i), v_m20_namekey(i), v_m20_namey(i), v_m20_nameykey(i), d_LineNo(i))


                Case 9  '除籍
                    ' History rows reuse columns: the d_j23_nname column gives the holding code,
                    ' d_j23_cnote the user code, d_m30_receiveday the lend time and d_m30_m04_code
                    ' the return time.
                    TableAdd_d01_d02(SQL_Con, d_j23_nname(i), d_j23_cnote(i), d_m30_receiveday(i), d_m30_m04_code(i), i)

                Case 10  '場所
                    ' Same registration order as in case 1, then the row's own holding is moved to
                    ' the resulting location and shelving codes.
                    If (v_m30_m05_code(i) < 0) Then
                        If TableAdd_m05_code(SQL_Con, v_m30_m05_code(i), d_m30_m05_code(i)) = False Then
                            w_err = i.ToString & "行目の場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    If (v_m30_m31_code(i) <= 0) Then
                        If TableAdd_m31_code(SQL_Con, v_m30_m05_code(i), v_m30_m31_code(i), d_m30_m31_code(i)) = False Then
                            w_err = i.ToString & "行目の排架場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            Exit For
                        End If
                    End If

                    TableMod_m30_location(SQL_Con, v_m30_code(i), v_m30_m05_code(i), v_m30_m31_code(i))

                Case 11  '不明(未)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_unknownflg(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 12  '不明(済)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_unknownday(SQL_Con, v_m30_code(w_j23_code), v_m20_name(i))
                    End If

                Case 20 '除籍事由
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_remove_cause(SQL_Con, v_m30_code(w_j23_code), v_j23_nname(i), v_j23_cnote(i))
                    End If

                Case 21 '亡助　貸出中('101)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_loss_flg_day(SQL_Con, v_m30_code(w_j23_code), v_j23_nname(i))
                    End If

                Case 22 '不明　貸出中('101)
                    If (w_j23_code >= 0) Then
                        TableAdd_m30_unknownflg_day(SQL_Con, v_m30_code(w_j23_code), v_j23_nname(i))
                    End If

                Case 23
                    If (w_j23_code >= 0) Then
                        ' Same call as case 7, but with a fixed text instead of a value from the
                        ' row.
                        TableAdd_m30_stopflg(SQL_Con, v_m30_code(w_j23_code), "禁帯出")
                    End If
            End Select

        Next i

        ' Still inside Try after Next, so these also run when the loop was left by Exit For.
        DataConv_Notuse_j23Group(SQL_Con)

        Search_lib.NewbookFlgMod(SQL_Con, "")

        '切断
        Finally
            ' Closes the connection on normal completion and when an exception leaves the loop;
            ' the exception itself still reaches the caller.
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

        '>>>-------->20090801 検索キーワードエラー出力対応追加

        If msg_m20_keyword_ksno.Length > 0 Then
            ' Written only when keyword registration recorded a message. Code page 932 (Shift_JIS)
            ' is used, and any earlier file of the same name is overwritten.
            MsgBox("ＫＳＮＯキーワード登録にエラーがありました。" & vbCrLf & "ファイル：" & ReadFileName.Text & ".err.txt" & vbCrLf & " を参照して下さい。")
            With New System.IO.StreamWriter(ReadFileName.Text & ".err.txt", False, Encoding.GetEncoding(932))
                .Write(msg_m20_keyword_ksno)
                .Close()
            End With
        End If

        '<<<<------------

        If Lend_Check_Error_Data.Contains(vbTab) Then
            ' The header has no tab, so a tab means at least one error line was appended after it.
            Lend_Check_Error_File = ReadFileName.Text & "_d01_Error.txt"
            MsgBox("履歴登録データにエラーがありました。" & vbCrLf & "ファイル：" & Lend_Check_Error_File & vbCrLf & " を参照して下さい。")
            With New System.IO.StreamWriter(Lend_Check_Error_File, False, Encoding.GetEncoding(932))
                .Write(Lend_Check_Error_Data)
                .Close()
            End With
        End If

        ' Error files are written first, so a cancelled or failed run still leaves its history and
        ' keyword reports on disk.
        If w_err.Length > 0 Then
            MsgBox(w_err, MsgBoxStyle.OkOnly, "一括取込")
            Return (False)
        End If

        Return (True)

    End Function

    ''' <summary>
    ''' Writes one lending record (d01) from a history row and, when the return time is known, a
    ''' return record (d02). Earlier open loans of the same holding are closed at this lend time. If
    ''' the lend time can't be parsed, an error line is appended for row n instead.
    ''' </summary>
    Private Sub TableAdd_d01_d02(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
                            ByVal w_m30_code As String, _
                            ByVal w_m22_code As String, _
                            ByVal w_d01_lenddaytime As String, _
                            ByVal w_d02_returnday As String, _
                            ByVal n As Integer _
                            )

        Dim w_sql As String
        Dim w_com As SqlClient.SqlCommand
        Dim Reader As System.Data.SqlClient.SqlDataReader

        Dim LendDayTimeX As String
        Dim LendDayTime As String
        Dim ReturnDayTime As String

        Dim PlanDay As String
        Dim DelayDay As String

        Dim y As System.Text.RegularExpressions.Match

        Dim w_j23_code As Integer
        Dim w_m15_code As Integer
        Dim w_m05_code As Integer
        Dim w_year As Integer
        Dim w_grade As Integer
        Dim w_m23_code As String
        Dim w_stopflg As Integer
        Dim w_m14_code As Integer
        Dim w_book_grade As Integer
        Dim w_book_class As Integer
        Dim w_book_sex As Integer
        Dim w_newbook As Integer

        Dim w_d01_code As Long
        Dim w_d02_code As Long
        Dim w_year_D01 As Integer

        Dim LendDayD2 As Date

        Dim ReturnDayStr As String

        Dim Attn As String



        LendDayTimeX = ""
        LendDayTime = ""
        ReturnDayTime = ""
        PlanDay = ""
        DelayDay = ""
        ReturnDayStr = ""

        ' These zeros are what get written into the lending record when the holding or user
        ' lookups below find no row.
        w_j23_code = 0
        w_m15_code = 0
        w_m05_code = 0
        w_grade = 0
        w_year = 0
        w_year_D01 = 0
        w_stopflg = 0
        w_newbook = 0
        w_m14_code = 0
        w_book_grade = 0
        w_book_class = 0
        w_book_sex = 0
        w_d01_code = 0
        w_d02_code = 0

        ' The header is added on the first history row; the error file further down is written only
        ' when an error line (tab-separated) follows it.
        If Lend_Check_Error_Data.Length = 0 Then
            Lend_Check_Error_Data = "#  履歴登録エラーリスト  #" & vbCrLf
        End If

        ' The text is first passed through CvStrConv with Narrow; the number patterns below only
        ' match ASCII digits and separators.
        LendDayTimeX = CvStrConv(w_d01_lenddaytime, VbStrConv.Narrow)

        ' The match is unanchored, so surrounding text is ignored. Fields separated by spaces,
        ' slashes or dashes, then spaces, colons or dashes, are rebuilt as "a/b/c d:e:f". If that
        ' fails, a date-only match gets "00:00:00".
        y = System.Text.RegularExpressions.Regex.Match(LendDayTimeX, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
        If y.Success Then
            LendDayTime = y.Groups(1).ToString + "/" + y.Groups(2).ToString + "/" + y.Groups(3).ToString + " " + y.Groups(4).ToString + ":" + y.Groups(5).ToString + ":" + y.Groups(6).ToString
        Else
            y = System.Text.RegularExpressions.Regex.Match(LendDayTimeX, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
            If y.Success Then
                LendDayTime = y.Groups(1).ToString + "/" + y.Groups(2).ToString + "/" + y.Groups(3).ToString + " " + "00:00:00"
            End If
        End If

        ' The return time is only parsed when the lend time was. A return value that matches
        ' neither pattern and lacks NEXT_DAY stays empty, and the loan is then treated as still
        ' out.
        If LendDayTime.Length > 0 Then

            ReturnDayStr = CvStrConv(w_d02_returnday, VbStrConv.Narrow)
            y = System.Text.RegularExpressions.Regex.Match(ReturnDayStr, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ /\-]+(\d+)[ :\-]+(\d+)[ :\-]+(\d+)")
            If y.Success Then
                ReturnDayTime = y.Groups(1).ToString + "/" + y.Groups(2).ToString + "/" + y.Groups(3).ToString + " " + y.Groups(4).ToString + ":" + y.Groups(5).ToString + ":" + y.Groups(6).ToString
            Else
                y = System.Text.RegularExpressions.Regex.Match(ReturnDayStr, "(\d+)[ /\-]+(\d+)[ /\-]+(\d+)")
                If y.Success Then
                    ReturnDayTime = y.Groups(1).ToString + "/" + y.Groups(2).ToString + "/" + y.Groups(3).ToString + " " + "00:00:00"
                Else
                    ' NEXT_DAY means a return one day after the lend time, formatted the same way
                    ' as the parsed values.
                    y = System.Text.RegularExpressions.Regex.Match(ReturnDayStr, "NEXT_DAY")
                    If y.Success Then
                        LendDayD2 = CDate(LendDayTime)
                        LendDayD2 = LendDayD2.AddDays(1)
                        ReturnDayTime = LendDayD2.ToString("yyyy/MM/dd HH:mm:ss")
                    End If
                End If
            End If

        End If


        If LendDayTime.Length > 0 Then

            ' PlanDay and DelayDay start empty, and "" sorts before "1800/01/01", so both are
            ' always set here to the lend date plus OptPlandayDays and OPtDelayDays.
            If PlanDay < "1800/01/01" Then
                Dim w_DD As Date
                w_DD = CDate(LendDayTime)
                w_DD = w_DD.AddDays(OptPlandayDays)
                PlanDay = w_DD.ToString("yyyy/MM/dd")
            End If

            If DelayDay < "1800/01/01" Then
                Dim w_DD As Date
                w_DD = CDate(LendDayTime)
                w_DD = w_DD.AddDays(OPtDelayDays)
                DelayDay = w_DD.ToString("yyyy/MM/dd")
            End If

            ' The holding code is embedded in the filter text with its single quotes doubled.
            Search_lib.NewbookFlgMod(SQL_Con, " AND m30_code='" & If(w_m30_code, "").Replace("'", "''") & "'")

            ' Reads the holding's KSNO, title, m15 and m05 codes, stop flag and new-book flag for
            ' the lending record. If no row exists, w_m23_code stays Nothing and is written as "".
            w_sql = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_m05_code,m30_stopflg,m30_newbook FROM m30_collection WHERE m30_code=@m30_code"
            w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
            w_com.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            Reader = w_com.ExecuteReader()
            If Reader.Read Then
                w_m23_code = Reader.GetSqlString(0).Value

                w_j23_code = Reader.GetInt32(1)
                w_m15_code = Reader.GetInt16(2)
                w_m05_code = Reader.GetInt16(3)
                w_stopflg = Reader.GetInt16(4)
                w_newbook = Reader.GetInt16(5)
            End If
            Reader.Close()
            w_com.Dispose()

            ' The user's grade is stored as d01_m01_code, so it is the value checked against
            ' lnd_m01_validflg below.
            w_sql = "SELECT m22_m14_code,m22_m01_code,m22_m02_code,m22_sex FROM m22_user WHERE m22_code=@m22_code"
            w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
            w_com.Parameters.AddWithValue("@m22_code", If(w_m22_code, ""))
            Reader = w_com.ExecuteReader()
            If Reader.Read Then
                w_m14_code = Reader.GetInt16(0)
                w_book_grade = Reader.GetInt16(1)
                w_book_class = Reader.GetInt16(2)
                w_book_sex = Reader.GetInt16(3)
            End If
            Reader.Close()
            w_com.Dispose()

            ' School years start in April, so a month below 4 counts toward the previous year,
            ' both for the lend date and for today. A grade under 50 is reduced by the difference:
            ' grade 3 now, lent two school years ago, becomes 1. The result is clamped at 0.
            If w_book_grade <= lnd_m01_max Then
                Dim LND_Y As Integer
                Dim SYSTEM_Y As Integer
                LendDayD2 = CDate(LendDayTime)
                LND_Y = LendDayD2.Year
                If LendDayD2.Month < 4 Then
                    LND_Y = LND_Y - 1
                End If

                SYSTEM_Y = Today().Year
                If Today().Month < 4 Then
                    SYSTEM_Y = SYSTEM_Y - 1
                End If

                If w_book_grade < 50 Then
                    w_book_grade = w_book_grade - (SYSTEM_Y - LND_Y)
                End If
                If w_book_grade < 0 Then
                    w_book_grade = 0
                End If
            End If

            ' Without Lend_Check_on every row is written; with it, only grades whose flag is 0 are
            ' written. Grades missing from m01_grade keep the default flag 1.
            If Lend_Check_on = False Or lnd_m01_validflg(w_book_grade) = 0 Then
                ' GetNext_d01 returns the new lending code through w_d01_code; if it fails,
                ' nothing is written for this row.
                If GetNext_d01(SQL_Con, w_d01_code) = True Then

                    ' A known return time marks the holding as returned. Otherwise it is marked as
                    ' lent, with '1799/1/1' as the return day.
                    If ReturnDayTime.Length > 0 Then
                        w_sql = "UPDATE m30_collection SET " & _
                                " m30_lendingflg = 0," & _
                                " m30_updtime=getDate()," & _
                                " m30_d01_code=" & w_d01_code.ToString & "," & _
                                " m30_lendday='" & LendDayTime & "'," & _
                                " m30_syncflg=m30_syncflg+1," & _
                                " m30_returnday='" & ReturnDayTime & "' WHERE m30_code=@m30_code"
                        Attn = ""
                    Else
                        w_sql = "UPDATE m30_collection SET " & _
                                " m30_lendingflg = 1," & _
                                " m30_updtime=getDate()," & _
                                " m30_d01_code=" & w_d01_code.ToString & "," & _
                                " m30_lendday='" & LendDayTime & "'," & _
                                " m30_syncflg=m30_syncflg+1," & _
                                " m30_returnday=    '1799/1/1'     WHERE m30_code=@m30_code"
                    End If

                    w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
                    w_com.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
                    w_com.ExecuteNonQuery()
                    w_com.Dispose()

                    ' Lend time is written to both the date-time and the day column, the stop flag
                    ' is also used as d01_lendflg, and d01_sumflg comes from the user's m14 row,
                    ' defaulting to 0.
                    w_sql = "UPDATE d01_lend SET d01_m22_code=@m22_code" & _
                            ",d01_m30_code=@m30_code" & _
                            ",d01_m23_code=@m23_code" & _
                            ",d01_j23_code=" & w_j23_code.ToString & _
                            ",d01_m15_code=" & w_m15_code.ToString & _
                            ",d01_m30_stopflg=" & w_stopflg.ToString & _
                            ",d01_newbook=" & w_newbook.ToString & _
                            ",d01_lenddaytime='" & LendDayTime & "'" & _
                            ",d01_lendday='" & LendDayTime & "'" & _
                            ",d01_lendflg=" & w_stopflg.ToString & _
                            ",d01_planday='" & PlanDay & "'" & _
                            ",d01_delayday='" & DelayDay & "'" & _
                            ",d01_m14_code=" & w_m14_code.ToString & _
                            ",d01_m01_code=" & w_book_grade.ToString & _
                            ",d01_m02_code=" & w_book_class.ToString & _
                            ",d01_sex=" & w_book_sex.ToString & _
                        ",d01_sumflg=ISNULL((SELECT m14_sumflg FROM m14_authuser WHERE m14_code=" & w_m14_code.ToString & "),0)" + _
                            ",d01_m05_code=" & w_m05_code.ToString + _
                            " WHERE d01_code=" & w_d01_code.ToString

                    w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
                    w_com.Parameters.AddWithValue("@m22_code", If(w_m22_code, ""))
                    w_com.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
                    w_com.Parameters.AddWithValue("@m23_code", If(w_m23_code, ""))
                    w_com.ExecuteNonQuery()
                    w_com.Dispose()

                    If ReturnDayTime.Length > 0 Then
                        ' String compare against "1799/12/31" keeps the return record from being
                        ' made for earlier return times.
                        If ReturnDayTime > "1799/12/31" Then
                            Dim w_has_new_d02 As Boolean
                            ' d02_new_d01_code fills w_d02_code; a False result leaves the lending
                            ' record without a return link.
                            w_has_new_d02 = d02_new_d01_code(SQL_Con, w_d02_code, CDate(ReturnDayTime), w_d01_code, 0, 1)
                            If w_has_new_d02 = False Then
                                w_d02_code = 0
                            End If
                        Else
                            w_d02_code = 0
                        End If

                    Else
                        w_d02_code = 0
                    End If

                    If w_d02_code > 0 Then
                        w_sql = "UPDATE d01_lend SET d01_d02_code=" & w_d02_code.ToString & " WHERE d01_code=" & w_d01_code.ToString
                        w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
                        w_com.ExecuteNonQuery()
                        w_com.Dispose()
                    End If


                    ' Each call closes at most one older open loan of this holding, so the loop
                    ' repeats until none are left or one can't be closed.
                    While TableAdd_d01_d02_w(SQL_Con, w_m30_code, w_d01_code, LendDayTime) > 0
                    End While


                End If
            End If
            ' This check runs whether or not Lend_Check_on let the record be written above, so
            ' with the check off a record can be saved and still be listed as an error.
            If lnd_m01_validflg(w_book_grade) = 1 Then
                Lend_Check_Error_Data = Lend_Check_Error_Data & "学齢範囲エラー(" & w_book_grade.ToString & ")" & vbTab & d_j23_bname(n) & vbTab & d_j23_nname(n) & vbTab & d_j23_cnote(n) & vbTab & d_m30_receiveday(n) & vbTab & d_m30_m04_code(n) & vbTab & d_m30_m03_code(n) & vbCrLf

            End If
        Else
            ' Each error line has the reason followed by the row's original columns, separated by
            ' tabs; DataConv_Data looks for those tabs.
            Lend_Check_Error_Data = _
            Lend_Check_Error_Data & _
            "貸出日エラー" & vbTab _
            & d_j23_bname(n) & vbTab _
            & d_j23_nname(n) & vbTab _
            & d_j23_cnote(n) & vbTab _
            & d_m30_receiveday(n) & vbTab _
            & d_m30_m04_code(n) & vbTab _
            & d_m30_m03_code(n) & vbCrLf

        End If

    End Sub

    ''' <summary>
    ''' Finds one earlier loan of the same holding that has no return record and was lent before the
    ''' given time. It creates a return record dated at that time and links it. Returns 1 when a
    ''' loan was closed and 0 otherwise.
    ''' </summary>
    Private Function TableAdd_d01_d02_w(ByRef SQL_Con As System.Data.SqlClient.SqlConnection,
                          ByVal w_m30_code As String,
                          ByVal d01_code As Long,
                          ByVal w_d01_lenddaytime As String
                          ) As Integer

        Dim w_sql As String
        Dim w_com As SqlClient.SqlCommand
        Dim Reader As System.Data.SqlClient.SqlDataReader

        Dim w_d01_code_last As Long

        Dim w_d02_code As Long
        Dim w_find As Integer


        w_find = 0

        ' Excludes the new loan itself by requiring a lower code. Only the first row read is used.
        w_sql = "SELECT d01_code FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<0 AND d01_m30_code=@m30_code AND d01_code<" & d01_code.ToString & " AND d01_lenddaytime<'" & w_d01_lenddaytime & "'"
        w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
        w_com.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        Reader = w_com.ExecuteReader()
        If Reader.Read Then
            w_d01_code_last = Reader.GetInt64(0)
            w_find = 1
        End If
        Reader.Close()
        w_com.Dispose()

        If w_find > 0 Then
            ' The caller's loop only ends because this update gives the row a return code, which
            ' takes it out of the query above.
            If d02_new_d01_code(SQL_Con, w_d02_code, CDate(w_d01_lenddaytime), w_d01_code_last, 0, 1) Then
                w_sql = "UPDATE d01_lend SET d01_d02_code=" & w_d02_code.ToString & " WHERE d01_code=" & w_d01_code_last.ToString
                w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
                w_com.ExecuteNonQuery()
                w_com.Dispose()
            Else
                ' When the return record can't be created, 0 is returned so the caller's While
                ' loop stops.
                w_find = 0
            End If
        End If

        Return (w_find)

    End Function

    ''' <summary>
    ''' Moves a holding to the given location (m05) and shelving (m31) codes; used by case 10 rows.
    ''' </summary>
    Private Sub TableMod_m30_location(ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
                             ByVal w_m30_code As String, _
                             ByVal w_m05_code As Integer, _
                             ByVal w_31_code As Integer)

        Dim w_sql As String
        Dim w_com As System.Data.SqlClient.SqlCommand

        w_sql="UPDATE m30_collection " & _
                "SET m30_m05_code=" & w_m05_code.ToString & "," & _
                "m30_m31_code=" & w_31_code.ToString & _
                " WHERE m30_code=@m30_code"

        w_com = New System.Data.SqlClient.SqlCommand(w_sql, SQL_Con)
        w_com.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
        w_com.ExecuteNonQuery()
        w_com.Dispose()

    End Sub

    ''' <summary>
    ''' Fills lnd_m01_validflg for grades 0 to lnd_m01_max from m01_grade.
    ''' </summary>
    Private Sub Read_m01_grade_for_lend(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)

        Dim w_sql As String
        Dim w_com As SqlClient.SqlCommand
        Dim Reader As System.Data.SqlClient.SqlDataReader
        Dim i As Integer

        ' Every grade starts at 1, so a grade with no m01_grade row is later treated as out of
        ' range by TableAdd_d01_d02.
        For i = 0 To lnd_m01_max
            lnd_m01_validflg(i) = 1
        Next

        w_sql = "SELECT m01_code,m01_validflg FROM m01_grade WHERE 0<=m01_code AND m01_code<=" & lnd_m01_max.ToString

        w_com = New SqlClient.SqlCommand(w_sql, SQL_Con)
        Reader = w_com.ExecuteReader()
        While Reader.Read

            ' Uses the grade code as the array index; the query keeps it within 0 to lnd_m01_max.
            lnd_m01_validflg(Reader.GetInt16(0)) = Reader.GetInt16(1)

        End While
        Reader.Close()
        w_com.Dispose()

    End Sub

#End Region

#Region "ｸﾗｽ 内 イベント処理"


    ''' <summary>
    ''' Test read: loads the file, splits it into rows and checks them with DataConv_Test, then
    ''' shows the result list. Nothing is written to the database here.
    ''' </summary>
    Private Sub bt_ReadTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ReadTest.Click
        Dim DLG_Cout As New Sys300_02_progress
        Dim ChekOk As Boolean = True

        Me.Enabled = False

        ' While this is True, cb_OnlyErrorDisp_CheckedChanged does not redraw the list.
        ConvertNow = True

        cb_OnlyErrorDisp.Enabled = False
        bt_ReadGo.Visible = False
        bt_ReadGo.Enabled = False
        bt_WriteGo.Visible = False
        bt_WriteGo.Enabled = False
        ' Both action buttons are hidden and disabled, and the write button is moved to the read
        ' button's place. This file never shows or enables them again.
        bt_WriteGo.Location = bt_ReadGo.Location

        Reserve1_res_n = 0

        Try
            If ReadAllFile() = True Then
                DLG_Cout.l_Title.Text = "テスト読み込み中"
                l_res_err.Text = "エラー件数：0"
                DLG_Cout.Show()
                Application.DoEvents()

                ' A file with LF-only line ends gives a single element when split on CRLF, so it
                ' is split again on LF.
                rd_dat = Split(rd_buf, vbCrLf)
                If rd_dat.Length <= 1 Then
                    rd_dat = Split(rd_buf, vbLf)
                End If

                ' The whole file text is dropped once the rows exist.
                rd_buf = ""
                ChekOk = DataConv_Test(DLG_Cout)

                DLG_Cout.Dispose()

                ' Resets the list display to the start before redrawing.
                DataDispDa = 0
                DataDispDe = 0
                Call DispDataList()
                ' The question is asked only if rows had data in the reserve (1) column and the
                ' answer isn't already yes. The default button is No.
                If Reserve1_res_n > 0 And Reserve1_res = 0 Then
                    If MsgBox("予備（１）の項目にデータが入っています。" & vbCrLf & "備考欄にデータを取りますか？", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "データテキスト取込：予備（１）") = MsgBoxResult.Yes Then
                        Reserve1_res = 1
                    Else
                        Reserve1_res = 0
                    End If
                End If
            End If

        Catch ex As Exception
            ' On any failure all counts are reset, so the list shows no rows.
            MsgBox("データの読み込み中にエラーが発生しました。" & vbCrLf & "ファイルが壊れているか読込が出来ません。", MsgBoxStyle.OkOnly, "テキスト取込")
            DataCountNa = 0
            DataCountNe = 0
            DataDispDa = 0
            DataDispDe = 0
        End Try

        DLG_Cout.Dispose()

        ConvertNow = False

        cb_OnlyErrorDisp.Enabled = True

        Me.Enabled = True

    End Sub

    Private Sub cb_OnlyErrorDisp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_OnlyErrorDisp.CheckedChanged
        ' Ignores changes during form setup and while a read or import is running.
        If InitFin = False Then Exit Sub
        If ConvertNow = False Then
            Call DispDataList()
        End If
    End Sub

    ''' <summary>
    ''' Runs the real import with a progress window and refreshes the list afterwards. The control
    ''' is disabled during the run.
    ''' </summary>
    Private Sub bt_ReadGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ReadGo.Click
        Dim DLG_Cout As New Sys300_02_progress
        Dim ChekOk As Boolean = True

        Me.Enabled = False

        ConvertNow = True

        cb_OnlyErrorDisp.Enabled = False

        DLG_Cout.l_Title.Text = "取込中"

        DLG_Cout.Show()
        Application.DoEvents()

        ChekOk = DataConv_Data(DLG_Cout)

        ' On failure DataConv_Data has already shown its own message, so only success is reported
        ' here.
        If ChekOk = True Then
            MsgBox("読み込みが完了しました。", MsgBoxStyle.OkOnly, "一括取込")
        End If

        DLG_Cout.Dispose()

        Call DispDataList()

        ConvertNow = False

        cb_OnlyErrorDisp.Enabled = True

        Me.Enabled = True

    End Sub

#End Region

End Class

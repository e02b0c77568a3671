' Runs a bulk import of bibliographic and collection rows into SQL Server, then tidies orphaned
' bibliographic rows. DataConv_Data walks the rows held in form-level arrays from index 1 to
' DataCountNa, with c_type(n) selecting the handler for each row. Type 1 rows create or reuse a
' j23 record, rebuild the m30_collection row through DataConv_m30_Data_UPDATE, and become the
' parent for later rows. Types 3 to 7 apply single-field updates to that parent's collection code
' through the TableAdd_m30_* helpers. All helpers share the one connection opened by
' DataConv_Data, and the orphan cleanup runs after the loop ends or stops.
Imports System.IO

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the collection row for import row n and links it to bibliographic code
    ''' new_j23_code. It returns True whenever it finishes; a database failure surfaces as an
    ''' exception rather than False.
    ''' </summary>
    Private Function DataConv_m30_Data_UPDATE( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            new_j23_code As Integer, _
            n As Integer _
            ) As Boolean
        Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
        ' Appending a space before Substring(0, 1) keeps the call from throwing on an empty or
        ' Nothing class number. For example, "913.6" gives "9" and an empty value gives " ".
        Dim new_label_str As String
        Dim new_askmarc_str As String

        'ラベル文字列を作成します
        new_label_str = JboxV5R2_Lib.make_label_str((v_j23_ndc(n) & " ").Substring(0, 1), v_j23_ndc(n), v_m30_libmarc(n), v_m30_libmarc(n), v_m30_volmarc(n), v_m30_receiveday(n))
        '問合せ文字列を作成します
        new_askmarc_str = JboxV5R2_Lib.make_askmarc_str((v_j23_ndc(n) & " ").Substring(0, 1), v_j23_ndc(n), v_m30_libmarc(n), v_m30_libmarc(n), v_m30_volmarc(n), v_m30_receiveday(n))

        Dim SQL As String
        Dim new_info As String
        Dim ws_v_m30_code As String
        ' The collection code is read once, so the delete, insert and update below all target the
        ' same key.
        ws_v_m30_code = v_m30_code(n)
        Dim new_newbookday As String
        ' When the checkbox is off, the new-book date falls back to the fixed literal on the Else
        ' branch instead of being derived from the receive day.
        If cb_make_newbookday.Checked = True Then
            new_newbookday = JboxV5R2_Lib.Make_newbookday1(v_m30_receiveday(n), SystemVarStruct.m13_newbook)   '登録日を純粋登録日の変換して新着図書期間日数前の日付を求める。
        Else
            new_newbookday = "1799/01/01"
        End If

        'm30_collectionの最新入力蔵書データの作成
        SQL = "DELETE FROM m30_collection WHERE m30_code=@m30_code"
        ' Deleting first means any earlier row with this code is dropped whole, so columns not set
        ' by the update below keep the table's defaults rather than old values.
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(ws_v_m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' The bare insert guarantees that the following UPDATE always has exactly this one row to
        ' change.
        SQL = "INSERT INTO m30_collection (m30_code) VALUES (@m30_code)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(ws_v_m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        ' m30_info is filled from the reserve column only when Reserve1_res equals 1; otherwise it
        ' is written as an empty string.
        If Reserve1_res = 1 Then
            new_info = v_reserve1(n)
        Else
            new_info = ""
        End If

        ' Numeric codes and the price are concatenated into the SQL text, and text fields go
        ' through parameters. m30_syncflg is set to 1 here, while the single-field helpers below
        ' set 2. Both m30_writermarc and m30_libmarc receive @libmarc.
        SQL = "UPDATE m30_collection SET m30_syncflg=1," &
            "m30_j23_ksno_code=@ksno_code," &
            "m30_j23_code=" & new_j23_code.ToString & "," &
            "m30_isbn_inp=@isbn_inp," &
            "m30_isbn_chk=''," &
            "m30_closeflg=0," &
            "m30_stopflg=" & v_m30_stopflg(n).ToString & "," &
            "m30_furnishingsflg=0," &
            "m30_taxflg=0," &
            "m30_m05_code=" & v_m30_m05_code(n).ToString & "," &
            "m30_m31_code=" & v_m30_m31_code(n).ToString & "," &
            "m30_m15_code=" & v_j23_m15_code(n).ToString & "," &
            "m30_ndc=@ndc," &
            "m30_inputday='" & Today.ToString("yyyy/MM/dd") & "'," &
            "m30_receiveday=@receiveday," &
            "m30_m03_code=" & v_m30_m03_code(n).ToString & "," &
            "m30_m04_code=" & v_m30_m04_code(n).ToString & "," &
            "m30_m37_code=0," &
            "m30_price=" & CvIMEv1.Cnv_Number_price(v_j23_price(n)).ToString & "," &
            "m30_furnishings=''," &
            "m30_version=''," &
            "m30_another=@another," &
            "m30_writermarc=@libmarc," &
            "m30_libmarc=@libmarc," &
            "m30_volmarc=@volmarc," &
            "m30_newbookday=@newbookday," &
            "m30_label_str=@label_str," &
            "m30_askmarc_str=@askmarc_str," &
            "m30_info=@info" &
            " WHERE m30_code=@m30_code"
        ' Each text parameter falls back to an empty string, so a Nothing array entry is stored as
        ' '' rather than NULL.
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.Parameters.AddWithValue("@ksno_code", If(v_j23_ksno_code(n), ""))
        SQL_Cmd.Parameters.AddWithValue("@isbn_inp", If(v_j23_isbn13(n), ""))
        SQL_Cmd.Parameters.AddWithValue("@ndc", If(v_j23_ndc(n), ""))
        SQL_Cmd.Parameters.AddWithValue("@receiveday", If(v_m30_receiveday(n), ""))
        ' @another is the same first character of the class number that was passed to the label
        ' and query builders.
        SQL_Cmd.Parameters.AddWithValue("@another", (v_j23_ndc(n) & " ").Substring(0, 1))
        SQL_Cmd.Parameters.AddWithValue("@libmarc", If(v_m30_libmarc(n), ""))
        SQL_Cmd.Parameters.AddWithValue("@volmarc", If(v_m30_volmarc(n), ""))
        SQL_Cmd.Parameters.AddWithValue("@newbookday", If(new_newbookday, ""))
        SQL_Cmd.Parameters.AddWithValue("@label_str", If(new_label_str, ""))
        SQL_Cmd.Parameters.AddWithValue("@askmarc_str", If(new_askmarc_str, ""))
        SQL_Cmd.Parameters.AddWithValue("@info", If(new_info, ""))
        SQL_Cmd.Parameters.AddWithValue("@m30_code", If(ws_v_m30_code, ""))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        ' No path in this method returns False, so the caller's False check is reached only if
        ' this changes.
        Return True
    End Function

    'm30_removeへ移行
    Private Function TableAdd_m30_remove( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            w_m30_code As String, _
            w_m30_remove As String _
            ) As Boolean
        ' Only an exact match with the literal triggers the update; any other value leaves the row
        ' alone. The function then returns the default False, which the caller ignores.
        If w_m30_remove = "除籍" Then
            Dim SQL As String
            Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
            ' m30_remove is set to 0 here together with sync flag 2.
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_remove=0 WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            TableAdd_m30_remove = True
        End If
    End Function
    'm30_removeday
    Private Function TableAdd_m30_removeday( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            w_m30_code As String, _
            w_m30_removeday As String _
            ) As Boolean
        ' Both outputs start as Nothing. If the check does not set m_day, the fallback writes an
        ' empty string.
        Dim v_m_day As String = Nothing
        Dim m_day As String = Nothing
        ' The update runs only when the date check returns True; otherwise nothing is written and
        ' the result stays False.
        If JboxV5R2_Lib.DtCnvChck_IsDate(w_m30_removeday, v_m_day, m_day, True) Then
            Dim SQL As String
            Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_removeday=@m_day" & _
                " WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m_day", If(m_day, ""))
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            TableAdd_m30_removeday = True
        End If
    End Function
    'm30_lossflg
    Private Function TableAdd_m30_lossflg( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            w_m30_code As String, _
            w_m30_lossflg As String _
            ) As Boolean
        ' Any non-empty text sets the loss flag to 1, whatever it contains. An empty value or
        ' Nothing compares as not greater than "" and leaves the row unchanged.
        If w_m30_lossflg > "" Then
            Dim SQL As String
            Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_lossflg=1 WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            TableAdd_m30_lossflg = True
        End If
    End Function
    'm30_lossday
    Private Function TableAdd_m30_lossday( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            w_m30_code As String, _
            w_m30_lossday As String _
            ) As Boolean
        Dim v_m_day As String = Nothing
        Dim m_day As String = Nothing
        ' Uses the same date check and fallback as the removal day, but writes to m30_lossday.
        If JboxV5R2_Lib.DtCnvChck_IsDate(w_m30_lossday, v_m_day, m_day, True) Then
            Dim SQL As String
            Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_lossday=@m_day" & _
                " WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m_day", If(m_day, ""))
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()

            TableAdd_m30_lossday = True
        End If
    End Function

    'm30_stopflg
    Private Function TableAdd_m30_stopflg( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection, _
            w_m30_code As String, _
            w_m30_stopflg As String _
            ) As Boolean

        ' Unlike the other helpers, this one always writes the stop flag and always returns True.
        ' Any value other than the three accepted forms clears the flag to 0.
        Dim SQL As String
        Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
        ' Three inputs are accepted as "on": the literal word, an ASCII "1", and a full-width "１".
        If w_m30_stopflg = "禁帯出" Or w_m30_stopflg = "1" Or w_m30_stopflg = "１" Then
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_stopflg=1 WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
            TableAdd_m30_stopflg = True
        Else
            SQL = "UPDATE m30_collection SET m30_syncflg=2,m30_stopflg=0 WHERE m30_code=@m30_code"
            SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
            SQL_Cmd.Parameters.AddWithValue("@m30_code", If(w_m30_code, ""))
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
            TableAdd_m30_stopflg = True
        End If


    End Function

    ''' <summary>
    ''' Deletes rows from the six j23_book tables, m24_bookwriter and m27_item when their j23 code
    ''' is no longer referenced by any m30_collection row. Under standard SQL NOT IN rules, a single
    ''' NULL m30_j23_code would make each test unknown, and nothing would be deleted.
    ''' </summary>
    Private Sub DataConv_Notuse_j23Group( _
            ByRef SQL_Con As System.Data.SqlClient.SqlConnection _
            )
        Dim SQL As String
        Dim SQL_Cmd As System.Data.SqlClient.SqlCommand

        ' Each table gets the same statement shape, and only the table name and key column change.
        ' A new dependent table needs its own block here.
        SQL = "DELETE FROM j23_book1 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM j23_book2 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM j23_book3 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM j23_book4 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM j23_book5 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM j23_book6 " & _
            "WHERE j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM m24_bookwriter " & _
            "WHERE m24_j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        SQL = "DELETE FROM m27_item " & _
            "WHERE m27_j23_code NOT IN ( " & _
            "SELECT m30_j23_code " & _
            "FROM m30_collection)"
        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Drives the whole import and returns False only when err_msg has been set by a failure or a
    ''' cancel. Exceptions are not caught, so they propagate after the Finally closes the
    ''' connection.
    ''' </summary>
    Private Function DataConv_Data(cout_win As Sys300_02_progress) As Boolean
        Dim SQL_Con As System.Data.SqlClient.SqlConnection = Nothing
        Dim new_j23_code As Integer
        Dim err_msg As String
        Dim oya_index As Integer
        Dim n, m As Integer

        ' oya_index stays -1 until the first type 1 row, so child rows that come before any parent
        ' are skipped.
        oya_index = -1
        err_msg = ""
        ' The read button is disabled here and is not re-enabled anywhere in this method.
        bt_ReadGo.Enabled = False
        msg_m20_keyword_ksno = ""

        '**********************************************
        '更新前のＳＱＬ接続
        SQL_Con = New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try

        SQL_Con.Open()

        ' The bar runs from 1 to the row count and is advanced only every 50 rows. With 120 rows,
        ' it moves at 50 and 100.
        cout_win.ProgressBar1.Minimum = 1
        cout_win.ProgressBar1.Maximum = DataCountNa

        '事前処理
        Read_m01_grade_for_lend(SQL_Con)        '*****   2009/07/16
        'RFIDラベルHex項目位置情報取得
        JboxV5R2_Lib.Read_m38_label_prm(SQL_Con, SystemVarStruct.m13_m38_code)
        JboxV5R2_Lib.Read_m39_askmarcl_prm(SQL_Con, SystemVarStruct.m13_m39_code)

        ' Cleared after the pre-reads and checked once the connection has closed, to decide
        ' whether the history error file is written.
        Lend_Check_Error_Data = ""

        For n = 1 To DataCountNa
            ' DoEvents every 50 rows lets the progress window repaint and register a cancel click.
            ' That is why CanFlag is checked straight afterwards.
            If n Mod 50 = 0 Then
                cout_win.ProgressBar1.Value = n
                cout_win.Focus()
                System.Windows.Forms.Application.DoEvents()
            End If
            ' Cancelling sets err_msg, so the method still runs the cleanup at DataConvExit and
            ' then returns False.
            If cout_win.CanFlag = True Then
                MsgBox("処理を中断しました。", MsgBoxStyle.OkOnly, "処理中断")
                err_msg = n.ToString & "行目のＫＳＮＯ処理中に中断しました。"
                GoTo DataConvExit
            End If
            Select Case c_type(n)
                Case 1  'NAレコード
                    ' Later child rows of types 3 to 7 use this index to find the collection code
                    ' they should update.
                    oya_index = n
                    '場所コードがない場合はつくる。次に排架場所がない場合は作る。
                    If v_m30_m05_code(n) < 0 Then
                        ' A negative place code means "not yet registered", so it is created from
                        ' the text in d_m30_m05_code. For funding source and shelf location, zero
                        ' also counts as missing, because those tests use <= 0.
                        If JboxV5R2_Lib.TableAdd_m05_code(SQL_Con, v_m30_m05_code(n), d_m30_m05_code(n)) = False Then
                            err_msg = n.ToString & "行目の場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    '受入先コードがない場合は作る
                    If v_m30_m04_code(n) < 0 Then
                        If JboxV5R2_Lib.TableAdd_m04_code(SQL_Con, v_m30_m04_code(n), d_m30_m04_code(n)) = False Then
                            err_msg = n.ToString & "行目の受入先コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    '財源コードがない場合は作る
                    If v_m30_m03_code(n) <= 0 Then
                        If JboxV5R2_Lib.TableAdd_m03_code(SQL_Con, v_m30_m03_code(n), d_m30_m03_code(n)) = False Then
                            err_msg = n.ToString & "行目の財源コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    '排架場所コードがない場合は作る
                    If v_m30_m31_code(n) <= 0 Then
                        ' The shelf location is created under the place code, so the place-code
                        ' step above must run first.
                        If JboxV5R2_Lib.TableAdd_m31_code(SQL_Con, v_m30_m05_code(n), v_m30_m31_code(n), d_m30_m31_code(n)) = False Then
                            err_msg = n.ToString & "行目の排架場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    'RDのKSNO と一致するＫＳＮＯがＪ２３にある場合新しい取り込みデータで更新する。
                    m = JboxV5R2_Lib.Get_j23_code_from_KSNO(SQL_Con, v_j23_ksno_code(n))
                    '書誌Ｊ２３に無い場合は書誌を作って同時に蔵書も作る。
                    If m <= 0 Then
                        ' A missing KSNO is generated from a per-type prefix: type 2 uses "NX",
                        ' and every other type, including unknown ones, uses "ZZ".
                        If v_j23_ksno_code(n).Length = 0 Then
                            Select Case GetType_KSNO(d_j23_ksno_code(n))
                                Case 1 : v_j23_ksno_code(n) = JboxV5R2_Lib.GetNextNN(SQL_Con, "ZZ")
                                Case 2 : v_j23_ksno_code(n) = JboxV5R2_Lib.GetNextNN(SQL_Con, "NX")
                                Case 3 : v_j23_ksno_code(n) = JboxV5R2_Lib.GetNextNN(SQL_Con, "ZZ")
                                Case Else
                                    v_j23_ksno_code(n) = JboxV5R2_Lib.GetNextNN(SQL_Con, "ZZ")
                            End Select
                        End If

                        ' A fresh j23 code is needed only for the not-found branch. A value of
                        ' zero or below aborts the whole import.
                        new_j23_code = Sys300_01_lib1.Get_new_j23_code(SQL_Con)
                        If new_j23_code <= 0 Then
                            err_msg = n.ToString & "行目の書誌登録登録処理中(ステータス１)にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                        '大元の書誌データを作る。
                        If DataConv_j23_Data_UPDATE(SQL_Con, new_j23_code, n) = False Then
                            err_msg = n.ToString & "行目の書誌登録登録処理中(ステータス２)にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If

                    Else
                        '2016/10/26
                        If rb_KSNO_Only_Check3.Checked = True Then
                            'ＪＳＮＯのみチェックの場合(ＰＣ自動登録の場合)
                            If DataConv_j23_Data_UPDATE(SQL_Con, m, n) = False Then
                                err_msg = n.ToString & "行目の書誌登録登録処理中(ステータス２２)にエラーが発生しました。処理を中止します。"
                                GoTo DataConvExit
                            End If
                        End If
                        ' An existing bibliographic record is reused. Its data is overwritten only
                        ' when rb_KSNO_Only_Check3 is checked.
                        new_j23_code = m
                    End If
                    '
                    '新しい蔵書を作る
                    If DataConv_m30_Data_UPDATE(SQL_Con, new_j23_code, n) = False Then
                        err_msg = n.ToString & "行目の蔵書登録登録処理中(ステータス２)にエラーが発生しました。処理を中止します。"
                        GoTo DataConvExit
                    End If
                    ' The results of these two calls are not checked, so their failures do not
                    ' stop the import.
                    DataConv_j23_Data_UPDATE_j23_book5(SQL_Con, new_j23_code, n)
                    DataConv_j23_Data_UPDATE_m24_bookwriter(SQL_Con, new_j23_code, n)
                Case 2  'ST-KYのレコード
                    'シリーズ、大見出しはテーブルへの登録のみ
                    '
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        ' Keywords attach to new_j23_code, which still holds the code from the
                        ' most recent type 1 row.
                        TableAdd_m20_keyword(SQL_Con, new_j23_code, v_m20_name(n), v_m20_namekey(n), v_m20_namey(n), v_m20_nameykey(n))
                    End If
                Case 3  'HAレコード
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        ' Types 3 to 7 pass the parent row's collection code together with this
                        ' row's v_m20_name text, and the helpers' return values are ignored.
                        TableAdd_m30_remove(SQL_Con, v_m30_code(oya_index), v_m20_name(n))
                    End If
                Case 4  'HAレコード
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        TableAdd_m30_removeday(SQL_Con, v_m30_code(oya_index), v_m20_name(n))
                    End If
                Case 5  'HAレコード
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        TableAdd_m30_lossflg(SQL_Con, v_m30_code(oya_index), v_m20_name(n))
                    End If
                Case 6  'HAレコード
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        TableAdd_m30_lossday(SQL_Con, v_m30_code(oya_index), v_m20_name(n))
                    End If
                Case 7  'HAレコード
                    If oya_index >= 0 Then  'NAレコードがあるとき
                        TableAdd_m30_stopflg(SQL_Con, v_m30_code(oya_index), v_m20_name(n))
                    End If
                Case 8 ' キーワードのKSNO
                    ' This branch does not check oya_index. It uses this row's own collection code
                    ' and source line number.
                    TableAdd_m20_keyword_ksno(SQL_Con, v_m30_code(n), v_m20_name(n), v_m20_namekey(n), v_m20_namey(n), v_m20_nameykey(n), d_LineNo(n))
                Case 9 ' 利用履歴のレコード
                    ' Each usage history row is passed its own index n.
                    TableAdd_d01_d02(SQL_Con, d_j23_nname(n), d_j23_cnote(n), d_m30_receiveday(n), d_m30_m04_code(n), n)
                Case 10  '場所コード排架場所コード
                    ' Type 10 repeats the place and shelf-location creation used for type 1 rows,
                    ' then moves an existing item to the resolved codes.
                    If v_m30_m05_code(n) < 0 Then
                        If JboxV5R2_Lib.TableAdd_m05_code(SQL_Con, v_m30_m05_code(n), d_m30_m05_code(n)) = False Then
                            err_msg = n.ToString & "行目の場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    '排架場所コードがない場合は作る
                    If v_m30_m31_code(n) <= 0 Then
                        If JboxV5R2_Lib.TableAdd_m31_code(SQL_Con, v_m30_m05_code(n), v_m30_m31_code(n), d_m30_m31_code(n)) = False Then
                            err_msg = n.ToString & "行目の排架場所コード登録処理中にエラーが発生しました。処理を中止します。"
                            GoTo DataConvExit
                        End If
                    End If
                    TableMod_m30_location(SQL_Con, v_m30_code(n), v_m30_m05_code(n), v_m30_m31_code(n))
            End Select
        Next
' The loop's normal end, a cancel, and every error jump all arrive here, so the orphan cleanup and
' new-book flag refresh always run unless an exception occurs.
DataConvExit:
        ' Runs after every import so that bibliographic rows left without collection rows are
        ' removed.
        DataConv_Notuse_j23Group(SQL_Con)
        Call Search_lib.NewbookFlgMod(SQL_Con, "")
        Finally
            ' The connection is closed even when an exception escapes, but in that case the two
            ' cleanup calls above are skipped.
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        ' Keyword KSNO errors collected during the run are written next to the input file. An
        ' existing file is overwritten, using code page 932.
        If msg_m20_keyword_ksno.Length > 0 Then
            MsgBox("ＫＳＮＯキーワード登録にエラーがありました。" & vbCrLf &
                   "ファイル：" & ReadFileName.Text & ".err.txt" & vbCrLf &
                   " を参照して下さい。")
            Dim sw3 As New StreamWriter(ReadFileName.Text & ".err.txt", False, System.Text.Encoding.GetEncoding(932))
            sw3.Write(msg_m20_keyword_ksno)
            sw3.Close()
        End If
        '2016/09/02追記
        If Lend_Check_Error_Data.Length > 0 Then    ' エラー発生時
            ' The history error file name is kept in Lend_Check_Error_File so other code can refer
            ' to it after this method returns.
            Lend_Check_Error_File = ReadFileName.Text & "_d01_Error.txt"
            MsgBox("履歴登録データにエラーがありました。" & vbCrLf & _
                   "ファイル：" & Lend_Check_Error_File & vbCrLf & _
                   " を参照して下さい。")
            Dim sw3 As New StreamWriter(Lend_Check_Error_File, False, System.Text.Encoding.GetEncoding(932))
            sw3.Write(Lend_Check_Error_Data)
            sw3.Close()
        End If
        ' 2016/09/06 追記
        If err_msg.Length > 0 Then
            ' The stored message is shown only after both error files have been written, then the
            ' method reports failure.
            MsgBox(err_msg, MsgBoxStyle.OkOnly, "一括取込")
            Return False
        End If
        Return True
    End Function

End Class

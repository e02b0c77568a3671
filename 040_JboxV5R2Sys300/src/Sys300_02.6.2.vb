' Validates a batch of loaded tab-separated lines against the database and writes single book
' records keyed by j23_code into j23_book1–6, m20_keyword and m24_bookwriter. DataConv_Test opens
' one SqlConnection, sends each line of rd_dat to DataConv_Go and tallies processed and error
' lines in DataCountNa, DataCountNe and e_LineNo. It then decides whether bt_ReadGo or bt_WriteGo
' is offered. The other helpers take a connection that is already open and never close it. They
' read the per-line arrays v_j23_*(n) and v_m24_*(n), where n is the same 1-based line number the
' loop uses. Text values go in through AddTextParam, while integer codes are concatenated into the
' SQL text.
Imports System.Data.SqlClient
Imports CvIMEv1
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

    '=====================================================================================================================
    '  ＤＢ構造変換クラス
    Private Function DataConv_Test(ByVal cout_win As Sys300_02_progress) As Boolean
        ' Runs every usable line through DataConv_Go on one connection and returns False if the
        ' user cancels or any DataConv_Go call returns False; exceptions from opening the
        ' connection propagate after the Finally block closes it.
        Dim line_data As String
        Dim DatC() As String
        Dim n As Integer
        Dim ret As Boolean
        Dim SQL_Con As SqlConnection
        '-----------------------
        n = 0
        ret = True
        SQL_Con = Nothing
        ' The read button stays hidden unless the final check below finds a clean, non-empty run,
        ' so an earlier success cannot leave it visible.
        bt_ReadGo.Visible = False
        '-----------------------
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con.Open()
        '-----------------------
        DataCountMaxError = False

        ' Progress is reported against the 1-based line counter n, so the bar's range matches the
        ' values assigned every 50 lines.
        cout_win.ProgressBar1.Minimum = 1
        cout_win.ProgressBar1.Maximum = rd_dat.Length     '# データ数指定
        DataCountNe = 0
        '-----------------------
        Clear_Temp_m30_code(SQL_Con)

        For Each line_data In rd_dat
            n = n + 1
            If n >= rd_dat.Length Then
                Exit For
            End If

            ' Refreshing the UI every 50 lines lets DoEvents pump the progress window's messages,
            ' which is the only point where a click can set CanFlag before the check below.
            If (n Mod 50) = 0 Then
                cout_win.ProgressBar1.Value = n
                cout_win.Focus()
                System.Windows.Forms.Application.DoEvents()
            End If
            If cout_win.CanFlag = True Then
                MsgBox("処理を中断しました。", MsgBoxStyle.OkOnly, "処理中断")
                ret = False
                Exit For
            End If
            If n < DataCountMax Then
                DatC = Split(line_data, vbTab)
                ' VB's And on Booleans does not short-circuit, so DataConv_Go still runs for every
                ' later line after a failure and the error tally stays complete.
                ret = ret And DataConv_Go(SQL_Con, n, DatC, False)        'n 行　目を掛け合わす
                DataCountNa = n
                l_res_all.Text = "全件数：" & DataCountNa.ToString

                ' A positive c_LineNo(n) after DataConv_Go marks line n as an error; e_LineNo is
                ' filled from index 1, so e_LineNo(1..DataCountNe) lists the failing line numbers
                ' in order.
                If c_LineNo(n) > 0 Then
                    DataCountNe = DataCountNe + 1
                    e_LineNo(DataCountNe) = n
                    l_res_err.Text = "エラー件数：" & DataCountNe.ToString
                End If
            Else
                ' Lines at or beyond DataCountMax are skipped; the DataCountMaxError flag makes
                ' the warning appear once per run rather than once per skipped line.
                If DataCountMaxError = False Then
                    DataCountMaxError = True
                    MsgBox("取り扱える最大数は" & DataCountMax.ToString & "までです。以降の分は無視します。", MsgBoxStyle.OkOnly, "読込上限")
                End If
            End If
        Next
        '-----------------------
        l_res_all.Text = "全件数：" & DataCountNa.ToString
        ' Labels are refreshed again after the loop because a cancel or the early exit can leave
        ' the last in-loop update out of date.
        l_res_err.Text = "エラー件数：" & DataCountNe.ToString
        '-----------------------
        Clear_Temp_m30_code(SQL_Con)
        '-----------------------
        Finally
        ' Runs even when an exception escapes the loop, so the connection is released on every
        ' exit path.
        SQL_Con.Close()
        SQL_Con.Dispose()
        End Try

        '-----------------------
        If ret = True Then
            ' Read is offered only when nothing failed, at least one line was counted and no line
            ' was flagged; with ret True but errors counted, both buttons keep their earlier
            ' state.
            If DataCountNa > 0 Then
                If DataCountNe = 0 Then
                    bt_ReadGo.Visible = True
                    bt_ReadGo.Enabled = True
                    bt_WriteGo.Visible = False
                    bt_WriteGo.Enabled = False
                End If
            End If
        Else
            bt_ReadGo.Visible = False
            bt_ReadGo.Enabled = False
            ' On failure, write is offered unless ResFileOut_none is set.
            If ResFileOut_none = True Then
                bt_WriteGo.Visible = False
                bt_WriteGo.Enabled = False
            Else
                bt_WriteGo.Visible = True
                bt_WriteGo.Enabled = True
            End If
        End If
        '-----------------------
        Return ret
    End Function
    ''' <summary>
    ''' Clears all j23_book1–5 rows for the book identified by new_KSNO; when new_KSNO is empty, a
    ''' value from GetNextNN with "ZZ" is assigned and, because the parameter is ByRef, returned to
    ''' the caller.
    ''' </summary>
    Private Function DataConvGet_KSNO(ByRef SQL_Con As SqlConnection, ByRef new_KSNO As String) As Boolean
        Dim sql As String
        Dim SQL_Cmd As SqlCommand
        Dim j23_code As Integer

        If new_KSNO.Length = 0 Then
            new_KSNO = GetNextNN(SQL_Con, "ZZ")
        End If

        ' The deletes below all use the j23_code resolved here, so the five tables are cleared for
        ' the same record.
        j23_code = Get_j23_code_from_KSNO(SQL_Con, new_KSNO)

        sql = "DELETE FROM j23_book1 WHERE j23_code=" + j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        sql = "DELETE FROM j23_book2 WHERE j23_code=" + j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        sql = "DELETE FROM j23_book3 WHERE j23_code=" + j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        sql = "DELETE FROM j23_book4 WHERE j23_code=" + j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        sql = "DELETE FROM j23_book5 WHERE j23_code=" + j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        ' Returns True whenever it returns; any SQL error surfaces as an exception instead.
        Return True
    End Function

    ''' <summary>
    ''' Delete-then-insert keeps at most one m20_keyword row per (j23_code, name, reading) from
    ''' repeated calls, and each new row is written with m20_syncflg=1.
    ''' </summary>
    Private Function TableAdd_m20_keyword(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal w_m20_name As String, ByVal w_m20_namekey As String, ByVal w_m20_namey As String, ByVal w_m20_nameykey As String) As Boolean
        Dim sql As String
        Dim SQL_Cmd As SqlCommand

        ' The key columns m20_namekey and m20_nameykey are not part of the match, so a second call
        ' with new keys replaces the earlier row.
        sql = "DELETE FROM m20_keyword WHERE m20_j23_code=" + new_j23_code.ToString + " AND m20_name=@m20_name AND m20_namey=@m20_namey"
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@m20_name", w_m20_name)
        AddTextParam(SQL_Cmd, "@m20_namey", w_m20_namey)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        sql = "INSERT INTO m20_keyword (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_syncflg) VALUES (" + new_j23_code.ToString + ",@m20_name,@m20_namey,@m20_namekey,@m20_nameykey,1)"
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@m20_name", w_m20_name)
        AddTextParam(SQL_Cmd, "@m20_namey", w_m20_namey)
        AddTextParam(SQL_Cmd, "@m20_namekey", w_m20_namekey)
        AddTextParam(SQL_Cmd, "@m20_nameykey", w_m20_nameykey)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True
    End Function
    ''' <summary>
    ''' Resolves a KSNO to its j23_code and adds the keyword only when one is found; returns the
    ''' insert result, or False (the default) when no row exists or the code is not positive.
    ''' </summary>
    Private Function TableAdd_m20_keyword_ksno(ByRef SQL_Con As SqlConnection, ByVal w_ksno As String, ByVal w_m20_name As String, ByVal w_m20_namekey As String, ByVal w_m20_namey As String, ByVal w_m20_nameykey As String, ByVal w_d_lineno As String) As Boolean
        Dim sql As String
        Dim SQL_Result As Boolean
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Reader As SqlDataReader = Nothing
        Dim new_j23_code As Integer = -1

        '2015.05.19
        sql = "SELECT j23_code FROM j23_book1 WHERE j23_ksno_code=@ksno"
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@ksno", w_ksno)
        SQL_Reader = SQL_Cmd.ExecuteReader()
        ' Only the first matching row is used if several share the KSNO.
        If SQL_Reader.Read Then
            new_j23_code = SQL_Reader.GetSqlInt32(0).Value                      'ＫＳＮＯ存在
        Else
            ' Missing KSNOs are appended to msg_m20_keyword_ksno as "TagFileName(line): : message"
            ' plus CRLF, so several lines can collect there for later display.
            msg_m20_keyword_ksno = msg_m20_keyword_ksno + TagFileName + "(" + w_d_lineno + "): " + " : ＫＳＮＯが存在しません。" + vbCrLf          '2015.05.19
        End If
        SQL_Reader.Close()
        SQL_Cmd.Dispose()

        '2015.05.19
        If new_j23_code > 0 Then
            SQL_Result = TableAdd_m20_keyword(SQL_Con, new_j23_code, w_m20_name, w_m20_namekey, w_m20_namey, w_m20_nameykey)
        End If

        Return SQL_Result

    End Function
    ' Table更新 j23_bookX
    Private Function DataConv_j23_Data_UPDATE(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Updates j23_book1 to j23_book4 in that order and stops at the first helper that returns
        ' False; j23_book5 and the writer tables are handled by separate methods.
        If DataConv_j23_Data_UPDATE_j23_book1(SQL_Con, new_j23_code, n) = False Then
            Return False
        End If
        If DataConv_j23_Data_UPDATE_j23_book2(SQL_Con, new_j23_code, n) = False Then
            Return False
        End If
        If DataConv_j23_Data_UPDATE_j23_book3(SQL_Con, new_j23_code, n) = False Then
            Return False
        End If
        If DataConv_j23_Data_UPDATE_j23_book4(SQL_Con, new_j23_code, n) = False Then
            Return False
        End If

        Return True
    End Function
    ' Table更新 j23_book1
    Private Function DataConv_j23_Data_UPDATE_j23_book1(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Overwrites the j23_book1 row of new_j23_code from line n's arrays; if no such row
        ' exists, the UPDATE affects nothing and no error is raised.
        Dim sql As String
        Dim SQL_Cmd As SqlCommand

        ' The r-name columns reuse the @bname/@bnamey parameters and j23_code_local reuses
        ' @ksno_code, so each pair always holds the same value; the second and third name variants
        ' are blanked.
        sql = "UPDATE j23_book1 " _
            + "SET j23_syncflg=1" _
            + ",j23_ksno_code=@ksno_code" _
            + ",j23_code_local=@ksno_code" _
            + ",j23_isbn10=@isbn10" _
            + ",j23_isbn13=@isbn13" _
            + ",j23_bname=@bname" _
            + ",j23_bnamey=@bnamey" _
            + ",j23_bnamey2=''" _
            + ",j23_fname=@fname" _
            + ",j23_fnamey=@fnamey" _
            + ",j23_rname=@bname" _
            + ",j23_rnamey=@bnamey" _
            + ",j23_nname=@nname" _
            + ",j23_nnamey=@nnamey" _
            + ",j23_nname2=''" _
            + ",j23_nnamey2=''" _
            + ",j23_nname3=''" _
            + ",j23_nnamey3=''" _
            + ",j23_cnote=@cnote" _
            + ",j23_cnotey=@cnotey" _
            + " WHERE j23_code=" + new_j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@ksno_code", v_j23_ksno_code(n))
        AddTextParam(SQL_Cmd, "@isbn10", v_j23_isbn10(n))
        AddTextParam(SQL_Cmd, "@isbn13", v_j23_isbn13(n))
        AddTextParam(SQL_Cmd, "@bname", v_j23_bname(n))
        AddTextParam(SQL_Cmd, "@bnamey", v_j23_bnamey(n))
        AddTextParam(SQL_Cmd, "@fname", v_j23_fname(n))
        AddTextParam(SQL_Cmd, "@fnamey", v_j23_fnamey(n))
        AddTextParam(SQL_Cmd, "@nname", v_j23_nname(n))
        AddTextParam(SQL_Cmd, "@nnamey", v_j23_nnamey(n))
        AddTextParam(SQL_Cmd, "@cnote", v_j23_cnote(n))
        AddTextParam(SQL_Cmd, "@cnotey", v_j23_cnotey(n))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True
    End Function
    ' Table更新 j23_book2
    Private Function DataConv_j23_Data_UPDATE_j23_book2(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        Dim sql As String
        Dim SQL_Cmd As SqlCommand
        ' j23_m15_code is a numeric array value concatenated into the SQL, while the text fields
        ' go in as parameters; j23_MARC_ndc receives the same converted value as j23_ndc.
        sql = "UPDATE j23_book2 " _
            + "SET j23_syncflg=1" _
            + ",j23_keyword=@keyword" _
            + ",j23_keywordy=@keywordy" _
            + ",j23_onamey=''" _
            + ",j23_note=@note" _
            + ",j23_pname=@pname" _
            + ",j23_pnamey=@pnamey" _
            + ",j23_sname=''" _
            + ",j23_snamey=''" _
            + ",j23_pdate=@pdate" _
            + ",j23_m15_code=" + v_j23_m15_code(n).ToString _
            + ",j23_page=@page" _
            + ",j23_size=@size" _
            + ",j23_volume=@volume" _
            + ",j23_version=''" _
            + ",j23_ndc=@ndc" _
            + ",j23_MARC_ndc=@ndc" _
            + ",j23_price=@price" _
            + " " _
            + " WHERE j23_code=" + new_j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@keyword", v_j23_keyword(n))
        AddTextParam(SQL_Cmd, "@keywordy", v_j23_keywordy(n))
        AddTextParam(SQL_Cmd, "@note", v_j23_note(n))
        AddTextParam(SQL_Cmd, "@pname", v_j23_pname(n))
        AddTextParam(SQL_Cmd, "@pnamey", v_j23_pnamey(n))
        ' Date, page, size, volume, NDC and price pass through StrToHankaku before storage, while
        ' the name and note fields are stored as given.
        AddTextParam(SQL_Cmd, "@pdate", StrToHankaku(v_j23_pdate(n)))
        AddTextParam(SQL_Cmd, "@page", StrToHankaku(v_j23_page(n)))
        AddTextParam(SQL_Cmd, "@size", StrToHankaku(v_j23_size(n)))
        AddTextParam(SQL_Cmd, "@volume", StrToHankaku(v_j23_volume(n)))
        AddTextParam(SQL_Cmd, "@ndc", StrToHankaku(v_j23_ndc(n)))
        AddTextParam(SQL_Cmd, "@price", StrToHankaku(v_j23_price(n)))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True

    End Function
    ' Table更新 j23_book3
    Private Function DataConv_j23_Data_UPDATE_j23_book3(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        Dim sql As String
        Dim SQL_Cmd As SqlCommand

        ' Search-key columns mirror the j23_book1 text fields after CnvSrchKey, with r-name keys
        ' reusing the b-name keys, so a change to the j23_book1 source fields needs the matching
        ' key change here.
        sql = "UPDATE j23_book3 " _
            + "SET j23_syncflg=1" _
            + ",j23_bnamekey=@bnamekey" _
            + ",j23_bnameykey=@bnameykey" _
            + ",j23_bnamey2key=''" _
            + ",j23_rnamekey=@bnamekey" _
            + ",j23_rnameykey=@bnameykey" _
            + ",j23_fnamekey=@fnamekey" _
            + ",j23_fnameykey=@fnameykey" _
            + ",j23_nnamekey=@nnamekey" _
            + ",j23_nnameykey=@nnameykey" _
            + ",j23_nname2key=''" _
            + ",j23_nnamey2key=''" _
            + ",j23_cnotekey=@cnotekey" _
            + ",j23_cnoteykey=@cnoteykey" _
            + ",j23_keywordkey=@keywordkey" _
            + ",j23_keywordykey=@keywordykey" _
            + ",j23_notekey=@notekey" _
            + " WHERE j23_code=" + new_j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@bnamekey", CnvSrchKey(v_j23_bname(n)))
        AddTextParam(SQL_Cmd, "@bnameykey", CnvSrchKey(v_j23_bnamey(n)))
        AddTextParam(SQL_Cmd, "@fnamekey", CnvSrchKey(v_j23_fname(n)))
        AddTextParam(SQL_Cmd, "@fnameykey", CnvSrchKey(v_j23_fnamey(n)))
        AddTextParam(SQL_Cmd, "@nnamekey", CnvSrchKey(v_j23_nname(n)))
        AddTextParam(SQL_Cmd, "@nnameykey", CnvSrchKey(v_j23_nnamey(n)))
        AddTextParam(SQL_Cmd, "@cnotekey", CnvSrchKey(v_j23_cnote(n)))
        AddTextParam(SQL_Cmd, "@cnoteykey", CnvSrchKey(v_j23_cnotey(n)))
        AddTextParam(SQL_Cmd, "@keywordkey", CnvSrchKey(v_j23_keyword(n)))
        AddTextParam(SQL_Cmd, "@keywordykey", CnvSrchKey(v_j23_keywordy(n)))
        AddTextParam(SQL_Cmd, "@notekey", CnvSrchKey(v_j23_note(n)))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True

    End Function
    ' Table更新 j23_book4
    Private Function DataConv_j23_Data_UPDATE_j23_book4(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        Dim sql As String
        Dim SQL_Cmd As SqlCommand

        ' j23_year and j23_pymd both get the same key built from the half-width publication date,
        ' and j23_rpage is the numeric page value from Cnv_Number_page concatenated into the SQL.
        sql = "UPDATE j23_book4 " _
            + "SET j23_syncflg=1" _
            + ",j23_nname3key=''" _
            + ",j23_nnamey3key=''" _
            + ",j23_onameykey=''" _
            + ",j23_pnamekey=@pnamekey" _
            + ",j23_pnameykey=@pnameykey" _
            + ",j23_snamekey=''" _
            + ",j23_snameykey=''" _
            + ",j23_year=@pdatekey" _
            + ",j23_pymd=@pdatekey" _
            + ",j23_rpage=" + Cnv_Number_page(v_j23_page(n)).ToString _
            + " WHERE j23_code=" + new_j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@pnamekey", CnvSrchKey(v_j23_pname(n)))
        AddTextParam(SQL_Cmd, "@pnameykey", CnvSrchKey(v_j23_pnamey(n)))
        AddTextParam(SQL_Cmd, "@pdatekey", CnvSrchKey(StrToHankaku(v_j23_pdate(n))))
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True

    End Function
    ' Table更新 j23_book5
    Private Function DataConv_j23_Data_UPDATE_j23_book5(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Rebuilds the j23_book5 summary for one book by deleting it and re-inserting values
        ' computed from m30_collection and d03_reserve, sent as one batch separated by CRLF.
        Dim sql As String
        Dim SQL_Cmd As SqlCommand
        ' The INSERT selects from j23_book1, so when that row is missing the delete still runs and
        ' no summary row is recreated.
        sql = "DELETE FROM j23_book5 WHERE j23_code =" + new_j23_code.ToString + vbCrLf _
                + "INSERT INTO j23_book5 " _
                + "( j23_code," _
                + "j23_search_flg1,j23_bk_n_forlend1,j23_bk_n_lend1,j23_bk_n_reserve1,j23_bk_n_stop1,j23_bk_n_lend_stop1," _
                + "j23_search_flg2,j23_bk_n_forlend2,j23_bk_n_lend2,j23_bk_n_reserve2,j23_bk_n_stop2,j23_bk_n_lend_stop2," _
                + "j23_bk_ndate )" _
                + " SELECT j23_code" _
                + ", ISNULL(( SELECT TOP 1 m30_search_flg1 FROM m30_collection WHERE m30_j23_code=j23_code),0)" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" _
                + ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" _
                + ", ISNULL(( SELECT TOP 1 m30_search_flg2 FROM m30_collection WHERE m30_j23_code=j23_code),0)" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_lendflg=0 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" _
                + ", ( SELECT count(d03_code) FROM d03_reserve    WHERE d03_j23_code=j23_code AND d03_valid=0 AND d03_validflg=0 AND d03_d01_code<=0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=0 )" _
                + ", ( SELECT count(m30_code) FROM m30_collection WHERE m30_j23_code=j23_code AND m30_valid=0 AND m30_stopflg=1 AND m30_lossflg=0 AND m30_remove<0 AND m30_lendingflg=1 )" _
                + ", ( ISNULL(( SELECT TOP 1 m30_newbookday FROM m30_collection WHERE m30_j23_code=j23_code AND m30_newbookday>'1800/1/1' ORDER BY m30_newbookday),'1799/01/01') )" _
                + " from j23_book1 WHERE j23_code =" + new_j23_code.ToString

        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()

        Return True
    End Function
    ' UPDATE m24_bookwriter / j23_book6
    Private Function DataConv_j23_Data_UPDATE_m24_bookwriter(ByRef SQL_Con As SqlConnection, ByVal new_j23_code As Integer, ByVal n As Integer) As Boolean
        ' Replaces a book's m24_bookwriter rows and its j23_book6 writer-list row from line n's
        ' "//"-separated names and readings, each name optionally followed by "∥" and a division
        ' name.
        Dim sql As String
        Dim M25_val As String
        Dim M25yomi_val As String
        Dim M25Key_val As String
        Dim M25yomiKey_val As String
        Dim SQL_Cmd As SqlCommand
        Dim i As Integer
        Dim j As Integer
        Dim v_mmXL() As String
        Dim v_mmXYL() As String
        Dim sp() As String
        Dim m36_code() As Integer
        ' The full-width separator is normalised in the shared arrays themselves, so later readers
        ' of v_m24_m25_name(n) see "//".
        v_m24_m25_name(n) = Replace(v_m24_m25_name(n), "／／", "//")
        v_m24_m25_namey(n) = Replace(v_m24_m25_namey(n), "／／", "//")
        v_mmXL = Split(v_m24_m25_name(n), "//")
        ReDim m36_code(v_mmXL.Length - 1)
        For i = 0 To v_mmXL.Length - 1
            ' Each entry keeps the text before "∥" as the writer name; the division text after it
            ' goes to Get_m36_code, and missing or negative codes become 0.
            sp = Split(v_mmXL(i), "∥")
            If sp.Length >= 1 Then
                v_mmXL(i) = sp(0)                               '著者名
            Else
                v_mmXL(i) = ""
            End If
            If sp.Length >= 2 Then
                m36_code(i) = Get_m36_code(sp(1))               '区分名 to code
            Else
                m36_code(i) = 0                                 '区分名 to code
            End If
            If m36_code(i) < 0 Then
                m36_code(i) = 0                                    '区分名 to code
            End If
        Next
        v_mmXYL = Split(v_m24_m25_namey(n), "//")
        ' i becomes the longer of the name and reading lists, so names "A∥x//B" with readings
        ' "a//b//c" give three rows: (A, a, code of x), (B, b, 0) and ("", c, 0).
        i = 0
        If i < v_mmXL.Length Then
            i = v_mmXL.Length
        End If
        If i < v_mmXYL.Length Then
            i = v_mmXYL.Length
        End If
        ' All existing rows for the book are removed first, so m24_line numbers restart at 1 on
        ' every call.
        sql = "DELETE FROM m24_bookwriter WHERE m24_j23_code =" + new_j23_code.ToString

        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        M25_val = ""
        M25Key_val = ""
        M25yomi_val = ""
        M25yomiKey_val = ""

        For j = 0 To i - 1
            sql = "INSERT INTO m24_bookwriter (m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code,m24_m25_namekey,m24_m25_nameykey) VALUES (" + new_j23_code.ToString + "," + (j + 1).ToString
            sql = sql + ",@m25_name,@m25_namey"
            If j < v_mmXL.Length Then
                sql = sql + ", " + m36_code(j).ToString + " "                                    '区分名 to code
            Else
                sql = sql + ",0 "
            End If
            sql = sql + ",@m25_namekey,@m25_nameykey"
            sql = sql + ")"
            SQL_Cmd = New SqlCommand(sql, SQL_Con)
            If j < v_mmXL.Length Then
                ' Stored names and keys pass through StrToZenkakuL and CnvSrchKeyL with 190; the
                ' side without an entry at index j gets empty strings.
                AddTextParam(SQL_Cmd, "@m25_name", StrToZenkakuL(v_mmXL(j), 190))                 '著者名
                AddTextParam(SQL_Cmd, "@m25_namekey", CnvSrchKeyL(v_mmXL(j), 190))                '著者名
            Else
                AddTextParam(SQL_Cmd, "@m25_name", "")
                AddTextParam(SQL_Cmd, "@m25_namekey", "")
            End If
            If j < v_mmXYL.Length Then
                AddTextParam(SQL_Cmd, "@m25_namey", StrToZenkakuL(v_mmXYL(j), 190))               '著者名y
                AddTextParam(SQL_Cmd, "@m25_nameykey", CnvSrchKeyL(v_mmXYL(j), 190))              '著者名y
            Else
                AddTextParam(SQL_Cmd, "@m25_namey", "")
                AddTextParam(SQL_Cmd, "@m25_nameykey", "")
            End If
            SQL_Cmd.ExecuteNonQuery()
            SQL_Cmd.Dispose()
            '----
            If j < v_mmXL.Length Then
                M25_val = M25_val + "," + StrToZenkaku(v_mmXL(j))                   '検索キー？
                M25Key_val = M25Key_val + "," + CnvSrchKey(v_mmXL(j))
            End If
            If j < v_mmXYL.Length Then
                M25yomi_val = M25yomi_val + "," + StrToZenkaku(v_mmXYL(j))
                M25yomiKey_val = M25yomiKey_val + "," + CnvSrchKey(v_mmXYL(j))
            End If
            If j < m36_code.Length Then
                If m36_code(j) > 0 Then
                    M25_val = M25_val + "【" + name_m36_writerdiv(m36_code(j)) + "】"
                    M25Key_val = M25Key_val + "【" + name_m36_writerdiv(m36_code(j)) + "】"
                End If
            End If
        Next
        If M25_val.Length > 0 Then
            M25_val = Mid(M25_val, 2)
            M25Key_val = Mid(M25Key_val, 2)
        End If
        If M25yomi_val.Length > 0 Then
            M25yomi_val = Mid(M25yomi_val, 2)
            M25yomiKey_val = Mid(M25yomiKey_val, 2)
        End If
        ' Each list is cut by StrL to 800 before it goes into j23_book6.
        M25_val = StrL(M25_val, 800)                                                     '半角なので全角２００に！
        M25yomi_val = StrL(M25yomi_val, 800)
        M25Key_val = StrL(M25Key_val, 800)
        M25yomiKey_val = StrL(M25yomiKey_val, 800)

        ' j23_book6 is also rebuilt by delete-then-insert, so each call leaves exactly one
        ' writer-list row for the book.
        sql = "DELETE FROM j23_book6 WHERE j23_code=" + new_j23_code.ToString
        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        sql = "INSERT INTO j23_book6(j23_code,j23_writerlist,j23_writerylist,j23_writerkeylist,j23_writerykeylist)" _
            + "VALUES(" + new_j23_code.ToString _
            + ",@writerlist" _
            + ",@writerylist" _
            + ",@writerkeylist" _
            + ",@writerykeylist)"

        SQL_Cmd = New SqlCommand(sql, SQL_Con)
        AddTextParam(SQL_Cmd, "@writerlist", M25_val)
        AddTextParam(SQL_Cmd, "@writerylist", M25yomi_val)
        AddTextParam(SQL_Cmd, "@writerkeylist", M25Key_val)
        AddTextParam(SQL_Cmd, "@writerykeylist", M25yomiKey_val)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Sends Nothing as an empty string rather than DBNull; AddWithValue infers the parameter type
    ''' from the String value, so every text parameter here is NVarChar.
    ''' </summary>
    Private Sub AddTextParam(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String)
        If value Is Nothing Then
            value = ""
        End If
        cmd.Parameters.AddWithValue(name, value)
    End Sub

End Class

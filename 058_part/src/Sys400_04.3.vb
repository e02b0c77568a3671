' Builds the setup, filter and sort logic for a screen that lists collection records and sends
' them to a printer or a file. The list and format radio buttons decide the output file names and
' which sort panel shows. Make_WHERE turns the filter controls into a SQL condition, raises dbf_
' join flags and writes the conditions file. Make_FROM_ reads those flags to add LEFT JOINs, and
' Make_ORDER sets the sort columns and Page_ break flags and appends to the same file. The flags
' must be cleared with dbf_clear before Make_WHERE and read after it, and Make_WHERE must run
' before Make_ORDER because it creates the file that Make_ORDER appends to.
Imports JboxV5R2_ConfigIO
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Disposing the user control also releases all of its child controls, so nothing on this
    ''' screen can be used after this menu item is chosen.
    ''' </summary>
    Private Sub Sys404Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys404Menu08.Click
        'ウィンドウを閉じる
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the user choose the folder for every output file this screen writes, including the
    ''' conditions file from Make_WHERE and Make_ORDER.
    ''' </summary>
    Private Sub bt_SaveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SaveFolder.Click
        Dim dlg = New FolderBrowserDialog
        dlg.Description = "出力先ディレクトリを選んで下さい。"
        ' An empty SelectedPath makes the dialog open at its default root instead of at the folder
        ' chosen last time.
        dlg.SelectedPath = ""
        'ダイアログを表示する
        If dlg.ShowDialog() = DialogResult.OK Then
            ' A trailing backslash is added because later code builds paths as SvFilePath & fn
            ' with no separator. If the dialog is cancelled, SvFilePath and the label keep their
            ' old values.
            SvFilePath = dlg.SelectedPath & "\"
            l_SaveFolder.Text = SvFilePath
        End If
    End Sub
    ''' <summary>
    ''' Derives the three shared file names from the list prefix Fn, a timestamp and the chosen
    ''' format. With rb_type3 checked and Fn "X", SvFileBase is X_ followed by 14 timestamp digits,
    ''' SvFileName adds .CSV and SvFileCond adds .txt.
    ''' </summary>
    Private Sub SetOUtputFileName(ByVal Fn As String)
        ' "txt" remains only when type1 is off and none of type2 to type5 is checked.
        Dim et As String = "txt"
        ' The timestamp is taken on every call, so each change of list or format produces a new
        ' name.
        Dim dt As String = Date.Now.ToString("yyyyMMddHHmmss")
        ' Printer output shows the printer panel and hides the file panel. All other formats do
        ' the reverse before the extension is picked.
        If rb_type1.Checked = True Then
            pnl_PrinterOutput.Visible = True
            pnl_FileOutput.Visible = False
            et = "PRN"
        Else
            pnl_PrinterOutput.Visible = False
            pnl_FileOutput.Visible = True
            If rb_type2.Checked = True Then
                et = "TSV"
            End If
            If rb_type3.Checked = True Then
                et = "CSV"
            End If
            If rb_type4.Checked = True Then
                et = "XLS"
            End If
            If rb_type5.Checked = True Then
                et = "XML"
            End If
        End If
        ' SvFileBase without an extension is what printer output receives in Exec_1 to Exec_3.
        ' SvFileName is used by the file exporters.
        SvFileBase = Fn & "_" & dt
        SvFileName = SvFileBase & "." & et
        ' SvFileCond always ends in .txt whatever the format. It names the conditions file that
        ' the Count_ routines receive.
        SvFileCond = SvFileBase & ".txt"
        l_SaveName.Text = "ファイル名は「" & SvFileName & "」になります。"
    End Sub
    ''' <summary>
    ''' Runs when the list kind changes. It hides the count label, which a format change alone
    ''' leaves as it is.
    ''' </summary>
    Private Sub CheckOutputType()
        l_disp_count.Visible = False
        CheckOutputType2()
    End Sub
    ''' <summary>
    ''' Hides every sort panel and moves panels 2 to 6 onto p_sort1's position, so whichever one is
    ''' shown appears in the same place. If no list button is checked, all panels stay hidden and
    ''' the file names are not refreshed.
    ''' </summary>
    Private Sub CheckOutputType2()
        p_sort1.Visible = False
        p_sort2.Visible = False
        p_sort2.Location = p_sort1.Location
        p_sort3.Visible = False
        p_sort3.Location = p_sort1.Location
        p_sort4.Visible = False
        p_sort4.Location = p_sort1.Location
        p_sort5.Visible = False
        p_sort5.Location = p_sort1.Location
        p_sort6.Visible = False
        p_sort6.Location = p_sort1.Location
        ' Each checked list button sets the file prefix and reveals its matching sort panel.
        If rb_list1.Checked = True Then
            SetOUtputFileName("蔵書台帳A")
            p_sort1.Visible = True
        End If
        If rb_list2.Checked = True Then
            SetOUtputFileName("蔵書台帳B")
            p_sort2.Visible = True
        End If
        If rb_list3.Checked = True Then
            SetOUtputFileName("不明台帳")
            p_sort3.Visible = True
        End If
        If rb_list4.Checked = True Then
            SetOUtputFileName("紛失台帳")
            p_sort4.Visible = True
        End If
        If rb_list5.Checked = True Then
            SetOUtputFileName("除籍台帳")
            p_sort5.Visible = True
        End If
        If rb_list6.Checked = True Then
            SetOUtputFileName("除籍台帳N")
            p_sort6.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as the one being set. Both runs
    ''' give the same result because CheckOutputType reads only the current button states.
    ''' </summary>
    Private Sub rb_list1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list1.CheckedChanged
        CheckOutputType()
    End Sub

    Private Sub rb_list2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list2.CheckedChanged
        CheckOutputType()

    End Sub

    Private Sub rb_list3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list3.CheckedChanged
        CheckOutputType()
    End Sub

    Private Sub rb_list4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list4.CheckedChanged
        CheckOutputType()
    End Sub

    Private Sub rb_list5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list5.CheckedChanged
        CheckOutputType()
    End Sub

    Private Sub rb_list6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_list6.CheckedChanged
        CheckOutputType()
    End Sub
    ''' <summary>
    ''' A format change only rebuilds the file name and sort panel through CheckOutputType2, keeping
    ''' the count label's visibility.
    ''' </summary>
    Private Sub rb_type1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_type1.CheckedChanged
        CheckOutputType2()
    End Sub
    Private Sub rb_type2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_type2.CheckedChanged
        CheckOutputType2()
    End Sub

    Private Sub rb_type3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_type3.CheckedChanged
        CheckOutputType2()
    End Sub

    Private Sub rb_type4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_type4.CheckedChanged
        CheckOutputType2()
    End Sub
    Private Sub rb_type5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_type5.CheckedChanged
        CheckOutputType2()
    End Sub

    ''' <summary>
    ''' The first entry passes -1 to SetupSelect_m04_code_m37_code. Any other entry passes the flag
    ''' that Get_presentflag_m03_code returns for the selected text, which refills
    ''' i_m04_code_m37_code.
    ''' </summary>
    Private Sub i_m03_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m03_code.SelectedIndexChanged
        If i_m03_code.SelectedIndex = 0 Then
            SetupSelect_m04_code_m37_code(l_m04_code_m37_code, i_m04_code_m37_code, -1)
        Else
            Dim b = Get_presentflag_m03_code(i_m03_code.Text)
            SetupSelect_m04_code_m37_code(l_m04_code_m37_code, i_m04_code_m37_code, b)
        End If
    End Sub

    ''' <summary>
    ''' Refills the i_m31_code choices from the current i_m05_code selection through
    ''' SetupSelect_m31_code.
    ''' </summary>
    Private Sub i_m05_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m05_code.SelectedIndexChanged
        Dim SQL_ConM As New SqlConnection(DB_Sql_Cons)
        SQL_ConM.Open()
        SetupSelect_m31_code(i_m05_code, i_m31_code)
        SQL_ConM.Close()
        SQL_ConM.Dispose()
    End Sub
    ' 日付の絞り込み条件を作成する()
    Private Function Make_wh_date(ByVal fn As String, ByVal msg As String, ByVal ds As Date, ByVal de As Date, ByVal dsOk As Boolean, ByVal deOk As Boolean) As String
        ' Invalid dates only add lines to date_error_msg. The clause below is still built from ds
        ' and de, so callers must check date_error_msg themselves.
        If dsOk = False Then
            date_error_msg = date_error_msg & msg & "の開始日付が正しくありません" & vbCrLf
        End If
        If deOk = False Then
            date_error_msg = date_error_msg & msg & "の終了日付が正しくありません" & vbCrLf
        End If
        ' Chooses one of four cases by comparing the bounds with DataMinConst1 and DataMaxConst1.
        ' Start times use 00:00:00 and end times 23:59:59, so the whole end day is included. For
        ' example, a start date with an end at DataMaxConst1 gives " AND fn>='<start> 00:00:00'".
        If ds > DataMinConst1 Then
            If de < DataMaxConst1 Then
                '1=1
                Return " AND ( " & fn & ">='" & ds.ToString("yyyy/MM/dd 00:00:00") & "' AND " & fn & "<='" & de.ToString("yyyy/MM/dd 23:59:59") & "')"
            Else
                '1=2
                Return " AND " & fn & ">='" & ds.ToString("yyyy/MM/dd 00:00:00") & "'"
            End If
        Else
            ' When neither bound is narrower than the limits, an empty string is returned and the
            ' field adds no condition. Every non-empty result starts with " AND" so it can be
            ' chained onto Wh.
            If de < DataMaxConst1 Then
                '2=1
                Return " AND " & fn & "<='" & de.ToString("yyyy/MM/dd 23:59:59") & "'"
            Else
                '2=2
                Return ""
            End If
        End If
    End Function
    'データを読みWhere条件を作成する()
    Private Function Make_WHERE(ByVal fn As String) As String
        Dim Wh As String
        Dim c As String
        Dim pr As Decimal
        ' Messages from the date and price checks build up here from empty, so after the call a
        ' non-empty date_error_msg means some input was rejected.
        date_error_msg = ""
        ' The "__" marker lets every clause be appended as " AND ..." without tracking whether it
        ' is the first one. For example, with only a start price of 100, "__ AND m30_price>=100"
        ' becomes " m30_price>=100" once the marker is removed.
        Wh = "__"
        '蔵書ｺｰﾄﾞ [i_s_m30_code](半角英数半角記号-15)
        '蔵書ｺｰﾄﾞ [i_e_m30_code](半角英数半角記号-15)
        '書名読み [i_s_j23_rnameykey](半角カナ-50)
        '書名読み [i_e_j23_rnameykey](半角カナ-50)
        '受入日 [i_s_m30_receiveday](yyyyMMdd)
        '受入日 [i_e_m30_receiveday](yyyyMMdd)
        '入力日 [i_s_m30_instime](yyyyMMdd)
        '入力日 [i_e_m30_instime](yyyyMMdd)
        '更新日 [i_s_m30_updtime](yyyyMMdd)
        '更新日 [i_e_m30_updtime](yyyyMMdd)
        '紛失処理日 [i_s_m30_lossday](yyyyMMdd)
        '紛失処理日 [i_e_m30_lossday](yyyyMMdd)
        '除籍日 [i_s_m30_removeday](yyyyMMdd)
        '除籍日 [i_e_m30_removeday](yyyyMMdd)
        '購入価格 [i_s_m30_price](半角数-10)
        '購入価格 [i_e_m30_price](半角数-10)
        '所蔵区分 [i_m15_code](コンボＩＤ)
        '貸出可×要注意× [i_m30_stopflg](コンボＩＤ)
        'NDC分類番号 [i_m30_ndc](半角英数半角記号-6)
        '別置記号 [i_m30_another](半角英数半角記号-6)
        '蔵書区分 [i_m03_code](コンボＩＤテーブル[m03_book])
        '媒体区分 [i_m05_code](コンボＩＤテーブル[m05_media])
        '内容区分 [i_m31_code](コンボＩＤテーブル[m31_content])
        '図書館毎集計区分 [i_m04_code_m37_code](コンボＩＤテーブル[m04_collection,m37_merge])
        If i_s_m30_code.Text.Length > 0 Then
            ' Single quotes are doubled for SQL string literals. Any collection-field filter sets
            ' dbf_m30_collection, which is later passed to Make_WHERE_2.
            Wh = Wh & " AND m30_code>='" & i_s_m30_code.Text.Replace("'", "''") & "'"
            dbf_m30_collection = True
        End If
        If i_e_m30_code.Text.Length > 0 Then
            Wh = Wh & " AND m30_code<='" & i_e_m30_code.Text.Replace("'", "''") & "'"
            dbf_m30_collection = True
        End If
        '
        c = CvIMEv1.CnvSrchKey(i_s_j23_rnameykey.Text)
        ' The reading key is normalised by CvIMEv1.CnvSrchKey before comparing. A non-empty result
        ' needs the j23_book3 join, so dbf_j23_book3 is raised for Make_FROM_.
        If c.Length > 0 Then
            Wh = Wh & " AND j23_rnameykey>='" & c.Replace("'", "''") & "'"
            dbf_j23_book3 = True
        End If
        c = CvIMEv1.CnvSrchKey(i_e_j23_rnameykey.Text)
        If c.Length > 0 Then
            Wh = Wh & " AND j23_rnameykey<='" & c.Replace("'", "''") & "'"
            dbf_j23_book3 = True
        End If
        '
        Wh = Wh & Make_wh_date("m30_receiveday", "受入日", i_s_m30_receiveday.GetDateMin, i_e_m30_receiveday.GetDateMax, i_s_m30_receiveday.GetDateGood, i_e_m30_receiveday.GetDateGood)
        ' Each date pair takes GetDateMin from the start control and GetDateMax from the end
        ' control, and both controls' GetDateGood values feed the error messages in Make_wh_date.
        Wh = Wh & Make_wh_date("m30_instime", "入力日", i_s_m30_instime.GetDateMin, i_e_m30_instime.GetDateMax, i_s_m30_instime.GetDateGood, i_e_m30_instime.GetDateGood)
        Wh = Wh & Make_wh_date("m30_updtime", "更新日", i_s_m30_updtime.GetDateMin, i_e_m30_updtime.GetDateMax, i_s_m30_updtime.GetDateGood, i_e_m30_updtime.GetDateGood)
        Wh = Wh & Make_wh_date("m30_lossday", "紛失処理日", i_s_m30_lossday.GetDateMin, i_e_m30_lossday.GetDateMax, i_s_m30_lossday.GetDateGood, i_e_m30_lossday.GetDateGood)
        Wh = Wh & Make_wh_date("m30_removeday", "除籍日", i_s_m30_removeday.GetDateMin, i_e_m30_removeday.GetDateMax, i_s_m30_removeday.GetDateGood, i_e_m30_removeday.GetDateGood)
        '
        If i_s_m30_price.Text.Length > 0 Then
            ' The invariant culture with NumberStyles.Number accepts "1,500" as 1500 and writes
            ' the value back with a dot decimal. Unparseable text adds an error line and no
            ' clause, but the collection flag is still raised.
            If Decimal.TryParse(i_s_m30_price.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, pr) Then
                Wh = Wh & " AND m30_price>=" & pr.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Else
                date_error_msg = date_error_msg & "購入価格の開始金額が正しくありません" & vbCrLf
            End If
            dbf_m30_collection = True
        End If
        If i_e_m30_price.Text.Length > 0 Then
            If Decimal.TryParse(i_e_m30_price.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, pr) Then
                Wh = Wh & " AND m30_price<=" & pr.ToString(System.Globalization.CultureInfo.InvariantCulture)
            Else
                date_error_msg = date_error_msg & "購入価格の終了金額が正しくありません" & vbCrLf
            End If
            dbf_m30_collection = True
        End If
        ' The code from Gets_m15_code is inserted unquoted. An empty result means no filter, and a
        ' non-empty one needs the j23_book2 join.
        c = Gets_m15_code(i_m15_code.Text)
        If c.Length > 0 Then
            Wh = Wh & " AND j23_m15_code=" & c
            dbf_j23_book2 = True
        End If
        ' This filter is chosen by SelectedIndex rather than by the displayed text.
        c = Gets_m30_stopflg(i_m30_stopflg.SelectedIndex)
        If c.Length > 0 Then
            Wh = Wh & " AND m30_stopflg=" & c
            dbf_m30_collection = True
        End If
        c = i_m30_ndc.Text
        If c.Length > 0 Then
            ' Only the first character of the NDC input is used as a LIKE prefix. For example,
            ' "913.6" becomes "9%".
            Wh = Wh & " AND m30_ndc LIKE'" & Mid(c & " ", 1, 1).Replace("'", "''") & "%'"
            dbf_m30_collection = True
        End If
        c = i_m30_another.Text
        If c.Length > 0 Then
            ' Unlike the NDC filter, the whole input is used as the LIKE prefix.
            Wh = Wh & " AND m30_another LIKE'" & c.Replace("'", "''") & "%'"
            dbf_m30_collection = True
        End If
        ' Each combo filter applies only when both the displayed text and its looked-up code are
        ' non-empty.
        If i_m03_code.Text.Length > 0 Then
            c = Gets_m03_code(i_m03_code.Text)
            If c.Length > 0 Then
                Wh = Wh & " AND m30_m03_code=" & c
                dbf_m30_collection = True
            End If
        End If
        If i_m05_code.Text.Length > 0 Then
            c = Gets_m05_code(i_m05_code.Text)
            If c.Length > 0 Then
                Wh = Wh & " AND m30_m05_code=" & c
                dbf_m30_collection = True
            End If
        End If
        If i_m31_code.Text.Length > 0 Then
            c = Gets_m31_code(i_m31_code.Text)
            If c.Length > 0 Then
                Wh = Wh & " AND m30_m31_code=" & c
                dbf_m30_collection = True
            End If
        End If
        ' Appends the clause for the i_m04_code_m37_code selection. It is given the index, the
        ' text and the current collection flag.
        Wh = Wh & Make_WHERE_2(i_m03_code.Text, i_m04_code_m37_code.SelectedIndex, i_m04_code_m37_code.Text, dbf_m30_collection)
        ' 作成必須条件
        Wh = Wh.Replace("__ AND", "")
        If Wh = "__" Then Wh = ""
        ' With a file name, the conditions file is created fresh (append False). It lists every
        ' filter label with its raw input, whether or not that input produced a clause, and
        ' Make_ORDER then appends to it.
        If fn.Length > 0 Then
            Dim wFile As StreamWriter = New StreamWriter(SvFilePath & fn, False)
            wFile.WriteLine("<<絞込み条件>>")
            wFile.WriteLine("  " & l_m30_code.Text & ":" & i_s_m30_code.Text & " ～ " & i_e_m30_code.Text)
            wFile.WriteLine("  " & l_j23_rnameykey.Text & ":" & i_s_j23_rnameykey.Text & " ～ " & i_e_j23_rnameykey.Text)
            wFile.WriteLine("  " & l_m30_receiveday.Text & ":" & i_s_m30_receiveday.GetDateStr & " ～ " & i_e_m30_receiveday.GetDateStr)
            wFile.WriteLine("  " & l_m30_instime.Text & ":" & i_s_m30_instime.GetDateStr & " ～ " & i_e_m30_instime.GetDateStr)
            wFile.WriteLine("  " & l_m30_updtime.Text & ":" & i_s_m30_updtime.GetDateStr & " ～ " & i_e_m30_updtime.GetDateStr)
            wFile.WriteLine("  " & l_m30_lossday.Text & ":" & i_s_m30_lossday.GetDateStr & " ～ " & i_e_m30_lossday.GetDateStr)
            wFile.WriteLine("  " & l_m30_removeday.Text & ":" & i_s_m30_removeday.GetDateStr & " ～ " & i_e_m30_removeday.GetDateStr)
            wFile.WriteLine("  " & l_m30_price.Text & ":" & i_s_m30_price.Text & " ～ " & i_e_m30_price.Text)
            wFile.WriteLine("  " & l_m15_code.Text & ":" & i_m15_code.Text)
            wFile.WriteLine("  " & l_m30_stopflg.Text & ":" & i_m30_stopflg.Text)
            wFile.WriteLine("  " & l_m30_ndc.Text & ":" & i_m30_ndc.Text)
            wFile.WriteLine("  " & l_m30_another.Text & ":" & i_m30_another.Text)
            wFile.WriteLine("  " & l_m03_code.Text & ":" & i_m03_code.Text)
            wFile.WriteLine("  " & l_m05_code.Text & ":" & i_m05_code.Text)
            wFile.WriteLine("  " & l_m31_code.Text & ":" & i_m31_code.Text)
            wFile.WriteLine("  " & l_m04_code_m37_code.Text & ":" & i_m04_code_m37_code.Text)
            wFile.Close()
        End If
        Return Wh
    End Function
    '検索方法による絞込み
    Private Function Make_WhDef(ByVal fn As String, ByVal typ As Integer, ByVal wh As String) As String
        ' The untouched input is kept so that Case Else returns it without a dangling " AND".
        Dim old = wh
        ' " AND" is added only when there is an existing condition. For example, typ 1 with an
        ' empty wh returns " m30_valid=0 AND m30_remove<=-1".
        If wh.Length > 0 Then
            wh = wh & " AND"
        End If
        ' Every case requires m30_valid=0. Cases 1 to 4 need m30_remove<=-1, and cases 2 to 4 then
        ' split on m30_unknownflg and m30_lossflg. Cases 5 and 6 instead need m30_remove>-1.
        Select Case typ
            Case 1
                Return wh & " m30_valid=0 AND m30_remove<=-1"
            Case 2
                Return wh & " m30_valid=0 AND m30_remove<=-1 AND m30_unknownflg=0 AND m30_lossflg=0"
            Case 3
                Return wh & " m30_valid=0 AND m30_remove<=-1 AND m30_unknownflg>0 AND m30_lossflg=0"
            Case 4
                Return wh & " m30_valid=0 AND m30_remove<=-1                      AND m30_lossflg>0"
            Case 5
                Return wh & " m30_valid=0 AND m30_remove>-1"
            Case 6
                Return wh & " m30_valid=0 AND m30_remove>-1"
            Case Else
                Return old
        End Select
    End Function
    '結合条件を作成する
    Private Function Make_FROM_(ByVal fn As String) As String
        ' The collection table joined to j23_book1 is always present. The other LEFT JOINs are
        ' added only for the dbf_ flags still raised, and those flags stay raised until dbf_clear
        ' runs.
        Dim Fm As String
        Fm = "m30_collection " & _
             "        LEFT JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code "
        If dbf_j23_book2 = True Then
            Fm = Fm & "LEFT JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code "
        End If
        If dbf_j23_book3 = True Then
            Fm = Fm & "LEFT JOIN j23_book3 ON m30_j23_code=j23_book3.j23_code "
        End If
        If dbf_j23_book6 = True Then
            Fm = Fm & "LEFT JOIN j23_book6 ON m30_j23_code=j23_book6.j23_code "
        End If
        If dbf_m22_user = True Then
            Fm = Fm & "LEFT JOIN m22_user ON m30_m22_code=m22_user.m22_code "
        End If
        Return Fm
    End Function
    ''' <summary>
    ''' Writes one indented sort description when output is active. When wr is False the writer is
    ''' Nothing and is never touched.
    ''' </summary>
    Private Sub Make_ORDERw(ByRef wr As Boolean, ByRef writer As StreamWriter, ByVal txt As String)
        If wr = True Then
            writer.WriteLine("  " & txt)
        End If
    End Sub
    ''' <summary>
    ''' Returns the ORDER BY column list for list kind typ and sets the Page_ flags that mark
    ''' page-break fields. The chosen sort is also recorded in the conditions file when fn is given.
    ''' </summary>
    Private Function Make_ORDER(ByVal fn As String, ByVal typ As Integer) As String
        Dim Od As String = ""
        Dim Yn As Boolean
        Dim writer As StreamWriter = Nothing
        'ページ区切り条件
        Page_m04_code = False
        Page_m30_receiveday = False
        Page_m30_unknownday = False
        Page_m30_lossday = False
        Page_m30_removeday = False
        If fn.Length > 0 Then
            Yn = True
        Else
            Yn = False
        End If
        If Yn = True Then
            ' Opens in append mode so the sort section follows the conditions that Make_WHERE
            ' wrote to the same file.
            writer = New StreamWriter(SvFilePath & fn, True)
        End If
        If Yn = True Then
            writer.WriteLine("<<並び順条件>>")
        End If
        ' List kind 1 has a fixed order. The others take the order from their checked radio
        ' button, and if none is checked Od stays empty and only the header is written.
        Select Case typ
            Case 1
                Od = "m30_m04_code,m30_receiveday,m30_code"
                Page_m04_code = True
                Page_m30_receiveday = True
                If Yn = True Then
                    writer.WriteLine("  受入先ｺｰﾄﾞ(昇順、改頁),受入日(昇順、改頁),蔵書番号(昇順)")
                End If
            Case 2
                If rb_Odr2_1.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_1.Text)
                    Od = "m30_code"
                End If
                If rb_Odr2_2.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_2.Text)
                    Od = "j23_rnameykey,m30_code"
                End If
                If rb_Odr2_3.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_3.Text)
                    Od = "m30_receiveday,m30_code"
                End If
                If rb_Odr2_4.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_4.Text)
                    Od = "m30_receiveday,j23_rnameykey,m30_code"
                End If
                If rb_Odr2_5.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_5.Text)
                    Od = "m30_receiveday,m30_code"
                    ' Options 5 and 6 of each list use the same columns as options 3 and 4, but
                    ' also raise a page-break flag on the date field.
                    Page_m30_receiveday = True
                End If
                If rb_Odr2_6.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr2_6.Text)
                    Od = "m30_receiveday,j23_rnameykey,m30_code"
                    Page_m30_receiveday = True
                End If
            Case 3
                If rb_Odr3_1.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_1.Text)
                    Od = "m30_code"
                End If
                If rb_Odr3_2.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_2.Text)
                    Od = "j23_rnameykey,m30_code"
                End If
                If rb_Odr3_3.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_3.Text)
                    Od = "m30_unknownday,m30_code"
                End If
                If rb_Odr3_4.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_4.Text)
                    Od = "m30_unknownday,j23_rnameykey,m30_code"
                End If
                If rb_Odr3_5.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_5.Text)
                    Od = "m30_unknownday,m30_code"
                    Page_m30_unknownday = True
                End If
                If rb_Odr3_6.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_6.Text)
                    Od = "m30_unknownday,j23_rnameykey,m30_code"
                    Page_m30_unknownday = True
                End If
                If rb_Odr3_7.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_7.Text)
                    ' Options 7 and 8 sort by m30_checkday and raise no page-break flag.
                    Od = "m30_checkday,m30_code"
                End If
                If rb_Odr3_8.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr3_8.Text)
                    Od = "m30_checkday,j23_rnameykey,m30_code"
                End If
            Case 4
                If rb_Odr4_1.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_1.Text)
                    Od = "m30_code"
                End If
                If rb_Odr4_2.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_2.Text)
                    Od = "j23_rnameykey,m30_code"
                End If
                If rb_Odr4_3.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_3.Text)
                    Od = "m30_lossday,m30_code"
                End If
                If rb_Odr4_4.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_4.Text)
                    Od = "m30_lossday,j23_rnameykey,m30_code"
                End If
                If rb_Odr4_5.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_5.Text)
                    Od = "m30_lossday,m30_code"
                    Page_m30_lossday = True
                End If
                If rb_Odr4_6.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_6.Text)
                    Od = "m30_lossday,j23_rnameykey,m30_code"
                    Page_m30_lossday = True
                End If
                If rb_Odr4_7.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_7.Text)
                    Od = "m30_checkday,m30_code"
                End If
                If rb_Odr4_8.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr4_8.Text)
                    Od = "m30_checkday,j23_rnameykey,m30_code"
                End If
            Case 5
                If rb_Odr5_1.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_1.Text)
                    Od = "m30_code"
                End If
                If rb_Odr5_2.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_2.Text)
                    Od = "j23_rnameykey,m30_code"
                End If
                If rb_Odr5_3.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_3.Text)
                    Od = "m30_removeday,m30_code"
                End If
                If rb_Odr5_4.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_4.Text)
                    Od = "m30_removeday,j23_rnameykey,m30_code"
                End If
                If rb_Odr5_5.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_5.Text)
                    Od = "m30_removeday,m30_code"
                    Page_m30_removeday = True
                End If
                If rb_Odr5_6.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_6.Text)
                    Od = "m30_removeday,j23_rnameykey,m30_code"
                    Page_m30_removeday = True
                End If
                If rb_Odr5_7.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_7.Text)
                    Od = "m30_checkday,m30_code"
                End If
                If rb_Odr5_8.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr5_8.Text)
                    Od = "m30_checkday,j23_rnameykey,m30_code"
                End If
            Case 6
                If rb_Odr6_1.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_1.Text)
                    Od = "m30_code"
                End If
                If rb_Odr6_2.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_2.Text)
                    Od = "j23_rnameykey,m30_code"
                End If
                If rb_Odr6_3.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_3.Text)
                    Od = "m30_removeday,m30_code"
                End If
                If rb_Odr6_4.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_4.Text)
                    Od = "m30_removeday,j23_rnameykey,m30_code"
                End If
                If rb_Odr6_5.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_5.Text)
                    Od = "m30_removeday,m30_code"
                    Page_m30_removeday = True
                End If
                If rb_Odr6_6.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_6.Text)
                    Od = "m30_removeday,j23_rnameykey,m30_code"
                    Page_m30_removeday = True
                End If
                If rb_Odr6_7.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_7.Text)
                    Od = "m30_checkday,m30_code"
                End If
                If rb_Odr6_8.Checked = True Then
                    Make_ORDERw(Yn, writer, rb_Odr6_8.Text)
                    Od = "m30_checkday,j23_rnameykey,m30_code"
                End If
        End Select
        ' The writer exists only when Yn is True, so it is closed only in that case.
        If Yn = True Then
            writer.Close()
        End If
        Return Od
    End Function
    ''' <summary>
    ''' Resets the join-need flags that Make_WHERE raises and Make_FROM_ reads.
    ''' </summary>
    Private Sub dbf_clear()
        dbf_m30_collection = False
        dbf_m22_user = False
        dbf_j23_book1 = False
        dbf_j23_book2 = False
        dbf_j23_book3 = False
        dbf_j23_book6 = False
        dbf_m22_user = False
    End Sub
    ''' <summary>
    ''' Counting runs first with SvFileCond, then the output routine for the checked format. Printer
    ''' output receives SvFileBase, and the file formats receive SvFileName.
    ''' </summary>
    Private Sub Exec_1(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String)
        Count_1(SQL_Con, sl, fr, wh, od, SvFileCond)
        If rb_type1.Checked = True Then
            Exec_1_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If rb_type2.Checked = True Then
            Exec_1_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type3.Checked = True Then
            Exec_1_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type4.Checked = True Then
            Exec_1_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
    ''' <summary>
    ''' Follows the same sequence as Exec_1 with the _2 count and output routines.
    ''' </summary>
    Private Sub Exec_2(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String)
        Count_2(SQL_Con, sl, fr, wh, od, SvFileCond)
        If rb_type1.Checked = True Then
            Exec_2_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If rb_type2.Checked = True Then
            Exec_2_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type3.Checked = True Then
            Exec_2_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type4.Checked = True Then
            Exec_2_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
    ''' <summary>
    ''' Follows the same sequence as Exec_1 with the _3 count and output routines.
    ''' </summary>
    Private Sub Exec_3(ByRef SQL_Con As SqlConnection, ByRef sl As String, ByRef fr As String, ByRef wh As String, ByRef od As String)
        Count_3(SQL_Con, sl, fr, wh, od, SvFileCond)
        If rb_type1.Checked = True Then
            Exec_3_1(SQL_Con, sl, fr, wh, od, SvFileBase)
        End If
        If rb_type2.Checked = True Then
            Exec_3_2(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type3.Checked = True Then
            Exec_3_3(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
        If rb_type4.Checked = True Then
            Exec_3_4(SQL_Con, sl, fr, wh, od, SvFileName)
        End If
    End Sub
End Class

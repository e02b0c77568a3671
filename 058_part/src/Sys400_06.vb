' Builds and loads a reader ranking for the first tab of this user control. ReadDispData1 reads
' the tab-1 filter controls and calls BookUserMakeRanking to fill w02w_user_ranking. It then
' selects from that table, filtered by count range, print limit and optional grade and class
' codes, and ordered by either the rank1 or the rank2 columns. It copies up to DataCountMax1 rows
' into the d1_ arrays and sets PrintSQL_1 and DataDispD1 before calling DispDataList1. The ranking
' must be built before the SELECT, because the query reads only that table.
Imports JboxV5R2_Lib.GlobalCLS
Imports JboxV5R2_Lib.SysAdmCLS
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class Sys400_06
    Inherits System.Windows.Forms.UserControl


#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Tab-1 controls use the prefixes cb1_, l1_ and i1_, and ReadDispData1 reads only those; the
    ''' tab-2 controls use cb2_, l2_ and i2_.
    ''' </summary>
    Friend WithEvents cb1_Order_YCN As System.Windows.Forms.CheckBox
    Friend WithEvents l1_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cb1_NewPage1 As System.Windows.Forms.CheckBox
    Friend WithEvents l1_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb1_m15_code As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cb1_m07_code As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents i1_CountS As System.Windows.Forms.TextBox
    Friend WithEvents cb1_PrintLimit1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents i1_CountE As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cb1_Rank_Page As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents bt1_refresh As System.Windows.Forms.Button
    Friend WithEvents l_PrintLimitMsg1 As System.Windows.Forms.Label
    Friend WithEvents bt_RankUserList As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents l1_page As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents l1_lend As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents l1_m22_sex As System.Windows.Forms.Label
    Friend WithEvents l1_m22_number As System.Windows.Forms.Label
    Friend WithEvents l1_m02_code As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents l1_m01_code As System.Windows.Forms.Label
    Friend WithEvents l1_rank_3 As System.Windows.Forms.Label
    Friend WithEvents l1_rank_2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents l1_rank_1 As System.Windows.Forms.Label
    Friend WithEvents tab_m22 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Sys406Menu08 As System.Windows.Forms.Label
    Friend WithEvents bt2_refresh As System.Windows.Forms.Button
    Friend WithEvents cb2_Rank_Page As System.Windows.Forms.CheckBox
    Friend WithEvents i2_CountE As System.Windows.Forms.TextBox
    Friend WithEvents i2_CountS As System.Windows.Forms.TextBox
    Friend WithEvents l_FilterMode2 As System.Windows.Forms.Label
    Friend WithEvents cb2_m07_code As System.Windows.Forms.ComboBox
    Friend WithEvents cb2_m15_code As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents l2_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents l2_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents l2_DateTimeEu As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents l2_DateTimeSu As System.Windows.Forms.DateTimePicker
    Friend WithEvents tab_j23 As System.Windows.Forms.TabPage
    Friend WithEvents cb2_PrintLimit1 As System.Windows.Forms.ComboBox
    Friend WithEvents l_FilterMode1 As System.Windows.Forms.Label
    Friend WithEvents l2_writer As System.Windows.Forms.Label
    Friend WithEvents l2_rank As System.Windows.Forms.Label
    Friend WithEvents l2_page As System.Windows.Forms.Label
    Friend WithEvents l2_count As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents l2_note As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents l2_pname As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents l2_askmarc As System.Windows.Forms.Label
    Friend WithEvents cb1_class As System.Windows.Forms.ComboBox
    Friend WithEvents cb1_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cb2_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cb2_class As System.Windows.Forms.ComboBox
    Friend WithEvents cb2_stopflg As System.Windows.Forms.CheckBox
    Friend WithEvents cb2_unknownflg As System.Windows.Forms.CheckBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents cb2_lossflg As System.Windows.Forms.CheckBox
    Friend WithEvents cb2_removeflg As System.Windows.Forms.CheckBox
    Friend WithEvents cb2_WithPage As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DateTimeSu_Use As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents l2_rname As System.Windows.Forms.Label
    Friend WithEvents pnl_DataList1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents pnl_DataList2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_DataList2 As System.Windows.Forms.VScrollBar
    Friend WithEvents VScrlBar_DataList1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents l1_m22_code As System.Windows.Forms.Label
    Friend WithEvents l1_m22_name As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents bt_OperationList As System.Windows.Forms.Button

    Private components As System.ComponentModel.IContainer
#End Region


    ''' <summary>
    ''' Each list has three names: a file name, a sheet name inside it and a second workbook name;
    ''' the list_2 group follows the same pattern.
    ''' </summary>
    Const List_1_Fn As String = "list290.xls"
    Const List_1_Sh As String = "list290"
    Const List_1_Xl As String = "Xls290.xls"

    Const list_2_Fn As String = "list260.xls"
    Const List_2_Sh As String = "list260"
    Const List_2_Xl As String = "Xls260.xls"


    '************************************************************************************
    Const DataListMax1 As Integer = 25   '表示行数

    '************************************************************************************
    Const DataCountMax1 As Integer = 16000


    '************************************************************************************
    Const DataListMax2 As Integer = 25   '表示行数

    '************************************************************************************
    Const DataCountMax2 As Integer = 48000




    '通常ユーザー 
    '通常ユーザー 

#Region "Private Sub   ReadDispData1 Final"
    ''' <summary>
    ''' SQL_Con must already be open, because ExecuteReader fails on a closed connection. The reader
    ''' is closed before the method returns, so the connection is free for the caller afterwards.
    ''' </summary>
    Private Sub ReadDispData1(ByRef SQL_Con As SqlConnection)
        Dim SQLcm As SqlCommand
        Dim SQL As SqlDataReader

        Dim PrintLimit1 As Integer

        ' Index 0 of the print-limit combo means no limit. It becomes 99999, so the later
        ' condition is rank_1 < 100000. Any other entry is parsed from its text, so "10" gives
        ' rank_1 < 11, which keeps ranks 1 to 10.
        If (cb1_PrintLimit1.SelectedIndex = 0) Then
            PrintLimit1 = 99999
        Else
            PrintLimit1 = CvIMEv1.StrToInteger(cb1_PrintLimit1.Text)
        End If

        ' The pickers' times are dropped and only the dates are passed as text. In a custom
        ' format, "/" is replaced by the current culture's date separator.
        Dim l1_DateTime1 As String = l1_DateTimeS.Value.ToString("yyyy/MM/dd")
        Dim l1_DateTime2 As String = l1_DateTimeE.Value.ToString("yyyy/MM/dd")
        ' The combo texts are turned into codes here, once, so the same values feed both
        ' BookUserMakeRanking and the SQL filters below.
        Dim cb1_m15_code_int As Integer = JboxV5R2_Lib.Get_m15_code(cb1_m15_code.Text)
        Dim cb1_m07_code_str As String = JboxV5R2_Lib.Get_m07_code(cb1_m07_code.Text)

        Dim cb1_m01_code_int As Integer = JboxV5R2_Lib.Get_m01_code(cb1_grade.Text)
        Dim cb1_m02_code_int As Integer = JboxV5R2_Lib.Get_m02_code(cb1_class.Text)

        ' Fills w02w_user_ranking for the chosen period and codes; the SELECT below depends on
        ' this step running first.
        JboxV5R2_Book.BookUserMakeRanking(SQL_Con, l1_DateTime1, l1_DateTime2, cb1_m15_code_int, cb1_m07_code_str, cb1_m01_code_int, cb1_m02_code_int)

        ' An empty upper bound becomes 99999, which leaves the range open upward; the lower bound
        ' is always parsed. With S=5 and E empty, the condition is 5<=w02w_rank1_value AND
        ' w02w_rank1_value<=99999.
        Dim i1_CountS_int As Integer = CvIMEv1.StrToInteger(i1_CountS.Text)
        Dim i1_CountE_int As Integer
        If i1_CountE.Text.Length = 0 Then
            i1_CountE_int = 99999
        Else
            i1_CountE_int = CvIMEv1.StrToInteger(i1_CountE.Text)
        End If

        Dim SQL_Str As String
        Dim SQL_OrderBy As String

        ' When checked, the rank2 columns drive the rank limit and the sort order. The count range
        ' still filters on w02w_rank1_value in both branches.
        If (cb1_Rank_Page.Checked) Then
            SQL_Str = "SELECT w02w_rank2_1,w02w_rank2_2,w02w_rank2_3,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_code,w02w_name,w02w_rank1_value,w02w_rank2_value" & " FROM w02w_user_ranking" & " WHERE " & i1_CountS_int.ToString & "<=w02w_rank1_value AND w02w_rank1_value<=" & i1_CountE_int.ToString

            ' Adding 1 turns "rank at most PrintLimit1" into a strict less-than; with a limit of 3
            ' this gives w02w_rank2_1<4.
            SQL_Str = SQL_Str & " AND w02w_rank2_1<" & (PrintLimit1 + 1).ToString
            ' A code of 0 or less adds no condition, so that grade or class is not filtered.
            If (cb1_m01_code_int > 0) Then
                SQL_Str = SQL_Str & " AND " & "w02w_m01_code=" & cb1_m01_code_int.ToString
            End If
            If (cb1_m02_code_int > 0) Then
                SQL_Str = SQL_Str & " AND " & "w02w_m02_code=" & cb1_m02_code_int.ToString
            End If

            ' When checked, rows are grouped by m01 code and then m02 code, highest value first
            ' within each group; otherwise there is one overall list, highest value first.
            If (cb1_Order_YCN.Checked) Then
                SQL_OrderBy = " ORDER BY w02w_m01_code,w02w_m02_code,w02w_rank2_value DESC"
            Else
                SQL_OrderBy = " ORDER BY w02w_rank2_value DESC"
            End If

        Else

            ' Same column layout as the rank2 branch except the first three columns, so the reader
            ' loop below reads both by the same ordinals.
            SQL_Str = "SELECT w02w_rank1_1,w02w_rank1_2,w02w_rank1_3,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_code,w02w_name,w02w_rank1_value,w02w_rank2_value" & " FROM w02w_user_ranking" & " WHERE " & i1_CountS_int.ToString & "<=w02w_rank1_value AND w02w_rank1_value<=" & i1_CountE_int.ToString

            ' Limit on the rank1_1 column; the +1 works the same way as in the rank2 branch.
            SQL_Str = SQL_Str & " AND w02w_rank1_1<" & (PrintLimit1 + 1).ToString
            If (cb1_m01_code_int > 0) Then
                SQL_Str = SQL_Str & " AND " & "w02w_m01_code=" & cb1_m01_code_int.ToString
            End If
            If (cb1_m02_code_int > 0) Then
                SQL_Str = SQL_Str & " AND " & "w02w_m02_code=" & cb1_m02_code_int.ToString
            End If

            ' Same grouping choice as the rank2 branch, sorted by w02w_rank1_value instead.
            If (cb1_Order_YCN.Checked) Then
                SQL_OrderBy = " ORDER BY w02w_m01_code,w02w_m02_code,w02w_rank1_value DESC"
            Else
                SQL_OrderBy = " ORDER BY w02w_rank1_value DESC"
            End If

        End If

        ' The WHERE text and ORDER BY text are joined only here, so both branches share one
        ' execution path.
        SQLcm = New SqlCommand(SQL_Str & SQL_OrderBy, SQL_Con)

        SQL = SQLcm.ExecuteReader()

        ' DataCountN1 is incremented before each store, so rows sit at indexes 1 to DataCountN1
        ' and index 0 is not written. Rows past DataCountMax1 (16000) are still read but dropped,
        ' so the 16001st row and later are not shown.
        DataCountN1 = 0
        While SQL.Read()
            '***********************************************************************
            '読み込みデータ総数チェック
            '***********************************************************************
            If DataCountN1 < DataCountMax1 Then
                '
                '読み込みデータ数をカウントアップ
                DataCountN1 = DataCountN1 + 1

                ' Ordinals follow the SELECT list. Ranks are read as Int32, codes, number and sex
                ' as Int16, and the two values as Int64. A NULL in any column makes .Value throw.
                d1_rank_1(DataCountN1) = SQL.GetSqlInt32(0).Value
                d1_rank_2(DataCountN1) = SQL.GetSqlInt32(1).Value
                d1_rank_3(DataCountN1) = SQL.GetSqlInt32(2).Value
                d1_m01_code(DataCountN1) = SQL.GetSqlInt16(3).Value
                d1_m02_code(DataCountN1) = SQL.GetSqlInt16(4).Value
                d1_m22_number(DataCountN1) = SQL.GetSqlInt16(5).Value
                d1_m22_sex(DataCountN1) = SQL.GetSqlInt16(6).Value
                d1_m22_code(DataCountN1) = SQL.GetSqlString(7).Value
                d1_m22_name(DataCountN1) = SQL.GetSqlString(8).Value
                d1_lend(DataCountN1) = SQL.GetSqlInt64(9).Value
                d1_page(DataCountN1) = SQL.GetSqlInt64(10).Value
            End If
        End While

        ' The reader is closed before the command is disposed, and before any other command runs
        ' on this connection.
        SQL.Close()
        SQLcm.Dispose()

        ' Keeps the exact query text, including its ORDER BY, that produced the rows now in the
        ' d1_ arrays.
        PrintSQL_1 = SQL_Str & SQL_OrderBy
        ' DataDispD1 is reset to 0 before DispDataList1 runs, so the display works from that value
        ' for the newly loaded rows, not the previous query's.
        DataDispD1 = 0

        '***********************************************************************
        'データグリッドの表示
        '***********************************************************************
        DispDataList1()
    End Sub
#End Region

End Class

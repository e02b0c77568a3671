' Builds SQL query text from the filter controls and loads lending records from d01_lend, joined
' with the collection, user and book tables. MakeSql_DispData1 builds the query for lend rows,
' MakeSql_DispData2 unions lend rows with rows from d02_return, and MakeSql_DispData3 lists the
' lend history of one code held in the wh3_ fields. ReadDispData1 runs the first query on a
' connection the caller supplies and copies each row into the d1_ arrays, counted by DataCountN1.
' It then resets DataDispD1 and calls DispDataList1 to show the rows. The constants name the
' report templates and cap how many rows the arrays hold.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.IO.Ports


Partial Public Class Sys400_05
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents cb_Order_YCN As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Sys405Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_OperationList As System.Windows.Forms.Button
    Friend WithEvents bt_LendList As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents l_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents l_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents tab_lending As System.Windows.Forms.TabPage
    Friend WithEvents tab_log As System.Windows.Forms.TabPage
    Friend WithEvents cb_WithoutNormal2 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cb_WithoutNormal1 As System.Windows.Forms.CheckBox
    Friend WithEvents cb_NewPage1 As System.Windows.Forms.CheckBox
    Friend WithEvents l1_lendflg As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents l1_number As System.Windows.Forms.Label
    Friend WithEvents l1_planday As System.Windows.Forms.Label
    Friend WithEvents l1_lendday As System.Windows.Forms.Label
    Friend WithEvents l1_m22_class As System.Windows.Forms.Label
    Friend WithEvents l1_m22_name As System.Windows.Forms.Label
    Friend WithEvents l1_m22_code As System.Windows.Forms.Label
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents l1_rname As System.Windows.Forms.Label
    Friend WithEvents l1_m30_code As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_DataList1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    ''貸出 モジュールレベル変数
    '   テンプレート・シートのデータ
    Private Const List_1_Fn As String = "list220.xls"       ' 貸出帳票
    ''' <summary>
    ''' Each report uses three constants: a template file, a sheet name and an Xls file name. When a
    ''' report changes, keep the three values in step; the 230 and 231 triples follow the same
    ''' pattern.
    ''' </summary>
    Private Const List_1_Sh As String = "list220"
    Private Const List_1_Xl As String = "Xls220.xls"
    Private Const list_2_Fn As String = "list230.xls"       ' 返却帳票
    Private Const List_2_Sh As String = "list230"
    Private Const List_2_Xl As String = "Xls230.xls"
    Private Const list_3_Fn As String = "list231.xls"       ' 未返却帳票
    Private Const List_3_Sh As String = "list231"
    Private Const List_3_Xl As String = "Xls231.xls"

    '''登録済み一覧 画面のデータ
    Private Const DataListMax1 As Integer = 25   '一覧の行数
    '''登録済み一覧 データ
    Private Const DataCountMax1 As Integer = 16000  '読込データ件数Max


    '''返却済み一覧 画面のデータ
    Private Const DataListMax2 As Integer = 25   '一覧の行数

    '''返却済み一覧 データ
    Private Const DataCountMax2 As Integer = 16000  '読込データ件数Max

    '''未返却一覧 画面のデータ
    Private Const DataListMax3 As Integer = 25   '一覧の行数

    '''未返却一覧 データ
    Private Const DataCountMax3 As Integer = 16000  '読込データ件数Max

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Builds the query that ReadDispData1 reads by column position, so columns 0 to 14 must keep
    ''' their order. Passing True appends three more columns: a count of d03_reserve rows with
    ''' d03_valid=0, the same j23 code and d03_d02_code=0; then m30_j23_code (0 when null); then
    ''' j23_volume. True also forces the user-based sort.
    ''' </summary>
    Private Function MakeSql_DispData1(ByVal m22_flg As Boolean) As String
        Dim sql As String

        ''''SQL文３〜４
        sql = "SELECT d01_m30_code,ISNULL(j23_rname,''),d01_m22_code,ISNULL(m22_name,''),ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d01_lendday,d01_planday,ISNULL(j23_cnote,''),d01_lendflg,ISNULL(m30_info,''),ISNULL(m30_askmarc_str,''),d01_m15_code,d01_m30_stopflg "
        If m22_flg = True Then
            sql = sql & ",(SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_j23_code=m30_j23_code AND d03_d02_code = 0 ),ISNULL(m30_j23_code,0),ISNULL(j23_volume,'')"
        End If
        ' Only valid lend rows whose d01_d02_code is zero or negative qualify. The LEFT JOINs keep
        ' a lend row even when no collection, user or book row matches, and the ISNULL defaults
        ' above ('' and -1) then fill those columns.
        sql = sql & " FROM d01_lend " _
                 & " LEFT JOIN m30_collection ON d01_m30_code = m30_code" _
                 & " LEFT JOIN m22_user ON d01_m22_code = m22_code" _
                 & " LEFT JOIN j23_book1 ON m30_j23_code = j23_book1.j23_code" _
                 & " LEFT JOIN j23_book2 ON m30_j23_code = j23_book2.j23_code" _
                 & " WHERE d01_valid=0 AND d01_d02_code <= 0 "

        ''''テキスト条件保存'''''
        If cb_TimeAll.Checked = False Then
            ' The start date is padded to 00:00:00 and the end date to 23:59:59. Choosing the same
            ' day in both pickers therefore still matches every lend time on that day.
            sql = sql & "AND d01_lendday>='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' " _
                      & "AND d01_lendday<='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "
        Else
            ' With cb_TimeAll checked, the query applies only this lower bound and no upper limit.
            sql = sql & "AND d01_lendday>='1800/01/01 00:00:00' "
        End If

        '''学年-組'''
        If cb_grade.SelectedIndex > 0 Then
            sql = sql & " AND d01_m01_code=" & Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            sql = sql & " AND d01_m02_code=" & Get_m02_code(cb_class.Text).ToString
        End If

        ' Keeps only rows whose d01_lendflg is above zero, which drops zero and negative flags.
        If cb_WithoutNormal1.Checked = True Then
            sql = sql & " AND  d01_lendflg>0 "
        End If

        ' When m22_flg is True, the user-based order is used whatever cb_Order_YCN says. Otherwise
        ' the checkbox chooses between user order and planned-day order.
        If m22_flg = True Then
            sql = sql & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
        Else
            If cb_Order_YCN.Checked = True Then
                sql = sql & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
            Else
                sql = sql & " ORDER BY d01_planday,d01_m30_code"
            End If
        End If

        Return sql
    End Function

    ''' <summary>
    ''' The two SELECTs each return 17 columns, aligned by position. Column 1 holds the lend date
    ''' for d01 rows and the return date for d02 rows. Columns 2 and 3 hold d01_code,0 for lend rows
    ''' and 0,d02_code for return rows, so the source of each row can be told apart. UNION also
    ''' drops duplicate rows.
    ''' </summary>
    Private Function MakeSql_DispData2(ByVal m22_flg As Boolean) As String
        Dim Order1 As String
        Dim Order2 As String

        Dim swa1 As String
        Dim swa2 As String
        Dim WH1 As String
        Dim WH0 As String

        swa1 = "SELECT d01_lendday  " _
                   & ",d01_code,0,d01_m30_code,d01_j23_code,ISNULL(m22_code,''),ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),ISNULL(m22_name,''),d01_d02_code,d01_d03_code,d01_extension," _
                   & "            0,ISNULL(j23_rname,''),d01_planday    ,d01_lendflg " _
                   & "FROM d01_lend  LEFT JOIN j23_book1 ON d01_j23_code = j23_book1.j23_code " _
                   & " LEFT JOIN m22_user  ON d01_m22_code = m22_code "

        swa2 = "SELECT d02_returnday,0,d02_code,d02_m30_code,d02_j23_code,ISNULL(m22_code,''),ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),ISNULL(m22_name,''),d02_d01_code," _
                   & "           0,            0,d02_returnflg,ISNULL(j23_rname,''),d02_d01_lendday,d02_lendflg " _
                   & "FROM d02_return  LEFT JOIN j23_book1 ON d02_j23_code = j23_book1.j23_code " _
                   & " LEFT JOIN m22_user  ON d02_m22_code = m22_code "

        ' The lend branch and the return branch get the same grade, class and lendflg filters.
        ' Each branch applies them to its own table's columns.
        WH1 = "WHERE d01_valid=0 AND d01_code>0"

        If cb_grade.SelectedIndex > 0 Then
            WH1 = WH1 & " AND d01_m01_code=" & Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            WH1 = WH1 & " AND d01_m02_code=" & Get_m02_code(cb_class.Text).ToString
        End If
        If cb_WithoutNormal2.Checked = True Then
            WH1 = WH1 & "  AND  d01_lendflg>0 "
        End If

        WH0 = "WHERE d02_valid=0 AND d02_code>0"

        If cb_grade.SelectedIndex > 0 Then
            WH0 = WH0 & " AND d02_m01_code=" & Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            WH0 = WH0 & " AND d02_m02_code=" & Get_m02_code(cb_class.Text).ToString
        End If
        If cb_WithoutNormal2.Checked = True Then
            WH0 = WH0 & "  AND  d02_lendflg>0 "
        End If

        ' Lend rows are limited by lend date and return rows by return date, both over the same
        ' picker range. This query ignores cb_TimeAll.
        WH1 = WH1 & " AND d01_lendday  >='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' " _
                   & " AND d01_lendday  <='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        WH0 = WH0 & " AND d02_returnday>='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' " _
                   & " AND d02_returnday<='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        If m22_flg = True Then
            Order1 = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d01_lendday  ,d01_m30_code"
            Order2 = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d02_returnday,d01_m30_code"
        Else
            If cb_Order_YCN.Checked = True Then
                Order1 = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d01_lendday  ,d01_m30_code"
                Order2 = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d02_returnday,d01_m30_code"
            Else
                Order1 = " ORDER BY d01_lendday  ,d01_m30_code"
                Order2 = " ORDER BY d02_returnday,d01_m30_code"
            End If
        End If

        ' The union takes its column names from the first SELECT. The trailing ORDER BY therefore
        ' sorts the combined rows, and the column named d01_lendday also carries the return dates
        ' of d02 rows.
        Return "(" & swa1 & WH1 & ") UNION (" & swa2 & WH0 & ")" & Order1
    End Function

    ''' <summary>
    ''' sql1 is assigned rather than appended. If both wh3 codes are set, the m23 test replaces the
    ''' m30 test. If both are empty, no WHERE clause is added and every d01_lend row is returned,
    ''' including rows whose d01_valid is not 0.
    ''' </summary>
    Private Function MakeSql_DispData3() As String
        Dim sql As String

        Dim sql1 As String
        Dim sql2 As String
        Dim Order As String

        sql1 = ""
        sql2 = ""
        Order = ""

        ' The LEFT JOIN to d02_return through d01_d02_code keeps lend rows that have no return
        ' row; ISNULL then fills in their return day.
        sql2 = "SELECT d01_lendday  ,d01_m30_code,d01_m23_code,ISNULL(m22_code,''),ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),ISNULL(m22_name,''),ISNULL(j23_rname,''),ISNULL(d02_returnday,'') " _
                & "FROM d01_lend  LEFT JOIN d02_return ON d02_code     = d01_lend.d01_d02_code " _
                & " LEFT JOIN j23_book1  ON d01_j23_code = j23_book1.j23_code " _
                & " LEFT JOIN m22_user   ON d01_m22_code = m22_code "

        If wh3_m30_code.Length > 0 Then
            ' Single quotes inside the code are doubled, so the value stays inside one SQL string
            ' literal.
            sql1 = " WHERE d01_m30_code = '" & wh3_m30_code.Replace("'", "''") & "'"
        End If

        If wh3_m23_code.Length > 0 Then
            sql1 = " WHERE d01_m23_code = '" & wh3_m23_code.Replace("'", "''") & "'"
        End If

        Order = " ORDER BY d01_m30_code,d01_lendday"

        sql = sql2 & sql1 & Order

        Return sql
    End Function

    ''' <summary>
    ''' SQL_Con must already be open, because ExecuteReader needs an open connection. The arrays are
    ''' filled from index 1 upward. After the loop, DataCountN1 equals the number of rows stored, at
    ''' most DataCountMax1 (16000). Later rows are still read but are discarded.
    ''' </summary>
    Private Sub ReadDispData1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Com As System.Data.SqlClient.SqlCommand
        Dim SQL_Red As System.Data.SqlClient.SqlDataReader
        Dim sql As String

        ''''SQL文３〜４
        sql = MakeSql_DispData1(False)

        SQL_Com = New SqlCommand(sql, SQL_Con)
        SQL_Red = SQL_Com.ExecuteReader

        ''''データをメモリーに格納しておく
        DataCountN1 = 0
        Do While SQL_Red.Read
            If (DataCountN1 < DataCountMax1) Then
                DataCountN1 = DataCountN1 + 1

                ' d1_number stores the row's 1-based position as text, so the first row gets "1".
                d1_number(DataCountN1) = DataCountN1.ToString

                ' Each Get call must match the column's SQL type, or it throws. Reading .Value
                ' also throws on a null column, so columns 0 and 2, which the query does not wrap
                ' in ISNULL, must not be null.
                d1_m30_code(DataCountN1) = SQL_Red.GetSqlString(0).Value
                d1_rname(DataCountN1) = SQL_Red.GetSqlString(1).Value
                d1_m22_code(DataCountN1) = SQL_Red.GetSqlString(2).Value
                d1_m22_name(DataCountN1) = SQL_Red.GetSqlString(3).Value
                ' A value of -1 in these three fields comes from the ISNULL default, meaning no
                ' m22_user row matched.
                d1_m22_m01_code(DataCountN1) = SQL_Red.GetSqlInt16(4).Value
                d1_m22_m02_code(DataCountN1) = SQL_Red.GetSqlInt16(5).Value
                d1_m22_number(DataCountN1) = SQL_Red.GetSqlInt16(6).Value
                ' Dates are kept as yyyy/MM/dd text, so the time of day is dropped.
                d1_lendday(DataCountN1) = SQL_Red.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
                d1_planday(DataCountN1) = SQL_Red.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")
                ' The stored flag is d01_lendflg (column 10) plus d01_m30_stopflg (column 14). For
                ' example, 0 and 1 give 1, so a row with either flag set ends up non-zero.
                d1_lendflg(DataCountN1) = SQL_Red.GetSqlInt16(10).Value + SQL_Red.GetSqlInt16(14).Value
            End If
        Loop
        ' The reader is closed before the command is disposed. The connection stays open for the
        ' caller.
        SQL_Red.Close()
        SQL_Com.Dispose()

        '''一覧表示
        DataDispD1 = 0
        ' DataDispD1 is set to 0 just before DispDataList1 runs, so every reload hands that call a
        ' zero value.
        DispDataList1()

    End Sub

End Class

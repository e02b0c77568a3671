' Shows two scrollable lists from the lending database and prints them as Excel-template reports:
' items currently out, and a combined lend and return history. The constructor runs Init2, which
' caches master tables, builds two fixed grids of 25 label rows, sets a one-month period and fills
' both lists. After that, the filter controls (period, grade, class, sort order, temporary-only
' boxes, all-time box) call RefreshDataList1/2_DispPage, which open a connection, rerun the query
' and repaint. MakeSql_DispData1 and MakeSql_DispData2 build the SQL from the current control
' values, and both the screen readers and the print routines use them, so printouts follow the
' same filters as the screen. Rows are cached in parallel 1-based arrays (d1_*, d2_*) and copied
' into the label grid starting at an offset that the scrollbars set. InitFin stays False until
' Init2 has finished, which keeps event handlers from querying while the controls are still being
' set up.
Imports System.Data.SqlClient

Public Class Sys400_05
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナ用の生成コード "
    ''' <summary>
    ''' Init2 must run after InitializeComponent, because it adds labels to the designer panels,
    ''' sizes them from the designer header labels and reads the designer date pickers.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'このコールは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理コードをコンポーネント ルールの後に追加します。
        Init2()
    End Sub
#End Region

#Region " メンバー変数 "
    ''' <summary>
    ''' Read by the three print routines before they write the **印刷日 cell; nothing in this class
    ''' assigns it a value other than 0.
    ''' </summary>
    Dim m13_dateflg As Integer = 0 '0-印刷日を出力する。１－印刷日を出力しない
    '- ------------------------------------------------------------------ -
    '   XLS関連用配列
    '- ------------------------------------------------------------------ -
    Private InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    ''' <summary>
    ''' Folder where the finished workbooks are saved under the Xls*.xls names below; it is joined
    ''' the same way, without an added separator.
    ''' </summary>
    Private OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()

    ''' <summary>
    ''' Each report uses three names: the template file read from InputXlsPath, the sheet name
    ''' passed to Page.Begin, and the output file saved under OutputXlsPath. Set 1 is the
    ''' current-loans report; sets 2 and 3 are the history report without and with the lend-date
    ''' column.
    ''' </summary>
    Private Const List_1_Fn As String = "list220.xls"
    Private Const List_1_Sh As String = "list220"
    Private Const List_1_Xl As String = "Xls220.xls"

    Private Const list_2_Fn As String = "list230.xls"
    Private Const List_2_Sh As String = "list230"
    Private Const List_2_Xl As String = "Xls230.xls"

    Private Const list_3_Fn As String = "list231.xls"
    Private Const List_3_Sh As String = "list231"
    Private Const List_3_Xl As String = "Xls231.xls"

    '- ------------------------------------------------------------------ -
    '   表示状態関係
    '- ------------------------------------------------------------------ -
    Dim InitFin As Boolean = False
    ''' <summary>
    ''' Every label is reset to this colour whenever its slot is cleared or created.
    ''' </summary>
    Dim BackColor_Normal As Color = Color.White
    Dim BackColor_Error As Color = Color.LightPink

    Private bt_job1_executing As Boolean = False
    Private bt_job2_executing As Boolean = False

    '---------------------------------------------------------------------
    ' 貸出中一覧表示関連
    '---------------------------------------------------------------------
    Private Const DataListMax1 As Integer = 25
    ''' <summary>
    ''' The label grids are 1-based. VB sizes these arrays 0..25; slots 1..25 hold the on-screen
    ''' rows built by MakeDispList1Area and slot 0 stays Nothing. Each array is one column of the
    ''' current-loans grid.
    ''' </summary>
    Private lst1_number(DataListMax1) As Label
    Private lst1_m30_code(DataListMax1) As Label
    Private lst1_rname(DataListMax1) As Label
    Private lst1_m22_code(DataListMax1) As Label
    Private lst1_m22_name(DataListMax1) As Label
    Private lst1_m22_class(DataListMax1) As Label
    Private lst1_lendday(DataListMax1) As Label
    Private lst1_planday(DataListMax1) As Label
    Private lst1_lendflg(DataListMax1) As Label

    ''' <summary>
    ''' Re-entrancy guard for VScrlBar_DataList1_Scroll, so that a repaint is not started while
    ''' another one is still running.
    ''' </summary>
    Dim VScrlBar_DataList1Active As Boolean = False

    ''' <summary>
    ''' Cap on cached rows. ReadDispData1 keeps reading past this count but stores nothing more, so
    ''' the screen shows at most 16000 entries while the printout has no cap.
    ''' </summary>
    Private Const DataCountMax1 As Integer = 16000
    ''' <summary>
    ''' Number of rows cached in the d1_* arrays; valid indexes are 1..DataCountN1.
    ''' </summary>
    Private DataCountN1 As Integer = 0
    ''' <summary>
    ''' Zero-based offset of the cached row shown in the top slot: slot i shows row DataDispD1 + i.
    ''' </summary>
    Private DataDispD1 As Integer = 0

    ''' <summary>
    ''' Parallel cache arrays indexed 1..DataCountN1, one entry per current loan, with index 0
    ''' unused. The grade, class and number triplet is kept numeric so DataList1_DispPage can format
    ''' the class text with Get_ClassNameNumber.
    ''' </summary>
    Private d1_number(DataCountMax1) As String
    Private d1_m30_code(DataCountMax1) As String
    Private d1_rname(DataCountMax1) As String
    Private d1_m22_code(DataCountMax1) As String
    Private d1_m22_name(DataCountMax1) As String
    Private d1_m22_m01_code(DataCountMax1) As Integer
    Private d1_m22_m02_code(DataCountMax1) As Integer
    Private d1_m22_number(DataCountMax1) As Integer
    Private d1_m22_class(DataCountMax1) As String
    Private d1_lendday(DataCountMax1) As String
    Private d1_planday(DataCountMax1) As String
    ''' <summary>
    ''' Loan kind flag: 0 or below is displayed as normal lending, above 0 as temporary lending.
    ''' </summary>
    Private d1_lendflg(DataCountMax1) As Integer


    '---------------------------------------------------------------------
    ' 貸出返却履歴一覧表示関連
    '---------------------------------------------------------------------
    Private Const DataListMax2 As Integer = 25
    ''' <summary>
    ''' Same 1-based layout as the lst1_* grid, used for the lend and return history.
    ''' </summary>
    Private lst2_JobDate(DataListMax2) As Label
    Private lst2_lend(DataListMax2) As Label
    Private lst2_retn(DataListMax2) As Label
    Private lst2_m30_code(DataListMax2) As Label
    Private lst2_rname(DataListMax2) As Label
    Private lst2_m22_code(DataListMax2) As Label
    Private lst2_m22_class(DataListMax2) As Label
    Private lst2_m22_name(DataListMax2) As Label
    Private lst2_LendDate(DataListMax2) As Label

    ''' <summary>
    ''' Re-entrancy guard for VScrlBar_DataList2_Scroll.
    ''' </summary>
    Dim VScrlBar_DataList2Active As Boolean = False

    Private Const DataCountMax2 As Integer = 16000
    ''' <summary>
    ''' Number of history rows cached in the d2_* arrays, indexed from 1.
    ''' </summary>
    Private DataCountN2 As Integer = 0
    ''' <summary>
    ''' Zero-based offset of the history row shown in the top slot; VScrlBar_DataList2_Scroll sets
    ''' it.
    ''' </summary>
    Private DataDispD2 As Integer = 0

    ''' <summary>
    ''' History cache, 1-based like d1_*. d2_lend and d2_retn hold union columns 1 and 2: a lend row
    ''' has its d01_code in d2_lend and 0 in d2_retn, and a return row has the reverse. This is how
    ''' the display tells the two kinds apart.
    ''' </summary>
    Private d2_JobDate(DataCountMax2) As String
    Private d2_lend(DataCountMax2) As Long
    Private d2_retn(DataCountMax2) As Long
    Private d2_m30_code(DataCountMax2) As String
    Private d2_rname(DataCountMax2) As String
    Private d2_m22_code(DataCountMax2) As String
    Private d2_m22_m01_code(DataCountMax2) As Integer
    Private d2_m22_m02_code(DataCountMax2) As Integer
    Private d2_m22_number(DataCountMax2) As Integer
    Private d2_m22_name(DataCountMax2) As String
    Private d2_lendflg(DataCountMax2) As Integer
    ''' <summary>
    ''' Lend date of a returned item as yyyy/MM/dd text; it is displayed only for return rows.
    ''' </summary>
    Private d2_LendDate(DataCountMax2) As String


#End Region
#Region " クエリー作成 "
    ''' <summary>
    ''' Builds the current-loans query from the screen filters. The column order follows the
    ''' trailing index comments and must match the ordinal getters in ReadDispData1 and
    ''' PrintLendListGo. m22_flg appends columns 14-16 and forces class order, but every caller in
    ''' this class passes False.
    ''' </summary>
    Private Function MakeSql_DispData1(ByVal m22_flg As Boolean) As String
        Dim wsql_top As String
        Dim wsql_mid As String
        Dim wsql_low As String

        wsql_top = ""
        wsql_top = wsql_top & "SELECT d01_m30_code"                 '0-m30_code
        wsql_top = wsql_top & ",ISNULL(j23_rname,'')"               '1-書名
        wsql_top = wsql_top & ",d01_m22_code"                       '2-m22_code
        wsql_top = wsql_top & ",ISNULL(m22_name,'')"                '3-m22_name
        wsql_top = wsql_top & ",ISNULL(m22_m01_code,-1)"            '4-m22_m01_code
        wsql_top = wsql_top & ",ISNULL(m22_m02_code,-1)"            '5-m22_m02_code
        wsql_top = wsql_top & ",ISNULL(m22_number,-1)"              '6-m22_number
        wsql_top = wsql_top & ",d01_lendday"                        '7-貸出日
        wsql_top = wsql_top & ",d01_planday"                        '8-返却予定日
        wsql_top = wsql_top & ",ISNULL(j23_cnote,'')"               '9-備考
        wsql_top = wsql_top & ",d01_lendflg"                        '10-貸出フラグ
        wsql_top = wsql_top & ",ISNULL(m30_info,'')"                '11-在庫情報
        wsql_top = wsql_top & ",ISNULL(m30_askmarc_str,'')"         '12-請求記号
        wsql_top = wsql_top & ",d01_m15_code "                      '13-資料種別コード
        If m22_flg = True Then
            ' Column 14 counts valid reservations for the same title whose d03_d02_code is still
            ' 0.
            wsql_top = wsql_top & ",(SELECT COUNT(d03_code) FROM d03_reserve WHERE d03_valid=0 AND d03_j23_code=m30_j23_code AND d03_d02_code = 0 )"
            wsql_top = wsql_top & ",ISNULL(m30_j23_code,0)"             '15-m30_j23_code
            wsql_top = wsql_top & ",ISNULL(j23_volume,'')"          '16-各巻書名・独立著作'2013-03-07追加
        End If
        wsql_mid = ""
        ' LEFT JOINs keep a loan row even when its item, user or title record is missing. In that
        ' case the ISNULL defaults in the select list supply '' or -1.
        wsql_mid = wsql_mid & " FROM d01_lend "
        wsql_mid = wsql_mid & " LEFT JOIN m30_collection ON d01_m30_code = m30_code"
        wsql_mid = wsql_mid & " LEFT JOIN m22_user ON d01_m22_code = m22_code"
        wsql_mid = wsql_mid & " LEFT JOIN j23_book1 ON m30_j23_code = j23_book1.j23_code"
        wsql_mid = wsql_mid & " LEFT JOIN j23_book2 ON m30_j23_code = j23_book2.j23_code"
        ' Only valid rows whose d01_d02_code is zero or below enter the current-loans list.
        wsql_low = " WHERE d01_valid=0 AND d01_d02_code <= 0 "
        If cb_TimeAll.Checked = False Then
            ' The time part is written as literal text, so the range covers whole days, from
            ' 00:00:00 of the start date to 23:59:59 of the end date. The '/' and ':' in a custom
            ' .NET format take the current culture's separators.
            wsql_low = wsql_low & "AND d01_lendday>='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' "
            wsql_low = wsql_low & "AND d01_lendday<='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        Else
            ' All-time mode keeps only a lower bound that any real lend date passes, so the date
            ' pickers are ignored for this list.
            wsql_low = wsql_low & "AND d01_lendday>='1800/01/01 00:00:00' "
        End If
        ' Only a selection beyond index 0 adds a filter. The displayed text is mapped back to its
        ' numeric code and appended as a number.
        If cb_grade.SelectedIndex > 0 Then
            wsql_low = wsql_low & " AND d01_m01_code=" & JboxV5R2_Lib.Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            wsql_low = wsql_low & " AND d01_m02_code=" & JboxV5R2_Lib.Get_m02_code(cb_class.Text).ToString
        End If
        ' Removes normal loans (d01_lendflg 0 or below), leaving only temporary ones.
        If cb_WithoutNormal1.Checked = True Then
            wsql_low = wsql_low & " AND  d01_lendflg>0 "
        End If

        ' Sorting by grade, class and user number groups rows per class, which the print routine
        ' relies on for its per-class page breaks. Otherwise rows come in order of planned return
        ' date, then item code.
        If m22_flg = True Then
            wsql_low = wsql_low & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
        Else
            If cb_Order_YCN.Checked = True Then
                wsql_low = wsql_low & " ORDER BY m22_m01_code,m22_m02_code,m22_number,d01_lendday,d01_m30_code"
            Else
                wsql_low = wsql_low & " ORDER BY d01_planday,d01_m30_code"
            End If
        End If

        Return (wsql_top & wsql_mid & wsql_low)
    End Function
    ''' <summary>
    ''' Builds the history query as a UNION of lend rows from d01_lend and return rows from
    ''' d02_return. Both SELECTs must keep the same 17 columns in the same order with compatible
    ''' types, because the readers address them by ordinal. Unlike MakeSql_DispData1, it ignores
    ''' cb_TimeAll and always applies the date pickers: to the lend date for one half and the return
    ''' date for the other.
    ''' </summary>
    Private Function MakeSql_DispData2(ByVal m22_flg As Boolean) As String
        Dim wsql_03 As String
        Dim wsql_04 As String
        Dim wsql_low1 As String
        Dim wsql_low2 As String

        wsql_03 = "" 'd01_lend
        wsql_03 = wsql_03 & "SELECT d01_lendday  "                    'lend_datetime    0
        ' Columns 1 and 2 mark the row kind: a lend row puts d01_code here and 0 in column 2.
        wsql_03 = wsql_03 & ",d01_code"                               'lend_ReturnKey1  1
        wsql_03 = wsql_03 & ",0"                                      'lend_ReturnKey2  2
        wsql_03 = wsql_03 & ",d01_m30_code"                           'lend_m30_code    3
        wsql_03 = wsql_03 & ",d01_j23_code"                           'm30_j23_code     4
        wsql_03 = wsql_03 & ",ISNULL(m22_code,'')"                    'lend_m22_code    5
        wsql_03 = wsql_03 & ",ISNULL(m22_m01_code,-1)"                'lend_m01_code    6
        wsql_03 = wsql_03 & ",ISNULL(m22_m02_code,-1)"                'lend_m02_code    7
        wsql_03 = wsql_03 & ",ISNULL(m22_number,-1)"                  'lend_m22_number  8
        wsql_03 = wsql_03 & ",ISNULL(m22_name,'')"                    'lend_m22_name    9
        wsql_03 = wsql_03 & ",d01_d02_code"                           'return_code      10
        wsql_03 = wsql_03 & ",d01_d03_code"                           'reservecode      11
        wsql_03 = wsql_03 & ",d01_extension"                          'Extension_seq    12
        ' Column 15 in this half is the planned return date. In the return half it is the original
        ' lend date, and only that half's value is ever displayed or printed.
        wsql_03 = wsql_03 & ",            0"                          'Extension_kaime  13   ◇
        wsql_03 = wsql_03 & ",ISNULL(j23_rname,'')"                   'j23_rname        14   ◇
        wsql_03 = wsql_03 & ",d01_planday    "                        'return_planday   15   ◇
        wsql_03 = wsql_03 & ",d01_lendflg"                            'd01_lendflg      16
        wsql_03 = wsql_03 & " FROM d01_lend " 'd01_lend
        wsql_03 = wsql_03 & " LEFT JOIN j23_book1 ON d01_j23_code = j23_book1.j23_code " 'j23_book1
        wsql_03 = wsql_03 & " LEFT JOIN m22_user  ON d01_m22_code = m22_code "  'm22_user


        wsql_04 = "" 'd02_return
        wsql_04 = wsql_04 & "SELECT d02_returnday"                    'lend_datetime    0
        ' Return rows swap the markers: 0 in column 1 and d02_code in column 2.
        wsql_04 = wsql_04 & ",0"                                      'lend_ReturnKey1  1
        wsql_04 = wsql_04 & ",d02_code"                               'lend_ReturnKey2  2
        wsql_04 = wsql_04 & ",d02_m30_code"                           'lend_m30_code    3
        wsql_04 = wsql_04 & ",d02_j23_code"                           'm30_j23_code     4
        wsql_04 = wsql_04 & ",ISNULL(m22_code,'')"                    'lend_m22_code    5
        wsql_04 = wsql_04 & ",ISNULL(m22_m01_code,-1)"                'lend_m01_code    6
        wsql_04 = wsql_04 & ",ISNULL(m22_m02_code,-1)"                'lend_m02_code    7
        wsql_04 = wsql_04 & ",ISNULL(m22_number,-1)"                  'lend_m22_number  8
        wsql_04 = wsql_04 & ",ISNULL(m22_name,'')"                    'lend_m22_name    9
        wsql_04 = wsql_04 & ",d02_d01_code"                           'return_code      10
        wsql_04 = wsql_04 & ",           0"                           'reservecode      11
        wsql_04 = wsql_04 & ",            0"                          'Extension_seq    12
        wsql_04 = wsql_04 & ",d02_returnflg"                          'Extension_kaime  13
        wsql_04 = wsql_04 & ",ISNULL(j23_rname,'')"                   'j23_rname        14
        wsql_04 = wsql_04 & ",d02_d01_lendday"                         'lendday          15
        wsql_04 = wsql_04 & ",d02_lendflg"                            'd02_lendflg      16
        wsql_04 = wsql_04 & " FROM d02_return " 'd02_return
        wsql_04 = wsql_04 & " LEFT JOIN j23_book1 ON d02_j23_code = j23_book1.j23_code " 'j23_book1
        wsql_04 = wsql_04 & " LEFT JOIN m22_user  ON d02_m22_code = m22_code "  'm22_user


        ' d01_code>0 here and d02_code>0 below keep only rows with a positive key, so the marker
        ' column for each row kind is always above zero.
        wsql_low1 = "WHERE d01_valid=0 AND d01_code>0"
        If cb_grade.SelectedIndex > 0 Then
            wsql_low1 = wsql_low1 & " AND d01_m01_code=" & JboxV5R2_Lib.Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            wsql_low1 = wsql_low1 & " AND d01_m02_code=" & JboxV5R2_Lib.Get_m02_code(cb_class.Text).ToString
        End If

        ' The temporary-only box filters both halves by their own flag column, so lends and
        ' returns are limited together.
        If cb_WithoutNormal2.Checked = True Then
            wsql_low1 = wsql_low1 & "  AND  d01_lendflg>0 "
        End If


        wsql_low2 = "WHERE d02_valid=0 AND d02_code>0"
        If cb_grade.SelectedIndex > 0 Then
            wsql_low2 = wsql_low2 & " AND d02_m01_code=" & JboxV5R2_Lib.Get_m01_code(cb_grade.Text).ToString
        End If
        If cb_class.SelectedIndex > 0 Then
            wsql_low2 = wsql_low2 & " AND d02_m02_code=" & JboxV5R2_Lib.Get_m02_code(cb_class.Text).ToString
        End If

        If cb_WithoutNormal2.Checked = True Then
            wsql_low2 = wsql_low2 & "  AND  d02_lendflg>0 "
        End If



        ' The lend half is filtered by lend time and the return half by return time. An item lent
        ' and returned within the period therefore appears twice, once per event.
        wsql_low1 = wsql_low1 & " AND d01_lendday  >='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' "
        wsql_low1 = wsql_low1 & " AND d01_lendday  <='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        wsql_low2 = wsql_low2 & " AND d02_returnday>='" & l_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00") & "' "
        wsql_low2 = wsql_low2 & " AND d02_returnday<='" & l_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59") & "' "

        Dim wsql_lowa As String
        Dim wsql_lowb As String
        Dim wsql_orderby As String
        ' Only wsql_lowa is attached. It follows the closing parenthesis of the second SELECT, so
        ' it sorts the combined result rather than one half.
        If m22_flg = True Then
            wsql_lowa = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d01_lendday  ,d01_m30_code"
            wsql_lowb = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d02_returnday,d01_m30_code"
        Else
            If cb_Order_YCN.Checked = True Then
                wsql_lowa = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d01_lendday  ,d01_m30_code"
                wsql_lowb = " ORDER BY ISNULL(m22_m01_code,-1),ISNULL(m22_m02_code,-1),ISNULL(m22_number,-1),d02_returnday,d01_m30_code"
            Else
                wsql_lowa = " ORDER BY d01_lendday  ,d01_m30_code"
                wsql_lowb = " ORDER BY d02_returnday,d01_m30_code"
            End If
        End If
        ' UNION, not UNION ALL, drops rows that are identical in all 17 columns. A lend and its
        ' return are never merged, because their marker columns differ.
        wsql_orderby = "(" & wsql_03 & wsql_low1 & ") UNION (" & wsql_04 & wsql_low2 & ")" & wsql_lowa

        Return wsql_orderby

    End Function
#End Region
#Region " 一覧表示用 "
    '- ------------------------------------------------------------------ -
    '- ------------------------------------------------------------------ -
    '- ------------------------------------------------------------------ -
    '   一覧表示用
    '- ------------------------------------------------------------------ -
    '- ------------------------------------------------------------------ -
    '- ------------------------------------------------------------------ -
    Private Sub ReadDispData1(ByRef SQL_Con As SqlConnection)
        ' Runs the current-loans query with m22_flg False, refills the d1_* cache from row 1, then
        ' resets the view to the top through DispDataList1.
        Dim SQL_Com As SqlCommand
        Dim SQL_DRead As SqlDataReader
        Dim sql As String

        sql = MakeSql_DispData1(False)
        SQL_Com = New SqlCommand(sql, SQL_Con)
        SQL_DRead = SQL_Com.ExecuteReader
        DataCountN1 = 0
        ' The loop drains the whole reader even after DataCountMax1 rows; rows beyond the cap are
        ' read but not stored.
        Do Until SQL_DRead.Read = False
            If DataCountN1 < DataCountMax1 Then
                DataCountN1 = DataCountN1 + 1
                ' The number column is the 1-based position in the result, so it follows the
                ' chosen sort order.
                d1_number(DataCountN1) = DataCountN1.ToString
                ' SqlString.Value and the other typed values throw on NULL, and the typed getters
                ' throw on a mismatched SQL type. Columns 0, 2, 7, 8 and 10, which have no ISNULL,
                ' must be non-null, and columns 4-6 and 10 must be smallint for GetSqlInt16.
                d1_m30_code(DataCountN1) = SQL_DRead.GetSqlString(0).Value
                d1_rname(DataCountN1) = SQL_DRead.GetSqlString(1).Value
                d1_m22_code(DataCountN1) = SQL_DRead.GetSqlString(2).Value
                d1_m22_name(DataCountN1) = SQL_DRead.GetSqlString(3).Value
                d1_m22_m01_code(DataCountN1) = SQL_DRead.GetSqlInt16(4).Value
                d1_m22_m02_code(DataCountN1) = SQL_DRead.GetSqlInt16(5).Value
                d1_m22_number(DataCountN1) = SQL_DRead.GetSqlInt16(6).Value
                ' Dates are cached as yyyy/MM/dd text, and the time of day is dropped.
                d1_lendday(DataCountN1) = SQL_DRead.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
                d1_planday(DataCountN1) = SQL_DRead.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")
                d1_lendflg(DataCountN1) = SQL_DRead.GetSqlInt16(10).Value
            End If
        Loop
        ' Closing the reader frees the connection for the next command. Init2 runs ReadDispData2
        ' on the same connection right after this.
        SQL_DRead.Close()
        SQL_Com.Dispose()

        DataDispD1 = 0
        DispDataList1()
    End Sub
    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)
        Dim SQL_Com As SqlCommand
        Dim SQL_DRead As SqlDataReader
        Dim sql As String

        ' Same pattern for the history: the union query refills d2_* from row 1.
        sql = MakeSql_DispData2(False)
        SQL_Com = New SqlCommand(sql, SQL_Con)
        SQL_DRead = SQL_Com.ExecuteReader
        DataCountN2 = 0
        Do Until SQL_DRead.Read = False
            If DataCountN2 < DataCountMax2 Then
                DataCountN2 = DataCountN2 + 1
                ' Column 0 is the lend time for lend rows and the return time for return rows, and
                ' it keeps hours and minutes.
                d2_JobDate(DataCountN2) = SQL_DRead.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")
                ' Columns 1 and 2 are read with GetSqlInt64, so the union must yield bigint for
                ' both marker columns; smallint is expected for columns 6-8 and 16.
                d2_lend(DataCountN2) = SQL_DRead.GetSqlInt64(1).Value
                d2_retn(DataCountN2) = SQL_DRead.GetSqlInt64(2).Value
                d2_m30_code(DataCountN2) = SQL_DRead.GetSqlString(3).Value
                ' The title comes from column 14, not 4, following the union layout comments.
                d2_rname(DataCountN2) = SQL_DRead.GetSqlString(14).Value
                d2_m22_code(DataCountN2) = SQL_DRead.GetSqlString(5).Value
                d2_m22_m01_code(DataCountN2) = SQL_DRead.GetSqlInt16(6).Value
                d2_m22_m02_code(DataCountN2) = SQL_DRead.GetSqlInt16(7).Value
                d2_m22_number(DataCountN2) = SQL_DRead.GetSqlInt16(8).Value
                d2_m22_name(DataCountN2) = SQL_DRead.GetSqlString(9).Value
                d2_lendflg(DataCountN2) = SQL_DRead.GetSqlInt16(16).Value
                d2_LendDate(DataCountN2) = SQL_DRead.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd")
            End If
        Loop
        SQL_DRead.Close()
        SQL_Com.Dispose()

        DataDispD2 = 0
        DispDataList2()
    End Sub
    ''' <summary>
    ''' Sizes the scrollbar for the cached row count and repaints from the top. Example: 100 rows
    ''' give Maximum 99 with LargeChange 25, and a WinForms scrollbar lets the user reach at most
    ''' Maximum - LargeChange + 1 = 75. At offset 75 the last page shows rows 76-100. With 25 rows
    ''' or fewer the bar is hidden.
    ''' </summary>
    Private Sub DispDataList1()
        DataDispD1 = 0
        If DataCountN1 > DataListMax1 Then
            VScrlBar_DataList1.Visible = True
            VScrlBar_DataList1.SmallChange = 1
            VScrlBar_DataList1.LargeChange = DataListMax1
            VScrlBar_DataList1.Minimum = 0
            VScrlBar_DataList1.Maximum = DataCountN1 - 1
            VScrlBar_DataList1.Value = DataDispD1
        Else
            VScrlBar_DataList1.Visible = False
        End If
        DataList1_DispPage()
    End Sub
    Private Sub DispDataList2()
        DataDispD1 = 0
        ' Same sizing as DispDataList1, based on DataCountN2. The bar starts at DataDispD2, which
        ' ReadDispData2 has just set to 0.
        If DataCountN2 > DataListMax2 Then
            VScrlBar_DataList2.Visible = True
            VScrlBar_DataList2.SmallChange = 1
            VScrlBar_DataList2.LargeChange = DataListMax2
            VScrlBar_DataList2.Minimum = 0
            VScrlBar_DataList2.Maximum = DataCountN2 - 1
            VScrlBar_DataList2.Value = DataDispD2
        Else
            VScrlBar_DataList2.Visible = False
        End If
        DataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Paints slot i (1..25) with cached row DataDispD1 + i. Each slot is cleared first, so slots
    ''' past the last row stay blank. Example: with 30 rows at offset 25, slots 1-5 show rows 26-30
    ''' and slots 6-25 are empty.
    ''' </summary>
    Private Sub DataList1_DispPage()
        Dim i As Integer
        Dim id As Integer

        For i = 1 To DataListMax1
            id = DataDispD1 + i

            DataList1_Clear1(i)
            If id <= DataCountN1 Then
                lst1_number(i).Text = d1_number(id)
                lst1_m30_code(i).Text = d1_m30_code(id)
                lst1_rname(i).Text = d1_rname(id)
                lst1_m22_code(i).Text = d1_m22_code(id)
                lst1_m22_name(i).Text = d1_m22_name(id)
                ' Missing users were read as -1 through the ISNULL defaults, and
                ' Get_ClassNameNumber receives those -1 values unchanged.
                lst1_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d1_m22_m01_code(id), d1_m22_m02_code(id), d1_m22_number(id))
                lst1_lendday(i).Text = d1_lendday(id)
                lst1_planday(i).Text = d1_planday(id)
                ' A flag of 0 or below counts as normal and a positive flag as temporary, matching
                ' the d01_lendflg>0 filter of cb_WithoutNormal1.
                If d1_lendflg(id) <= 0 Then
                    lst1_lendflg(i).Text = "通常"
                Else
                    lst1_lendflg(i).Text = "一時"
                End If
            Else
                DataList1_Clear1(i)
            End If

        Next i

    End Sub
    ''' <summary>
    ''' Paints the history grid from offset DataDispD2 in the same way: each slot is cleared first,
    ''' then filled if a cached row exists.
    ''' </summary>
    Private Sub DataList2_DispPage()
        Dim i As Integer
        Dim id As Integer

        For i = 1 To DataListMax2
            id = DataDispD2 + i

            DataList2_Clear1(i)
            If id <= DataCountN2 Then
                lst2_JobDate(i).Text = d2_JobDate(id)
                ' The markers are compared as text. A positive key's digits sort after "0" (e.g.
                ' "15" > "0"), while 0 gives "0", which is not greater. So only the column that
                ' matches the row kind gets a mark.
                If d2_lend(id).ToString > "0" Then
                    ' In this grid only flag 0 is normal; any other value, including a negative
                    ' one, shows as temporary.
                    If d2_lendflg(id) = 0 Then
                        lst2_lend(i).Text = "通常"
                    Else
                        lst2_lend(i).Text = "一時"
                    End If
                Else
                    lst2_lend(i).Text = ""
                End If

                If d2_retn(id).ToString > "0" Then
                    If d2_lendflg(id) = 0 Then
                        lst2_retn(i).Text = "通常"
                    Else
                        lst2_retn(i).Text = "一時"
                    End If
                Else
                    lst2_retn(i).Text = ""
                End If

                lst2_m30_code(i).Text = d2_m30_code(id)
                lst2_rname(i).Text = d2_rname(id)
                lst2_m22_code(i).Text = d2_m22_code(id)
                lst2_m22_class(i).Text = JboxV5R2_Lib.Get_ClassNameNumber(d2_m22_m01_code(id), d2_m22_m02_code(id), d2_m22_number(id))
                lst2_m22_name(i).Text = d2_m22_name(id)
                ' The lend date appears only on return rows, and only when its text sorts after
                ' "1800". "1800/01/01" passes because it starts with "1800" and is longer; only
                ' earlier years give a blank.
                If d2_retn(id).ToString > "0" Then
                    If d2_LendDate(id) > "1800" Then
                        lst2_LendDate(i).Text = d2_LendDate(id)
                    Else
                        lst2_LendDate(i).Text = ""
                    End If
                Else
                    lst2_LendDate(i).Text = ""
                End If

            End If

        Next i

    End Sub
    ''' <summary>
    ''' Resets one slot's text and colour and re-centres the number column. The labels must already
    ''' exist, so MakeDispList1Area has to run before any paint.
    ''' </summary>
    Private Sub DataList1_Clear1(ByVal i As Integer)
        lst1_number(i).Text = ""
        lst1_number(i).BackColor = BackColor_Normal
        lst1_number(i).TextAlign = ContentAlignment.MiddleCenter
        lst1_m30_code(i).Text = ""
        lst1_m30_code(i).BackColor = BackColor_Normal
        lst1_rname(i).Text = ""
        lst1_rname(i).BackColor = BackColor_Normal
        lst1_m22_code(i).Text = ""
        lst1_m22_code(i).BackColor = BackColor_Normal
        lst1_m22_name(i).Text = ""
        lst1_m22_name(i).BackColor = BackColor_Normal
        lst1_m22_class(i).Text = ""
        lst1_m22_class(i).BackColor = BackColor_Normal
        lst1_lendday(i).Text = ""
        lst1_lendday(i).BackColor = BackColor_Normal
        lst1_planday(i).Text = ""
        lst1_planday(i).BackColor = BackColor_Normal
        lst1_lendflg(i).Text = ""
        lst1_lendflg(i).BackColor = BackColor_Normal
    End Sub
    ''' <summary>
    ''' Same reset for one slot of the history grid.
    ''' </summary>
    Private Sub DataList2_Clear1(ByVal i As Integer)
        lst2_JobDate(i).Text = ""
        lst2_JobDate(i).BackColor = BackColor_Normal
        lst2_lend(i).Text = ""
        lst2_lend(i).BackColor = BackColor_Normal
        lst2_retn(i).Text = ""
        lst2_retn(i).BackColor = BackColor_Normal
        lst2_m30_code(i).Text = ""
        lst2_m30_code(i).BackColor = BackColor_Normal
        lst2_rname(i).Text = ""
        lst2_rname(i).BackColor = BackColor_Normal
        lst2_m22_code(i).Text = ""
        lst2_m22_code(i).BackColor = BackColor_Normal
        lst2_m22_class(i).Text = ""
        lst2_m22_class(i).BackColor = BackColor_Normal
        lst2_m22_name(i).Text = ""
        lst2_m22_name(i).BackColor = BackColor_Normal
        lst2_LendDate(i).Text = ""
        lst2_LendDate(i).BackColor = BackColor_Normal
    End Sub

#End Region
#Region " 一覧作成 "
    ''' <summary>
    ''' Creates the 25 x 9 label grid inside pnl_DataList1 at run time. Each column copies its size
    ''' from the designer header label l1_*, and columns are placed left to right with 1-pixel gaps.
    ''' This must run before any DispPage call, because those index lst1_* directly.
    ''' </summary>
    Private Sub MakeDispList1Area()
        Dim i As Integer
        Dim Dmy1 As Label
        Dim posX As Integer
        Dim posY As Integer

        For i = 1 To DataListMax1
            posX = 1
            ' Row y = 1 + (header height + 1) * (i - 1). With 18-pixel labels, row 25 starts at 1
            ' + 19 * 24 = 457.
            posY = 1 + ((l1_number.Height + 1) * (i - 1))

            Dmy1 = New Label
            lst1_number(i) = Dmy1
            Dmy1.Size = l1_number.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            ' The next column starts one pixel past this label's right edge.
            posX = posX + (1 + l1_number.Width)

            Dmy1 = New Label
            lst1_m30_code(i) = Dmy1
            Dmy1.Size = l1_m30_code.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_m30_code.Width)

            Dmy1 = New Label
            lst1_rname(i) = Dmy1
            Dmy1.Size = l1_rname.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_rname.Width)

            Dmy1 = New Label
            lst1_m22_code(i) = Dmy1
            Dmy1.Size = l1_m22_code.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_m22_code.Width)

            Dmy1 = New Label
            lst1_m22_name(i) = Dmy1
            Dmy1.Size = l1_m22_name.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_m22_name.Width)

            Dmy1 = New Label
            lst1_m22_class(i) = Dmy1
            Dmy1.Size = l1_m22_class.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_m22_class.Width)

            Dmy1 = New Label
            lst1_lendday(i) = Dmy1
            Dmy1.Size = l1_lendday.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_lendday.Width)

            Dmy1 = New Label
            lst1_planday(i) = Dmy1
            Dmy1.Size = l1_planday.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_planday.Width)

            Dmy1 = New Label
            lst1_lendflg(i) = Dmy1
            Dmy1.Size = l1_lendflg.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(Dmy1)
            posX = posX + (1 + l1_lendflg.Width)

        Next i
        ' The panel ends 1 pixel below the last row (457 + 18 + 1 = 476 in the example above), and
        ' the scrollbar is given the same height.
        pnl_DataList1.Height = lst1_number(DataListMax1).Location.Y + lst1_number(DataListMax1).Height + 1
        VScrlBar_DataList1.Height = pnl_DataList1.Height
    End Sub
    ''' <summary>
    ''' Builds the history grid the same way in pnl_DataList2, taking sizes from the l2_* header
    ''' labels.
    ''' </summary>
    Private Sub MakeDispList2Area()
        Dim i As Integer
        Dim Dmy1 As Label
        Dim posX As Integer
        Dim posY As Integer

        For i = 1 To DataListMax2
            posX = 1
            ' Row spacing uses the height of the first column's header label for every column.
            posY = 1 + ((l2_JobDate.Height + 1) * (i - 1))

            Dmy1 = New Label
            lst2_JobDate(i) = Dmy1
            Dmy1.Size = l2_JobDate.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_JobDate.Width)

            Dmy1 = New Label
            lst2_lend(i) = Dmy1
            Dmy1.Size = l2_lend.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_lend.Width)

            Dmy1 = New Label
            lst2_retn(i) = Dmy1
            Dmy1.Size = l2_retn.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_retn.Width)

            Dmy1 = New Label
            lst2_m30_code(i) = Dmy1
            Dmy1.Size = l2_m30_code.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_m30_code.Width)

            Dmy1 = New Label
            lst2_rname(i) = Dmy1
            Dmy1.Size = l2_rname.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_rname.Width)

            Dmy1 = New Label
            lst2_m22_code(i) = Dmy1
            Dmy1.Size = l2_m22_code.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_m22_code.Width)

            Dmy1 = New Label
            lst2_m22_class(i) = Dmy1
            Dmy1.Size = l2_m22_class.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_m22_class.Width)

            Dmy1 = New Label
            lst2_m22_name(i) = Dmy1
            Dmy1.Size = l2_m22_name.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_m22_name.Width)

            Dmy1 = New Label
            lst2_LendDate(i) = Dmy1
            Dmy1.Size = l2_LendDate.Size
            Dmy1.Location = New Point(posX, posY)
            Dmy1.BackColor = BackColor_Normal
            pnl_DataList2.Controls.Add(Dmy1)
            posX = posX + (1 + l2_LendDate.Width)

        Next i
        ' The panel fits the 25 rows exactly, and the scrollbar matches its height.
        pnl_DataList2.Height = lst2_JobDate(DataListMax2).Location.Y + lst2_JobDate(DataListMax2).Height + 1
        VScrlBar_DataList2.Height = pnl_DataList2.Height
    End Sub

#End Region
#Region "ユーザーコントロールイベント"

    '---------------------------------------------------------------------
    ' 大分類を選択時に中分類コンボの値更新処理
    '---------------------------------------------------------------------
    Private Sub cb_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_grade.SelectedIndexChanged
        ' Rebuilds the class combo for the chosen grade. A change in the class combo then reaches
        ' cb_class_SelectedIndexChanged, which refreshes the lists.
        Call JboxV5R2_Lib.SetupSelect_m02_class(cb_grade, cb_class)
    End Sub
    '---------------------------------------------------------------------
    ' セレクターの初期設定
    '---------------------------------------------------------------------
    Private Sub Setup_Selector()
        ' Fills the grade combo from the master data that Init2 cached earlier.
        Call JboxV5R2_Lib.SetupSelect_m01_grade(cb_grade)
    End Sub
    ''' <summary>
    ''' Only EndScroll repaints. The other listed types match empty Case branches and do nothing, so
    ''' the grid updates once when the user lets go rather than on every step.
    ''' </summary>
    Private Sub VScrlBar_DataList1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList1.Scroll
        If VScrlBar_DataList1Active = True Then
            Exit Sub
        End If
        VScrlBar_DataList1Active = True

        Select Case e.Type
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll

                ' The scrollbar value is used directly as the zero-based row offset.
                DataDispD1 = VScrlBar_DataList1.Value
                DataList1_DispPage()
        End Select

        VScrlBar_DataList1Active = False
    End Sub
    ''' <summary>
    ''' Same EndScroll-only handling for the history grid, with its own re-entrancy flag.
    ''' </summary>
    Private Sub VScrlBar_DataList2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList2.Scroll
        If VScrlBar_DataList2Active = True Then
            Exit Sub
        End If
        VScrlBar_DataList2Active = True

        Select Case e.Type
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll

                DataDispD2 = VScrlBar_DataList2.Value
                DataList2_DispPage()
        End Select

        VScrlBar_DataList2Active = False
    End Sub

    ''' <summary>
    ''' Runs once from the constructor, and the order of steps matters. Master tables are cached
    ''' through JboxV5R2_Lib first, the label grids are built before ReadDispData1/2 paint into
    ''' them, and the period is set before the first queries read it. InitFin turns True only near
    ''' the end, so change events raised during setup leave the lists alone.
    ''' </summary>
    Private Sub Init2()
        Dim cultureInfo As Globalization.CultureInfo
        ' The invariant culture's calendar is Gregorian, so the date arithmetic does not depend on
        ' the user's locale.
        cultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Calendar As Globalization.Calendar

        Calendar = cultureInfo.Calendar

        'month の追加
        Dim wsqlcon As SqlConnection


        ' One connection serves the master reads and both list reads, and it is closed once both
        ' lists are filled.
        wsqlcon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        wsqlcon.Open()
        JboxV5R2_Lib.Read_m01_grade(wsqlcon)
        JboxV5R2_Lib.Read_m02_class(wsqlcon)
        JboxV5R2_Lib.Read_m22_user_Count(wsqlcon)
        JboxV5R2_Lib.Read_m15_media(wsqlcon)


        MakeDispList1Area()
        MakeDispList2Area()

        ' Setting Value in code does not raise CloseUp, so no refresh runs here; ReadDispData1/2
        ' below pick up the range.
        l_DateTimeS.Value = Calendar.AddMonths(Today, -1)

        l_DateTimeE.Value = Today
        ReadDispData1(wsqlcon)
        ReadDispData2(wsqlcon)

        DataList1_DispPage()
        DataList2_DispPage()

        wsqlcon.Close()
        wsqlcon.Dispose()

        Call Setup_Selector()

        ' InitFin must be set before Check_TimeALL, which returns at once while it is False. That
        ' call applies the all-time state and requeries both lists.
        InitFin = True
        Call Check_TimeALL()


    End Sub
#End Region
#Region " Page印刷.. "
    ''' <summary>
    ''' Prints the current-loans report from template set 1 by rerunning the screen query, so it
    ''' follows the current filters and order but not the 16000-row cap. Each record fills two
    ''' template rows (offset i * 2), with 25 records per page. When class order and cb_NewPage1 are
    ''' both on, a change of grade or class also starts a new page.
    ''' </summary>
    Private Sub PrintLendListGo(ByRef SQL_Con As SqlConnection)
        Dim Command As SqlCommand
        Dim DataSet As SqlDataReader
        Dim sql As String
        Dim i As Integer
        Dim NewPageFlag As Boolean
        Dim MaxPagePerLine As Integer
        Dim PrevGrade As Integer
        Dim PrevClass As Integer
        Dim PrintPages As Integer


        ' Starting at -1 means the first record's grade or class usually differs from these
        ' values, but NewPageFlag already starts True, so the first page opens either way.
        PrevGrade = -1
        PrevClass = -1

        XlsReportCtrlWrk.FileName = InputXlsPath & List_1_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_1_Sh, "1")

        '=========================================================
        '  印刷する
        '=========================================================
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, 0, 4)
        ' &P and &N are Excel footer codes for the current page number and the total page count.
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        NewPageFlag = True
        i = 0
        PrintPages = 0
        MaxPagePerLine = 0


        sql = MakeSql_DispData1(False)
        Command = New SqlCommand(sql, SQL_Con)
        DataSet = Command.ExecuteReader
        Do Until DataSet.Read() = False

            ' Counts records read, not pages; it only serves to skip Page.Next before the first
            ' page.
            PrintPages = PrintPages + 1

            ' i counts records on the current page. The first record makes i 1, then the pending
            ' new page resets it to 0, so it lands at offset 0. Records 2-25 use i 1-24, and
            ' record 26 pushes i to 25, opens page two and lands at 0 again.
            i = i + 1
            If i >= 25 Then
                NewPageFlag = True

            End If
            If cb_Order_YCN.Checked = True And cb_NewPage1.Checked = True Then
                ' Both checks run, so a grade change also updates PrevClass, and either change
                ' forces a break. Example: grade 1 class 2 followed by grade 2 class 2 breaks on
                ' the grade alone.
                If PrevGrade <> DataSet.GetSqlInt16(4).Value Then
                    NewPageFlag = True
                    PrevGrade = DataSet.GetSqlInt16(4).Value
                End If
                If PrevClass <> DataSet.GetSqlInt16(5).Value Then
                    NewPageFlag = True
                    PrevClass = DataSet.GetSqlInt16(5).Value
                End If
            End If

            If NewPageFlag = True Then
                ' Page.Next is skipped for the first record, so page one uses the sheet opened by
                ' Page.Begin.
                If PrintPages > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If

                NewPageFlag = False
                MaxPagePerLine = MaxPagePerLine + 1
                XlsReportCtrlWrk.Page.Start(1)

                i = 0

                If m13_dateflg = 0 Then
                    ' The print date is written once per page, and only while m13_dateflg is 0.
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If

            '一括で書き込み　=========================================================
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, i * 2).Value = DataSet.GetSqlString(0).Value
            ' Template cells are addressed by their ** marker names with row offset i * 2. Values
            ' are taken by ordinal from the MakeSql_DispData1 column list.
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, i * 2).Value = DataSet.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, i * 2).Value = DataSet.GetSqlString(9).Value
            XlsReportCtrlWrk.Cell("**請求記号", 0, i * 2).Value = DataSet.GetSqlString(12).Value
            ' Column 13 is read as smallint and turned into a media name from the master data
            ' cached by Init2.
            XlsReportCtrlWrk.Cell("**資料種別", 0, i * 2).Value = JboxV5R2_Lib.Gets_m15_name(DataSet.GetSqlInt16(13).Value)
            XlsReportCtrlWrk.Cell("**利用者番号", 0, i * 2).Value = DataSet.GetSqlString(2).Value
            XlsReportCtrlWrk.Cell("**利用者年組番号", 0, i * 2).Value = JboxV5R2_Lib.Get_ClassNameNumber(DataSet.GetSqlInt16(4).Value, DataSet.GetSqlInt16(5).Value, DataSet.GetSqlInt16(6).Value)
            XlsReportCtrlWrk.Cell("**貸出者", 0, i * 2).Value = DataSet.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**貸出日", 0, i * 2).Value = DataSet.GetSqlDateTime(7).Value.ToString("yyyy/MM/dd")
            XlsReportCtrlWrk.Cell("**返却予定日", 0, i * 2).Value = DataSet.GetSqlDateTime(8).Value.ToString("yyyy/MM/dd")
            ' In the printout only flag 0 counts as normal lending; any other value prints as
            ' temporary.
            If DataSet.GetSqlInt16(10).Value = 0 Then
                XlsReportCtrlWrk.Cell("**貸出状態", 0, i * 2).Value = "通常貸出"
            Else
                XlsReportCtrlWrk.Cell("**貸出状態", 0, i * 2).Value = "一時貸出"
            End If
            XlsReportCtrlWrk.Cell("**備考", 0, i * 2).Value = DataSet.GetSqlString(11).Value

        Loop
        ' Page.End closes the last page before the output options are set.
        XlsReportCtrlWrk.Page.End()

        ' The workbook is saved under OutputXlsPath with the set 1 output name and then shown by
        ' the report control's preview.
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_1_Xl
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.ToPage
        XlsReportCtrlWrk.Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        XlsReportCtrlWrk.Option.ViewCaption = "貸出中一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        XlsReportCtrlWrk.Out.PreView()
    End Sub

    ''' <summary>
    ''' History report without lend dates, from template set 2. It uses the same page logic as
    ''' PrintLendListGo, but one template row per record (offset i) and 30 records per page. Grade
    ''' and class come from union columns 6 and 7, and cb_NewPage2 controls the per-class breaks.
    ''' </summary>
    Private Sub PrintOperationListGo1(ByRef SQL_Con As SqlConnection)
        Dim Command As SqlCommand
        Dim DataSet As SqlDataReader
        Dim sql As String
        Dim i As Integer
        Dim NewPageFlag As Boolean
        Dim MaxPagePerLine As Integer
        Dim PrevGrade As Integer
        Dim PrevClass As Integer
        Dim PrintPages As Integer


        PrevGrade = -1
        PrevClass = -1

        XlsReportCtrlWrk.FileName = InputXlsPath & list_2_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_2_Sh, "1")

        '=========================================================
        '  印刷する
        '=========================================================
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, 0, 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        NewPageFlag = True
        i = 0
        PrintPages = 0
        MaxPagePerLine = 0



        sql = MakeSql_DispData2(False)
        Command = New SqlCommand(sql, SQL_Con)
        DataSet = Command.ExecuteReader
        Do Until DataSet.Read = False

            PrintPages = PrintPages + 1

            i = i + 1
            ' Thirty records per page: offsets 0-29, with the 31st record opening page two.
            If i >= 30 Then
                NewPageFlag = True

            End If
            If cb_Order_YCN.Checked = True And cb_NewPage2.Checked = True Then
                If PrevGrade <> DataSet.GetSqlInt16(6).Value Then
                    NewPageFlag = True
                    PrevGrade = DataSet.GetSqlInt16(6).Value
                End If
                If PrevClass <> DataSet.GetSqlInt16(7).Value Then
                    NewPageFlag = True
                    PrevClass = DataSet.GetSqlInt16(7).Value
                End If
            End If

            If NewPageFlag = True Then
                If PrintPages > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If

                NewPageFlag = False
                MaxPagePerLine = MaxPagePerLine + 1
                XlsReportCtrlWrk.Page.Start(1)

                i = 0

                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If

            '一括で書き込み　=========================================================
            XlsReportCtrlWrk.Cell("**処理日時", 0, i).Value = DataSet.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")

            ' Column 1 above 0 marks a lend row and column 2 above 0 a return row; the cell for
            ' the other kind stays blank. The kind text comes from column 16, with only 0 printed
            ' as normal.
            If DataSet.GetSqlInt64(1).Value > 0 Then
                If DataSet.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = ""
            End If

            If DataSet.GetSqlInt64(2).Value > 0 Then
                If DataSet.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**返却", 0, i).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**返却", 0, i).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**返却", 0, i).Value = ""
            End If

            XlsReportCtrlWrk.Cell("**蔵書番号", 0, i).Value = DataSet.GetSqlString(3).Value
            ' Title text is column 14 of the union layout.
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, i).Value = DataSet.GetSqlString(14).Value
            XlsReportCtrlWrk.Cell("**利用者番号", 0, i).Value = DataSet.GetSqlString(5).Value
            XlsReportCtrlWrk.Cell("**年組番", 0, i).Value = JboxV5R2_Lib.Get_ClassNameNumber(DataSet.GetSqlInt16(6).Value, DataSet.GetSqlInt16(7).Value, DataSet.GetSqlInt16(8).Value)
            XlsReportCtrlWrk.Cell("**貸出者", 0, i).Value = DataSet.GetSqlString(9).Value
            ' This variant leaves the lend-date cell blank for every row.
            XlsReportCtrlWrk.Cell("**貸出日", 0, i).Value = ""

        Loop

        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_2_Xl
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.ToPage
        XlsReportCtrlWrk.Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        XlsReportCtrlWrk.Option.ViewCaption = "貸出返却履歴一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        XlsReportCtrlWrk.Out.PreView()
    End Sub

    '------------------------------------------------------
    '  ──曰:貸出日付をプリントする
    '  ──曰:MyClass.cb_WithLendday_CheckedChanged()
    '------------------------------------------------------
    Private Sub PrintOperationListGo2(ByRef SQL_Con As SqlConnection)
        ' Same as PrintOperationListGo1, but uses template set 3 and fills the lend-date cell for
        ' return rows. bt_OperationList_Click picks it when cb_WithLendday is checked.
        Dim Command As SqlCommand
        Dim DataSet As SqlDataReader
        Dim sql As String
        Dim i As Integer
        Dim NewPageFlag As Boolean
        Dim MaxPagePerLine As Integer
        Dim PrevGrade As Integer
        Dim PrevClass As Integer
        Dim PrintPages As Integer


        PrevGrade = -1
        PrevClass = -1

        XlsReportCtrlWrk.FileName = InputXlsPath & list_3_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(List_3_Sh, "1")

        '=========================================================
        '  印刷する
        '=========================================================
        XlsReportCtrlWrk.Page.Attr.Center = VBReport.XlsReportCtrl.xlPageCenter.Both
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, 0, 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")
        NewPageFlag = True
        i = 0
        PrintPages = 0
        MaxPagePerLine = 0

        sql = MakeSql_DispData2(False)
        Command = New SqlCommand(sql, SQL_Con)
        DataSet = Command.ExecuteReader
        Do Until DataSet.Read = False

            PrintPages = PrintPages + 1

            i = i + 1
            ' Thirty records per page, the same counting as in PrintOperationListGo1.
            If i >= 30 Then
                NewPageFlag = True

            End If
            If cb_Order_YCN.Checked = True And cb_NewPage2.Checked = True Then
                If PrevGrade <> DataSet.GetSqlInt16(6).Value Then
                    NewPageFlag = True
                    PrevGrade = DataSet.GetSqlInt16(6).Value
                End If
                If PrevClass <> DataSet.GetSqlInt16(7).Value Then
                    NewPageFlag = True
                    PrevClass = DataSet.GetSqlInt16(7).Value
                End If
            End If

            If NewPageFlag = True Then
                If PrintPages > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If

                NewPageFlag = False
                MaxPagePerLine = MaxPagePerLine + 1
                XlsReportCtrlWrk.Page.Start(1)

                i = 0

                If m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If

            '一括で書き込み　=========================================================
            XlsReportCtrlWrk.Cell("**処理日時", 0, i).Value = DataSet.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm")

            If DataSet.GetSqlInt64(1).Value > 0 Then
                If DataSet.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**貸出", 0, i).Value = ""
            End If

            If DataSet.GetSqlInt64(2).Value > 0 Then
                If DataSet.GetSqlInt16(16).Value = 0 Then
                    XlsReportCtrlWrk.Cell("**返却", 0, i).Value = "通常"
                Else
                    XlsReportCtrlWrk.Cell("**返却", 0, i).Value = "一時"
                End If
            Else
                XlsReportCtrlWrk.Cell("**返却", 0, i).Value = ""
            End If

            XlsReportCtrlWrk.Cell("**蔵書番号", 0, i).Value = DataSet.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, i).Value = DataSet.GetSqlString(14).Value
            XlsReportCtrlWrk.Cell("**利用者番号", 0, i).Value = DataSet.GetSqlString(5).Value
            XlsReportCtrlWrk.Cell("**年組番", 0, i).Value = JboxV5R2_Lib.Get_ClassNameNumber(DataSet.GetSqlInt16(6).Value, DataSet.GetSqlInt16(7).Value, DataSet.GetSqlInt16(8).Value)
            XlsReportCtrlWrk.Cell("**貸出者", 0, i).Value = DataSet.GetSqlString(9).Value
            ' Only return rows get a lend date, and only when its text sorts after "1800", which
            ' means years from 1800 on. This is the same rule as in DataList2_DispPage.
            If DataSet.GetSqlInt64(2).Value > 0 Then
                If (DataSet.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd")) > "1800" Then
                    XlsReportCtrlWrk.Cell("**貸出日", 0, i).Value = DataSet.GetSqlDateTime(15).Value.ToString("yyyy/MM/dd")
                Else
                    XlsReportCtrlWrk.Cell("**貸出日", 0, i).Value = ""
                End If

            Else
                XlsReportCtrlWrk.Cell("**貸出日", 0, i).Value = ""
            End If


        Loop

        ' Saved under the set 3 output name, with the same preview settings as the other history
        ' variant.
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & List_3_Xl
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.ToPage
        XlsReportCtrlWrk.Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
        XlsReportCtrlWrk.Option.ProgressDialog = False
        XlsReportCtrlWrk.Option.ViewCaption = "貸出返却履歴一覧"
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        XlsReportCtrlWrk.Out.PreView()
    End Sub

#End Region
    '----------------------------------------------
    Private Sub Sys404Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys405Menu08.Click
        ' Disposing the user control also removes it from its parent's controls, which closes this
        ' screen.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Reloads and repaints the current-loans list over a new connection. It returns without
    ''' querying until Init2 has finished, because the filter controls fire change events during
    ''' setup.
    ''' </summary>
    Private Sub RefreshDataList1_DispPage()
        Dim wsqlcon As SqlConnection

        If InitFin = False Then
            Exit Sub

        End If

        wsqlcon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        wsqlcon.Open()


        bt_job1_executing = True
        ReadDispData1(wsqlcon)
        DataList1_DispPage()

        bt_job1_executing = False

        wsqlcon.Close()
        wsqlcon.Dispose()


    End Sub
    ''' <summary>
    ''' Same reload for the history list, with its own connection and the same InitFin guard.
    ''' </summary>
    Private Sub RefreshDataList2_DispPage()
        Dim wsqlcon As SqlConnection

        If InitFin = False Then
            Exit Sub

        End If

        wsqlcon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        wsqlcon.Open()


        bt_job2_executing = True
        ReadDispData2(wsqlcon)
        DataList2_DispPage()

        bt_job2_executing = False

        wsqlcon.Close()
        wsqlcon.Dispose()


    End Sub

    ''' <summary>
    ''' The lists refresh only when the calendar drop-down closes. Changing the value without
    ''' opening the drop-down triggers no requery.
    ''' </summary>
    Private Sub l_DateTimeS_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_DateTimeS.CloseUp
        Call RefreshDataList1_DispPage()
        Call RefreshDataList2_DispPage()

    End Sub

    Private Sub l_DateTimeE_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_DateTimeE.CloseUp
        Call RefreshDataList1_DispPage()
        Call RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Sort order affects both queries. The page-break boxes are shown only with class order,
    ''' because the print routines honour them only when cb_Order_YCN is also checked.
    ''' </summary>
    Private Sub cb_Order_YCN_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_Order_YCN.CheckedChanged
        Call RefreshDataList1_DispPage()
        Call RefreshDataList2_DispPage()
        If cb_Order_YCN.Checked = True Then
            cb_NewPage1.Visible = True
            cb_NewPage2.Visible = True
        Else
            cb_NewPage1.Visible = False
            cb_NewPage2.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' A class change refilters both lists through the grade and class clauses in both queries.
    ''' </summary>
    Private Sub cb_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_class.SelectedIndexChanged
        Call RefreshDataList1_DispPage()
        Call RefreshDataList2_DispPage()

    End Sub

    ''' <summary>
    ''' Refreshes only the current-loans list, since cb_WithoutNormal1 is read only by
    ''' MakeSql_DispData1.
    ''' </summary>
    Private Sub cb_WithoutNormal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_WithoutNormal1.CheckedChanged
        Call RefreshDataList1_DispPage()
        If cb_WithoutNormal1.Checked = True Then
            l_FilterMode1.Text = "一時貸出中"
        Else
            l_FilterMode1.Text = "通用貸出中・一時貸出中"
        End If

    End Sub
    ''' <summary>
    ''' Refreshes only the history list, since cb_WithoutNormal2 is read only by MakeSql_DispData2.
    ''' </summary>
    Private Sub cb_WithoutNormal2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_WithoutNormal2.CheckedChanged
        Call RefreshDataList2_DispPage()
        If cb_WithoutNormal2.Checked = True Then
            l_FilterMode2.Text = "一時貸出返却処理一覧"
        Else
            l_FilterMode2.Text = "貸出返却処理一覧"
        End If
    End Sub

    ''' <summary>
    ''' The whole control is disabled while the report is built and previewed, so no filter can
    ''' change mid-print. The connection lives only for this print.
    ''' </summary>
    Private Sub bt_LendList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_LendList.Click

        Dim wsqlcon As SqlConnection


        If InitFin = False Then
            Exit Sub
        End If

        wsqlcon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        wsqlcon.Open()


        bt_job1_executing = True

        Me.Enabled = False

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+
        '+   印刷処理
        '+
        PrintLendListGo(wsqlcon)
        '+
        '+
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Me.Enabled = True
        bt_job1_executing = False

        wsqlcon.Close()
        wsqlcon.Dispose()

    End Sub

    ''' <summary>
    ''' cb_WithLendday chooses the layout: checked prints template set 3 with lend dates, otherwise
    ''' template set 2 without them.
    ''' </summary>
    Private Sub bt_OperationList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_OperationList.Click

        Dim wsqlcon As SqlConnection


        If InitFin = False Then
            Exit Sub
        End If

        wsqlcon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        wsqlcon.Open()


        bt_job1_executing = True

        Me.Enabled = False

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+
        '+   印刷処理
        '+
        If cb_WithLendday.Checked = True Then
            PrintOperationListGo2(wsqlcon)
        Else
            PrintOperationListGo1(wsqlcon)
        End If
        '+
        '+
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Me.Enabled = True
        bt_job1_executing = False

        wsqlcon.Close()
        wsqlcon.Dispose()

    End Sub

    ''' <summary>
    ''' All-time mode applies only on the tab named tab_lending, where it hides the date pickers and
    ''' range buttons and shows l_TimeALL. On any other tab the period controls stay enabled
    ''' whatever the checkbox says, matching MakeSql_DispData2, which always uses the period.
    ''' cb_TimeAll still affects the current-loans query while another tab is shown. Both lists are
    ''' then requeried.
    ''' </summary>
    Private Sub Check_TimeALL()
        If InitFin = False Then
            Exit Sub
        End If

        If TabControl1.SelectedTab.Name = "tab_lending" Then
            If cb_TimeAll.Checked = True Then
                l_TimeALL.Visible = True
                l_DateTimeS.Enabled = False
                l_DateTimeE.Enabled = False
                bt_Set1w.Visible = False
                bt_Set1m.Visible = False
                bt_Set3m.Visible = False
            Else
                l_TimeALL.Visible = False
                l_DateTimeS.Enabled = True
                l_DateTimeE.Enabled = True
                bt_Set1w.Visible = True
                bt_Set1m.Visible = True
                bt_Set3m.Visible = True

            End If
        Else
            l_TimeALL.Visible = False
            l_DateTimeS.Enabled = True
            l_DateTimeE.Enabled = True
            bt_Set1w.Visible = True
            bt_Set1m.Visible = True
            bt_Set3m.Visible = True
        End If

        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()
    End Sub

    ''' <summary>
    ''' Toggling all-time mode reapplies the control states and requeries both lists.
    ''' </summary>
    Private Sub cb_TimeAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_TimeAll.CheckedChanged
        Call Check_TimeALL()
    End Sub

    ''' <summary>
    ''' Switching tabs reapplies the period controls for the new tab and requeries both lists.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Call Check_TimeALL()
    End Sub

    ''' <summary>
    ''' Sets the period to the last week ending today. Assigning Value raises no CloseUp, so both
    ''' lists are refreshed explicitly.
    ''' </summary>
    Private Sub bt_Set1w_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Set1w.Click
        Dim cultureInfo As Globalization.CultureInfo
        cultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Calendar As Globalization.Calendar
        Calendar = cultureInfo.Calendar
        l_DateTimeS.Value = Calendar.AddWeeks(Today, -1)
        l_DateTimeE.Value = Today

        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()

    End Sub
    ''' <summary>
    ''' AddMonths keeps the day number but clamps it to the target month's length. For example, day
    ''' 31 in a month that follows a 30-day month gives day 30.
    ''' </summary>
    Private Sub bt_Set1m_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Set1m.Click
        Dim cultureInfo As Globalization.CultureInfo
        cultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Calendar As Globalization.Calendar
        Calendar = cultureInfo.Calendar
        l_DateTimeS.Value = Calendar.AddMonths(Today, -1)
        l_DateTimeE.Value = Today

        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()

    End Sub

    ''' <summary>
    ''' Three months back, with the same day clamping as the one-month button, then an explicit
    ''' refresh of both lists.
    ''' </summary>
    Private Sub bt_Set3m_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Set3m.Click
        Dim cultureInfo As Globalization.CultureInfo
        cultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Calendar As Globalization.Calendar
        Calendar = cultureInfo.Calendar

        'month の追加
        l_DateTimeS.Value = Calendar.AddMonths(Today, -3)
        l_DateTimeE.Value = Today

        RefreshDataList1_DispPage()
        RefreshDataList2_DispPage()

    End Sub
    '----------------------------------------------
    Private Sub cb_WithLendday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_WithLendday.CheckedChanged
        If InitFin = False Then
            Exit Sub
        End If



    End Sub
End Class

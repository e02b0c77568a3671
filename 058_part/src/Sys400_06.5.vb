' Builds a filtered, ranked list of users for this control's list view. ReadDispData1 reads the
' date period, code combo boxes and count range from the form. It passes the period and codes to
' JboxV5R2_Book.BookUserMakeRanking, then queries w02w_user_ranking. Matching rows are copied into
' the 1-based d1_ buffers, up to DataCountMax1 rows. The query text is kept in PrintSQL_1, and
' DispDataList1 then redraws the list.
Option Strict Off
Option Explicit On

Imports System.Drawing

Partial Public Class Sys400_06
    Inherits System.Windows.Forms.UserControl

#Region "定数"

    'エクセル入力ファイルパス

    'エクセル出力ファイルパス

    'CSV帳票セット

    '入力色

#Region "集計（一覧）"
    'データグリッド（一覧表示用）

    'データバッファ

#End Region

#Region "履歴（一覧）"
    ' データグリッド（一覧表示用）

    ' データバッファ

#End Region

#End Region

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

#Region "一括印刷処理の実行中フラグ"
    '一括印刷処理の実行中フラグ

    'i1_CountS押下時（検索開始ch）の文字列
    'i1_CountE押下時（検索開始ch）の文字列
#End Region

#Region "一括印刷処理の実行中フラグ"
    '一括印刷処理の実行中フラグ

    'i2_CountS押下時（検索開始ch）の文字列
    'i2_CountE押下時（検索開始ch）の文字列
#End Region

    Private Sub ReadDispData1(ByRef SQL_Con As System.Data.SqlClient.SqlConnection)
        Dim SQL_Cmd As System.Data.SqlClient.SqlCommand
        Dim CountE As Integer, CountS As Integer
        Dim DateE As String, DateS As String
        Dim m01_code As Integer, m02_code As Integer
        Dim m07_code As String
        Dim m15_code As Integer
        Dim OrderSQL As String
        Dim PrintLimit As Integer

        ' Index 0 of cb1_PrintLimit1 means no limit, so 99999 stands in as the upper bound;
        ' otherwise the combo text is converted to a number.
        If cb1_PrintLimit1.SelectedIndex = 0 Then
            PrintLimit = 99999
        Else
            PrintLimit = CvIMEv1.StrToInteger(cb1_PrintLimit1.Text)
        End If

        DateS = l1_DateTimeS.Value.ToString("yyyy/MM/dd")
        DateE = l1_DateTimeE.Value.ToString("yyyy/MM/dd")
        m15_code = JboxV5R2_Lib.Get_m15_code(cb1_m15_code.Text)
        m07_code = JboxV5R2_Lib.Get_m07_code(cb1_m07_code.Text)
        m01_code = JboxV5R2_Lib.Get_m01_code(cb1_grade.Text)
        m02_code = JboxV5R2_Lib.Get_m02_code(cb1_class.Text)

        ' This runs before the SELECT with the same period and codes, so the query reads rows made
        ' for the current filters.
        JboxV5R2_Book.BookUserMakeRanking(SQL_Con, DateS, DateE, m15_code, m07_code, m01_code, m02_code)

        CountS = CvIMEv1.StrToInteger(i1_CountS.Text)
        ' An empty end count means no upper bound, so the range runs up to 99999; the start count
        ' is converted whatever its text.
        If i1_CountE.Text.Length = 0 Then
            CountE = 99999
        Else
            CountE = CvIMEv1.StrToInteger(i1_CountE.Text)
        End If

        Dim SQL_Reader As System.Data.SqlClient.SqlDataReader
        Dim SQL_Str As String

        ' cb1_Rank_Page chooses which rank columns are returned, limited and sorted on; the count
        ' range always filters on w02w_rank1_value in both branches.
        If cb1_Rank_Page.Checked Then
            ' The condition "< PrintLimit + 1" keeps ranks up to and including the limit, so a
            ' limit of 10 becomes "w02w_rank2_1<11".
            SQL_Str = "SELECT w02w_rank2_1,w02w_rank2_2,w02w_rank2_3,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_code,w02w_name,w02w_rank1_value,w02w_rank2_value FROM w02w_user_ranking WHERE " & _
                CountS.ToString & "<=w02w_rank1_value AND w02w_rank1_value<=" & CountE.ToString & " AND w02w_rank2_1<" & (PrintLimit + 1).ToString
            ' A code of 0 or less adds no condition, so every grade or class is included.
            If m01_code > 0 Then SQL_Str = SQL_Str & " AND w02w_m01_code=" & m01_code.ToString
            If m02_code > 0 Then SQL_Str = SQL_Str & " AND w02w_m02_code=" & m02_code.ToString
            ' With cb1_Order_YCN checked, rows are grouped by m01 and m02 code before the
            ' descending value sort.
            If cb1_Order_YCN.Checked Then
                OrderSQL = " ORDER BY w02w_m01_code,w02w_m02_code,w02w_rank2_value DESC"
            Else
                OrderSQL = " ORDER BY w02w_rank2_value DESC"
            End If
        Else
            SQL_Str = "SELECT w02w_rank1_1,w02w_rank1_2,w02w_rank1_3,w02w_m01_code,w02w_m02_code,w02w_number,w02w_sex,w02w_code,w02w_name,w02w_rank1_value,w02w_rank2_value FROM w02w_user_ranking WHERE " & _
                CountS.ToString & "<=w02w_rank1_value AND w02w_rank1_value<=" & CountE.ToString & " AND w02w_rank1_1<" & (PrintLimit + 1).ToString
            If m01_code > 0 Then SQL_Str = SQL_Str & " AND w02w_m01_code=" & m01_code.ToString
            If m02_code > 0 Then SQL_Str = SQL_Str & " AND w02w_m02_code=" & m02_code.ToString
            If cb1_Order_YCN.Checked Then
                OrderSQL = " ORDER BY w02w_m01_code,w02w_m02_code,w02w_rank1_value DESC"
            Else
                OrderSQL = " ORDER BY w02w_rank1_value DESC"
            End If
        End If

        SQL_Cmd = New System.Data.SqlClient.SqlCommand(SQL_Str & OrderSQL, SQL_Con)
        SQL_Reader = SQL_Cmd.ExecuteReader()
        DataCountN1 = 0
        Do While SQL_Reader.Read()
            ' Only entries 1 to DataCountMax1 are filled; any further rows are still read but
            ' dropped.
            If DataCountN1 < DataCountMax1 Then
                DataCountN1 = DataCountN1 + 1
                d1_rank_1(DataCountN1) = SQL_Reader.GetSqlInt32(0).Value
                d1_rank_2(DataCountN1) = SQL_Reader.GetSqlInt32(1).Value
                d1_rank_3(DataCountN1) = SQL_Reader.GetSqlInt32(2).Value
                d1_m01_code(DataCountN1) = SQL_Reader.GetSqlInt16(3).Value
                d1_m02_code(DataCountN1) = SQL_Reader.GetSqlInt16(4).Value
                d1_m22_number(DataCountN1) = SQL_Reader.GetSqlInt16(5).Value
                d1_m22_sex(DataCountN1) = SQL_Reader.GetSqlInt16(6).Value
                d1_m22_code(DataCountN1) = SQL_Reader.GetSqlString(7).Value
                d1_m22_name(DataCountN1) = SQL_Reader.GetSqlString(8).Value
                ' Columns 9 and 10 are the rank1 and rank2 values in either branch, so d1_lend and
                ' d1_page do not depend on the checkbox.
                d1_lend(DataCountN1) = SQL_Reader.GetSqlInt64(9).Value
                d1_page(DataCountN1) = SQL_Reader.GetSqlInt64(10).Value
            End If
        Loop
        SQL_Reader.Close()
        SQL_Cmd.Dispose()

        ' The executed query, including its ORDER BY, is kept; DataDispD1 is reset to 0 so the
        ' list redraws from its start.
        PrintSQL_1 = SQL_Str & OrderSQL
        DataDispD1 = 0
        DispDataList1()
    End Sub
End Class

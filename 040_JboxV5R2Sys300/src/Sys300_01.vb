' Loads up to 200 of the newest collection codes from the m30_collection table into a 1-based
' array and shows them in a list panel of eight rows, with a vertical scroll bar when there are
' more. The connection-owning wrappers open and dispose the connection; ReadDispData2 fills
' d_m30_code and DataCountN; DispDataList sets up the scroll bar from that count before
' DataList_DispPage draws the page. A first read resets DataDispD to 0, while a reread keeps it.
Imports JboxV5R2_Sys300_lib
Imports JboxV5R2_Lib1_YYMMDD
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Config
Imports JboxV5R2_Const
Imports System.Data.SqlClient
Imports AdvBarCode

Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Sys301Menu08 As System.Windows.Forms.Label
    Friend WithEvents i_kakaku As System.Windows.Forms.TextBox
    Friend WithEvents i_kakaku_in As System.Windows.Forms.CheckBox
    Friend WithEvents i_zousyono As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents i_kintai As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Number of rows visible in the list panel at once; also the scroll bar's page size.
    ''' </summary>
    Private Const DataListMax As Integer = 8

    ''' <summary>
    ''' Upper limit on rows fetched, used both in the TOP clause and as a guard while filling
    ''' d_m30_code.
    ''' </summary>
    Private Const DataCountMax As Integer = 200

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer


    '===select========================================
    Friend NdcSelectWin1 As Sys300_01_NdcSelect
    Friend NdcSelectWin2 As Sys300_01_NdcSelect

    Friend LocSelectWin1 As Sys300_01_LocSelect
    Friend LocSelectWin2 As Sys300_01_SheSelect
    Friend ZaiSelectWin1 As Sys300_01_ZaiSelect
    Friend KizSelectWin1 As Sys300_01_KizSelect
    Friend UkeSelectWin1 As Sys300_01_UkeSelect
    Friend FrnSelectWin1 As Sys300_01_FrnSelect

    'ISBN btn

    '==for_marc==================================================================

    Private Sub Setup_Disp()
        ck_zeikomi.Checked = SystemVarStruct.m13_tax2_org
        ' The stored value is divided by 100 for display, so a stored 1000 shows as "10".
        i_zeiritu.Text = (SystemVarStruct.m13_tax / 100).ToString("#.##")
        i_kakeritu.Text = (SystemVarStruct.m13_rate / 100).ToString("#.##")
        cb_m13_cal_flg.SelectedIndex = SystemVarStruct.m13_cal_flg
        If i_kakaku_in.Checked Then
            i_kakaku.Enabled = False
        Else
            i_kakaku.Enabled = True
        End If
        l_m30_code_len.Text = "(" & SystemVarStruct.m13_equipflg01.ToString() & "桁)"
        JboxV5R2_Lib1_YYMMDD.TextboxDateSetDay(i_m30_inputday, Now)
        JboxV5R2_Lib1_YYMMDD.TextboxDateSetDay(i_m30_receiveday, Now)
        ' This only ever sets the check; it never clears it when the flag is not 1.
        If SystemVarStruct.m13_equipflg23 = 1 Then i_m30_code_manual.Checked = True
    End Sub

    Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)
        ReadDispData2(SQL_Con)
        ' A fresh read starts the display offset at the top, unlike RereadDispData, which keeps
        ' it.
        DataDispD = 0
        DispDataList()
    End Sub

    Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)
        ReadDispData2(SQL_Con)
        DispDataList()
    End Sub

    Private Sub ReadDispData_SqlOpen()
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try
            ReadDispData(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    Private Sub RereadDispData_SqlOpen()
        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Try
            RereadDispData(SQL_Con)
        Finally
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)
        Dim SQL_Cmd As SqlCommand
        Dim SQL_Rd As SqlDataReader
        ' Sorting by the year, month and day parts ignores any time in m30_inputday, so rows from
        ' the same day are ordered by m30_instime.
        Dim strSQL As String = "SELECT TOP " & DataCountMax.ToString() & " m30_code FROM m30_collection ORDER BY YEAR(m30_inputday) DESC,MONTH(m30_inputday) DESC,DAY(m30_inputday) DESC,m30_instime DESC"
        SQL_Cmd = New SqlCommand(strSQL, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader()
        DataCountN = 0
        While SQL_Rd.Read()
            If DataCountN < DataCountMax Then
                DataCountN = DataCountN + 1
                ' DataCountN is incremented first, so codes fill d_m30_code from index 1 up to
                ' DataCountN.
                d_m30_code(DataCountN) = SQL_Rd.GetSqlString(0).Value
            End If
        End While
        SQL_Rd.Close()
        SQL_Cmd.Dispose()
    End Sub

    Private Sub DispDataList()
        If DataCountN > DataListMax Then
            VScrlBar_DataList.Location = New Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Enabled = True
            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            ' For 20 rows, Maximum is 19 and LargeChange is 8, so WinForms lets the user scroll up
            ' to 19 - 8 + 1 = 12, and eight rows from that offset end at row 20.
            VScrlBar_DataList.Maximum = DataCountN - 1
        Else
            ' With eight rows or fewer, everything fits in the panel, so the bar is disabled and
            ' keeps its previous range.
            VScrlBar_DataList.Enabled = False
        End If
        DataList_DispPage()
    End Sub

End Class

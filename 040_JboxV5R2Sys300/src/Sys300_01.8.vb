' Fills the input area from system settings and keeps a list of the most recently entered
' collection codes for display. Setup_Disp copies tax, rate, calculation mode, code length and
' today's dates into the controls. The Read and Reread routines load codes into d_m30_code through
' ReadDispData2, then DispDataList sizes the scroll bar and draws a page. Read also resets the
' page offset DataDispD, while Reread keeps it. The _SqlOpen variants open their own connection
' and always close it.
Imports JboxV5R2_Lib.CommonX
Imports JboxV5R2_Lib.Database.SysDatabase
Imports JboxV5R2_Lib.Menu.MainMenu
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports JboxV5R2_Lib.Db

Partial Public Class Sys300_01
	Inherits System.Windows.Forms.UserControl


#Region " DATA LIST"

#Region " FUNCTIONs"

#Region " VARs & CONSTs"


    'Data List キャプションの格納用


    'データ読込用


    'データ表示用


    'データ保管用

#End Region

#Region " Function Setup_Disp"

    Private Sub Setup_Disp()

        '入力状況（設定の反映）

        ck_zeikomi.Checked = SystemVarStruct.m13_tax2_org

        ' Stored values are hundredfold: 1000 shows as "10" and 850 as "8.5"; a zero setting shows
        ' an empty box, because "#.##" drops a lone zero.
        i_zeiritu.Text = (SystemVarStruct.m13_tax / 100).ToString("#.##")
        i_kakeritu.Text = (SystemVarStruct.m13_rate / 100).ToString("#.##")
        ' The stored flag is used directly as the list index, so it must lie within the combo
        ' box's item range.
        cb_m13_cal_flg.SelectedIndex = SystemVarStruct.m13_cal_flg
        ' The price box is editable only while the price-input option is off.
        If i_kakaku_in.Checked Then
            i_kakaku.Enabled = False
        Else
            i_kakaku.Enabled = True

        End If
		l_m30_code_len.Text = "(" & SystemVarStruct.m13_equipflg01.ToString & "桁)"
		i_m30_inputday.Text = Now.ToString("yyyy/MM/dd")
		i_m30_receiveday.Text = Now.ToString("yyyy/MM/dd")
		' Any value other than 1 leaves the manual box as the designer set it.
		If SystemVarStruct.m13_equipflg23 = 1 Then
			'印字情報 「ラベル印字後にコードを空白にする」がチェックされている場合
			i_m30_code_manual.Checked = True
		End If


	End Sub

#End Region


#Region " Function ReadDispData"

    Private Overloads Sub ReadDispData(ByRef SQL_Con As SqlClient.SqlConnection)

        '--- データリストの読み込み ---
        ReadDispData2(SQL_Con)
        ' Sends the list back to its first page after a fresh load; RereadDispData skips this so
        ' the current position is kept.
        DataDispD = 0

        '--- DATA LIST ---
        Call DispDataList()

    End Sub

    Private Overloads Sub ReadDispData_SqlOpen()

        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        SQL_Con.Open()

        ' The connection is closed in Finally even when the read throws.
        Call ReadDispData(SQL_Con)

        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        SQL_Con = Nothing
        End Try


    End Sub


#End Region

#Region " Function RereadDispData"


    Private Overloads Sub RereadDispData(ByRef SQL_Con As SqlClient.SqlConnection)

        '--- データリストの読み込み ---
        ReadDispData2(SQL_Con)

        '--- DATA LIST ---
        Call DispDataList()

    End Sub

    Private Overloads Sub RereadDispData_SqlOpen()

        Dim SQL_Con As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        SQL_Con.Open()

        Call RereadDispData(SQL_Con)

        Finally
        SQL_Con.Close()
        SQL_Con.Dispose()
        SQL_Con = Nothing
        End Try


    End Sub


#End Region

#Region " Function ReadDispData2"

    'データリストの読み込み
    Private Overloads Sub ReadDispData2(ByRef SQL_Con As SqlClient.SqlConnection)

        Dim SQL_strSQL As String
        Dim SQL_Cmd As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader

        '--- DBオープン ---
        SQL_strSQL = "SELECT TOP " & DataCountMax.ToString & _
            " m30_code" & _
            " FROM m30_collection" & _
            " ORDER BY YEAR(m30_inputday) DESC,MONTH(m30_inputday) DESC,DAY(m30_inputday) DESC,m30_instime DESC"
        ' Newest first, by input date and then insert time, so d_m30_code(1) is the latest code.
        SQL_Cmd = New SqlClient.SqlCommand(SQL_strSQL, SQL_Con)
        SQL_Rd = SQL_Cmd.ExecuteReader()
        Try


        DataCountN = 0

        Dim SQL_m30_code As SqlString


        '読み込みデータ
        While SQL_Rd.Read()

            '最大件数まで保管する
            If DataCountN < DataCountMax Then
                ' Counting before storing fills the array from index 1, so index 0 is unused and
                ' the array needs DataCountMax + 1 slots.
                DataCountN += 1
                d_m30_code(DataCountN) = SQL_Rd.GetSqlString(0).Value
            End If

        End While

        Finally
        '--- DBクローズ ---
        SQL_Rd.Close()

        SQL_Cmd.Dispose()
        SQL_Cmd = Nothing
        End Try

    End Sub

#End Region

#Region " Function DispDataList"

    Private Sub DispDataList()

        'データ数が一度に表示できる数を超えていたらスクロールバーを表示する


        If DataCountN > DataListMax Then
            ' Places the bar against the panel's right edge, top-aligned.
            VScrlBar_DataList.Location = New System.Drawing.Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
            VScrlBar_DataList.Enabled = True

            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            ' With 25 rows and DataListMax 10, the highest reachable value is 24 - 10 + 1 = 15, so
            ' the last page shows rows 16 to 25.
            VScrlBar_DataList.Maximum = DataCountN - 1

        Else
            VScrlBar_DataList.Enabled = False

        End If

        Call DataList_DispPage()

    End Sub

#End Region
#End Region

#Region " PROCEDUREs"
#End Region

#End Region

End Class

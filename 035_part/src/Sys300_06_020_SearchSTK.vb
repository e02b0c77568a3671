' Fills a paged, eight-row list of collection records on the Sys300_06 user control. A read first
' sets the record count DataCountN. DispDataList then updates the count label and the vertical
' scroll bar and calls DataList_DispPage. That method opens one connection and, for each row slot,
' clears the slot and loads the record whose code is in d_m30_code(DataDispD + slot), together
' with its book title, ISBNs, location and shelf names. DataDispD is the shared offset of the
' first shown record: ReadDispData resets it to zero, while RereadDispData keeps it.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports Microsoft.VisualBasic.FileIO
Imports SoltatroV5R2_Const.SoltatroConst
Imports SoltatroV5R2_Lib.SoltatroUtility
Imports SoltatroV5R2_Config

Partial Public Class Sys300_06
	Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

#Region "インスタンスメンバー"

    'データリスト１頁の最大数
    Const DataListMax As Integer = 8
    ''' <summary>
    ''' Row limit written into the TOP clause of the per-row query in DataList_DispPage.
    ''' </summary>
    Const DataCountMax As Integer = 200000


#End Region

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

	Private Const srX_max As Integer = 9

	''' <summary>
	''' Used for a fresh read: the offset is cleared after the count is read, so the list always
	''' opens at the first record.
	''' </summary>
	Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)

		ReadDispData2(SQL_Con)

		DataDispD = 0
		DispDataList()

	End Sub

	''' <summary>
	''' DataDispD is kept so the list stays on the same page after a reload. If the count shrank,
	''' slots past the end come out blank. If every record fits on one page, the list starts at
	''' the first record again.
	''' </summary>
	Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)

		ReadDispData2(SQL_Con)

		If DataCountN <= DataListMax Then
			DataDispD = 0
		End If

		DispDataList()

	End Sub
	''' <summary>
	''' Opens a connection only for the count read and closes it afterwards; DataList_DispPage opens
	''' its own second connection to load the rows.
	''' </summary>
	Private Sub ReadDispData_SqlOpen()


		Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

		SQL_Con.Open()

		ReadDispData(SQL_Con)


		SQL_Con.Close()
		SQL_Con.Dispose()

	End Sub

	Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)


		' DataDispD, DispDataList and DataList_DispPage treat DataCountN as the number of usable
		' entries in d_m30_code, counted from index 1.
		DataCountN = 0

		Dim SQL_Com As SqlCommand
		Dim SQL_Result As SqlDataReader
		Dim SQL_Select As String

    End Sub

	Private Sub DispDataList()

		l_select_n.Text = "選択数 " & DataCountN.ToString & " 件"

		' The scroll range is 0 to DataCountN - 1 with LargeChange 8, so WinForms lets the user
		' reach values up to DataCountN - 8. For example, 20 records give values 0 to 12.
		If DataCountN > DataListMax Then
			VScrlBar_DataList.Location = New System.Drawing.Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
			VScrlBar_DataList.Enabled = True

			VScrlBar_DataList.SmallChange = 1
			VScrlBar_DataList.LargeChange = DataListMax

			VScrlBar_DataList.Minimum = 0
			VScrlBar_DataList.Maximum = DataCountN - 1
		Else
			' With eight or fewer records every row fits, so the bar is disabled and the list starts
			' at the first record again.
			VScrlBar_DataList.Enabled = False
			VScrlBar_DataList.Value = 0
			DataDispD = 0

		End If

		DataList_DispPage()

	End Sub

	Private Sub DataList_DispPage()

		Dim SQL_Com As SqlCommand
		Dim SQL_Result As SqlDataReader
		Dim SQL_Con As SqlConnection
		Dim SQL_Select As String

		Dim k As Integer
		Dim k1 As Integer

		SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
		SQL_Con.Open()

		' Slot k shows record k1 = DataDispD + k. With DataDispD = 16, slot 3 shows entry 19, but
		' only if DataCountN is at least 19.
		For k = 1 To DataListMax

			' Clearing first means that a slot with no matching row, or past the end, shows
			' nothing left over from the previous page.
			DataList_Clear1(k)

			k1 = DataDispD + k

			If k1 <= DataCountN Then

				SQL_Select = _
				"SELECT TOP " & DataCountMax.ToString & " " _
				 & "m30_code,m30_j23_code,m30_inputday,m30_receiveday,m30_stopflg" & _
				   ",ISNULL(j23_rname,''),ISNULL(j23_isbn10,''),ISNULL(j23_isbn13,''),ISNULL(m05_name,''),ISNULL(m31_name,'')" & _
				   ",m30_valid" & _
				   " FROM m30_collection " & _
				   " LEFT JOIN j23_book1     ON m30_j23_code = j23_code" & _
				   " LEFT JOIN m05_location  ON m30_m05_code = m05_code" & _
				   " LEFT JOIN m31_bookshelf ON m30_m05_code = m31_m05_code AND m30_m31_code = m31_code " & _
				   " WHERE m30_code = @m30_code"


				SQL_Com = New SqlCommand(SQL_Select, SQL_Con)
				' A Nothing entry in d_m30_code is passed as an empty string rather than as a null
				' parameter.
				SQL_Com.Parameters.AddWithValue("@m30_code", If(d_m30_code(k1), ""))

				Dim i1 As System.Data.SqlTypes.SqlInt16
				SQL_Result = SQL_Com.ExecuteReader

				If SQL_Result.Read() Then

					lst_i_can(k).Text = "除外"

					' The zero-padded yyyy/MM/dd text sorts in date order, so this string
					' comparison acts as a date check. Dates at or before the cutoff leave the
					' cell blank; later ones show only month and day.
					If SQL_Result.GetSqlDateTime(3).Value.ToString("yyyy/MM/dd") > "1799/01/01" Then
						lst_u_date(k).Text = SQL_Result.GetSqlDateTime(3).Value.ToString("MM/dd")
					Else
						lst_u_date(k).Text = ""
					End If

					i1 = SQL_Result.GetSqlInt16(4)
					' A stop flag of 0 shows full-width spaces; any other value shows the
					' restriction mark.
					If i1.Value = 0 Then
						lst_kintai(k).Text = "　　"
					Else
						lst_kintai(k).Text = "禁帯"
					End If

					lst_m30_code(k).Text = SQL_Result.GetSqlString(0).Value

					i1 = SQL_Result.GetSqlInt16(10)
					' The code cell's colour follows the valid column and is copied from the two
					' sample controls.
					If i1.Value = 0 Then
						lst_m30_code(k).BackColor = t_m30_code_valid0.BackColor
					Else
						lst_m30_code(k).BackColor = t_m30_code_valid1.BackColor
					End If

					lst_isbn10(k).Text = SQL_Result.GetSqlString(6).Value
					lst_isbn13(k).Text = SQL_Result.GetSqlString(7).Value
					lst_rname(k).Text = SQL_Result.GetSqlString(5).Value

					' Long titles get smaller fonts: 30 or more characters give 7 pt, 24 to 29
					' give 7.75 pt, and shorter titles reuse the ISBN-13 cell's font.
					If lst_rname(k).Text.Length >= 15 * 2 Then
						lst_rname(k).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
					ElseIf lst_rname(k).Text.Length >= 12 * 2 Then
						lst_rname(k).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
					Else
						lst_rname(k).Font = lst_isbn13(k).Font
					End If


					' The location and shelf names are joined with a colon when either one is
					' non-empty. A location with no shelf name still shows a trailing colon.
					If SQL_Result.GetSqlString(8).Value.Length > 0 Or SQL_Result.GetSqlString(9).Value.Length > 0 Then
						lst_location(k).Text = SQL_Result.GetSqlString(8).Value & ":" & SQL_Result.GetSqlString(9).Value
					Else
						lst_location(k).Text = ""
					End If

					' Same shrinking as the title, with thresholds of 20 and 14 characters.
					If lst_location(k).Text.Length >= 10 * 2 Then
						lst_location(k).Font = New System.Drawing.Font("MS UI Gothic", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
					ElseIf lst_location(k).Text.Length >= 7 * 2 Then
						lst_location(k).Font = New System.Drawing.Font("MS UI Gothic", 7.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
					Else
						lst_location(k).Font = lst_isbn13(k).Font
					End If

					' Only filled rows get the hand cursor and tooltips; DataList_Clear1 resets
					' both for empty slots.
					lst_i_can(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_u_date(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_kintai(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_m30_code(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_isbn10(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_isbn13(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_rname(k).Cursor = System.Windows.Forms.Cursors.Hand
					lst_location(k).Cursor = System.Windows.Forms.Cursors.Hand

					TipWin.SetToolTip(lst_i_can(k), lst_i_can(k).Text)
					TipWin.SetToolTip(lst_u_date(k), lst_u_date(k).Text)
					TipWin.SetToolTip(lst_kintai(k), lst_kintai(k).Text)
					TipWin.SetToolTip(lst_m30_code(k), lst_m30_code(k).Text)
					TipWin.SetToolTip(lst_isbn10(k), lst_isbn10(k).Text)
					TipWin.SetToolTip(lst_isbn13(k), lst_isbn13(k).Text)
					TipWin.SetToolTip(lst_rname(k), lst_rname(k).Text)
					TipWin.SetToolTip(lst_location(k), lst_location(k).Text)

				End If

				SQL_Result.Close()
				SQL_Com.Dispose()


			Else
				' Slots past the end are blank, but their code cell takes the valid-0 sample
				' colour instead of BackColor_Normal.
				lst_m30_code(k).BackColor = t_m30_code_valid0.BackColor


			End If

		Next

		SQL_Con.Close()
		SQL_Con.Dispose()

	End Sub

	''' <summary>
	''' Resets all eight cells of slot i to empty text, the default cursor, BackColor_Normal and an
	''' empty tooltip.
	''' </summary>
	Private Sub DataList_Clear1(ByVal i As Integer)

		lst_i_can(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_i_can(i).Text = ""
		lst_i_can(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_i_can(i), lst_i_can(i).Text)

		lst_u_date(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_u_date(i).Text = ""
		lst_u_date(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_u_date(i), lst_u_date(i).Text)

		lst_kintai(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_kintai(i).Text = ""
		lst_kintai(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_kintai(i), lst_kintai(i).Text)

		lst_m30_code(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_m30_code(i).Text = ""
		lst_m30_code(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_m30_code(i), lst_m30_code(i).Text)

		lst_isbn10(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_isbn10(i).Text = ""
		lst_isbn10(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_isbn10(i), lst_isbn10(i).Text)

		lst_isbn13(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_isbn13(i).Text = ""
		lst_isbn13(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_isbn13(i), lst_isbn13(i).Text)

		lst_rname(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_rname(i).Text = ""
		lst_rname(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_rname(i), lst_rname(i).Text)

		lst_location(i).Cursor = System.Windows.Forms.Cursors.Default
		lst_location(i).Text = ""
		lst_location(i).BackColor = BackColor_Normal
		TipWin.SetToolTip(lst_location(i), lst_location(i).Text)


	End Sub


End Class

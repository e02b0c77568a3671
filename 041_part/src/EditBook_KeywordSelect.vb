' A keyword picker dialog. On construction it takes two caller-owned text boxes, builds a grid of
' twelve label pairs, and loads the distinct keyword name and reading pairs that match those
' boxes. The search button reruns the query with the search box text against all four columns.
' Results are cached in 1-based arrays capped at DataCountMax, and scrolling only moves the first
' shown index and repaints. Clicking a filled row writes its pair back into the caller's boxes and
' closes the form.
Imports System.Data.SqlClient
Imports System.Drawing.Graphics
Imports JboxV5R2_Lib.ComFunc
Imports JboxV5R2_Config.JboxV5R2_ConfigIO
Imports JboxV5R2_Sys300_Work.Sys300_work.Sys300_work

Public Class EditBook_KeywordSelect

#Region "変数定義"
	Const DataListMax = 12	'１画面に表示する最大データ数
	''' <summary>
	''' Indexed 1 to DataListMax to match the 1-based row loops, so slot 0 stays unused.
	''' </summary>
	Friend lst_Name(DataListMax) As System.Windows.Forms.Label
	Friend lst_Namey(DataListMax) As System.Windows.Forms.Label
	Dim BackColor_Normal As System.Drawing.Color = System.Drawing.Color.White
	Dim BackColor_Disable As System.Drawing.Color = System.Drawing.SystemColors.InactiveBorder

	Const DataCountMax As Integer = 8000
	Dim DataCountN As Integer = 0	'検索結果データ数
	''' <summary>
	''' Zero-based offset: row iii shows cached item DataDispD + iii.
	''' </summary>
	Dim DataDispD As Integer = 0	'現在データ先頭表示位置

	''' <summary>
	''' Filled from index 1 up to DataCountN. Entries past DataCountN may keep values from an
	''' earlier search, but DataList_DispPage never shows them.
	''' </summary>
	Dim d_name(DataCountMax) As String
	Dim d_namey(DataCountMax) As String

	''' <summary>
	''' Set while a Scroll event is handled, so a nested Scroll event is ignored.
	''' </summary>
	Dim VScrlBar_DataListtActive As Boolean = False
	Dim InitFin As Boolean = False

	Dim wrk_m25_name As System.Windows.Forms.TextBox
	Dim wrk_m25_namey As System.Windows.Forms.TextBox
#End Region

#Region "データリスト"

	''' <summary>
	''' Leaves the scroll bar value as it is and only resets the offset.
	''' </summary>
	Private Sub ReadDispDataInit(ByRef SQL_Con As SqlConnection)
		ReadDispData3(SQL_Con, wrk_m25_name.Text, wrk_m25_namey.Text)

		DataDispD = 0
		DispDataList()
	End Sub

	''' <summary>
	''' Resets both the offset and the scroll bar, so a new search starts at the top.
	''' </summary>
	Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)
		ReadDispData2(SQL_Con)

		DataDispD = 0
		VScrlBar_DataList.Value = 0
		DispDataList()
	End Sub
	''' <summary>
	''' Keeps DataDispD, so the current page stays in place after reloading.
	''' </summary>
	Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)
		ReadDispData2(SQL_Con)

		DispDataList()
	End Sub

	''' <summary>
	''' An empty search box gives LIKE '%%', which matches every non-null value, so all rows come
	''' back.
	''' </summary>
	Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)
		Dim SQL_CS As String
		Dim SQL_Com As SqlCommand
		Dim SQL_DR As SqlDataReader

		SQL_CS = "SELECT DISTINCT m20_name,m20_namey FROM m20_keyword WHERE " & _
			"(m20_name LIKE '%' + @Keyword + '%') OR " & _
			"(m20_namey LIKE '%' + @Keyword + '%')" & _
			" OR (m20_namekey LIKE '%' + @Keyword + '%') OR " & _
			"(m20_nameykey LIKE '%' + @Keyword + '%')" & _
			" ORDER BY m20_namey"

		SQL_Com = New SqlCommand(SQL_CS, SQL_Con)
		SQL_Com.Parameters.AddWithValue("@Keyword", i_SearchKeyword.Text)
		SQL_DR = SQL_Com.ExecuteReader

		DataCountN = 0
		Do While SQL_DR.Read
			' Rows past DataCountMax are still read but dropped, so the reader is drained before
			' Close.
			If DataCountN < DataCountMax Then
				DataCountN += 1
				d_name(DataCountN) = SQL_DR.GetSqlString(0).Value
				d_namey(DataCountN) = SQL_DR.GetSqlString(1).Value
			End If
		Loop

		SQL_DR.Close()
		SQL_Com.Dispose()
	End Sub

	''' <summary>
	''' The name value is tested against m20_name and m20_namekey, and the reading value against the
	''' two reading columns. Because the tests are ORed, an empty value in either box matches every
	''' non-null row.
	''' </summary>
	Private Sub ReadDispData3(ByRef SQL_Con As SqlConnection, ByVal KeywordKey As String, ByVal KeywordyKey As String)
		Dim SQL_CS As String
		Dim SQL_Com As SqlCommand
		Dim SQL_DR As SqlDataReader

		SQL_CS = "SELECT DISTINCT m20_name,m20_namey FROM m20_keyword WHERE " & _
			"(m20_name LIKE '%' + @KeywordKey + '%') OR " & _
			"(m20_namey LIKE '%' + @KeywordyKey + '%')" & _
			" OR (m20_namekey LIKE '%' + @KeywordKey + '%') OR " & _
			"(m20_nameykey LIKE '%' + @KeywordyKey + '%')" & _
			" ORDER BY m20_namey"

		SQL_Com = New SqlCommand(SQL_CS, SQL_Con)
		' Nothing becomes "", so the parameter always has a value.
		SQL_Com.Parameters.AddWithValue("@KeywordKey", If(KeywordKey, ""))
		SQL_Com.Parameters.AddWithValue("@KeywordyKey", If(KeywordyKey, ""))
		SQL_DR = SQL_Com.ExecuteReader

		DataCountN = 0
		Do While SQL_DR.Read
			If DataCountN < DataCountMax Then
				DataCountN += 1
				d_name(DataCountN) = SQL_DR.GetSqlString(0).Value
				d_namey(DataCountN) = SQL_DR.GetSqlString(1).Value
			End If
		Loop

		SQL_DR.Close()
		SQL_Com.Dispose()
	End Sub


	''' <summary>
	''' With LargeChange 12 and Maximum DataCountN-1, the highest value a user can reach is
	''' DataCountN-12, so the last page is full. For example, 30 rows give Maximum 29, a top value
	''' of 18 and rows 19 to 30.
	''' </summary>
	Private Sub DispDataList()

		If DataCountN > DataListMax Then
			VScrlBar_DataList.Location = New Point(Pnl_DataList.Location.X + Pnl_DataList.Width, Pnl_DataList.Location.Y)
			VScrlBar_DataList.Visible = True
			VScrlBar_DataList.SmallChange = 1
			VScrlBar_DataList.LargeChange = DataListMax
			VScrlBar_DataList.Minimum = 0
			VScrlBar_DataList.Maximum = (DataCountN - 1)
		Else
			VScrlBar_DataList.Visible = False
		End If

		DataList_DispPage()
	End Sub

	Private Sub DataList_DispPage()
		Dim iii As Integer
		Dim wk_ix As Integer

		For iii = 1 To DataListMax
			wk_ix = DataDispD + iii

			If wk_ix <= DataCountN Then
				lst_Name(iii).Text = d_name(wk_ix)
				' The Tag carries the array index that Sel_Click reads.
				lst_Name(iii).Tag = wk_ix
				lst_Name(iii).TextAlign = ContentAlignment.MiddleLeft

				lst_Namey(iii).Text = d_namey(wk_ix)
				lst_Namey(iii).Tag = wk_ix
				lst_Namey(iii).TextAlign = ContentAlignment.MiddleLeft
			Else
				DataList_Clear1(iii)
			End If
		Next
	End Sub

	''' <summary>
	''' Tag -1 marks an empty row, so clicking it does nothing.
	''' </summary>
	Private Sub DataList_Clear1(ByVal i As Integer)
		lst_Name(i).Text = ""
		lst_Name(i).BackColor = BackColor_Normal
		lst_Name(i).Tag = -1

		lst_Namey(i).Text = ""
		lst_Namey(i).BackColor = BackColor_Normal
		lst_Namey(i).Tag = -1
	End Sub


#End Region

#Region " MakeDispListarea 一覧の枠を作る"
	Private Sub MakeDispListarea()
		Dim iii As Integer = 1
		Dim Lx As Integer
		Dim Ly As Integer
		Dim w_box As System.Windows.Forms.Label

		Do While iii <= DataListMax
			'' 名称１
			Lx = 2
			' Rows are stacked 1 pixel apart from Y = 2. With a 16 pixel label, row 2 is at 19 and
			' row 12 at 189, so the panel height below is 207.
			Ly = 1 + ((l_name.Height + 1) * (iii - 1)) + 1

			w_box = New System.Windows.Forms.Label
			lst_Name(iii) = w_box
			w_box.Size = l_name.Size
			w_box.Location = New Point(Lx, Ly)
			w_box.BackColor = BackColor_Normal
			Pnl_DataList.Controls.Add(w_box)
			AddHandler w_box.Click, AddressOf Sel_Click

			'''' 名称２
			Lx = Lx + (1 + l_name.Width)

			w_box = New System.Windows.Forms.Label
			lst_Namey(iii) = w_box
			w_box.Size = l_namey.Size
			w_box.Location = New Point(Lx, Ly)
			w_box.BackColor = BackColor_Normal
			Pnl_DataList.Controls.Add(w_box)
			AddHandler w_box.Click, AddressOf Sel_Click
			Lx = Lx + (1 + l_namey.Width)


			iii = iii + 1
		Loop

		' The panel ends 2 pixels below the bottom and right edges of the last row.
		Pnl_DataList.Height = lst_Name(DataListMax).Location.Y + lst_Name(DataListMax).Height + 1 + 1
		Pnl_DataList.Width = lst_Namey(DataListMax).Location.X + lst_Namey(DataListMax).Width + 1 + 1

		' The header labels take the first row's positions and sizes so the columns line up.
		t_name.Location = lst_Name(1).Location
		t_name.Size = lst_Name(1).Size

		t_namey.Location = lst_Namey(1).Location
		t_namey.Size = lst_Namey(1).Size

		Pnl_DataTitle.Location = New Point(Pnl_DataList.Location.X, _
		   Pnl_DataList.Location.Y - t_name.Height - 2)
		Pnl_DataTitle.Height = t_name.Height + 2
		Pnl_DataTitle.Width = Pnl_DataList.Width

		VScrlBar_DataList.Height = Pnl_DataList.Height

	End Sub
#End Region

#Region "VScrlBar_DataList Scroll"
	''' <summary>
	''' Only EndScroll repaints. The other cases are empty, so the page changes once when scrolling
	''' finishes.
	''' </summary>
	Private Sub VScrlBar_DataList_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList.Scroll
		If VScrlBar_DataListtActive = False Then
			VScrlBar_DataListtActive = True
			Select Case e.Type
			Case ScrollEventType.LargeDecrement
			Case ScrollEventType.LargeIncrement
			Case ScrollEventType.SmallDecrement
			Case ScrollEventType.SmallIncrement
			Case ScrollEventType.ThumbPosition
			Case ScrollEventType.EndScroll
				DataDispD = VScrlBar_DataList.Value
				DataList_DispPage()
			End Select
			VScrlBar_DataListtActive = False
		End If

	End Sub

#End Region

#Region "初期化"
	''' <summary>
	''' The grid is built before loading, because DispDataList writes into the label arrays.
	''' </summary>
	Private Sub init2()
		Dim SQL_Con As New SqlConnection(DB_Sql_Cons)

		SQL_Con.Open()
		MakeDispListarea()

		ReadDispDataInit(SQL_Con)

		SQL_Con.Close()
		SQL_Con.Dispose()

		InitFin = True
	End Sub
#End Region

#Region " Windows フォーム デザイナでは、コンストラクタを変更しないでください。 "

	''' <summary>
	''' Runs init2 inside the constructor, so the query is done before the form is shown. The stored
	''' box references are written later by Sel_Click.
	''' </summary>
	Public Sub New(ByRef w_m25_name As System.Windows.Forms.TextBox, _
				   ByRef w_m25_namey As System.Windows.Forms.TextBox)
		MyBase.New()

		'Windows フォーム デザイナ サポートに必要です。
		InitializeComponent()
		wrk_m25_name = w_m25_name
		wrk_m25_namey = w_m25_namey

		init2()
	End Sub

	''' <summary>
	''' Skips init2, so this instance has no grid and no data.
	''' </summary>
	Public Sub New(ByVal dummy As Boolean)	   'デザイン用認識関数
		MyBase.New()

		'Windows フォーム デザイナ サポートに必要です。
		InitializeComponent()

	End Sub

#End Region


	Private Sub Sel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim w_idx As Integer
		Dim wlabel As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)

		w_idx = wlabel.Tag
		' Cleared rows hold -1, and index 0 is never filled, so only real results are accepted.
		If w_idx > 0 Then
			wrk_m25_name.Text = d_name(w_idx)
			wrk_m25_namey.Text = d_namey(w_idx)
			Me.Close()
		End If
	End Sub

	Private Sub bt_SearchWriter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SearchKeyword.Click
		Dim SQL_Con As New SqlConnection(DB_Sql_Cons)

		SQL_Con.Open()
		ReadDispData(SQL_Con)
		SQL_Con.Close()
		SQL_Con.Dispose()
	End Sub


	''' <summary>
	''' Closes without touching the caller's text boxes.
	''' </summary>
	Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
		Me.Close()
	End Sub
End Class

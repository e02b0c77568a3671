' Edits, for one m14_code, a grid of lending limits per media category that is read from and
' written back to the m17_speciallend table. The parameterized constructor copies the m11 and m15
' code and name lists into 1-based arrays and allocates count arrays for each tab. Init2 then
' creates one tab per m11 code, sizes the layout, loads the counts and builds the first tab's
' grid; the other grids are built only when their tab is first selected. lc_count keeps the loaded
' values, ic_count the parsed current edits, and lb_count the TextBoxes showing them. Every edit
' or flag change re-runs CheckModLc over all built tabs, which recolours changed cells, marks
' captions with "*" and enables the update button.
Imports System.DBNull
Imports System.Text
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Base
Imports JboxV5R2_Limit
Imports JboxV5R2_File
Imports JboxV5R2_String
Imports JboxV5R2_Color

Public Class Sys500_03_User

	''' <summary>
	''' Outer page that owns this control; CheckModLc appends "*" to its caption while any flag or
	''' built tab differs from the loaded state.
	''' </summary>
	Private MeTbPg As TabPage

	''' <summary>
	''' Slot in ParentForm.TabPageNM where CheckMod stores this page's modified result.
	''' </summary>
	Private Tpg As Integer
	Private ParentForm As Sys500_03

	''' <summary>
	''' Key for every SELECT, INSERT and UPDATE here; stays -1 only when the designer constructor is
	''' used.
	''' </summary>
	Private m14_code As Integer = -1
	''' <summary>
	''' Flag values as loaded. Zero selects the ...0 radio button and any other value the ...1
	''' button, and CheckModLc compares them with the buttons to detect a change.
	''' </summary>
	Private m14_groupflg As Integer = -1
	Private m14_sumflg As Integer = -1

	''' <summary>
	''' 1-based copies of the m11 codes and names, one tab per entry; a negative code gets no tab.
	''' </summary>
	Private lc_m11_code() As Integer
	Private lc_m11_name() As String
	Private lc_m11_code_MAX As Integer

	''' <summary>
	''' 1-based copies of the m15 codes and names, one grid row per entry. Index 0 is never
	''' assigned, so it holds 0, and row 0 of the count arrays (the sum row) matches database rows
	''' with m15 code 0.
	''' </summary>
	Private lc_m15_code() As Integer
	Private lc_m15_name() As String
	Private lc_m15_code_MAX As Integer

	''' <summary>
	''' Indexed as [tab](row, column), with columns 1 to 12 in SELECT order: day, max, ext and res
	''' for normal, then for normalnew, then for temporary. lc_count is the loaded baseline, and
	''' ic_count holds the values that ModDb writes.
	''' </summary>
	Private lc_count()(,) As Integer
	Private ic_count()(,) As Integer

	''' <summary>
	''' Cell TextBoxes with the same indexing. In row 0 only the even columns 2 to 12 get a box, so
	''' the odd entries stay Nothing. lb_count_Bc holds each row's unmodified background colour.
	''' </summary>
	Private lb_count()(,) As TextBox
	Private lb_count_Bc()() As Color


	''' <summary>
	''' Tab pages by m11 index, where entry 1 is the designer's TabPage1. TabPageN_Def marks tabs
	''' whose grid exists, and only those tabs are checked by CheckModLc and have their values saved
	''' by ModDb.
	''' </summary>
	Friend TabPageN() As TabPage
	Private TabPageN_Def() As Boolean
	Private TabPageN_mod() As Boolean
	''' <summary>
	''' Alternating row colours taken from lbBk0 and lbBk1; row i uses BkClr(i Mod 2).
	''' </summary>
	Private BkClr(1) As Color
	''' <summary>
	''' TbCtrl_Lend_Disp builds grids only while this is True; Init2 sets it before creating any
	''' tab.
	''' </summary>
	Private DrawFlag As Boolean = False

	''' <summary>
	''' Creates empty pages only. Index 1 reuses TabPage1, and each other index gets a new page with
	''' TabPage1's geometry and colour, added to TbCtrl_Lend. Grids are added later by
	''' TabPageN_Make.
	''' </summary>
	Private Sub MakeCountTables()
		Dim i As Integer
		Dim TableNo As Integer

		For TableNo = 1 To lc_m11_code_MAX
			TabPageN_Def(TableNo) = False
			' A negative code leaves TabPageN(TableNo) as Nothing, so that table gets no tab.
			If lc_m11_code(TableNo) < 0 Then
				Continue For
			End If

			If TableNo = 1 Then
				TabPageN(TableNo) = TabPage1
			Else
				TabPageN(TableNo) = New TabPage()
			End If

			TabPageN(TableNo).Location = TabPage1.Location
			TabPageN(TableNo).Size = TabPage1.Size
			TabPageN(TableNo).BackColor = TabPage1.BackColor
			TabPageN(TableNo).Name = "TabPage" & TableNo.ToString
			TabPageN(TableNo).Text = lc_m11_name(TableNo)
			TabPageN(TableNo).Location = TabPage1.Location

			TabPageN(TableNo).AutoScroll = True

			If TableNo <> 1 Then
				TbCtrl_Lend.Controls.Add(TabPageN(TableNo))
			End If

			' The index stored here lets a selected page be mapped back to its slot in every
			' per-tab array.
			TabPageN(TableNo).Tag = TableNo

		Next

	End Sub

	''' <summary>
	''' Header label drawn in the title colours of LbNmTitle.
	''' </summary>
	Private Sub TabPageN_MakeLabel(ByVal TbPgW As TabPage, ByVal LbX As Integer, ByVal LbY As Integer, _
			ByVal LbS As Size, ByVal ttl As String)
		TabPageN_MakeLabel2(TbPgW, LbX, LbY, LbS, ttl, LbNmTitle.BackColor)
	End Sub
	Private Sub TabPageN_MakeLabel2(ByVal TbPgW As TabPage, ByVal LbX As Integer, ByVal LbY As Integer, _
			ByVal LbS As Size, ByVal ttl As String, ByVal Bc As Color)
		Dim LbW As System.Windows.Forms.Label
		LbW = New System.Windows.Forms.Label
		LbW.Size = LbS
		LbW.Location = New System.Drawing.Point(LbX, LbY)
		LbW.BackColor = Bc
		LbW.ForeColor = LbNmTitle.ForeColor
		LbW.TextAlign = ContentAlignment.MiddleCenter
		LbW.Text = ttl
		TbPgW.Controls.Add(LbW)
	End Sub
	''' <summary>
	''' Creates one editable count cell. The tag has the form "tab,row,column", for example "2,3,7".
	''' Text is assigned before the handlers are attached, so filling in the initial value does not
	''' run CheckMod.
	''' </summary>
	Private Function TabPageN_MakeLabel3(ByVal TbPgW As TabPage, ByVal Tg As String, ByVal LbX As Integer, ByVal LbY As Integer, _
			ByVal LbS As Size, ByVal ttl As String, ByVal Bc As Color) As System.Windows.Forms.TextBox
		Dim LbW As System.Windows.Forms.TextBox
		LbW = New System.Windows.Forms.TextBox
		LbW.Tag = Tg

		LbW.Size = LbS
		LbW.Location = New System.Drawing.Point(LbX, LbY)
		LbW.BackColor = Bc
		LbW.ForeColor = LbNmTitle.ForeColor
		LbW.RightToLeft = RightToLeft.Yes
		LbW.Text = ttl
		TbPgW.Controls.Add(LbW)

		AddHandler LbW.TextChanged, AddressOf Tb_TextChanged
		AddHandler LbW.DoubleClick, AddressOf Tb_DoubleClick
		AddHandler LbW.KeyDown, AddressOf Tb_KeyDown

		Return (LbW)
	End Function

	Private Sub Tb_KeyDown(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyEventArgs)
		Dim me_tb As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)

		Dim Pg As Integer

		Pg = CInt(me_tb.Tag)

	End Sub

	Private Sub Tb_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
	End Sub

	''' <summary>
	''' Adds a disabled copy of ScrBr at the same place and size; TabPageN_MakeData1_0 calls it only
	''' when the grid ends above the bottom of the page.
	''' </summary>
	Private Sub VSerbarDmy(ByVal TbPgW As TabPage)
		Dim LbW As System.Windows.Forms.VScrollBar

		LbW = New System.Windows.Forms.VScrollBar

		LbW.Size = ScrBr.Size
		LbW.Location = ScrBr.Location
		LbW.Height = ScrBr.Height

		LbW.Enabled = False
		TbPgW.Controls.Add(LbW)
	End Sub

	''' <summary>
	''' Fits the title column into whatever width the twelve day columns and the scrollbar leave.
	''' For example, with a page width of 800, lbDay1.Width 50 and ScrBr.Width 17, the title is 800
	''' - 51*12 - 2 - 17 = 169 wide and each group header is 4*50+3 = 203 wide.
	''' </summary>
	Private Sub CalTableSize()
		Dim a As Integer = TabPage1.Width - (1 + lbDay1.Width) * 4 * 3 - 1 - 1 - ScrBr.Width

		LbNmTitle.Width = TabPage1.Width - (1 + lbDay1.Width) * 4 * 3 - 1 - 1 - ScrBr.Width
		lbNormal.Width = lbDay1.Width * 4 + 3

		' The title cell spans both header rows plus the 1-pixel gap between them.
		LbNmTitle.Height = 1 + lbNormal.Height * 2
		' Continuing the example, the scrollbar x is 1 + 169 + 204*3 + 1 = 783, so with its width
		' of 17 it ends exactly at 800.
		ScrBr.Location = New System.Drawing.Point(1 + LbNmTitle.Width + (lbNormal.Width + 1) * 3 + 1, 1)
		ScrBr.Height = TabPage1.Height - 1

	End Sub

	''' <summary>
	''' Draws the two header rows (three groups of four sub-columns each) and the sum row below the
	''' last data row. The sum row's TextBoxes are created here and stored in lb_count(Pg)(0, even
	''' column), so this must run before TabPageN_MakeData1_0 fills them.
	''' </summary>
	Private Sub TabPageN_MakeTitle(ByVal Pg As Integer, ByVal TbPgW As TabPage)
		Dim i As Integer
		Dim LbX As Integer
		Dim LbY As Integer
		Dim LbXw As Integer
		Dim LbYw As Integer
		Dim uniqtag As String
		Dim j As Integer

		LbXw = 1
		LbYw = 1
		TabPageN_MakeLabel(TbPgW, LbXw, LbYw, LbNmTitle.Size, "メディア区分")
		LbXw += 1 + LbNmTitle.Width

		j = lbNormal.Width + 1
		TabPageN_MakeLabel(TbPgW, LbXw + j * 0, LbYw, lbNormal.Size, "通常")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 1, LbYw, lbNormal.Size, "新着")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 2, LbYw, lbNormal.Size, "一時(禁帯)")

		LbYw += 1 + lbNormal.Height
		j = 1 + lbDay1.Width
		TabPageN_MakeLabel(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "貸出日数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 1, LbYw, lbDay1.Size, "貸出点数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "延長回数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 3, LbYw, lbDay1.Size, "予約点数")
		LbXw += 1 + lbNormal.Width
		TabPageN_MakeLabel(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "貸出日数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 1, LbYw, lbDay1.Size, "貸出点数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "延長回数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 3, LbYw, lbDay1.Size, "予約点数")
		LbXw += 1 + lbNormal.Width
		TabPageN_MakeLabel(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "貸出日数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 1, LbYw, lbDay1.Size, "貸出点数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "延長回数")
		TabPageN_MakeLabel(TbPgW, LbXw + j * 3, LbYw, lbDay1.Size, "予約点数")

		LbXw = 1
		LbYw = 1 + (LbNmTitle.Height + 1) + (lbNormal.Height + 1) * lc_m15_code_MAX
		TabPageN_MakeLabel2(TbPgW, LbXw, LbYw, New System.Drawing.Size(LbNmTitle.Width, lbDay1.Height), "総数", _
				LbNmTitleSum.BackColor)

		LbXw += 1 + LbNmTitle.Width

		' Row 0 in the tag identifies the sum row.
		uniqtag = Pg.ToString & ",0,"
		' In each group, only the second and fourth columns of the sum row are editable; the
		' others show a dash label.
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 2) = TabPageN_MakeLabel3(TbPgW, uniqtag & "2", LbXw + j * 1, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 4) = TabPageN_MakeLabel3(TbPgW, uniqtag & "4", LbXw + j * 3, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)

		LbXw += 1 + lbNormal.Width
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 6) = TabPageN_MakeLabel3(TbPgW, uniqtag & "6", LbXw + j * 1, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 8) = TabPageN_MakeLabel3(TbPgW, uniqtag & "8", LbXw + j * 3, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)

		LbXw += 1 + lbNormal.Width
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 0, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 10) = TabPageN_MakeLabel3(TbPgW, uniqtag & "10", LbXw + j * 1, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)
		TabPageN_MakeLabel2(TbPgW, LbXw + j * 2, LbYw, lbDay1.Size, "－", LbNmTitleSum.BackColor)
		lb_count(Pg)(0, 12) = TabPageN_MakeLabel3(TbPgW, uniqtag & "12", LbXw + j * 3, LbYw, lbDay1.Size, "", LbNmTitleSum.BackColor)

	End Sub

	''' <summary>
	''' Builds data row i: the m15 name label, then twelve cells holding lc_count values. The y
	''' position is title height + 1 + (lbDay1.Height + 1)*(i - 1) + 1, so with a title of 41 and
	''' rows of 20, row 1 sits at 43 and row 2 at 64.
	''' </summary>
	Private Sub TabPageN_MakeData1(ByVal Pg As Integer, ByVal TbPgW As TabPage, ByVal i As Integer)
		Dim LbX As Integer
		Dim LbY As Integer
		Dim lsSize As Size
		Dim uniqtag As String
		Dim j As Integer

		LbX = 1
		LbY = LbNmTitle.Height + 1 + (lbDay1.Height + 1) * (i - 1) + 1
		lsSize = New System.Drawing.Size(LbNmTitle.Width, lbDay1.Height)
		TabPageN_MakeLabel2(TbPgW, LbX, LbY, lsSize, lc_m15_name(i), BkClr(i Mod 2))
		LbX += 1 + LbNmTitle.Width

		' Kept so CheckModLc can restore this colour when a cell is changed back to its loaded
		' value.
		lb_count_Bc(Pg)(i) = BkClr(i Mod 2)

		For j = 1 To 12 '1.0.1.H0
			uniqtag = Pg.ToString & "," & i.ToString & "," & j.ToString
			lb_count(Pg)(i, j) = TabPageN_MakeLabel3(TbPgW, uniqtag, LbX + (lbDay1.Width + 1) * (j - 1), LbY, lbDay1.Size, lc_count(Pg)(i, j).ToString, lb_count_Bc(Pg)(i))
		Next
	End Sub

	''' <summary>
	''' Fills the sum-row boxes that TabPageN_MakeTitle created. Each Text assignment raises
	''' TextChanged and runs CheckMod, but TabPageN_Def(Pg) is still False at that point, so
	''' CheckModLc skips this tab.
	''' </summary>
	Private Sub TabPageN_MakeData1_0(ByVal Pg As Integer, ByVal TbPgW As TabPage, ByVal i As Integer)
		Dim LbX As Integer
		Dim LbY As Integer

		LbX = 1
		LbY = LbNmTitle.Height + 1 + (lbDay1.Height + 1) * (i - 1) + 1

		LbX += 1 + LbNmTitle.Width
		LbY += 1 + lbDay1.Height

		lb_count(Pg)(0, 2).Text = lc_count(Pg)(0, 2).ToString
		lb_count(Pg)(0, 4).Text = lc_count(Pg)(0, 4).ToString
		lb_count(Pg)(0, 6).Text = lc_count(Pg)(0, 6).ToString
		lb_count(Pg)(0, 8).Text = lc_count(Pg)(0, 8).ToString
		lb_count(Pg)(0, 10).Text = lc_count(Pg)(0, 10).ToString
		lb_count(Pg)(0, 12).Text = lc_count(Pg)(0, 12).ToString
		lb_count_Bc(Pg)(0) = LbNmTitleSum.BackColor

		LbY += 1 + lbDay1.Height
		' With i equal to the last row, LbY is now below the sum row; a shorter grid gets the
		' dummy scrollbar to fill the scrollbar column.
		If i = lc_m15_code_MAX And LbY < TbPgW.Height Then VSerbarDmy(TbPgW)

	End Sub
	''' <summary>
	''' The order is header (which creates the sum boxes), then data rows, then sum values. Marking
	''' the tab as built stops TbCtrl_Lend_Disp from building it twice and brings it into checking
	''' and saving.
	''' </summary>
	Private Sub TabPageN_Make(ByVal Pg As Integer)
		Dim i As Integer
		Dim j As Integer
		Dim TbPgW As TabPage

		TbPgW = TabPageN(Pg)

		TabPageN_MakeTitle(Pg, TbPgW)
		For i = 1 To lc_m15_code_MAX
			TabPageN_MakeData1(Pg, TbPgW, i)
		Next
		TabPageN_MakeData1_0(Pg, TbPgW, lc_m15_code_MAX)


		TabPageN_Def(Pg) = True

	End Sub
	''' <summary>
	''' Zeroes lc_count for every tab, then reads every m17 row for m14_code. Each row goes to the
	''' first tab whose m11 code matches and, within that tab, to the first row whose m15 code
	''' matches, with j = 0 matching code 0. Rows whose codes are not in either list are ignored. A
	''' NULL in any read column makes .Value throw SqlNullValueException.
	''' </summary>
	Private Sub read_m17_speciallend_sys500()
		Dim com1 As SqlCommand = Nothing
		Dim cn As SqlConnection = Nothing
		Dim myReader As SqlDataReader = Nothing
		Dim sc1 As String
		Dim RdDatSql16 As SqlInt16
		Dim RdDatSql32 As SqlInt32

		Dim i, j, ii As Integer
		Dim m17_m14_code As Integer
		Dim m17_m15_code As Integer
		Dim m17_m11_code As Integer
		Dim m17_m12_code As Integer


		For i = 1 To lc_m11_code_MAX
			For j = 0 To lc_m15_code_MAX
				For ii = 1 To 12
					lc_count(i)(j, ii) = 0
				Next
			Next
		Next

		cn = New SqlConnection(DB_Sql_Cons)
		Try
		cn.Open()
		sc1 = "SELECT m17_m14_code,m17_m15_code,m17_m11_code" & _
			  ",m17_normal_day   " & _
			  ",m17_normal_max   " & _
			  ",m17_normal_ext   " & _
			  ",m17_normal_res" & _
			  ",m17_normalnew_day" & _
			  ",m17_normalnew_max" & _
			  ",m17_normalnew_ext" & _
			  ",m17_normalnew_res" & _
			  ",m17_temporary_day" & _
			  ",m17_temporary_max" & _
			  ",m17_temporary_ext" & _
			  ",m17_temporary_res" & _
			  " FROM m17_speciallend WHERE m17_m14_code=" & _
			  m14_code.ToString
		com1 = New SqlCommand(sc1, cn)
		myReader = com1.ExecuteReader()
		While myReader.Read()
			RdDatSql16 = myReader.GetSqlInt16(0) 'm17_m14_code
			m17_m14_code = RdDatSql16.Value
			RdDatSql16 = myReader.GetSqlInt16(1) 'm17_m15_code
			m17_m15_code = RdDatSql16.Value
			RdDatSql32 = myReader.GetSqlInt32(2) 'm17_m11_code
			m17_m11_code = RdDatSql32.Value


			For i = 1 To lc_m11_code_MAX
				If lc_m11_code(i) = m17_m11_code Then
					For j = 0 To lc_m15_code_MAX
						If lc_m15_code(j) = m17_m15_code Then
							For ii = 1 To 12
								' Reader ordinals 3 to 14 follow the three key columns and fill
								' columns 1 to 12 in the same order as the grid.
								RdDatSql16 = myReader.GetSqlInt16(ii + 2)
								lc_count(i)(j, ii) = RdDatSql16.Value
								' Both the baseline and the edit copy start equal, so a freshly
								' loaded cell shows as unmodified.
								ic_count(i)(j, ii) = lc_count(i)(j, ii)
							Next
							Exit For
						End If
					Next
					Exit For
				End If
			Next
		End While

		Finally
			If myReader IsNot Nothing Then myReader.Close()
			If com1 IsNot Nothing Then com1.Dispose()

			cn.Close()
			cn.Dispose()
		End Try

	End Sub

	''' <summary>
	''' Sets the flag buttons from the loaded flags, then creates the tabs, then computes sizes,
	''' then loads the data. Sizes and data must be ready before TbCtrl_Lend_Disp(1) builds the
	''' first grid, because the cells take their positions from the layout and their text from
	''' lc_count.
	''' </summary>
	Private Sub Init2()

		DrawFlag = True
		BkClr(0) = lbBk0.BackColor
		BkClr(1) = lbBk1.BackColor

		If m14_groupflg = 0 Then
			c_m14_groupflg0.Checked = True
			c_m14_groupflg1.Checked = False
		Else
			c_m14_groupflg1.Checked = True
			c_m14_groupflg0.Checked = False
		End If

		If m14_sumflg = 0 Then
			c_m14_sumflg0.Checked = True
			c_m14_sumflg1.Checked = False
		Else
			c_m14_sumflg1.Checked = True
			c_m14_sumflg0.Checked = False
		End If

		MakeCountTables()
		CalTableSize()
		read_m17_speciallend_sys500()

		TbCtrl_Lend_Disp(1)

	End Sub

	''' <summary>
	''' The input arrays are read from index 1 to their MAX, so each must have at least MAX + 1
	''' elements. InitializeComponent has to run before Init2 because Init2 uses the designer
	''' controls.
	''' </summary>
	Public Sub New(ByRef Tp As TabPage, ByVal in_m14_code As Integer, ByVal in_m14_groupflg As Integer, ByVal in_m14_sumflg As Integer, _
				   ByVal m11_code() As Integer, ByVal m11_name() As String, ByVal m11_code_MAX As Integer, _
				   ByVal m15_code() As Integer, ByVal m15_name() As String, ByVal m15_code_MAX As Integer, ByVal in_Tpg As Integer, ByRef ParentSysForm As Sys500_03)
		MyBase.New()

		Dim i, j, ii As Integer
		Dim lc_count_w(,) As Integer
		Dim ic_count_w(,) As Integer
		Dim lb_count_w(,) As System.Windows.Forms.TextBox
		Dim lb_count_Bc_w() As Color

		' Guarantees a tab slot 1, which Init2 always displays.
		If m11_code_MAX < 1 Then m11_code_MAX = 1

		MeTbPg = Tp
		Tpg = in_Tpg
		ParentForm = ParentSysForm

		m14_code = in_m14_code
		m14_groupflg = in_m14_groupflg
		m14_sumflg = in_m14_sumflg

		lc_m11_code_MAX = m11_code_MAX
		lc_m15_code_MAX = m15_code_MAX

		ReDim lc_m11_code(lc_m11_code_MAX)
		ReDim lc_m11_name(lc_m11_code_MAX)
		ReDim lc_m15_code(lc_m15_code_MAX)
		ReDim lc_m15_name(lc_m15_code_MAX)
		ReDim lc_count(lc_m11_code_MAX)
		ReDim ic_count(lc_m11_code_MAX)
		ReDim lb_count(lc_m11_code_MAX)
		ReDim lb_count_Bc(lc_m11_code_MAX)
		ReDim TabPageN(lc_m11_code_MAX)
		ReDim TabPageN_Def(lc_m11_code_MAX)
		ReDim TabPageN_mod(lc_m11_code_MAX)

		For i = 1 To lc_m11_code_MAX
			TabPageN_Def(i) = False
			TabPageN_mod(i) = False
		Next

		For i = 1 To lc_m11_code_MAX
			lc_m11_code(i) = m11_code(i)
			lc_m11_name(i) = m11_name(i)
		Next
		For i = 1 To lc_m15_code_MAX
			lc_m15_code(i) = m15_code(i)
			lc_m15_name(i) = m15_name(i)
		Next

		' ReDim creates a fresh array on every pass, so each tab owns separate count, box and
		' colour arrays instead of sharing one reference.
		For j = 0 To lc_m11_code_MAX
			ReDim lc_count_w(lc_m15_code_MAX, 12)
			lc_count(j) = lc_count_w
			ReDim ic_count_w(lc_m15_code_MAX, 12)
			ic_count(j) = ic_count_w

			ReDim lb_count_w(lc_m15_code_MAX, 12)
			lb_count(j) = lb_count_w
			ReDim lb_count_Bc_w(lc_m15_code_MAX)
			lb_count_Bc(j) = lb_count_Bc_w

			For i = 0 To lc_m15_code_MAX
				For ii = 0 To 12
					lc_count(j)(i, ii) = 0
					ic_count(j)(i, ii) = 0
				Next
			Next
		Next

		InitializeComponent()


		Init2()

	End Sub

	''' <summary>
	''' Designer constructor: no data is loaded and m14_code stays -1.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'この呼び出しはデザイナで必要です。
		InitializeComponent()

		'InitializeComponent() の呼び出しの後で初期化を追加

	End Sub

#Region "タブコントロール"
	''' <summary>
	''' Builds a tab's grid the first time that tab is shown; later selections reuse it.
	''' </summary>
	Private Sub TbCtrl_Lend_Disp(ByVal Pg As Integer)
		If DrawFlag Then
			If TabPageN_Def(Pg) = False Then
				TabPageN_Make(Pg)
			End If
		End If

	End Sub

	Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TbCtrl_Lend.SelectedIndexChanged

		' The page Tag, set in MakeCountTables, is taken as the table number.
		TbCtrl_Lend_Disp(CInt(TbCtrl_Lend.SelectedTab.Tag))

	End Sub

#End Region

#Region "明細の再計算"

	''' <summary>
	''' Only ASCII digits remain, so TryParse can fail only on overflow, and leading zeros drop, so
	''' "007" becomes 7.
	''' </summary>
	Private Function ParseCount(ByVal s As String) As Integer
		Dim v As Integer
		Dim digits As String = System.Text.RegularExpressions.Regex.Replace(s, "[^0-9]", "")
		If digits.Length = 0 Then Return 0
		If Integer.TryParse(digits, v) Then Return v
		Return Integer.MaxValue
	End Function

	''' <summary>
	''' Returns True when any flag button differs from its loaded flag or any cell on a built tab
	''' differs from lc_count. As a side effect it rewrites each cell's text to its parsed value,
	''' recolours cells, copies the parsed values into ic_count and sets the "*" markers.
	''' </summary>
	Private Function CheckModLc() As Boolean
		Dim lc_count_w As Integer
		Dim i, j, ii As Integer
		Dim CheckMod As Boolean
		Dim CheckModSum As Boolean = False


		' A flag loaded as 0 counts as changed when its 1 button is checked, and a non-zero flag
		' counts as changed when its 0 button is checked.
		If m14_groupflg = 0 And c_m14_groupflg1.Checked = True Then CheckModSum = True
		If m14_sumflg = 0 And c_m14_sumflg1.Checked = True Then CheckModSum = True
		If m14_groupflg <> 0 And c_m14_groupflg0.Checked = True Then CheckModSum = True
		If m14_sumflg <> 0 And c_m14_sumflg0.Checked = True Then CheckModSum = True

		For i = 1 To lc_m11_code_MAX
			If TabPageN_Def(i) = False Then
				Continue For
			End If
			CheckMod = False

			For j = 1 To lc_m15_code_MAX
				For ii = 1 To 12
					' A blank cell counts as 0. Otherwise every non-digit is removed and the
					' remaining digits are read, so text without digits still parses: "12a"
					' becomes 12, "x" becomes 0, and "-5" becomes 5. A digit run too long for
					' Integer gives Integer.MaxValue.
					If lb_count(i)(j, ii).Text.Length = 0 Then
						lc_count_w = 0
					Else
						'1.0.1.H0
						lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
						lb_count(i)(j, ii).Text = lc_count_w.ToString
					End If
					' Comparing with the loaded baseline rather than the previous edit means that
					' typing the original value back restores the row colour and can clear the
					' "*".
					If lc_count(i)(j, ii) = lc_count_w Then
						lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
					Else
						lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
						CheckMod = True
					End If
					ic_count(i)(j, ii) = lc_count_w
				Next
			Next
			'02
			j = 0 : ii = 2
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w
			'04
			j = 0 : ii = 4
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w
			'06
			j = 0 : ii = 6
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w
			'08
			j = 0 : ii = 8
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w
			'10
			j = 0 : ii = 10
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w
			'12
			j = 0 : ii = 12
			If lb_count(i)(j, ii).Text.Length = 0 Then
				lc_count_w = 0
			Else
				lc_count_w = ParseCount(lb_count(i)(j, ii).Text)
				lb_count(i)(j, ii).Text = lc_count_w.ToString
			End If
			If lc_count(i)(j, ii) = lc_count_w Then
				lb_count(i)(j, ii).BackColor = lb_count_Bc(i)(j)
			Else
				lb_count(i)(j, ii).BackColor = LbCountModSum.BackColor
				CheckMod = True
			End If
			ic_count(i)(j, ii) = lc_count_w

			' Flag changes and cell changes on every built tab add up to the result for the outer
			' page.
			CheckModSum = CheckModSum Or CheckMod

			If CheckMod Then
				' The "*" is added at most once; Mid with length - 1 strips it again when the tab
				' returns to its loaded values.
				If Microsoft.VisualBasic.Right(TabPageN(i).Text, 1) <> "*" Then
					TabPageN(i).Text = TabPageN(i).Text & "*"
				End If
			Else
				If Microsoft.VisualBasic.Right(TabPageN(i).Text, 1) = "*" Then
					TabPageN(i).Text = Mid(TabPageN(i).Text, 1, TabPageN(i).Text.Length - 1 - 0)
				End If
			End If
		Next

		If CheckModSum Then
			If Microsoft.VisualBasic.Right(MeTbPg.Text, 1) <> "*" Then
				MeTbPg.Text &= "*"
			End If
		Else
			If Microsoft.VisualBasic.Right(MeTbPg.Text, 1) = "*" Then
				MeTbPg.Text = Mid(MeTbPg.Text, 1, MeTbPg.Text.Length - 1 - 0)
			End If
		End If
		Return (CheckModSum)

	End Function
	''' <summary>
	''' Stores this page's result in the parent's TabPageNM(Tpg), then ORs the parent's entries 1 to
	''' tb_m14_code_N, so Bt_Mod stays enabled while any page has changes.
	''' </summary>
	Private Sub CheckMod()
		Dim i As Integer
		Dim CheckTabToolMod As Boolean = False

		ParentForm.TabPageNM(Tpg) = CheckModLc()

		For i = 1 To ParentForm.tb_m14_code_N
			CheckTabToolMod = CheckTabToolMod Or ParentForm.TabPageNM(i)
		Next
		If CheckTabToolMod = True Then
			Bt_Mod.Enabled = True
		Else
			Bt_Mod.Enabled = False
		End If


	End Sub
	''' <summary>
	''' Any change to a flag button triggers a full recheck.
	''' </summary>
	Private Sub c_m14_groupflg1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_groupflg1.CheckedChanged
		CheckMod()
	End Sub

	Private Sub c_m14_groupflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_groupflg0.CheckedChanged
		CheckMod()
	End Sub

	Private Sub c_m14_sumflg0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_sumflg0.CheckedChanged
		CheckMod()
	End Sub

	Private Sub c_m14_sumflg1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_m14_sumflg1.CheckedChanged
		CheckMod()
	End Sub

	''' <summary>
	''' Runs a full recheck of every built tab on each keystroke in any cell.
	''' </summary>
	Private Sub Tb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		CheckMod()
	End Sub

#End Region

	''' <summary>
	''' Writes this page's values for m14_code. For a tab that was never built, it only makes sure a
	''' key-only row exists for each m15 code, including code 0. For a built tab, it reads each row,
	''' inserts the row if it is missing, and updates all twelve columns from ic_count when the row
	''' was missing or any value differs.
	''' </summary>
	Friend Sub ModDb()
		Dim com As SqlCommand = Nothing
		Dim cn As SqlConnection = Nothing
		Dim myReader As SqlDataReader = Nothing
		Dim sc1, sc2 As String
		Dim RdDatSql16 As SqlInt16
		Dim FoundFlag As Boolean

		Dim i, j, ii As Integer
		Dim mtabLc_count(12) As Integer
		Dim ModFlag As Boolean

		cn = New SqlConnection(DB_Sql_Cons)
		Try
		cn.Open()

		For i = 1 To lc_m11_code_MAX

			If TabPageN_Def(i) = False Then
				For j = 0 To lc_m15_code_MAX

					sc1 = "SELECT m17_m14_code" & _
						  " FROM m17_speciallend WHERE m17_m14_code=" & _
						  m14_code.ToString & _
						  " AND m17_m11_code=" & _
						  lc_m11_code(i).ToString & _
						  " AND m17_m15_code=" & _
						  lc_m15_code(j).ToString

					com = New SqlCommand(sc1, cn)
					myReader = com.ExecuteReader()

					' Only whether a row exists matters here; no values are read.
					If myReader.Read() Then
						FoundFlag = True
					Else
						FoundFlag = False
					End If

					myReader.Close()
					com.Dispose()

					If Not FoundFlag Then

						sc2 = "INSERT INTO m17_speciallend (m17_m14_code,m17_m11_code,m17_m15_code)" & " " & _
							  "VALUES (" & _
							  m14_code.ToString & _
							  "," & _
							  lc_m11_code(i).ToString & _
							  "," & _
							  lc_m15_code(j).ToString & _
							  ")"
						com = New SqlCommand(sc2, cn)
						com.ExecuteNonQuery()
						com.Dispose()

					End If

				Next
				Continue For

			End If

			For j = 0 To lc_m15_code_MAX


				sc1 = "SELECT m17_m14_code" & _
					  ",m17_normal_day   " & _
					  ",m17_normal_max   " & _
					  ",m17_normal_ext   " & _
					  ",m17_normal_res" & _
					  ",m17_normalnew_day" & _
					  ",m17_normalnew_max" & _
					  ",m17_normalnew_ext" & _
					  ",m17_normalnew_res" & _
					  ",m17_temporary_day" & _
					  ",m17_temporary_max" & _
					  ",m17_temporary_ext" & _
					  ",m17_temporary_res" & _
					  " FROM m17_speciallend WHERE m17_m14_code=" & _
					  m14_code.ToString & _
					  " AND m17_m11_code=" & _
					  lc_m11_code(i).ToString & _
					  " AND m17_m15_code=" & _
					  lc_m15_code(j).ToString

				com = New SqlCommand(sc1, cn)
				myReader = com.ExecuteReader()

				FoundFlag = False
				ModFlag = False
				If myReader.Read() Then
					FoundFlag = True
					For ii = 1 To 12
						' Ordinal 0 is m17_m14_code, so ordinals 1 to 12 line up with ic_count
						' columns 1 to 12.
						RdDatSql16 = myReader.GetSqlInt16(ii)
						mtabLc_count(ii) = RdDatSql16.Value
					Next
				End If

				myReader.Close()
				com.Dispose()

				If Not FoundFlag Then
					' A newly inserted row always receives the update, so it ends up holding all
					' twelve edited values.
					ModFlag = True

					sc2 = "INSERT INTO m17_speciallend (m17_m14_code,m17_m11_code,m17_m15_code)" & " " & _
						  "VALUES (" & _
						  m14_code.ToString & _
						  "," & _
						  lc_m11_code(i).ToString & _
						  "," & _
						  lc_m15_code(j).ToString & _
						  ")"
					com = New SqlCommand(sc2, cn)
					com.ExecuteNonQuery()
					com.Dispose()
				Else
					For ii = 1 To 12
						' A difference in any one column triggers an update that rewrites all
						' twelve columns.
						If mtabLc_count(ii) <> ic_count(i)(j, ii) Then
							ModFlag = True
						End If
					Next
				End If

				If ModFlag Then
					sc2 = "Update m17_speciallend SET " & _
					" m17_normal_day   =" & ic_count(i)(j, 1).ToString & _
					",m17_normal_max   =" & ic_count(i)(j, 2).ToString & _
					",m17_normal_ext   =" & ic_count(i)(j, 3).ToString & _
					",m17_normal_res   =" & ic_count(i)(j, 4).ToString & _
					",m17_normalnew_day=" & ic_count(i)(j, 5).ToString & _
					",m17_normalnew_max=" & ic_count(i)(j, 6).ToString & _
					",m17_normalnew_ext=" & ic_count(i)(j, 7).ToString & _
					",m17_normalnew_res=" & ic_count(i)(j, 8).ToString & _
					",m17_temporary_day=" & ic_count(i)(j, 9).ToString & _
					",m17_temporary_max=" & ic_count(i)(j, 10).ToString & _
					",m17_temporary_ext=" & ic_count(i)(j, 11).ToString & _
					",m17_temporary_res=" & ic_count(i)(j, 12).ToString & _
					" WHERE m17_m14_code=" & _
					m14_code.ToString & _
					  " AND m17_m11_code=" & _
					  lc_m11_code(i).ToString & _
					  " AND m17_m15_code=" & _
					  lc_m15_code(j).ToString


					com = New SqlCommand(sc2, cn)
					com.ExecuteNonQuery()
					com.Dispose()
				End If
			Next

		Next

		Finally
			If myReader IsNot Nothing Then myReader.Close()
			If com IsNot Nothing Then com.Dispose()
			cn.Close()
			cn.Dispose()
		End Try


	End Sub

	''' <summary>
	''' Makes sure a key-only m17 row exists for m14_cd and every pair of m11 code and m15 code (m15
	''' index 0 included), without writing any counts.
	''' </summary>
	Friend Sub ModDbTest(ByVal m14_cd As Integer)
		Dim com As SqlCommand = Nothing
		Dim cn As SqlConnection = Nothing
		Dim myReader As SqlDataReader = Nothing
		Dim sc1, sc2 As String
		Dim FoundFlag As Boolean

		Dim i, j As Integer
		Dim mtabLc_count(12) As Integer

		cn = New SqlConnection(DB_Sql_Cons)

		cn.Open()

		For i = 1 To lc_m11_code_MAX

			For j = 0 To lc_m15_code_MAX


				sc1 = "SELECT m17_m14_code" & _
					  " FROM m17_speciallend WHERE m17_m14_code=" & _
					  m14_cd.ToString & _
					  " AND m17_m11_code=" & _
					  lc_m11_code(i).ToString & _
					  " AND m17_m15_code=" & _
					  lc_m15_code(j).ToString

				com = New SqlCommand(sc1, cn)
				myReader = com.ExecuteReader()

				FoundFlag = False
				If myReader.Read() Then
					FoundFlag = True
				End If

				myReader.Close()
				com.Dispose()

				If Not FoundFlag Then

					sc2 = "INSERT INTO m17_speciallend (m17_m14_code,m17_m11_code,m17_m15_code)" & " " & _
						  "VALUES (" & _
						  m14_cd.ToString & _
						  "," & _
						  lc_m11_code(i).ToString & _
						  "," & _
						  lc_m15_code(j).ToString & _
						  ")"
					com = New SqlCommand(sc2, cn)
					com.ExecuteNonQuery()
					com.Dispose()

				End If

			Next

		Next

		cn.Close()
		cn.Dispose()


	End Sub

	''' <summary>
	''' Saving goes through the parent form's ModDb; afterwards a separate connection is opened,
	''' passed to Check_m17_speciallend, and then closed.
	''' </summary>
	Private Sub Bt_Mod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Mod.Click
		Dim cn As SqlConnection = Nothing

		ParentForm.ModDb()

		cn = New SqlConnection(DB_Sql_Cons)
		cn.Open()
		Check_m17_speciallend(cn)
		cn.Close()
		cn.Dispose()

	End Sub

End Class

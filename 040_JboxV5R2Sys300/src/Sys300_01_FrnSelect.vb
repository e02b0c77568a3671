' Presents a pick list of two fixed categories inside a scrolling panel and returns the chosen
' name and code into two text boxes supplied by the caller. SelectName stores the target boxes and
' builds the rows. A single click moves the highlight, and a double click copies the row out and
' removes this control from its parent. The highlighted row is marked by a negative Tag (row index
' minus 2000), which both click handlers read.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic


Public Class Sys300_01_FrnSelect

	''' <summary>
	''' Cleared whenever this control removes itself from its parent, whether by double-click or by
	''' the close button.
	''' </summary>
	Friend SelectWinFlg As Boolean = False
	Const LimitName As Integer = 1000
	''' <summary>
	''' Row labels indexed by row; each holds its row index in Tag, or that index minus 2000 while
	''' highlighted.
	''' </summary>
	Dim LbName(LimitName) As Label
	''' <summary>
	''' One-pixel separator lines under each row; the Tag of each carries the code handed back for
	''' that row.
	''' </summary>
	Dim LbNameb(LimitName) As Label
	Private out_name As System.Windows.Forms.TextBox
	Private out_code As System.Windows.Forms.TextBox

	Private Sub Init2()
		Dim L_Index As Integer
		' Empties the row array so later loops skip unused slots as Nothing.
		For L_Index = 0 To LimitName
			LbName(L_Index) = Nothing
		Next

		' A one-pixel-wide line along PnlName1's left edge, starting at y=1.
		Dim LbNameb As New Label
		LbNameb.Size = New System.Drawing.Size(1, PnlName1.Height)
		LbNameb.Location = New System.Drawing.Point(0, 1)
		PnlName1.Controls.Add(LbNameb)

	End Sub
	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加してください
		Init2()

	End Sub

	''' <summary>
	''' Builds the rows from scratch on each call: row n sits at y = 1 + n*(h+1), where h is l_Loc's
	''' height, and its separator sits at y = (n+1)*(h+1). The row whose text equals sel_name starts
	''' highlighted.
	''' </summary>
	Private Sub Select_1_DispList(ByRef SQL_Con As SqlClient.SqlConnection, ByVal sel_name As String)
		Dim wsSEL1 As String
		Dim i As Integer
		Dim L_Index As Integer = 0
		Dim l_name As String
		Dim sl_Index As Integer = 0

		' Resets the inner panel to its default 248-pixel height and scrolls it to the top before
		' laying out rows.
		PnlName2.Size = New System.Drawing.Size(311, 248)
		PnlName2.AutoScrollPosition = New System.Drawing.Point(0, 0)

		LbName(L_Index) = New System.Windows.Forms.Label
		LbName(L_Index).Location = New System.Drawing.Point(1, 1 + L_Index * (Me.l_Loc.Height + 1))
		LbName(L_Index).Size = New System.Drawing.Size(PnlName2.Width - 2, Me.l_Loc.Height)
		LbName(L_Index).TextAlign = Me.l_Loc.TextAlign
		PnlName2.Controls.Add(LbName(L_Index))
		LbName(L_Index).BringToFront()
		AddHandler LbName(L_Index).Click, AddressOf name_Click
		AddHandler LbName(L_Index).DoubleClick, AddressOf name_DblClick
		LbNameb(L_Index) = New System.Windows.Forms.Label
		LbNameb(L_Index).Location = New System.Drawing.Point(0, ((L_Index + 1) * (Me.l_Loc.Height + 1)))
		LbNameb(L_Index).Size = New System.Drawing.Size(PnlName2.Width - 16, 1)
		PnlName2.Controls.Add(LbNameb(L_Index))
		LbNameb(L_Index).BringToFront()
		wsSEL1 = "0"
		l_name = "消耗品"
		LbName(L_Index).Tag = L_Index
		LbName(L_Index).Text = l_name
		LbNameb(L_Index).Tag = wsSEL1
		If sel_name = l_name Then
			LbName(L_Index).Tag = L_Index - 2000
			LbName(L_Index).BackColor = Me.l_LocS.BackColor
			' If the highlighted row's bottom passes PnlName1's height, the excess becomes the
			' scroll offset; for example, with h=20, row 1 gives 22+21=43, so a 40-pixel panel
			' scrolls by 3.
			If LbName(L_Index).Location.Y + Me.l_Loc.Height + 1 > PnlName1.Height Then
				sl_Index = LbName(L_Index).Location.Y + Me.l_Loc.Height + 1 - PnlName1.Height
			End If
		Else
			LbName(L_Index).BackColor = Me.l_Loc.BackColor
		End If
		LbName(L_Index).Visible = True
		LbNameb(L_Index).Visible = True
		L_Index = L_Index + 1

		LbName(L_Index) = New System.Windows.Forms.Label
		LbName(L_Index).Location = New System.Drawing.Point(1, 1 + L_Index * (Me.l_Loc.Height + 1))
		LbName(L_Index).Size = New System.Drawing.Size(PnlName2.Width - 2, Me.l_Loc.Height)
		LbName(L_Index).TextAlign = Me.l_Loc.TextAlign
		PnlName2.Controls.Add(LbName(L_Index))
		LbName(L_Index).BringToFront()
		AddHandler LbName(L_Index).Click, AddressOf name_Click
		AddHandler LbName(L_Index).DoubleClick, AddressOf name_DblClick
		LbNameb(L_Index) = New System.Windows.Forms.Label
		LbNameb(L_Index).Location = New System.Drawing.Point(0, ((L_Index + 1) * (Me.l_Loc.Height + 1)))
		LbNameb(L_Index).Size = New System.Drawing.Size(PnlName2.Width - 16, 1)
		PnlName2.Controls.Add(LbNameb(L_Index))
		LbNameb(L_Index).BringToFront()
		wsSEL1 = "1"
		l_name = "備品"
		LbName(L_Index).Tag = L_Index
		LbName(L_Index).Text = l_name
		LbNameb(L_Index).Tag = wsSEL1
		If sel_name = l_name Then
			LbName(L_Index).Tag = L_Index - 2000
			LbName(L_Index).BackColor = Me.l_LocS.BackColor
			If LbName(L_Index).Location.Y + Me.l_Loc.Height + 1 > PnlName1.Height Then
				sl_Index = LbName(L_Index).Location.Y + Me.l_Loc.Height + 1 - PnlName1.Height
			End If
		Else
			LbName(L_Index).BackColor = Me.l_Loc.BackColor
		End If
		LbName(L_Index).Visible = True
		LbNameb(L_Index).Visible = True
		L_Index = L_Index + 1

		'残りを消す(Visible = False)
		For i = L_Index To LimitName - 1
			If IsNothing(LbName(i)) Then
			Else
				LbName(i).Visible = False
				LbNameb(i).Visible = False
			End If
		Next
		' Grows the inner panel when the rows need more than 248 pixels, so that PnlName1 can
		' scroll it.
		If L_Index * (Me.l_Loc.Height + 1) > 248 Then
			PnlName2.Size = New System.Drawing.Size(311, L_Index * (Me.l_Loc.Height + 1))
		End If
		If sl_Index > 0 Then
			PnlName1.AutoScrollPosition = New System.Drawing.Point(0, sl_Index)
		End If
	End Sub

	Private Sub name_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim LbChk1 As Label
		Dim i As Integer
		LbChk1 = CType(sender, Label)
		Dim L_Ind As Integer = CInt(LbChk1.Tag)
		' A negative Tag means the row is already highlighted, so nothing changes.
		If L_Ind < 0 Then
			Exit Sub
		End If
		For i = 0 To LimitName
			If IsNothing(LbName(i)) Then
				Continue For
			Else
				' Restores the previously highlighted row to its plain colour and index.
				If CInt(LbName(i).Tag) < 0 Then
					LbName(i).BackColor = Me.l_Loc.BackColor
					LbName(i).Tag = i
				End If
				If i = L_Ind Then
					LbName(i).BackColor = Me.l_LocS.BackColor
					LbName(i).Tag = i - 2000
				End If
			End If
		Next
	End Sub
	Private Sub name_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim LbChk1 As Label
		LbChk1 = CType(sender, Label)
		Dim L_Ind As Integer = CInt(LbChk1.Tag)
		' Turns a highlighted Tag back into the index: -1999 + 2000 = 1.
		If L_Ind < 0 Then
			L_Ind = L_Ind + 2000
		End If
		' Relies on SelectName having set out_name and out_code first.
		out_name.Text = LbName(L_Ind).Text
		out_code.Text = LbNameb(L_Ind).Tag.ToString
		Me.Parent.Controls.Remove(Me)
		SelectWinFlg = False
		out_name.Focus()
		' Puts the caret after the copied text.
		out_name.SelectionStart = out_name.Text.Length
		out_name.SelectionLength = 0
	End Sub
	''' <summary>
	''' Remembers the boxes that a double-click will fill, then builds the list with in_name
	''' preselected.
	''' </summary>
	Public Sub SelectName(ByRef nm As TextBox, ByRef cd As TextBox, ByVal in_name As String)
		out_name = nm
		out_code = cd
		Call SelectLoc_S1(in_name)
	End Sub
	Private Sub SelectLoc_S1(ByVal in_name As String)
		Dim SQL_Con1 As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
		SQL_Con1.Open()
		Call Select_1_DispList(SQL_Con1, in_name)
		SQL_Con1.Close()
		SQL_Con1.Dispose()
	End Sub
	''' <summary>
	''' Closes without writing anything to the target boxes.
	''' </summary>
	Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
		Me.Parent.Controls.Remove(Me)
		SelectWinFlg = False
	End Sub

End Class

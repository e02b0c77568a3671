''' <summary>
''' Builds a table of clickable label rows on this control, split into a left and a right half that
''' each carry their own header row. The title labels made by InitializeComponent give the column
''' widths and styles. The parameterized constructor sizes the label arrays and the control's width,
''' then New_Create_Table lays out the headers and rows and sets the control's height to fit.
''' Clicking a label with a non-negative Tag opens a modal dialog that receives that row's labels,
''' and the mouse handlers show a hand cursor over such labels.
''' </summary>
Public Class Sys600_04_Pnl

	Public Sub New()
		MyBase.New()

		'この呼び出しは、windows フォーム デザイナで必要です。
		InitializeComponent()

	End Sub

	''' <summary>
	''' Gap in pixels left between neighbouring cells and around the table; every x and y step adds
	''' it once.
	''' </summary>
	Private Const WakuW As Integer = 1


	''' <summary>
	''' Parallel arrays indexed by row number, so index i in each array belongs to the same row.
	''' </summary>
	Friend LabelCD() As Label
	Friend LabelNm() As Label
	Friend LabelC1() As Label
	Friend LabelC2() As Label
	''' <summary>
	''' Holds one label per row that gets no position and is never added to Controls; it is only
	''' handed to the dialog.
	''' </summary>
	Friend LabelVd() As Label

	Private Sys600_04_Pnl_MaxLb As Integer = 50
	''' <summary>
	''' Rows per half. When the count is odd, the right half gets the extra row, for example 51
	''' gives 25 left and 26 right.
	''' </summary>
	Private TblN2 As Integer = Sys600_04_Pnl_MaxLb \ 2

    Private Sub New_Create_Table()

		Dim i As Integer
		Dim w As Integer
		Dim h As Integer

		Dim LabOthTitleCD_2 As New Label
		Dim LabOthTitleNM_2 As New Label
		Dim LabOthTitle1_2 As New Label
		Dim LabOthTitle2_2 As New Label

		Dim wd As Integer
        Dim CDW As Integer
        Dim NmW As Integer
        Dim C1w As Integer
        Dim C2w As Integer

        ' The four columns must fit in half the width. Worked example: Width 801, code 60, C1 50,
        ' C2 50 gives wd 400 and name width 400-5-160=235.
        wd = Me.Width \ 2

        CDW = LabelCdTitle.Width 'コード幅
        C1w = LabelC1Title.Width '蔵書数幅
        C2w = LabelC2Title.Width
        NmW = (wd - WakuW - CDW - WakuW - WakuW - C1w - WakuW - C2w - WakuW) '場所名称


        ' Taking the remainder rather than wd gives the right half any odd pixel, for example
        ' 801-400=401.
        Dim sx2 As Integer = Me.Width - wd

        Dim CdX1 As Integer
        Dim NmX1 As Integer
        Dim C1X1 As Integer
        Dim C2X1 As Integer

        ' With the example widths the columns start at 1, 62, 298 and 349, and the last one ends
        ' at 400, which is wd.
        CdX1 = WakuW
        NmX1 = CdX1 + CDW + WakuW
        C1X1 = NmX1 + NmW + WakuW
        C2X1 = C1X1 + C1w + WakuW


		h = LabelCdTitle.Height

		Dim y As Integer = WakuW

		LabelCdTitle.Location = New Point(CdX1, y)
		LabelCdTitle.Size = New Size(CDW, h)
		LabelNmTitle.Location = New Point(NmX1, y)
		LabelNmTitle.Size = New Size(NmW, h)
		LabelC1Title.Location = New Point(C1X1, y)
		LabelC1Title.Size = New Size(C1w, h)
		LabelC2Title.Location = New Point(C2X1, y)
		LabelC2Title.Size = New Size(C2w, h)

		'2段目
		'2段目タイトル
		LabOthTitleCD_2.Location = New Point(sx2 + CdX1, y)
		LabOthTitleCD_2.BackColor = LabelCdTitle.BackColor
		LabOthTitleCD_2.Font = LabelCdTitle.Font
		LabOthTitleCD_2.Size = LabelCdTitle.Size
		LabOthTitleCD_2.Text = LabelCdTitle.Text
		LabOthTitleCD_2.TextAlign = LabelCdTitle.TextAlign

		LabOthTitleNM_2.Location = New Point(sx2 + NmX1, y)
		LabOthTitleNM_2.BackColor = LabelNmTitle.BackColor
		LabOthTitleNM_2.Font = LabelNmTitle.Font
		LabOthTitleNM_2.Size = LabelNmTitle.Size
		LabOthTitleNM_2.Text = LabelNmTitle.Text
		LabOthTitleNM_2.TextAlign = LabelNmTitle.TextAlign

		LabOthTitle1_2.Location = New Point(sx2 + C1X1, y)
		LabOthTitle1_2.BackColor = LabelC1Title.BackColor
		LabOthTitle1_2.Font = LabelC1Title.Font
		LabOthTitle1_2.Size = LabelC1Title.Size
		LabOthTitle1_2.Text = LabelC1Title.Text
		LabOthTitle1_2.TextAlign = LabelC1Title.TextAlign

		LabOthTitle2_2.Location = New Point(sx2 + C2X1, y)
		LabOthTitle2_2.BackColor = LabelC2Title.BackColor
		LabOthTitle2_2.Font = LabelC2Title.Font
		LabOthTitle2_2.Size = LabelC2Title.Size
		LabOthTitle2_2.Text = LabelC2Title.Text
		LabOthTitle2_2.TextAlign = LabelC2Title.TextAlign


		Me.Controls.Add(LabOthTitleCD_2)
		Me.Controls.Add(LabOthTitleNM_2)
		Me.Controls.Add(LabOthTitle1_2)
		Me.Controls.Add(LabOthTitle2_2)


		' Tag -1 marks headers, so MouseMove keeps the cursor and Click returns early.
		LabelCdTitle.Tag = -1
		LabelNmTitle.Tag = -1
		LabOthTitleCD_2.Tag = -1
		LabOthTitleNM_2.Tag = -1
		LabOthTitle1_2.Tag = -1
		LabOthTitle2_2.Tag = -1


		AddHandler LabelCdTitle.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabelCdTitle.MouseLeave, AddressOf Me.LblCd_MouseLeave

		AddHandler LabelNmTitle.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabelNmTitle.MouseLeave, AddressOf Me.LblCd_MouseLeave

		AddHandler LabOthTitleCD_2.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabOthTitleCD_2.MouseLeave, AddressOf Me.LblCd_MouseLeave

		AddHandler LabOthTitleNM_2.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabOthTitleNM_2.MouseLeave, AddressOf Me.LblCd_MouseLeave

		AddHandler LabOthTitle1_2.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabOthTitle1_2.MouseLeave, AddressOf Me.LblCd_MouseLeave

		AddHandler LabOthTitle2_2.MouseMove, AddressOf Me.LblCd_MouseMove
		AddHandler LabOthTitle2_2.MouseLeave, AddressOf Me.LblCd_MouseLeave

		y = y + h + WakuW
		' sy is the top of the first data row, and the right half restarts from it.
		Dim sy As Integer = y

		Dim BackClr As System.Drawing.Color
		Dim j As Integer
		Dim x2 As Integer


		For i = 0 To Sys600_04_Pnl_MaxLb - 1
			' Parity restarts in each half, so row 25 of 50 takes the Data1 colour, like row 0.
			' TblN2 is a divisor, so the row count must not be 1.
			j = i Mod TblN2
			j = j Mod 2
			If j = 0 Then
				BackClr = LabelCdData1.BackColor
			Else
				BackClr = LabelCdData2.BackColor
			End If

			' x2 starts at 0 for the left half and switches to the right-half offset at the first
			' right row.
			If i = TblN2 Then
				x2 = sx2
				y = sy
			End If

			Dim LabCd As New Label
			Dim LabNm As New Label
			Dim Lab1 As New Label
			Dim Lab2 As New Label
			Dim LabVd As New Label

			LabCd.Location = New Point(CdX1 + x2, y)
			LabCd.Size = LabelCdTitle.Size
			LabCd.BackColor = BackClr
			LabCd.Font = LabelCdTitle.Font
			LabCd.Text = ""
			LabCd.TextAlign = ContentAlignment.MiddleRight

			LabNm.Location = New Point(NmX1 + x2, y)
			LabNm.Size = LabelNmTitle.Size
			LabNm.BackColor = BackClr
			LabNm.Font = LabelCdTitle.Font
			LabNm.Text = ""
			LabNm.TextAlign = ContentAlignment.MiddleLeft

			Lab1.Location = New Point(C1X1 + x2, y)
			Lab1.Size = LabelC1Title.Size
			Lab1.BackColor = BackClr
			Lab1.Font = LabelC1Title.Font
			Lab1.Text = ""
			Lab1.TextAlign = ContentAlignment.MiddleRight

			Lab2.Location = New Point(C2X1 + x2, y)
			Lab2.Size = LabelC2Title.Size
			Lab2.BackColor = BackClr
			Lab2.Font = LabelC2Title.Font
			Lab2.Text = ""
			Lab2.TextAlign = ContentAlignment.MiddleRight

			LabVd.Text = ""

			LabelCD(i) = LabCd
			LabelNm(i) = LabNm
			LabelC1(i) = Lab1
			LabelC2(i) = Lab2
			LabelVd(i) = LabVd

			Me.Controls.Add(LabCd)
			Me.Controls.Add(LabNm)
			Me.Controls.Add(Lab1)
			Me.Controls.Add(Lab2)

			AddHandler LabCd.Click, AddressOf Me.LblCd_Click
			AddHandler LabCd.MouseMove, AddressOf Me.LblCd_MouseMove
			AddHandler LabCd.MouseLeave, AddressOf Me.LblCd_MouseLeave

			AddHandler LabNm.Click, AddressOf Me.LblCd_Click
			AddHandler LabNm.MouseMove, AddressOf Me.LblCd_MouseMove
			AddHandler LabNm.MouseLeave, AddressOf Me.LblCd_MouseLeave

			AddHandler Lab1.Click, AddressOf Me.LblCd_Click
			AddHandler Lab1.MouseMove, AddressOf Me.LblCd_MouseMove
			AddHandler Lab1.MouseLeave, AddressOf Me.LblCd_MouseLeave

			AddHandler Lab2.Click, AddressOf Me.LblCd_Click
			AddHandler Lab2.MouseMove, AddressOf Me.LblCd_MouseMove
			AddHandler Lab2.MouseLeave, AddressOf Me.LblCd_MouseLeave

			y = y + h + WakuW
		Next

		' y is now below the last right-half row. The right half never has fewer rows than the
		' left, so this height fits both halves.
		Me.Size = New Size(Me.Width, y)

	End Sub

    Private Sub LblCd_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Lb1 As Label = CType(sender, Label)
        ' The Tag is converted to an integer here, and negative values mark header labels.
        Dim PnNum As Integer = Lb1.Tag

        If PnNum < 0 Then Return

        Dim Pg As Integer
        Dim ItmNum As Integer
        ' Splits the number into a page and an item index, for example 73 gives item 23.
        Pg = PnNum \ 50
        ItmNum = PnNum Mod 50

        Dim ChkOutForm As Form

        ' The dialog receives this row's labels from all five arrays plus the Data3 colour.
        ChkOutForm = New Sys600_04_PnlSel1(LabelCD(ItmNum), LabelNm(ItmNum), LabelC1(ItmNum), LabelC2(ItmNum), LabelVd(ItmNum), LabelCdData3.BackColor)

        ChkOutForm.StartPosition = FormStartPosition.CenterParent
        ChkOutForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        ChkOutForm.ShowDialog()
        ' ShowDialog blocks until the dialog closes, so disposing here is done only after the user
        ' is finished with it.
        ChkOutForm.Dispose()

    End Sub
    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim Lb1 As Label = CType(sender, Label)
        Dim PnNum As Integer = Lb1.Tag

        If PnNum >= 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.Hand
        End If

    End Sub
    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Resets the cursor on leaving any hooked label, header or data.
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

	Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)
		' Runs InitializeComponent first so the designer title labels exist before their sizes are
		' read.
		Call Me.New()
		Sys600_04_Pnl_MaxLb = TabPageInNN
		TblN2 = Sys600_04_Pnl_MaxLb \ 2
		' ReDim with MaxLb creates MaxLb+1 slots, and the loop fills 0 to MaxLb-1.
		' New_Create_Table needs these arrays allocated first.
		ReDim LabelCD(Sys600_04_Pnl_MaxLb)
		ReDim LabelNm(Sys600_04_Pnl_MaxLb)
		ReDim LabelC1(Sys600_04_Pnl_MaxLb)
		ReDim LabelC2(Sys600_04_Pnl_MaxLb)
		ReDim LabelVd(Sys600_04_Pnl_MaxLb)


		' The width must be set before New_Create_Table, because all column widths are derived
		' from it.
		Me.Size = New Size(wd, Me.Height)

		Call New_Create_Table()

	End Sub

End Class

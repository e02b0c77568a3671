''' <summary>
''' Builds a two-half table of label cells inside this control at run time, using the title labels
''' from InitializeComponent to set each column's width and style. The sizing constructor fixes the
''' row count, sizes the parallel Label arrays and sets the width, then calls New_Create_Table.
''' New_Create_Table positions the titles, clones them for the right half, creates every data cell,
''' stores the cells in the arrays and grows the control's height to fit. Data cells share one set
''' of handlers: a hand cursor over labels whose Tag is zero or more, and a click that opens a modal
''' Sys500_12_PnlSel1 with that row's labels.
''' </summary>
Public Class Sys500_12_Pnl

    Private Const WakuW = 1

    'New_Create_Table 変数の定義------>
    Friend LabelCD() As Label
    ''' <summary>
    ''' Together with LabelCD, these nine arrays are parallel: index i in each holds one cell of
    ''' table row i, filled by New_Create_Table for i from 0 to Sys500_12_Pnl_MaxLb - 1.
    ''' </summary>
    Friend LabelNm() As Label
    Friend LabelGr() As Label
    Friend LabelSm() As Label
    Friend LabelUp() As Label
    Friend LabelUm() As Label
    Friend LabelC1() As Label
    Friend LabelC2() As Label
    ''' <summary>
    ''' LabelVd cells are created and stored per row but never added to Controls, so they are not
    ''' shown; they are only handed to the row's dialog.
    ''' </summary>
    Friend LabelVd() As Label
    'New_Create_Table 変数の定義<------

    Private Sys500_12_Pnl_MaxLb As Integer = 50
    ''' <summary>
    ''' Rows per half: rows with an index below this go in the left half and the rest in the right.
    ''' Both defaults are replaced by the sizing constructor.
    ''' </summary>
    Private TblN2 As Integer = 25

    ''' <summary>
    ''' Must run after InitializeComponent and after the arrays are sized, since it reads the title
    ''' labels' sizes and writes into the arrays by index.
    ''' </summary>
    Private Sub New_Create_Table()

        ' Each half of the control holds one copy of the columns. Integer division drops any odd
        ' pixel, and that pixel goes to the right half through LCdSl: a width of 1001 gives 500
        ' and 501.
        Dim TaikaiW As Integer = Me.Width \ 2

        Dim aw1 As Integer = LabelCdTitle.Width
        Dim aw2 As Integer = LabelGrTitle.Width
        Dim aw3 As Integer = LabelSmTitle.Width
        Dim aw4 As Integer = LabelUpTitle.Width
        Dim aw6 As Integer = LabelUpTitle.Width
        Dim aw7 As Integer = LabelC1Title.Width
        Dim aw8 As Integer = LabelC2Title.Width
        ' The name column takes whatever width the other seven columns and nine 1-pixel gaps leave
        ' in the half. Example: a half of 500 with other widths 40, 30, 30, 50, 50, 40 and 40 (sum
        ' 280) gives 500 - 9 - 280 = 211.
        Dim aw5 As Integer = TaikaiW - 1 - aw1 - 1 - 1 - aw2 - 1 - aw3 - 1 - aw4 - 1 - aw6 - 1 - aw7 - 1 - aw8 - 1

        Dim LCdSl As Integer = Me.Width - TaikaiW
        Dim lwLt1 As Integer = 1
        ' Left edges accumulate column width plus a 1-pixel gap, in display order Cd, Nm, Gr, Sm,
        ' Up, Um, C1, C2. With aw1 = 40, the name column starts at 42.
        Dim lwLt2 As Integer = lwLt1 + aw1 + 1
        Dim lwLt3 As Integer = lwLt2 + aw5 + 1
        Dim lwLt4 As Integer = lwLt3 + aw2 + 1
        Dim lwLt5 As Integer = lwLt4 + aw3 + 1
        Dim lwLt6 As Integer = lwLt5 + aw4 + 1
        Dim lwLt7 As Integer = lwLt6 + aw6 + 1
        Dim lwLt8 As Integer = lwLt7 + aw7 + 1
        Dim lwLbT As Integer = LabelCdTitle.Height
        '----------------------->
        Dim lP As Integer
        Dim lTp1 As Integer = 1

        ' The title labels are moved and resized into the left half first, because every label
        ' created below copies their sizes.
        LabelCdTitle.Location = New Point(lwLt1, lTp1)
        LabelCdTitle.Size = New Size(aw1, lwLbT)
        LabelNmTitle.Location = New Point(lwLt2, lTp1)
        LabelNmTitle.Size = New Size(aw5, lwLbT)
        LabelGrTitle.Location = New Point(lwLt3, lTp1)
        LabelGrTitle.Size = New Size(aw2, lwLbT)
        LabelSmTitle.Location = New Point(lwLt4, lTp1)
        LabelSmTitle.Size = New Size(aw3, lwLbT)
        LabelUpTitle.Location = New Point(lwLt5, lTp1)
        LabelUpTitle.Size = New Size(aw4, lwLbT)
        LabelUmTitle.Location = New Point(lwLt6, lTp1)
        LabelUmTitle.Size = New Size(aw6, lwLbT)
        LabelC1Title.Location = New Point(lwLt7, lTp1)
        LabelC1Title.Size = New Size(aw7, lwLbT)
        LabelC2Title.Location = New Point(lwLt8, lTp1)
        LabelC2Title.Size = New Size(aw8, lwLbT)

        '------------------ス (2008/10/12)
        Dim Lbv As New Label
        ' Right-half titles copy the left titles' colour, font, size, text and alignment and are
        ' shifted right by LCdSl.
        Lbv.Location = New Point(LCdSl + lwLt1, lTp1)
        Lbv.BackColor = LabelCdTitle.BackColor
        Lbv.Font = LabelCdTitle.Font
        Lbv.Size = LabelCdTitle.Size
        Lbv.Text = LabelCdTitle.Text
        Lbv.TextAlign = LabelCdTitle.TextAlign

        Dim Lbv1 As New Label
        Lbv1.Location = New Point(LCdSl + lwLt2, lTp1)
        Lbv1.BackColor = LabelNmTitle.BackColor
        Lbv1.Font = LabelNmTitle.Font
        Lbv1.Size = LabelNmTitle.Size
        Lbv1.Text = LabelNmTitle.Text
        Lbv1.TextAlign = LabelNmTitle.TextAlign
        Dim Lbv7 As New Label
        Lbv7.Location = New Point(LCdSl + lwLt3, lTp1)
        Lbv7.BackColor = LabelGrTitle.BackColor
        Lbv7.Font = LabelGrTitle.Font
        Lbv7.Size = LabelGrTitle.Size
        Lbv7.Text = LabelGrTitle.Text
        Lbv7.TextAlign = LabelGrTitle.TextAlign

        Dim Lbv2 As New Label
        Lbv2.Location = New Point(LCdSl + lwLt4, lTp1)
        Lbv2.BackColor = LabelSmTitle.BackColor
        Lbv2.Font = LabelSmTitle.Font
        Lbv2.Size = LabelSmTitle.Size
        Lbv2.Text = LabelSmTitle.Text
        Lbv2.TextAlign = LabelSmTitle.TextAlign
        Dim Lbv3 As New Label
        Lbv3.Location = New Point(LCdSl + lwLt5, lTp1)
        Lbv3.BackColor = LabelUpTitle.BackColor
        Lbv3.Font = LabelUpTitle.Font
        Lbv3.Size = LabelUpTitle.Size
        Lbv3.Text = LabelUpTitle.Text
        Lbv3.TextAlign = LabelUpTitle.TextAlign

        Dim Lbv4 As New Label
        Lbv4.Location = New Point(LCdSl + lwLt6, lTp1)
        Lbv4.BackColor = LabelUmTitle.BackColor
        Lbv4.Font = LabelUmTitle.Font
        Lbv4.Size = LabelUmTitle.Size
        Lbv4.Text = LabelUmTitle.Text
        Lbv4.TextAlign = LabelUmTitle.TextAlign

        Dim Lbv5 As New Label
        Lbv5.Location = New Point(LCdSl + lwLt7, lTp1)
        Lbv5.BackColor = LabelC1Title.BackColor
        Lbv5.Font = LabelC1Title.Font
        Lbv5.Size = LabelC1Title.Size
        Lbv5.Text = LabelC1Title.Text
        Lbv5.TextAlign = LabelC1Title.TextAlign

        Dim Lbv6 As New Label
        Lbv6.Location = New Point(LCdSl + lwLt8, lTp1)
        Lbv6.BackColor = LabelC2Title.BackColor
        Lbv6.Font = LabelC2Title.Font
        Lbv6.Size = LabelC2Title.Size
        Lbv6.Text = LabelC2Title.Text
        Lbv6.TextAlign = LabelC2Title.TextAlign

        Me.Controls.Add(Lbv)
        Me.Controls.Add(Lbv1)
        Me.Controls.Add(Lbv7)
        Me.Controls.Add(Lbv2)
        Me.Controls.Add(Lbv3)
        Me.Controls.Add(Lbv4)
        Me.Controls.Add(Lbv5)
        Me.Controls.Add(Lbv6)

        ' A Tag of -1 marks a label as a title: LblCd_Click and LblCd_MouseMove act only when the
        ' Tag converts to zero or more.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        LabelGrTitle.Tag = -1
        LabelSmTitle.Tag = -1
        LabelUpTitle.Tag = -1
        LabelUmTitle.Tag = -1
        LabelC1Title.Tag = -1
        LabelC2Title.Tag = -1
        Lbv.Tag = -1
        Lbv1.Tag = -1
        Lbv7.Tag = -1
        Lbv2.Tag = -1
        Lbv3.Tag = -1
        Lbv4.Tag = -1
        Lbv5.Tag = -1
        Lbv6.Tag = -1

        ' タイトル部のコントロールにイベント追加
        AddHandler Lbv.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv1.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv1.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv7.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv7.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv2.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv3.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv3.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv4.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv4.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv5.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv5.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Lbv6.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Lbv6.MouseLeave, AddressOf LblCd_MouseLeave


        '----------------------<
        lP = 1 + lwLbT + 1
        '----------------------<

        Dim LbTopP As Integer = 0
        Dim LbCBck As Color
        Dim YY As Integer = lP
        ' Creates one row of cells per pass. YY is the top of the current row and LbTopP is the
        ' horizontal offset of the current half.
        For i As Integer = 0 To Sys500_12_Pnl_MaxLb - 1
            ' The stripe colour restarts in each half because the index is reduced modulo TblN2
            ' first. With TblN2 = 25, rows 0 and 25 both take LabelCdData1's colour, and rows 1
            ' and 26 take LabelCdData2's. A count of 1 makes TblN2 zero, and this Mod then throws
            ' DivideByZeroException.
            If i Mod TblN2 Mod 2 = 0 Then
                LbCBck = LabelCdData1.BackColor
            Else
                LbCBck = LabelCdData2.BackColor
            End If

            ' At the first row of the second half, cells move right by LCdSl and start again just
            ' under the titles.
            If i = TblN2 Then : LbTopP = LCdSl : YY = lP : End If

            Dim Lb As New Label
            Dim Lb1 As New Label
            Dim Lb7 As New Label
            Dim Lb2 As New Label
            Dim Lb3 As New Label
            Dim Lb4 As New Label
            Dim Lb5 As New Label
            Dim Lb6 As New Label
            Dim Lb8 As New Label

            Lb.Location = New Point(lwLt1 + LbTopP, YY)
            Lb.Size = LabelCdTitle.Size
            Lb.BackColor = LbCBck
            Lb.Font = LabelCdTitle.Font
            ' TextAlign values are ContentAlignment members: 64 is MiddleRight, 16 is MiddleLeft
            ' and 32 is MiddleCenter.
            Lb.Text = "" : Lb.TextAlign = 64

            Lb1.Location = New Point(lwLt2 + LbTopP, YY)
            Lb1.Size = LabelNmTitle.Size
            Lb1.BackColor = LbCBck
            Lb1.Font = LabelCdTitle.Font
            Lb1.Text = "" : Lb1.TextAlign = 16

            Lb7.Location = New Point(lwLt3 + LbTopP, YY)
            Lb7.Size = LabelGrTitle.Size
            Lb7.BackColor = LbCBck
            Lb7.Font = LabelGrTitle.Font
            Lb7.Text = "" : Lb7.TextAlign = 32

            Lb2.Location = New Point(lwLt4 + LbTopP, YY)
            Lb2.Size = LabelSmTitle.Size
            Lb2.BackColor = LbCBck
            Lb2.Font = LabelSmTitle.Font
            Lb2.Text = "" : Lb2.TextAlign = 32


            Lb3.Location = New Point(lwLt5 + LbTopP, YY)
            Lb3.Size = LabelUpTitle.Size
            Lb3.BackColor = LbCBck
            Lb3.Font = LabelUpTitle.Font
            Lb3.Text = "" : Lb3.TextAlign = 32

            Lb4.Location = New Point(lwLt6 + LbTopP, YY)
            Lb4.Size = LabelUmTitle.Size
            Lb4.BackColor = LbCBck
            Lb4.Font = LabelUmTitle.Font
            Lb4.Text = "" : Lb4.TextAlign = 32

            Lb5.Location = New Point(lwLt7 + LbTopP, YY)
            Lb5.Size = LabelC1Title.Size
            Lb5.BackColor = LbCBck
            Lb5.Font = LabelC1Title.Font
            Lb5.Text = "" : Lb5.TextAlign = 64

            Lb6.Location = New Point(lwLt8 + LbTopP, YY)
            Lb6.Size = LabelC2Title.Size
            Lb6.BackColor = LbCBck
            Lb6.Font = LabelC2Title.Font
            Lb6.Text = "" : Lb6.TextAlign = 64


            ' Lb8 gets only empty text, with no position and no Controls entry.
            Lb8.Text = ""

            ' Storing every cell at index i keeps the arrays aligned, so one index retrieves a
            ' whole row.
            LabelCD(i) = Lb
            LabelNm(i) = Lb1
            LabelGr(i) = Lb7
            LabelSm(i) = Lb2
            LabelUp(i) = Lb3
            LabelUm(i) = Lb4
            LabelC1(i) = Lb5
            LabelC2(i) = Lb6
            LabelVd(i) = Lb8
            Me.Controls.Add(Lb)
            Me.Controls.Add(Lb1)
            Me.Controls.Add(Lb7)
            Me.Controls.Add(Lb2)
            Me.Controls.Add(Lb3)
            Me.Controls.Add(Lb4)
            Me.Controls.Add(Lb5)
            Me.Controls.Add(Lb6)

            ' Data cells get Click as well as the cursor handlers, so every visible cell of a row
            ' leads to the same handler.
            AddHandler Lb.Click, AddressOf LblCd_Click
            AddHandler Lb.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb1.Click, AddressOf LblCd_Click
            AddHandler Lb1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb1.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb7.Click, AddressOf LblCd_Click
            AddHandler Lb7.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb7.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb2.Click, AddressOf LblCd_Click
            AddHandler Lb2.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb2.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb3.Click, AddressOf LblCd_Click
            AddHandler Lb3.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb3.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb4.Click, AddressOf LblCd_Click
            AddHandler Lb4.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb4.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb5.Click, AddressOf LblCd_Click
            AddHandler Lb5.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb5.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler Lb6.Click, AddressOf LblCd_Click
            AddHandler Lb6.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Lb6.MouseLeave, AddressOf LblCd_MouseLeave

            ' Rows are spaced by the title height plus a 1-pixel gap.
            YY += lwLbT + 1

        Next

        ' The height ends at the bottom of the last row created, which is in the right half. With
        ' an odd count such as 51, the right half has 26 rows to the left's 25, so it is the
        ' taller half.
        Me.Size = New Size(Me.Width, YY)

    End Sub

    ''' <summary>
    ''' Opens a modal Sys500_12_PnlSel1 for the clicked row, passing the row's nine labels and
    ''' LabelCdData3's colour, and disposes of it once closed.
    ''' </summary>
    Private Sub LblCd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lw As Label = CType(sender, Label)

        ' The Tag is read as a row index. A negative value, as on the titles, skips the dialog
        ' entirely.
        Dim lN1 As Integer = CInt(lw.Tag)
        Dim lN2 As Integer
        If 0 <= lN1 Then

            ' Values of 50 or more fold back by Mod 50, so a Tag of 73 selects row 23.
            lN2 = lN1 \ 50
            lN1 = lN1 Mod 50

            Dim frm As Sys500_12_PnlSel1

            frm = New Sys500_12_PnlSel1(LabelCD(lN1), _
            LabelNm(lN1), _
            LabelGr(lN1), _
            LabelSm(lN1), _
            LabelUp(lN1), _
            LabelUm(lN1), _
            LabelC1(lN1), _
            LabelC2(lN1), _
            LabelVd(lN1), _
            LabelCdData3.BackColor)

            frm.StartPosition = FormStartPosition.CenterParent
            frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            ' ShowDialog blocks until the dialog closes, so Dispose runs only afterward.
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Sets the cursor of this control, not of the label, and only over labels whose Tag is zero or
    ''' more. LblCd_MouseLeave restores the default cursor unconditionally.
    ''' </summary>
    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim lw As Label = CType(sender, Label)
        Dim lN1 As Integer = CInt(lw.Tag)

        If 0 <= lN1 Then
            MyBase.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' wd is the control's width and TabPageInNN is the total number of table rows, split between
    ''' the two halves.
    ''' </summary>
    Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)
        MyBase.New()

        InitializeComponent()
        Sys500_12_Pnl_MaxLb = TabPageInNN
        ' Integer division means 50 rows give 25 per half, while 51 rows give 25 on the left and
        ' 26 on the right.
        TblN2 = Sys500_12_Pnl_MaxLb \ 2

        ' ReDim with the count as the upper bound yields count + 1 elements. The loop fills
        ' indexes 0 to count - 1.
        ReDim LabelCD(Sys500_12_Pnl_MaxLb)
        ReDim LabelNm(Sys500_12_Pnl_MaxLb)
        ReDim LabelGr(Sys500_12_Pnl_MaxLb)
        ReDim LabelSm(Sys500_12_Pnl_MaxLb)
        ReDim LabelUp(Sys500_12_Pnl_MaxLb)
        ReDim LabelUm(Sys500_12_Pnl_MaxLb)
        ReDim LabelC1(Sys500_12_Pnl_MaxLb)
        ReDim LabelC2(Sys500_12_Pnl_MaxLb)
        ReDim LabelVd(Sys500_12_Pnl_MaxLb)

        ' The width must be set before the table is built because column widths are derived from
        ' Me.Width. The height is recomputed at the end of New_Create_Table.
        Me.Size = New Size(wd, Me.Height)

        '----------->
        'InitializeComponent()でタイトルラベルが設定されるので
        '動的コントロールので後付けのタイトル--->(データグリッドビュー基準--->)
        New_Create_Table()
        '<--------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Leaves the arrays unsized and builds no table, so only the controls from InitializeComponent
    ''' exist afterward.
    ''' </summary>
    Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class

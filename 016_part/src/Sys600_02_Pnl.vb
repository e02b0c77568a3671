''' <summary>
''' Builds a two-column table of labels on this panel and opens a row dialog when a table cell is
''' clicked. The sized constructor must store the row count, its half and the label arrays before
''' New_Create_Table runs, because the layout loop indexes those arrays and reads Me.Width.
''' New_Create_Table lays out a header row in each half of the panel and then creates the data rows,
''' first down the left half and then down the right. It records each row's labels in the five
''' Friend arrays, which LblCd_Click later reads by row index. All cells share the same click and
''' hover handlers, and a label's Tag decides whether it reacts.
''' </summary>
Public Class Sys600_02_Pnl

#Region " テーブル作成処理"

    Const WakuW As Integer = 1
    ''' <summary>
    ''' One element per table row, indexed by row number; New_Create_Table fills them and
    ''' LblCd_Click hands one row's set to the dialog.
    ''' </summary>
    Friend LabelCD() As Label
    Friend LabelNm() As Label
    Friend LabelC1() As Label
    Friend LabelC2() As Label
    Friend LabelVd() As Label

    ''' <summary>
    ''' Total number of rows over both columns; the sized constructor replaces the value of 50.
    ''' </summary>
    Private Sys600_02_Pnl_MaxLb As Integer = 50
    ''' <summary>
    ''' Row index at which the right column begins; rows below it go in the left column.
    ''' </summary>
    Private TblN2 As Integer = 50 \ 2

    ''=======================================================
    ''NAME:New_Create_Table
    ''機能:テーブルをラベルと項目数を元に自動作成する。
    ''     テーブル項目名は固定表示
    ''=======================================================
    Private Sub New_Create_Table()
        Dim i As Integer           'Loop count
        Dim GridY As Integer       'Table Y top
        Dim GridH As Integer       'Tabel High
        Dim GridX2 As Integer   'Table X2
        Dim GridW5 As Integer   '項目幅5
        Dim GridW6 As Integer   '項目幅6
        Dim GridW7 As Integer   '項目幅7
        Dim GridW8 As Integer   '項目幅8
        Dim GridX5 As Integer   '項目X5
        Dim GridX6 As Integer   '項目X6
        Dim GridX7 As Integer   '項目X7
        Dim GridX8 As Integer   '項目X8
        Dim GridW1 As Integer   '項目幅1
        '------------------------------
        'ヘッダーを表示する
        '------------------------------
        GridW1 = Me.Width \ 2
        '項目幅計算
        GridW6 = LabelCdTitle.Width
        GridW5 = LabelC1Title.Width
        GridW8 = LabelC2Title.Width
        ' The name column takes whatever width is left in one half after the three fixed columns
        ' and five 1-pixel borders. With Me.Width 800, GridW6 60 and GridW5 = GridW8 = 80, the
        ' result is 400-1-60-1-1-80-1-80-1 = 175.
        GridW7 = GridW1 - 1 - GridW6 - 1 - 1 - GridW5 - 1 - GridW8 - 1
        'ラベル位置計算
        GridX2 = Me.Width - GridW1
        GridX5 = 1
        GridX6 = GridX5 + GridW6 + 1  '(1=項目間枠)
        ' Continuing the same numbers, GridX6 is 62, GridX7 is 238 and GridX8 is 319. The last
        ' column then ends at 399, inside the 400-pixel half.
        GridX7 = GridX6 + GridW7 + 1  '(1=項目間枠)
        GridX8 = GridX7 + GridW5 + 1  '(1=項目間枠)
        GridH = LabelCdTitle.Height
        '位置、幅の設定
        GridY = 1 '(1=上枠)
        LabelCdTitle.Location = New Point(GridX5, GridY)
        LabelCdTitle.Size = New Size(GridW6, GridH)
        LabelNmTitle.Location = New Point(GridX6, GridY)
        LabelNmTitle.Size = New Size(GridW7, GridH)
        LabelC1Title.Location = New Point(GridX7, GridY)
        LabelC1Title.Size = New Size(GridW5, GridH)
        LabelC2Title.Location = New Point(GridX8, GridY)
        LabelC2Title.Size = New Size(GridW8, GridH)

        '項目数分のラベルを作成する。
        Dim LblCd As New Label
        Dim LblNm As New Label
        Dim LblVd As New Label

        LblCd.Location = New Point(GridX2 + GridX5, GridY)
        LblCd.BackColor = LabelCdTitle.BackColor
        LblCd.Font = LabelCdTitle.Font
        LblCd.Size = LabelCdTitle.Size
        LblCd.Text = LabelCdTitle.Text
        LblCd.TextAlign = LabelCdTitle.TextAlign

        LblNm.Location = New Point(GridX2 + GridX6, GridY)
        LblNm.BackColor = LabelNmTitle.BackColor
        LblNm.Font = LabelNmTitle.Font
        LblNm.Size = LabelNmTitle.Size
        LblNm.Text = LabelNmTitle.Text
        LblNm.TextAlign = LabelNmTitle.TextAlign

        LblVd.Location = New Point(GridX2 + GridX7, GridY)
        LblVd.BackColor = LabelC1Title.BackColor
        LblVd.Font = LabelC1Title.Font
        LblVd.Size = LabelC1Title.Size
        LblVd.Text = LabelC1Title.Text
        LblVd.TextAlign = LabelC1Title.TextAlign

        Dim LblEv As New Label
        LblEv.Location = New Point(GridX2 + GridX8, GridY)
        LblEv.BackColor = LabelC2Title.BackColor
        LblEv.Font = LabelC2Title.Font
        LblEv.Size = LabelC2Title.Size
        LblEv.Text = LabelC2Title.Text
        LblEv.TextAlign = LabelC2Title.TextAlign

        Controls.Add(LblCd)
        Controls.Add(LblNm)
        Controls.Add(LblVd)
        Controls.Add(LblEv)

        ' A Tag of -1 marks a label as a header, so LblCd_MouseMove keeps the default cursor over
        ' it and LblCd_Click ignores it.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        LblCd.Tag = -1
        LblNm.Tag = -1
        LblVd.Tag = -1
        LblEv.Tag = -1

        AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LblCd.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LblCd.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LblNm.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LblNm.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LblVd.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LblVd.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LblEv.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LblEv.MouseLeave, AddressOf LblCd_MouseLeave

        GridY = GridY + GridH + 1  '(1=ヘッダ下枠)

        '------------------------------
        'テーブルのラベル表示を作成
        '1-3-5行目と2-4-6行目の色を変える
        '画面幅がいっぱいなので縦を合わせる
        '------------------------------
        Dim myColor As Color
        Dim GridX0 As Integer   '項目X0
        Dim GridY0 As Integer   '項目Ｙ0
        GridX0 = 0
        GridY0 = GridY
        For i = 0 To Sys600_02_Pnl_MaxLb - 1
            ' Row parity restarts in each column, so both columns begin with the LabelCdData1
            ' colour. With TblN2 = 25, i = 25 is row 0 of the right column and so is even. If
            ' TabPageInNN is below 2, TblN2 is 0 and every row counts from i.
            If (If(i < TblN2, i, i - TblN2)) Mod 2 = 0 Then
                myColor = LabelCdData1.BackColor
            Else
                myColor = LabelCdData2.BackColor
            End If
            ' When the loop reaches the first right-column row, it moves to the right half and
            ' returns to the first data row under the header. If the row count is 1, TblN2 is 0
            ' and the only row goes straight to the right column.
            If i = TblN2 Then
                GridX0 = GridX2
                GridY0 = GridY
            End If
            '項目数分のラベルを作成する。
            Dim lblCd1 As New Label
            Dim lblNm1 As New Label
            Dim lblV11 As New Label
            Dim lblV21 As New Label
            ' This label gets only empty text; it is kept in LabelVd for the dialog but is never
            ' added to Controls.
            Dim lblEv1 As New Label
            lblCd1.Location = New Point(GridX5 + GridX0, GridY0)
            lblCd1.Size = LabelCdTitle.Size
            lblCd1.BackColor = myColor
            lblCd1.Font = LabelCdTitle.Font
            lblCd1.Text = ""
            lblCd1.TextAlign = ContentAlignment.MiddleRight
            lblNm1.Location = New Point(GridX6 + GridX0, GridY0)
            lblNm1.Size = LabelNmTitle.Size
            lblNm1.BackColor = myColor
            lblNm1.Font = LabelCdTitle.Font
            lblNm1.Text = ""
            lblNm1.TextAlign = ContentAlignment.MiddleLeft
            lblV11.Location = New Point(GridX7 + GridX0, GridY0)
            lblV11.Size = LabelC1Title.Size
            lblV11.BackColor = myColor
            lblV11.Font = LabelC1Title.Font
            lblV11.Text = ""
            lblV11.TextAlign = ContentAlignment.MiddleRight
            lblV21.Location = New Point(GridX8 + GridX0, GridY0)
            lblV21.Size = LabelC2Title.Size
            lblV21.BackColor = myColor
            lblV21.Font = LabelC2Title.Font
            lblV21.Text = ""
            lblV21.TextAlign = ContentAlignment.MiddleRight
            lblEv1.Text = ""

            LabelCD(i) = lblCd1
            LabelNm(i) = lblNm1
            LabelC1(i) = lblV11
            LabelC2(i) = lblV21
            LabelVd(i) = lblEv1

            Controls.Add(lblCd1)
            Controls.Add(lblNm1)
            Controls.Add(lblV11)
            Controls.Add(lblV21)

            AddHandler lblCd1.Click, AddressOf LblCd_Click
            AddHandler lblCd1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler lblCd1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler lblNm1.Click, AddressOf LblCd_Click
            AddHandler lblNm1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler lblNm1.MouseLeave, AddressOf LblCd_MouseLeave


            AddHandler lblV11.Click, AddressOf LblCd_Click
            AddHandler lblV11.MouseMove, AddressOf LblCd_MouseMove
            AddHandler lblV11.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler lblV21.Click, AddressOf LblCd_Click
            AddHandler lblV21.MouseMove, AddressOf LblCd_MouseMove
            AddHandler lblV21.MouseLeave, AddressOf LblCd_MouseLeave

            GridY0 = GridY0 + GridH + 1  '(1=項目間枠)
        Next
        ' The height ends at the bottom of the last row built, which belongs to the right column.
        ' With a 20-pixel header height and 50 rows, that is 1+20+1 plus 25×21, giving 547. An odd
        ' count such as 51 puts 26 rows on the right, so the taller column sets the height.
        Me.Size = New Size(Me.Width, GridY0)

    End Sub

#End Region

    ''' <summary>
    ''' Opens a modal editor for the clicked row. Any label whose Tag is negative does nothing.
    ''' </summary>
    Private Sub LblCd_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs)
        Const prevProc As String = "LblCd_Click"
        Dim lbl As Label = DirectCast(sender, Label)
        Dim setnum As Integer
        Dim pgnum As Integer
        Dim idxnum As Integer
        Dim pnewLB As Sys600_02_PnlSel1
        setnum = CInt(lbl.Tag)
        If 0 <= setnum Then
            ' The tag splits into a page and an index by Sys600_02_Pnl_MaxLb; with 50 rows a tag
            ' of 73 gives index 23.
            pgnum = setnum \ Sys600_02_Pnl_MaxLb
            idxnum = setnum Mod Sys600_02_Pnl_MaxLb
            ' The dialog receives that row's five labels plus the LabelCdData3 colour. ShowDialog
            ' blocks until the dialog closes, and the dialog is disposed right after.
            pnewLB = New Sys600_02_PnlSel1(LabelCD(idxnum), LabelNm(idxnum), LabelC1(idxnum), LabelC2(idxnum), LabelVd(idxnum), LabelCdData3.BackColor)
            pnewLB.StartPosition = FormStartPosition.CenterParent
            pnewLB.FormBorderStyle = FormBorderStyle.FixedToolWindow
            pnewLB.ShowDialog()
            pnewLB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Shows the hand cursor for the whole panel while the mouse is over a label with a
    ''' non-negative Tag; LblCd_MouseLeave sets it back.
    ''' </summary>
    Private Sub LblCd_MouseMove(ByVal sender As System.Object, _
                                ByVal e As System.Windows.Forms.MouseEventArgs)
        Const prevProc As String = "LblCd_MouseMove"
        Dim lbl As Label = DirectCast(sender, Label)
        Dim setnum As Integer
        setnum = CInt(lbl.Tag)
        If 0 <= setnum Then
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LblCd_MouseLeave(ByVal sender As Object, _
                                 ByVal e As System.EventArgs)
        Const prevProc As String = "LblCd_MouseLeave"
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' wd sets the panel width the layout splits in half, and TabPageInNN sets the total row count.
    ''' </summary>
    Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)
        ' この呼び出しは、Window フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を設定します。
        Me.Sys600_02_Pnl_MaxLb = TabPageInNN
        ' Integer division: 50 rows give 25 per column, while 51 give 25 on the left and 26 on the
        ' right.
        Me.TblN2 = Me.Sys600_02_Pnl_MaxLb \ 2

        ' ReDim takes an upper bound, so each array holds TabPageInNN + 1 slots; the loop fills
        ' indexes 0 to TabPageInNN - 1.
        ReDim Me.LabelCD(Me.Sys600_02_Pnl_MaxLb)
        ReDim Me.LabelNm(Me.Sys600_02_Pnl_MaxLb)
        ReDim Me.LabelC1(Me.Sys600_02_Pnl_MaxLb)
        ReDim Me.LabelC2(Me.Sys600_02_Pnl_MaxLb)
        ReDim Me.LabelVd(Me.Sys600_02_Pnl_MaxLb)

        ' The width must be set before the table is built, because New_Create_Table derives every
        ' column position from Me.Width.
        Me.Size = New Size(wd, Me.Height)

        '初期表示時のテーブル作成処理
        New_Create_Table()

    End Sub

    ''' <summary>
    ''' Runs only the designer setup; no table is built and the label arrays stay unallocated.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Window フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

End Class

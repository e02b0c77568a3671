' Builds a grid of labels on this panel when it is constructed, and opens a modal selection dialog
' for the row the user clicks. The sizing constructor stores the row count, allocates the five
' label arrays and calls New_Create_Table. That method copies the designer's header and sample
' labels into a left block and a right block of rows. The first TblN2 rows fill the left half and
' the rest fill the right half. The visible generated labels share one set of click and mouse
' handlers, which read each label's Tag to skip headers and to pick the row.
Option Strict Off
Option Explicit On

Imports JBox.Server
Imports JBox.WebServer
Imports JBox.Static

Public Class Sys600_08_Pnl

  ''' <summary>
  ''' InitializeComponent must run before New_Create_Table, because the layout reads the designer
  ''' title labels' widths, heights and fonts. The width from wd must also be set before the grid is
  ''' built, since the half-width split comes from Me.Width.
  ''' </summary>
  Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)

    MyBase.New()


    'この呼び出しは、Windows Form Designer で必要です。
    InitializeComponent()


    Sys600_08_Pnl_MaxLb = TabPageInNN

    ' TabPageInNN must be at least 2. A TblN2 of 0 puts every row on the right side. With an
    ' odd count the right side gets the extra row, e.g. 7 rows gives 3 left and 4 right.
    TblN2 = Sys600_08_Pnl_MaxLb \ 2
    '''Sys600_00DataGridのｶﾗﾑ項目
    ReDim LabelCD(Sys600_08_Pnl_MaxLb)
    ' Each array gets MaxLb+1 slots (indices 0 to MaxLb), but only 0 to MaxLb-1 are filled, so the
    ' last slot stays Nothing.
    ReDim LabelNm(Sys600_08_Pnl_MaxLb)
    ReDim LabelC1(Sys600_08_Pnl_MaxLb)
    ReDim LabelC2(Sys600_08_Pnl_MaxLb)
    ReDim LabelVd(Sys600_08_Pnl_MaxLb)

    '''Sys600_00DataGrid全体のｻｲｽﾞ
    Me.Size = New System.Drawing.Size(wd, Me.Height)


    'グリッドを作る
    New_Create_Table()


  End Sub

  ''' <summary>
  ''' Designer constructor: it builds no rows and allocates no label arrays.
  ''' </summary>
  Public Sub New()

    MyBase.New()

    'この呼び出しは、Windows Form Designer で必要です。
    InitializeComponent()

  End Sub


  ''' <summary>
  ''' Lays out identical column sets in each half of the panel, with a header row on top, then
  ''' stacks data rows under each header and shrinks the panel height to fit.
  ''' </summary>
  Private Sub New_Create_Table()
    Dim TitleH As Integer, Idx As Integer
    Dim C1Title2 As System.Windows.Forms.Label, C2Title2 As System.Windows.Forms.Label
    Dim CdTitle2 As New System.Windows.Forms.Label
    Dim NmTitle2 As New System.Windows.Forms.Label
    C1Title2 = New System.Windows.Forms.Label
    C2Title2 = New System.Windows.Forms.Label
    Dim LblC1 As System.Windows.Forms.Label, LblC2 As System.Windows.Forms.Label
    Dim RowColor As System.Drawing.Color
    Dim LblCd As System.Windows.Forms.Label, LblNm As System.Windows.Forms.Label, LblVd As System.Windows.Forms.Label
    Dim CdW As Integer, NmW As Integer, C1W As Integer, C2W As Integer

    Dim HalfW As Integer = Me.Width \ 2
    CdW = LabelCdTitle.Width
    C1W = LabelC1Title.Width
    C2W = LabelC2Title.Width
    ' The name column takes whatever is left of the half width after the other columns and five
    ' one-pixel gaps. For example, Width 600, CdW 60, C1W 50 and C2W 50 give NmW = 300 - 5 - 160 =
    ' 135.
    NmW = HalfW - WakuW - CdW - WakuW - WakuW - C1W - WakuW - C2W - WakuW

    Dim CdX As Integer, NmX As Integer, C1X As Integer, C2X As Integer
    ' With an odd width the right half is one pixel wider: a width of 601 gives HalfW 300 and
    ' RightX 301.
    Dim RightX As Integer = Me.Width - HalfW
    CdX = WakuW
    NmX = CdX + CdW + WakuW
    C1X = NmX + NmW + WakuW
    C2X = C1X + C1W + WakuW

    TitleH = LabelCdTitle.Height
    Dim OffsetX As Integer
    Dim TopY As Integer = WakuW
    Dim RowY As Integer

    '見出し(左側)
    LabelCdTitle.Location = New System.Drawing.Point(CdX, TopY)
    LabelCdTitle.Size = New System.Drawing.Size(CdW, TitleH)
    LabelNmTitle.Location = New System.Drawing.Point(NmX, TopY)
    LabelNmTitle.Size = New System.Drawing.Size(NmW, TitleH)
    LabelC1Title.Location = New System.Drawing.Point(C1X, TopY)
    LabelC1Title.Size = New System.Drawing.Size(C1W, TitleH)
    LabelC2Title.Location = New System.Drawing.Point(C2X, TopY)
    LabelC2Title.Size = New System.Drawing.Size(C2W, TitleH)

    '見出し(右側)
    CdTitle2.Location = New System.Drawing.Point(RightX + CdX, TopY)
    ' The right-side headers copy the look and text of the designer headers, so changes made to
    ' the designer labels carry over to both sides.
    CdTitle2.BackColor = LabelCdTitle.BackColor
    CdTitle2.Font = LabelCdTitle.Font
    CdTitle2.Size = LabelCdTitle.Size
    CdTitle2.Text = LabelCdTitle.Text
    CdTitle2.TextAlign = LabelCdTitle.TextAlign

    NmTitle2.Location = New System.Drawing.Point(RightX + NmX, TopY)
    NmTitle2.BackColor = LabelNmTitle.BackColor
    NmTitle2.Font = LabelNmTitle.Font
    NmTitle2.Size = LabelNmTitle.Size
    NmTitle2.Text = LabelNmTitle.Text
    NmTitle2.TextAlign = LabelNmTitle.TextAlign

    C1Title2.Location = New System.Drawing.Point(RightX + C1X, TopY)
    C1Title2.BackColor = LabelC1Title.BackColor
    C1Title2.Font = LabelC1Title.Font
    C1Title2.Size = LabelC1Title.Size
    C1Title2.Text = LabelC1Title.Text
    C1Title2.TextAlign = LabelC1Title.TextAlign

    C2Title2.Location = New System.Drawing.Point(RightX + C2X, TopY)
    C2Title2.BackColor = LabelC2Title.BackColor
    C2Title2.Font = LabelC2Title.Font
    C2Title2.Size = LabelC2Title.Size
    C2Title2.Text = LabelC2Title.Text
    C2Title2.TextAlign = LabelC2Title.TextAlign

    Me.Controls.Add(CdTitle2)
    Me.Controls.Add(NmTitle2)
    Me.Controls.Add(C1Title2)
    Me.Controls.Add(C2Title2)

    ' A Tag of -1 marks a header. The click handler exits on it, and the mouse-move handler keeps
    ' the default cursor over it.
    LabelCdTitle.Tag = -1
    LabelNmTitle.Tag = -1
    CdTitle2.Tag = -1
    NmTitle2.Tag = -1
    C1Title2.Tag = -1
    C2Title2.Tag = -1

    AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
    AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave
    AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
    AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave
    AddHandler CdTitle2.MouseMove, AddressOf LblCd_MouseMove
    AddHandler CdTitle2.MouseLeave, AddressOf LblCd_MouseLeave
    AddHandler NmTitle2.MouseMove, AddressOf LblCd_MouseMove
    AddHandler NmTitle2.MouseLeave, AddressOf LblCd_MouseLeave
    AddHandler C1Title2.MouseMove, AddressOf LblCd_MouseMove
    AddHandler C1Title2.MouseLeave, AddressOf LblCd_MouseLeave
    AddHandler C2Title2.MouseMove, AddressOf LblCd_MouseMove
    AddHandler C2Title2.MouseLeave, AddressOf LblCd_MouseLeave

    '明細行
    TopY = TopY + TitleH + WakuW
    OffsetX = 0
    RowY = TopY
    For Idx = 0 To Sys600_08_Pnl_MaxLb - 1
      ' The index is rebased at the start of the right half so that each side begins with the
      ' Data1 colour. With TblN2 = 3, rows 0, 1 and 2 get colours 1, 2, 1, and row 3 starts again
      ' at 1.
      If (Idx - If(Idx < TblN2, 0, TblN2)) Mod 2 = 0 Then
        RowColor = LabelCdData1.BackColor
      Else
        RowColor = LabelCdData2.BackColor
      End If

      '後半は右側に表示する
      If Idx = TblN2 Then
        ' From this row on, columns shift by RightX and rows restart just below the header.
        OffsetX = RightX
        RowY = TopY
      End If

      LblCd = New System.Windows.Forms.Label
      LblNm = New System.Windows.Forms.Label
      LblC1 = New System.Windows.Forms.Label
      LblC2 = New System.Windows.Forms.Label
      LblVd = New System.Windows.Forms.Label

      LblCd.Location = New System.Drawing.Point(CdX + OffsetX, RowY)
      LblCd.Size = LabelCdTitle.Size
      LblCd.BackColor = RowColor
      LblCd.Font = LabelCdTitle.Font
      LblCd.Text = ""
      LblCd.TextAlign = System.Drawing.ContentAlignment.MiddleRight

      LblNm.Location = New System.Drawing.Point(NmX + OffsetX, RowY)
      LblNm.Size = LabelNmTitle.Size
      LblNm.BackColor = RowColor
      LblNm.Font = LabelCdTitle.Font
      LblNm.Text = ""
      LblNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

      LblC1.Location = New System.Drawing.Point(C1X + OffsetX, RowY)
      LblC1.Size = LabelC1Title.Size
      LblC1.BackColor = RowColor
      LblC1.Font = LabelC1Title.Font
      LblC1.Text = ""
      LblC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight

      LblC2.Location = New System.Drawing.Point(C2X + OffsetX, RowY)
      LblC2.Size = LabelC2Title.Size
      LblC2.BackColor = RowColor
      LblC2.Font = LabelC2Title.Font
      LblC2.Text = ""
      LblC2.TextAlign = System.Drawing.ContentAlignment.MiddleRight

      ' LblVd gets no position, no handlers and is never added to the panel. It exists only to be
      ' stored and handed to the dialog with the rest of its row.
      LblVd.Text = ""

      LabelCD(Idx) = LblCd
      LabelNm(Idx) = LblNm
      LabelC1(Idx) = LblC1
      LabelC2(Idx) = LblC2
      LabelVd(Idx) = LblVd

      Me.Controls.Add(LblCd)
      Me.Controls.Add(LblNm)
      Me.Controls.Add(LblC1)
      Me.Controls.Add(LblC2)

      ' All four visible cells of a row share the same handlers, so clicking any of them opens the
      ' dialog for that row.
      AddHandler LblCd.Click, AddressOf LblCd_Click
      AddHandler LblCd.MouseMove, AddressOf LblCd_MouseMove
      AddHandler LblCd.MouseLeave, AddressOf LblCd_MouseLeave
      AddHandler LblNm.Click, AddressOf LblCd_Click
      AddHandler LblNm.MouseMove, AddressOf LblCd_MouseMove
      AddHandler LblNm.MouseLeave, AddressOf LblCd_MouseLeave
      AddHandler LblC1.Click, AddressOf LblCd_Click
      AddHandler LblC1.MouseMove, AddressOf LblCd_MouseMove
      AddHandler LblC1.MouseLeave, AddressOf LblCd_MouseLeave
      AddHandler LblC2.Click, AddressOf LblCd_Click
      AddHandler LblC2.MouseMove, AddressOf LblCd_MouseMove
      AddHandler LblC2.MouseLeave, AddressOf LblCd_MouseLeave

      RowY = RowY + TitleH + WakuW
    Next

    ' RowY is now one row step past the last row of the longer side, which is the right side when
    ' the count is odd, so that value becomes the panel height.
    Me.Size = New System.Drawing.Size(Me.Width, RowY)
  End Sub


  ''' <summary>
  ''' Splits the clicked label's Tag into a group and a row within 50, then shows the dialog for
  ''' that row's five labels.
  ''' </summary>
  Private Sub LblCd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim Mp As System.Windows.Forms.Label
    Mp = CType(sender, Label)
    Dim Num As Integer, ColN3 As Integer

    Dim ctTag As Integer = Mp.Tag

    If ctTag < 0 Then Exit Sub

    ' A Tag of 73, for example, gives Num 1 and ColN3 23.
    Num = ctTag \ 50  'イチパクの単位　通常は0〜49　50Pの場合数字は50Pグループ数
    ColN3 = ctTag Mod 50 '上記のグループ数内の行数

    'シンボルケース設定   
    Dim myDialog As New Sys600_08_PnlSel1(LabelCD(ColN3), LabelNm(ColN3), LabelC1(ColN3), LabelC2(ColN3), LabelVd(ColN3), LabelCdData3.BackColor)
    ' The dialog receives the row's five labels and the Data3 sample colour.
    myDialog.StartPosition = FormStartPosition.CenterParent
    myDialog.FormBorderStyle = FormBorderStyle.FixedToolWindow

    'モーダルダイアログとして画面表示する 
    myDialog.ShowDialog()
    ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
    myDialog.Dispose()

  End Sub

  Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim Mp As System.Windows.Forms.Label
    Mp = CType(sender, Label)
    ' The hand cursor appears only over labels whose Tag is 0 or more. MouseLeave restores the
    ' default cursor.
    If CType(Mp.Tag, Integer) >= 0 Then Me.Cursor = Cursors.Hand
  End Sub

  Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    Me.Cursor = Cursors.Default

  End Sub

  Private Const WakuW As Integer = 1 'エリア幅は1每(コントロール外2枚の枠が1,コントロール内1,Labelの文字がコントロールに触れる場合に確保する幅が1)

  ''' <summary>
  ''' These arrays are indexed by row number. The same index across the five arrays makes up one
  ''' row.
  ''' </summary>
  Friend LabelCD() As Label
  Friend LabelNm() As Label
  Friend LabelC1() As Label
  Friend LabelC2() As Label
  Friend LabelVd() As Label


  ''' <summary>
  ''' Both values are overwritten by the sizing constructor, where TblN2 becomes half of the row
  ''' count.
  ''' </summary>
  Dim Sys600_08_Pnl_MaxLb As Integer = 50 '最大表示行数
  Dim TblN2 As Integer = 25

End Class

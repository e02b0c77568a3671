' Builds a panel of clickable label rows split into a left and a right half, and opens a selection
' dialog for whichever row is clicked. The parameterized constructor sets the row count, sizes
' five parallel label arrays and then calls New_Create_Table. New_Create_Table lays out one header
' row per half and fills the arrays, so each row index is shared by LabelCD, LabelNm, LabelC1,
' LabelC2 and LabelVd. The click handler hands the five labels at one index to Sys500_02_PnlSel1.
' Labels tagged -1 are ignored by the click and hover handlers.
Option Strict Off
Option Explicit On 
Imports JBOXLIB.BoxCheck_TextType
Imports JBOXLIB.BoxCheck_ID
Imports System.Windows.Forms
Imports System.Drawing 'System.Drawing.Color.FromArgb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports VbReport.VRXsCtl

#Region "Coding"
Partial Public Class Sys500_02_Pnl

#Region "Declarations"

    ''' <summary>
    ''' Only stored by the constructor; nothing in this file reads it.
    ''' </summary>
    Dim SqlConStr As String = ""
    ''' <summary>
    ''' The defaults 50 here and 25 in TblN2 apply only until the parameterized constructor replaces
    ''' both from its row-count argument.
    ''' </summary>
    Dim Sys500_02_Pnl_MaxLb As Integer = 50
    Dim TblN2 As Integer = 25

    ''' <summary>
    ''' One-pixel gap placed before every column and below every row.
    ''' </summary>
    Const WakuW As Integer = 1

    Friend LabelCD() As System.Windows.Forms.Label
    Friend LabelNm() As System.Windows.Forms.Label
    Friend LabelC1() As System.Windows.Forms.Label
    Friend LabelC2() As System.Windows.Forms.Label
    ''' <summary>
    ''' LabelVd entries are built per row but never added to Controls, so they are not drawn and
    ''' only travel with the row to the dialog.
    ''' </summary>
    Friend LabelVd() As System.Windows.Forms.Label
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Must run after the arrays are sized and Me.Width is set. Code, count and C2 column widths
    ''' come from the designer title labels, and the name column absorbs the remaining width of each
    ''' half.
    ''' </summary>
    Private Sub New_Create_Table()
        Dim WakuH As Integer

        Dim N1W As Integer = Me.Width \ 2
        Dim L As Integer
        L = Me.LabelCdTitle.Width
        Dim ZW As Integer = Me.LabelC1Title.Width
        Dim CW As Integer = Me.LabelC2Title.Width

        Dim M As Integer
        ' Subtracts the three fixed columns and five gaps from half the width; e.g. Width 800 with
        ' column widths 60, 80 and 80 gives 400 - 5 - 220 = 175.
        M = N1W - 1 - L - 1 - 1 - ZW - 1 - CW - 1
        ' Left edge of the right half; taking Width minus the half keeps an odd leftover pixel on
        ' the right half.
        Dim N2X As Integer = Me.Width - N1W

        Dim X1 As Integer = WakuW
        Dim X2 As Integer = X1 + L + WakuW
        Dim X3 As Integer = X2 + M + WakuW
        Dim X4 As Integer = X3 + ZW + WakuW
        WakuH = Me.LabelCdTitle.Height

        Dim NewLabel1 As New Label
        Dim NewLabel3 As New Label

        Dim nLabel2 As New Label
        Dim nLabel4 As New Label
        Dim Y1 As Integer = WakuW
        Me.LabelCdTitle.Location = New Point(X1, Y1)
        Me.LabelCdTitle.Size = New Size(L, WakuH)

        Me.LabelNmTitle.Location = New Point(X2, Y1)
        Me.LabelNmTitle.Size = New Size(M, WakuH)

        Me.LabelC1Title.Location = New Point(X3, Y1)
        Me.LabelC1Title.Size = New Size(ZW, WakuH)
        Me.LabelC2Title.Location = New Point(X4, Y1)
        Me.LabelC2Title.Size = New Size(CW, WakuH)

        ' The right half gets its own header, copied from the designer headers and offset by N2X.
        NewLabel1.Location = New Point(N2X + X1, Y1)
        NewLabel1.BackColor = Me.LabelCdTitle.BackColor
        NewLabel1.Font = Me.LabelCdTitle.Font
        NewLabel1.Size = Me.LabelCdTitle.Size
        NewLabel1.Text = LabelCdTitle.Text
        NewLabel1.TextAlign = LabelCdTitle.TextAlign


        NewLabel3.Location = New Point(N2X + X2, Y1)
        NewLabel3.BackColor = Me.LabelNmTitle.BackColor
        NewLabel3.Font = Me.LabelNmTitle.Font
        NewLabel3.Size = Me.LabelNmTitle.Size
        NewLabel3.Text = LabelNmTitle.Text
        NewLabel3.TextAlign = LabelNmTitle.TextAlign


        nLabel2.Location = New Point(N2X + X3, Y1)
        nLabel2.BackColor = Me.LabelC1Title.BackColor
        nLabel2.Font = Me.LabelC1Title.Font
        nLabel2.Size = Me.LabelC1Title.Size
        nLabel2.Text = LabelC1Title.Text
        nLabel2.TextAlign = LabelC1Title.TextAlign

        nLabel4.Location = New Point(N2X + X4, Y1)
        nLabel4.BackColor = Me.LabelC2Title.BackColor
        nLabel4.Font = Me.LabelC2Title.Font
        nLabel4.Size = Me.LabelC2Title.Size
        nLabel4.Text = LabelC2Title.Text
        nLabel4.TextAlign = LabelC2Title.TextAlign

        Me.Controls.Add(NewLabel1)
        Me.Controls.Add(NewLabel3)

        Me.Controls.Add(nLabel2)
        Me.Controls.Add(nLabel4)

        ' Tag -1 makes LblCd_Click skip these headers and LblCd_MouseMove leave the cursor
        ' unchanged.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        NewLabel1.Tag = -1
        NewLabel3.Tag = -1
        nLabel2.Tag = -1
        nLabel4.Tag = -1


        AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler NewLabel1.MouseMove, AddressOf LblCd_MouseMove
        AddHandler NewLabel1.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler NewLabel3.MouseMove, AddressOf LblCd_MouseMove
        AddHandler NewLabel3.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler nLabel2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler nLabel2.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler nLabel4.MouseMove, AddressOf LblCd_MouseMove
        AddHandler nLabel4.MouseLeave, AddressOf LblCd_MouseLeave


        ' Data rows start one gap below the header row.
        Y1 = Y1 + WakuH + WakuW

        Dim X As Integer
        Dim Y As Integer

        Dim ColorSeq As Color


        X = 0
        Y = Y1
        For D As Integer = 0 To Sys500_02_Pnl_MaxLb - 1

            ' Parsed as (D Mod TblN2) Mod 2, so striping restarts at each half's first row and
            ' both halves begin with LabelCdData1's color. A row count of 0 or 1 makes TblN2 zero,
            ' and this Mod then throws.
            If D Mod TblN2 Mod 2 = 0 Then
                ColorSeq = LabelCdData1.BackColor
            Else
                ColorSeq = LabelCdData2.BackColor
            End If

            ' Row TblN2 moves layout to the right half and back to the first data row; e.g. 50
            ' rows put 0 to 24 on the left and 25 to 49 on the right.
            If D = TblN2 Then
                X = N2X
                Y = Y1
            End If

            Dim NewLabel As New Label
            Dim nLabel As New Label

            Dim Label3 As New Label
            Dim Label4 As New Label

            Dim Label5 As New Label


            NewLabel.Location = New Point(X1 + X, Y)
            NewLabel.Size = Me.LabelCdTitle.Size
            NewLabel.BackColor = ColorSeq
            NewLabel.Font = Me.LabelCdTitle.Font
            NewLabel.Text = ""
            NewLabel.TextAlign = ContentAlignment.MiddleRight

            nLabel.Location = New Point(X2 + X, Y)
            nLabel.Size = Me.LabelNmTitle.Size
            nLabel.BackColor = ColorSeq
            nLabel.Font = Me.LabelCdTitle.Font
            nLabel.Text = ""
            nLabel.TextAlign = ContentAlignment.MiddleLeft

            Label3.Location = New Point(X3 + X, Y)
            Label3.Size = Me.LabelC1Title.Size
            Label3.BackColor = ColorSeq
            Label3.Font = Me.LabelC1Title.Font
            Label3.Text = ""
            Label3.TextAlign = ContentAlignment.MiddleRight

            Label4.Location = New Point(X4 + X, Y)
            Label4.Size = Me.LabelC2Title.Size
            Label4.BackColor = ColorSeq
            Label4.Font = Me.LabelC2Title.Font
            Label4.Text = ""
            Label4.TextAlign = ContentAlignment.MiddleRight


            Label5.Text = ""

            ' Filling all five arrays at index D keeps them parallel, which LblCd_Click relies on.
            LabelCD(D) = NewLabel
            LabelNm(D) = nLabel
            LabelC1(D) = Label3
            LabelC2(D) = Label4
            LabelVd(D) = Label5

            Me.Controls.Add(NewLabel)
            Me.Controls.Add(nLabel)
            Me.Controls.Add(Label3)
            Me.Controls.Add(Label4)
            AddHandler NewLabel.Click, AddressOf LblCd_Click
            AddHandler NewLabel.MouseMove, AddressOf LblCd_MouseMove
            AddHandler NewLabel.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler nLabel.Click, AddressOf LblCd_Click
            AddHandler nLabel.MouseMove, AddressOf LblCd_MouseMove
            AddHandler nLabel.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler Label3.Click, AddressOf LblCd_Click
            AddHandler Label3.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Label3.MouseLeave, AddressOf LblCd_MouseLeave


            AddHandler Label4.Click, AddressOf LblCd_Click
            AddHandler Label4.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Label4.MouseLeave, AddressOf LblCd_MouseLeave

            ' Advances one row height plus gap.
            Y = Y + WakuH + WakuW

        Next
        ' Height is set from the last Y, which belongs to the right half; with an odd count that
        ' half holds the extra row.
        Me.Size = New Size(Me.Width, Y)
    End Sub

#End Region

#Region "Event Proc"


    ''' <summary>
    ''' Opens a modal editor for the clicked row; headers (Tag -1) are ignored.
    ''' </summary>
    Private Sub LblCd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rObjLbl As Label
        Dim nObjLbl As Integer
        Dim pnl As Sys500_02_PnlSel1

        rObjLbl = CType(sender, Label)

        ' With Option Strict Off, Tag is converted to Integer at run time.
        nObjLbl = rObjLbl.Tag
        If nObjLbl >= 0 Then

            ' The Tag is split as block*50 + row and only the row is used; e.g. Tag 73 gives B 1
            ' and N 23.
            Dim B As Integer = nObjLbl \ 50
            Dim N As Integer = nObjLbl Mod 50

            ' Passes the row's five labels and LabelCdData3's color to the dialog.
            pnl = New Sys500_02_PnlSel1(LabelCD(N), LabelNm(N), LabelC1(N), LabelC2(N), LabelVd(N), LabelCdData3.BackColor)
            pnl.StartPosition = FormStartPosition.CenterParent
            pnl.FormBorderStyle = FormBorderStyle.FixedToolWindow
            pnl.ShowDialog()
            ' Disposed right after ShowDialog returns, since a modal form is not disposed on
            ' close.
            pnl.Dispose()
        End If
    End Sub

    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim rObjLbl As Label
        Dim nObjLbl As Integer
        rObjLbl = CType(sender, Label)

        nObjLbl = rObjLbl.Tag
        If nObjLbl >= 0 Then
            ' The cursor is set on the whole panel, so LblCd_MouseLeave must reset it.
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Resets unconditionally, whether or not MouseMove changed the cursor.
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " プロシージャ"
    Public Sub New(ByVal in_Sql_Cons As String, ByVal wd As Integer, ByVal TabPageInNN As Integer)
        MyBase.New()
        InitializeComponent()
        SqlConStr = in_Sql_Cons
        Sys500_02_Pnl_MaxLb = TabPageInNN
        ' Integer division gives the left half the smaller share when the count is odd.
        TblN2 = Sys500_02_Pnl_MaxLb \ 2
        ' ReDim takes an upper bound, so each array holds one slot more than the loop fills.
        ReDim LabelCD(Sys500_02_Pnl_MaxLb)
        ReDim LabelNm(Sys500_02_Pnl_MaxLb)
        ReDim LabelC1(Sys500_02_Pnl_MaxLb)
        ReDim LabelC2(Sys500_02_Pnl_MaxLb)
        ReDim LabelVd(Sys500_02_Pnl_MaxLb)

        ' The width must be set before the layout because New_Create_Table derives every column
        ' from Me.Width.
        Me.Size = New Size(wd, Me.Height)

        New_Create_Table()
    End Sub

    ''' <summary>
    ''' Designer initialization only: the label arrays stay unallocated and no rows are built.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'ユーザー　コントロールの初期化処理は InitializeComponent() コールの後
        ' で行ってください。
        InitializeComponent()

        'ユーザーの初期化処理をここに記述してください。
    End Sub

#End Region

End Class
#End Region

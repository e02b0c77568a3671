' Builds a fixed-size grid of WinForms labels inside this control. The grid has a title row copied
' from the designer's title labels and a configurable number of empty detail rows, each with six
' columns. The constructor that takes a width and a row count stores the count, sizes the six
' Friend label arrays and sets the width. It then calls New_Create_Table, which derives the column
' positions from that width and resizes the control's height to fit the rows. All six arrays share
' one row index, so other code can fill row j through LabelCD(j) to LabelKb(j), and LblCd_Click
' can hand a whole row to an editing dialog.
Imports System.Data.OleDb
Imports JboxV5R2_Const.ModConstM01
Imports JboxV5R2_Const.ModConstM04
Imports JboxV5R2_Sys200.ModSys200MainM01
Imports JboxV5R2_Calenar.ModCalenarM01
Imports JboxV5R2_Lib.ModMain
Imports JboxV5R2_Sys600_10_Label
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Class Sys600_06_Pnl

    ''' <summary>
    ''' Number of detail rows. 20 is only the default kept by the parameterless constructor; the
    ''' other constructor replaces it before the arrays are sized and the table is built.
    ''' </summary>
    Private Sys600_06_Pnl_MaxLb As Integer = 20
    ''' <summary>
    ''' Copy of the row count, used only as the divisor in the row-stripe test; the constructor
    ''' keeps it equal to Sys600_06_Pnl_MaxLb.
    ''' </summary>
    Private TblN2 As Integer = Sys600_06_Pnl_MaxLb

    ''' <summary>
    ''' One-pixel gap left between adjacent cells and between rows, also used as the margin at the
    ''' left and top.
    ''' </summary>
    Private Const WakuW As Integer = 1

    ''' <summary>
    ''' One array per column; element j of all six arrays forms detail row j, and LblCd_Click relies
    ''' on that shared index to pass a whole row. Only the parameterized constructor allocates these
    ''' arrays.
    ''' </summary>
    Friend LabelCD() As Label
    Friend LabelNm() As Label
    Friend LabelSn() As Label
    Friend LabelZn() As Label
    Friend LabelJn() As Label
    Friend LabelKb() As Label
    '
    '******************************************
    '* テーブル作成
    '*
    '* パラメタ   [I/ ]
    '*
    '* 機能説明
    '*
    '******************************************
    Private Sub New_Create_Table()
        Dim tempColorA As Color
        Dim h As Integer
        Dim tmpLabel166 As New Label  '（タイトル）コード
        Dim tmpLabel166a As New Label   '（タイトル）名称
        Dim tmpLabel166c As New Label   '（タイトル）蔵書数
        Dim tmpLabel166d As New Label   '（タイトル）書誌数
        Dim tmpLabel166e As New Label   '（タイトル）除籍数
        Dim tmpLabel166f As New Label   '（タイトル）有効/無効
        Dim i As Integer
        Dim j As Integer
        Dim ySize As Integer
        Dim NmWidth As Integer
        Dim hyoujiWidth1 As Integer
        Dim hyoujiWidth2 As Integer
        Dim hyoujiWidth3 As Integer
        Dim hyoujiWidth4 As Integer

        ' The table width is the control's current width, so the constructor must set Me.Size
        ' before calling this method.
        Dim TblX1 As Integer = Me.Width

        '*************************************
        '* 各項目の幅の算出
        '*************************************
        hyoujiWidth1 = LabelCdTitle.Width
        hyoujiWidth2 = LabelSnTitle.Width
        hyoujiWidth3 = LabelZnTitle.Width
        hyoujiWidth4 = LabelJnTitle.Width

        Dim wkWidth As Integer = LabelKbTitle.Width

        ' The name column absorbs whatever width the five fixed columns and the gaps leave.
        ' Example: width 600, code 60, three numeric columns of 80 and a last column of 60 give
        ' 600 − 7 − 360 = 233. A control narrower than the fixed columns makes this negative.
        NmWidth = TblX1 - WakuW _
                        - hyoujiWidth1 - WakuW _
                        - WakuW - hyoujiWidth2 - WakuW _
                        - hyoujiWidth3 - WakuW _
                        - hyoujiWidth4 - WakuW _
                        - wkWidth - WakuW

        ' Horizontal offset added to the copied header labels. TblX1 was taken from Me.Width, so
        ' this is 0 and the copies land on the same coordinates as the designer title labels.
        Dim AreaWidth As Integer = Me.Width - TblX1

        Dim CdPoint As Integer
        Dim NmPoint As Integer
        Dim SnPoint As Integer
        Dim ZnPoint As Integer
        Dim JnPoint As Integer
        Dim KbPoint As Integer

        '*************************************
        '* 各項目の座標点の算出
        '*************************************
        CdPoint = WakuW
        ' Each column starts one gap after the previous one ends. With the example widths, the
        ' columns start at 1, 62, 296, 377, 458 and 539, and the last column ends at 599.
        NmPoint = CdPoint + hyoujiWidth1 + WakuW
        SnPoint = NmPoint + NmWidth + WakuW
        ZnPoint = SnPoint + hyoujiWidth2 + WakuW
        JnPoint = ZnPoint + hyoujiWidth3 + WakuW
        KbPoint = JnPoint + hyoujiWidth4 + WakuW

        '*************************************
        '* タイトル行の生成
        '*************************************
        ySize = LabelCdTitle.Height

        '***** タイトル *****
        h = WakuW

        LabelCdTitle.Location = New System.Drawing.Point(CdPoint, h)
        LabelCdTitle.Size = New System.Drawing.Size(hyoujiWidth1, ySize)

        LabelNmTitle.Location = New System.Drawing.Point(NmPoint, h)
        LabelNmTitle.Size = New System.Drawing.Size(NmWidth, ySize)

        LabelSnTitle.Location = New System.Drawing.Point(SnPoint, h)
        LabelSnTitle.Size = New System.Drawing.Size(hyoujiWidth2, ySize)

        LabelZnTitle.Location = New System.Drawing.Point(ZnPoint, h)
        LabelZnTitle.Size = New System.Drawing.Size(hyoujiWidth3, ySize)

        LabelJnTitle.Location = New System.Drawing.Point(JnPoint, h)
        LabelJnTitle.Size = New System.Drawing.Size(hyoujiWidth4, ySize)

        LabelKbTitle.Location = New System.Drawing.Point(KbPoint, h)
        LabelKbTitle.Size = New System.Drawing.Size(wkWidth, ySize)

        '***** タイトル(ヘッダー) *****
        tmpLabel166.BackColor = LabelCdTitle.BackColor
        tmpLabel166.Font = LabelCdTitle.Font
        ' A second set of header labels, cloned from each title label's color, font, size, text
        ' and alignment and placed at AreaWidth plus the column position.
        tmpLabel166.Location = New Point(AreaWidth + CdPoint, h)
        tmpLabel166.Size = LabelCdTitle.Size
        tmpLabel166.Text = LabelCdTitle.Text
        tmpLabel166.TextAlign = LabelCdTitle.TextAlign

        tmpLabel166a.BackColor = LabelNmTitle.BackColor
        tmpLabel166a.Font = LabelNmTitle.Font
        tmpLabel166a.Location = New Point(AreaWidth + NmPoint, h)
        tmpLabel166a.Size = LabelNmTitle.Size
        tmpLabel166a.Text = LabelNmTitle.Text
        tmpLabel166a.TextAlign = LabelNmTitle.TextAlign

        tmpLabel166d.BackColor = LabelSnTitle.BackColor
        tmpLabel166d.Font = LabelSnTitle.Font
        tmpLabel166d.Location = New Point(AreaWidth + SnPoint, h)
        tmpLabel166d.Size = LabelSnTitle.Size
        tmpLabel166d.Text = LabelSnTitle.Text
        tmpLabel166d.TextAlign = LabelSnTitle.TextAlign

        tmpLabel166c.BackColor = LabelZnTitle.BackColor
        tmpLabel166c.Font = LabelZnTitle.Font
        tmpLabel166c.Location = New Point(AreaWidth + ZnPoint, h)
        tmpLabel166c.Size = LabelZnTitle.Size
        tmpLabel166c.Text = LabelZnTitle.Text
        tmpLabel166c.TextAlign = LabelZnTitle.TextAlign

        tmpLabel166e.BackColor = LabelJnTitle.BackColor
        tmpLabel166e.Font = LabelJnTitle.Font
        tmpLabel166e.Location = New Point(AreaWidth + JnPoint, h)
        tmpLabel166e.Size = LabelJnTitle.Size
        tmpLabel166e.Text = LabelJnTitle.Text
        tmpLabel166e.TextAlign = LabelJnTitle.TextAlign

        tmpLabel166f.BackColor = LabelKbTitle.BackColor
        tmpLabel166f.Font = LabelKbTitle.Font
        tmpLabel166f.Location = New Point(AreaWidth + KbPoint, h)
        tmpLabel166f.Size = LabelKbTitle.Size
        tmpLabel166f.Text = LabelKbTitle.Text
        tmpLabel166f.TextAlign = LabelKbTitle.TextAlign

        Me.Controls.Add(tmpLabel166)
        Me.Controls.Add(tmpLabel166a)
        Me.Controls.Add(tmpLabel166d)
        Me.Controls.Add(tmpLabel166c)
        Me.Controls.Add(tmpLabel166e)
        Me.Controls.Add(tmpLabel166f)

        ' Tag -1 marks header labels, and LblCd_Click takes no action for negative tags.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        LabelKbTitle.Tag = -1
        LabelSnTitle.Tag = -1
        LabelZnTitle.Tag = -1
        LabelJnTitle.Tag = -1

        tmpLabel166.Tag = -1
        tmpLabel166a.Tag = -1
        tmpLabel166f.Tag = -1
        tmpLabel166d.Tag = -1
        tmpLabel166c.Tag = -1
        tmpLabel166e.Tag = -1

        '***** マウスのイベント処理を追加 *****
        AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler LabelSnTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelSnTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler LabelZnTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelZnTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler LabelJnTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelJnTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler LabelKbTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelKbTitle.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166a.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166a.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166d.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166d.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166c.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166c.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166e.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166e.MouseLeave, AddressOf LblCd_MouseLeave

        AddHandler tmpLabel166f.MouseMove, AddressOf LblCd_MouseMove
        AddHandler tmpLabel166f.MouseLeave, AddressOf LblCd_MouseLeave

        '*************************************
        '* テーブルの生成
        '*************************************
        h = h + ySize + WakuW
        '***** 明細行生成 *****
        i = 0
        ' One pass per detail row; h is the top of the current row and grows by ySize + WakuW each
        ' time.
        For j = 0 To Sys600_06_Pnl_MaxLb - 1
            ' Because j never reaches TblN2, j Mod TblN2 is just j, so this alternates the
            ' background. Even rows take LabelCdData1's color and odd rows take LabelCdData2's.
            ' Example: j = 3 gives 3 Mod 20 = 3, then 3 Mod 2 = 1, which selects the second color.
            If j Mod TblN2 Mod 2 = 0 Then
                tempColorA = LabelCdData1.BackColor
            Else
                tempColorA = LabelCdData2.BackColor
            End If

            Dim LabelCd1 As New Label
            Dim LabelNm1 As New Label
            Dim LabelSn1 As New Label
            Dim LabelZn1 As New Label
            Dim LabelJn1 As New Label
            Dim LabelKb1 As New Label

            ' Detail cells reuse the matching title label's size, so each column lines up under
            ' its title. Numeric columns are right-aligned, the name is left-aligned and the last
            ' column is centered.
            LabelCd1.Location = New System.Drawing.Point(CdPoint + i, h)
            LabelCd1.Size = LabelCdTitle.Size
            LabelCd1.BackColor = tempColorA
            LabelCd1.Font = LabelCdTitle.Font
            LabelCd1.TextAlign = ContentAlignment.MiddleRight

            LabelNm1.Location = New System.Drawing.Point(NmPoint + i, h)
            LabelNm1.Size = LabelNmTitle.Size
            LabelNm1.BackColor = tempColorA
            LabelNm1.Font = LabelCdTitle.Font
            LabelNm1.TextAlign = ContentAlignment.MiddleLeft

            LabelSn1.Location = New System.Drawing.Point(SnPoint + i, h)
            LabelSn1.Size = LabelSnTitle.Size
            LabelSn1.BackColor = tempColorA
            LabelSn1.Font = LabelSnTitle.Font
            LabelSn1.TextAlign = ContentAlignment.MiddleRight

            LabelZn1.Location = New System.Drawing.Point(ZnPoint + i, h)
            LabelZn1.Size = LabelZnTitle.Size
            LabelZn1.BackColor = tempColorA
            LabelZn1.Font = LabelZnTitle.Font
            LabelZn1.TextAlign = ContentAlignment.MiddleRight

            LabelJn1.Location = New System.Drawing.Point(JnPoint + i, h)
            LabelJn1.Size = LabelJnTitle.Size
            LabelJn1.BackColor = tempColorA
            LabelJn1.Font = LabelJnTitle.Font
            LabelJn1.TextAlign = ContentAlignment.MiddleRight

            LabelKb1.Location = New System.Drawing.Point(KbPoint + i, h)
            LabelKb1.Size = LabelKbTitle.Size
            LabelKb1.BackColor = tempColorA
            LabelKb1.Font = LabelKbTitle.Font
            LabelKb1.TextAlign = ContentAlignment.MiddleCenter

            LabelCd1.Text = ""
            LabelNm1.Text = ""
            LabelSn1.Text = ""
            LabelZn1.Text = ""
            LabelJn1.Text = ""
            LabelKb1.Text = ""

            '***** コントロールを配列に追加 *****
            LabelCD(j) = LabelCd1
            LabelNm(j) = LabelNm1
            LabelSn(j) = LabelSn1
            LabelZn(j) = LabelZn1
            LabelJn(j) = LabelJn1
            LabelKb(j) = LabelKb1

            Me.Controls.Add(LabelCd1)
            Me.Controls.Add(LabelNm1)
            Me.Controls.Add(LabelSn1)
            Me.Controls.Add(LabelZn1)
            Me.Controls.Add(LabelJn1)
            Me.Controls.Add(LabelKb1)

            ' Every cell of a row shares the same Click handler, so clicking any column of a row
            ' behaves the same way, driven only by that label's Tag. Tags on detail labels are not
            ' assigned in this method.
            AddHandler LabelCd1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelCd1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelCd1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelNm1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelNm1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelNm1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelSn1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelSn1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelSn1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelZn1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelZn1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelZn1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelJn1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelJn1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelJn1.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelKb1.Click, AddressOf Me.LblCd_Click
            AddHandler LabelKb1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelKb1.MouseLeave, AddressOf LblCd_MouseLeave

            ' After the last row, h equals the total table height, which becomes the control's new
            ' height. Example: a title height of 20 and 20 rows give 1 + 21 + 20 × 21 = 442.
            h = h + ySize + WakuW
        Next
        '**********************************
        '* フォームの外形サイズを再設定
        '**********************************
        Me.Size = New Size(Me.Width, h)
    End Sub
    '
    '******************************************
    '* ラベルクリックイベント処理
    '*
    '* パラメタ   【I/ 】
    '*             object    sender    処理元コントロール
    '*             eventarg  e         イベントハンドラ
    '* 機能説明
    '*  LABELがクリックされた場合行を選択
    '*
    '******************************************

    'ポイントとなるメソッドは EventArgs クラスの
    'Handler(Object, EventArgs) 型のデリゲートオブジェクトです。
    '引数の(Object, EventArgs)については先述の通り、
    '呼ばれた場所の情報を受け取ることが出来ます。

    Private Sub LblCd_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Implicit narrowing from Object; sender is always one of the labels this handler was
        ' attached to.
        Dim tempLabel As Label = sender
        ' The Tag is converted to Integer. A Tag that was never assigned (Nothing) converts to 0
        ' and so takes the message-box branch below.
        Dim tmpIndex As Integer = tempLabel.Tag
        Dim SelForm As Sys600_06_PnlSel1
        Dim tCode As Integer
        Dim tKey As Integer


        ' A positive tag opens the editing dialog, 0 shows a refusal message, and a negative tag
        ' such as the header's -1 does nothing.
        If tmpIndex > 0 Then
            ' The quotient goes to tCode and the remainder selects the row. Example: with 20 rows,
            ' Tag 45 gives tCode 2 and row 45 Mod 20 = 5.
            tCode = tmpIndex \ Sys600_06_Pnl_MaxLb
            tKey = tmpIndex Mod Sys600_06_Pnl_MaxLb
            ' The dialog receives the selected row's six label objects plus LabelCdData3's
            ' background color.
            SelForm = New Sys600_06_PnlSel1(LabelCD(tKey), LabelNm(tKey), LabelSn(tKey), LabelZn(tKey), LabelJn(tKey), LabelKb(tKey), LabelCdData3.BackColor)
            SelForm.StartPosition = FormStartPosition.CenterParent
            SelForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
            ' ShowDialog blocks until the dialog closes. A form shown modally is not disposed when
            ' it closes, so it is disposed explicitly afterwards.
            SelForm.ShowDialog()
            SelForm.Dispose()
        ElseIf tmpIndex = 0 Then
            ' Tag 0 is refused with a message saying the first entry cannot be changed.
            MsgBox("「１：図書」は変更できません。", MsgBoxStyle.OkOnly, "メディアコード設定")
            Return
        End If
    End Sub

    ''' <summary>
    ''' Hovering over any title or detail label switches the control's cursor to a hand; the Tag
    ''' read here does not affect the result.
    ''' </summary>
    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tempLabel As Label = sender
        Dim tmpIndex As Integer = tempLabel.Tag
        Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Restores the default cursor when the pointer leaves a label; moving onto an adjacent label
    ''' raises MouseMove there, which sets the hand again.
    ''' </summary>
    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' wd is the control's width and TabPageInNN is the number of detail rows. InitializeComponent
    ''' must run first because New_Create_Table reads the designer's title and data labels.
    ''' </summary>
    Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)
        InitializeComponent()

        ' The row count must be set before the arrays are sized and before New_Create_Table loops
        ' over it.
        Sys600_06_Pnl_MaxLb = TabPageInNN
        TblN2 = Sys600_06_Pnl_MaxLb

        ' ReDim with upper bound MaxLb yields MaxLb + 1 elements, indexes 0 through MaxLb.
        ReDim LabelCD(Sys600_06_Pnl_MaxLb)
        ReDim LabelNm(Sys600_06_Pnl_MaxLb)
        ReDim LabelSn(Sys600_06_Pnl_MaxLb)
        ReDim LabelZn(Sys600_06_Pnl_MaxLb)
        ReDim LabelJn(Sys600_06_Pnl_MaxLb)
        ReDim LabelKb(Sys600_06_Pnl_MaxLb)

        ' Only the width is fixed here; New_Create_Table later recalculates the height from the
        ' row count.
        Me.Size = New Size(wd, Me.Height)

        ' Builds the grid immediately, so the six arrays are fully populated once construction
        ' returns.
        New_Create_Table()
    End Sub
    ''' <summary>
    ''' Builds only the designer controls. It allocates no label arrays and creates no rows, so
    ''' LabelCD and the other arrays stay Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class

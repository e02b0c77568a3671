'***********************************************************************
Public Class Sys600_01_Pnl
    Inherits System.Windows.Forms.UserControl
#Region " Declares "

    '------------------------------------------------------------------------------------------------
    ' Sys600_01_Pnl定数
    '------------------------------------------------------------------------------------------------
    ' マージン
    Const WakuW As Integer = 1

    ''' <summary>
    ''' Each of these six arrays holds one label per data row, and row i uses index i in all of
    ''' them. The constructor that takes a row count sizes the arrays, and New_Create_Table fills
    ''' them. The parameterless constructor leaves them Nothing.
    ''' </summary>
    Friend LabelCD() As System.Windows.Forms.Label
    Friend LabelNm() As System.Windows.Forms.Label
    Friend LabelKb() As System.Windows.Forms.Label
    Friend LabelC1() As System.Windows.Forms.Label
    Friend LabelC2() As System.Windows.Forms.Label
    ''' <summary>
    ''' The labels stored here are never added to Controls, so they are not shown. Each one is still
    ''' passed with its row's other labels to the selection dialog.
    ''' </summary>
    Friend LabelVd() As System.Windows.Forms.Label
#End Region

#Region "定義"
    ''' <summary>
    ''' This is the total number of data rows. The constructor replaces the default of 50 with
    ''' TabPageInNN, and the click handler also uses it to split a label's Tag.
    ''' </summary>
    Private Sys600_01_Pnl_MaxLb As Integer = 50
    ''' <summary>
    ''' This is the index of the first row that goes in the right-hand column, set to half the row
    ''' count by integer division. For example, 7 rows give 3, so the left column gets 3 rows and
    ''' the right column gets 4.
    ''' </summary>
    Private TblN2 As Integer = 25  '列数２
#End Region

#Region " Sub/Function Procedures "

    '''<summary>
    '''　テーブル作成
    '''</summary>
    Private Sub New_Create_Table()

        '-----------------------------------------------------------------------------
        'タイトル定義

        'タイトルコントロールの座標定義
        Dim TitleCT As Integer = Me.Width \ 2
        'タイトル名（区分）
        Dim TitleWd1 As Integer = LabelCdTitle.Width
        ' The code, Kb, C1 and C2 columns keep the widths set on the designer title labels. Only
        ' the name column's width is computed: it takes whatever is left of half the panel after
        ' these widths and seven one-pixel gaps. For example, a width of 800 with column widths
        ' 40, 30, 50 and 50 gives a name width of 224.
        Dim TitleWd3 As Integer = LabelKbTitle.Width
        Dim TitleWd4 As Integer = LabelC1Title.Width
        Dim TitleWd5 As Integer = LabelC2Title.Width

        'タイトル名（座標）
        Dim Tb1 As Integer = TitleCT - 1 - TitleWd1 - 1 - 1 - TitleWd3 - 1 - TitleWd4 - 1 - TitleWd5 - 1
        ' This is the x offset of the right half. For example, a width of 801 gives a TitleCT of
        ' 400 and an offset of 401, so an odd extra pixel goes to the left half's gap.
        Dim Tb2 As Integer = Me.Width - TitleCT
        ' Each column's x position is the previous one plus its width plus a one-pixel gap. With
        ' the widths above, the columns start at 1, 42, 267, 298 and 349, and the last column ends
        ' at 399, inside the 400-pixel half.
        Dim Tbl1 As Integer = WakuW
        Dim Tbl2 As Integer = Tbl1 + TitleWd1 + WakuW
        Dim Tbl3 As Integer = Tbl2 + Tb1 + WakuW
        Dim Tbl4 As Integer = Tbl3 + TitleWd3 + WakuW
        Dim Tbl5 As Integer = Tbl4 + TitleWd4 + WakuW
        '-----------------------------------------------------------------------------
        'タイトル作成
        '-----------------------------------------------------------------------------
        'コントロール間の高さ
        Dim TitleH As Integer = LabelCdTitle.Height

        Dim Tbl9 As Integer = WakuW   '初期値（y軸）
        ' The designer title labels are moved and resized in place, and the name title takes the
        ' computed width. This must happen before the right-half copies and the row labels are
        ' made, because both copy these sizes.
        LabelCdTitle.Location = New System.Drawing.Point(Tbl1, Tbl9)
        LabelCdTitle.Size = New System.Drawing.Size(TitleWd1, TitleH)
        LabelNmTitle.Location = New System.Drawing.Point(Tbl2, Tbl9)
        LabelNmTitle.Size = New System.Drawing.Size(Tb1, TitleH)
        LabelKbTitle.Location = New System.Drawing.Point(Tbl3, Tbl9)
        LabelKbTitle.Size = New System.Drawing.Size(TitleWd3, TitleH)
        LabelC1Title.Location = New System.Drawing.Point(Tbl4, Tbl9)
        LabelC1Title.Size = New System.Drawing.Size(TitleWd4, TitleH)
        LabelC2Title.Location = New System.Drawing.Point(Tbl5, Tbl9)
        LabelC2Title.Size = New System.Drawing.Size(TitleWd5, TitleH)

        'タイトル（右半分）
        Dim LabelCdTitle2 As New System.Windows.Forms.Label
        ' The right-half titles exist only as local labels added to Controls. No field keeps them,
        ' so the rest of the class cannot reach them.
        Dim LabelNmTitle2 As New System.Windows.Forms.Label
        Dim LabelKbTitle2 As New System.Windows.Forms.Label
        Dim LabelC1Title2 As New System.Windows.Forms.Label
        Dim LabelC2Title2 As New System.Windows.Forms.Label


        'コントロールの作成

        LabelCdTitle2.Location = New System.Drawing.Point(Tb2 + Tbl1, Tbl9)
        ' Each right-hand title copies its colour, font, size, text and alignment from the
        ' matching left title. Its x position is the same column position shifted by Tb2.
        LabelCdTitle2.BackColor = LabelCdTitle.BackColor
        LabelCdTitle2.Font = LabelCdTitle.Font
        LabelCdTitle2.Size = LabelCdTitle.Size
        LabelCdTitle2.Text = LabelCdTitle.Text
        LabelCdTitle2.TextAlign = LabelCdTitle.TextAlign

        LabelNmTitle2.Location = New System.Drawing.Point(Tb2 + Tbl2, Tbl9)
        LabelNmTitle2.BackColor = LabelNmTitle.BackColor
        LabelNmTitle2.Font = LabelNmTitle.Font
        LabelNmTitle2.Size = LabelNmTitle.Size
        LabelNmTitle2.Text = LabelNmTitle.Text
        LabelNmTitle2.TextAlign = LabelNmTitle.TextAlign

        LabelKbTitle2.Location = New System.Drawing.Point(Tb2 + Tbl3, Tbl9)
        LabelKbTitle2.BackColor = LabelKbTitle.BackColor
        LabelKbTitle2.Font = LabelKbTitle.Font
        LabelKbTitle2.Size = LabelKbTitle.Size
        LabelKbTitle2.Text = LabelKbTitle.Text
        LabelKbTitle2.TextAlign = LabelKbTitle.TextAlign

        LabelC1Title2.Location = New System.Drawing.Point(Tb2 + Tbl4, Tbl9)
        LabelC1Title2.BackColor = LabelC1Title.BackColor
        LabelC1Title2.Font = LabelC1Title.Font
        LabelC1Title2.Size = LabelC1Title.Size
        LabelC1Title2.Text = LabelC1Title.Text
        LabelC1Title2.TextAlign = LabelC1Title.TextAlign

        LabelC2Title2.Location = New System.Drawing.Point(Tb2 + Tbl5, Tbl9)
        LabelC2Title2.BackColor = LabelC2Title.BackColor
        LabelC2Title2.Font = LabelC2Title.Font
        LabelC2Title2.Size = LabelC2Title.Size
        LabelC2Title2.Text = LabelC2Title.Text
        LabelC2Title2.TextAlign = LabelC2Title.TextAlign

        Controls.Add(LabelCdTitle2)
        Controls.Add(LabelNmTitle2)
        Controls.Add(LabelKbTitle2)
        Controls.Add(LabelC1Title2)
        Controls.Add(LabelC2Title2)

        ' A Tag of -1 marks a label as a title. The click and mouse-move handlers act only on
        ' labels whose Tag is 0 or more, so titles neither open the dialog nor show the hand
        ' cursor.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        LabelKbTitle.Tag = -1
        LabelC1Title.Tag = -1
        LabelC2Title.Tag = -1
        LabelCdTitle2.Tag = -1
        LabelNmTitle2.Tag = -1
        LabelKbTitle2.Tag = -1
        LabelC1Title2.Tag = -1
        LabelC2Title2.Tag = -1

        ' The titles get only the cursor handlers. No Click handler is attached to them.
        AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelKbTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelKbTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelCdTitle2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle2.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelC1Title2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelC1Title2.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelC2Title2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelC2Title2.MouseLeave, AddressOf LblCd_MouseLeave

        '-----------------------------------------------------------------------------
        '項目作成
        '-----------------------------------------------------------------------------

        'タイトル下から作成
        Tbl9 += TitleH + WakuW  '初期位置（y)
        ''１列目の作成----------------------------------------------------------------
        Dim wkX As Integer = 0
        ' Rows start one gap below the title row, in the left column, where wkX is 0.
        Dim wkY As Integer = Tbl9

        'これより上は１列目のタイトル行----------------------------------------------

        For i As Integer = 0 To Sys600_01_Pnl_MaxLb - 1

            Dim LabelBackColor As System.Drawing.Color
            ' Mod TblN2 restarts the alternation for the second column, so both columns start with
            ' the LabelCdData1 colour; for example, with TblN2 25, i 25 gives 0. A TblN2 of zero,
            ' when TabPageInNN is 1, skips the Mod TblN2 and alternates on i alone.
            If If(TblN2 = 0, i, i Mod TblN2) Mod 2 = 0 Then
                LabelBackColor = LabelCdData1.BackColor
            Else
                LabelBackColor = LabelCdData2.BackColor
            End If

            '２列目へ
            If i = TblN2 Then
                ' When the loop reaches TblN2, rows move to the right half and y returns to the
                ' first row's height. For example, 50 rows put indexes 0 to 24 on the left and 25
                ' to 49 on the right. With a single row, TblN2 is 0, so that row goes to the right
                ' half.
                wkX = Tb2
                wkY = Tbl9
            End If

            Dim wkLabelCd As New System.Windows.Forms.Label
            Dim wkLabelNm As New System.Windows.Forms.Label
            Dim wkLabelKb As New System.Windows.Forms.Label
            Dim wkLabelC1 As New System.Windows.Forms.Label
            Dim wkLabelC2 As New System.Windows.Forms.Label
            Dim wkLabelVd As New System.Windows.Forms.Label

            ''行作成----------------------------------------------------------------
            wkLabelCd.Location = New System.Drawing.Point(Tbl1 + wkX, wkY)
            ' Each cell copies the size of its column's title, so it lines up under that title.
            ' Codes and the two C columns are right-aligned, names are left-aligned, and Kb is
            ' centred.
            wkLabelCd.Size = LabelCdTitle.Size
            wkLabelCd.BackColor = LabelBackColor
            wkLabelCd.Font = LabelCdTitle.Font
            wkLabelCd.Text = ""
            wkLabelCd.TextAlign = System.Drawing.ContentAlignment.MiddleRight

            wkLabelNm.Location = New System.Drawing.Point(Tbl2 + wkX, wkY)
            wkLabelNm.Size = LabelNmTitle.Size
            wkLabelNm.BackColor = LabelBackColor
            wkLabelNm.Font = LabelCdTitle.Font
            wkLabelNm.Text = ""
            wkLabelNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

            wkLabelKb.Location = New System.Drawing.Point(Tbl3 + wkX, wkY)
            wkLabelKb.Size = LabelKbTitle.Size
            wkLabelKb.BackColor = LabelBackColor
            wkLabelKb.Font = LabelKbTitle.Font
            wkLabelKb.Text = ""
            wkLabelKb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            wkLabelC1.Location = New System.Drawing.Point(Tbl4 + wkX, wkY)
            wkLabelC1.Size = LabelC1Title.Size
            wkLabelC1.BackColor = LabelBackColor
            wkLabelC1.Font = LabelC1Title.Font
            wkLabelC1.Text = ""
            wkLabelC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight

            wkLabelC2.Location = New System.Drawing.Point(Tbl5 + wkX, wkY)
            wkLabelC2.Size = LabelC2Title.Size
            wkLabelC2.BackColor = LabelBackColor
            wkLabelC2.Font = LabelC2Title.Font
            wkLabelC2.Text = ""
            wkLabelC2.TextAlign = System.Drawing.ContentAlignment.MiddleRight

            ''非表示の時のためのダミーのコントロール配列を作成する
            wkLabelVd.Text = ""
            ' All six labels for a row are stored at the same index. That lets the click handler
            ' pass the whole row to the dialog using a single index.
            LabelCD(i) = wkLabelCd
            LabelNm(i) = wkLabelNm
            LabelKb(i) = wkLabelKb
            LabelC1(i) = wkLabelC1
            LabelC2(i) = wkLabelC2
            LabelVd(i) = wkLabelVd


            ' Only five labels are added per row. The Vd label stays out of Controls.
            Controls.Add(wkLabelCd)
            Controls.Add(wkLabelNm)
            Controls.Add(wkLabelKb)
            Controls.Add(wkLabelC1)
            Controls.Add(wkLabelC2)

            ''イベント作成----------------------------------------------------------------
            '項目コントロールのイベント作成
            AddHandler wkLabelCd.Click, AddressOf LblCd_Click
            AddHandler wkLabelCd.MouseMove, AddressOf LblCd_MouseMove
            AddHandler wkLabelCd.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler wkLabelNm.Click, AddressOf LblCd_Click
            AddHandler wkLabelNm.MouseMove, AddressOf LblCd_MouseMove
            AddHandler wkLabelNm.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler wkLabelKb.Click, AddressOf LblCd_Click
            AddHandler wkLabelKb.MouseMove, AddressOf LblCd_MouseMove
            AddHandler wkLabelKb.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler wkLabelC1.Click, AddressOf LblCd_Click
            AddHandler wkLabelC1.MouseMove, AddressOf LblCd_MouseMove
            AddHandler wkLabelC1.MouseLeave, AddressOf LblCd_MouseLeave
            AddHandler wkLabelC2.Click, AddressOf LblCd_Click
            AddHandler wkLabelC2.MouseMove, AddressOf LblCd_MouseMove
            AddHandler wkLabelC2.MouseLeave, AddressOf LblCd_MouseLeave

            ' Each row moves down by the title height plus a one-pixel gap. After the loop, wkY is
            ' the bottom of the right-hand column, which has at least as many rows as the left,
            ' and it becomes the panel height. For example, 50 rows of height 20 give 1 + 20 + 1 +
            ' 25 × 21 = 547.
            wkY += TitleH + WakuW

        Next

        'パネルサイズ
        Me.Size = New System.Drawing.Size(Me.Width, wkY)

    End Sub

    '''<summary>
    '''　項目コントロールクリック
    '''</summary>
    Private Sub LblCd_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The direct cast assumes the sender is a Label. That holds here because these handlers
        ' are attached only to labels.
        Dim wkLbl As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)

        Dim wkInt As Integer = CType(wkLbl.Tag, Integer)
        ' Titles carry -1 and are ignored here.
        If wkInt >= 0 Then

            ' Tag is split by the panel's row count; with 50 rows, 123 gives 2 and row slot 23.
            Dim wksu As Integer = wkInt \ Sys600_01_Pnl_MaxLb
            ' The remainder picks the row, and that index is used in all six arrays to gather the
            ' row's labels.
            Dim tblno As Integer = wkInt Mod Sys600_01_Pnl_MaxLb

            ' The dialog receives the row's six labels and the back colour of LabelCdData3.
            Dim f1 As Sys600_01_PnlSel1 = New Sys600_01_PnlSel1(LabelCD(tblno), LabelNm(tblno), LabelKb(tblno), LabelC1(tblno), LabelC2(tblno), LabelVd(tblno), LabelCdData3.BackColor)
            f1.StartPosition = FormStartPosition.CenterParent
            f1.FormBorderStyle = FormBorderStyle.FixedToolWindow
            ' ShowDialog blocks until the dialog closes. A form shown this way is not disposed
            ' when it closes, so Dispose releases it explicitly.
            f1.ShowDialog()
            f1.Dispose()

        End If

    End Sub

    '''<summary>
    '''　項目コントロールマウスオーバー
    '''</summary>
    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim wkLbl As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)

        ' This sets the UserControl's own Cursor. Child labels without a cursor of their own show
        ' the parent's cursor, so a data cell shows a hand while the pointer is over it.
        Dim wkInt As Integer = CType(wkLbl.Tag, Integer)
        If wkInt >= 0 Then
            Cursor = Cursors.Hand
        End If

    End Sub

    '''<summary>
    '''　項目コントロールマウスリーブ
    '''</summary>
    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving any label, title or data cell, puts the cursor back to the default without
        ' checking the Tag.
        Cursor = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' 新規作成（利用）
    ''' </summary>
    ''' <param name="wd">分類幅</param>
    ''' <param name="TabPageInNN">陳列数</param>
    Public Sub New(ByVal wd As Integer, ByVal TabPageInNN As Integer)

        ' InitializeComponentの呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '変数初期設定処理

        '-----------------------------------------------------------------------------------
        'コントロール・ピクチャ作成
        '-----------------------------------------------------------------------------------

        Sys600_01_Pnl_MaxLb = TabPageInNN

        'シェルフ列数・行数
        TblN2 = Sys600_01_Pnl_MaxLb \ 2  '列数２

        ' The arrays are given an upper bound equal to the row count, which covers the indexes 0
        ' to count − 1 that the table writes. This must run before New_Create_Table.
        ReDim LabelCD(Sys600_01_Pnl_MaxLb)
        ReDim LabelNm(Sys600_01_Pnl_MaxLb)
        ReDim LabelKb(Sys600_01_Pnl_MaxLb)
        ReDim LabelC1(Sys600_01_Pnl_MaxLb)
        ReDim LabelC2(Sys600_01_Pnl_MaxLb)
        ' The width is set to wd before the table is built, because every column position is
        ' derived from Me.Width. The height set here is temporary, since New_Create_Table replaces
        ' it based on the row count.
        ReDim LabelVd(Sys600_01_Pnl_MaxLb)

        'パネルサイズ
        Me.Size = New Size(wd, Me.Height)

        '初期コントロール作成
        New_Create_Table()

    End Sub

    ''' <summary>
    ''' This constructor only runs the designer setup. It builds no rows, and the label arrays stay
    ''' Nothing.
    ''' </summary>
    Public Sub New()

        ' InitializeComponentの呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class

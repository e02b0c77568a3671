''' <summary>
''' Builds a panel that shows a table of label rows split into a left and a right column, each row
''' having code, name and two count cells plus a fifth label that is never added to the panel. The
''' constructor that takes a width and a row count sizes the panel, allocates the five Friend label
''' arrays and then calls New_Create_Table. New_Create_Table lays out the designer's title labels,
''' clones them for the right column and creates every data row. Each visible data label is wired to
''' shared click, mouse-move and mouse-leave handlers that read the label's Tag. A Tag of -1 marks a
''' label to ignore, while a non-negative Tag picks a row whose five labels are handed to a modal
''' Sys600_03_PnlSel1 dialog.
''' </summary>
Public Class Sys600_03_Pnl
    Private Const WakuW As Integer = 1 '窓の間隔(bigent対応で色を既に塗ってあるので1)

    ''' <summary>
    ''' The five arrays run in parallel: index i in each holds a label of the same data row. The
    ''' constructor sizes them one element larger than the row count, so the last element stays
    ''' Nothing.
    ''' </summary>
    Friend LabelCD() As Label
    Friend LabelNm() As Label
    Friend LabelC1() As Label
    Friend LabelC2() As Label
    Friend LabelVd() As Label 'キー項目

    '------------------------------------------------------------------------------------------------
    Private Sys600_03_Pnl_MaxLb As Integer = 50 ' 50行＊2列のcountテーブル タブ毎に変わる
    ''' <summary>
    ''' Index of the first row placed in the right column. The constructor resets it to half the row
    ''' count, so an odd count gives the right column the extra row (with 5 rows, 0–1 go left and
    ''' 2–4 go right).
    ''' </summary>
    Private TblN2 As Integer = 25 ' 列の移動判断位置
    '------------------------------------------------------------------------------------------------
    Private Sub New_Create_Table()
        ' フォームにラベルコントロール用のテーブルを設定する
        Dim i As Integer

        ' タイトル
        Dim Label0 As New Windows.Forms.Label
        Dim Label1 As New Windows.Forms.Label
        Dim Label2, Label3 As New Windows.Forms.Label

        ' データ行(25行 x 2列) 1列(コード | 名称　|  蔵書数  |0 |0 |0 |除籍数 )　２列
        ' 以下定数は 50行 x 2列で算出 最後に行数を入れ25行を算出
        Dim LabW As Integer = Me.Width \ 2
        Dim LabW1, LabW3, LabW4 As Integer
        LabW1 = LabelCdTitle.Width
        LabW3 = LabelC1Title.Width
        LabW4 = LabelC2Title.Width

        ' The name column takes whatever is left of half the panel after the other three columns
        ' and five gaps. For example, width 800 with code 60, count 80 and last column 40 gives
        ' 400 − 5 − 180 = 215, and L4 + 40 + 1 then lands exactly on 400.
        Dim LabW2 As Integer = LabW - WakuW - LabW1 - WakuW - WakuW - LabW3 - WakuW - LabW4 - WakuW
        ' The right column's offset is the width minus the half, so with an odd width the right
        ' column starts one pixel past the half.
        Dim LabW6 As Integer = (Me.Width - LabW)

        ' These are the x positions of the four columns, each one gap past the end of the previous
        ' column; the right column reuses them shifted by LabW6.
        Dim L1, L2, L3, L4 As Integer
        L1 = WakuW
        L2 = L1 + LabW1 + WakuW
        L3 = L2 + LabW2 + WakuW
        L4 = L3 + LabW3 + WakuW
        ' Every row, titles included, uses the code title's height.
        Dim LabH As Integer = LabelCdTitle.Height
        Dim t As Integer
        t = WakuW

        '(0,0)- (1,1)
        ' １行目　タイトル行　コード｜名称｜蔵書数｜除籍数　の設定

        ' コード 
        LabelCdTitle.Location = New System.Drawing.Point(L1, WakuW)
        LabelCdTitle.Size = New System.Drawing.Size(LabW1, LabH)

        ' 名称  
        LabelNmTitle.Location = New System.Drawing.Point(L2, WakuW)
        LabelNmTitle.Size = New System.Drawing.Size(LabW2, LabH)

        ' 右テーブル
        ' 蔵書数 
        LabelC1Title.Location = New System.Drawing.Point(L3, WakuW)
        LabelC1Title.Size = New System.Drawing.Size(LabW3, LabH)

        ' Dummy
        LabelC2Title.Location = New System.Drawing.Point(L4, WakuW)
        LabelC2Title.Size = New System.Drawing.Size(LabW4, LabH)

        'Rホール用
        Label0.Location = New Point(LabW6 + L1, WakuW) 'コード 
        ' The right-column titles copy the left titles' look and size, so they must come after the
        ' left titles are resized above.
        Label0.BackColor = LabelCdTitle.BackColor
        Label0.Font = LabelCdTitle.Font
        Label0.Size = LabelCdTitle.Size
        Label0.Text = LabelCdTitle.Text
        Label0.TextAlign = LabelCdTitle.TextAlign

        'Rホール用
        Label1.Location = New Point(LabW6 + L2, WakuW) '名称　
        Label1.BackColor = LabelNmTitle.BackColor
        Label1.Font = LabelNmTitle.Font
        Label1.Size = LabelNmTitle.Size
        Label1.Text = LabelNmTitle.Text
        Label1.TextAlign = LabelNmTitle.TextAlign

        'Rホール用
        Label2.Location = New Point(LabW6 + L3, WakuW) '蔵書数　
        Label2.BackColor = LabelC1Title.BackColor
        Label2.Font = LabelC1Title.Font
        Label2.Size = LabelC1Title.Size
        Label2.Text = LabelC1Title.Text
        Label2.TextAlign = LabelC1Title.TextAlign

        'Rホール用
        Label3.Location = New Point(LabW6 + L4, WakuW) 'Dummy
        Label3.BackColor = LabelC2Title.BackColor
        Label3.Font = LabelC2Title.Font
        Label3.Size = LabelC2Title.Size
        Label3.Text = LabelC2Title.Text
        Label3.TextAlign = LabelC2Title.TextAlign

        ' The cloned titles are new controls, so they only show once added to the panel.
        Me.Controls.Add(Label0)
        Me.Controls.Add(Label1)
        Me.Controls.Add(Label2)
        Me.Controls.Add(Label3)

        ' A Tag of -1 makes the click and mouse-move handlers ignore the label. LabelC1Title and
        ' LabelC2Title get neither this tag nor any handlers here.
        LabelCdTitle.Tag = -1
        LabelNmTitle.Tag = -1
        Label0.Tag = -1
        Label1.Tag = -1
        Label2.Tag = -1
        Label3.Tag = -1

        AddHandler LabelCdTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelCdTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler LabelNmTitle.MouseMove, AddressOf LblCd_MouseMove
        AddHandler LabelNmTitle.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Label0.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Label0.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Label1.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Label1.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Label2.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Label2.MouseLeave, AddressOf LblCd_MouseLeave
        AddHandler Label3.MouseMove, AddressOf LblCd_MouseMove
        AddHandler Label3.MouseLeave, AddressOf LblCd_MouseLeave

        '----------------------
        ' 20050225 追加　下のラインテーブル y軸計算を上にずらす
        t += LabH + WakuW

        ' j2 is the x offset and t2 the y position of the next row; both start in the left column
        ' just below the titles.
        Dim j2 As Integer = 0
        Dim t2 As Integer = t

        For i = 0 To (Sys600_03_Pnl_MaxLb - 1)  ' 中味をブランククリア

            'ラベルの色を設定する
            Dim C As System.Drawing.Color

            '行 ラベルの色を交互に変える
            If (If(i >= TblN2, i - TblN2, i)) Mod 2 = 0 Then
                ' Counting from the top of each column restarts the stripes in each column. With 25 rows, both
                ' row 0 and row 25 get LabelCdData1's colour.
                C = LabelCdData1.BackColor
            Else
                C = LabelCdData2.BackColor
            End If

            ' At the first right-column row, x shifts by LabW6 and y restarts at the first data
            ' row, so row TblN2 sits beside row 0.
            If i = TblN2 Then
                j2 = LabW6
                t2 = t
            End If

            'ラベルを作成する
            Dim Labela As New Windows.Forms.Label 'コード
            Dim Labelb As New Windows.Forms.Label '名称
            Dim LabelC1_j As New Windows.Forms.Label '蔵書数
            Dim LabelC2_j As New Windows.Forms.Label 'XX
            Dim LabelVd_j As New Windows.Forms.Label '隠し

            'ラベルの位置を設定する
            Labela.Location = New Point(L1 + j2, t2)  'コード 
            ' Each cell copies its column title's size, so the cells line up under the titles in
            ' both columns.
            Labela.Size = LabelCdTitle.Size
            Labela.BackColor = C
            Labela.Font = LabelCdTitle.Font
            Labela.Text = ""
            Labela.TextAlign = ContentAlignment.MiddleRight

            'ラベルの位置を設定する
            Labelb.Location = New Point(L2 + j2, t2)  '名称　
            Labelb.Size = LabelNmTitle.Size
            Labelb.BackColor = C
            Labelb.Font = LabelCdTitle.Font
            Labelb.Text = ""
            Labelb.TextAlign = ContentAlignment.MiddleLeft

            'ラベルの位置を設定する
            LabelC1_j.Location = New Point(L3 + j2, t2)  '蔵書数　
            LabelC1_j.Size = LabelC1Title.Size
            LabelC1_j.BackColor = C
            LabelC1_j.Font = LabelC1Title.Font
            LabelC1_j.Text = ""
            LabelC1_j.TextAlign = ContentAlignment.MiddleRight

            'ラベルの位置を設定する
            LabelC2_j.Location = New Point(L4 + j2, t2)  'Dummy
            LabelC2_j.Size = LabelC2Title.Size
            LabelC2_j.BackColor = C
            LabelC2_j.Font = LabelC2Title.Font
            LabelC2_j.Text = ""
            LabelC2_j.TextAlign = ContentAlignment.MiddleRight

            '高さtは最下段に足し算  20050225 追加

            LabelVd_j.Text = "" 'Hidden

            ' The key label is stored but never added to the panel, so its Text is held without
            ' being shown. Only the four visible cells get handlers.
            LabelCD(i) = Labela
            LabelNm(i) = Labelb
            LabelC1(i) = LabelC1_j
            LabelC2(i) = LabelC2_j
            LabelVd(i) = LabelVd_j

            'ラベルをフォームのコントロールとして追加する
            Me.Controls.Add(Labela)
            Me.Controls.Add(Labelb)
            Me.Controls.Add(LabelC1_j)
            Me.Controls.Add(LabelC2_j)

            '20050302 追加

            AddHandler Labela.Click, AddressOf LblCd_Click
            AddHandler Labela.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Labela.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler Labelb.Click, AddressOf LblCd_Click
            AddHandler Labelb.MouseMove, AddressOf LblCd_MouseMove
            AddHandler Labelb.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelC1_j.Click, AddressOf LblCd_Click
            AddHandler LabelC1_j.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelC1_j.MouseLeave, AddressOf LblCd_MouseLeave

            AddHandler LabelC2_j.Click, AddressOf LblCd_Click
            AddHandler LabelC2_j.MouseMove, AddressOf LblCd_MouseMove
            AddHandler LabelC2_j.MouseLeave, AddressOf LblCd_MouseLeave

            '----------------------
            ' 20050225 追加　下のテーブル y軸計算
            '行数を足し算 20050225 追加
            t2 += LabH + WakuW

        Next i

        ' The height comes from t2 after the last row, so it follows the right column. With 50
        ' rows, WakuW 1 and a row height of 20, t2 = 22 + 25 × 21 = 547.
        Me.Size = New System.Drawing.Size(Me.Width, t2)

    End Sub

    '表の選択時の処理
    Private Sub LblCd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l As Label = CType(sender, Label)
        ' CInt of a Tag that was never set is 0, so such a label counts as row 0; only a negative
        ' Tag is ignored.
        Dim t As Integer = CInt(l.Tag)

        If t >= 0 Then
            Dim c As Integer = t \ Sys600_03_Pnl_MaxLb
            ' The remainder picks the row whose labels go to the dialog; with 50 rows a tag of 57
            ' gives R = 7.
            Dim R As Integer = t Mod Sys600_03_Pnl_MaxLb

            ' 選択し表データ評価 項目一覧Form を出力
            Dim wwww As New Sys600_03_PnlSel1(LabelCD(R), LabelNm(R), LabelC1(R), LabelC2(R), LabelVd(R), LabelCdData3.BackColor)

            ' The row's label objects themselves are passed to the dialog, together with
            ' LabelCdData3's colour.
            wwww.StartPosition = FormStartPosition.CenterParent
            wwww.FormBorderStyle = FormBorderStyle.FixedToolWindow

            ' ShowDialog blocks until the dialog closes. A modally shown form is not disposed on
            ' close, hence the explicit Dispose.
            wwww.ShowDialog()
            wwww.Dispose()
        End If
    End Sub

    '項目のないところでは、マウスポインタをDefaultにする
    Private Sub LblCd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim l As Label = CType(sender, Label)
        Dim t As Integer = CInt(l.Tag)
        ' With a negative Tag the cursor is left unchanged; MouseLeave later resets it to Default.
        If t >= 0 Then
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LblCd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This fires on leaving any wired label, title cells included.
        Me.Cursor = Cursors.Default
    End Sub

    '--------------------------------------------------------------------------------
    Public Sub New(ByVal wd As Integer, TabPageInNN As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The row count must be set before the ReDim and before New_Create_Table, which both read
        ' it. InitializeComponent comes first because the table reads the designer's title labels.
        ' With 0 rows the loop is skipped and the panel keeps only the title row.
        Sys600_03_Pnl_MaxLb = TabPageInNN
        TblN2 = Sys600_03_Pnl_MaxLb \ 2

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ReDim LabelCD(Sys600_03_Pnl_MaxLb) 'コード
        ReDim LabelNm(Sys600_03_Pnl_MaxLb) '名称 
        ReDim LabelC1(Sys600_03_Pnl_MaxLb) '蔵書数
        ReDim LabelC2(Sys600_03_Pnl_MaxLb) '除籍数
        ReDim LabelVd(Sys600_03_Pnl_MaxLb) 'ダミー非表示

        ' The width is set before building the table because the column widths are derived from
        ' Me.Width. The height is replaced at the end of New_Create_Table.
        Me.Size = New System.Drawing.Size(wd, Me.Height)
        '20050314

        New_Create_Table()

    End Sub

    ''' <summary>
    ''' This constructor leaves the label arrays Nothing and builds no rows.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

End Class

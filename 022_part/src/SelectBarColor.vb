' Loads a color master table from SQL Server and lets the user pick one background color and one
' text color from two grids of clickable labels, with a preview on l_BackColor. Each constructor
' runs NewInit, which must go in order: ReadColors fills parallel per-slot arrays, DispBackColor
' and DispMojiColor build the labels from them, and only then can SelectBackColor and
' SelectMojiColor index the frame labels. Each swatch's Tag carries its color code back to the
' click handlers. After the form closes, the caller reads the public fields; ModFlg tells whether
' the update button closed it.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Public Class SelectBarColor

    ''' <summary>
    ''' BackCode and MojiCode are still 0 when NewInit runs here, so a slot is highlighted only if
    ''' the table has a color with code 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        NewInit()
    End Sub

    '初期値設定
    Public BackCode As Integer
    ''' <summary>
    ''' Results for the caller: BackRGB and BackName come from the matched background slot, and
    ''' MojiRGB from the matched text slot.
    ''' </summary>
    Public BackRGB As System.Drawing.Color
    Public MojiCode As Integer
    Public MojiRGB As System.Drawing.Color
    Public BackName As String
    ''' <summary>
    ''' Stays False unless b_update closes the form, so closing any other way reads as a cancel.
    ''' </summary>
    Public ModFlg As Boolean = False

    '各パーツのサイズ等
    Private Const Color_X As Integer = 6  '色パーツの数
    Private Const Color_Y As Integer = 4  '色パーツの数
    Private Const Color_Xs As Integer = 40  '開始位置
    Private Const Color_Ys As Integer = 40  '開始位置
    ''' <summary>
    ''' Counters are capped at this value, so at most 24 labels appear per grid, which exactly fills
    ''' the 6 by 4 layout.
    ''' </summary>
    Private Const ColorMx As Integer = 24  '色パーツの数
    Private BackClr_H As Integer            '色パーツの高さ
    Private BackClr_W As Integer            '色パーツの幅
    Private BackClr_Hm As Integer = 8       '色パーツの高さ間隔
    Private BackClr_Wm As Integer = 6       '色パーツの幅間隔
    ''' <summary>
    ''' Width of the border left visible around a swatch; its color marks selection.
    ''' </summary>
    Private BackClr_Ww As Integer = 4       '色パーツの枠の幅
    Private MojiClr_H As Integer            '文字色パーツの高さ
    Private MojiClr_W As Integer            '文字色パーツの幅
    Private MojiClr_Hm As Integer = 8       '色パーツの高さ間隔
    Private MojiClr_Wm As Integer = 6       '色パーツの幅間隔
    Private MojiClr_Ww As Integer = 4       '文字色パーツの枠の幅
    '色パーツ用色コード
    Private BackClrW_RGB_ns As System.Drawing.Color               '非選択時
    ''' <summary>
    ''' Frame color for the selected slot; the unselected frame color is set to the form's BackColor
    ''' in ReadColors so it blends in.
    ''' </summary>
    Private BackClrW_RGB_sl As System.Drawing.Color = Color.Gray  '選択時
    Private MojiClrW_RGB_ns As System.Drawing.Color               '非選択時
    Private MojiClrW_RGB_sl As System.Drawing.Color = Color.Gray  '選択時
    '色パーツ
    Private BackClr(24) As Label
    Private BackClrW(24) As Label
    Private BackClrS As System.Drawing.Size
    Private BackClrWS As System.Drawing.Size
    Private MojiClr(24) As Label
    Private MojiClrW(24) As Label
    Private MojiClrS As System.Drawing.Size
    Private MojiClrWS As System.Drawing.Size
    '色用マスタ変数
    Private BackClr_N As Integer = 0            '使用色数
    ''' <summary>
    ''' Parallel arrays indexed by slot: RGBv is the chosen background color drawn as the swatch
    ''' fill, and RGBm is a readable text color for its name.
    ''' </summary>
    Private BackClr_RGBv(ColorMx) As System.Drawing.Color
    Private BackClr_Name(ColorMx) As String
    Private BackClr_Code(ColorMx) As Integer
    Private BackClr_RGBm(ColorMx) As System.Drawing.Color
    '文字色用マスタ変数
    Private MojiClr_N As Integer = 0            '使用色数
    ''' <summary>
    ''' The roles are swapped here: RGBm is the chosen text color, drawn as the name's ForeColor,
    ''' and RGBv is a gray swatch fill behind it.
    ''' </summary>
    Private MojiClr_RGBv(ColorMx) As System.Drawing.Color
    Private MojiClr_Name(ColorMx) As String
    Private MojiClr_Code(ColorMx) As Integer
    Private MojiClr_RGBm(ColorMx) As System.Drawing.Color

    'DBより色情報を読み込む
    Private Sub ReadColors()
        'コネクションオブジェクトの生成
        BackClrW_RGB_ns = BackColor   '色非選択時の枠色を背景色に合致
        ' Open runs before Try, so a failed open leaves nothing for Finally to close.
        Dim con As New SqlConnection(DB_Sql_Cons)
        con.Open() 'データベースをオープン
        Try


        'コマンド文字列
        Dim SqlText As String = "SELECT m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_moji_color,m09_colorflg2 FROM m09_color ORDER BY m09_code"

        Dim cmd As New SqlCommand(SqlText, con)

        'コマンドの実行
        Dim reader As SqlDataReader = cmd.ExecuteReader
        BackClr_N = 0
        MojiClr_N = 0
        Dim Col1 As System.Data.SqlTypes.SqlInt16
        Dim C_r As Short
        Dim C_g As Short
        Dim C_b As Short
        'レコードが取得されるかぎり繰り返す
        While reader.Read
            ' Flag 1 adds the row to both lists, 2 only to backgrounds and 3 only to text colors;
            ' any other value is skipped.
            Col1 = reader.GetSqlInt16(6)
            Select Case Col1.Value
                Case 1  '背景色&文字色
                    BackClr_Code(BackClr_N) = reader.GetSqlInt16(0).Value
                    BackClr_Name(BackClr_N) = reader.GetSqlString(1).Value
                    C_r = reader.GetSqlInt16(2).Value
                    C_g = reader.GetSqlInt16(3).Value
                    C_b = reader.GetSqlInt16(4).Value
                    ' CByte needs each channel within 0 to 255, or it throws and the Finally block
                    ' closes the connection.
                    BackClr_RGBv(BackClr_N) = System.Drawing.Color.FromArgb(CByte(C_r), CByte(C_g), CByte(C_b))
                    ' Dark colors get white names: only when every channel is below 160. For
                    ' example, (100,120,150) gives white, but (200,50,50) gives black because red
                    ' is not below 160.
                    If (C_r < 160 And C_g < 160 And C_b < 160) Then
                        BackClr_RGBm(BackClr_N) = System.Drawing.Color.White
                    Else
                        BackClr_RGBm(BackClr_N) = System.Drawing.Color.Black
                    End If

                    MojiClr_Code(MojiClr_N) = reader.GetSqlInt16(0).Value
                    MojiClr_Name(MojiClr_N) = reader.GetSqlString(1).Value
                    ' The text-color swatch draws its name in the color itself, on LightGray when
                    ' the color is dark and on DarkGray otherwise.
                    MojiClr_RGBm(MojiClr_N) = BackClr_RGBv(BackClr_N)
                    If (C_r < 160 And C_g < 160 And C_b < 160) Then
                        MojiClr_RGBv(MojiClr_N) = System.Drawing.Color.LightGray
                    Else
                        MojiClr_RGBv(MojiClr_N) = System.Drawing.Color.DarkGray
                    End If

                    ' Counters stop at ColorMx, so extra rows are written into the last slot
                    ' instead of growing past the arrays.
                    If (BackClr_N < ColorMx) Then BackClr_N = BackClr_N + 1
                    If (MojiClr_N < ColorMx) Then MojiClr_N = MojiClr_N + 1

                Case 2  '背景色のみ
                    BackClr_Code(BackClr_N) = reader.GetSqlInt16(0).Value
                    BackClr_Name(BackClr_N) = reader.GetSqlString(1).Value
                    C_r = reader.GetSqlInt16(2).Value
                    C_g = reader.GetSqlInt16(3).Value
                    C_b = reader.GetSqlInt16(4).Value
                    BackClr_RGBv(BackClr_N) = System.Drawing.Color.FromArgb(CByte(C_r), CByte(C_g), CByte(C_b))
                    If (C_r < 160 And C_g < 160 And C_b < 160) Then
                        BackClr_RGBm(BackClr_N) = System.Drawing.Color.White
                    Else
                        BackClr_RGBm(BackClr_N) = System.Drawing.Color.Black
                    End If
                    If (BackClr_N < ColorMx) Then BackClr_N = BackClr_N + 1
                Case 3 '文字色のみ
                    MojiClr_Code(MojiClr_N) = reader.GetSqlInt16(0).Value
                    MojiClr_Name(MojiClr_N) = reader.GetSqlString(1).Value
                    C_r = reader.GetSqlInt16(2).Value
                    C_g = reader.GetSqlInt16(3).Value
                    C_b = reader.GetSqlInt16(4).Value
                    MojiClr_RGBm(MojiClr_N) = System.Drawing.Color.FromArgb(CByte(C_r), CByte(C_g), CByte(C_b))
                    If (C_r < 160 And C_g < 160 And C_b < 160) Then
                        MojiClr_RGBv(MojiClr_N) = System.Drawing.Color.LightGray
                    Else
                        MojiClr_RGBv(MojiClr_N) = System.Drawing.Color.DarkGray
                    End If
                    If (MojiClr_N < ColorMx) Then MojiClr_N = MojiClr_N + 1
            End Select
        End While
        ' The reader is closed only when the loop finishes; the connection is closed in Finally
        ' either way.
        reader.Close()
        Finally
        con.Close() 'データベースをクローズ
        con.Dispose()  'データベースをクローズ
        End Try

    End Sub

    '背景色一覧を表示
    Private Sub DispBackColor()
        Dim x As Integer = 0
        Dim y As Integer = 0
        ' Slot size comes from the group box minus margins. For a width of 400: (400-40)/6 = 60,
        ' then 60-6-4-4 = 46. CInt rounds a half to the even number.
        BackClr_W = CInt((GrpBackColor.Width - Color_Xs) / 6) - BackClr_Wm - BackClr_Ww - BackClr_Ww
        BackClr_H = CInt((GrpBackColor.Height - Color_Ys) / 4) - BackClr_Hm - BackClr_Ww - BackClr_Ww
        BackClrS = New System.Drawing.Size(BackClr_W, BackClr_H)
        BackClrWS = New System.Drawing.Size(BackClr_W + BackClr_Ww + BackClr_Ww, BackClr_H + BackClr_Ww + BackClr_Ww)
        For i As Integer = 0 To (BackClr_N - 1)
            ' Slot i sits in column i Mod 6 and row i \ 6. For example, i=7 is column 1, row 1, so
            ' with W=46, x = 40 + (46+4+4+6) = 100.
            x = Color_Xs + (i Mod 6) * (BackClr_W + BackClr_Ww + BackClr_Ww + BackClr_Wm)
            y = Color_Ys + ((i \ 6) * (BackClr_H + BackClr_Ww + BackClr_Ww + BackClr_Hm))

            BackClrW(i) = New System.Windows.Forms.Label()
            BackClrW(i).Location = New System.Drawing.Point(x, y)
            BackClrW(i).Name = ""
            BackClrW(i).Size = BackClrWS
            BackClrW(i).BackColor = BackClrW_RGB_ns
            BackClrW(i).TabIndex = 0
            BackClrW(i).Text = ""
            Me.GrpBackColor.Controls.Add(BackClrW(i))

            BackClr(i) = New System.Windows.Forms.Label()
            ' Offsetting the swatch by the frame width inside the frame label leaves a 4-pixel
            ' border showing.
            BackClr(i).Location = New System.Drawing.Point(x + BackClr_Ww, y + BackClr_Ww)
            BackClr(i).Name = ""
            BackClr(i).Size = BackClrS
            BackClr(i).BackColor = BackClr_RGBv(i)
            BackClr(i).ForeColor = BackClr_RGBm(i)
            BackClr(i).TabIndex = 0
            ' The click handler reads the color code back from Tag.
            BackClr(i).Tag = BackClr_Code(i)
            BackClr(i).TextAlign = ContentAlignment.MiddleCenter
            BackClr(i).Text = BackClr_Name(i)
            Me.GrpBackColor.Controls.Add(BackClr(i))
            ' Keeps the swatch above its frame label, which was added first and is larger.
            BackClr(i).BringToFront()

            ' Only swatches get handlers; the frame labels are not clickable.
            AddHandler BackClr(i).Click, AddressOf BackColor_Click
            AddHandler BackClr(i).MouseMove, AddressOf Color_MouseMove
            AddHandler BackClr(i).MouseLeave, AddressOf Color_MouseLeave

        Next
    End Sub

    '文字色一覧を表示
    Private Sub DispMojiColor()
        Dim x As Integer = 0
        Dim y As Integer = 0

        ' Same sizing and placement as DispBackColor, measured against GrpMojiColor.
        MojiClr_W = CInt((GrpMojiColor.Width - Color_Xs) / 6) - MojiClr_Wm - MojiClr_Ww - MojiClr_Ww
        MojiClr_H = CInt((GrpMojiColor.Height - Color_Ys) / 4) - MojiClr_Hm - MojiClr_Ww - MojiClr_Ww
        MojiClrS = New System.Drawing.Size(MojiClr_W, MojiClr_H)
        MojiClrWS = New System.Drawing.Size(MojiClr_W + MojiClr_Ww + MojiClr_Ww, MojiClr_H + MojiClr_Ww + MojiClr_Ww)
        For i As Integer = 0 To (MojiClr_N - 1)
            x = Color_Xs + (i Mod 6) * (MojiClr_W + MojiClr_Ww + MojiClr_Ww + MojiClr_Wm)
            y = Color_Ys + ((i \ 6) * (MojiClr_H + MojiClr_Ww + MojiClr_Ww + MojiClr_Hm))

            MojiClrW(i) = New System.Windows.Forms.Label()
            MojiClrW(i).Location = New System.Drawing.Point(x, y)
            MojiClrW(i).Name = ""
            MojiClrW(i).Size = MojiClrWS
            MojiClrW(i).BackColor = MojiClrW_RGB_ns
            MojiClrW(i).TabIndex = 0
            MojiClrW(i).Text = ""
            Me.GrpMojiColor.Controls.Add(MojiClrW(i))

            MojiClr(i) = New System.Windows.Forms.Label()
            MojiClr(i).Location = New System.Drawing.Point(x + MojiClr_Ww, y + MojiClr_Ww)
            MojiClr(i).Name = ""
            MojiClr(i).Size = MojiClrS
            ' The gray fill and the real text color come from ReadColors' swapped roles.
            MojiClr(i).BackColor = MojiClr_RGBv(i)
            MojiClr(i).ForeColor = MojiClr_RGBm(i)
            MojiClr(i).TabIndex = 0
            MojiClr(i).Tag = MojiClr_Code(i)
            MojiClr(i).TextAlign = ContentAlignment.MiddleCenter
            MojiClr(i).Text = MojiClr_Name(i)
            Me.GrpMojiColor.Controls.Add(MojiClr(i))
            MojiClr(i).BringToFront()

            AddHandler MojiClr(i).Click, AddressOf MojiColor_Click
            AddHandler MojiClr(i).MouseMove, AddressOf Color_MouseMove
            AddHandler MojiClr(i).MouseLeave, AddressOf Color_MouseLeave

        Next
    End Sub

    '背景色の選択
    Private Sub SelectBackColor(ByVal ColorCode As Integer)
        ' Scans every slot: matches get the gray frame and all others are reset, so re-selecting
        ' clears the previous choice. If nothing matches, BackCode still changes but BackRGB and
        ' BackName keep their old values.
        For i As Integer = 0 To (BackClr_N - 1)
            If (BackClr_Code(i) = ColorCode) Then
                BackClrW(i).BackColor = BackClrW_RGB_sl
                BackRGB = BackClr_RGBv(i)
                BackName = BackClr_Name(i)
                l_BackColor.BackColor = BackRGB
            Else
                BackClrW(i).BackColor = BackClrW_RGB_ns
            End If
        Next
        ' Set even when no slot matched the code.
        BackCode = ColorCode
    End Sub

    '文字色の選択
    Private Sub SelectMojiColor(ByVal ColorCode As Integer)
        For i As Integer = 0 To (MojiClr_N - 1)
            If (MojiClr_Code(i) = ColorCode) Then
                MojiClrW(i).BackColor = MojiClrW_RGB_sl
                ' RGBm is the actual text color, so it goes to MojiRGB and the preview's
                ' ForeColor.
                MojiRGB = MojiClr_RGBm(i)
                l_BackColor.ForeColor = MojiRGB
            Else
                MojiClrW(i).BackColor = MojiClrW_RGB_ns
            End If
        Next
        MojiCode = ColorCode
    End Sub

    '初期処理
    Private Sub NewInit()
        ' Must run first: the Select calls index BackClrW and MojiClrW, which only exist after the
        ' Disp calls.
        ReadColors()
        DispBackColor()
        DispMojiColor()
        SelectBackColor(BackCode)
        SelectMojiColor(MojiCode)
    End Sub

    '背景色クリック時
    Private Sub BackColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Only swatch labels are wired to this handler, so the cast and the Tag unboxing see the
        ' values set in DispBackColor.
        Dim clk_lbl As Label = CType(sender, Label)
        SelectBackColor(CInt(clk_lbl.Tag))
    End Sub

    '文字色クリック時
    Private Sub MojiColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim clk_lbl As Label = CType(sender, Label)
        ' Tag holds the code set in DispMojiColor.
        SelectMojiColor(CInt(clk_lbl.Tag))
    End Sub

    '色パーツマウス移動時
    Private Sub Color_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Sets the cursor for the whole form; MouseLeave puts it back.
        Cursor = Cursors.Hand
    End Sub

    '色パーツからマウスが離れた時
    Private Sub Color_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' The parameters shadow the public fields of the same name; NewInit first selects with the
    ''' fields (still 0), and the later calls store the passed codes into the fields.
    ''' </summary>
    Public Sub New(ByVal BackCode As Integer, ByVal MojiCode As Integer, ByVal LibName As String)
        MyBase.New()
        '
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        NewInit()
        ' The preview label shows the passed name, painted in the selected colors.
        l_BackColor.Text = LibName
        SelectBackColor(BackCode)
        SelectMojiColor(MojiCode)

    End Sub

    '閉じるボタンクリック時の処理
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_close.Click
        ' Leaves ModFlg False, so the caller treats the selection as unchanged.
        Me.Close()
    End Sub

    '更新ボタンクリック時の処理
    Private Sub b_update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_update.Click
        ' Must be set before Close so the caller sees it after the dialog returns.
        ModFlg = True
        Me.Close()
    End Sub
End Class

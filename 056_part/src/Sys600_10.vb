Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports System.Data.SqlClient
Imports CvSelabel
Imports askmarc
Imports SystemVarStruct

''' <summary>
''' Keeps label patterns from m38_label in parallel arrays, lists them in a striped, clickable
''' panel, and loads a clicked pattern into the combo boxes. Any combo or checkbox change redraws
''' the preview through Remake_Selabel and SampleRewrite. The buttons insert, update or delete
''' m38_label rows, or store the chosen code in m13_library and hand it back through tmpLbl.
''' </summary>
Public Class Sys600_10

#Region "私的定数"
    ''' <summary>
    ''' Upper bound for every Pat* array; declared as (PatMax), each array has indexes 0 to PatMax,
    ''' and Read_m38_label holds PatCount at PatMax.
    ''' </summary>
    Const PatMax = 200
    ''' <summary>
    ''' Size of the row-label arrays; rows use indexes 1 to PatDataNmax, so the row count worked out
    ''' from the panel height must stay at or below this.
    ''' </summary>
    Const PatDataNmaxW = 100
#End Region

#Region "私的関数・手続き"
    '★ラベル貼付
    Private Sub InitLabel2(ByRef Lbl As Label, ByRef LblRef As Label, ByVal LocY As Integer, _
                           ByRef Bc As Color, ByVal Ta As ContentAlignment, ByVal id As Integer, ByVal hf As Boolean) 'hf;隠し
        ' Creates a fresh label into the ByRef slot, copying size and X (one pixel to the left)
        ' from the reference label. Text and Tag both get the 1-based row number, and Lbl_Click
        ' turns the Tag back into a pattern index. Labels start hidden until PatDataDisp fills
        ' them.
        Lbl = New Label
        Lbl.Size = LblRef.Size
        Lbl.Location = New Point(LblRef.Location.X - 1, LocY)
        Lbl.BackColor = Bc
        Lbl.TextAlign = Ta
        Lbl.Text = CStr(id)
        Lbl.Tag = CStr(id)
        Lbl.Visible = False
        ' Every row label, the background one included, shares one click handler, so a click
        ' anywhere in a row selects that row's pattern.
        AddHandler Lbl.Click, AddressOf Lbl_Click
        PanelPatternData.Controls.Add(Lbl)
    End Sub

    'Selectボックス初期化
    Private Sub InitSelectCode()
        ' Step defaults to the third entry (three lines); factors and terminators default to entry
        ' 0, which Remake_Selabel and GetPatternTextFc/St treat as contributing no text.
        i_m38_step.Items.AddRange(selabel_step)
        i_m38_step.Text = selabel_step(2)
        i_m38_factor1l.Items.AddRange(selabel_pattern)
        i_m38_factor1l.Text = selabel_pattern(0)
        i_m38_factor2l.Items.AddRange(selabel_pattern)
        i_m38_factor2l.Text = selabel_pattern(0)
        i_m38_factor3l.Items.AddRange(selabel_pattern)
        i_m38_factor3l.Text = selabel_pattern(0)
        i_m38_factor1r.Items.AddRange(selabel_pattern)
        i_m38_factor1r.Text = selabel_pattern(0)
        i_m38_factor2r.Items.AddRange(selabel_pattern)
        i_m38_factor2r.Text = selabel_pattern(0)
        i_m38_factor3r.Items.AddRange(selabel_pattern)
        i_m38_factor3r.Text = selabel_pattern(0)
        i_m38_terminator1.Items.AddRange(selabel_term)
        i_m38_terminator1.Text = selabel_term(0)
        i_m38_terminator2.Items.AddRange(selabel_term)
        i_m38_terminator2.Text = selabel_term(0)
        i_m38_terminator3.Items.AddRange(selabel_term)
        i_m38_terminator3.Text = selabel_term(0)
    End Sub

    '表示データ初期化
    Private Sub InitPatternCode()
        Dim ClrBk As Color
        Dim DataH As Integer
        Dim LblCdRef As New Label
        PatCount = 0
        PatSelectH = LblTiCd.Height
        ' Each row is three text lines plus 2 pixels. Integer division runs left to right, e.g.
        ' list height 400 and line height 20: (400-1-20-1-1)=377, 377\20=18, 18\3=6 rows.
        PatDataNmax = (PanelPatternList.Height - 1 - PatSelectH - 1 - 1) \ PatSelectH \ 3
        ' With 6 rows of height 20 this gives (60+2)*6-1=371; the list panel is then resized to
        ' 371+1+20+1=393 so it holds whole rows only.
        DataH = (PatSelectH * 3 + 2) * PatDataNmax - 1
        PanelPatternData.Size = New Size(PanelPatternList.Width - 2, DataH - 1)
        PanelPatternData.Location = New Point(1, PatSelectH + 1 + 1)
        PanelPatternList.Size = New Size(PanelPatternList.Width, DataH + 1 + PatSelectH + 1)
        ' Template for the code column: header's position, three lines tall, centred. It is only
        ' read for size and X and is never added to the panel.
        LblCdRef.Size = New Size(LblTiCd.Width, PatSelectH * 3)
        LblCdRef.Location = LblTiCd.Location
        LblCdRef.TextAlign = ContentAlignment.MiddleCenter
        ' Slot 0 is a template for the background labels, spanning the data panel's width; it is
        ' never shown, and rows use slots 1 and up.
        LblBk(0) = New Label
        LblBk(0).Location = New Point(LblTiCd.Location.X, LblTiCd.Location.Y)
        LblBk(0).BackColor = PanelPatternList.BackColor
        LblBk(0).Size = New Size(PanelPatternData.Width, PatSelectH * 3 + 1)
        LblBk(0).Visible = False
        ' The two stripe colours; PatDataDisp picks one by the parity of the pattern index, so the
        ' stripe follows the data rather than the row slot.
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor
        For n As Integer = 1 To PatDataNmax
            If n Mod 2 = 0 Then
                ClrBk = LblBk1.BackColor
            Else
                ClrBk = LblBk2.BackColor
            End If
            ' Row n starts at (3H+2)*(n-1); with H=20, row 2 starts at 62, its second line at 82
            ' and its third at 102. The colours set here are overwritten by PatDataDisp.
            InitLabel2(LblCd(n), LblCdRef, (PatSelectH * 3 + 2) * (n - 1), ClrBk, ContentAlignment.MiddleCenter, n, True)
            InitLabel2(LblT1(n), LblTiPt, (PatSelectH * 3 + 2) * (n - 1), ClrBk, ContentAlignment.MiddleLeft, n, True)
            InitLabel2(LblT2(n), LblTiPt, (PatSelectH * 3 + 2) * (n - 1) + PatSelectH, ClrBk, ContentAlignment.MiddleLeft, n, True)
            InitLabel2(LblT3(n), LblTiPt, (PatSelectH * 3 + 2) * (n - 1) + PatSelectH + PatSelectH, ClrBk, ContentAlignment.MiddleLeft, n, True)
            ' The background label is added after the text labels of its row, so in WinForms
            ' z-order it sits beneath them.
            InitLabel2(LblBk(n), LblBk(0), (PatSelectH * 3 + 2) * (n - 1), PanelPatternList.BackColor, ContentAlignment.MiddleLeft, n, False)
        Next
        ' Placed against the right edge of the data panel, as tall as the panel, and left hidden.
        VScrollBarPatternData.Location = New Point(PanelPatternData.Width - VScrollBarPatternData.Width, 0)
        VScrollBarPatternData.Size = New Size(VScrollBarPatternData.Width, PanelPatternData.Height)
        VScrollBarPatternData.Visible = False
    End Sub
#End Region

#Region "私的変数"

    ''' <summary>
    ''' Number of visible rows; the default is replaced by the value InitPatternCode computes from
    ''' the panel height.
    ''' </summary>
    Private PatDataNmax As Integer = 10

    ''' <summary>
    ''' Count of loaded patterns; only indexes 0 to PatCount-1 of the Pat* arrays hold current data.
    ''' </summary>
    Private PatCount As Integer = 0
    ' パターン・コントロールデータ
    Private PatCode(PatMax) As Integer  ' パターン・コード
    ''' <summary>
    ''' These arrays run parallel to PatCode: entry n of each describes the same m38_label row, in
    ''' ascending m38_code order as loaded by Read_m38_label.
    ''' </summary>
    Private PatType(PatMax) As Integer  ' パターン・タイプ
    ''' <summary>
    ''' Holds m38_step; SelectPattern maps 1, 2 and 3 to step combo indexes 0, 1 and 2.
    ''' </summary>
    Private PatLineN(PatMax) As Integer ' パターン・ライン数
    Private PatText1(PatMax) As String  ' パターン・ライン１
    Private PatText2(PatMax) As String  ' パターン・ライン２
    Private PatText3(PatMax) As String  ' パターン・ライン３
    ''' <summary>
    ''' Factor and stop entries hold stored codes from selabel_pattern_code and selabel_term_code,
    ''' not combo indexes; SetSelectByCode_* maps them back to indexes.
    ''' </summary>
    Private PatFc1l(PatMax) As Integer  ' パターン・ファクタ１　左
    Private PatTrm1(PatMax) As Integer  '       〃      ストップ
    Private PatFc1r(PatMax) As Integer  '       〃      ファクタ１　右
    Private PatFc2l(PatMax) As Integer  ' パターン・ファクタ２　左
    Private PatTrm2(PatMax) As Integer  '       〃      ストップ
    Private PatFc2r(PatMax) As Integer  '       〃      ファクタ２　右
    Private PatFc3l(PatMax) As Integer  ' パターン・ファクタ３　左
    Private PatTrm3(PatMax) As Integer  '       〃      ストップ
    Private PatFc3r(PatMax) As Integer  '       〃      ファクタ３　右
    ''' <summary>
    ''' Nonzero shows the NDC font chooser when the pattern is selected; saves write the NDC combo
    ''' index (0 or 1) here.
    ''' </summary>
    Private PatNDCMrk(PatMax) As Integer 'パターン・NDC Mrk 
    ''' <summary>
    ''' Nonzero checks cb_WakuNDC1; saves write 1 or 0 from that checkbox.
    ''' </summary>
    Private PatNDCMrk1(PatMax) As Integer 'パターン・NDC Mrk 1行目のみ印刷

    ''' <summary>
    ''' Row controls are indexed 1 to PatDataNmax; slot 0 is used only by LblBk as a template.
    ''' </summary>
    Private LblCd(PatDataNmaxW) As Label '管理用
    Private LblT1(PatDataNmaxW) As Label
    Private LblT2(PatDataNmaxW) As Label
    Private LblT3(PatDataNmaxW) As Label
    Private LblBk(PatDataNmaxW) As Label
    ''' <summary>
    ''' Stays -1 until Read_m13_m38_code finds a row. The matching pattern is shown in brackets,
    ''' cannot be deleted, and is preselected at startup.
    ''' </summary>
    Private m13_m38_code As Integer = -1 'm13ライブラリの背ラベルコード


    Private LblBkClr(1) As Color
    ''' <summary>
    ''' Height of one text line, taken from the header label; all row geometry is a multiple of it.
    ''' </summary>
    Private PatSelectH As Integer
    ''' <summary>
    ''' Preview widths in pixels, indexed by Cb_Width's selection; the five entries line up with the
    ''' five width choices added in InitSelectSample.
    ''' </summary>
    Private Selebel_Width() As Integer = {120, 90, 80, 60, 40}
    ''' <summary>
    ''' The caller's text box; the select buttons write the chosen code into it and the menu item
    ''' writes "R".
    ''' </summary>
    Private tmpLbl As System.Windows.Forms.TextBox
#End Region

#Region "ラベルコードデータベースアクセス"
    '現在のコード取得（m13_libraryより)
    Private Sub Read_m13_m38_code()
        ' Reads the default label code from the first row m13_library returns; when the table has
        ' no rows, m13_m38_code keeps its previous value.
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim cn As New SqlConnection(DB_Sql_Cons)
        cn.Open()

        'm13_libraryより取得
        Dim Ss As String = "SELECT m13_m38_code FROM m13_library"
        cm = New SqlCommand(Ss, cn)
        dr = cm.ExecuteReader()
        If dr.Read Then
            m13_m38_code = dr.GetSqlInt16(0).Value
        End If
        dr.Close()
        cm.Dispose()
        cn.Close()
        cn.Dispose()
    End Sub
    ''' <summary>
    ''' Works in two phases. It collects every code in ascending order, closes the reader so the
    ''' same connection can run more commands, then calls Read_m38_label_prm once per code on that
    ''' connection.
    ''' </summary>
    Private Sub Read_m38_label()
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim cn As New SqlConnection(DB_Sql_Cons)
        cn.Open()
        Dim Ss = "SELECT m38_code FROM m38_label ORDER BY m38_code"
        cm = New SqlCommand(Ss, cn)
        dr = cm.ExecuteReader()
        PatCount = 0
        While dr.Read
            PatCode(PatCount) = dr.GetSqlInt16(0).Value
            PatCount = PatCount + 1
            ' Trace: after 200 rows, PatCount is 200 and not above PatMax. The 201st and later
            ' codes go to slot PatMax, and PatCount is held at 200, so only the first PatMax codes
            ' count.
            If PatCount > PatMax Then PatCount = PatMax
        End While
        dr.Close()
        cm.Dispose()
        For n As Integer = 0 To PatCount - 1
            ' The m38_* values filled by this call are copied into the arrays right away, before
            ' the next iteration calls it for the next code.
            Read_m38_label_prm(cn, PatCode(n))
            PatLineN(n) = m38_step
            PatType(n) = m38_Type
            PatFc1l(n) = m38_1factorleft
            PatTrm1(n) = m38_1stop
            PatFc1r(n) = m38_1factorright
            PatFc2l(n) = m38_2factorleft
            PatTrm2(n) = m38_2stop
            PatFc2r(n) = m38_2factorright
            PatFc3l(n) = m38_3factorleft
            PatTrm3(n) = m38_3stop
            PatFc3r(n) = m38_3factorright
            PatNDCMrk(n) = m38_NDC_marc
            PatNDCMrk1(n) = m38_NDC_marc1
        Next
        cn.Close()
        cn.Dispose()

    End Sub

#End Region

#Region "してい"

    ''' <summary>
    ''' Linear search of the code table. A match selects that position, e.g. if
    ''' selabel_pattern_code(3)=cd the index becomes 3; an unknown code falls back to entry 0.
    ''' Changing SelectedIndex raises the combo's change event, which runs Remake_Selabel.
    ''' </summary>
    Private Sub SetSelectByCode_m38_factor(ByRef Cb As ComboBox, ByVal cd As Integer)
        For n As Integer = 0 To selabel_pattern.Length - 1
            If selabel_pattern_code(n) = cd Then
                Cb.SelectedIndex = n
                Exit Sub
            End If
        Next
        Cb.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Same lookup as the factor version, against the terminator code table, with the same fallback
    ''' to entry 0.
    ''' </summary>
    Private Sub SetSelectByCode_m38_term(ByRef Cb As ComboBox, ByVal cd As Integer)
        For n As Integer = 0 To selabel_term.Length - 1
            If selabel_term_code(n) = cd Then
                Cb.SelectedIndex = n
                Exit Sub
            End If
        Next
        Cb.SelectedIndex = 0
    End Sub

#End Region

#Region "Selabel "
    ''' <summary>
    ''' Draws a blank three-line label into a 400x480 bitmap and scales it to the picture box. The
    ''' bitmap is disposed because GetThumbnailImage returns a separate image.
    ''' </summary>
    Private Sub InitSelabelBase()
        Dim bmp As Bitmap
        bmp = New Bitmap(400, 480, Imaging.PixelFormat.Format32bppArgb)
        MakeSelabel(bmp, 3, 0, Color.Blue, "", Color.Black, "", "", "")
        d_SelabelBase.Image = bmp.GetThumbnailImage(d_SelabelBase.Width, d_SelabelBase.Height, _
                                        AddressOf GetThumbnailImageAbort, IntPtr.Zero)
        bmp.Dispose()
    End Sub
    ''' <summary>
    ''' Callback that GetThumbnailImage requires; returning False never aborts the scaling.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function
#End Region

#Region "New等"

    Private Sub InitSelectSample()
        '[m12_collection] [m12_width] 
        Cb_Width.Items.AddRange(New Object() {"等倍", "3/4幅", "2/3幅", "1/2幅", "1/3幅"})
        Cb_Width.SelectedIndex = 0
        '[m12_collection] [m12_ndcFont] NDCフォント
        Cb_NDC1.Items.AddRange(New Object() {"4", "0", "1", "2", "B", "E", "K"})
        Cb_NDC1.SelectedIndex = 0
    End Sub

    Private Sub New_Sub()
        ' Drawing stays off while combos are filled, so their change events do no drawing. The
        ' default code is read before the list so PatDataDisp can bracket it, and NDC colours are
        ' read before the first preview is drawn.
        Selabel_write = False
        'Selectボックス初期化
        InitSelectCode()
        '表示データ初期化
        InitPatternCode()
        'Selabel見本フレームの初期表示
        InitSelabelBase()
        'サンプルフォント、幅初期表示
        InitSelectSample()
        '1行目表示 なし
        i_m38_NDCMrk.SelectedIndex = 0

        'データ読み込み
        Read_m13_m38_code()
        Read_m38_label()
        '背ラベルコード設定値取得
        Dim cn1 As New SqlConnection(DB_Sql_Cons)
        cn1.Open()
        JboxV5R2_Lib.Read_m07_ndcColor(cn1)
        cn1.Close()
        cn1.Dispose()

        'データ表示(ソート                       )
        PatDataDisp(0)
        ' Drawing is enabled only after the list is shown; Remake_Selabel then draws one preview
        ' from the current combo defaults.
        Selabel_write = True
        Remake_Selabel()
        'ボタンチェック
        For n As Integer = 0 To PatCount - 1
            ' For the default pattern: load it with drawing off so the many combo events draw
            ' nothing, draw once, then record the baseline so CheckBotton sees no change. If no
            ' code matches, no baseline is recorded here.
            If PatCode(n) = m13_m38_code Then
                Selabel_write = False
                SelectPattern(n)
                Selabel_write = True
                Remake_Selabel()
                org_cb_WakuNDC1 = cb_WakuNDC1.Checked
                org_cb_WakuBookstore = cb_WakuBookstore.Checked
                org_d_line = d_line
                CheckBotton()
            End If
        Next
    End Sub

    Private Function GetMax_m38_code() As Integer
        ' Reads codes in descending order, so the first row is the largest; an empty table returns
        ' 0, which makes the first new code 1.
        Dim ret As Integer = 0
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim cn As New SqlConnection(DB_Sql_Cons)
        cn.Open()

        Dim Ss As String = "SELECT m38_code FROM m38_label ORDER BY m38_code DESC"
        cm = New SqlCommand(Ss, cn)
        dr = cm.ExecuteReader()
        If dr.Read Then
            ret = dr.GetSqlInt16(0).Value
        End If
        dr.Close()
        cn.Close()
        cn.Dispose()
        Return ret
    End Function
    '中止=0 使用中 
    Private Function Select_m38_code() As Integer
        ' Shows the code dialog modally and returns its CodeNew; bt_shinki_Click treats any value
        ' of 0 or less as cancelled.
        Dim ret As Integer
        Dim cfm As New Sys600_10_SelCode
        cfm.ShowDialog()
        ret = cfm.CodeNew
        cfm.Dispose()
        Return ret
    End Function
    Private Sub Update_m13_m38_code()
        Dim cn As New SqlConnection(DB_Sql_Cons)
        cn.Open()
        ' The statement has no WHERE clause, so every m13_library row gets the code; the value is
        ' the text of l_m38_code, sent as a parameter.
        Dim Ss As String = "UPDATE m13_library SET m13_m38_code=@m38_code"

        Dim cm As New SqlCommand(Ss, cn)
        cm.Parameters.AddWithValue("@m38_code", l_m38_code.Text)
        cm.ExecuteNonQuery()
        cn.Close()
        cn.Dispose()
    End Sub

#End Region

#Region "Menus"
    Private Sub Init2(ByRef tmpLabel As System.Windows.Forms.TextBox, ByVal OptFlag1 As Boolean)
        ' The caller's text box is stored before New_Sub runs. bt_select_Click later checks
        ' bt_select_tmp's visibility to decide whether the form closes after selecting.
        tmpLbl = tmpLabel
        If OptFlag1 = True Then
            bt_select_tmp.Visible = True
        End If
        New_Sub()
    End Sub
    '通常 OptFlag1 = False 装置パラメータ設定用 Optflag1 = True 
    Public Sub New(ByRef tmpLabel As System.Windows.Forms.TextBox, ByVal OptFlag1 As Boolean)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2(tmpLabel, OptFlag1)


    End Sub


    'デザイン用
    Private Selabel_write As Boolean = False
    ''' <summary>
    ''' The integer argument is ignored, and this path skips Init2, so tmpLbl is not set and
    ''' bt_select_tmp keeps its designer visibility.
    ''' </summary>
    Public Sub New(ByVal dummy As Integer)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        New_Sub()

    End Sub
#End Region

#Region "初期表示関数・プロシージャー"
    Private Function GetPatternTextFc(ByVal cd As Integer) As String
        ' Starts at 1, so entry 0 never matches and an empty-selection code gives ""; unknown
        ' codes also give "".
        For n As Integer = 1 To selabel_pattern.Length - 1
            If selabel_pattern_code(n) = cd Then
                Return selabel_pattern(n)
            End If
        Next
        Return ""
    End Function
    Private Function GetPatternTextSt(ByVal cd As Integer) As String
        ' Returns text from selabel_term_dt for the list, while the preview in Remake_Selabel
        ' takes terminator text from askmarc_term_dt.
        For n As Integer = 1 To selabel_term.Length - 1
            If selabel_term_code(n) = cd Then
                Return selabel_term_dt(n)
            End If
        Next
        Return ""
    End Function

    'LineNo 1 2 3
    Private Function GetPatternText(ByVal l As Integer, ByVal j As Integer) As String
        ' Joins left factor, stop and right factor for line l of pattern j; any l other than 1, 2
        ' or 3 returns "".
        Dim ret As String = ""
        If l = 1 Then
            ret = GetPatternTextFc(PatFc1l(j)) & GetPatternTextSt(PatTrm1(j)) & GetPatternTextFc(PatFc1r(j))
        End If
        If l = 2 Then
            ret = GetPatternTextFc(PatFc2l(j)) & GetPatternTextSt(PatTrm2(j)) & GetPatternTextFc(PatFc2r(j))
        End If
        If l = 3 Then
            ret = GetPatternTextFc(PatFc3l(j)) & GetPatternTextSt(PatTrm3(j)) & GetPatternTextFc(PatFc3r(j))
        End If
        Return ret
    End Function

    ' パターン引当
    Private Sub SelectPattern(ByVal i As Integer)
        ' Each assignment below can raise a change event, so callers set Selabel_write to False
        ' around this call and draw once afterwards.
        l_m38_code.Text = CStr(PatCode(i))
        SetSelectByCode_m38_factor(i_m38_factor1l, PatFc1l(i))
        SetSelectByCode_m38_factor(i_m38_factor2l, PatFc2l(i))
        SetSelectByCode_m38_factor(i_m38_factor3l, PatFc3l(i))
        SetSelectByCode_m38_factor(i_m38_factor1r, PatFc1r(i))
        SetSelectByCode_m38_factor(i_m38_factor2r, PatFc2r(i))
        SetSelectByCode_m38_factor(i_m38_factor3r, PatFc3r(i))
        SetSelectByCode_m38_term(i_m38_terminator1, PatTrm1(i))
        SetSelectByCode_m38_term(i_m38_terminator2, PatTrm2(i))
        SetSelectByCode_m38_term(i_m38_terminator3, PatTrm3(i))
        ' A step outside 1 to 3 falls back to the first step entry, the same as a one-line label.
        Select Case PatLineN(i)
            Case 1
                i_m38_step.SelectedIndex = 0
            Case 2
                i_m38_step.SelectedIndex = 1
            Case 3
                i_m38_step.SelectedIndex = 2
            Case Else
                i_m38_step.SelectedIndex = 0
        End Select
        ' Any nonzero type checks the bookstore frame; saves write back only 1 or 0.
        If PatType(i) = 0 Then
            cb_WakuBookstore.Checked = False
        Else
            cb_WakuBookstore.Checked = True
        End If
        '=0　’ 1 N( 1行目のみ印刷_
        'NDCMrk
        If PatNDCMrk(i) = 0 Then
            ' Any nonzero mark selects index 1. The font box resets to its first entry, because
            ' the m38_label columns written by this form hold no font.
            i_m38_NDCMrk.SelectedIndex = 0
            lb_NDC1.Visible = False
            Cb_NDC1.Visible = False
        Else
            i_m38_NDCMrk.SelectedIndex = 1
            lb_NDC1.Visible = True
            Cb_NDC1.Visible = True
            Cb_NDC1.SelectedIndex = 0
        End If
        If (PatNDCMrk1(i) = 0) Then
            cb_WakuNDC1.Checked = False
        Else
            cb_WakuNDC1.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' With a code loaded: if d_line and both checkboxes match the baseline, select is offered;
    ''' otherwise modify is offered. With no code, the edit buttons are hidden. bt_shinki is never
    ''' touched here.
    ''' </summary>
    Private Sub CheckBotton()
        If l_m38_code.Text.Length > 0 Then
            bt_sakujyo.Visible = True
            ' d_line already ends with the cb_WakuNDC1 digit but has no bookstore part, so the
            ' bookstore checkbox is compared separately.
            If d_line = org_d_line And cb_WakuNDC1.Checked = org_cb_WakuNDC1 And cb_WakuBookstore.Checked = org_cb_WakuBookstore Then
                '変更なし
                bt_syusei.Visible = False
                bt_select.Visible = True
                lb_select.Visible = True
            Else
                bt_syusei.Visible = True
                bt_select.Visible = False
                lb_select.Visible = False
            End If
        Else
            bt_syusei.Visible = False
            bt_sakujyo.Visible = False
            bt_select.Visible = False
        End If
    End Sub

    'ラベルクリック
    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Lbl As Label = CType(sender, Label)
        ' Tag holds the 1-based row, so with PatDataStart 5 a click on row 2 gives index 6.
        ' PatDataDisp hides rows past PatCount, and hidden labels get no clicks, so only the lower
        ' bound is tested.
        Dim i As Integer = CInt(Lbl.Tag) + PatDataStart - 1
        If 0 <= i Then
            Selabel_write = False
            SelectPattern(i)
            Selabel_write = True
            Remake_Selabel()
            ' The baseline is taken after the pattern is drawn, so an unedited selection shows the
            ' select button rather than modify.
            org_d_line = d_line
            org_cb_WakuNDC1 = cb_WakuNDC1.Checked
            org_cb_WakuBookstore = cb_WakuBookstore.Checked
            CheckBotton()
        End If

    End Sub
#End Region

#Region "表示処理"
    Private Sub PatDataReDisp()
        ' Redraws from the same first pattern after the data changes, leaving the scroll position
        ' as it was.
        PatDataDisp(PatDataStart)
    End Sub
    ''' <summary>
    ''' Index of the pattern in the first visible row; set by PatDataDisp and read by Lbl_Click.
    ''' </summary>
    Dim PatDataStart As Integer = 0
    Private Sub PatDataDisp(ByVal StartN As Integer)
        Dim i As Integer
        Dim ClrBk As Color
        ' Trace with PatCount 8 and 6 rows: start 5 gives 5+6>8, so the start becomes 8-6+1=3.
        ' Rows show patterns 3 to 7 and the last row is hidden. With PatCount 3, the start becomes
        ' -2 and then 0.
        If StartN + PatDataNmax > PatCount Then StartN = PatCount - PatDataNmax + 1
        If StartN < 0 Then StartN = 0
        PatDataStart = StartN
        For n As Integer = 1 To PatDataNmax
            i = n + StartN - 1
            ' Once the index passes the data, this row and all rows below it are hidden and the
            ' loop stops.
            If (i >= PatCount) Then
                For m As Integer = n To PatDataNmax
                    LblCd(m).Visible = False
                    LblT1(m).Visible = False
                    LblT2(m).Visible = False
                    LblT3(m).Visible = False
                    LblBk(m).Visible = False
                Next
                Exit For
            End If
            ' The colour comes from the parity of the pattern index, so a row keeps its stripe
            ' colour however far the list is shifted.
            ClrBk = LblBkClr(i Mod 2)
            LblCd(n).BackColor = ClrBk
            LblT1(n).BackColor = ClrBk
            LblT2(n).BackColor = ClrBk
            LblT3(n).BackColor = ClrBk
            If PatCode(i) = m13_m38_code Then
                LblCd(n).Text = "【" & CStr(PatCode(i)) & "】"
            Else
                LblCd(n).Text = CStr(PatCode(i))
            End If
            LblT1(n).Text = GetPatternText(1, i)
            LblT2(n).Text = GetPatternText(2, i)
            LblT3(n).Text = GetPatternText(3, i)
            LblCd(n).Visible = True
            LblT1(n).Visible = True
            LblT2(n).Visible = True
            LblT3(n).Visible = True
            LblBk(n).Visible = True
        Next
    End Sub
#End Region

#Region "Sample Rewrite"

    Private Sub SampleRewrite()
        Dim NDCMrk As String '背ラベルのNDCマーク
        Dim bmp As Bitmap

        ' Drawing happens only when Selabel_write is True, and the flag is cleared while drawing
        ' so any nested call skips it. d_line and the buttons are refreshed either way.
        If Selabel_write Then
            Selabel_write = False
            NDCMrk = ""
            Dim s1 As String = Selabel_1
            ' The mark is the font box's text, used only when the NDC mark is enabled; anything
            ' longer than one character is dropped.
            If i_m38_NDCMrk.SelectedIndex > 0 Then
                NDCMrk = Cb_NDC1.Text
            End If

            If NDCMrk.Length > 1 Then NDCMrk = ""
            If cb_WakuNDC1.Checked Then
                If Selebel_1_NDC = 1 Then
                    If s1.Length > 0 Then
                        If Mid(s1 & " ", 1, 1) = NDCMrk Then
                            s1 = Mid(s1, 2)
                        End If
                    End If
                End If
            End If

            Dim Wid As Integer
            ' Entry 0 uses 120, the same value as Selebel_Width(0); for example, index 3 gives a
            ' 60-pixel-wide preview.
            If Cb_Width.SelectedIndex > 0 Then
                Wid = Selebel_Width(Cb_Width.SelectedIndex)
            Else
                Wid = 120
            End If
            Dim Stp As Integer
            ' Step index 0, 1 or 2 means 1, 2 or 3 lines; with no selection, 3 lines are drawn.
            If i_m38_step.SelectedIndex >= 0 Then
                Stp = i_m38_step.SelectedIndex + 1
            Else
                Stp = 3
            End If
            Dim Brk As Integer
            If cb_WakuBookstore.Checked Then
                Brk = 1
            Else
                Brk = 0
            End If

            ' The bitmap is 160 pixels tall per line (160, 320, 480) and the preview 48 per line
            ' (48, 96, 144). At full width, 400:160 and 120:48 are both 2.5, so the aspect ratio
            ' is kept.
            If Stp = 1 Then
                bmp = New Bitmap(400, 160, Imaging.PixelFormat.Format32bppArgb)
                MakeSelabel(bmp, Stp, Brk, Get_NDC_Color(NDCMrk), NDCMrk, Color.Black, s1, Selabel_2, Selabel_3)
                d_SelabelBase.Image = bmp.GetThumbnailImage(Wid, 48, _
                                AddressOf GetThumbnailImageAbort, IntPtr.Zero)
                bmp.Dispose()
            End If

            If Stp = 2 Then
                bmp = New Bitmap(400, 320, Imaging.PixelFormat.Format32bppArgb)
                MakeSelabel(bmp, Stp, Brk, Get_NDC_Color(NDCMrk), NDCMrk, Color.Black, s1, Selabel_2, Selabel_3)
                d_SelabelBase.Image = bmp.GetThumbnailImage(Wid, 96, _
                                AddressOf GetThumbnailImageAbort, IntPtr.Zero)
                bmp.Dispose()
            End If
            If Stp = 3 Then
                bmp = New Bitmap(400, 480, Imaging.PixelFormat.Format32bppArgb)
                MakeSelabel(bmp, Stp, Brk, Get_NDC_Color(NDCMrk), NDCMrk, Color.Black, s1, Selabel_2, Selabel_3)
                d_SelabelBase.Image = bmp.GetThumbnailImage(Wid, 144, _
                                    AddressOf GetThumbnailImageAbort, IntPtr.Zero)
                bmp.Dispose()
            End If
            Selabel_write = True
        End If
        ' Comma-joined combo indexes with the NDC-on-first-line digit appended with no comma, e.g.
        ' "1,0,0,0,0,0,0,0,0,2,0" followed by "1". CheckBotton compares this string with
        ' org_d_line.
        d_line = i_m38_factor1l.SelectedIndex.ToString & "," & _
          i_m38_terminator1.SelectedIndex.ToString & "," & _
          i_m38_factor1r.SelectedIndex.ToString & "," & _
          i_m38_factor2l.SelectedIndex.ToString & "," & _
          i_m38_terminator2.SelectedIndex.ToString & "," & _
          i_m38_factor2r.SelectedIndex.ToString & "," & _
          i_m38_factor3l.SelectedIndex.ToString & "," & _
          i_m38_terminator3.SelectedIndex.ToString & "," & _
          i_m38_factor3r.SelectedIndex.ToString & "," & _
          i_m38_step.SelectedIndex.ToString & "," & _
          i_m38_NDCMrk.SelectedIndex.ToString
        If cb_WakuNDC1.Checked Then
            d_line = d_line & "1"
        Else
            d_line = d_line & "0"
        End If
        CheckBotton()
    End Sub

    ''' <summary>
    ''' Snapshot of d_line and both checkboxes, taken after each load or save; CheckBotton compares
    ''' the current state against it.
    ''' </summary>
    Private org_d_line As String = ""
    Private org_cb_WakuNDC1 As Boolean
    Private org_cb_WakuBookstore As Boolean

    Private d_line As String = ""

    Private Selebel_1_NDC As Integer = 0
    Private Selabel_1 As String = ""
    Private Selabel_2 As String = ""
    Private Selabel_3 As String = ""

    Private Sub Remake_Selabel()
        ' The three sample lines are rebuilt from scratch each time, and entry 0 of any combo adds
        ' nothing. SampleRewrite then draws them and updates the buttons.
        Selebel_1_NDC = 0
        Selabel_1 = ""
        Selabel_2 = ""
        Selabel_3 = ""
        If i_m38_factor1l.SelectedIndex = 2 Then
            Selebel_1_NDC = 1
        End If
        If i_m38_factor1l.SelectedIndex > 0 Then
            Selabel_1 = Selabel_1 & selabel_pattern_smpl(i_m38_factor1l.SelectedIndex)
        End If
        'ストップ"-"またはスペース
        If i_m38_terminator1.SelectedIndex > 0 Then
            Selabel_1 = Selabel_1 & askmarc_term_dt(i_m38_terminator1.SelectedIndex)
        End If
        If i_m38_factor1r.SelectedIndex > 0 Then
            Selabel_1 = Selabel_1 & selabel_pattern_smpl(i_m38_factor1r.SelectedIndex)
        End If
        If i_m38_factor2l.SelectedIndex > 0 Then
            Selabel_2 = Selabel_2 & selabel_pattern_smpl(i_m38_factor2l.SelectedIndex)
        End If
        'ストップ"-"またはスペース
        If i_m38_terminator2.SelectedIndex > 0 Then
            Selabel_2 = Selabel_2 & askmarc_term_dt(i_m38_terminator2.SelectedIndex)
        End If
        If i_m38_factor2r.SelectedIndex > 0 Then
            Selabel_2 = Selabel_2 & selabel_pattern_smpl(i_m38_factor2r.SelectedIndex)
        End If
        If i_m38_factor3l.SelectedIndex > 0 Then
            Selabel_3 = Selabel_3 & selabel_pattern_smpl(i_m38_factor3l.SelectedIndex)
        End If
        'ストップ"-"またはスペース
        If i_m38_terminator3.SelectedIndex > 0 Then
            Selabel_3 = Selabel_3 & askmarc_term_dt(i_m38_terminator3.SelectedIndex)
        End If
        If i_m38_factor3r.SelectedIndex > 0 Then
            Selabel_3 = Selabel_3 & selabel_pattern_smpl(i_m38_factor3r.SelectedIndex)
        End If
        SampleRewrite()
    End Sub

    Private Sub Cb_Width_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
   Handles Cb_Width.SelectedIndexChanged
        ' Only the preview width changes here, so the sample strings need no rebuilding.
        SampleRewrite()
    End Sub

    Private Sub i_m38_NDCMrk_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_NDCMrk.SelectedIndexChanged
        ' Any nonzero choice is forced to 1. Showing the font box resets it to its first entry,
        ' which can raise Cb_NDC1's change event and run SampleRewrite as well.
        If i_m38_NDCMrk.SelectedIndex = 0 Then
            i_m38_NDCMrk.SelectedIndex = 0
            lb_NDC1.Visible = False
            Cb_NDC1.Visible = False
        Else
            i_m38_NDCMrk.SelectedIndex = 1
            lb_NDC1.Visible = True
            Cb_NDC1.Visible = True
            Cb_NDC1.SelectedIndex = 0
        End If
        SampleRewrite()
    End Sub
    Private Sub Cb_NDC1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles Cb_NDC1.SelectedIndexChanged
        SampleRewrite()
    End Sub

    Private Sub i_m38_step_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles i_m38_step.SelectedIndexChanged
        ' The line count changes only the bitmap and preview height in SampleRewrite, not the text
        ' of the three lines.
        SampleRewrite()
    End Sub

    Private Sub cb_WakuNDC1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_WakuNDC1.CheckedChanged
        SampleRewrite()
    End Sub

    Private Sub cb_WakuBookstore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_WakuBookstore.CheckedChanged
        SampleRewrite()
    End Sub
#End Region

#Region "Remake_Selabel"

    Private Sub i_m38_factor1l_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor1l.SelectedIndexChanged
        ' The factor and terminator handlers change the text of a line, so they rebuild the
        ' strings through Remake_Selabel instead of only redrawing.
        Remake_Selabel()
    End Sub

    Private Sub i_m38_terminator1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_terminator1.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_factor1r_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor1r.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_factor2l_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor2l.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_terminator2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_terminator2.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_factor2r_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor2r.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_factor3l_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor3l.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_terminator3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_terminator3.SelectedIndexChanged
        Remake_Selabel()
    End Sub

    Private Sub i_m38_factor3r_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_m38_factor3r.SelectedIndexChanged
        Remake_Selabel()
    End Sub

#End Region

#Region "DB_更新、削除"

    Private Function selabel_step_code_str(ByVal m38_step_SelectedIndex As Integer) As String
        ' A negative index (no selection) is treated as the first step; the insert uses this
        ' helper, while the update indexes selabel_step_code directly.
        If m38_step_SelectedIndex < 0 Then m38_step_SelectedIndex = 0
        Return selabel_step_code(m38_step_SelectedIndex).ToString
    End Function

    Private Sub Make_m38_label(ByVal CodeNew As Integer)
        Dim SqlStr As String
        Dim cm As SqlCommand
        Dim cn As SqlConnection
        Dim PackStr As String
        ' Stored codes in column order: factor left, stop and factor right for each line. The
        ' trailing comma lets the step value follow directly in the VALUES list.
        PackStr = _
        selabel_pattern_code(i_m38_factor1l.SelectedIndex).ToString & "," & _
        selabel_term_code(i_m38_terminator1.SelectedIndex).ToString & "," & _
        selabel_pattern_code(i_m38_factor1r.SelectedIndex).ToString & "," & _
        selabel_pattern_code(i_m38_factor2l.SelectedIndex).ToString & "," & _
        selabel_term_code(i_m38_terminator2.SelectedIndex).ToString & "," & _
        selabel_pattern_code(i_m38_factor2r.SelectedIndex).ToString & "," & _
        selabel_pattern_code(i_m38_factor3l.SelectedIndex).ToString & "," & _
        selabel_term_code(i_m38_terminator3.SelectedIndex).ToString & "," & _
        selabel_pattern_code(i_m38_factor3r.SelectedIndex).ToString & ","
        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()
        ' After the pattern codes come the step code, the NDC combo index, the NDC-on-first-line
        ' digit and the bookstore digit, in the same order as the column list.
        SqlStr = _
          "INSERT INTO m38_label" & _
          " (m38_code,m38_1factorleft,m38_1stop,m38_1factorright," & _
          "m38_2factorleft,m38_2stop,m38_2factorright," & _
          "m38_3factorleft,m38_3stop,m38_3factorright,m38_step,m38_NDC_marc,m38_NDC_marc1,m38_Type" & _
         ")" & "VALUES(" & CodeNew.ToString & "," & _
          PackStr & _
          selabel_step_code_str(i_m38_step.SelectedIndex).ToString & "," & _
          i_m38_NDCMrk.SelectedIndex.ToString & "," & IIf(cb_WakuNDC1.Checked, 1, 0).ToString & "," & IIf(cb_WakuBookstore.Checked, 1, 0).ToString & ")"
        cm = New SqlCommand(SqlStr, cn)
        cm.ExecuteNonQuery()
        cn.Close()
        cn.Dispose()
    End Sub

    Private Sub bt_shinki_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_shinki.Click
        Dim m38_code As Integer
        ' With the box checked, the new code is one above the current largest, e.g. largest 7
        ' gives 8; otherwise the dialog supplies it. A result of 0 or less skips the insert.
        If Cb_newcode.Checked() = True Then
            m38_code = GetMax_m38_code() + 1
        Else
            m38_code = Select_m38_code()
        End If
        If m38_code > 0 Then
            Make_m38_label(m38_code)
            ' Reloads from the database and shows the list from the top; the baseline is then
            ' reset so the current edits count as saved.
            Read_m38_label()
            'データ表示(ソート                       )
            PatDataDisp(0)
            Remake_Selabel()
            org_d_line = d_line
            org_cb_WakuNDC1 = cb_WakuNDC1.Checked
            org_cb_WakuBookstore = cb_WakuBookstore.Checked
        End If
    End Sub

    Private Sub bt_sakujyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_sakujyo.Click
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim Ss As String
        Dim CanDelete As Boolean = False
        Dim LoanNum As Integer
        ' The button is visible only when l_m38_code has text (see CheckBotton). The default code
        ' is refused before any database work.
        If m13_m38_code = CInt(l_m38_code.Text) Then
            MsgBox("標準に設定されているため削除できません。")
        Else
            cn = New SqlConnection(DB_Sql_Cons)
            cn.Open()
            ' Counts m30_collection rows with m30_valid=0 that use this code; the row is deleted
            ' only when that count is zero.
            Ss = "SELECT count(m30_code) FROM m30_collection WHERE m30_m38_code=@m38_code AND m30_valid=0"
            cm = New SqlCommand(Ss, cn)
            cm.Parameters.AddWithValue("@m38_code", l_m38_code.Text)
            dr = cm.ExecuteReader()
            If dr.Read Then
                LoanNum = dr.GetSqlInt32(0).Value
                If LoanNum > 0 Then
                    MsgBox("この背ラベルコードは蔵書" & CStr(LoanNum) & "冊で利用されているため削除できません。")
                Else
                    CanDelete = True
                End If
            End If
            dr.Close()
            If CanDelete Then
                Ss = "DELETE FROM m38_label WHERE m38_code=@m38_code"
                cm = New SqlCommand(Ss, cn)
                cm.Parameters.AddWithValue("@m38_code", l_m38_code.Text)
                cm.ExecuteNonQuery()
                ' Clearing the code makes CheckBotton hide the modify, delete and select buttons.
                l_m38_code.Text = ""
            End If
            cn.Close()
            cn.Dispose()
        End If
        If CanDelete Then
            Read_m38_label()
            'データ表示(ソート                       )
            PatDataDisp(0)
            Remake_Selabel()
            org_d_line = d_line
            org_cb_WakuNDC1 = cb_WakuNDC1.Checked
            org_cb_WakuBookstore = cb_WakuBookstore.Checked
        End If
    End Sub

    Private Sub bt_syusei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_syusei.Click
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim Ss As String
        Dim SqlStr As String
        Dim NDC_marc1 As Integer = 0
        Dim Type As Integer = 0
        If cb_WakuNDC1.Checked Then
            NDC_marc1 = 1
        Else
            NDC_marc1 = 0
        End If

        If cb_WakuBookstore.Checked Then
            Type = 1
        Else
            Type = 0
        End If
        cn = New SqlConnection(DB_Sql_Cons)
        cn.Open()
        ' The same column-to-combo mapping as the insert, written as assignments; the step code
        ' comes straight from selabel_step_code and the row is found by the code parameter.
        Ss = _
         "m38_1factorleft=" & selabel_pattern_code(i_m38_factor1l.SelectedIndex).ToString & "," & _
          "m38_1stop=" & selabel_term_code(i_m38_terminator1.SelectedIndex).ToString & "," & _
          "m38_1factorright=" & selabel_pattern_code(i_m38_factor1r.SelectedIndex).ToString & "," & _
          "m38_2factorleft=" & selabel_pattern_code(i_m38_factor2l.SelectedIndex).ToString & "," & _
          "m38_2stop=" & selabel_term_code(i_m38_terminator2.SelectedIndex).ToString & "," & _
          "m38_2factorright=" & selabel_pattern_code(i_m38_factor2r.SelectedIndex).ToString & "," & _
          "m38_3factorleft=" & selabel_pattern_code(i_m38_factor3l.SelectedIndex).ToString & "," & _
          "m38_3stop=" & selabel_term_code(i_m38_terminator3.SelectedIndex).ToString & "," & _
          "m38_3factorright=" & selabel_pattern_code(i_m38_factor3r.SelectedIndex).ToString
        SqlStr = _
          "UPDATE m38_label SET" & _
          " m38_step=" & selabel_step_code(i_m38_step.SelectedIndex).ToString & "," & _
          Ss & _
          ",m38_NDC_marc=" & i_m38_NDCMrk.SelectedIndex.ToString & _
          ",m38_NDC_marc1=" & NDC_marc1.ToString & _
          ",m38_Type=" & Type.ToString & _
          " WHERE m38_code=@m38_code"
        cm = New SqlCommand(SqlStr, cn)
        cm.Parameters.AddWithValue("@m38_code", l_m38_code.Text)
        cm.ExecuteNonQuery()
        cn.Close()
        cn.Dispose()

        Read_m38_label()
        'データ表示(ソート                       )
        PatDataDisp(0)
        Remake_Selabel()
        org_d_line = d_line
        org_cb_WakuNDC1 = cb_WakuNDC1.Checked
        org_cb_WakuBookstore = cb_WakuBookstore.Checked
        CheckBotton()
    End Sub

    Private Sub bt_select_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_select.Click
        ' Makes the loaded code the default, returns it to the caller's box, and re-reads the
        ' default so the brackets in the list move to it.
        Update_m13_m38_code()
        tmpLbl.Text = l_m38_code.Text
        Read_m13_m38_code()
        Read_m38_label()
        'データ表示(ソート                       )
        PatDataDisp(0)
        Remake_Selabel()
        org_d_line = d_line
        org_cb_WakuNDC1 = cb_WakuNDC1.Checked
        org_cb_WakuBookstore = cb_WakuBookstore.Checked
        CheckBotton()
        ' In parameter-setting mode the form also closes after selecting.
        If bt_select_tmp.Visible = True Then
            tmpLbl.Text = l_m38_code.Text
            Me.Dispose()
        End If

    End Sub
    Private Sub bt_select_tmp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_select_tmp.Click
        ' Returns the loaded code to the caller and closes without changing the default in
        ' m13_library.
        tmpLbl.Text = l_m38_code.Text
        Me.Dispose()
    End Sub
    Private Sub Sys609Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys609Menu08.Click
        ' Writes "R" to the caller's box instead of a code, then closes.
        tmpLbl.Text = "R"
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'F12キー(閉じる）
        If keyData = Keys.F12 Then
            'もう一度、動的に作成できるように、破棄しておく
            Me.Dispose()
            Return True
        Else
            ' Every key other than F12 gets the standard dialog-key handling.
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

#End Region

    Private Sub Sys600_10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control returned by DebugVerDisp to the form once it loads.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp())
    End Sub
End Class

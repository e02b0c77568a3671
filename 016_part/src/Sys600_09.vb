' Maintains the output patterns stored in m39_askmarc, each made of five factor codes joined by
' four terminator codes, and chooses which pattern m13_library records as the default.
' Construction fills the combo boxes from the askmarc code tables, builds rows of clickable labels
' sized to the list panel, loads the default code and every pattern into parallel arrays, and
' shows the first page. Clicking a row copies that pattern into the combos. Every combo change
' rebuilds the sample line d_line and calls CheckBotton, which compares it with org_d_line to
' decide which of the modify, delete and select buttons appear. The add, modify, delete and select
' handlers write to the database, then reload the arrays, redraw from the top and reset
' org_d_line.
Imports JboxV5R2_Lib
Imports JboxV5R2_ConfigIO

Public Partial Class Sys600_09
    Inherits System.Windows.Forms.UserControl

#Region "変数"
    ''' <summary>
    ''' Arrays declared with PatMax run from 0 to PatMax, so they hold PatMax + 1 elements.
    ''' </summary>
    Private Const PatMax As Integer = 200
    Private Const PatDataNmaxW As Integer = 100	'１画面表示のデータ数上限
    ''' <summary>
    ''' The starting value only lasts until InitPatternCode replaces it with the number of rows that
    ''' fit the list panel.
    ''' </summary>
    Private PatDataNmax As Integer = 10			'１画面表示のデータ数
    ''' <summary>
    ''' Number of loaded patterns; indexes 0 to PatCount - 1 are valid in PatCode and in every
    ''' PatFc/PatSt array.
    ''' </summary>
    Private PatCount As Integer = 0
    Private PatCode(PatMax) As Integer			'パターンコード取り込みエリア（コード別）
    ''' <summary>
    ''' PatFc1..PatFc5 and PatSt1..PatSt4 are parallel to PatCode by index and hold each pattern's
    ''' factor and terminator codes, as filled by Read_m39_askmarc.
    ''' </summary>
    Private PatFc1(PatMax) As Integer			'パターンコード取り込みエリア（要素＆区切り別）
    Private PatFc2(PatMax) As Integer
    Private PatFc3(PatMax) As Integer
    Private PatFc4(PatMax) As Integer
    Private PatFc5(PatMax) As Integer
    Private PatSt1(PatMax) As Integer
    Private PatSt2(PatMax) As Integer
    Private PatSt3(PatMax) As Integer
    Private PatSt4(PatMax) As Integer
    ''' <summary>
    ''' These label arrays are indexed by on-screen row 1..PatDataNmax, so the computed row count
    ''' must stay within PatDataNmaxW; LblBk(0) is only a sizing template.
    ''' </summary>
    Private LblCd(PatDataNmaxW) As Label		' パターンコード
    Private LblTx(PatDataNmaxW) As Label		' パターンコードリスト
    Private LblBk(PatDataNmaxW) As Label		' 塗り分け用
    ''' <summary>
    ''' Stays -1 until Read_m13_m39_code finds a row, so with an empty m13_library no pattern code
    ''' gets the default brackets.
    ''' </summary>
    Private m13_m39_code As Integer = -1			'M13_library
    ''' <summary>
    ''' Indexed by pattern index Mod 2 in PatDataDisp, so a pattern keeps its stripe colour
    ''' whichever screen row it lands on.
    ''' </summary>
    Private LblBkClr(1) As System.Drawing.Color    ' 塗り分け用
    Private PatSelectH As Integer				    '選択ボタンの高さ
    ''' <summary>
    ''' Sample text as it stood after the last load, selection or save; CheckBotton treats any
    ''' difference from it as an unsaved edit.
    ''' </summary>
    Private org_d_line As String
    ''' <summary>
    ''' Index of the pattern shown in row 1; Lbl_Click adds it to the row number to find the clicked
    ''' pattern.
    ''' </summary>
    Private PatDataStart As Integer = 0   'データ表示開始行

#End Region

    Public Sub New()
        ' InitializeComponent must run before New_Sub, because New_Sub reads the sizes and colours
        ' of designer controls and fills their items.
        MyBase.New()
        InitializeComponent()
        New_Sub()
    End Sub

#Region "初期処理"
    ' *** Sub initLabel2
    ' *** Parameter   : ByRef
    '                   Lb  As Label          ' コピー先
    '                   LblRef As Label       ' 位置・サイズ
    '                   LocY   As Integer     ' Ｙ座標
    '                   Bc     As Color       ' 背景色
    '                   Ta     As       　　　' テキスト配置
    '                   id     As Integer     ' <Tag>に書く番号
    '                   hf     As Boolean     ' Teg 非表示
    ' *** Used        :             Out
    '                   なし        なし
    ' *** Note        : ラベル配列を作る
    Private Sub InitLabel2(ByRef Lbl As Label, ByRef LblRef As Label, ByVal LocY As Integer, ByRef Bc As System.Drawing.Color, _
                           ByVal Ta As System.Drawing.ContentAlignment, ByVal id As Integer, ByVal hf As Boolean)
        ' Lbl is ByRef so the new label is stored in the array slot the caller passed; the copy
        ' uses the reference label's size and sits one pixel left of it.
        Lbl = New Label()
        Lbl.Size = LblRef.Size
        Lbl.Location = New Point(LblRef.Location.X - 1, LocY)
        Lbl.BackColor = Bc
        Lbl.TextAlign = Ta
        Lbl.Text = id.ToString()
        ' The Tag carries the 1-based row number that Lbl_Click turns back into a pattern index.
        Lbl.Tag = id.ToString()
        ' Rows stay hidden until PatDataDisp has data for them.
        Lbl.Visible = False
        ' Code, text and background labels all share Lbl_Click, so a click anywhere on a row
        ' selects that pattern.
        AddHandler Lbl.Click, AddressOf Lbl_Click
        PanelPatternData.Controls.Add(Lbl)
    End Sub

    Private Sub InitPatternCode()
        Dim i As Integer
        Dim Bc As System.Drawing.Color

        PatCount = 0
        PatSelectH = LblTiCd.Height
        ' Row count is what fits below the title row with one-pixel borders, e.g. panel height 200
        ' and row height 18 give (200 - 21) \ 18 = 9 rows.
        PatDataNmax = (PanelPatternList.Height - 1 - PatSelectH - 1 - 1) \ PatSelectH

        ' Each row takes its height plus a one-pixel gap; the data panel and outer list panel are
        ' then resized to fit exactly that many rows, e.g. 9 rows of 18 give 171 pixels.
        Dim plh As Integer = (PatSelectH + 1) * PatDataNmax
        PanelPatternData.Size = New Size(PanelPatternList.Width - 2, plh - 1)
        PanelPatternData.Location = New Point(1, PatSelectH + 1 + 1)
        PanelPatternList.Size = New Size(PanelPatternList.Width, plh + 1 + PatSelectH + 1)
        ' LblBk(0) is never added to a panel; it only supplies the full-width size and position
        ' that InitLabel2 copies for each background row.
        LblBk(0) = New Label
        LblBk(0).Location = New Point(LblTiCd.Location.X, LblTiCd.Location.Y)
        LblBk(0).BackColor = PanelPatternList.BackColor
        LblBk(0).Size = New Size(PanelPatternData.Width, PatSelectH + 1)
        LblBk(0).Visible = False
        LblBkClr(0) = LblBk1.BackColor
        LblBkClr(1) = LblBk2.BackColor
        ' Starting colours alternate by screen row, but PatDataDisp recolours them by pattern
        ' index whenever it draws.
        For i = 1 To PatDataNmax
            If (i Mod 2) = 0 Then
                Bc = LblBk1.BackColor
            Else
                Bc = LblBk2.BackColor
            End If
            InitLabel2(LblCd(i), LblTiCd, (PatSelectH + 1) * (i - 1), Bc, ContentAlignment.MiddleCenter, i, True)
            InitLabel2(LblTx(i), LblTiPt, (PatSelectH + 1) * (i - 1), Bc, ContentAlignment.MiddleLeft, i, True)
            InitLabel2(LblBk(i), LblBk(0), (PatSelectH + 1) * (i - 1), PanelPatternList.BackColor, ContentAlignment.MiddleLeft, i, False)
        Next
        ' The scroll bar is fitted to the right edge of the data panel and starts hidden.
        VScrollBarPatternData.Location = New Point(PanelPatternData.Width - VScrollBarPatternData.Width, 0)
        VScrollBarPatternData.Size = New Size(VScrollBarPatternData.Width, PanelPatternData.Height)
        VScrollBarPatternData.Visible = False
    End Sub

    ''' <summary>
    ''' Reads the library's default pattern code as a 16-bit value from the first m13_library row;
    ''' with no row the field keeps its previous value.
    ''' </summary>
    Private Sub Read_m13_m39_code()
        Dim dbCn As SqlClient.SqlConnection
        Dim dbCm As SqlClient.SqlCommand
        Dim dbRd As SqlClient.SqlDataReader
        Dim sSsql As String

        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSsql = "SELECT m13_m39_code " & _
                "FROM m13_library"
        dbCm = New SqlClient.SqlCommand(sSsql, dbCn)
        dbRd = dbCm.ExecuteReader
        If dbRd.Read Then
            m13_m39_code = dbRd.GetSqlInt16(0).Value
        End If
        dbRd.Close()
        dbCn.Close()
        dbCn.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the pattern arrays from scratch: all codes first, in ascending order, then each
    ''' code's factor and terminator values.
    ''' </summary>
    Private Sub Read_m39_askmarc()
        Dim dbCn As SqlClient.SqlConnection
        Dim dbCm As SqlClient.SqlCommand
        Dim dbRd As SqlClient.SqlDataReader
        Dim sSsql As String
        Dim i As Integer

        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSsql = "SELECT m39_code " & _
                "FROM m39_askmarc " & _
                "ORDER BY m39_code"
        dbCm = New SqlClient.SqlCommand(sSsql, dbCn)
        dbRd = dbCm.ExecuteReader

        ' Reset before reading so rows deleted since the last load drop out of the arrays.
        PatCount = 0
        While dbRd.Read()
            PatCode(PatCount) = dbRd.GetSqlInt16(0).Value
            PatCount += 1
            ' Capping the count keeps every later write inside the arrays' 0..PatMax bounds.
            If PatCount > PatMax Then PatCount = PatMax
        End While
        ' The reader is closed before the per-code reads because the same connection is reused,
        ' and a SqlConnection allows only one open reader unless multiple active result sets are
        ' enabled.
        dbRd.Close()
        dbCm.Dispose()

        For i = 0 To PatCount - 1
            ' Read_m39_askmarcl_prm leaves the row's values in SystemVarStruct, so they are copied
            ' out before the next call overwrites them.
            Read_m39_askmarcl_prm(dbCn, PatCode(i))
            PatFc1(i) = SystemVarStruct.m39_factor1
            PatSt1(i) = SystemVarStruct.m39_stop1
            PatFc2(i) = SystemVarStruct.m39_factor2
            PatSt2(i) = SystemVarStruct.m39_stop2
            PatFc3(i) = SystemVarStruct.m39_factor3
            PatSt3(i) = SystemVarStruct.m39_stop3
            PatFc4(i) = SystemVarStruct.m39_factor4
            PatSt4(i) = SystemVarStruct.m39_stop4
            PatFc5(i) = SystemVarStruct.m39_factor5
        Next
        dbCn.Close()
        dbCn.Dispose()
    End Sub

    ' *** Sub InitSelectCode
    ' *** Parameter   : ByRef
    '                   Lxx                  ' ラベル・カラム・・
    '                   colXX                 ' 受領欄の計算データ
    ' *** Used        :             Out
    '                   なし        なし
    ' *** Note        : Sortデータを作る
    Private Sub InitSelectCode()
        ' Items are added in table order, so a combo's SelectedIndex can index
        ' askmarc_pattern_code, askmarc_pattern_smpl, askmarc_term_code and askmarc_term_dt
        ' directly elsewhere in this class.
        Dim i As Integer

        '要素コンボボックス
        '一覧ソートコード
        For i = 0 To askmarc.askmarc_pattern.Length - 1
            i_m39_factor1.Items.Add(askmarc.askmarc_pattern(i))
            i_m39_factor2.Items.Add(askmarc.askmarc_pattern(i))
            i_m39_factor3.Items.Add(askmarc.askmarc_pattern(i))
            i_m39_factor4.Items.Add(askmarc.askmarc_pattern(i))
            i_m39_factor5.Items.Add(askmarc.askmarc_pattern(i))
        Next
        ' Entry 0 of each table is the starting choice; DispSample_d_line and
        ' GetPatternTextFc/GetPatternTextSt treat index 0 as contributing no text.
        i_m39_factor1.Text = askmarc.askmarc_pattern(0)
        i_m39_factor2.Text = askmarc.askmarc_pattern(0)
        i_m39_factor3.Text = askmarc.askmarc_pattern(0)
        i_m39_factor4.Text = askmarc.askmarc_pattern(0)
        i_m39_factor5.Text = askmarc.askmarc_pattern(0)

        '区切りコンボ
        For i = 0 To askmarc.askmarc_term.Length - 1
            i_m39_terminator1.Items.Add(askmarc.askmarc_term(i))
            i_m39_terminator2.Items.Add(askmarc.askmarc_term(i))
            i_m39_terminator3.Items.Add(askmarc.askmarc_term(i))
            i_m39_terminator4.Items.Add(askmarc.askmarc_term(i))
        Next
        i_m39_terminator1.Text = askmarc.askmarc_term(0)
        i_m39_terminator2.Text = askmarc.askmarc_term(0)
        i_m39_terminator3.Text = askmarc.askmarc_term(0)
        i_m39_terminator4.Text = askmarc.askmarc_term(0)

    End Sub

    ''' <summary>
    ''' Linear search of askmarc_pattern_code, which is read in step with askmarc_pattern; a code
    ''' not in the table falls back to index 0. A change of index raises SelectedIndexChanged, which
    ''' redraws the sample.
    ''' </summary>
    Private Sub SetSelectByCode_m39_factor(ByRef Cb As System.Windows.Forms.ComboBox, ByVal cd As Integer)
        Dim i As Integer

        For i = 0 To askmarc.askmarc_pattern.Length - 1
            If askmarc.askmarc_pattern_code(i) = cd Then
                Cb.SelectedIndex = i
                Exit Sub
            End If
        Next
        Cb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same lookup for terminators against askmarc_term_code, also falling back to index 0 when the
    ''' code is unknown.
    ''' </summary>
    Private Sub SetSelectByCode_m39_term(ByRef Cb As System.Windows.Forms.ComboBox, ByVal cd As Integer)
        Dim i As Integer

        For i = 0 To askmarc.askmarc_term.Length - 1
            If askmarc.askmarc_term_code(i) = cd Then
                Cb.SelectedIndex = i
                Exit Sub
            End If
        Next
        Cb.SelectedIndex = 0
    End Sub


    Private Sub New_Sub()
        ' Combos are filled first so later SelectedIndex use has items, the label rows must exist
        ' before PatDataDisp, and the default code must be known before drawing so its row can be
        ' bracketed.
        InitSelectCode()
        InitPatternCode()
        Read_m13_m39_code()
        Read_m39_askmarc()
        PatDataDisp(0)
        DispSample_d_line()
        ' Captured last so the sample just drawn is the unchanged baseline for CheckBotton.
        org_d_line = d_line.Text
    End Sub
#End Region

#Region "終了処理"
    ''' <summary>
    ''' Run when the control is closed: if exactly one pattern exists, it becomes the library
    ''' default.
    ''' </summary>
    Private Sub CheckDefult_m39_code()
        Dim dbCn As SqlClient.SqlConnection
        Dim dbCm As SqlClient.SqlCommand
        Dim dbRd As SqlClient.SqlDataReader
        Dim sSsql As String
        Dim m39_code As Integer = 0

        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()

        sSsql = "SELECT COUNT(m39_code),MIN(m39_code) FROM m39_askmarc"
        dbCm = New SqlClient.SqlCommand(sSsql, dbCn)
        dbRd = dbCm.ExecuteReader
        If dbRd.Read() Then
            ' COUNT is read as a 32-bit value and MIN as 16-bit; zero or several patterns leave
            ' m39_code at 0.
            If dbRd.GetSqlInt32(0).Value = 1 Then
                m39_code = dbRd.GetSqlInt16(1).Value
                '標準に設定
            End If
        End If
        dbRd.Close()
        dbCm.Dispose()
        ' The > 0 test covers both a count other than one and a lone pattern whose code is 0 or
        ' less.
        If m39_code > 0 Then
            ' The UPDATE has no WHERE clause, so every m13_library row receives the code.
            sSsql = "UPDATE m13_library SET " & _
                    "m13_m39_code=" & m39_code.ToString()
            dbCm = New SqlClient.SqlCommand(sSsql, dbCn)
            dbCm.ExecuteNonQuery()
            dbCm.Dispose()
        End If
        dbCn.Close()
        dbCn.Dispose()
    End Sub
#End Region

#Region "資料請求記号出力パターンの作成"
    ''' <summary>
    ''' Returns a factor's display name; the loop starts at 1, so the code held at index 0, or any
    ''' unknown code, yields an empty string.
    ''' </summary>
    Private Function GetPatternTextFc(ByVal cd As Integer) As String
        Dim i As Integer

        For i = 1 To askmarc.askmarc_pattern.Length - 1
            If askmarc.askmarc_pattern_code(i) = cd Then
                Return askmarc.askmarc_pattern(i)
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Returns askmarc_term_dt rather than the combo label askmarc_term, the same separator text
    ''' DispSample_d_line uses; index 0 and unknown codes give "".
    ''' </summary>
    Private Function GetPatternTextSt(ByVal cd As Integer) As String
        Dim i As Integer

        For i = 1 To askmarc.askmarc_term.Length - 1
            If askmarc.askmarc_term_code(i) = cd Then
                Return askmarc.askmarc_term_dt(i)
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Builds a list row's text in the order F1 S1 F2 S2 F3 S3 F4 S4 F5, with empty parts simply
    ''' vanishing.
    ''' </summary>
    Private Function GetPatternText(ByVal j As Integer) As String
        With Me
            Dim str As String = ""

            str += .GetPatternTextFc(PatFc1(j)) & .GetPatternTextSt(PatSt1(j)) & _
                   .GetPatternTextFc(PatFc2(j)) & .GetPatternTextSt(PatSt2(j)) & _
                   .GetPatternTextFc(PatFc3(j)) & .GetPatternTextSt(PatSt3(j)) & _
                   .GetPatternTextFc(PatFc4(j)) & .GetPatternTextSt(PatSt4(j)) & _
                   .GetPatternTextFc(PatFc5(j))
            Return str
        End With
    End Function




    ' *** Sub SelectPattern
    ' *** Parameter   : In                   ByVal
    '                   i                 ' データコード
    ' *** Used        : ｷｰｺｰﾄﾞ       In/Out
    '                   なし        なし
    ' *** Note        : 選択したパターンを表示する
    Private Sub SelectPattern(ByVal i As Integer)
        ' i is an array index, not a pattern code; the code is shown separately in l_m39_code.
        l_m39_code.Text = PatCode(i).ToString
        SetSelectByCode_m39_factor(i_m39_factor1, PatFc1(i))
        SetSelectByCode_m39_factor(i_m39_factor2, PatFc2(i))
        SetSelectByCode_m39_factor(i_m39_factor3, PatFc3(i))
        SetSelectByCode_m39_factor(i_m39_factor4, PatFc4(i))
        SetSelectByCode_m39_factor(i_m39_factor5, PatFc5(i))
        SetSelectByCode_m39_term(i_m39_terminator1, PatSt1(i))
        SetSelectByCode_m39_term(i_m39_terminator2, PatSt2(i))
        SetSelectByCode_m39_term(i_m39_terminator3, PatSt3(i))
        SetSelectByCode_m39_term(i_m39_terminator4, PatSt4(i))
        ' Called explicitly because the combo events only fire when an index actually changes, and
        ' the sample and buttons must reflect this pattern either way.
        DispSample_d_line()
    End Sub

    Private Sub Lbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Lb As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
        ' Row number plus start offset minus one, e.g. row 3 with PatDataStart 5 selects pattern
        ' index 7.
        Dim i As Integer = CInt(Lb.Tag) + PatDataStart - 1

        ' Labels are shown only for rows that have data, so a visible row yields an index below
        ' PatCount.
        If i >= 0 Then
            SelectPattern(i)
            ' Resetting the baseline after loading makes the chosen pattern count as unchanged, so
            ' CheckBotton offers delete and select rather than modify.
            org_d_line = d_line.Text

            CheckBotton()
        End If
    End Sub
#End Region

#Region "Data表示・更新"
    Private Sub PatDataReDisp()
        ' Redraws the page at its current position.
        PatDataDisp(PatDataStart)
    End Sub

    Private Sub PatDataDisp(ByVal StartN As Integer)
        Dim clr As System.Drawing.Color
        Dim i As Integer
        Dim j As Integer   'StartN 反映値
        Dim k As Integer

        ' Pulls the start back near the end of the list and then clamps it at zero, e.g. PatCount
        ' 5, PatDataNmax 10 and StartN 0 give -4, then 0.
        If StartN + PatDataNmax > PatCount Then StartN = PatCount - PatDataNmax + 1
        If StartN < 0 Then StartN = 0
        ' Stored so Lbl_Click can map a clicked row back to a pattern index.
        PatDataStart = StartN
        For i = 1 To PatDataNmax
            j = i - 1 + StartN
            ' Once the patterns run out, this row and every row below it are hidden and drawing
            ' stops.
            If j >= PatCount Then
                For k = i To PatDataNmax
                    LblCd(k).Visible = False
                    LblTx(k).Visible = False
                    LblBk(k).Visible = False
                Next
                Exit For
            End If
            ' Colour follows the pattern index, so stripes stay attached to patterns when the
            ' start offset changes.
            clr = LblBkClr(j Mod 2)
            LblCd(i).BackColor = clr
            LblTx(i).BackColor = clr
            ' The library's default pattern is marked by wrapping its code in brackets.
            If PatCode(j) = m13_m39_code Then
                LblCd(i).Text = "【" & PatCode(j).ToString() & "】"
            Else
                LblCd(i).Text = PatCode(j).ToString()
            End If
            LblTx(i).Text = GetPatternText(j)
            LblCd(i).Visible = True
            LblTx(i).Visible = True
            LblBk(i).Visible = True
        Next i
    End Sub

#End Region

    ' *** 終了ボタン
    Private Sub Sys609Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys609Menu08.Click
        ' The close button settles the default before the control disposes itself.
        CheckDefult_m39_code()
        Dispose()
    End Sub

    ''' <summary>
    ''' Each of the nine combo handlers only rebuilds the sample, which in turn refreshes the
    ''' buttons.
    ''' </summary>
    Private Sub i_m39_factor1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_factor1.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_factor2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_factor2.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_factor3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_factor3.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_factor4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_factor4.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_factor5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_factor5.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_terminator1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_terminator1.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_terminator2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_terminator2.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_terminator3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_terminator3.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    Private Sub i_m39_terminator4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m39_terminator4.SelectedIndexChanged
        DispSample_d_line()
    End Sub

    '資料請求記号のサンプル表示
    Private Sub DispSample_d_line()
        ' Builds the sample from the *_smpl and term_dt tables indexed by each combo's
        ' SelectedIndex; index 0 and -1 (no selection) add nothing, so a factor whose terminator
        ' is at index 0 runs straight into the next factor.
        Dim str As String = ""

        If i_m39_factor1.SelectedIndex > 0 Then str &= askmarc.askmarc_pattern_smpl(i_m39_factor1.SelectedIndex)
        If i_m39_terminator1.SelectedIndex > 0 Then str &= askmarc.askmarc_term_dt(i_m39_terminator1.SelectedIndex)
        If i_m39_factor2.SelectedIndex > 0 Then str &= askmarc.askmarc_pattern_smpl(i_m39_factor2.SelectedIndex)
        If i_m39_terminator2.SelectedIndex > 0 Then str &= askmarc.askmarc_term_dt(i_m39_terminator2.SelectedIndex)
        If i_m39_factor3.SelectedIndex > 0 Then str &= askmarc.askmarc_pattern_smpl(i_m39_factor3.SelectedIndex)
        If i_m39_terminator3.SelectedIndex > 0 Then str &= askmarc.askmarc_term_dt(i_m39_terminator3.SelectedIndex)
        If i_m39_factor4.SelectedIndex > 0 Then str &= askmarc.askmarc_pattern_smpl(i_m39_factor4.SelectedIndex)
        If i_m39_terminator4.SelectedIndex > 0 Then str &= askmarc.askmarc_term_dt(i_m39_terminator4.SelectedIndex)
        If i_m39_factor5.SelectedIndex > 0 Then str &= askmarc.askmarc_pattern_smpl(i_m39_factor5.SelectedIndex)
        d_line.Text = str
        ' Button visibility depends on d_line, so it is rechecked after every redraw.
        CheckBotton()
    End Sub

    ''' <summary>
    ''' Inserts a new pattern row under CodeNew, mapping each combo's SelectedIndex through the code
    ''' tables.
    ''' </summary>
    Private Sub Make_m39_askmarc(ByVal CodeNew As Integer)
        Dim dbCn As SqlClient.SqlConnection = Nothing
        Dim dbCm As SqlClient.SqlCommand = Nothing
        Dim sSql As String
        Dim sSubSql As String

        ' The values follow the column order of the INSERT below: factor1, stop1, and so on up to
        ' factor5.
        sSubSql = askmarc.askmarc_pattern_code(i_m39_factor1.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_term_code(i_m39_terminator1.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_pattern_code(i_m39_factor2.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_term_code(i_m39_terminator2.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_pattern_code(i_m39_factor3.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_term_code(i_m39_terminator3.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_pattern_code(i_m39_factor4.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_term_code(i_m39_terminator4.SelectedIndex).ToString() & "," & _
                  askmarc.askmarc_pattern_code(i_m39_factor5.SelectedIndex).ToString()
        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSql = "INSERT INTO m39_askmarc (m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3,m39_stop3,m39_factor4,m39_stop4,m39_factor5) " & _
               "VALUES(" & CodeNew.ToString() & "," & sSubSql & ")"
        dbCm = New SqlClient.SqlCommand(sSql, dbCn)
        dbCm.ExecuteNonQuery()
        dbCn.Close()
        dbCn.Dispose()
    End Sub

    ''' <summary>
    ''' Makes the code shown in l_m39_code the default; with no WHERE clause every m13_library row
    ''' is updated.
    ''' </summary>
    Private Sub Update_m13_m39_code()
        Dim dbCn As SqlClient.SqlConnection = Nothing
        Dim dbCm As SqlClient.SqlCommand = Nothing
        Dim sSql As String

        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSql = "UPDATE m13_library SET m13_m39_code=@m39_code"
        dbCm = New SqlClient.SqlCommand(sSql, dbCn)
        ' CInt needs a number in l_m39_code; the select button that leads here is visible only
        ' when a code is shown.
        dbCm.Parameters.AddWithValue("@m39_code", CInt(l_m39_code.Text))
        dbCm.ExecuteNonQuery()
        dbCn.Close()
        dbCn.Dispose()
    End Sub

    ''' <summary>
    ''' The first row of a descending sort is the highest code; with an empty table it returns 0, so
    ''' the first automatic code is 1.
    ''' </summary>
    Private Function GetMax_m39_code() As Integer
        Dim dbCn As SqlClient.SqlConnection = Nothing
        Dim dbCm As SqlClient.SqlCommand = Nothing
        Dim dbRd As SqlClient.SqlDataReader = Nothing
        Dim sSql As String

        GetMax_m39_code = 0
        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSql = "SELECT m39_code FROM m39_askmarc " & _
               "ORDER BY m39_code DESC"
        dbCm = New SqlClient.SqlCommand(sSql, dbCn)
        dbRd = dbCm.ExecuteReader
        If dbRd.Read() Then
            GetMax_m39_code = dbRd.GetSqlInt16(0).Value
        End If
        dbRd.Close()
        dbCn.Close()
        dbCn.Dispose()
    End Function

    ' *** Function　Select_m39_code
    ' *** Parameter   :
    ' *** Return　　　:
    '                    SelCode   As Integer     ' マニュアルコード
    ' *** Used        :             Out
    '                   -           なし
    ' *** Note        : コード（手動）グリッド選択
    '                   ｷｰ入力の時は　0  
    Private Function Select_m39_code() As Integer
        ' Shows Sys600_09_SelCode modally and returns its CodeNew once the dialog has closed.
        Dim SelCoed As Integer
        Dim dlg As System.Windows.Forms.Form

        dlg = New Sys600_09_SelCode()
        dlg.ShowDialog()
        SelCoed = DirectCast(dlg, Sys600_09_SelCode).CodeNew
        dlg.Dispose()
        Return SelCoed
    End Function

    '資料請求記号出力パターンの追加
    '  資料請求記号マスターの更新削除
    Private Sub bt_shinki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_shinki.Click
        Dim CodeNew As Integer

        ' With the check box set, the new code is one above the current highest; otherwise the
        ' user picks it in the dialog.
        If Cb_newcode.Checked Then
            CodeNew = GetMax_m39_code() + 1
        Else
            CodeNew = Select_m39_code()
        End If
        ' A code of 0 or less writes nothing and leaves the display as it was.
        If CodeNew > 0 Then
            Make_m39_askmarc(CodeNew)
            ' Reloading afterwards brings the new row into the arrays; the list then returns to
            ' the top.
            Read_m39_askmarc()
            PatDataDisp(0)
            DispSample_d_line()
            org_d_line = d_line.Text
        End If
    End Sub

    Private Sub bt_syusei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_syusei.Click
        Dim dbCn As SqlClient.SqlConnection = Nothing
        Dim dbCm As SqlClient.SqlCommand = Nothing
        Dim sSql As String
        Dim sSubSql As String

        ' Overwrites the pattern named in l_m39_code with the current combo choices, in the same
        ' column order as Make_m39_askmarc.
        sSubSql = "m39_factor1=" & askmarc.askmarc_pattern_code(i_m39_factor1.SelectedIndex).ToString() & "," & _
                  "m39_stop1=" & askmarc.askmarc_term_code(i_m39_terminator1.SelectedIndex).ToString() & "," & _
                  "m39_factor2=" & askmarc.askmarc_pattern_code(i_m39_factor2.SelectedIndex).ToString() & "," & _
                  "m39_stop2=" & askmarc.askmarc_term_code(i_m39_terminator2.SelectedIndex).ToString() & "," & _
                  "m39_factor3=" & askmarc.askmarc_pattern_code(i_m39_factor3.SelectedIndex).ToString() & "," & _
                  "m39_stop3=" & askmarc.askmarc_term_code(i_m39_terminator3.SelectedIndex).ToString() & "," & _
                  "m39_factor4=" & askmarc.askmarc_pattern_code(i_m39_factor4.SelectedIndex).ToString() & "," & _
                  "m39_stop4=" & askmarc.askmarc_term_code(i_m39_terminator4.SelectedIndex).ToString() & "," & _
                  "m39_factor5=" & askmarc.askmarc_pattern_code(i_m39_factor5.SelectedIndex).ToString()
        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        sSql = "UPDATE m39_askmarc SET " & sSubSql & _
               " WHERE m39_code=@m39_code"
        dbCm = New SqlClient.SqlCommand(sSql, dbCn)
        dbCm.Parameters.AddWithValue("@m39_code", CInt(l_m39_code.Text))
        dbCm.ExecuteNonQuery()
        dbCn.Close()
        dbCn.Dispose()
        ' Reload, redraw from the top and rebaseline, so CheckBotton hides modify again until the
        ' next edit.
        Read_m39_askmarc()
        PatDataDisp(0)
        DispSample_d_line()
        org_d_line = d_line.Text
    End Sub

    Private Sub bt_sakujyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sakujyo.Click
        Dim dbCn As SqlClient.SqlConnection = Nothing
        Dim dbCm As SqlClient.SqlCommand = Nothing
        Dim dbRd As SqlClient.SqlDataReader = Nothing
        Dim sSql As String
        Dim iCount As Integer
        Dim bOK As Boolean = False

        ' The default pattern cannot be deleted; the check uses m13_m39_code as last read at
        ' startup or by the select button.
        If m13_m39_code = CInt(l_m39_code.Text) Then
            MsgBox("標準に設定されているため削除できません。")
            Exit Sub
        End If

        dbCn = New SqlClient.SqlConnection(DB_Sql_Cons)
        dbCn.Open()
        ' Counts m30_collection rows that refer to this pattern with m30_valid=0; any such row
        ' blocks the delete and its count goes into the message.
        sSql = "SELECT count(m30_code) FROM m30_collection WHERE " & _
               "m30_m39_code=@m39_code AND " & _
               "m30_valid=0"
        dbCm = New SqlClient.SqlCommand(sSql, dbCn)
        dbCm.Parameters.AddWithValue("@m39_code", CInt(l_m39_code.Text))
        dbRd = dbCm.ExecuteReader
        If dbRd.Read() Then
            iCount = dbRd.GetSqlInt32(0).Value
            If iCount > 0 Then
                MsgBox("この資料請求コードは蔵書" & iCount.ToString() & "冊で利用されているため削除できません。")
            Else
                bOK = True
            End If
        End If
        dbRd.Close()
        ' The delete runs only when the count was zero; clearing l_m39_code makes CheckBotton hide
        ' every button, while the combos keep their values.
        If bOK Then
            sSql = "DELETE FROM m39_askmarc WHERE m39_code=@m39_code"
            dbCm = New SqlClient.SqlCommand(sSql, dbCn)
            dbCm.Parameters.AddWithValue("@m39_code", CInt(l_m39_code.Text))
            dbCm.ExecuteNonQuery()
            l_m39_code.Text = ""
        End If

        dbCn.Close()
        dbCn.Dispose()
        ' The lists are reloaded only when a row was actually deleted.
        If bOK Then
            Read_m39_askmarc()
            PatDataDisp(0)
            DispSample_d_line()
            org_d_line = d_line.Text
        End If
    End Sub

    Private Sub bt_select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_select.Click
        ' After writing, m13_m39_code is read back so the field and the bracketed row follow the
        ' new default.
        Update_m13_m39_code()
        Read_m13_m39_code()

        Read_m39_askmarc()
        PatDataDisp(0)
        DispSample_d_line()
        org_d_line = d_line.Text
    End Sub

#Region "キー処理"
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F12 disposes the control directly, without running CheckDefult_m39_code as the close
        ' button does; returning True marks the key as handled, and other keys go to the base
        ' class.
        Select Case keyData
            Case Keys.F12
                Dispose()
                Return True
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function
#End Region

#Region "とりわけたいして"
    Private Sub CheckBotton()
        ' No code shown hides everything; with a code shown, an unchanged sample offers delete and
        ' select, and a changed one offers delete and modify.
        If l_m39_code.Text.Length > 0 Then
            bt_sakujyo.Visible = True
            ' Edits are detected by sample text, so two choices that produce the same text count
            ' as unchanged.
            If d_line.Text = org_d_line Then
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
            lb_select.Visible = False
        End If
    End Sub

#End Region


#Region " フォームが Load されたとき Version名を表示"
    Private Sub Sys600_09_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the control that DebugVerDisp returns once the control has loaded.
        Controls.Add(DebugVerDisp())

    End Sub
#End Region
End Class

' Shows a three-level code picker built from three scrolling panels. Each panel lists rows from
' one SQL Server table: m07_ndcbig, then m07b_ndcmid filtered by the first code character, then
' m08_ndc filtered by the first two. SelectNDC stores the target text box, then loads all three
' levels and highlights and scrolls to the rows that match the given code. Clicking a level-1 or
' level-2 row reloads the levels below it through SelectNDC_S2 or SelectNDC_S3. Double-clicking a
' row writes its one-, two- or three-character code into the text box and detaches the picker; the
' close button detaches it without writing.
Imports System.Data.SqlClient
Imports JboxV5R2_ConfigIO

Public Class Sys300_01_NdcSelect
    ''' <summary>
    ''' Cleared each time the picker detaches itself, through a double-click or the close button;
    ''' Friend so other code in the assembly can read it.
    ''' </summary>
    Friend SelectWinFlg As Boolean = False

    ''' <summary>
    ''' Each list builder shows only the first 100 rows (indices 0 to 99) of its query. The label
    ''' arrays use these values as upper bounds, so they have 101 slots and the list builders never
    ''' fill the last one.
    ''' </summary>
    Const LimitNDC1 = 100
    Const LimitNDC2 = 100
    Const LimitNDC3 = 100

    ''' <summary>
    ''' Row labels (LbNDCn) and their one-pixel separator lines (LbNDCnb) are created in pairs on
    ''' first need and then reused, so a given index is either Nothing in both arrays or set in
    ''' both.
    ''' </summary>
    Dim LbNDC1(LimitNDC1) As System.Windows.Forms.Label
    Dim LbNDC1b(LimitNDC1) As System.Windows.Forms.Label
    Dim LbNDC2(LimitNDC2) As System.Windows.Forms.Label
    Dim LbNDC2b(LimitNDC2) As System.Windows.Forms.Label
    Dim LbNDC3(LimitNDC3) As System.Windows.Forms.Label
    Dim LbNDC3b(LimitNDC3) As System.Windows.Forms.Label


    ''' <summary>
    ''' Clears the row-label slots and places a one-pixel-wide label spanning the full height at the
    ''' left edge of each panel; it runs after InitializeComponent because the panels must already
    ''' exist.
    ''' </summary>
    Private Sub Init2()
        Dim i As Integer
        For i = 0 To LimitNDC1
            LbNDC1(i) = Nothing
        Next
        For i = 0 To LimitNDC2
            LbNDC2(i) = Nothing
        Next
        For i = 0 To LimitNDC3
            LbNDC3(i) = Nothing
        Next

        Dim objLabel1 As New System.Windows.Forms.Label
        objLabel1.Size = New Size(1, PnlNDC1.Height)
        objLabel1.Location = New Point(0, 1)
        PnlNDC1.Controls.Add(objLabel1)

        Dim objLabel2 As New System.Windows.Forms.Label
        objLabel2.Size = New Size(1, PnlNDC2.Height)
        objLabel2.Location = New Point(0, 1)
        PnlNDC2.Controls.Add(objLabel2)

        Dim objLabel3 As New System.Windows.Forms.Label
        objLabel3.Size = New Size(1, PnlNDC3.Height)
        objLabel3.Location = New Point(0, 1)
        PnlNDC3.Controls.Add(objLabel3)

    End Sub


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Fills PnlNDC1 with every m07_ndcbig row that has a non-empty name, in code order, and
    ''' highlights the row whose code equals the first character of sel_m07_code. The caller owns
    ''' the open connection; this method closes only its own reader and command.
    ''' </summary>
    Private Sub SelectNDC_1_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_m07_code As String)
        'SELECTステートメント作成 大分類
        Dim SqlSelect1 As String = "SELECT m07_code,m07_name FROM m07_ndcbig WHERE m07_name >'' ORDER BY m07_code"
        Dim SQL_Cmd1 As New SqlCommand(SqlSelect1, SQL_Con)

        ''----------------------------------------------------------------------------------------
        ' SQL文を実行してDataReaderオブジェクトを作成　（関数ExecuteReader  結果セットを表す SqlDataReader が返されます。）
        Dim SQL_Res1 As SqlDataReader
        SQL_Res1 = SQL_Cmd1.ExecuteReader()

        'ソース
        ''----------------------------------------------------------------------------------------
        Dim NDC1cnt As Integer = 0
        Dim i As Integer

        Dim NDC1code As String
        Dim NDC1naiyou As String
        '前提条件 選択可能

        PnlNDC1.AutoScrollPosition = New Point(0, 0)

        ' Padding with a space keeps Substring(0, 1) valid for an empty code. The scroll position
        ' was reset to the top just above, so new labels are placed in content coordinates rather
        ' than shifted by an earlier scroll.
        Dim sel_key As String = (sel_m07_code & " ").Substring(0, 1)
        Dim PnlNDC1scrll As Integer = 0
        'Lb表示　戻り判定
        Do While SQL_Res1.Read()
            ' Rows past the limit are still read but ignored.
            If (NDC1cnt < LimitNDC1) Then
                If (IsNothing(LbNDC1(NDC1cnt))) Then
                    LbNDC1(NDC1cnt) = New System.Windows.Forms.Label
                    ' Each row takes l_NDC.Height + 1 pixels. The label starts at 1 + index × (h +
                    ' 1), and its separator sits directly beneath at (index + 1) × (h + 1). With h
                    ' = 20, row 0 spans y 1–20 with its line at 21, and row 1 starts at 22.
                    LbNDC1(NDC1cnt).Location = New Point(1, 1 + NDC1cnt * (l_NDC.Height + 1))
                    LbNDC1(NDC1cnt).Size = New Size(PnlNDC1.Width - 2 - 16, l_NDC.Height)
                    LbNDC1(NDC1cnt).TextAlign = l_NDC.TextAlign
                    PnlNDC1.Controls.Add(LbNDC1(NDC1cnt))
                    LbNDC1(NDC1cnt).BringToFront()
                    ' Handlers are attached only when a label is first created, so reused labels
                    ' never collect duplicate handlers.
                    AddHandler LbNDC1(NDC1cnt).Click, AddressOf NDC1_Click
                    AddHandler LbNDC1(NDC1cnt).DoubleClick, AddressOf NDC1_DblClick

                    LbNDC1b(NDC1cnt) = New System.Windows.Forms.Label
                    LbNDC1b(NDC1cnt).Location = New Point(0, (NDC1cnt + 1) * (l_NDC.Height + 1))
                    LbNDC1b(NDC1cnt).Size = New Size(PnlNDC1.Width - 16, 1)
                    PnlNDC1.Controls.Add(LbNDC1b(NDC1cnt))
                    LbNDC1b(NDC1cnt).BringToFront()

                End If

                'sqlDataReaderにセッティング
                NDC1code = SQL_Res1.GetSqlString(0).Value
                NDC1naiyou = SQL_Res1.GetSqlString(1).Value
                ' Tag is reset to the plain index on every reload, which drops any earlier
                ' selection mark.
                LbNDC1(NDC1cnt).Tag = NDC1cnt
                LbNDC1(NDC1cnt).Text = NDC1code & ":" & NDC1naiyou
                'ルート切替判定
                If (sel_key = NDC1code) Then

                    'クリック代用 define
                    LbNDC1(NDC1cnt).Tag = NDC1cnt - 200
                    ' A selected row carries Tag = index − 200, so the click handlers can spot it
                    ' by its negative Tag; it also takes the back colour of the l_NDCS template.
                    LbNDC1(NDC1cnt).BackColor = l_NDCS.BackColor


                    '表示位置に移動
                    If (LbNDC1(NDC1cnt).Location.Y + l_NDC.Height + 1) > PnlNDC1.Height Then
                        ' Scrolls just far enough for the selected row's bottom edge to reach the
                        ' panel's bottom. For example, with h = 20 and a panel 150 high, row 10
                        ' has Y = 211 and a bottom of 232, so the scroll is 82. If several rows
                        ' match, the last one wins.
                        PnlNDC1scrll = LbNDC1(NDC1cnt).Location.Y + l_NDC.Height + 1 - PnlNDC1.Height
                    End If
                Else
                    LbNDC1(NDC1cnt).BackColor = l_NDC.BackColor
                End If
                LbNDC1(NDC1cnt).Visible = True
                LbNDC1b(NDC1cnt).Visible = True

                NDC1cnt += 1
            End If

        Loop
        'Lb残り不可視 処理
        For i = NDC1cnt To LimitNDC1 - 1
            ' Hides labels left over from a longer earlier list; slots never created are Nothing
            ' and are skipped.
            If (IsNothing(LbNDC1(i))) Then
            Else
                LbNDC1(i).Visible = False
                LbNDC1b(i).Visible = False
            End If
        Next

        SQL_Res1.Close()

        'オブジェクト破棄
        SQL_Cmd1.Dispose()

        ' Applied only after every row is placed, so the scrollable area already reaches the
        ' target row.
        If (PnlNDC1scrll > 0) Then
            PnlNDC1.AutoScrollPosition = New Point(0, PnlNDC1scrll)
        End If

    End Sub


    ''' <summary>
    ''' Lists the m07b_ndcmid rows whose parent code is the first character of sel_m07_code and
    ''' highlights the row whose code equals the second character. For "123", the query uses parent
    ''' "1", highlights mid code "2" and shows it as "12:name".
    ''' </summary>
    Private Sub SelectNDC_2_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_m07_code As String)
        'SELECTステートメント作成 中分類
        Dim sel_m07_code2 As String = (sel_m07_code & " ").Substring(0, 1)
        Dim sel_m07_code3 As String = (sel_m07_code & "  ").Substring(1, 1)

        Dim SqlSelect2 As String = "SELECT m07b_code,m07b_name FROM m07b_ndcmid WHERE m07b_m07_code=@m07_code AND m07b_name >'' ORDER BY m07b_code"
        Dim SQL_Cmd2 As New SqlCommand(SqlSelect2, SQL_Con)
        SQL_Cmd2.Parameters.Add(New SqlParameter("@m07_code", sel_m07_code2))

        ''----------------------------------------------------------------------------------------
        ' SQL文を実行してDataReaderオブジェクトを作成　（関数ExecuteReader  結果セットを表す SqlDataReader が返されます。）
        Dim SQL_Res2 As SqlDataReader
        SQL_Res2 = SQL_Cmd2.ExecuteReader()

        'ソース
        ''----------------------------------------------------------------------------------------
        Dim NDC2cnt As Integer = 0
        Dim i As Integer

        Dim NDC2code As String
        Dim NDC2naiyou As String

        '第一階層選択中

        '子切替処理
        PnlNDC2.AutoScrollPosition = New Point(0, 0)

        Dim PnlNDC2scrll As Integer = 0
        Do While SQL_Res2.Read()
            If (NDC2cnt < LimitNDC2) Then
                If (IsNothing(LbNDC2(NDC2cnt))) Then
                    LbNDC2(NDC2cnt) = New System.Windows.Forms.Label
                    LbNDC2(NDC2cnt).Location = New Point(1, 1 + NDC2cnt * (l_NDC.Height + 1))
                    LbNDC2(NDC2cnt).Size = New Size(PnlNDC2.Width - 2 - 16, l_NDC.Height)
                    LbNDC2(NDC2cnt).TextAlign = l_NDC.TextAlign
                    PnlNDC2.Controls.Add(LbNDC2(NDC2cnt))
                    LbNDC2(NDC2cnt).BringToFront()
                    AddHandler LbNDC2(NDC2cnt).Click, AddressOf NDC2_Click
                    AddHandler LbNDC2(NDC2cnt).DoubleClick, AddressOf NDC2_DblClick

                    LbNDC2b(NDC2cnt) = New System.Windows.Forms.Label
                    LbNDC2b(NDC2cnt).Location = New Point(0, (NDC2cnt + 1) * (l_NDC.Height + 1))
                    LbNDC2b(NDC2cnt).Size = New Size(PnlNDC2.Width - 16, 1)
                    PnlNDC2.Controls.Add(LbNDC2b(NDC2cnt))
                    LbNDC2b(NDC2cnt).BringToFront()
                End If

                'sqlDataReaderにセッティング
                NDC2code = SQL_Res2.GetSqlString(0).Value
                NDC2naiyou = SQL_Res2.GetSqlString(1).Value
                LbNDC2(NDC2cnt).Tag = NDC2cnt
                ' The parent character is prefixed so the text begins with the two-character code
                ' that NDC2_Click and NDC2_DblClick read back.
                LbNDC2(NDC2cnt).Text = sel_m07_code2 & NDC2code & ":" & NDC2naiyou
                'ルート切替判定
                If (sel_m07_code3 = NDC2code) Then
                    LbNDC2(NDC2cnt).Tag = NDC2cnt - 200
                    LbNDC2(NDC2cnt).BackColor = l_NDCS.BackColor

                    '表示位置に移動
                    If (LbNDC2(NDC2cnt).Location.Y + l_NDC.Height + 1) > PnlNDC2.Height Then
                        PnlNDC2scrll = LbNDC2(NDC2cnt).Location.Y + l_NDC.Height + 1 - PnlNDC2.Height
                    End If

                Else
                    LbNDC2(NDC2cnt).BackColor = l_NDC.BackColor
                End If
                LbNDC2(NDC2cnt).Visible = True
                LbNDC2b(NDC2cnt).Visible = True

                NDC2cnt += 1
            End If

        Loop
        'Lb残り不可視 処理
        For i = NDC2cnt To LimitNDC2 - 1
            If (IsNothing(LbNDC2(i))) Then
            Else
                LbNDC2(i).Visible = False
                LbNDC2b(i).Visible = False
            End If
        Next

        SQL_Res2.Close()
        'オブジェクト破棄
        SQL_Cmd2.Dispose()

        If (PnlNDC2scrll > 0) Then
            PnlNDC2.AutoScrollPosition = New Point(0, PnlNDC2scrll)
        End If

    End Sub

    ''' <summary>
    ''' Lists m08_ndc rows whose code starts with the first two characters of sel_m07_code (pattern
    ''' "12%" for "123") and highlights the row whose code equals the first three characters.
    ''' </summary>
    Private Sub SelectNDC_3_DispList(ByRef SQL_Con As SqlConnection, ByVal sel_m07_code As String)
        'SELECTステートメント作成
        Dim sel_m07_code2 As String = (sel_m07_code & " ").Substring(0, 1)
        Dim sel_m07_code3 As String = (sel_m07_code & "  ").Substring(1, 1)
        Dim sel_m07_code4 As String = (sel_m07_code & "   ").Substring(0, 3)

        PnlNDC3.AutoScrollPosition = New Point(0, 0)

        Dim SqlSelect3 As String = "SELECT m08_code,m08_name FROM m08_ndc WHERE m08_code LIKE @m08_code AND m08_name >'' ORDER BY m08_code"
        Dim SQL_Cmd3 As New SqlCommand(SqlSelect3, SQL_Con)
        SQL_Cmd3.Parameters.Add(New SqlParameter("@m08_code", sel_m07_code2 & sel_m07_code3 & "%"))

        ''----------------------------------------------------------------------------------------
        ' SQL文を実行してDataReaderオブジェクトを作成　（関数ExecuteReader  結果セットを表す SqlDataReader が返されます。）
        Dim SQL_Res3 As SqlDataReader
        SQL_Res3 = SQL_Cmd3.ExecuteReader()

        'ソース
        ''----------------------------------------------------------------------------------------
        Dim NDC3cnt As Integer = 0
        Dim i As Integer

        Dim NDC3code As String
        Dim NDC3naiyou As String

        Dim PnlNDC3scrll As Integer = 0
        Do While SQL_Res3.Read()
            If (NDC3cnt < LimitNDC3) Then
                If (IsNothing(LbNDC3(NDC3cnt))) Then
                    LbNDC3(NDC3cnt) = New System.Windows.Forms.Label
                    LbNDC3(NDC3cnt).Location = New Point(1, 1 + NDC3cnt * (l_NDC.Height + 1))
                    LbNDC3(NDC3cnt).Size = New Size(PnlNDC3.Width - 2 - 16, l_NDC.Height)
                    LbNDC3(NDC3cnt).TextAlign = l_NDC.TextAlign
                    PnlNDC3.Controls.Add(LbNDC3(NDC3cnt))
                    LbNDC3(NDC3cnt).BringToFront()
                    AddHandler LbNDC3(NDC3cnt).Click, AddressOf NDC3_Click
                    AddHandler LbNDC3(NDC3cnt).DoubleClick, AddressOf NDC3_DblClick

                    LbNDC3b(NDC3cnt) = New System.Windows.Forms.Label
                    LbNDC3b(NDC3cnt).Location = New Point(0, (NDC3cnt + 1) * (l_NDC.Height + 1))
                    LbNDC3b(NDC3cnt).Size = New Size(PnlNDC3.Width - 16, 1)
                    PnlNDC3.Controls.Add(LbNDC3b(NDC3cnt))
                    LbNDC3b(NDC3cnt).BringToFront()
                End If

                'sqlDataReaderにセッティング
                NDC3code = SQL_Res3.GetSqlString(0).Value
                NDC3naiyou = SQL_Res3.GetSqlString(1).Value
                LbNDC3(NDC3cnt).Tag = NDC3cnt
                ' The text starts with m08_code as stored, which NDC3_DblClick cuts to at most
                ' three characters.
                LbNDC3(NDC3cnt).Text = NDC3code & ":" & NDC3naiyou
                'ルート切替判定
                If (sel_m07_code4 = NDC3code) Then
                    LbNDC3(NDC3cnt).Tag = NDC3cnt - 200
                    LbNDC3(NDC3cnt).BackColor = l_NDCS.BackColor
                    '表示位置に移動
                    If (LbNDC3(NDC3cnt).Location.Y + l_NDC.Height + 1) > PnlNDC3.Height Then
                        PnlNDC3scrll = LbNDC3(NDC3cnt).Location.Y + l_NDC.Height + 1 - PnlNDC3.Height
                    End If

                Else
                    LbNDC3(NDC3cnt).BackColor = l_NDC.BackColor
                End If
                LbNDC3(NDC3cnt).Visible = True
                LbNDC3b(NDC3cnt).Visible = True

                NDC3cnt += 1
            End If

        Loop
        'Lb残り不可視 処理
        For i = NDC3cnt To LimitNDC3 - 1
            If (IsNothing(LbNDC3(i))) Then
            Else
                LbNDC3(i).Visible = False
                LbNDC3b(i).Visible = False
            End If
        Next

        SQL_Res3.Close()
        'オブジェクト破棄
        SQL_Cmd3.Dispose()

        If (PnlNDC3scrll > 0) Then
            PnlNDC3.AutoScrollPosition = New Point(0, PnlNDC3scrll)
        End If

    End Sub


    ''' <summary>
    ''' Ignores a click on the row that is already selected (negative Tag), so the lower panels are
    ''' not reloaded needlessly. Otherwise it clears the old mark on every row, marks the clicked
    ''' row and reloads levels 2 and 3 with the first character of its text, which is its code.
    ''' </summary>
    Private Sub NDC1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
        Else
            Dim i As Integer
            For i = 0 To LimitNDC1
                If (IsNothing(LbNDC1(i))) Then
                Else
                    If (CInt(LbNDC1(i).Tag) < 0) Then
                        LbNDC1(i).BackColor = l_NDC.BackColor
                        LbNDC1(i).Tag = i
                    End If
                    If (i = tgtTag) Then
                        LbNDC1(i).BackColor = l_NDCS.BackColor
                        LbNDC1(i).Tag = i - 200
                        ' SelectNDC_S2 rebuilds only the LbNDC2 and LbNDC3 labels, so the reload
                        ' does not disturb this loop over LbNDC1.
                        SelectNDC_S2(LbNDC1(tgtTag).Text.Substring(0, 1))
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Uses the same marking as NDC1_Click; the first two characters of the text (parent plus mid
    ''' code) go to SelectNDC_S3, which reloads level 3 only.
    ''' </summary>
    Private Sub NDC2_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
        Else
            Dim i As Integer
            For i = 0 To LimitNDC2
                If (IsNothing(LbNDC2(i))) Then
                Else
                    If (CInt(LbNDC2(i).Tag) < 0) Then
                        LbNDC2(i).BackColor = l_NDC.BackColor
                        LbNDC2(i).Tag = i
                    End If
                    If (i = tgtTag) Then
                        LbNDC2(i).BackColor = l_NDCS.BackColor
                        LbNDC2(i).Tag = i - 200
                        SelectNDC_S3(LbNDC2(tgtTag).Text.Substring(0, 2))
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only moves the highlight, since level 3 has nothing below it to reload.
    ''' </summary>
    Private Sub NDC3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
        Else
            Dim i As Integer
            For i = 0 To LimitNDC3
                If (IsNothing(LbNDC3(i))) Then
                Else
                    If (CInt(LbNDC3(i).Tag) < 0) Then
                        LbNDC3(i).BackColor = l_NDC.BackColor
                        LbNDC3(i).Tag = i
                    End If
                    If (i = tgtTag) Then
                        LbNDC3(i).BackColor = l_NDCS.BackColor
                        LbNDC3(i).Tag = i - 200
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' A double-click raises Click first, so the row is normally already marked with Tag = index −
    ''' 200, and adding 200 back recovers the array index. The written code is the text's first
    ''' character, padded so Substring cannot fail, with any space removed.
    ''' </summary>
    Private Sub NDC1_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
            tgtTag = tgtTag + 200
        End If

        out_val.Text = (LbNDC1(tgtTag).Text & " ").Substring(0, 1).Replace(" ", "")
        ' The picker detaches from its parent first; focus then returns to the target text box
        ' with the caret after its last character.
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

        '最後に一番奥にある文字列の長さを得る
        out_val.Focus()
        out_val.SelectionStart = out_val.Text.Length    '長さを得る
        out_val.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Works like NDC1_DblClick but writes two characters, for example "12" from "12:name".
    ''' </summary>
    Private Sub NDC2_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
            tgtTag = tgtTag + 200
        End If
        out_val.Text = (LbNDC2(tgtTag).Text & "  ").Substring(0, 2).Replace(" ", "")
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

        '最後に一番奥にある文字列の長さを得る
        out_val.Focus()
        out_val.SelectionStart = out_val.Text.Length    '長さを得る
        out_val.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Writes up to three characters of the m08 code, for example "123" from "123:name"; for a
    ''' shorter code, Replace strips the padding spaces.
    ''' </summary>
    Private Sub NDC3_DblClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim c As System.Windows.Forms.Label = sender
        Dim tgtTag As Integer = CInt(c.Tag)

        If tgtTag < 0 Then
            tgtTag = tgtTag + 200
        End If
        out_val.Text = (LbNDC3(tgtTag).Text & "   ").Substring(0, 3).Replace(" ", "")
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False

        '最後に一番奥にある文字列の長さを得る
        out_val.Focus()
        out_val.SelectionStart = out_val.Text.Length    '長さを得る
        out_val.SelectionLength = 0

        Exit Sub

    End Sub
    ''' <summary>
    ''' Target text box, set by SelectNDC; the double-click handlers write into it, so the picker
    ''' must be opened through SelectNDC rather than SelectNDC_S1 alone.
    ''' </summary>
    Dim out_val As System.Windows.Forms.TextBox


    ''' <summary>
    ''' Entry point: stores the text box, then loads all three levels positioned at in_m07_code.
    ''' </summary>
    Public Sub SelectNDC(ByRef vl As System.Windows.Forms.TextBox, ByVal in_m07_code As String)
        out_val = vl
        SelectNDC_S1(in_m07_code)

    End Sub

    ''' <summary>
    ''' Opens one connection shared by the three list builders and closes it in Finally even if a
    ''' query throws; SelectNDC_S2 and SelectNDC_S3 follow the same pattern for fewer levels.
    ''' </summary>
    Public Sub SelectNDC_S1(ByVal in_m07_code As String)

        'SQL-Server 接続
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Try
            SQL_Con.Open()

            SelectNDC_1_DispList(SQL_Con, in_m07_code)
            SelectNDC_2_DispList(SQL_Con, in_m07_code)
            SelectNDC_3_DispList(SQL_Con, in_m07_code)

        Finally
            ' SQL-Server 切断
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reloads levels 2 and 3 for a new level-1 code; level 1 keeps its labels and highlight.
    ''' </summary>
    Public Sub SelectNDC_S2(ByVal in_m07_code As String)

        'SQL-Server 接続
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Try
            SQL_Con.Open()

            SelectNDC_2_DispList(SQL_Con, in_m07_code)
            SelectNDC_3_DispList(SQL_Con, in_m07_code)

        Finally
            ' SQL-Server 切断
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Reloads level 3 only, for a two-character prefix taken from a level-2 row.
    ''' </summary>
    Public Sub SelectNDC_S3(ByVal in_m07_code As String)

        'SQL-Server 接続
        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)
        Try
            SQL_Con.Open()

            SelectNDC_3_DispList(SQL_Con, in_m07_code)

        Finally
            ' SQL-Server 切断
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Closes the picker without writing anything to the target text box.
    ''' </summary>
    Private Sub Bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Close.Click
        Me.Parent.Controls.Remove(Me)
        SelectWinFlg = False
        Exit Sub

    End Sub
End Class

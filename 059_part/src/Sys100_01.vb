' Provides an on-screen hiragana keyboard and three search buttons for a search screen hosted in a
' Sys100 parent. The constructor reads a layout setting from the database and then builds the keys
' as buttons. Clicking a key edits the text in lblKeyword at the caret. Each search path first
' checks the text with Check_SearchTextLength, then builds a WHERE clause, hands it to the
' Sys100_Res results control and shows that control. SetFrms must be called before searching or
' using OpacMenu02, because it supplies the Sys100_02 and Sys100_Res instances those handlers use.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Public Class Sys100_01
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raw setting read from the database in Init2; only its low byte is used.
    ''' </summary>
    Dim m18_counter35 As Integer = 0
    ''' <summary>
    ''' Layout variant taken from m18_counter35; only the value 1 changes the layout.
    ''' </summary>
    Dim Title_type As Integer = 0
    ''' <summary>
    ''' Source of the alternate colour, images and button size applied for layout 1.
    ''' </summary>
    Dim Sys100_TitleDt As New Sys100_TitleData

    ''' <summary>
    ''' Init2 runs before CreateKeys, so the database read and the layout changes finish before any
    ''' key is added; PrFrm is the parent the return button later disposes.
    ''' </summary>
    Public Sub New(ByVal Pr As Sys100)
        InitializeComponent()
        Init2()

        CreateKeys()

        PrFrm = Pr
        CurPos = 0
        lblKeyword.Text = ""
    End Sub

    '----------------------------------------
    'キーボード表示
    '----------------------------------------
    Const KeywordInputMax As Integer = 40 - 18
    ''' <summary>
    ''' Indexed by key position: 0 to 67 for KeyTop entries and 80 to 83 for the KeyTop2 function
    ''' keys; slots for skipped keys stay Nothing.
    ''' </summary>
    Dim KeysButton(100) As Button
    ''' <summary>
    ''' Indices 0 to 29 are five columns at x 24 to 280, indices 30 to 54 are five columns at x 352
    ''' to 608, and indices 55 to 66 are three columns at x 688 to 816; the final 0,0 point pairs
    ''' with the last Ｆ, which gets no button.
    ''' </summary>
    Dim KeysLocation() As Point = { _
        New Point(24, 264), New Point(88, 264), New Point(152, 264), New Point(216, 264), New Point(280, 264), _
        New Point(24, 320), New Point(88, 320), New Point(152, 320), New Point(216, 320), New Point(280, 320), _
        New Point(24, 376), New Point(88, 376), New Point(152, 376), New Point(216, 376), New Point(280, 376), _
        New Point(24, 432), New Point(88, 432), New Point(152, 432), New Point(216, 432), New Point(280, 432), _
        New Point(24, 488), New Point(88, 488), New Point(152, 488), New Point(216, 488), New Point(280, 488), _
        New Point(24, 544), New Point(88, 544), New Point(152, 544), New Point(216, 544), New Point(280, 544), _
        New Point(352, 264), New Point(416, 264), New Point(480, 264), New Point(544, 264), New Point(608, 264), _
        New Point(352, 320), New Point(416, 320), New Point(480, 320), New Point(544, 320), New Point(608, 320), _
        New Point(352, 376), New Point(416, 376), New Point(480, 376), New Point(544, 376), New Point(608, 376), _
        New Point(352, 432), New Point(416, 432), New Point(480, 432), New Point(544, 432), New Point(608, 432), _
        New Point(352, 488), New Point(416, 488), New Point(480, 488), New Point(544, 488), New Point(608, 488), _
        New Point(688, 264), New Point(752, 264), New Point(816, 264), _
        New Point(688, 320), New Point(752, 320), New Point(816, 320), _
        New Point(688, 376), New Point(752, 376), New Point(816, 376), _
        New Point(688, 432), New Point(752, 432), New Point(816, 432), _
        New Point(0, 0) _
    }
    ''' <summary>
    ''' Written five per row, but the digits from index 55 fall on the three-wide grid of
    ''' KeysLocation: index 60 "６" lands at (816, 320) and index 65 "０" at (752, 432), below "８".
    ''' </summary>
    Dim KeyTop() As String = { _
        "あ", "い", "う", "え", "お", _
        "か", "き", "く", "け", "こ", _
        "さ", "し", "す", "せ", "そ", _
        "た", "ち", "つ", "て", "と", _
        "な", "に", "ぬ", "ね", "の", _
        "は", "ひ", "ふ", "へ", "ほ", _
        "ま", "み", "む", "め", "も", _
        "や", "Ｆ", "ゆ", "Ｆ", "よ", _
        "ら", "り", "る", "れ", "ろ", _
        "わ", "Ｆ", "を", "Ｆ", "ん", _
        "ー", "Ｆ", "°", "Ｆ", "゛", _
        "１", "２", "３", "４", "５", _
        "６", "７", "８", "９", "Ｆ", _
        "０", "Ｆ", "Ｆ" _
    }
    Dim KeysLocation2() As Point = { _
        New Point(888, 264), New Point(888, 320), New Point(888, 376), New Point(888, 432), New Point(0, 0) _
    }
    ''' <summary>
    ''' Each entry becomes button index 80 plus its position; the trailing empty entry and its 0,0
    ''' point produce no button, and the captions are what KeysButton_Click dispatches on.
    ''' </summary>
    Dim KeyTop2() As String = {"１文字消す", "全部消す", "小文字", "１文字あける", ""}

    ''' <summary>
    ''' Both loops wire the same two handlers, and the click handler tells keys apart only by their
    ''' Text.
    ''' </summary>
    Private Sub CreateKeys()
        Dim i As Integer
        Dim j As Integer

        ' KeyTop and KeysLocation are paired by index and must stay the same length; an empty or
        ' "Ｆ" key top skips a button.
        For i = 0 To KeyTop.Length - 1
            If KeyTop(i) <> "" And KeyTop(i) <> "Ｆ" Then
                KeysButton(i) = New Button
                KeysButton(i).BackColor = Color.FromArgb(255, 96, 38)
                KeysButton(i).Font = New Font("ＭＳ Ｐゴシック", 27.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                KeysButton(i).ForeColor = SystemColors.ControlLightLight
                KeysButton(i).Location = KeysLocation(i)
                KeysButton(i).Name = "KeyButton" & i.ToString()
                KeysButton(i).Size = New System.Drawing.Size(51, 51)
                KeysButton(i).TabIndex = 20 + i
                KeysButton(i).Text = KeyTop(i)
                Me.Controls.Add(KeysButton(i))
                AddHandler KeysButton(i).MouseMove, AddressOf KeysButton_OnMouse
                AddHandler KeysButton(i).Click, AddressOf KeysButton_Click
            End If
        Next

        For j = 0 To KeyTop2.Length - 1
            ' The offset 80 keeps the function keys clear of the 0 to 67 range used above; for
            ' example, "１文字あける" at j 3 becomes KeyButton83 at (888, 432).
            i = 80 + j
            If KeyTop2(j) <> "" Then
                KeysButton(i) = New Button
                KeysButton(i).BackColor = Color.FromArgb(255, 96, 38)
                KeysButton(i).Font = New Font("ＭＳ Ｐゴシック", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                KeysButton(i).ForeColor = SystemColors.ControlLightLight
                KeysButton(i).Location = KeysLocation2(j)
                KeysButton(i).Name = "KeyButton" & i.ToString()
                KeysButton(i).Size = New System.Drawing.Size(106, 51)
                KeysButton(i).TabIndex = 20 + i
                KeysButton(i).Text = KeyTop2(j)
                Me.Controls.Add(KeysButton(i))
                AddHandler KeysButton(i).MouseMove, AddressOf KeysButton_OnMouse
                AddHandler KeysButton(i).Click, AddressOf KeysButton_Click
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the hand cursor on this whole control; form_MouseMove restores the default once the
    ''' pointer moves over the control's background.
    ''' </summary>
    Private Sub KeysButton_OnMouse(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Cursor() = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Edits lblKeyword around its caret according to the clicked key's caption, then puts the
    ''' caret back at CurPos and refocuses the box, so further clicks and Enter act on it.
    ''' </summary>
    Private Sub KeysButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Input_char As Button
        Dim iKeyNo As Integer
        Input_char = sender
        iKeyNo = Input_char.Tag

        ' Example: with text "あ＿い" and the caret at 2, Left gives "あ＿", which is "あ" once the
        ' underscore is removed, so CurPos is 1.
        CurPos = Strings.Left(lblKeyword.Text, lblKeyword.SelectionStart).Replace("＿", "").Length
        ' Any "＿" is stripped before the text is split at the caret, so it never reaches the
        ' search; CurPos counts only the kept characters before the caret.
        lblKeyword.Text = lblKeyword.Text.Replace("＿", "")
        Dim StrLeft As String = Strings.Left(lblKeyword.Text, CurPos)
        Dim StrRight As String = Strings.Right(lblKeyword.Text, lblKeyword.Text.Length - CurPos)
        ' Dispatch is on the button caption, so the captions tested below must match KeyTop and
        ' KeyTop2 exactly.
        Dim Backs As String = Input_char.Text

        Dim target As String = ""
        Dim pos As Integer = -1
        If Backs = "°" Then
            ' Prefixing a space makes an empty left part yield a space, which no lookup string
            ' contains, so IndexOf returns -1 and nothing changes.
            target = Strings.Right(" " & StrLeft, 1)
            ' The lookup and replacement strings align by index, with a placeholder at 0, so pos >
            ' 0 rules out both a missing match and the placeholder; "は" gives pos 1 and Mid picks
            ' "ぱ". The new character replaces the one before the caret, so CurPos stays put.
            pos = "＿はひふへほ".IndexOf(target)
            If (pos > 0) Then
                lblKeyword.Text = Mid(StrLeft, 1, StrLeft.Length - 1) & Mid("＿ぱぴぷぺぽ", pos + 1, 1) & StrRight
            End If
        ElseIf Backs = "゛" Then
            target = Strings.Right(" " & StrLeft, 1)
            ' Same scheme: "か" at pos 1 becomes "が", and "そ" at pos 10 becomes "ぞ".
            pos = "＿かきくけこさしすせそたちつてとはひふへほ".IndexOf(target)
            If (pos > 0) Then
                lblKeyword.Text = Mid(StrLeft, 1, StrLeft.Length - 1) & Mid("＿がぎぐげござじずぜぞだぢづでどばびぶべぼ", pos + 1, 1) & StrRight
            End If
        ElseIf Backs = "１文字消す" Then
            ' Removes the character left of the caret; at the start of the text nothing happens.
            If StrLeft.Length > 0 Then
                lblKeyword.Text = Mid(StrLeft, 1, StrLeft.Length - 1) & StrRight
                CurPos = CurPos - 1
            End If
        ElseIf Backs = "全部消す" Then
                lblKeyword.Text() = ""
                CurPos = 0
        ElseIf Backs = "小文字" Then
            target = Strings.Right(" " & StrLeft, 1)
            ' Example: "つ" is at pos 6 and becomes "っ".
            pos = "＿あいうえおつやゆよわ".IndexOf(target)
            If (pos > 0) Then
                lblKeyword.Text = Mid(StrLeft, 1, StrLeft.Length - 1) & Mid("＿ぁぃぅぇぉっゃゅょゎ", pos + 1, 1) & StrRight
            End If
        ElseIf Backs = "１文字あける" Then
            ' Inserting keys add a character only while the text is shorter than KeywordInputMax
            ' (22), so these keys never push the text past 22 characters; the deleting and
            ' converting keys never lengthen the text, so they skip this check.
            If lblKeyword.Text.Length < KeywordInputMax Then
                lblKeyword.Text = StrLeft & "　" & StrRight
                CurPos = CurPos + 1
            End If
        Else
            If lblKeyword.Text.Length < KeywordInputMax Then
                lblKeyword.Text = StrLeft & Input_char.Text & StrRight
                CurPos = CurPos + 1
            End If
        End If
        lblKeyword.SelectionStart = CurPos
        lblKeyword.SelectionLength = 0
        lblKeyword.Focus()
    End Sub

    ''' <summary>
    ''' Stores the second screen and the results control; the search routines and OpacMenu02
    ''' dereference these references, so this must run first.
    ''' </summary>
    Public Sub SetFrms(ByRef Fr2 As Sys100_02, ByRef Sys100Res As Sys100_Res)
        Frm2 = Fr2
        Sys100ResW = Sys100Res
    End Sub

    ''' <summary>
    ''' Reads m18_counter35 on a short-lived connection, which Finally closes even if the read
    ''' throws. The alternate layout is applied when the low byte is 1, so 257 Mod 256 = 1 also
    ''' selects it; any other value keeps the layout from InitializeComponent.
    ''' </summary>
    Private Sub Init2()

        Dim W_Conn As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
            W_Conn.Open()
            m18_counter35 = SystemVarStruct.Read_m18_authoperate_int16(W_Conn, SystemVarStruct.menu_m18_code, "m18_counter35")
        Finally
            W_Conn.Close()
            W_Conn.Dispose()
        End Try

        Title_type = m18_counter35 Mod 256

        Select Case Title_type
            Case 1
                Me.BackColor = Sys100_TitleDt.BackColorTbl1.BackColor
                Title_bar0.Visible = False
                FuncName.Visible = False
                TitleBar_Sys100_01.Image = Sys100_TitleDt.TitleBar_Sys100_01_B.Image
                Sys101Menu08.Size = Sys100_TitleDt.ReturnButton.Size
                Sys101Menu08.Location = New System.Drawing.Point(912, 6)
                Sys101Menu08.Image = Sys100_TitleDt.ReturnButton.Image
                OpacMenu01.Visible = False
                OpacMenu01.Location = New System.Drawing.Point(728, 40)
                OpacMenu02.Location = New System.Drawing.Point(864, 40)
        End Select

    End Sub

    ''' <summary>
    ''' Skips Init2, so no database read or layout change happens, and PrFrm stays Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        CreateKeys()

    End Sub

    Dim PrFrm As Sys100 = Nothing
    Dim Frm2 As Sys100_02 = Nothing
    ''' <summary>
    ''' Caret position in lblKeyword, counted without underscores and recomputed on every key click.
    ''' </summary>
    Dim CurPos As Integer = 0

    Dim Sys100ResW As Sys100_Res

    Private Sub form_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes underscores and converts the text with CvIMEv1.StrToZenkaku. Empty text shows an
    ''' error and returns False. A single character asks for confirmation, defaulting to No, and No
    ''' returns False. Otherwise it returns True, with the converted text in o_keyword.
    ''' </summary>
    Private Function Check_SearchTextLength(ByVal i_keyword As String, ByRef o_keyword As String) As Boolean
        Check_SearchTextLength = False
        o_keyword = CvIMEv1.StrToZenkaku(i_keyword.Replace("＿", ""))

        If o_keyword.Length() < 1 Then
            MsgBox("E010100:検索する言葉を入れてください")
            Exit Function
        End If

        ' Reached only with length 1, because the empty case has already exited.
        If o_keyword.Length() <= 1 Then
            Dim buttonClicked As DialogResult
            buttonClicked = MessageBox.Show("Q010100:１文字で調べると結果が多すぎて時間がかかります。２文字以上入力しましょう。" & vbNewLine & _
                                            "時間がかかっても検索しますか？", "検索確認", _
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Information, _
                                            MessageBoxDefaultButton.Button2)
            ' 「いいえ」が選択された時
            If buttonClicked = DialogResult.No Then
                Exit Function
            End If
        End If
        Check_SearchTextLength = True
    End Function

    ''' <summary>
    ''' The three search buttons share the same check and differ only in the search routine they
    ''' call.
    ''' </summary>
    Private Sub Stch1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Stch1.Click
        Dim strKeywordTrm As String = ""
        If Check_SearchTextLength(lblKeyword.Text, strKeywordTrm) Then
            JboxSearch01_title(strKeywordTrm)
        End If
    End Sub

    Private Sub Srch2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Srch2.Click
        Dim strKeywordTrm As String = ""
        If Check_SearchTextLength(lblKeyword.Text, strKeywordTrm) Then
            JboxSearch01_bookwriter(strKeywordTrm)
        End If
    End Sub

    Private Sub Srch3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Srch3.Click
        Dim strKeywordTrm As String = ""
        If Check_SearchTextLength(lblKeyword.Text, strKeywordTrm) Then
            JboxSearch01_keyword(strKeywordTrm)
        End If
    End Sub

    ''' <summary>
    ''' Tries the text as an exact code first: a j23_ksno_code, then an ISBN-10 or ISBN-13 when
    ''' CvIMEv1.StrIsNumericISBN accepts it, then a collection code when CvIMEv1.StrIsNumeric does.
    ''' Any hit yields a WHERE clause matching those columns exactly; otherwise the keyword goes to
    ''' the general clause builder.
    ''' </summary>
    Private Sub JboxSearch01_title(ByVal keyword As String)
        ' 変数定義
        Dim sql As String
        Dim collection_b As String
        Dim collection_flg As Integer = 0
        Dim bookcode_flg As Integer = 0
        Dim isbn_flg As Integer = 0
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim w_Conn As SqlConnection

        Dim searcharea_whr As String

        Dim strKeywordConv As String

        ' The exact-code lookups use this converted text, while the fallback builder later
        ' receives the unconverted keyword.
        strKeywordConv = CvIMEv1.StrToHankaku2(keyword)

        collection_b = ""

        ' データベースへ接続
        w_Conn = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        w_Conn.Open()

        '初期化 検索条件
        sql = "SELECT j23_ksno_code FROM j23_book1 WHERE j23_ksno_code=@keyword"

        cmd = New SqlCommand(sql, w_Conn)
        cmd.Parameters.AddWithValue("@keyword", strKeywordConv)
        dr = cmd.ExecuteReader()
        ' 分類記号を探す
        If dr.Read() Then
           bookcode_flg = 1
        End If
        ' Each reader is closed before the next command runs on the same connection.
        dr.Close()
        cmd.Dispose()

        If CvIMEv1.StrIsNumericISBN(strKeywordConv) Then
            sql = "SELECT j23_isbn13 FROM j23_book1 WHERE j23_isbn10=@keyword OR j23_isbn13=@keyword"
            cmd = New SqlCommand(sql, w_Conn)
            cmd.Parameters.AddWithValue("@keyword", strKeywordConv)
            dr = cmd.ExecuteReader()
            ' ISBNを探す
            If dr.Read() Then
                isbn_flg = 1
            End If
            dr.Close()
            cmd.Dispose()
        End If

        If CvIMEv1.StrIsNumeric(strKeywordConv) Then
            sql = "SELECT m30_code FROM m30_collection WHERE m30_code=@keyword"
            cmd = New SqlCommand(sql, w_Conn)
            cmd.Parameters.AddWithValue("@keyword", strKeywordConv)
            dr = cmd.ExecuteReader()
            ' マルチコレクション名を探す
            If dr.Read() Then
                collection_b = strKeywordConv
                collection_flg = 1
            End If
            dr.Close()
            cmd.Dispose()

            ' When the full number is not a collection code and has more than four characters, it
            ' retries without the last character; "123456" retries "12345", and a hit stores the
            ' shortened code in collection_b.
            If collection_flg = 0 And strKeywordConv.Length() > 4 Then
                sql = "SELECT m30_code FROM m30_collection WHERE m30_code=@keyword"
                cmd = New SqlCommand(sql, w_Conn)
                cmd.Parameters.AddWithValue("@keyword", VB.Mid(strKeywordConv, 1, (strKeywordConv.Length() - 1)))
                dr = cmd.ExecuteReader()
                ' 子マルチコレクション名を探す
                If dr.Read() Then
                    collection_b = VB.Mid(strKeywordConv, 1, (strKeywordConv.Length() - 1))
                    collection_flg = 1
                End If
                dr.Close()
                cmd.Dispose()
            End If

        End If
        'データベースの接続解除
        w_Conn.Close()
        w_Conn.Dispose()

        If (collection_flg + bookcode_flg + isbn_flg) > 0 Then
            ' Single quotes are doubled because these values are written into the clause text
            ' rather than passed as parameters.
            Dim strKeywordSql As String = strKeywordConv.Replace("'", "''")
            searcharea_whr = "( j23_ksno_code='" & strKeywordSql & "' OR " & _
                                "j23_isbn10='" & strKeywordSql & "' OR " & _
                                "j23_isbn13='" & strKeywordSql & "' OR " & _
                                "m30_code='" & collection_b.Replace("'", "''") & "')"
        Else
            ' The clause from JboxSearch0X is passed through Search_lib.JboxSearch_whr before use,
            ' as in the other two search routines.
            searcharea_whr = Sys100ResW.JboxSearch0X(1, 1, keyword, 0)
            searcharea_whr = Search_lib.JboxSearch_whr(searcharea_whr)
        End If
        ' Runs the search, then shows the results control, raises it above its siblings and calls
        ' SelectDisp(0).
        Sys100ResW.JboxSearch(searcharea_whr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)

    End Sub

    ''' <summary>
    ''' Same path as the title fallback but with 2 as the first JboxSearch0X argument, and with no
    ''' exact-code lookups.
    ''' </summary>
    Private Sub JboxSearch01_bookwriter(ByVal keyword As String)

        Dim searcharea_whr As String

        searcharea_whr = Sys100ResW.JboxSearch0X(2, 1, keyword, 0)
        searcharea_whr = Search_lib.JboxSearch_whr(searcharea_whr)
        Sys100ResW.JboxSearch(searcharea_whr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)

    End Sub

    ''' <summary>
    ''' Same path as the author search, with 3 as the first JboxSearch0X argument.
    ''' </summary>
    Private Sub JboxSearch01_keyword(ByVal keyword As String)

        Dim searcharea_whr As String

        searcharea_whr = Sys100ResW.JboxSearch0X(3, 1, keyword, 0)
        searcharea_whr = Search_lib.JboxSearch_whr(searcharea_whr)
        Sys100ResW.JboxSearch(searcharea_whr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)

    End Sub

    ''' <summary>
    ''' Maps F1, F2, F3 and F8 to 1, 2, 3 and 8 and any other key to 0, and marks every key as
    ''' handled, including those that return 0.
    ''' </summary>
    Public Function KeyHook(ByRef sender As Object, ByRef e As KeyEventArgs) As Integer

        KeyHook = 0
        e.Handled = True

        Select Case e.KeyCode
            Case Keys.F1
                KeyHook = 1
            Case Keys.F2
                KeyHook = 2
            Case Keys.F3
                KeyHook = 3
            Case Keys.F8
                KeyHook = 8
        End Select

    End Function

    Private Sub OpacMenu01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpacMenu01.Click
    End Sub

    ''' <summary>
    ''' Relies on Frm2 having been set through SetFrms.
    ''' </summary>
    Private Sub OpacMenu02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpacMenu02.Click
        Frm2.BringToFront()
    End Sub

    ''' <summary>
    ''' Closes the screen by disposing the Sys100 passed to the constructor.
    ''' </summary>
    Private Sub Sys101Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys101Menu08.Click
        PrFrm.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey( _
        ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' キーボードが押された時の処理をここに記述する
        Dim strKeywordTrm As String = ""

        If lblKeyword.Focused = True Then
            ' Enter in the keyword box runs the title search and returns True so the key goes no
            ' further; any other key goes on to the base processing.
            If keyData = Keys.Enter Then
                ' Uses the same length check as the title button, so Enter in the box behaves like
                ' clicking it.
                If Check_SearchTextLength(lblKeyword.Text, strKeywordTrm) Then
                    JboxSearch01_title(strKeywordTrm)
                End If
                Return True
            End If
        Else
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class

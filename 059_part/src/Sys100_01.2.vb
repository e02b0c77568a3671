' Runs the search-entry form: an on-screen kana keyboard edits the keyword box lblKeyword, and the
' search buttons or Enter run a title, writer or keyword search whose results appear on the form
' stored in Sys100ResW. Each search first passes the keyword through Check_SearchTextLength, which
' strips the "＿" marks and rejects empty input. The JboxSearch01 routine then builds a condition
' with Sys100ResW.JboxSearch0X, runs it and shows that form. CreateKeys builds the key buttons
' from parallel caption and position arrays. KeysButton_Click edits the text around the caret,
' tracked in CurPos. SetFrms must supply the other forms before searches or menus that use them
' run.
Partial Public Class Sys100_01

	Private Sub form_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		' Key buttons set the Hand cursor on the form, and moving back over the form itself
		' restores the default.
		Me.Cursor = Cursors.Default
	End Sub

	'＝検索開始前共通処理＝============================================================
	Private Function Check_SearchTextLength(ByVal i_keyword As String, ByRef o_keyword As String) As Boolean
		'Opacワードのすべてを検索対象とするためのToken
		o_keyword = CvIMEv1.StrToZenkaku(i_keyword.Replace("＿", ""))
		' The check runs on the text after the "＿" marks are removed, so a box holding only marks
		' counts as empty.
		If o_keyword.Length < 1 Then
			MsgBox("E010100:検索する言葉を入れてください")
			Return False
		End If
		' Only a length of exactly one reaches this prompt; Button2 (No) is the default, so
		' pressing Enter cancels the search.
		If o_keyword.Length <= 1 Then
			If MessageBox.Show( _
				"Q010100:１文字で調べると結果が多すぎて時間がかかります。２文字以上入力しましょう。" + vbCrLf + _
				"時間がかかっても検索しますか？", "検索確認", _
				MessageBoxButtons.YesNo, MessageBoxIcon.Information, _
				MessageBoxDefaultButton.Button2) = DialogResult.No Then
				Return False
			End If
		End If
		' Callers should use o_keyword only when the result is True.
		Return True
	End Function

	'＝検索開始処理各々一行実行なのでここは乗っ取れない！！＝======================================
	Private Sub Stch1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Stch1.Click
		Dim TargetKeyStr As String
		' Every search path goes through the same length check before searching.
		If Check_SearchTextLength(Me.lblKeyword.Text, TargetKeyStr) Then
			JboxSearch01_title(TargetKeyStr)
		End If
	End Sub

	Private Sub Srch2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Srch2.Click
		Dim TargetKeyStr As String
		If Check_SearchTextLength(Me.lblKeyword.Text, TargetKeyStr) Then
			JboxSearch01_bookwriter(TargetKeyStr)
		End If
	End Sub

	Private Sub Srch3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Srch3.Click
		Dim TargetKeyStr As String
		If Check_SearchTextLength(Me.lblKeyword.Text, TargetKeyStr) Then
			JboxSearch01_keyword(TargetKeyStr)
		End If
	End Sub

    Private Sub JboxSearch01_title(ByVal keyword As String)
        ' The three search routines differ only in the first argument given to JboxSearch0X: 1
        ' here, 2 for the writer search and 3 for the keyword search.
        Dim wrstr As String = Sys100ResW.JboxSearch0X(1, 1, keyword, 0)
        ' The condition string is post-processed by Search_lib.JboxSearch_whr before the search
        ' runs.
        wrstr = Search_lib.JboxSearch_whr(wrstr)
        Sys100ResW.JboxSearch(wrstr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()

        ' The result form is made visible and brought to the front before SelectDisp(0) runs on
        ' it.
        Sys100ResW.SelectDisp(0)
    End Sub
    Private Sub JboxSearch01_bookwriter(ByVal keyword As String)
        Dim wrstr As String = Sys100ResW.JboxSearch0X(2, 1, keyword, 0)
        wrstr = Search_lib.JboxSearch_whr(wrstr)
        Sys100ResW.JboxSearch(wrstr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)
    End Sub
    Private Sub JboxSearch01_keyword(ByVal keyword As String)
        Dim wrstr As String = Sys100ResW.JboxSearch0X(3, 1, keyword, 0)
        wrstr = Search_lib.JboxSearch_whr(wrstr)
        Sys100ResW.JboxSearch(wrstr, 0)
        Sys100ResW.Visible = True
        Sys100ResW.BringToFront()
        Sys100ResW.SelectDisp(0)
    End Sub

	'=====================================================

	Sub SetFrms(ByRef Fr2 As Sys100_02, ByRef Sys100Res As Sys100_Res)
		' Stores the references that OpacMenu02 and the search routines use later.
		Frm2 = Fr2
		Sys100ResW = Sys100Res
	End Sub

	'フックフックスキーの設定
	Public Function KeyHook(ByRef sender As Object, ByRef e As System.Windows.Forms.KeyEventArgs) As Integer
		Dim wfunc As Integer = 0
		' Every key is marked handled, including keys that map to no function.
		e.Handled = True

		Select Case e.KeyCode
			Case Keys.F1   'ホーム(F1)
				wfunc = 1
			Case Keys.F2   '入力テスト
				wfunc = 2
			Case Keys.F3   '読書記録簿
				wfunc = 3
			Case Keys.F8   '環境設定
				wfunc = 8
		End Select
		' Returns 1, 2, 3 or 8 for F1, F2, F3 or F8, and 0 for any other key.
		Return wfunc
	End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Called on the Sys100_Res class itself, not on the instance in Sys100ResW.
        Sys100_Res.remakeLabelAsk()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Sys100_Res.remake_m30_lendflg()
    End Sub
    Private Sub OpacMenu01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacMenu01.Click
    End Sub
    Private Sub OpacMenu02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpacMenu02.Click
        Frm2.BringToFront()
    End Sub
    Private Sub Sys101Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys101Menu08.Click
        PrFrm.Dispose()
    End Sub

	Public Sub New(ByVal Pr As Sys100)
		MyBase.New()
		InitializeComponent()
		' The key buttons are added after the designer controls, so the designer layout already
		' exists when they appear.
		CreateKeys()
		PrFrm = Pr
		CurPos = 0
		' Clears the keyword box so typing starts at position 0.
		lblKeyword.Text = ""
	End Sub
    Public Sub New()
        InitializeComponent()
        CreateKeys()
    End Sub

	''' <summary>
	''' Caps the keyword length for character and space insertion; mark changes do not change the
	''' length, so they skip this check.
	''' </summary>
	Private Const KeywordInputMax As Integer = 22
	''' <summary>
	''' Matches KeyTop index for index, 68 entries each. For example KeyTop(5) "か" is placed at (24,
	''' 320), the first column of the second row.
	''' </summary>
	Private KeysLocation() As Point = {New Point(24, 264), New Point(88, 264), New Point(152, 264), New Point(216, 264), New Point(280, 264), _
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
	  New Point(0, 0)}
	''' <summary>
	''' An empty caption leaves a gap in the grid but still uses up its position slot.
	''' </summary>
	Private KeyTop() As String = {"あ", "い", "う", "え", "お", _
			"か", "き", "く", "け", "こ", _
			"さ", "し", "す", "せ", "そ", _
			"た", "ち", "つ", "て", "と", _
			"な", "に", "ぬ", "ね", "の", _
			"は", "ひ", "ふ", "へ", "ほ", _
			"ま", "み", "む", "め", "も", _
			"や", "", "ゆ", "", "よ", _
		  "ら", "り", "る", "れ", "ろ", _
		  "わ", "", "を", "", "ん", "ー", "", _
		  "°", "", "゛", _
		  "１", "２", "３", "４", "５", "６", "７", "８", "９", _
		  "", "０", "", ""}

	Private Sub CreateKeys()
		Dim intX, intY As Integer
		For intX = 0 To KeyTop.Length - 1
			' Only non-empty captions get a button, so KeysButton keeps holes at the blank
			' indices.
			If KeyTop(intX) <> "" Then
				KeysButton(intX) = New Button
				KeysButton(intX).BackColor = Color.FromArgb(255, 96, 38)
				KeysButton(intX).Font = New Font("ＭＳ Ｐゴシック", 27.75!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
				KeysButton(intX).ForeColor = SystemColors.ControlLightLight
				KeysButton(intX).Location = KeysLocation(intX)
				KeysButton(intX).Name = "KeyButton" & CStr(intX)
				KeysButton(intX).Size = New Size(51, 51)
				' Tab order follows the array index, starting after index 20.
				KeysButton(intX).TabIndex = 20 + intX
				KeysButton(intX).Text = KeyTop(intX)
				Me.Controls.Add(KeysButton(intX))
				AddHandler KeysButton(intX).MouseMove, AddressOf KeysButton_OnMouse
				AddHandler KeysButton(intX).Click, AddressOf KeysButton_Click
			End If
		Next intX
		For intY = 0 To KeyTop2.Length - 1
			' The wide command keys are stored from index 80 up, clear of the 68 kana slots.
			intX = 80 + intY
			If KeyTop2(intY) <> "" Then
				KeysButton(intX) = New Button
				KeysButton(intX).BackColor = Color.FromArgb(255, 96, 38)
				KeysButton(intX).Font = New Font("ＭＳ Ｐゴシック", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
				KeysButton(intX).ForeColor = SystemColors.ControlLightLight
				KeysButton(intX).Location = KeysLocation2(intY)
				KeysButton(intX).Name = "KeyButton" & CStr(intX)
				KeysButton(intX).Size = New Size(106, 51)
				KeysButton(intX).TabIndex = 20 + intX
				KeysButton(intX).Text = KeyTop2(intY)
				Me.Controls.Add(KeysButton(intX))
				AddHandler KeysButton(intX).MouseMove, AddressOf KeysButton_OnMouse
				AddHandler KeysButton(intX).Click, AddressOf KeysButton_Click
			End If
		Next intY
	End Sub

	Private Sub KeysButton_OnMouse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' Sets the form's cursor, which the button shows while the pointer is over it.
		Me.Cursor = Cursors.Hand
	End Sub
	Private Sub KeysButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

		Dim wstr, lastLetter, zentsu As String
		Dim lastPos, KeysButtonNo As Integer
		Dim buttonObj As Button

		buttonObj = CType(sender, Button)
		KeysButtonNo = CType(buttonObj.Tag, Integer)

		' The caret position is counted without any "＿" marks before it, so it stays valid once
		' the marks are removed below.
		CurPos = Microsoft.VisualBasic.Left(lblKeyword.Text, lblKeyword.SelectionStart).Replace("＿", "").Length

		lblKeyword.Text = lblKeyword.Text.Replace("＿", "")
		lastLetter = Microsoft.VisualBasic.Left(lblKeyword.Text, CurPos)

		' The text is split at the caret: lastLetter holds what is before it and zentsu what is
		' after it.
		zentsu = Microsoft.VisualBasic.Right(lblKeyword.Text, lblKeyword.Text.Length - CurPos)
		Select Case buttonObj.Text

			Case "°"  '半濁点
				' The leading space makes an empty lastLetter give " ", which the lookup does not
				' find, so nothing changes.
				wstr = Microsoft.VisualBasic.Right(" " & lastLetter, 1)
				' Index 0 is the "＿" filler, so only a real match (index above 0) is replaced. The
				' other mark keys work the same way.
				lastPos = "＿はひふへほ".IndexOf(wstr)
				If lastPos > 0 Then
					' Mid counts from 1, so lastPos + 1 picks the same slot in the target string.
					' For example "ほ" is at index 5 and becomes "ぽ". The caret stays put because
					' the length is unchanged.
					lblKeyword.Text = Microsoft.VisualBasic.Mid(lastLetter, 1, lastLetter.Length - 1) & Microsoft.VisualBasic.Mid("＿ぱぴぷぺぽ", lastPos + 1, 1) & zentsu
				End If
			Case "゛"  '濁点
				wstr = Microsoft.VisualBasic.Right(" " & lastLetter, 1)
				' For example, lastLetter "はか" gives "か" at index 1, and Mid(..., 2, 1) returns
				' "が", so the result is "はが" followed by zentsu.
				lastPos = "＿かきくけこさしすせそたちつてとはひふへほ".IndexOf(wstr)
				If lastPos > 0 Then
					lblKeyword.Text = Microsoft.VisualBasic.Mid(lastLetter, 1, lastLetter.Length - 1) & Microsoft.VisualBasic.Mid("＿がぎぐげござじずぜぞだぢづでどばびぶべぼ", lastPos + 1, 1) & zentsu
				End If
			Case "１文字消す"
				If lblKeyword.Text.Length > 0 AndAlso lastLetter.Length > 0 Then
					' Removes the character just before the caret, and only when there is one.
					lblKeyword.Text = Microsoft.VisualBasic.Mid(lastLetter, 1, lastLetter.Length - 1) & zentsu
					CurPos = CurPos - 1
				End If

			Case "全部消す"
				lblKeyword.Text = ""
				CurPos = 0

			Case "小文字"
				wstr = Microsoft.VisualBasic.Right(" " & lastLetter, 1)
				' For example, "つ" at index 6 becomes "っ".
				lastPos = "＿あいうえおつやゆよわ".IndexOf(wstr)
				If lastPos > 0 Then
					lblKeyword.Text = Microsoft.VisualBasic.Mid(lastLetter, 1, lastLetter.Length - 1) & Microsoft.VisualBasic.Mid("＿ぁぃぅぇぉっゃゅょゎ", lastPos + 1, 1) & zentsu
				End If

			Case "１文字あける"
				If lblKeyword.Text.Length < KeywordInputMax Then
					' Inserts a full-width space at the caret.
					lblKeyword.Text = lastLetter & "　" & zentsu
					CurPos = CurPos + 1
				End If

			Case Else
				If lblKeyword.Text.Length < KeywordInputMax Then
					' Inserts the button caption at the caret and moves the caret past it.
					lblKeyword.Text = lastLetter & buttonObj.Text & zentsu
					CurPos = CurPos + 1
				End If
		End Select

		' Puts the caret back and returns focus to the box, so the next key acts at the same place
		' and Enter can reach the focus check in ProcessDialogKey.
		lblKeyword.SelectionStart = CurPos
		lblKeyword.SelectionLength = 0
		lblKeyword.Focus()

	End Sub

	''' <summary>
	''' Five entries: the first four positions are for the wide command keys, and the last is (0,
	''' 0).
	''' </summary>
	Private KeysLocation2() As Point = {New Point(888, 264), New Point(888, 320), New Point(888, 376), New Point(888, 432), _
			New Point(0, 0)}

    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim searchwordStr As String
        ' Every other key falls through to the base handling.
        If lblKeyword.Focused Then
            ' Enter in the keyword box runs the title search, the same as the Stch1 button.
            If keyData = Keys.Enter Then
                If Check_SearchTextLength(Me.lblKeyword.Text, searchwordStr) Then
                    JboxSearch01_title(searchwordStr)
                End If
                ' Enter is consumed even when the length check rejects the input.
                Return True
            Else
            End If
        Else
        End If
        Return MyBase.ProcessDialogKey(keyData)

    End Function
End Class

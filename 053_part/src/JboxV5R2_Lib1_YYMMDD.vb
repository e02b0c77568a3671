' Drives WinForms text boxes that hold a date in a fixed ten-character "yyyy/MM/dd" mask, where
' "____/__/__" stands for no date. The public setters load a value through TextboxDateSet, which
' normalizes it, hooks the key handlers and validates the result. From then on the KeyPress and
' KeyDown handlers overwrite, blank or skip single mask positions rather than letting the box edit
' freely. Every edit is re-checked by TextChkDate, which writes a message into one shared tooltip
' and switches the back color between error pink and the color recorded in the box's Tag. The
' getters turn the text back into boundary dates or strings.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.Globalization


Public Module JboxV5R2_Lib1_YYMMDD


    ''' <summary>
    ''' Calendar of the invariant culture, which is Gregorian.
    ''' </summary>
    Public MyDateCal As Calendar = CultureInfo.InvariantCulture.Calendar
    ''' <summary>
    ''' One tooltip is shared by every date box; it is created on the first TextboxDateSetVal call,
    ''' before TextChkDate can first use it.
    ''' </summary>
    Private DateErrorTip As ToolTip = Nothing         ' Tooltip
    Private DateBackColorNormal As Color = SystemColors.Window
    Private DateBackColorError As Color = Color.LightPink
    Private DateBackColorInact As Color = SystemColors.InactiveBorder
    ''' <summary>
    ''' Highlight color; a box is shown in this or the normal color depending on whether its Tag is
    ''' 1 or 0.
    ''' </summary>
    Private DateBackColorLSB As Color = Color.LightSteelBlue

    Private Sub InitDateTextbox()
        InitDateErrorTip()
    End Sub

    Private Sub InitDateErrorTip()
        Try
            Dim wkCvDate1 As DateTime = CDate("YYYY/MM/DD")
        Catch Ex As Exception
            Dim w1 As Exception = Ex
        End Try
        ' Delays are in milliseconds: the tip appears after 50 ms and stays up 30 seconds, and
        ' ShowAlways lets it show even when the form is not active.
        DateErrorTip = New ToolTip
        DateErrorTip.InitialDelay = 50
        DateErrorTip.ReshowDelay = 100
        DateErrorTip.AutoPopDelay = 30000
        DateErrorTip.ShowAlways = True
    End Sub

    ' ---------------------------------------------------
    ' ----- 日付テクストボックス
    ' ---------------------------------------------------
    Private Sub TextboxDateSet(ByRef TxtBox As TextBox, ByVal DateStr As String)

        ' Order matters: the value must be normalized into the ten-character mask, and the tooltip
        ' created, before TextChkDate reads fixed positions 0 to 9.
        TextboxDateSetVal(TxtBox, DateStr)
        TextboxDateAddHandler(TxtBox)
        TextChkDate(TxtBox, TxtBox.Text)

    End Sub

    Private Sub TextboxDateSetVal(ByRef TxtBox As TextBox, ByVal DateStr As String)
        Dim wkDate As DateTime
        If IsNothing(DateErrorTip) Then
            InitDateTextbox()
        End If
        ' Unparsable input leaves wkDate at DateTime's default of year 1, so the range checks
        ' below also keep the blank mask. Dates before 1900 or after 2100 are blanked the same
        ' way, e.g. "1799/01/01" becomes "____/__/__".
        Try
            wkDate = CDate(DateStr)
            TxtBox.Text = Format(wkDate, "yyyy/MM/dd")
        Catch Ex As Exception
            TxtBox.Text = "____/__/__"
        End Try
        If wkDate < #1/1/1900# Then
            TxtBox.Text = "____/__/__"
        End If
        If wkDate > #12/31/2100# Then
            TxtBox.Text = "____/__/__"
        End If
        ' Puts the caret at the start of the mask so typing begins with the first year digit.
        TxtBox.SelectionStart = 0
        TxtBox.SelectedText = ""
        If IsNothing(DateBackColorNormal) Then
            DateBackColorNormal = TxtBox.BackColor
        End If
    End Sub

    Public Sub TextboxDateSetDay(ByRef Txtbx As TextBox, ByVal in_date As Date)
        ' Years are compared as four-digit strings. Anything before 1800 is replaced by the 1799
        ' sentinel, which TextboxDateSetVal turns into the blank mask; years 1800 to 1899 pass
        ' here but are blanked there.
        If in_date.ToString("yyyy") < "1800" Then
            TextboxDateSet(Txtbx, "1799/01/01")
        Else
            TextboxDateSet(Txtbx, in_date.ToString("yyyy/MM/dd"))
        End If
    End Sub


    Public Sub TextboxDateClearDay(ByRef Txtbx As TextBox)
        ' Clearing reuses the 1799 sentinel, which falls below the 1900 limit and yields the blank
        ' mask.
        TextboxDateSet(Txtbx, "1799/01/01")
    End Sub

    Public Sub TextboxDateSetStr(ByRef Txtbx As TextBox, ByVal in_date As String)
        ' Unparsable strings take the same sentinel path and end up blank.
        Try
            TextboxDateSetDay(Txtbx, CDate(in_date))
        Catch ex As Exception
            TextboxDateSetDay(Txtbx, #1/1/1799#)
        End Try

    End Sub

    Public Function TextboxDateGood(ByRef Txtbx As TextBox) As Boolean

        ' A blank mask counts as acceptable; only a partly or fully typed date is passed to
        ' Check_date.
        If Txtbx.Text = "____/__/__" Then
            Return True
        End If
        If Check_date(Txtbx.Text) Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub TextboxDateBcNNRML(ByRef Txtbx As TextBox)
        ' Tag records the intended color so TextboxDateBcDisp can restore it later. The color
        ' itself changes only if the box is currently highlighted, so an error pink or inactive
        ' color stays until the next check.
        Txtbx.Tag = 0
        If Txtbx.BackColor.Equals(DateBackColorLSB) Then
            Txtbx.BackColor = DateBackColorNormal
        End If
    End Sub

    Public Sub TextboxDateBcLSB(ByRef Txtbx As TextBox)
        ' Tag 1 marks the box as highlighted; the color switches only from the normal color,
        ' leaving error and inactive colors alone.
        Txtbx.Tag = 1
        If Txtbx.BackColor.Equals(DateBackColorNormal) Then
            Txtbx.BackColor = DateBackColorLSB
        End If
    End Sub

    Public Sub TextboxDateBcDisp(ByRef TxtBx As TextBox)
        ' A Tag of Nothing converts to 0, so an unmarked box, like any value other than 1, gets
        ' the normal color.
        Select Case CInt(TxtBx.Tag)
            Case 0
                TxtBx.BackColor = DateBackColorNormal
            Case 1
                TxtBx.BackColor = DateBackColorLSB
            Case Else
                TxtBx.BackColor = DateBackColorNormal
        End Select
    End Sub

    Public Sub TextboxDateEnableOn(ByRef TxtBx As TextBox)
        ' Restores the color from Tag without re-running validation, so an earlier error pink is
        ' replaced until the next edit re-checks the text.
        TxtBx.Enabled = True
        TextboxDateBcDisp(TxtBx)
    End Sub

    Public Sub TextboxDateEnableOff(ByRef TxtBox As TextBox)
        ' Tag is left as it was so TextboxDateEnableOn can bring back the same color.
        TxtBox.Enabled = False
        TxtBox.BackColor = DateBackColorInact
    End Sub

    ' ---------------------------------------------------
    ' ----- チェック
    ' ---------------------------------------------------
    ' 2000/01/01形式で処理
    Public Function TextboxDateCheck(ByRef TxtBox As TextBox) As Boolean
        ' Unlike TextboxDateGood, the blank mask is not accepted up front; the text goes straight
        ' to Check_date_for_Date_YYYYMMDD.
        TextboxDateCheck = Check_date_for_Date_YYYYMMDD(TxtBox.Text)
    End Function

    Public Sub TextboxDateBckClrNormal(ByRef TxtBox As TextBox)
        TxtBox.BackColor = DateBackColorNormal
    End Sub

    Public Sub TextboxDateBckClrError(ByRef TxtBox As TextBox)
        TxtBox.BackColor = DateBackColorError
    End Sub

    ' 2000/01/01形式で処理
    Public Function TextboxDateGetMin(ByVal Txtbx As TextBox) As Date
        ' Blank and invalid text both fall back to DataMinConst1; only text accepted by
        ' Check_date_for_Date_YYYYMMDD is converted and passed through DateStart.
        If Txtbx.Text = "____/__/__" Then
            TextboxDateGetMin = DataMinConst1
            Return TextboxDateGetMin
        End If
        If Check_date_for_Date_YYYYMMDD(Txtbx.Text) Then
            TextboxDateGetMin = DateStart(CDate(Txtbx.Text))
            Return TextboxDateGetMin
        Else
            TextboxDateGetMin = DataMinConst1
            Return TextboxDateGetMin
        End If
    End Function

    Public Function TextboxDateGetStrMin(ByVal Txtbx As TextBox) As String
        TextboxDateGetStrMin = TextboxDateGetMin(Txtbx).ToString("yyyy/MM/dd")
    End Function

    ' 2000/01/01形式で処理
    Public Function TextboxDateGetMax(ByVal Txtbx As TextBox) As Date
        ' Mirrors TextboxDateGetMin, with DataMaxConst2 as the fallback and DateEnd applied to a
        ' valid date.
        If Txtbx.Text = "____/__/__" Then
            TextboxDateGetMax = DataMaxConst2
            Return TextboxDateGetMax
        End If
        If Check_date_for_Date_YYYYMMDD(Txtbx.Text) Then
            TextboxDateGetMax = DateEnd(CDate(Txtbx.Text))
            Return TextboxDateGetMax
        Else
            TextboxDateGetMax = DataMaxConst2
            Return TextboxDateGetMax
        End If
    End Function

    Public Function TextboxDateGetStrMax(ByVal Txtbx As TextBox) As String
        TextboxDateGetStrMax = TextboxDateGetMax(Txtbx).ToString("yyyy/MM/dd")
    End Function

    ' 文字取得   2000/01/01形式で処理
    ' ----------------------------------------------------
    ' Txtbx.Text に設定されたままで返却する
    Public Function TextboxDateGetStr(ByVal Txtbx As TextBox) As String
        ' A blank box returns the mask "____/__/__", not an empty string.
        TextboxDateGetStr = Txtbx.Text
    End Function

    ' ----------------------------------------------- TxtBox設定
    ' ----------------------------------------------------------
    Private Sub TextboxDateAddHandler(ByRef TxtBx As TextBox)
        ' Removing first keeps each handler attached only once even if TextboxDateSet is called
        ' again on the same box; a duplicate would apply every keystroke twice.
        RemoveHandler TxtBx.KeyPress, AddressOf TextBox_KeyPress
        RemoveHandler TxtBx.KeyDown, AddressOf TextBox_KeyDown
        AddHandler TxtBx.KeyPress, AddressOf TextBox_KeyPress
        AddHandler TxtBx.KeyDown, AddressOf TextBox_KeyDown
    End Sub

    ' ------------------------------------------------- Tooltipチェック
    ' ------------------------------------------------------------
    Private Sub TextChkDate(ByRef txtbox As TextBox, ByVal txt As String)
        Dim dyVa, mnVa, yrVa As String
        Dim dyIv As Integer = 0
        Dim msg As String = ""
        Dim yrX As String = ""
        Dim yrI, mnI As Integer
        dyIv = 0
        ' Positions 0-3, 5-6 and 8-9 are the year, month and day fields of the mask, so the text
        ' must be at least ten characters. Underscores are stripped, making each field's length
        ' its count of typed digits.
        yrX = System.Text.RegularExpressions.Regex.Replace((txt.Substring(0, 4)), "[^0-9]", "")
        mnVa = System.Text.RegularExpressions.Regex.Replace((txt.Substring(5, 2)), "[^0-9]", "")
        dyVa = System.Text.RegularExpressions.Regex.Replace((txt.Substring(8, 2)), "[^0-9]", "")
        ' A fully blank mask produces no message, so an empty date is not flagged. With the year
        ' empty, the message depends on whether the month or only the day has digits.
        If yrX.Length < 1 Then
            If mnVa.Length > 0 Then
                msg = "年の入力がありません。"
            Else
                If dyVa.Length > 0 Then
                    msg = "年／月の入力がありません。"
                End If
            End If
        ElseIf yrX.Length < 4 Then
            msg = "年は４桁必要です。"
        ElseIf yrX < "1900" Then
            msg = "年は1900～2100の範囲のみ指定できます。"
        ElseIf yrX > "2100" Then
            msg = "年は1900～2100の範囲のみ指定できます。"
        Else
            yrI = CType(yrX, Integer)
            If mnVa.Length = 0 Then
                msg = "月の入力がありません。"
            Else
                If ("01" <= mnVa) And (mnVa <= "09") Then
                    mnVa = mnVa.Substring(1, 1)
                End If
                mnI = CType(mnVa, Integer)
                If (mnI < 1) Or (12 < mnI) Then
                    msg = "月は1～12の範囲のみ指定できます。"
                Else
                    ' The day limit comes from the year and month, e.g. 2024/02 gives 29, so
                    ' "2024/02/30" reports the range 1～29.
                    dyIv = DateTime.DaysInMonth(yrI, mnI)
                    If dyVa.Length = 0 Then
                        msg = "日の入力がありません。"
                    Else
                        If ("01" <= dyVa) And (dyVa <= "09") Then
                            dyVa = dyVa.Substring(1, 1)
                        End If
                        Dim dayI As Integer = CType(dyVa, Integer)
                        If (dayI < 1) Or (dyIv < dayI) Then
                            msg = "日は1～" + dyIv.ToString + "の範囲のみ指定できます。"
                        Else
                        End If
                    End If
                End If
            End If
        End If
        ' An empty message clears the tooltip and restores the Tag color through
        ' TextboxDateBcDisp; any message turns the box pink.
        DateErrorTip.SetToolTip(txtbox, msg)
        If msg.Length <= 0 Then
            TextboxDateBcDisp(txtbox)
        Else
            TextboxDateBckClrError(txtbox)
        End If
    End Sub

    ' ----------------------------- キー入力を処理します。(KeyPresseイベント用)
    ' -------------------------------------------------------------------------
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal ex As KeyPressEventArgs)
        Dim swkTxtBox As TextBox = CType(sender, System.Windows.Forms.TextBox)
        If ex.KeyChar = vbBack Then
            'バックスペースはKeyDownで処理するため無視する
            ex.Handled = True
        ElseIf ex.KeyChar < "0"c Or ex.KeyChar > "9"c Then
            '数値以外はすべて無視する
            ex.Handled = True
        Else
            ' SelectionStart and Text are passed ByRef, so VB writes TextNum's new text and cursor
            ' back to the box when the call returns. Setting Handled stops the box from inserting
            ' the character itself.
            Call TextNum(swkTxtBox, swkTxtBox.SelectionStart, swkTxtBox.Text, ex.KeyChar)
            ex.Handled = True
        End If
    End Sub

    ' -------------------------------- 機能キーを処理します。(KeyDownイベント用)
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal ex As KeyEventArgs)
        Dim swkTxtBox As TextBox = CType(sender, TextBox)
        If ex.KeyValue = Keys.Back Then
            ' Backspace and Delete are rebuilt the same way, with text and cursor written back
            ' through the ByRef property arguments.
            Call TextBS1(swkTxtBox, swkTxtBox.SelectionStart, swkTxtBox.Text)
            ex.Handled = True
        ElseIf ex.KeyValue = Keys.Delete Then
            ' DEL
            Call TextDL1(swkTxtBox, swkTxtBox.SelectionStart, swkTxtBox.Text)
            ex.Handled = True
        End If
    End Sub

    ' ------------------------------------------------ 日付0～9入力タイプ
    ' ---------------------------------------------------------------
    Private Sub TextNum(ByRef txtbox As TextBox, ByRef pos As Integer, ByRef txt As String, ByVal ch As String)
        Dim str As String = ""
        Dim SelSt As Integer
        SelSt = pos
        If ("0" <= ch) And (ch <= "9") Then
            ' Mask positions are 0-3 year, 4 slash, 5-6 month, 7 slash, 8-9 day. Only the
            ' character at the cursor is overwritten, whatever the selection length. Example:
            ' blank mask, cursor 3, typing 2 gives "___2/__/__" with the cursor at 5, past the
            ' slash.
            Select Case pos
                Case 0, 1, 2, 5, 8
                    txt = txt.Substring(0, pos) + ch + txt.Substring(pos + 1)
                    pos = SelSt + 1 ' カーソルを1つ右へ
                Case 3, 6
                    txt = txt.Substring(0, pos) + ch + txt.Substring(pos + 1)
                    pos = SelSt + 2 ' カーソルを2つ右へ
                ' On a slash the digit is dropped and the cursor only steps past it.
                Case 4, 7
                    pos = SelSt + 1 ' カーソルを1つ右へ
                ' On the last digit the cursor stays, so further digits keep overwriting it; at
                ' position 10 no case matches and the text is unchanged.
                Case 9
                    txt = txt.Substring(0, pos) + ch + txt.Substring(pos + 1)
                    pos = SelSt ' カーソルはそのまま
            End Select
            ' The new text is validated before it is written back to the box.
            Call TextChkDate(txtbox, txt)
        End If
    End Sub

    ' ------------------------------------------------ BackSpace入力タイプ
    ' ---------------------------------------------------------------
    Private Sub TextBS1(ByRef txtbox As TextBox, ByRef pos As Integer, ByRef txt As String)
        Dim SelSt As Integer
        Dim str3 As String
        SelSt = pos
        ' Removing the slashes leaves eight digits and underscores, so text position p maps to
        ' index p, p-1 or p-2 for the year, month and day fields.
        str3 = System.Text.RegularExpressions.Regex.Replace(txt, "[^0-9_]", "")

        Select Case pos
            Case 0
            ' Each case blanks the character left of the cursor and moves the cursor one left;
            ' right after a slash (5, 8) only the cursor moves. Example: "2024/05/17" with cursor
            ' 10 blanks index 7, giving "2024/05/1_" with cursor 9.
            Case 1, 2, 3, 4
                str3 = str3.Substring(0, pos - 0 - 1) & "_" & str3.Substring(pos - 0, 8 - (pos - 0))
                SelSt = pos - 1
            Case 5
                SelSt = pos - 1
            Case 6, 7
                str3 = str3.Substring(0, pos - 1 - 1) & "_" & str3.Substring(pos - 1, 8 - (pos - 1))
                SelSt = pos - 1
            Case 8
                SelSt = pos - 1
            Case 9, 10
                str3 = str3.Substring(0, pos - 2 - 1) & "_" & str3.Substring(pos - 2, 8 - (pos - 2))
                SelSt = pos - 1
        End Select
        ' Padding with underscores guarantees eight characters for the pattern, which puts the two
        ' slashes back.
        txt = Regex.Replace((str3 + "____________").Substring(0, 8),
                "(?<year>....)(?<month>..)(?<day>..)",
                "${year}/${month}/${day}")

        pos = SelSt

        TextChkDate(txtbox, txt)
    End Sub

    Private Sub TextDL1(ByRef txtbox As TextBox, ByRef pos As Integer, ByRef txt As String)
        Dim SelSt As Integer
        Dim str3 As String
        SelSt = pos
        str3 = System.Text.RegularExpressions.Regex.Replace(txt, "[^0-9_]", "")
        ' Delete blanks the character at the cursor and leaves the cursor in place; on a slash (4,
        ' 7) or at the end (10) nothing changes. Example: "2024/05/17" with cursor 5 blanks index
        ' 4, giving "2024/_5/17".
        Select Case pos
            Case 0, 1, 2, 3
                str3 = str3.Substring(0, pos - 0) & "_" & str3.Substring(pos - 0 + 1, 8 - (pos - 0) - 1)
            Case 4
            Case 5, 6
                str3 = str3.Substring(0, pos - 1) & "_" & str3.Substring(pos - 1 + 1, 8 - (pos - 1) - 1)
            Case 7
            Case 8, 9
                str3 = str3.Substring(0, pos - 2) & "_" & str3.Substring(pos - 2 + 1, 8 - (pos - 2) - 1)
            Case 10
        End Select
        txt = Regex.Replace((str3 + "____________").Substring(0, 8),
                "(?<year>....)(?<month>..)(?<day>..)",
                "${year}/${month}/${day}")

        pos = SelSt

        ' Re-checks the rebuilt text so the tooltip and color follow the deletion.
        TextChkDate(txtbox, txt)
    End Sub

End Module

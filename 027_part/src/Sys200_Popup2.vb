''' <summary>
''' Shows a popup with an image, a message, up to seven status icons and one or two buttons, and
''' records the user's choice in ResV and Tag. The first constructor opens the dialog itself through
''' DispPopup, so callers read ResV or Tag after construction. The result is 1 for the first choice
''' and 2 for the second, and stays 0 if nothing is chosen. Keystrokes in Keyin, the button clicks
''' and the KeyTick countdown are the ways the dialog closes, and each path sets the result before
''' closing.
''' </summary>
Public Class Sys200_Popup2
    Friend ResV As Integer = 0
    Friend md As Integer = 0
    Friend md2 As Integer = 1
#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New(ByVal in_md As Integer, ByVal in_md2 As Integer, ByVal tm As Integer, ByVal img_ As Image, ByVal msg_ As String, _
                     ByVal btn1 As Image, ByVal btn2 As Image, ByVal St As Image())
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Img.Image = img_
        Msg.Text = msg_
        ' ShowDialog throws on a form that is already visible, so the form is kept hidden until
        ' DispPopup shows it modally.
        Me.Visible = False
        Me.md = in_md
        ' md2 must be stored before DispPopup runs, because DispPopup reads the field to choose
        ' which button to show.
        Me.md2 = in_md2
        DispPopup(in_md, tm, btn1, btn2, St)

    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' The md parameter hides the field of the same name; md values outside 0 to 4 show no dialog
    ''' and only close the form.
    ''' </summary>
    Private Sub DispPopup(ByVal md As Integer, ByVal tm As Integer, _
                          ByVal btn1 As Image, ByVal btn2 As Image, ByVal St As Image())
        Dim Sno As Integer
        Dim Scnt As Integer
        Application.DoEvents()
        Bt1.Image = btn1
        Bt2.Image = btn2
        Me.Tag = 0
        If St Is Nothing Then
            BookStatus.Visible = False

        Else
            '-------------------
            Scnt = St.Length
            ' St(0) is skipped, so icons come from St(1) to St(7); with St of length 3, ic1 gets
            ' St(1), ic2 gets St(2), and ic3 to ic7 keep their designer images.
            Sno = 0
            Sno = Sno + 1
            If Sno < Scnt Then
                ic1.Image = St(Sno)
            End If

            Sno = Sno + 1
            If Sno < Scnt Then
                ic2.Image = St(Sno)
            End If

            Sno = Sno + 1
            If Sno < Scnt Then
                ic3.Image = St(Sno)
            End If

            Sno = Sno + 1
            If Sno < Scnt Then
                ic4.Image = St(Sno)
            End If
            Sno = Sno + 1
            If Sno < Scnt Then
                ic5.Image = St(Sno)
            End If
            Sno = Sno + 1
            If Sno < Scnt Then
                ic6.Image = St(Sno)
            End If
            Sno = Sno + 1
            If Sno < Scnt Then
                ic7.Image = St(Sno)
            End If
            BookStatus.Visible = True
        End If

        'ボタン設定

        Select Case md
            Case 0, 1, 2
                ' In modes 0 to 2 both buttons are disabled, so only keys or the countdown can
                ' close the dialog.
                Bt1.Enabled = False
                Bt2.Enabled = False
                If md2 = 1 Then
                    Bt1.Visible = True
                    Bt2.Visible = False
                Else
                    ' When md2 is not 1, the images are swapped and only Bt2 is shown, now
                    ' carrying btn1's image; clicking it still gives result 2.
                    Bt1.Image = btn2
                    Bt2.Image = btn1
                    Bt1.Visible = False
                    Bt2.Visible = True
                End If
                If tm > 0 Then
                    DispTimer = tm
                    l_key_guide.Visible = False
                    Me.StartPosition = FormStartPosition.CenterParent
                    Me.TopMost = True
                    Me.ShowDialog()
                Else
                    ' With tm of 0 or less, no dialog is shown and the form closes at once with
                    ' ResV still 0.
                    DispTimer = -1
                End If
            Case 3
                Bt1.Visible = True
                ' The key guide is shown only alongside a second button, which makes an empty
                ' Enter or Space answer 2 instead of 1.
                If btn2 Is Nothing Then
                    Bt2.Visible = False
                    l_key_guide.Visible = False
                Else
                    Bt2.Visible = True
                    l_key_guide.Visible = True
                End If
                Me.StartPosition = FormStartPosition.CenterParent
                Me.TopMost = True
                Me.ShowDialog()
            Case 4
                ' Mode 4 always shows the key guide, with l_key_guide2's text, so Enter and Space
                ' answer 2.
                l_key_guide.Text = l_key_guide2.Text
                l_key_guide.Visible = True
                If md2 = 1 Then
                    Bt1.Visible = True
                    Bt2.Visible = False
                Else
                    Bt1.Image = btn2
                    Bt2.Image = btn1
                    Bt1.Visible = False
                    Bt2.Visible = True
                End If
                Me.StartPosition = FormStartPosition.CenterParent
                Me.TopMost = True
                Me.ShowDialog()
        End Select

        Me.Close()


    End Sub
    Private KeyTimer As Integer = 0
    ''' <summary>
    ''' A value of -1 means no timed close: the tick handler never decrements it, so it never
    ''' reaches 0.
    ''' </summary>
    Private DispTimer As Integer = -1
    Private Sub keyin_keyPress(ByVal sender As System.Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles Keyin.KeyPress
        Dim stx As String
        ' Each key press restarts a 10-tick hold, which delays any timed close.
        KeyTimer = 10
        stx = ex.KeyChar
        If stx = ControlChars.Cr Then
            ex.Handled = True
            ' Tag is preset to 2, so a close from this branch that does not overwrite it reports
            ' 2.
            Me.Tag = 2
            If Keyin.Text.Length = 4 Then
                If Keyin.Text = "1100" Then
                    ResV = 1
                    Me.Tag = ResV
                    Me.Close()
                    Exit Sub
                End If
            End If
            If Keyin.Text.Length = 4 Then
                If Keyin.Text = "1010" Then
                    ' Code 1010 counts only when a second button image exists; otherwise the input
                    ' is cleared and the dialog stays open.
                    If IsNothing(Bt2.Image) = False Then
                        ResV = 2
                        Me.Tag = ResV
                        Me.Close()
                    Else
                        Keyin.Text = ""
                    End If
                    Exit Sub
                End If
            End If

            If Keyin.Text.Length = 0 Then
                If l_key_guide.Visible Then
                    ResV = 2
                    Me.Tag = ResV
                    Me.Close()
                Else
                    ResV = 1
                    Me.Tag = ResV
                    Me.Close()
                End If
            Else
                ' Other typed text blocks the dialog until the user answers Yes to the warning
                ' box, then closes it without setting ResV.
                While MsgBox("修理中にキーボードまたはバーコードリーダーから入力かありました。「はい(Ｙ)」を押して確認して下さい。" & vbCrLf & "【「はい(Ｙ)」を押さないと先に進めません】", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "ポップアップメッセージエラー") = MsgBoxResult.No
                End While
                Me.Close()
            End If
        End If

        If stx = " " Then
            If l_key_guide.Visible Then
                'はい
                ex.Handled = True
                ResV = 2
                Me.Tag = ResV
                Me.Close()
            Else
                ex.Handled = True
                ResV = 1
                Me.Tag = ResV
                Me.Close()
            End If
        End If

        If stx = "Y" Then
            ex.Handled = True
            ResV = 1
            Me.Tag = ResV
            Me.Close()
        End If
        If stx = "y" Then
            ex.Handled = True
            ResV = 1
            Me.Tag = ResV
            Me.Close()
        End If
        ' N and n choose 2 only when Bt2 has an image; otherwise they just clear Keyin.
        If IsNothing(Bt2.Image) = False Then

            If stx = "N" Then
                ex.Handled = True
                ResV = 2
                Me.Tag = ResV
                Me.Close()
            End If
            If stx = "n" Then
                ex.Handled = True
                ResV = 2
                Me.Tag = ResV
                Me.Close()
            End If
        Else
            If stx = "N" Then
                ex.Handled = True
                Keyin.Text = ""
            End If
            If stx = "n" Then
                ex.Handled = True
                Keyin.Text = ""
            End If
        End If
    End Sub

    Private Sub Bt1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt1.Click
        ResV = 1
        Me.Tag = ResV
        Me.Close()
    End Sub

    Private Sub Bt2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt2.Click
        ResV = 2
        Me.Tag = ResV
        Me.Close()
    End Sub

    Private Sub KeyTick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KeyTick.Tick
        If KeyTimer > 0 Then KeyTimer = KeyTimer - 1
        If DispTimer > 0 Then DispTimer = DispTimer - 1
        ' The dialog closes only when both counters are 0. For example, with tm = 5 and no key
        ' presses, it closes on the fifth tick; a key press at that point postpones the close for
        ' 10 more ticks.
        If DispTimer = 0 And KeyTimer = 0 Then Me.Close()
        TextBox1.Text = KeyTimer.ToString()
        TextBox2.Text = DispTimer.ToString()
    End Sub

End Class

''' <summary>
''' Shows a modal popup with an image, a message, up to two buttons and an optional row of status
''' icons, and records the user's answer. The parameterised constructor sets the picture and text,
''' stores the mode fields and calls DispPopup, which arranges the controls for the mode and runs
''' ShowDialog, so the whole exchange ends before New returns. Button clicks and key presses in
''' Keyin close the form after writing 1 or 2 into Tag and, except for Enter, into ResV, where the
''' caller reads them afterwards. Modes 0 to 2 show a disabled button and close themselves on a
''' timer.
''' </summary>
Public Class Sys200_Popup2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result of the last button or key choice: 1 for the first button or Y/y, 2 for the second or
    ''' N/n/space; stays 0 if the form closes otherwise.
    ''' </summary>
    Friend ResV As Integer = 0
    Friend md As Integer = 0
    ''' <summary>
    ''' Layout switch for modes 0, 1, 2 and 4: 1 shows only Bt1 with btn1, any other value swaps the
    ''' two images and shows only Bt2.
    ''' </summary>
    Friend md2 As Integer = 1

    Private Sub DispPopup(ByVal md As Integer, _
                          ByVal tm As Integer, _
                          ByVal btn1 As Image, _
                          ByVal btn2 As Image, _
                         ByVal St() As Image)

        System.Windows.Forms.Application.DoEvents()
        Bt1.Image = btn1
        Bt2.Image = btn2
        ' Tag is reset so a timed close or window close leaves 0 rather than an earlier answer.
        Me.Tag = 0


        Dim n As Integer
        Dim i As Integer

        If St Is Nothing Then
            BookStatus.Visible = False
        Else

            n = St.Length
            i = 0
            ' Icons start from St(1), so St(0) is not shown; ic1 to ic7 take St(1) to St(7) where
            ' present, and a shorter array leaves the later icons as they were.
            i = i + 1
            If i < n Then ic1.Image = St(i)
            i = i + 1

            If i < n Then ic2.Image = St(i)
            i = i + 1

            If i < n Then ic3.Image = St(i)
            i = i + 1

            If i < n Then ic4.Image = St(i)
            i = i + 1

            If i < n Then ic5.Image = St(i)
            i = i + 1

            If i < n Then ic6.Image = St(i)
            i = i + 1

            If i < n Then ic7.Image = St(i)

            BookStatus.Visible = True


        End If
        Dim Timer1 As System.Windows.Forms.Timer

        Select Case md

            ' The buttons are disabled, so only the timer, a key in Keyin or closing the window
            ' ends these modes; with tm of 0 or less the form is never shown and is closed
            ' straight away.
            Case 0, 1, 2  'mke flg

                Me.Bt1.Enabled = False
                Me.Bt2.Enabled = False
                If md2 = 1 Then   '正常
                    Me.Bt1.Visible = True
                    Me.Bt2.Visible = False
                Else
                    Bt1.Image = btn2
                    Bt2.Image = btn1
                    Me.Bt1.Visible = False
                    Me.Bt2.Visible = True
                End If

                If tm > 0 Then
                    Timer1 = New System.Windows.Forms.Timer
                    AddHandler Timer1.Tick, AddressOf Me.MyClock
                    ' tm counts tenths of a second: tm = 30 gives 3000 ms before MyClock closes
                    ' the dialog.
                    Timer1.Interval = (tm * 100)
                    Me.l_key_guide.Visible = False
                    Me.StartPosition = FormStartPosition.CenterParent
                    Me.TopMost = True
                    Timer1.Start()
                    Me.ShowDialog()
                    ' ShowDialog blocks until the form closes, so the timer is only stopped and
                    ' disposed afterwards.
                    Timer1.Stop()
                    Timer1.Dispose()
                End If

            Case 3    'Yes ,NO
                Me.Bt1.Visible = True
                ' With no second image the popup acts as a single-button notice and hides the key
                ' guide.
                If btn2 Is Nothing Then
                    Me.Bt2.Visible = False
                    Me.l_key_guide.Visible = False

                Else
                    Me.Bt2.Visible = True
                    Me.l_key_guide.Visible = True
                End If
                Me.StartPosition = FormStartPosition.CenterParent
                Me.TopMost = True
                Me.ShowDialog()

            Case 4
                If md2 = 1 Then   '正常
                    Me.Bt1.Visible = True
                    Me.Bt2.Visible = False
                Else
                    Bt1.Image = btn2
                    Bt2.Image = btn1
                    Me.Bt1.Visible = False
                    Me.Bt2.Visible = True
                End If
                Me.StartPosition = FormStartPosition.CenterParent
                Me.TopMost = True
                Me.ShowDialog()


        End Select


        ' Runs after every mode, including those that never showed the dialog.
        Me.Close()

    End Sub

    Sub MyClock(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    '   テスト用
    Public Sub New(ByVal in_md As Integer, _
                   ByVal in_md2 As Integer, _
                   ByVal tm As Integer, _
                   ByVal img_ As Image, _
                   ByVal msg_ As String, _
                   ByVal btn1 As Image, _
                   ByVal btn2 As Image, _
                   ByVal St() As Image)
        MyBase.New()
        '
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        '
        InitializeComponent()

        '********************************************

        Me.Img.Image = img_
        Me.Msg.Text = msg_
        ' ShowDialog cannot be called on a form that is already visible, so the form is kept
        ' hidden before DispPopup.
        Me.Visible = False
        md = in_md
        md2 = in_md2
        DispPopup(in_md, tm, btn1, btn2, St)

    End Sub

    Public Sub New()
        MyBase.New()
        '
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        '
        InitializeComponent()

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

    Private Sub keyin_keyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles Keyin.KeyPress

        If ex.KeyChar = vbCr Then
            ex.Handled = True
            ' Enter gives 2 unless the typed text is exactly "1100", which gives 1; ResV is left
            ' unchanged on this path.
            Me.Tag = 2
            If Keyin.Text.Length >= 4 Then
                If Keyin.Text = "1100" Then
                    Me.Tag = 1
                End If
            End If
            Me.Close()
        End If

        If ex.KeyChar = Chr(32) Then
            ex.Handled = True
            ResV = 2
            Me.Tag = ResV
            Me.Close()
        End If

        If ex.KeyChar = "Y" Then
            ex.Handled = True
            ResV = 1
            Me.Tag = ResV
            Me.Close()
        End If

        If ex.KeyChar = "y" Then
            ex.Handled = True
            ResV = 1
            Me.Tag = ResV
            Me.Close()
        End If

        If ex.KeyChar = "N" Then
            ex.Handled = True
            ResV = 2
            Me.Tag = ResV
            Me.Close()
        End If


        If ex.KeyChar = "n" Then
            ex.Handled = True
            ResV = 2
            Me.Tag = ResV
            Me.Close()
        End If


        ' Every other character is swallowed, so only 0 and 1 reach the Keyin text.
        If ex.KeyChar = "0" Or ex.KeyChar = "1" Then
        Else
            ex.Handled = True
        End If

    End Sub


End Class

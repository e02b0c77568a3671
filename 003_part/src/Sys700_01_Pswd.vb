''' <summary>
''' Presents a keypad of twelve keys for entering a code of up to eight symbols and returns the
''' result through the Tag of the text box held in i_passwd. Each key click writes its value, 0 to
''' 11, into the next slot of w_pswd, advances p_pswd and calls dispPwd. dispPwd swaps an indicator
''' image for each filled slot and enables the confirm button. Confirm turns the filled slots into a
''' string of 0-9, A and B, stores it in i_passwd.Tag and closes the form. Cancel closes without
''' touching the Tag.
''' </summary>
Public Class Sys700_01_Pswd
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Slots 1 to 8 hold entered key values, and -1 marks a slot not yet filled. Entry starts at
    ''' index 1, so slot 0 is never written, and the array length of 9 limits input to eight keys.
    ''' </summary>
    Private w_pswd() As Integer = {-2, -1, -1, -1, -1, -1, -1, -1, -1}
    ''' <summary>
    ''' Index of the next slot to fill. It runs from 1 to 9, and once it reaches 9 every key click
    ''' is ignored.
    ''' </summary>
    Private p_pswd As Integer = 1
    ''' <summary>
    ''' Receives the finished code in its Tag on confirm. If it is Nothing when confirm is clicked,
    ''' the Tag assignment throws a NullReferenceException.
    ''' </summary>
    Public i_passwd As TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' パスワードの入力状況を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dispPwd()
        ' A filled slot holds 0 to 11 while the unfilled slot after it holds -1, so this pair
        ' differs once slot 1 is filled. When both slots are unfilled they are both -1 and nothing
        ' changes. Indicator images are never set back, so an equal filled pair, such as two
        ' presses of the same key, leaves an already-lit indicator lit.
        If w_pswd(1) <> w_pswd(2) Then
            Me.i_pw1.Image = Me.i_pwS.Image
            ' Confirm becomes usable after the first key, so an empty code cannot be confirmed,
            ' and nothing disables the button again.
            Me.b_Upd.Enabled = True
        End If
        If w_pswd(2) <> w_pswd(3) Then Me.i_pw2.Image = Me.i_pwS.Image
        If w_pswd(3) <> w_pswd(4) Then Me.i_pw3.Image = Me.i_pwS.Image
        If w_pswd(4) <> w_pswd(5) Then Me.i_pw4.Image = Me.i_pwS.Image
        If w_pswd(5) <> w_pswd(6) Then Me.i_pw5.Image = Me.i_pwS.Image
        If w_pswd(6) <> w_pswd(7) Then Me.i_pw6.Image = Me.i_pwS.Image
        If w_pswd(7) <> w_pswd(8) Then Me.i_pw7.Image = Me.i_pwS.Image
        ' Slot 8 has no following slot to compare with, so it is tested directly against zero
        ' instead.
        If w_pswd(8) >= 0 Then Me.i_pw8.Image = Me.i_pwS.Image
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num01_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num01.MouseMove
        ' The cursor is set on the whole form, not on the key. Every key and both buttons follow
        ' this same pattern: a hand cursor while the pointer moves over the control, and the
        ' default cursor when it leaves.
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num01_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num01.MouseLeave
        ' Restoring the cursor on leave stops the hand cursor from staying on the form after the
        ' pointer moves off a key.
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num02_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num02.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num02_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num02.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num03_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num03.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num03_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num03.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num04_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num04.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num04_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num04.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num05_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num05.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num05_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num05.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num06_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num06.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num06_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num06.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num07_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num07.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num07_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num07.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num08_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num08.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num08_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num08.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num09_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num09.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num09_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num09.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num10.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num10_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num10.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num11.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num11_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num11.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_num12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_num12.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_num12_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_num12.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_Upd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_Upd.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_Upd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_Upd.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    '   カーソルの形を変更（mouse Move）
    Private Sub b_Can_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles b_Can.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    '   カーソルの形を変更（mouse Leave）
    Private Sub b_Can_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles b_Can.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' 数字キーを選択した
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub b_num01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num01.Click
        ' This guard stops writes past index 8. After eight keys p_pswd is 9, equal to the array
        ' length, so further clicks do nothing. All twelve click handlers differ only in the value
        ' they store: 0 for b_num01 up to 11 for b_num12.
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 0
            p_pswd += 1
            ' The refresh runs after the write and advance, so the indicator for the slot just
            ' filled lights at once.
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num02.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 1
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num03.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 2
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num04.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 3
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num05.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 4
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num06.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 5
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num07.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 6
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num08.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 7
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num09.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 8
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num10.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 9
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num11.Click
        If p_pswd < w_pswd.Length Then
            ' Keys eleven and twelve store 10 and 11, which b_Upd_Click turns into A and B.
            w_pswd(p_pswd) = 10
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_num12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_num12.Click
        If p_pswd < w_pswd.Length Then
            w_pswd(p_pswd) = 11
            p_pswd += 1
            Call dispPwd()
        End If
    End Sub

    Private Sub b_Upd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_Upd.Click
        Dim wk_pswd As String = ""
        Dim ip As Integer
        ' Walks slots 1 to 8. Unfilled slots hold -1, match no Case and add nothing, so the string
        ' length equals the number of keys pressed. Example: pressing b_num02, b_num11 and b_num12
        ' leaves 1, 10 and 11 in slots 1 to 3 and gives "1AB".
        For ip = 1 To w_pswd.Length - 1
            Select Case w_pswd(ip)
                Case 0
                    wk_pswd += "0"
                Case 1
                    wk_pswd += "1"
                Case 2
                    wk_pswd += "2"
                Case 3
                    wk_pswd += "3"
                Case 4
                    wk_pswd += "4"
                Case 5
                    wk_pswd += "5"
                Case 6
                    wk_pswd += "6"
                Case 7
                    wk_pswd += "7"
                Case 8
                    wk_pswd += "8"
                Case 9
                    wk_pswd += "9"
                Case 10
                    wk_pswd += "A"
                Case 11
                    wk_pswd += "B"
            End Select
        Next
        ' The code goes back through Tag rather than Text, so the text box's visible contents are
        ' left unchanged.
        Me.i_passwd.Tag = wk_pswd
        ' w_pswd and p_pswd are instance fields, so a new instance of the form starts again at
        ' slot 1 with every slot at -1.
        Me.Close()
    End Sub

    Private Sub b_Can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_Can.Click
        ' Closes without writing Tag, so whatever Tag held before the form opened stays in place.
        Me.Close()
    End Sub
End Class

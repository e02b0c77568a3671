''' <summary>
''' A settings dialog for four NDC values. The caller sets the public fields and calls Setup, which
''' loads them into three combo boxes and a check box. Each control change runs Check_mod, which
''' shows the setup button only while the controls differ from the loaded values. Setup writes the
''' selections back, sets NDC_mod to True and closes the form. Cancel closes without writing
''' anything.
''' </summary>
Public Class Sys300_01_SetupConvNDC

    Public NDC_size As Integer = 1
    Public NDC_E As Integer = 0
    Public NDC_K As Integer = 0
    Public NDC_another As Integer = 0
    Private NDC_another_w As Boolean = False
    Public NDC_mod As Boolean = False

    Public Sub Setup()

        '表示
        If NDC_size < 1 Then
            NDC_size = 0
        End If
        ' The index is assigned only when it is in range. For example, a value of 5 with three
        ' items leaves the combo's current selection.
        If cb_NDC_size.Items.Count > NDC_size Then
            cb_NDC_size.SelectedIndex = NDC_size
        End If

        If NDC_E < 1 Then
            NDC_E = 0
        End If
        If cb_NDC_E.Items.Count > NDC_E Then
            cb_NDC_E.SelectedIndex = NDC_E
        End If

        If NDC_K < 1 Then
            NDC_K = 0
        End If
        If cb_NDC_K.Items.Count > NDC_K Then
            cb_NDC_K.SelectedIndex = NDC_K
        End If

        ' 0 means checked and any other value means unchecked. NDC_another_w keeps that loaded
        ' state for Check_mod.
        If NDC_another = 0 Then
            NDC_another_w = True
            cb_NDC_another.Checked = True
        Else
            NDC_another_w = False
            cb_NDC_another.Checked = False
        End If

    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()
    End Sub

    Private Sub bt_setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_setup.Click
        'データの設定
        NDC_mod = True
        ' If no item is selected, SelectedIndex is -1 and -1 is stored.
        NDC_size = cb_NDC_size.SelectedIndex
        NDC_E = cb_NDC_E.SelectedIndex
        NDC_K = cb_NDC_K.SelectedIndex

        If cb_NDC_another.Checked Then
            NDC_another = 0
        Else
            NDC_another = 1
        End If
        Me.Close()
    End Sub

    Private Sub Check_mod()
        ' Changing a control and then restoring it hides the button again.
        If cb_NDC_size.SelectedIndex = NDC_size And _
            cb_NDC_E.SelectedIndex = NDC_E And _
            cb_NDC_K.SelectedIndex = NDC_K And _
            cb_NDC_another.Checked = NDC_another_w Then
            bt_setup.Visible = False
        Else
            bt_setup.Visible = True
        End If
    End Sub

    Private Sub cb_NDC_size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_NDC_size.SelectedIndexChanged
        Check_mod()
    End Sub

    Private Sub cb_NDC_E_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_NDC_E.SelectedIndexChanged
        Check_mod()
    End Sub

    Private Sub cb_NDC_K_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_NDC_K.SelectedIndexChanged
        Check_mod()
    End Sub

    Private Sub cb_NDC_another_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_NDC_another.CheckedChanged
        Check_mod()
    End Sub
End Class

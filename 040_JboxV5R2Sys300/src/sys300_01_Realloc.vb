''' <summary>
''' Dialog form that reports the user's choice through realloc_flag: the confirm button sets it to
''' True and closes the form, while cancel closes it with the flag still False. The checkbox shows
''' or hides the confirm button, and a constructor code of 0 switches the texts to the
''' release-allocation wording.
''' </summary>
Public Class Sys300_01_Realloc
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
    Public realloc_flag As Boolean = False

    Private Sub Init2(ByVal dbw_j23_code As Integer)
        If dbw_j23_code = 0 Then
            Me.l_msg.Text = "引当を解除する場合は「引当を解除する」にチェックを入れて「引当解除」を選んで下さい。"
            Me.cb_realloc.Text = "引当を解除する"
            Me.bt_realloc.Text = "引当解除"
        End If

    End Sub
    Public Sub New(ByVal in_dbw_j23_code As Integer)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Must follow InitializeComponent so these texts replace the designer's.
        Init2(in_dbw_j23_code)

    End Sub
#End Region

    Private Sub cb_realloc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_realloc.CheckedChanged
        If cb_realloc.Checked = True Then
            bt_realloc.Visible = True
        Else
            bt_realloc.Visible = False
        End If
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        Close()
    End Sub

    Private Sub bt_realloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_realloc.Click
        realloc_flag = True
        Close()
    End Sub
End Class

''' <summary>
''' Form whose cancel button sets the Friend Break flag, readable within the assembly, and swaps the
''' button for a label.
''' </summary>
Public Class Sys700_13_prog

    'プロパティ
    Friend Break As Boolean = False

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub bt_can_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles bt_can.Click

        Me.Break = True

        lb_cancel.Visible = True

        ' Once hidden, the button cannot be clicked again, so Break stays True.
        bt_can.Visible = False


    End Sub

End Class

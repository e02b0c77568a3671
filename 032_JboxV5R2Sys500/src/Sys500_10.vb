''' <summary>
''' Menu 510. MenuTop opens this screen, but nothing in the program tells what it does, so it is
''' the frame its siblings share and no more: the close label and F12.
''' </summary>
Public Class Sys500_10

    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    Private Sub Sys510Menu08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sys510Menu08.Click
        Me.Dispose()
    End Sub

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            Me.Dispose()
            Return True
        Else
            Return False
        End If
    End Function

End Class

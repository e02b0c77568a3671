''' <summary>
''' [407] MenuTop opens this screen, and nothing in the repo says what it does. It is the frame
''' its siblings share (title area and back button) only, so no menu row is shipped for it.
''' </summary>
Public Class Sys400_07

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Sys407Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys407Menu08.Click
        Me.Dispose()
    End Sub

End Class

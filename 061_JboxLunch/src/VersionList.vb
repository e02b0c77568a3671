''' <summary>
''' A form whose VerList shows the version lines from SystemFileVersion, filled once when the form
''' is constructed.
''' </summary>
Public Class VersionList


    Public Sub Init2()
        VerList.Text = SystemFileVersion()
    End Sub

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        Init2()
    End Sub

    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' Windows Forms user control; creating one runs base construction, then InitializeComponent.
''' </summary>
Public Class Sys200_PopupImg
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class

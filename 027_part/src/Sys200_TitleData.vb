' Creating an instance runs InitializeComponent to set up its components before use.
Partial Public Class Sys200_TitleData

    Public Sub New()
        InitializeComponent()
    End Sub

End Class

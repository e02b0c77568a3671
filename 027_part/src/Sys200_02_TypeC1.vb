''' <summary>
''' Each new instance runs the base constructor before calling InitializeComponent.
''' </summary>
Public Class Sys200_02_TypeC1

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

End Class

''' <summary>
''' Construction runs the base constructor first, then InitializeComponent, in that order.
''' </summary>
Public Class Sys200_02_TypeC

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

End Class

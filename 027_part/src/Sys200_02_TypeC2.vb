''' <summary>
''' Creating an instance calls the base constructor, then InitializeComponent, in sequence.
''' </summary>
Public Class Sys200_02_TypeC2

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

End Class

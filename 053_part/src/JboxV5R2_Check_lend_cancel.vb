''' <summary>
''' Constructor runs the base constructor first, then InitializeComponent to build the form's
''' controls.
''' </summary>
Public Class JboxV5R2_Check_lend_cancel

    Public Sub New()
        MyBase.New()

        'フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

End Class

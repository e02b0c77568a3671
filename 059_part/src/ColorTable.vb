''' <summary>
''' User control whose constructor only runs the designer-generated InitializeComponent setup.
''' </summary>
Public Class ColorTable
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub

End Class

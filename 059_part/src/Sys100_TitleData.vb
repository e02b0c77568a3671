Partial Public Class Sys100_TitleData

    ''' <summary>
    ''' InitializeComponent loads both label images from resources found by this class's type name.
    ''' </summary>
    Public Sub New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

End Class

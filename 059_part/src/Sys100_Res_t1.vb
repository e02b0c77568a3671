Partial Public Class Sys100_Res_t1

    ''' <summary>
    ''' Every label is Nothing until InitializeComponent runs; lb_new and j23_code start hidden.
    ''' </summary>
    Public Sub New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

End Class

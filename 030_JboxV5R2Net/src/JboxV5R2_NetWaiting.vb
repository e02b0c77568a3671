Public Class JboxV5R2_NetWaiting

    Public Sub New()
        MyBase.New()

        ' Windows フォーム デザイナでは、この呼び出しが必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

End Class

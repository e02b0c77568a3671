''' <summary>
''' Progress form with a skip button. InitCanSetMessage shows a message and pumps events. Clicking
''' b_Skip hides the button and message, writes "1" to the label passed to the Label constructor,
''' and shows the acknowledgement label.
''' </summary>
Public Class JboxV5R2_InitCan
    Public Sub InitCanSetMessage(ByVal msg As String)
        l_info.Text = msg
        Application.DoEvents()
    End Sub
    Private Wlabf As Label
    Sub New(ByRef wlb As Label)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Wlabf = wlb
    End Sub
    Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles b_Skip.Click
        b_Skip.Enabled = False
        b_Skip.Visible = False
        l_info.Visible = False
        Wlabf.Text = "1"
        l_SkipAck.Visible = True
    End Sub

End Class

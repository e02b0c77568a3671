''' <summary>
''' Shows a Windows Forms window where, after designer setup, MsgBx takes the form's back color, and
''' bt_close closes it.
''' </summary>
Public Class JboxV5R2_Help01

    Private Sub Init2()
        MsgBx.BackColor = Me.BackColor
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加してください。
        Init2()
    End Sub

#Region "クリックイベント処理"
    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Close()
    End Sub
#End Region

End Class

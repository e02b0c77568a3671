Partial Public Class UC_SelectDb
    ''' <summary>
    ''' Shared by every instance: stays 0 until SelOk sets 1 or SelCan sets 2, the last click wins,
    ''' and nothing here resets it.
    ''' </summary>
    Friend Shared SelectFlag As Integer = 0

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub SelOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelOk.Click
        SelectFlag = 1
    End Sub

    Private Sub SelCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelCan.Click
        SelectFlag = 2
    End Sub

End Class

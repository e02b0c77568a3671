''' <summary>
''' Shows a notice naming the version that SetVer passes in, then closes itself after a countdown.
''' Load starts a one-second Windows Forms timer. Each tick lowers tmn from 10 and updates the tm
''' label. At zero, the handler stops and disposes the timer and then the form.
''' </summary>
Public Class JboxV5R2_NeedVerup

    Private tmn As Integer = 10

    Friend Sub SetVer(ByVal VerN As Integer)
        l_VerText.Text = "情報ＢＯＸ V5R2." & VerN.ToString & "以降へのバージョンアップが必要です"
    End Sub

    Private Sub JboxV5R2_NeedVerup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim timer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
        '//ハンドラー追加
        AddHandler timer.Tick, AddressOf MyClock
        '//間隔指定
        timer.Interval = 1000
        '//タイマースタート
        tm.Text = "(" & tmn.ToString & ")"
        Me.Show()
        timer.Start()
    End Sub

    Sub MyClock(ByVal sender As Object, ByVal e As System.EventArgs)
        tmn -= 1
        If tmn <= 0 Then
            DirectCast(sender, System.Windows.Forms.Timer).Stop()
            DirectCast(sender, System.Windows.Forms.Timer).Dispose()
            Me.Dispose()
        Else
            tm.Text = "(" & tmn.ToString & ")"
            Application.DoEvents()
        End If
    End Sub

End Class

''' <summary>
''' Shows a notice naming the required V5R2 level, set through SetVer, and closes itself after a
''' ten-second countdown driven by a one-second Windows Forms timer started on Load.
''' </summary>
Public Class JboxV5R2_NeedVerup
    ''' <summary>
    ''' Seconds left; MyClock lowers it by one on each tick.
    ''' </summary>
    Private tmn As Integer = 10

    Friend Sub SetVer(ByVal VerN As Integer)
        l_VerText.Text = "情報ＢＯＸ V5R2." & VerN.ToString & "以降へのバージョンアップが必要です"
    End Sub

    Private Sub JboxV5R2_NeedVerup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim aTimer As New System.Windows.Forms.Timer
        AddHandler aTimer.Tick, AddressOf Me.MyClock
        aTimer.Interval = 1000

        tm.Text = "(" & tmn.ToString & ")"
        Me.Show()
        aTimer.Start()
    End Sub
    ''' <summary>
    ''' On zero the timer is stopped before Close, so no later tick runs on the closed form.
    ''' </summary>
    Public Sub MyClock(ByVal sender As Object, ByVal e As System.EventArgs)
        tmn -= 1
        If tmn <= 0 Then
            If TypeOf sender Is System.Windows.Forms.Timer Then
                CType(sender, System.Windows.Forms.Timer).Stop()
            End If
            Me.Close()
            Exit Sub
        End If
        tm.Text = "(" & tmn.ToString & ")"

        ' DoEvents lets the updated countdown label repaint before the tick returns.
        Application.DoEvents()
    End Sub

End Class

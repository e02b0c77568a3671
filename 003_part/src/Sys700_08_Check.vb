''' <summary>
''' Confirms a data restore by asking for a random four-digit number, shown in the alert label where
''' "xxxx" stood; only a match sets res to True before closing.
''' </summary>
Public Class Sys700_08_Check

    Dim v_db_overwrite As String

    Private Sub Init2()
        'ランダムな4桁の数値を生成(1000〜9999)
        v_db_overwrite = CInt(Int((9000 * Rnd()) + 1000)).ToString

        'ラベルのデフォルト文字列の置換
        l_alert.Text = Replace(l_alert.Text, "xxxx", v_db_overwrite)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' Must follow InitializeComponent, which fills l_alert.Text before the replace runs.
        Init2()

    End Sub

    ''' <summary>
    ''' Stays False when closed by cancel or the window.
    ''' </summary>
    Friend res As Boolean = False

    Private Sub bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_can.Click
        Me.Close()
    End Sub

    Private Sub bt_exec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_exec.Click
        ' Exact string match, so spaces or full-width digits are rejected.
        If i_CheckNum.Text = v_db_overwrite Then
            res = True
            Me.Close()
        Else
            MsgBox("確認番号が違います。", , "データリストア")
        End If
    End Sub
End Class

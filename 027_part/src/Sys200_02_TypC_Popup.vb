''' <summary>
''' Modal notices of the return panel (Sys200_02 Popup_NotBook / Popup_NotLending /
''' Popup_FounfReserveBook). md True: the standard wording, shown silently in place of the
''' MessageBox where a sound was played; md False: the wording of the Type C (picture) layout.
''' Ok, Enter or Esc closes it.
''' </summary>
Public Class Sys200_02_TypC_Popup
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbMsg1 As System.Windows.Forms.Label
    Friend WithEvents BtOk As System.Windows.Forms.Button

    ''' <summary>
    ''' Lays out the notice in code rather than in a designer file. The message fills a 560 by 120
    ''' label centred in a 594 by 209 client area, and the Ok button sits below it at 248,160.
    ''' </summary>
    Sub New(ByVal msg As String)
        MyBase.New()
        Me.LbMsg1 = New System.Windows.Forms.Label
        Me.BtOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbMsg1.Location = New System.Drawing.Point(16, 24)
        Me.LbMsg1.Size = New System.Drawing.Size(560, 120)
        Me.LbMsg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbMsg1.Text = msg
        Me.BtOk.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtOk.Location = New System.Drawing.Point(248, 160)
        Me.BtOk.Size = New System.Drawing.Size(96, 32)
        Me.BtOk.Text = "Ok"
        ' With DialogResult set, a click ends ShowDialog with OK and closes the form without any
        ' Click handler.
        Me.BtOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.LbMsg1)
        Me.Controls.Add(Me.BtOk)
        Me.AcceptButton = Me.BtOk
        Me.CancelButton = Me.BtOk
        ' There is no control box, so the button and its keys are the only way to dismiss the
        ' notice.
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Text = "返却"
        Me.ClientSize = New System.Drawing.Size(594, 209)
        Me.ResumeLayout(False)
    End Sub

End Class

Public Class Sys200_02_TypC_NotBook
    Inherits Sys200_02_TypC_Popup

    Sub New(ByVal md As Boolean)
        ' The False wording has two lines joined by vbCrLf; the tall centred label keeps both
        ' lines visible.
        MyBase.New(If(md, "この資料コードは利用されていません。", "この本は登録されていません。" & vbCrLf & "係の人に渡してください。"))
    End Sub
End Class

Public Class Sys200_02_TypC_NotLending
    Inherits Sys200_02_TypC_Popup

    Sub New(ByVal md As Boolean)
        MyBase.New(If(md, "この資料は貸出されていません。", "この本は貸出されていません。" & vbCrLf & "係の人に渡してください。"))
    End Sub
End Class

Public Class Sys200_02_TypC_FounfReserveBook
    Inherits Sys200_02_TypC_Popup

    ''' <summary>
    ''' Takes no md, so both layouts show the same single line.
    ''' </summary>
    Sub New()
        MyBase.New("あなたが予約した本を受け取れます。")
    End Sub
End Class

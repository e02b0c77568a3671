Partial Class Sys200_Popup1
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Dim components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents BtOk As System.Windows.Forms.Button
    Friend WithEvents LbMsg1 As System.Windows.Forms.Label
    Friend WithEvents LbMsg2 As System.Windows.Forms.Label
    Friend WithEvents LbMsg3 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'このプロシージャは、Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_Popup1))
        Me.LbMsg1 = New System.Windows.Forms.Label
        Me.LbMsg2 = New System.Windows.Forms.Label
        Me.LbMsg3 = New System.Windows.Forms.Label
        Me.BtOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LbMsg1
        '
        Me.LbMsg1.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg1.Location = New System.Drawing.Point(312, 56)
        Me.LbMsg1.Name = "LbMsg1"
        Me.LbMsg1.Size = New System.Drawing.Size(240, 32)
        Me.LbMsg1.TabIndex = 0
        '
        'LbMsg2
        '
        Me.LbMsg2.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg2.Location = New System.Drawing.Point(312, 96)
        Me.LbMsg2.Name = "LbMsg2"
        Me.LbMsg2.Size = New System.Drawing.Size(240, 32)
        Me.LbMsg2.TabIndex = 1
        '
        'LbMsg3
        '
        Me.LbMsg3.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg3.Location = New System.Drawing.Point(312, 136)
        Me.LbMsg3.Name = "LbMsg3"
        Me.LbMsg3.Size = New System.Drawing.Size(240, 32)
        Me.LbMsg3.TabIndex = 2
        '
        'BtOk
        '
        Me.BtOk.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtOk.Location = New System.Drawing.Point(496, 368)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(96, 32)
        Me.BtOk.TabIndex = 3
        Me.BtOk.Text = "Ok"
        '
        'Sys200_Popup1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.BtOk)
        Me.Controls.Add(Me.LbMsg3)
        Me.Controls.Add(Me.LbMsg2)
        Me.Controls.Add(Me.LbMsg1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys200_Popup1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "貸出表彰"
        Me.ClientSize = New System.Drawing.Size(594, 401)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class ScrnCap
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ErrScrnCap As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_close As System.Windows.Forms.Button
    Friend WithEvents bt_send As System.Windows.Forms.Button
    Friend WithEvents pnl_NotConnectINet As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ScrnCap))
        Me.ErrScrnCap = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_close = New System.Windows.Forms.Button
        Me.bt_send = New System.Windows.Forms.Button
        Me.pnl_NotConnectINet = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnl_NotConnectINet.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrScrnCap
        '
        Me.ErrScrnCap.BackColor = System.Drawing.Color.White
        Me.ErrScrnCap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ErrScrnCap.Location = New System.Drawing.Point(8, 64)
        Me.ErrScrnCap.Name = "ErrScrnCap"
        Me.ErrScrnCap.Size = New System.Drawing.Size(768, 496)
        Me.ErrScrnCap.TabIndex = 1
        Me.ErrScrnCap.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(768, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "エラー報告のために画面のデータを送信します。表示されている個人情報などに注意して下さい。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_close
        '
        Me.bt_close.Location = New System.Drawing.Point(680, 576)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(72, 32)
        Me.bt_close.TabIndex = 3
        Me.bt_close.Text = "閉じる"
        '
        'bt_send
        '
        Me.bt_send.Location = New System.Drawing.Point(592, 576)
        Me.bt_send.Name = "bt_send"
        Me.bt_send.Size = New System.Drawing.Size(72, 32)
        Me.bt_send.TabIndex = 4
        Me.bt_send.Text = "送る"
        '
        'pnl_NotConnectINet
        '
        Me.pnl_NotConnectINet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_NotConnectINet.Controls.Add(Me.Label2)
        Me.pnl_NotConnectINet.Location = New System.Drawing.Point(96, 568)
        Me.pnl_NotConnectINet.Name = "pnl_NotConnectINet"
        Me.pnl_NotConnectINet.Size = New System.Drawing.Size(568, 48)
        Me.pnl_NotConnectINet.TabIndex = 5
        Me.pnl_NotConnectINet.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(72, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(400, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "インターネットに接続できないため画面の送信が出来ません。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(768, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "エラー状況を確認するための機能でお客様のご質問にはお答えしていませんのでご注意ください。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ScrnCap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(784, 631)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.bt_send)
        Me.Controls.Add(Me.pnl_NotConnectINet)
        Me.Controls.Add(Me.bt_close)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ErrScrnCap)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScrnCap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "エラー画面送信"
        Me.TopMost = True
        Me.pnl_NotConnectINet.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

Partial Class JboxV5R2_InitCan
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents b_Skip As System.Windows.Forms.Button
    Friend WithEvents l_SkipAck As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents l_info As System.Windows.Forms.Label
    Friend WithEvents dbg_label As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_InitCan))
        Me.b_Skip = New System.Windows.Forms.Button
        Me.l_SkipAck = New System.Windows.Forms.Label
        Me.l_info = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.dbg_label = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'b_Skip
        '
        Me.b_Skip.Location = New System.Drawing.Point(128, 56)
        Me.b_Skip.Name = "b_Skip"
        Me.b_Skip.Size = New System.Drawing.Size(112, 32)
        Me.b_Skip.TabIndex = 0
        Me.b_Skip.Text = "スキップ"
        '
        'l_SkipAck
        '
        Me.l_SkipAck.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SkipAck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_SkipAck.Location = New System.Drawing.Point(56, 32)
        Me.l_SkipAck.Name = "l_SkipAck"
        Me.l_SkipAck.Size = New System.Drawing.Size(264, 96)
        Me.l_SkipAck.TabIndex = 1
        Me.l_SkipAck.Text = "処理のスキップを受け付けました。スキップ処理を実行中です。　　　　　しばらくお待ち下さい。"
        Me.l_SkipAck.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_SkipAck.Visible = False
        '
        'l_info
        '
        Me.l_info.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_info.Location = New System.Drawing.Point(24, 8)
        Me.l_info.Name = "l_info"
        Me.l_info.Size = New System.Drawing.Size(328, 56)
        Me.l_info.TabIndex = 2
        Me.l_info.Text = "貸出返却のチェックをスキップします。スキップすると貸し出し返却の履歴の件数に不具合が出る場合がありま" & _
            "す。"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.dbg_label)
        Me.Panel1.Controls.Add(Me.b_Skip)
        Me.Panel1.Controls.Add(Me.l_SkipAck)
        Me.Panel1.Controls.Add(Me.l_info)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(376, 152)
        Me.Panel1.TabIndex = 3
        '
        'dbg_label
        '
        Me.dbg_label.Location = New System.Drawing.Point(40, 128)
        Me.dbg_label.Name = "dbg_label"
        Me.dbg_label.Size = New System.Drawing.Size(296, 16)
        Me.dbg_label.TabIndex = 3
        Me.dbg_label.Visible = False
        '
        'JboxV5R2_InitCan
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(380, 156)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5R2_InitCan"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "JboxV5R2_InitCan"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

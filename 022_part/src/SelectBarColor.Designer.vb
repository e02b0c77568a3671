Partial Class SelectBarColor
    Inherits System.Windows.Forms.Form

    'フォームが dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents b_close As System.Windows.Forms.Button
    Friend WithEvents b_update As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GrpBackColor As System.Windows.Forms.GroupBox
    Friend WithEvents l_BackColor As System.Windows.Forms.Label
    Friend WithEvents GrpMojiColor As System.Windows.Forms.GroupBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SelectBarColor))
        Me.b_close = New System.Windows.Forms.Button
        Me.b_update = New System.Windows.Forms.Button
        Me.GrpBackColor = New System.Windows.Forms.GroupBox
        Me.GrpMojiColor = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_BackColor = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'b_close
        '
        Me.b_close.BackColor = System.Drawing.SystemColors.Control
        Me.b_close.Location = New System.Drawing.Point(800, 8)
        Me.b_close.Name = "b_close"
        Me.b_close.Size = New System.Drawing.Size(96, 40)
        Me.b_close.TabIndex = 0
        Me.b_close.Text = "終了"
        '
        'b_update
        '
        Me.b_update.BackColor = System.Drawing.SystemColors.Control
        Me.b_update.Location = New System.Drawing.Point(16, 8)
        Me.b_update.Name = "b_update"
        Me.b_update.Size = New System.Drawing.Size(96, 40)
        Me.b_update.TabIndex = 1
        Me.b_update.Text = "更新"
        '
        'GrpBackColor
        '
        Me.GrpBackColor.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GrpBackColor.Location = New System.Drawing.Point(72, 184)
        Me.GrpBackColor.Name = "GrpBackColor"
        Me.GrpBackColor.Size = New System.Drawing.Size(784, 208)
        Me.GrpBackColor.TabIndex = 2
        Me.GrpBackColor.TabStop = False
        Me.GrpBackColor.Text = "背景色"
        '
        'GrpMojiColor
        '
        Me.GrpMojiColor.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GrpMojiColor.Location = New System.Drawing.Point(72, 400)
        Me.GrpMojiColor.Name = "GrpMojiColor"
        Me.GrpMojiColor.Size = New System.Drawing.Size(784, 208)
        Me.GrpMojiColor.TabIndex = 3
        Me.GrpMojiColor.TabStop = False
        Me.GrpMojiColor.Text = "文字色"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.l_BackColor)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(360, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(344, 104)
        Me.Panel1.TabIndex = 4
        '
        'l_BackColor
        '
        Me.l_BackColor.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_BackColor.Location = New System.Drawing.Point(8, 8)
        Me.l_BackColor.Name = "l_BackColor"
        Me.l_BackColor.Size = New System.Drawing.Size(328, 32)
        Me.l_BackColor.TabIndex = 1
        Me.l_BackColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LightGray
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(312, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "バ　ー　コ　ー　ド"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(272, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 32)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "サンプル"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SelectBarColor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(906, 714)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GrpMojiColor)
        Me.Controls.Add(Me.GrpBackColor)
        Me.Controls.Add(Me.b_update)
        Me.Controls.Add(Me.b_close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SelectBarColor"
        Me.Text = "SelectBarColor"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

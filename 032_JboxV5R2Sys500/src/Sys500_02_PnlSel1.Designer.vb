Partial Class Sys500_02_PnlSel1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents i_m02_name As System.Windows.Forms.TextBox
    Friend WithEvents d_m02_code As System.Windows.Forms.Label
    Friend WithEvents pnl_help As System.Windows.Forms.Panel
    Friend WithEvents l_help1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rb_valid1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_valid0 As System.Windows.Forms.RadioButton
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_02_PnlSel1))
        Me.Button3 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_valid1 = New System.Windows.Forms.RadioButton
        Me.rb_valid0 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m02_name = New System.Windows.Forms.TextBox
        Me.d_m02_code = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnl_help = New System.Windows.Forms.Panel
        Me.l_help1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.pnl_help.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Location = New System.Drawing.Point(392, 136)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 40)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "戻る（中止）"
        Me.Button3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Controls.Add(Me.rb_valid1)
        Me.Panel1.Controls.Add(Me.rb_valid0)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.i_m02_name)
        Me.Panel1.Controls.Add(Me.d_m02_code)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(40, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 74)
        Me.Panel1.TabIndex = 12
        '
        'rb_valid1
        '
        Me.rb_valid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_valid1.Location = New System.Drawing.Point(176, 50)
        Me.rb_valid1.Name = "rb_valid1"
        Me.rb_valid1.Size = New System.Drawing.Size(64, 22)
        Me.rb_valid1.TabIndex = 15
        Me.rb_valid1.Text = "無効"
        '
        'rb_valid0
        '
        Me.rb_valid0.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_valid0.Location = New System.Drawing.Point(104, 50)
        Me.rb_valid0.Name = "rb_valid0"
        Me.rb_valid0.Size = New System.Drawing.Size(64, 22)
        Me.rb_valid0.TabIndex = 14
        Me.rb_valid0.Text = "有効"
        '
        '
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(2, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 22)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "有効区分"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m02_name
        '
        Me.i_m02_name.Location = New System.Drawing.Point(90, 26)
        Me.i_m02_name.Name = "i_m02_name"
        Me.i_m02_name.Size = New System.Drawing.Size(360, 22)
        Me.i_m02_name.TabIndex = 8
        Me.i_m02_name.Text = ""
        '
        'd_m02_code
        '
        Me.d_m02_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.d_m02_code.Location = New System.Drawing.Point(90, 2)
        Me.d_m02_code.Name = "d_m02_code"
        Me.d_m02_code.Size = New System.Drawing.Size(360, 22)
        Me.d_m02_code.TabIndex = 7
        Me.d_m02_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(2, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "クラス名称"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "クラスコード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "クラス名称"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(288, 136)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 40)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "修正"
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(184, 136)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 40)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "削除"
        Me.Button1.Visible = False
        '
        'pnl_help
        '
        Me.pnl_help.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_help.Controls.Add(Me.l_help1)
        Me.pnl_help.Location = New System.Drawing.Point(40, 120)
        Me.pnl_help.Name = "pnl_help"
        Me.pnl_help.Size = New System.Drawing.Size(208, 80)
        Me.pnl_help.TabIndex = 14
        '
        'l_help1
        '
        Me.l_help1.Location = New System.Drawing.Point(16, 8)
        Me.l_help1.Name = "l_help1"
        Me.l_help1.Size = New System.Drawing.Size(176, 64)
        Me.l_help1.TabIndex = 0
        '
        'Sys500_02_PnlSel1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(528, 221)
        Me.Controls.Add(Me.pnl_help)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_02_PnlSel1"
        Me.Text = "クラス名称"
        Me.Panel1.ResumeLayout(False)
        Me.pnl_help.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

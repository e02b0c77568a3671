Partial Class Sys600_08_PnlSel1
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
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents i_m06_name As System.Windows.Forms.TextBox
    Friend WithEvents d_m06_code As System.Windows.Forms.Label
    Friend WithEvents pnl_help As System.Windows.Forms.Panel
    Friend WithEvents l_help1 As System.Windows.Forms.Label
    Friend WithEvents rb_valid1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_valid0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_08_PnlSel1))
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.i_m06_name = New System.Windows.Forms.TextBox()
        Me.d_m06_code = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnl_help = New System.Windows.Forms.Panel()
        Me.l_help1 = New System.Windows.Forms.Label()
        Me.rb_valid1 = New System.Windows.Forms.RadioButton()
        Me.rb_valid0 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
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
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "戻る（中止）"
        Me.Button3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Controls.Add(Me.rb_valid1)
        Me.Panel1.Controls.Add(Me.rb_valid0)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.i_m06_name)
        Me.Panel1.Controls.Add(Me.d_m06_code)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(40, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 74)
        Me.Panel1.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "廃棄事由コード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m06_name
        '
        Me.i_m06_name.Location = New System.Drawing.Point(106, 26)
        Me.i_m06_name.Name = "i_m06_name"
        Me.i_m06_name.Size = New System.Drawing.Size(344, 22)
        Me.i_m06_name.TabIndex = 8
        Me.i_m06_name.Text = ""
        '
        'd_m06_code
        '
        Me.d_m06_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.d_m06_code.Location = New System.Drawing.Point(106, 2)
        Me.d_m06_code.Name = "d_m06_code"
        Me.d_m06_code.Size = New System.Drawing.Size(344, 22)
        Me.d_m06_code.TabIndex = 7
        Me.d_m06_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(2, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "廃棄事由"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "廃棄事由"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(288, 136)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 40)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "修正"
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(184, 136)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 40)
        Me.Button1.TabIndex = 14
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
        Me.pnl_help.TabIndex = 19
        '
        'l_help1
        '
        Me.l_help1.Location = New System.Drawing.Point(16, 8)
        Me.l_help1.Name = "l_help1"
        Me.l_help1.Size = New System.Drawing.Size(176, 64)
        Me.l_help1.TabIndex = 0
        '
        'rb_valid1
        '
        Me.rb_valid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_valid1.Location = New System.Drawing.Point(192, 50)
        Me.rb_valid1.Name = "rb_valid1"
        Me.rb_valid1.Size = New System.Drawing.Size(64, 22)
        Me.rb_valid1.TabIndex = 19
        Me.rb_valid1.Text = "無効"
        '
        'rb_valid0
        '
        Me.rb_valid0.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_valid0.Location = New System.Drawing.Point(120, 50)
        Me.rb_valid0.Name = "rb_valid0"
        Me.rb_valid0.Size = New System.Drawing.Size(64, 22)
        Me.rb_valid0.TabIndex = 18
        Me.rb_valid0.Text = "有効"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(106, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(344, 22)
        Me.Label3.TabIndex = 17
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(2, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 22)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "有効区分"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys600_08_PnlSel1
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
        Me.Name = "Sys600_08_PnlSel1"
        Me.Text = "廃棄事由"
        Me.Panel1.ResumeLayout(False)
        Me.pnl_help.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

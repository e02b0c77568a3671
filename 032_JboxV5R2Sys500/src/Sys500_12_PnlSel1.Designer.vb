<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys500_12_PnlSel1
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

    Friend WithEvents pnl_help As System.Windows.Forms.Panel
    Friend WithEvents l_help1 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents rb_groupflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_groupflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents i_m14_name As System.Windows.Forms.TextBox
    Friend WithEvents d_m14_code As System.Windows.Forms.Label
    Friend WithEvents rb_sumflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_sumflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rb_updflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_updflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rb_m19_0 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m19_1 As System.Windows.Forms.RadioButton

    'メモ : 以下のプロシージャは、Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_12_PnlSel1))
        Me.pnl_help = New System.Windows.Forms.Panel
        Me.l_help1 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.rb_m19_0 = New System.Windows.Forms.RadioButton
        Me.rb_m19_1 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rb_updflg0 = New System.Windows.Forms.RadioButton
        Me.rb_updflg1 = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rb_groupflg0 = New System.Windows.Forms.RadioButton
        Me.rb_groupflg1 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m14_name = New System.Windows.Forms.TextBox
        Me.d_m14_code = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_sumflg0 = New System.Windows.Forms.RadioButton
        Me.rb_sumflg1 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnl_help.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_help
        '
        Me.pnl_help.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.pnl_help.Controls.Add(Me.l_help1)
        Me.pnl_help.Location = New System.Drawing.Point(40, 208)
        Me.pnl_help.Name = "pnl_help"
        Me.pnl_help.Size = New System.Drawing.Size(208, 80)
        Me.pnl_help.TabIndex = 30
        '
        'l_help1
        '
        Me.l_help1.Location = New System.Drawing.Point(16, 8)
        Me.l_help1.Name = "l_help1"
        Me.l_help1.Size = New System.Drawing.Size(176, 64)
        Me.l_help1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Location = New System.Drawing.Point(392, 224)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 40)
        Me.Button3.TabIndex = 29
        Me.Button3.Text = "戻る（中止）"
        Me.Button3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.i_m14_name)
        Me.Panel1.Controls.Add(Me.d_m14_code)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Location = New System.Drawing.Point(40, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 146)
        Me.Panel1.TabIndex = 28
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label6.Location = New System.Drawing.Point(2, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 22)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "表彰ポップアップ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Panel5.Controls.Add(Me.rb_m19_0)
        Me.Panel5.Controls.Add(Me.rb_m19_1)
        Me.Panel5.Location = New System.Drawing.Point(106, 122)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(344, 22)
        Me.Panel5.TabIndex = 29
        '
        'rb_m19_0
        '
        Me.rb_m19_0.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_m19_0.Location = New System.Drawing.Point(16, 0)
        Me.rb_m19_0.Name = "rb_m19_0"
        Me.rb_m19_0.Size = New System.Drawing.Size(96, 22)
        Me.rb_m19_0.TabIndex = 22
        Me.rb_m19_0.Text = "表示する"
        '
        'rb_m19_1
        '
        Me.rb_m19_1.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_m19_1.Location = New System.Drawing.Point(120, 0)
        Me.rb_m19_1.Name = "rb_m19_1"
        Me.rb_m19_1.Size = New System.Drawing.Size(96, 22)
        Me.rb_m19_1.TabIndex = 23
        Me.rb_m19_1.Text = "表示しない"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label3.Location = New System.Drawing.Point(2, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 22)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "進級処理"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Panel4.Controls.Add(Me.rb_updflg0)
        Me.Panel4.Controls.Add(Me.rb_updflg1)
        Me.Panel4.Location = New System.Drawing.Point(106, 98)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(344, 22)
        Me.Panel4.TabIndex = 27
        '
        'rb_updflg0
        '
        Me.rb_updflg0.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_updflg0.Location = New System.Drawing.Point(16, 0)
        Me.rb_updflg0.Name = "rb_updflg0"
        Me.rb_updflg0.Size = New System.Drawing.Size(96, 22)
        Me.rb_updflg0.TabIndex = 22
        Me.rb_updflg0.Text = "必要"
        '
        'rb_updflg1
        '
        Me.rb_updflg1.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_updflg1.Location = New System.Drawing.Point(120, 0)
        Me.rb_updflg1.Name = "rb_updflg1"
        Me.rb_updflg1.Size = New System.Drawing.Size(96, 22)
        Me.rb_updflg1.TabIndex = 23
        Me.rb_updflg1.Text = "不要"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Panel2.Controls.Add(Me.rb_groupflg0)
        Me.Panel2.Controls.Add(Me.rb_groupflg1)
        Me.Panel2.Location = New System.Drawing.Point(106, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(344, 22)
        Me.Panel2.TabIndex = 24
        '
        'rb_groupflg0
        '
        Me.rb_groupflg0.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_groupflg0.Location = New System.Drawing.Point(16, 0)
        Me.rb_groupflg0.Name = "rb_groupflg0"
        Me.rb_groupflg0.Size = New System.Drawing.Size(96, 22)
        Me.rb_groupflg0.TabIndex = 18
        Me.rb_groupflg0.Text = "個人"
        '
        'rb_groupflg1
        '
        Me.rb_groupflg1.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_groupflg1.Location = New System.Drawing.Point(120, 0)
        Me.rb_groupflg1.Name = "rb_groupflg1"
        Me.rb_groupflg1.Size = New System.Drawing.Size(96, 22)
        Me.rb_groupflg1.TabIndex = 19
        Me.rb_groupflg1.Text = "団体"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label7.Location = New System.Drawing.Point(2, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 22)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "貸出集計区分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label5.Location = New System.Drawing.Point(2, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 22)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "団体区分"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m14_name
        '
        Me.i_m14_name.Location = New System.Drawing.Point(106, 26)
        Me.i_m14_name.Name = "i_m14_name"
        Me.i_m14_name.Size = New System.Drawing.Size(344, 22)
        Me.i_m14_name.TabIndex = 8
        Me.i_m14_name.Text = ""
        '
        'd_m14_code
        '
        Me.d_m14_code.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.d_m14_code.Location = New System.Drawing.Point(106, 2)
        Me.d_m14_code.Name = "d_m14_code"
        Me.d_m14_code.Size = New System.Drawing.Size(344, 22)
        Me.d_m14_code.TabIndex = 7
        Me.d_m14_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label4.Location = New System.Drawing.Point(2, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "グループ名称"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "グループコード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Panel3.Controls.Add(Me.rb_sumflg0)
        Me.Panel3.Controls.Add(Me.rb_sumflg1)
        Me.Panel3.Location = New System.Drawing.Point(106, 74)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(344, 22)
        Me.Panel3.TabIndex = 25
        '
        'rb_sumflg0
        '
        Me.rb_sumflg0.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_sumflg0.Location = New System.Drawing.Point(16, 0)
        Me.rb_sumflg0.Name = "rb_sumflg0"
        Me.rb_sumflg0.Size = New System.Drawing.Size(96, 22)
        Me.rb_sumflg0.TabIndex = 22
        Me.rb_sumflg0.Text = "集計する"
        '
        'rb_sumflg1
        '
        Me.rb_sumflg1.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.rb_sumflg1.Location = New System.Drawing.Point(120, 0)
        Me.rb_sumflg1.Name = "rb_sumflg1"
        Me.rb_sumflg1.Size = New System.Drawing.Size(96, 22)
        Me.rb_sumflg1.TabIndex = 23
        Me.rb_sumflg1.Text = "集計しない"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "グループ名称"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(288, 224)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 40)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "修正"
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(184, 224)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 40)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "削除"
        Me.Button1.Visible = False
        '
        'Sys500_12_PnlSel1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.ClientSize = New System.Drawing.Size(528, 317)
        Me.Controls.Add(Me.pnl_help)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_12_PnlSel1"
        Me.Text = "グループ名称"
        Me.pnl_help.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

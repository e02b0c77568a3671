Partial Class Sys500_03_User
	Inherits System.Windows.Forms.UserControl

	'UserControl はコンポーネント一覧をクリーンアップするために dispose をオ－バ－ライドします。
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

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents c_m14_sumflg1 As System.Windows.Forms.RadioButton
	Friend WithEvents c_m14_sumflg0 As System.Windows.Forms.RadioButton
	Friend WithEvents d_m14_code As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents c_m14_groupflg0 As System.Windows.Forms.RadioButton
	Friend WithEvents c_m14_groupflg1 As System.Windows.Forms.RadioButton
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TbCtrl_Lend As System.Windows.Forms.TabControl
	Friend WithEvents lbres1 As System.Windows.Forms.Label
	Friend WithEvents lbNormal As System.Windows.Forms.Label
	Friend WithEvents lbTemp As System.Windows.Forms.Label
	Friend WithEvents lbDay1 As System.Windows.Forms.Label
	Friend WithEvents lbNewer As System.Windows.Forms.Label
	Friend WithEvents LbNmTitle As System.Windows.Forms.Label
	Friend WithEvents ScrBr As System.Windows.Forms.VScrollBar
	Friend WithEvents lbBk1 As System.Windows.Forms.Label
	Friend WithEvents lbBk0 As System.Windows.Forms.Label
	Friend WithEvents LbNmTitleSum As System.Windows.Forms.Label
	Friend WithEvents d_m14_name As System.Windows.Forms.Label
	Friend WithEvents Bt_Mod As System.Windows.Forms.Button
	Friend WithEvents LbCountModSum As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Bt_Mod = New System.Windows.Forms.Button
		Me.c_m14_sumflg1 = New System.Windows.Forms.RadioButton
		Me.c_m14_sumflg0 = New System.Windows.Forms.RadioButton
		Me.d_m14_code = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.d_m14_name = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.c_m14_groupflg1 = New System.Windows.Forms.RadioButton
		Me.c_m14_groupflg0 = New System.Windows.Forms.RadioButton
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.TbCtrl_Lend = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.LbCountModSum = New System.Windows.Forms.Label
		Me.ScrBr = New System.Windows.Forms.VScrollBar
		Me.lbres1 = New System.Windows.Forms.Label
		Me.lbNormal = New System.Windows.Forms.Label
		Me.lbBk1 = New System.Windows.Forms.Label
		Me.lbTemp = New System.Windows.Forms.Label
		Me.lbDay1 = New System.Windows.Forms.Label
		Me.lbNewer = New System.Windows.Forms.Label
		Me.lbBk0 = New System.Windows.Forms.Label
		Me.LbNmTitle = New System.Windows.Forms.Label
		Me.LbNmTitleSum = New System.Windows.Forms.Label
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.TbCtrl_Lend.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Bt_Mod
		'
		Me.Bt_Mod.BackColor = System.Drawing.SystemColors.Control
		Me.Bt_Mod.Enabled = False
		Me.Bt_Mod.Location = New System.Drawing.Point(672, 16)
		Me.Bt_Mod.Name = "Bt_Mod"
		Me.Bt_Mod.Size = New System.Drawing.Size(88, 24)
		Me.Bt_Mod.TabIndex = 22
		Me.Bt_Mod.Text = "修正"
		'
		'c_m14_sumflg1
		'
		Me.c_m14_sumflg1.Location = New System.Drawing.Point(112, 0)
		Me.c_m14_sumflg1.Name = "c_m14_sumflg1"
		Me.c_m14_sumflg1.Size = New System.Drawing.Size(96, 22)
		Me.c_m14_sumflg1.TabIndex = 20
		Me.c_m14_sumflg1.Text = "集計しない"
		'
		'c_m14_sumflg0
		'
		Me.c_m14_sumflg0.Location = New System.Drawing.Point(16, 0)
		Me.c_m14_sumflg0.Name = "c_m14_sumflg0"
		Me.c_m14_sumflg0.Size = New System.Drawing.Size(96, 22)
		Me.c_m14_sumflg0.TabIndex = 19
		Me.c_m14_sumflg0.Text = "集計する"
		'
		'd_m14_code
		'
		Me.d_m14_code.Location = New System.Drawing.Point(144, 0)
		Me.d_m14_code.Name = "d_m14_code"
		Me.d_m14_code.Size = New System.Drawing.Size(136, 22)
		Me.d_m14_code.TabIndex = 18
		Me.d_m14_code.Text = "利用者コード"
		Me.d_m14_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(320, 24)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(104, 22)
		Me.Label6.TabIndex = 17
		Me.Label6.Text = "貸出集計区分"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(0, 24)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(136, 22)
		Me.Label2.TabIndex = 16
		Me.Label2.Text = "利用者グループ名称"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(136, 22)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "利用者グループコード"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.d_m14_name)
		Me.Panel1.Controls.Add(Me.Label3)
		Me.Panel1.Controls.Add(Me.Bt_Mod)
		Me.Panel1.Controls.Add(Me.d_m14_code)
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Controls.Add(Me.Panel2)
		Me.Panel1.Controls.Add(Me.Panel3)
		Me.Panel1.Location = New System.Drawing.Point(16, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(784, 56)
		Me.Panel1.TabIndex = 24
		'
		'd_m14_name
		'
		Me.d_m14_name.Location = New System.Drawing.Point(144, 24)
		Me.d_m14_name.Name = "d_m14_name"
		Me.d_m14_name.Size = New System.Drawing.Size(136, 22)
		Me.d_m14_name.TabIndex = 29
		Me.d_m14_name.Text = "利用者コード"
		Me.d_m14_name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(320, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(104, 22)
		Me.Label3.TabIndex = 24
		Me.Label3.Text = "団体区分"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.c_m14_groupflg1)
		Me.Panel2.Controls.Add(Me.c_m14_groupflg0)
		Me.Panel2.Location = New System.Drawing.Point(432, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(208, 24)
		Me.Panel2.TabIndex = 27
		'
		'c_m14_groupflg1
		'
		Me.c_m14_groupflg1.Location = New System.Drawing.Point(16, 0)
		Me.c_m14_groupflg1.Name = "c_m14_groupflg1"
		Me.c_m14_groupflg1.Size = New System.Drawing.Size(96, 22)
		Me.c_m14_groupflg1.TabIndex = 25
		Me.c_m14_groupflg1.Text = "団体"
		'
		'c_m14_groupflg0
		'
		Me.c_m14_groupflg0.Location = New System.Drawing.Point(112, 0)
		Me.c_m14_groupflg0.Name = "c_m14_groupflg0"
		Me.c_m14_groupflg0.Size = New System.Drawing.Size(96, 22)
		Me.c_m14_groupflg0.TabIndex = 26
		Me.c_m14_groupflg0.Text = "団体でない"
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.c_m14_sumflg1)
		Me.Panel3.Controls.Add(Me.c_m14_sumflg0)
		Me.Panel3.Location = New System.Drawing.Point(432, 32)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(208, 24)
		Me.Panel3.TabIndex = 28
		'
		'TbCtrl_Lend
		'
		Me.TbCtrl_Lend.Controls.Add(Me.TabPage1)
		Me.TbCtrl_Lend.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.TbCtrl_Lend.Location = New System.Drawing.Point(16, 56)
		Me.TbCtrl_Lend.Name = "TbCtrl_Lend"
		Me.TbCtrl_Lend.SelectedIndex = 0
		Me.TbCtrl_Lend.Size = New System.Drawing.Size(936, 336)
		Me.TbCtrl_Lend.TabIndex = 25
		'
		'TabPage1
		'
		Me.TabPage1.AutoScroll = True
		Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.TabPage1.Controls.Add(Me.LbCountModSum)
		Me.TabPage1.Controls.Add(Me.ScrBr)
		Me.TabPage1.Controls.Add(Me.lbres1)
		Me.TabPage1.Controls.Add(Me.lbNormal)
		Me.TabPage1.Controls.Add(Me.lbBk1)
		Me.TabPage1.Controls.Add(Me.lbTemp)
		Me.TabPage1.Controls.Add(Me.lbDay1)
		Me.TabPage1.Controls.Add(Me.lbNewer)
		Me.TabPage1.Controls.Add(Me.lbBk0)
		Me.TabPage1.Controls.Add(Me.LbNmTitle)
		Me.TabPage1.Controls.Add(Me.LbNmTitleSum)
		Me.TabPage1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(928, 310)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "通常期間"
		'
		'LbCountModSum
		'
		Me.LbCountModSum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LbCountModSum.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.LbCountModSum.Location = New System.Drawing.Point(32, 128)
		Me.LbCountModSum.Name = "LbCountModSum"
		Me.LbCountModSum.Size = New System.Drawing.Size(58, 20)
		Me.LbCountModSum.TabIndex = 56
		Me.LbCountModSum.Text = "貸出日数"
		Me.LbCountModSum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LbCountModSum.Visible = False
		'
		'ScrBr
		'
		Me.ScrBr.Enabled = False
		Me.ScrBr.Location = New System.Drawing.Point(808, 40)
		Me.ScrBr.Name = "ScrBr"
		Me.ScrBr.Size = New System.Drawing.Size(16, 264)
		Me.ScrBr.TabIndex = 55
		Me.ScrBr.Visible = False
		'
		'lbres1
		'
		Me.lbres1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbres1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbres1.Location = New System.Drawing.Point(288, 48)
		Me.lbres1.Name = "lbres1"
		Me.lbres1.Size = New System.Drawing.Size(64, 20)
		Me.lbres1.TabIndex = 54
		Me.lbres1.Text = "予約点数"
		Me.lbres1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbres1.Visible = False
		'
		'lbNormal
		'
		Me.lbNormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbNormal.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbNormal.Location = New System.Drawing.Point(96, 16)
		Me.lbNormal.Name = "lbNormal"
		Me.lbNormal.Size = New System.Drawing.Size(256, 20)
		Me.lbNormal.TabIndex = 47
		Me.lbNormal.Text = "通常"
		Me.lbNormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbNormal.Visible = False
		'
		'lbBk1
		'
		Me.lbBk1.BackColor = System.Drawing.Color.Silver
		Me.lbBk1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbBk1.Location = New System.Drawing.Point(216, 56)
		Me.lbBk1.Name = "lbBk1"
		Me.lbBk1.Size = New System.Drawing.Size(64, 20)
		Me.lbBk1.TabIndex = 45
		Me.lbBk1.Text = "延長回数"
		Me.lbBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbBk1.Visible = False
		'
		'lbTemp
		'
		Me.lbTemp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbTemp.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbTemp.Location = New System.Drawing.Point(608, 16)
		Me.lbTemp.Name = "lbTemp"
		Me.lbTemp.Size = New System.Drawing.Size(256, 20)
		Me.lbTemp.TabIndex = 44
		Me.lbTemp.Text = "一時（禁帯）"
		Me.lbTemp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbTemp.Visible = False
		'
		'lbDay1
		'
		Me.lbDay1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbDay1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbDay1.Location = New System.Drawing.Point(96, 40)
		Me.lbDay1.Name = "lbDay1"
		Me.lbDay1.Size = New System.Drawing.Size(58, 20)
		Me.lbDay1.TabIndex = 42
		Me.lbDay1.Text = "貸出日数"
		Me.lbDay1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbDay1.Visible = False
		'
		'lbNewer
		'
		Me.lbNewer.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbNewer.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbNewer.Location = New System.Drawing.Point(360, 16)
		Me.lbNewer.Name = "lbNewer"
		Me.lbNewer.Size = New System.Drawing.Size(240, 20)
		Me.lbNewer.TabIndex = 41
		Me.lbNewer.Text = "新着"
		Me.lbNewer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbNewer.Visible = False
		'
		'lbBk0
		'
		Me.lbBk0.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.lbBk0.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lbBk0.Location = New System.Drawing.Point(144, 56)
		Me.lbBk0.Name = "lbBk0"
		Me.lbBk0.Size = New System.Drawing.Size(64, 20)
		Me.lbBk0.TabIndex = 40
		Me.lbBk0.Text = "貸出点数"
		Me.lbBk0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lbBk0.Visible = False
		'
		'LbNmTitle
		'
		Me.LbNmTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.LbNmTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.LbNmTitle.Location = New System.Drawing.Point(8, 16)
		Me.LbNmTitle.Name = "LbNmTitle"
		Me.LbNmTitle.Size = New System.Drawing.Size(80, 40)
		Me.LbNmTitle.TabIndex = 39
		Me.LbNmTitle.Text = "メディア"
		Me.LbNmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.LbNmTitle.Visible = False
		'
		'LbNmTitleSum
		'
		Me.LbNmTitleSum.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.LbNmTitleSum.Location = New System.Drawing.Point(32, 96)
		Me.LbNmTitleSum.Name = "LbNmTitleSum"
		Me.LbNmTitleSum.Size = New System.Drawing.Size(72, 20)
		Me.LbNmTitleSum.TabIndex = 0
		Me.LbNmTitleSum.Text = "総点数"
		Me.LbNmTitleSum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.LbNmTitleSum.Visible = False
		'
		'Sys500_03_User
		'
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Controls.Add(Me.TbCtrl_Lend)
		Me.Controls.Add(Me.Panel1)
		Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Name = "Sys500_03_User"
		Me.Size = New System.Drawing.Size(960, 407)
		Me.Panel1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.TbCtrl_Lend.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class

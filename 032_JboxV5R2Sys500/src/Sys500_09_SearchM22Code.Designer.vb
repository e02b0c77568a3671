Option Strict Off
Option Explicit On
Partial Class Sys500_09_SearchM22Code
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで必要です。"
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

	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents bt_SrchStr As System.Windows.Forms.Button
	Friend WithEvents i_SrchStr As System.Windows.Forms.TextBox
	Friend WithEvents bt_can As System.Windows.Forms.Button
	Friend WithEvents t_m22_code As System.Windows.Forms.Label
	Friend WithEvents t_m22_name As System.Windows.Forms.Label
	Friend WithEvents t_m22_namey As System.Windows.Forms.Label
	Friend WithEvents t_m01_name As System.Windows.Forms.Label
	Friend WithEvents t_m02_name As System.Windows.Forms.Label
	Friend WithEvents t_m22_number As System.Windows.Forms.Label
	Friend WithEvents t_m22_sex As System.Windows.Forms.Label
	Friend WithEvents t_m22_update As System.Windows.Forms.Label
	Friend WithEvents t_m14_name As System.Windows.Forms.Label
	Friend WithEvents Pnl_UserListArea As System.Windows.Forms.Panel
	Friend WithEvents VScrl As System.Windows.Forms.VScrollBar
	Friend WithEvents lb_back As System.Windows.Forms.Label
	Friend WithEvents l_top As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents lb_back_Ydef As System.Windows.Forms.Label

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_09_SearchM22Code))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_SrchStr = New System.Windows.Forms.Button
        Me.i_SrchStr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.l_top = New System.Windows.Forms.Label
        Me.bt_can = New System.Windows.Forms.Button
        Me.Pnl_UserListArea = New System.Windows.Forms.Panel
        Me.lb_back = New System.Windows.Forms.Label
        Me.t_m14_name = New System.Windows.Forms.Label
        Me.t_m22_update = New System.Windows.Forms.Label
        Me.t_m22_sex = New System.Windows.Forms.Label
        Me.t_m22_number = New System.Windows.Forms.Label
        Me.t_m02_name = New System.Windows.Forms.Label
        Me.t_m01_name = New System.Windows.Forms.Label
        Me.t_m22_namey = New System.Windows.Forms.Label
        Me.t_m22_name = New System.Windows.Forms.Label
        Me.t_m22_code = New System.Windows.Forms.Label
        Me.VScrl = New System.Windows.Forms.VScrollBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lb_back_Ydef = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Pnl_UserListArea.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_SrchStr)
        Me.Panel1.Controls.Add(Me.i_SrchStr)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(16, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 24)
        Me.Panel1.TabIndex = 0
        '
        'bt_SrchStr
        '
        Me.bt_SrchStr.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SrchStr.Location = New System.Drawing.Point(224, 0)
        Me.bt_SrchStr.Name = "bt_SrchStr"
        Me.bt_SrchStr.Size = New System.Drawing.Size(56, 24)
        Me.bt_SrchStr.TabIndex = 2
        Me.bt_SrchStr.Text = "検索"
        '
        'i_SrchStr
        '
        Me.i_SrchStr.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_SrchStr.Location = New System.Drawing.Point(80, 0)
        Me.i_SrchStr.Name = "i_SrchStr"
        Me.i_SrchStr.Size = New System.Drawing.Size(136, 22)
        Me.i_SrchStr.TabIndex = 1
        Me.i_SrchStr.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索文字"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_top
        '
        Me.l_top.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.l_top.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_top.Location = New System.Drawing.Point(16, 8)
        Me.l_top.Name = "l_top"
        Me.l_top.Size = New System.Drawing.Size(656, 16)
        Me.l_top.TabIndex = 1
        Me.l_top.Text = "利用者番号を検索します。「利用者番号」「利用者名」「利用者名ヨミ」の一部を入力し検索して下さい。"
        '
        'bt_can
        '
        Me.bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_can.Location = New System.Drawing.Point(664, 312)
        Me.bt_can.Name = "bt_can"
        Me.bt_can.Size = New System.Drawing.Size(56, 24)
        Me.bt_can.TabIndex = 3
        Me.bt_can.Text = "戻る"
        '
        'Pnl_UserListArea
        '
        Me.Pnl_UserListArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_UserListArea.Controls.Add(Me.lb_back)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m14_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_update)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_sex)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_number)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m02_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m01_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_namey)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_code)
        Me.Pnl_UserListArea.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserListArea.Location = New System.Drawing.Point(16, 64)
        Me.Pnl_UserListArea.Name = "Pnl_UserListArea"
        Me.Pnl_UserListArea.Size = New System.Drawing.Size(720, 248)
        Me.Pnl_UserListArea.TabIndex = 4
        '
        'lb_back
        '
        Me.lb_back.BackColor = System.Drawing.Color.White
        Me.lb_back.Location = New System.Drawing.Point(24, 120)
        Me.lb_back.Name = "lb_back"
        Me.lb_back.Size = New System.Drawing.Size(56, 24)
        Me.lb_back.TabIndex = 16
        Me.lb_back.Text = "背景色"
        Me.lb_back.Visible = False
        '
        't_m14_name
        '
        Me.t_m14_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m14_name.Location = New System.Drawing.Point(352, 72)
        Me.t_m14_name.Name = "t_m14_name"
        Me.t_m14_name.Size = New System.Drawing.Size(88, 21)
        Me.t_m14_name.TabIndex = 15
        Me.t_m14_name.Text = "利用者区分"
        Me.t_m14_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_update
        '
        Me.t_m22_update.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_update.Location = New System.Drawing.Point(320, 48)
        Me.t_m22_update.Name = "t_m22_update"
        Me.t_m22_update.Size = New System.Drawing.Size(64, 21)
        Me.t_m22_update.TabIndex = 14
        Me.t_m22_update.Text = "有効年度"
        Me.t_m22_update.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_sex
        '
        Me.t_m22_sex.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_sex.Location = New System.Drawing.Point(296, 24)
        Me.t_m22_sex.Name = "t_m22_sex"
        Me.t_m22_sex.Size = New System.Drawing.Size(32, 21)
        Me.t_m22_sex.TabIndex = 13
        Me.t_m22_sex.Text = "性別"
        Me.t_m22_sex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_number
        '
        Me.t_m22_number.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_number.Location = New System.Drawing.Point(272, 0)
        Me.t_m22_number.Name = "t_m22_number"
        Me.t_m22_number.Size = New System.Drawing.Size(32, 21)
        Me.t_m22_number.TabIndex = 12
        Me.t_m22_number.Text = "番号"
        Me.t_m22_number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m02_name
        '
        Me.t_m02_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m02_name.Location = New System.Drawing.Point(240, 96)
        Me.t_m02_name.Name = "t_m02_name"
        Me.t_m02_name.Size = New System.Drawing.Size(56, 21)
        Me.t_m02_name.TabIndex = 11
        Me.t_m02_name.Text = "組"
        Me.t_m02_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m01_name
        '
        Me.t_m01_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m01_name.Location = New System.Drawing.Point(192, 72)
        Me.t_m01_name.Name = "t_m01_name"
        Me.t_m01_name.Size = New System.Drawing.Size(64, 21)
        Me.t_m01_name.TabIndex = 10
        Me.t_m01_name.Text = "学年"
        Me.t_m01_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_namey
        '
        Me.t_m22_namey.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_namey.Location = New System.Drawing.Point(112, 48)
        Me.t_m22_namey.Name = "t_m22_namey"
        Me.t_m22_namey.Size = New System.Drawing.Size(128, 21)
        Me.t_m22_namey.TabIndex = 9
        Me.t_m22_namey.Text = "利用者ヨミ"
        Me.t_m22_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_name
        '
        Me.t_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_name.Location = New System.Drawing.Point(32, 24)
        Me.t_m22_name.Name = "t_m22_name"
        Me.t_m22_name.Size = New System.Drawing.Size(128, 21)
        Me.t_m22_name.TabIndex = 8
        Me.t_m22_name.Text = "利用者名"
        Me.t_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_code
        '
        Me.t_m22_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_code.Location = New System.Drawing.Point(1, 1)
        Me.t_m22_code.Name = "t_m22_code"
        Me.t_m22_code.Size = New System.Drawing.Size(128, 21)
        Me.t_m22_code.TabIndex = 7
        Me.t_m22_code.Text = "利用者番号"
        Me.t_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrl
        '
        Me.VScrl.Location = New System.Drawing.Point(744, 64)
        Me.VScrl.Name = "VScrl"
        Me.VScrl.Size = New System.Drawing.Size(16, 256)
        Me.VScrl.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "背景が"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lb_back_Ydef)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(360, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(392, 24)
        Me.Panel2.TabIndex = 7
        '
        'lb_back_Ydef
        '
        Me.lb_back_Ydef.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_back_Ydef.Location = New System.Drawing.Point(56, 2)
        Me.lb_back_Ydef.Name = "lb_back_Ydef"
        Me.lb_back_Ydef.Size = New System.Drawing.Size(32, 20)
        Me.lb_back_Ydef.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(88, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(296, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "は登録年度が進級対象の年度ではありません。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys500_09_SearchM22Code
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(778, 367)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VScrl)
        Me.Controls.Add(Me.Pnl_UserListArea)
        Me.Controls.Add(Me.bt_can)
        Me.Controls.Add(Me.l_top)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys500_09_SearchM22Code"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者番号検索"
        Me.Panel1.ResumeLayout(False)
        Me.Pnl_UserListArea.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

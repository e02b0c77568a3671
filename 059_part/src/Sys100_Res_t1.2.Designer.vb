<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys100_Res_t1
	Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

	'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lb_kb = New System.Windows.Forms.Label
		Me.lb_yy = New System.Windows.Forms.Label
		Me.lb_pu = New System.Windows.Forms.Label
		Me.lb_b2 = New System.Windows.Forms.Label
		Me.lb_wr = New System.Windows.Forms.Label
		Me.lb_b1 = New System.Windows.Forms.Label
		Me.j23_code = New System.Windows.Forms.Label
		Me.lb_cd = New System.Windows.Forms.Label
		Me.lb_new = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'lb_kb
		'
		Me.lb_kb.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_kb.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_kb.Location = New System.Drawing.Point(865, 22)
		Me.lb_kb.Name = "lb_kb"
		Me.lb_kb.Size = New System.Drawing.Size(102, 20)
		Me.lb_kb.TabIndex = 23
		Me.lb_kb.Text = "メディア"
		Me.lb_kb.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_yy
		'
		Me.lb_yy.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_yy.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_yy.Location = New System.Drawing.Point(865, 1)
		Me.lb_yy.Name = "lb_yy"
		Me.lb_yy.Size = New System.Drawing.Size(102, 20)
		Me.lb_yy.TabIndex = 22
		Me.lb_yy.Text = "出版年"
		Me.lb_yy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_pu
		'
		Me.lb_pu.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_pu.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_pu.Location = New System.Drawing.Point(649, 1)
		Me.lb_pu.Name = "lb_pu"
		Me.lb_pu.Size = New System.Drawing.Size(215, 20)
		Me.lb_pu.TabIndex = 21
		Me.lb_pu.Text = "出版社"
		Me.lb_pu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_b2
		'
		Me.lb_b2.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_b2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_b2.Location = New System.Drawing.Point(61, 22)
		Me.lb_b2.Name = "lb_b2"
		Me.lb_b2.Size = New System.Drawing.Size(587, 20)
		Me.lb_b2.TabIndex = 20
		Me.lb_b2.Text = "副書名等"
		Me.lb_b2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_wr
		'
		Me.lb_wr.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_wr.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_wr.Location = New System.Drawing.Point(649, 22)
		Me.lb_wr.Name = "lb_wr"
		Me.lb_wr.Size = New System.Drawing.Size(215, 20)
		Me.lb_wr.TabIndex = 19
		Me.lb_wr.Text = "著者"
		Me.lb_wr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_b1
		'
		Me.lb_b1.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_b1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_b1.Location = New System.Drawing.Point(61, 1)
		Me.lb_b1.Name = "lb_b1"
		Me.lb_b1.Size = New System.Drawing.Size(587, 20)
		Me.lb_b1.TabIndex = 18
		Me.lb_b1.Text = "書名"
		Me.lb_b1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'j23_code
		'
		Me.j23_code.Location = New System.Drawing.Point(89, 17)
		Me.j23_code.Name = "j23_code"
		Me.j23_code.Size = New System.Drawing.Size(32, 16)
		Me.j23_code.TabIndex = 24
		Me.j23_code.Visible = False
		'
		'lb_cd
		'
		Me.lb_cd.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lb_cd.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lb_cd.Location = New System.Drawing.Point(1, 1)
		Me.lb_cd.Name = "lb_cd"
		Me.lb_cd.Size = New System.Drawing.Size(59, 41)
		Me.lb_cd.TabIndex = 17
		Me.lb_cd.Text = "詳細表示"
		Me.lb_cd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lb_new
		'
		Me.lb_new.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lb_new.Location = New System.Drawing.Point(0, 0)
		Me.lb_new.Name = "lb_new"
		Me.lb_new.Size = New System.Drawing.Size(20, 18)
		Me.lb_new.TabIndex = 25
		Me.lb_new.Text = "新"
		Me.lb_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.lb_new.Visible = False
		'
		'Sys100_Res_t1
		'
		Me.BackColor = System.Drawing.Color.Gainsboro
		Me.Controls.Add(Me.lb_new)
		Me.Controls.Add(Me.lb_kb)
		Me.Controls.Add(Me.lb_yy)
		Me.Controls.Add(Me.lb_pu)
		Me.Controls.Add(Me.lb_b2)
		Me.Controls.Add(Me.lb_wr)
		Me.Controls.Add(Me.lb_b1)
		Me.Controls.Add(Me.j23_code)
		Me.Controls.Add(Me.lb_cd)
		Me.Name = "Sys100_Res_t1"
		Me.Size = New System.Drawing.Size(968, 42)
		Me.ResumeLayout(False)

	End Sub
End Class

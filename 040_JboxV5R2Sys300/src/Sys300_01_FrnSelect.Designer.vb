Partial Class Sys300_01_FrnSelect
	Inherits System.Windows.Forms.UserControl

#Region "Windows フォーム デザイナで生成されたコード "

	'UserControl は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents l_LocS As System.Windows.Forms.Label
	Friend WithEvents l_Loc As System.Windows.Forms.Label
	Friend WithEvents PnlName1 As System.Windows.Forms.Panel
	Friend WithEvents PnlName2 As System.Windows.Forms.Panel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Bt_Close As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label

	'Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.l_LocS = New System.Windows.Forms.Label
		Me.l_Loc = New System.Windows.Forms.Label
		Me.PnlName1 = New System.Windows.Forms.Panel
		Me.PnlName2 = New System.Windows.Forms.Panel
		Me.Label2 = New System.Windows.Forms.Label
		Me.Bt_Close = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel1.SuspendLayout()
		Me.PnlName1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
		Me.Panel1.Controls.Add(Me.l_LocS)
		Me.Panel1.Controls.Add(Me.l_Loc)
		Me.Panel1.Controls.Add(Me.PnlName1)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.Bt_Close)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Location = New System.Drawing.Point(8, 8)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(342, 316)
		Me.Panel1.TabIndex = 2
		'
		'l_LocS
		'
		Me.l_LocS.BackColor = System.Drawing.Color.Yellow
		Me.l_LocS.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.l_LocS.Location = New System.Drawing.Point(248, 0)
		Me.l_LocS.Name = "l_LocS"
		Me.l_LocS.Size = New System.Drawing.Size(16, 24)
		Me.l_LocS.TabIndex = 15
		Me.l_LocS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.l_LocS.Visible = False
		'
		'l_Loc
		'
		Me.l_Loc.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
		Me.l_Loc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.l_Loc.Location = New System.Drawing.Point(232, 0)
		Me.l_Loc.Name = "l_Loc"
		Me.l_Loc.Size = New System.Drawing.Size(16, 24)
		Me.l_Loc.TabIndex = 14
		Me.l_Loc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.l_Loc.Visible = False
		'
		'PnlName1
		'
		Me.PnlName1.AutoScroll = True
		Me.PnlName1.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
		Me.PnlName1.Controls.Add(Me.PnlName2)
		Me.PnlName1.Location = New System.Drawing.Point(8, 56)
		Me.PnlName1.Name = "PnlName1"
		Me.PnlName1.Size = New System.Drawing.Size(328, 250)
		Me.PnlName1.TabIndex = 12
		'
		'PnlName2
		'
		Me.PnlName2.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
		Me.PnlName2.Location = New System.Drawing.Point(1, 1)
		Me.PnlName2.Name = "PnlName2"
		Me.PnlName2.Size = New System.Drawing.Size(311, 248)
		Me.PnlName2.TabIndex = 0
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.White
		Me.Label2.Location = New System.Drawing.Point(8, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(328, 24)
		Me.Label2.TabIndex = 13
		Me.Label2.Text = "備品区分"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Bt_Close
		'
		Me.Bt_Close.BackColor = System.Drawing.SystemColors.Control
		Me.Bt_Close.Location = New System.Drawing.Point(272, 4)
		Me.Bt_Close.Name = "Bt_Close"
		Me.Bt_Close.Size = New System.Drawing.Size(64, 24)
		Me.Bt_Close.TabIndex = 10
		Me.Bt_Close.Text = "閉じる"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(200, 24)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "備品区分を選んでください"
		'
		'Sys300_01_FrnSelect
		'
		Me.BackColor = System.Drawing.SystemColors.ControlDark
		Me.Controls.Add(Me.Panel1)
		Me.Name = "Sys300_01_FrnSelect"
		Me.Size = New System.Drawing.Size(360, 336)
		Me.Panel1.ResumeLayout(False)
		Me.PnlName1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class

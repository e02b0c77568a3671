Partial Class EditBook_KeywordSelect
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

	Friend WithEvents bt_Cancel As System.Windows.Forms.Button
	Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
	Friend WithEvents t_name As System.Windows.Forms.Label
	Friend WithEvents t_namey As System.Windows.Forms.Label
	Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
	Friend WithEvents l_namey As System.Windows.Forms.Label
	Friend WithEvents l_name As System.Windows.Forms.Label
	Friend WithEvents bt_SearchKeyword As System.Windows.Forms.Button
	Friend WithEvents i_SearchKeyword As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
	'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_KeywordSelect))
		Me.bt_Cancel = New System.Windows.Forms.Button
		Me.Pnl_DataTitle = New System.Windows.Forms.Panel
		Me.t_name = New System.Windows.Forms.Label
		Me.t_namey = New System.Windows.Forms.Label
		Me.Pnl_DataList = New System.Windows.Forms.Panel
		Me.l_namey = New System.Windows.Forms.Label
		Me.l_name = New System.Windows.Forms.Label
		Me.bt_SearchKeyword = New System.Windows.Forms.Button
		Me.i_SearchKeyword = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
		Me.Pnl_DataTitle.SuspendLayout()
		Me.Pnl_DataList.SuspendLayout()
		Me.SuspendLayout()
		'
		'bt_Cancel
		'
		Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
		Me.bt_Cancel.Location = New System.Drawing.Point(453, 25)
		Me.bt_Cancel.Name = "bt_Cancel"
		Me.bt_Cancel.Size = New System.Drawing.Size(64, 24)
		Me.bt_Cancel.TabIndex = 37
		Me.bt_Cancel.Text = "戻る"
		'
		'Pnl_DataTitle
		'
		Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
		Me.Pnl_DataTitle.Controls.Add(Me.t_name)
		Me.Pnl_DataTitle.Controls.Add(Me.t_namey)
		Me.Pnl_DataTitle.Location = New System.Drawing.Point(37, 65)
		Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
		Me.Pnl_DataTitle.Size = New System.Drawing.Size(464, 22)
		Me.Pnl_DataTitle.TabIndex = 36
		'
		't_name
		'
		Me.t_name.BackColor = System.Drawing.Color.WhiteSmoke
		Me.t_name.Location = New System.Drawing.Point(8, 8)
		Me.t_name.Name = "t_name"
		Me.t_name.Size = New System.Drawing.Size(216, 15)
		Me.t_name.TabIndex = 2
		Me.t_name.Text = "キーワード"
		Me.t_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.t_name.Visible = False
		'
		't_namey
		'
		Me.t_namey.BackColor = System.Drawing.Color.WhiteSmoke
		Me.t_namey.Location = New System.Drawing.Point(240, 8)
		Me.t_namey.Name = "t_namey"
		Me.t_namey.Size = New System.Drawing.Size(216, 15)
		Me.t_namey.TabIndex = 3
		Me.t_namey.Text = "キーワードヨミ"
		Me.t_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.t_namey.Visible = False
		'
		'Pnl_DataList
		'
		Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
		Me.Pnl_DataList.Controls.Add(Me.l_namey)
		Me.Pnl_DataList.Controls.Add(Me.l_name)
		Me.Pnl_DataList.Location = New System.Drawing.Point(37, 89)
		Me.Pnl_DataList.Name = "Pnl_DataList"
		Me.Pnl_DataList.Size = New System.Drawing.Size(464, 200)
		Me.Pnl_DataList.TabIndex = 34
		'
		'l_namey
		'
		Me.l_namey.BackColor = System.Drawing.Color.WhiteSmoke
		Me.l_namey.Location = New System.Drawing.Point(224, 8)
		Me.l_namey.Name = "l_namey"
		Me.l_namey.Size = New System.Drawing.Size(216, 16)
		Me.l_namey.TabIndex = 3
		Me.l_namey.Text = "キーワードヨミ"
		Me.l_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.l_namey.Visible = False
		'
		'l_name
		'
		Me.l_name.BackColor = System.Drawing.Color.WhiteSmoke
		Me.l_name.Location = New System.Drawing.Point(8, 16)
		Me.l_name.Name = "l_name"
		Me.l_name.Size = New System.Drawing.Size(216, 16)
		Me.l_name.TabIndex = 2
		Me.l_name.Text = "キーワード"
		Me.l_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.l_name.Visible = False
		'
		'bt_SearchKeyword
		'
		Me.bt_SearchKeyword.BackColor = System.Drawing.SystemColors.Control
		Me.bt_SearchKeyword.Location = New System.Drawing.Point(349, 25)
		Me.bt_SearchKeyword.Name = "bt_SearchKeyword"
		Me.bt_SearchKeyword.Size = New System.Drawing.Size(64, 24)
		Me.bt_SearchKeyword.TabIndex = 33
		Me.bt_SearchKeyword.Text = "検索"
		'
		'i_SearchKeyword
		'
		Me.i_SearchKeyword.ImeMode = System.Windows.Forms.ImeMode.[On]
		Me.i_SearchKeyword.Location = New System.Drawing.Point(109, 25)
		Me.i_SearchKeyword.Name = "i_SearchKeyword"
		Me.i_SearchKeyword.Size = New System.Drawing.Size(232, 22)
		Me.i_SearchKeyword.TabIndex = 32
		Me.i_SearchKeyword.Text = ""
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(13, 25)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(88, 22)
		Me.Label1.TabIndex = 31
		Me.Label1.Text = "検索文字列"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'VScrlBar_DataList
		'
		Me.VScrlBar_DataList.Location = New System.Drawing.Point(501, 89)
		Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
		Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 200)
		Me.VScrlBar_DataList.TabIndex = 35
		'
		'EditBook_KeywordSelect
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
		Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
		Me.ClientSize = New System.Drawing.Size(530, 314)
		Me.Controls.Add(Me.bt_Cancel)
		Me.Controls.Add(Me.Pnl_DataTitle)
		Me.Controls.Add(Me.Pnl_DataList)
		Me.Controls.Add(Me.bt_SearchKeyword)
		Me.Controls.Add(Me.i_SearchKeyword)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.VScrlBar_DataList)
		Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "EditBook_KeywordSelect"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "キーワード選択入力"
		Me.Pnl_DataTitle.ResumeLayout(False)
		Me.Pnl_DataList.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class

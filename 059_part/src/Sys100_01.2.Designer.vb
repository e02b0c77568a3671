Partial Class Sys100_01
	Inherits System.Windows.Forms.UserControl

#Region "Windows フォーム デザイナによって生成されたコード"

	'UserControl はコンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Windows フォーム デザイナで必要です。

	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'      Windows フォーム デザイナを使用して変更できます。  
	'      コード エディタを使って変更しないでください。
	Friend WithEvents Button3 As System.Windows.Forms.Button
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Button4 As System.Windows.Forms.Button
	'注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'変更するには、Windows フォーム デザイナを使用します。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys100_01))
		Me.Button3 = New System.Windows.Forms.Button
		Me.Button1 = New System.Windows.Forms.Button
		Me.Srch3 = New System.Windows.Forms.Label
		Me.Srch2 = New System.Windows.Forms.Label
		Me.Stch1 = New System.Windows.Forms.Label
		Me.FuncName = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Button4 = New System.Windows.Forms.Button
		Me.Sys101Menu08 = New System.Windows.Forms.Label
		Me.OpacMenu01 = New System.Windows.Forms.Label
		Me.OpacMenu02 = New System.Windows.Forms.Label
		Me.lblKeyword = New System.Windows.Forms.TextBox
		Me.pnl_Sys100_opt = New System.Windows.Forms.Panel
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.CheckBox2 = New System.Windows.Forms.CheckBox
		Me.pnl_Sys100_opt.SuspendLayout()
		Me.SuspendLayout()
		'
		'Button3
		'
		Me.Button3.BackColor = System.Drawing.SystemColors.Control
		Me.Button3.Location = New System.Drawing.Point(856, 208)
		Me.Button3.Name = "Button3"
		Me.Button3.Size = New System.Drawing.Size(160, 32)
		Me.Button3.TabIndex = 27
		Me.Button3.Text = "m30_lendflg  再設定"
		Me.Button3.Visible = False
		'
		'Button1
		'
		Me.Button1.BackColor = System.Drawing.SystemColors.Control
		Me.Button1.Location = New System.Drawing.Point(856, 144)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(160, 32)
		Me.Button1.TabIndex = 25
		Me.Button1.Text = "ラベル＆請求記号 再設定"
		Me.Button1.Visible = False
		'
		'Srch3
		'
		Me.Srch3.Image = CType(resources.GetObject("Srch3.Image"), System.Drawing.Image)
		Me.Srch3.Location = New System.Drawing.Point(552, 640)
		Me.Srch3.Name = "Srch3"
		Me.Srch3.Size = New System.Drawing.Size(128, 51)
		Me.Srch3.TabIndex = 24
		'
		'Srch2
		'
		Me.Srch2.Image = CType(resources.GetObject("Srch2.Image"), System.Drawing.Image)
		Me.Srch2.Location = New System.Drawing.Point(400, 640)
		Me.Srch2.Name = "Srch2"
		Me.Srch2.Size = New System.Drawing.Size(128, 51)
		Me.Srch2.TabIndex = 23
		'
		'Stch1
		'
		Me.Stch1.Image = CType(resources.GetObject("Stch1.Image"), System.Drawing.Image)
		Me.Stch1.Location = New System.Drawing.Point(240, 640)
		Me.Stch1.Name = "Stch1"
		Me.Stch1.Size = New System.Drawing.Size(128, 51)
		Me.Stch1.TabIndex = 22
		'
		'FuncName
		'
		Me.FuncName.BackColor = System.Drawing.Color.OrangeRed
		Me.FuncName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FuncName.Location = New System.Drawing.Point(744, 64)
		Me.FuncName.Name = "FuncName"
		Me.FuncName.Size = New System.Drawing.Size(256, 18)
		Me.FuncName.TabIndex = 21
		Me.FuncName.Text = "資料検索（かんたん）"
		Me.FuncName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.OrangeRed
		Me.Label3.Location = New System.Drawing.Point(0, 64)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(1016, 18)
		Me.Label3.TabIndex = 20
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label2.Location = New System.Drawing.Point(660, 560)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(336, 68)
		Me.Label2.TabIndex = 19
		Me.Label2.Text = "小さい「ゃ」などを入力するときは、先に「や」を入力して「小文字」ボタンをおしてください。"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(176, 184)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(648, 72)
		Me.Label1.TabIndex = 18
		Me.Label1.Text = "タイトルや作者などの全部または一部を入力してください。まったく同じ言葉が含まれる本をさがします。すべて「かな」の場合はよみがなから検索します。「漢" & _
			"字」が含まれていれば漢字から検索します。"
		'
		'Button4
		'
		Me.Button4.BackColor = System.Drawing.Color.White
		Me.Button4.Location = New System.Drawing.Point(888, 240)
		Me.Button4.Name = "Button4"
		Me.Button4.Size = New System.Drawing.Size(128, 32)
		Me.Button4.TabIndex = 28
		Me.Button4.Text = "予約テスト"
		Me.Button4.Visible = False
		'
		'Sys101Menu08
		'
		Me.Sys101Menu08.Image = CType(resources.GetObject("Sys101Menu08.Image"), System.Drawing.Image)
		Me.Sys101Menu08.Location = New System.Drawing.Point(880, 8)
		Me.Sys101Menu08.Name = "Sys101Menu08"
		Me.Sys101Menu08.Size = New System.Drawing.Size(120, 50)
		Me.Sys101Menu08.TabIndex = 29
		'
		'OpacMenu01
		'
		Me.OpacMenu01.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
		Me.OpacMenu01.Image = CType(resources.GetObject("OpacMenu01.Image"), System.Drawing.Image)
		Me.OpacMenu01.Location = New System.Drawing.Point(8, 8)
		Me.OpacMenu01.Name = "OpacMenu01"
		Me.OpacMenu01.Size = New System.Drawing.Size(120, 50)
		Me.OpacMenu01.TabIndex = 32
		'
		'OpacMenu02
		'
		Me.OpacMenu02.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
		Me.OpacMenu02.Image = CType(resources.GetObject("OpacMenu02.Image"), System.Drawing.Image)
		Me.OpacMenu02.Location = New System.Drawing.Point(128, 8)
		Me.OpacMenu02.Name = "OpacMenu02"
		Me.OpacMenu02.Size = New System.Drawing.Size(120, 50)
		Me.OpacMenu02.TabIndex = 30
		'
		'lblKeyword
		'
		Me.lblKeyword.Font = New System.Drawing.Font("MS UI Gothic", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblKeyword.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		Me.lblKeyword.Location = New System.Drawing.Point(104, 128)
		Me.lblKeyword.Name = "lblKeyword"
		Me.lblKeyword.Size = New System.Drawing.Size(752, 42)
		Me.lblKeyword.TabIndex = 1
		Me.lblKeyword.Text = ""
		'
		'pnl_Sys100_opt
		'
		Me.pnl_Sys100_opt.Controls.Add(Me.CheckBox2)
		Me.pnl_Sys100_opt.Controls.Add(Me.CheckBox1)
		Me.pnl_Sys100_opt.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.pnl_Sys100_opt.Location = New System.Drawing.Point(720, 648)
		Me.pnl_Sys100_opt.Name = "pnl_Sys100_opt"
		Me.pnl_Sys100_opt.Size = New System.Drawing.Size(280, 80)
		Me.pnl_Sys100_opt.TabIndex = 33
		Me.pnl_Sys100_opt.Visible = False
		'
		'CheckBox1
		'
		Me.CheckBox1.Location = New System.Drawing.Point(16, 8)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.Size = New System.Drawing.Size(248, 24)
		Me.CheckBox1.TabIndex = 0
		Me.CheckBox1.Text = "不明本も検索する"
		'
		'CheckBox2
		'
		Me.CheckBox2.Location = New System.Drawing.Point(16, 28)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.Size = New System.Drawing.Size(248, 24)
		Me.CheckBox2.TabIndex = 1
		Me.CheckBox2.Text = "紛失本も検索する"
		'
		'Sys100_01
		'
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
		Me.Controls.Add(Me.pnl_Sys100_opt)
		Me.Controls.Add(Me.lblKeyword)
		Me.Controls.Add(Me.OpacMenu01)
		Me.Controls.Add(Me.OpacMenu02)
		Me.Controls.Add(Me.Sys101Menu08)
		Me.Controls.Add(Me.Button4)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Srch3)
		Me.Controls.Add(Me.Srch2)
		Me.Controls.Add(Me.Stch1)
		Me.Controls.Add(Me.FuncName)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Name = "Sys100_01"
		Me.Size = New System.Drawing.Size(1016, 741)
		Me.pnl_Sys100_opt.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class

Partial Public Class JboxV5Restart
	Inherits System.Windows.Forms.Form

	'フォームは、コンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

	'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents l_msg As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5Restart))
		Me.l_msg = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'l_msg
		'
		Me.l_msg.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.l_msg.Location = New System.Drawing.Point(40, 16)
		Me.l_msg.Name = "l_msg"
		Me.l_msg.Size = New System.Drawing.Size(376, 48)
		Me.l_msg.TabIndex = 0
		Me.l_msg.Text = "情報ＢＯＸ　Ｖ５Ｒ２ の終了確認中"
		Me.l_msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'JboxV5Restart
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.ClientSize = New System.Drawing.Size(416, 79)
		Me.Controls.Add(Me.l_msg)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "JboxV5Restart"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "情報ＢＯＸ再起動中"
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub

End Class

Partial Class Sys300_01_Guide
	Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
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
	Friend WithEvents Bt_Close As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Bt_Close = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Bt_Close
		'
		Me.Bt_Close.BackColor = System.Drawing.SystemColors.Control
		Me.Bt_Close.Location = New System.Drawing.Point(912, 8)
		Me.Bt_Close.Name = "Bt_Close"
		Me.Bt_Close.Size = New System.Drawing.Size(80, 32)
		Me.Bt_Close.TabIndex = 0
		Me.Bt_Close.Text = "閉じる"
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(112, 24)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "入力の説明"
		'
		'Sys300_01_Guide
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
		Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
		Me.ClientSize = New System.Drawing.Size(1008, 714)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Bt_Close)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Sys300_01_Guide"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "蔵書引当ガイド"
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class

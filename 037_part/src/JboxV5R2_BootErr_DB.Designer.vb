Option Strict Off
Option Explicit On
Partial Public Class JboxV5R2_BootErr_DB

＃Region " Windows フォーム デザイナで生成されたコード "

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Private RestoreStatusTtl_w As System.Windows.Forms.Label = New System.Windows.Forms.Label
	Private RestoreStatusMsg_w As System.Windows.Forms.Label = New System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents bt_Yes As System.Windows.Forms.Button
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents bt_FreeMem As System.Windows.Forms.Button
	Friend WithEvents bt_FreeHDD As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_BootErr_DB))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.bt_Yes = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.bt_FreeMem = New System.Windows.Forms.Button
        Me.bt_FreeHDD = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(40, 8)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(616, 512)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "起動時にデータベース構造に致命的なエラーを見つけました。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "データベース接続中に「通信エラー」が発生したかデータベースが壊れています。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "原因は" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "（１）データベースが壊れた" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　この場合はデータの完全初期化が必要です。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　データベースが入っているサーバーで情報ＢＯＸを起動してのデータを確認して下さい。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　正常に動作した場合はネットワークに問題がある可能性があります。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　ネットワーク管理者にご相談下さい。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　もし、サーバーでもエラーが出る場合はデータベースが壊れていると考えられます。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　サーバーの再インストールを行ってください。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　全てのデータが消えますのでバックアップデータのリストアが必要になります。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "（２）ネットワークに問題がある場合" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　次の点を確認して下さい。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　　・サーバーが動いていること" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　　・ネットワークからサーバーが見えること" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　もし、サーバーが確認できない時はネットワークに重大な問題が発生している" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　可能性があります。ネットワーク管理者にご相談下さい。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　２０～３０分後に情報ＢＯＸを起動して下さい。状況が同じであれば「（１）データベースが壊れた」" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　を再度確認して下さい。それでもだめな場合はクライアントの再インストールをお願いします。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "（３）コンピュータのメモリ不足・ハードディスク不足で負荷が大きい場合" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　サーバー／クライアントのどちらかで空きメモリが少ない、ハードディスクの空が少ない等の場合は" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　動作が不安定になります。次の方法でメモリ空容量とハードディスク空容量を確認して下さい。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　容量が不足している場合は不要ソフトのアンインストールや増設が必要になります。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　　　" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "などが考えられます。（１）～（３）の項目の確認をお願いします。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "※" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　従来はデータベースの初期化を呼び出していましたが、ネットワークに問題がある場合に正常に" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　初期が出来ない問題が発生することがあるため、初期化機能は削除させて頂きました。" & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10) & _
            "　データベースの初期化は再インストールでお願いします。"
        '
        'bt_Yes
        '
        Me.bt_Yes.Location = New System.Drawing.Point(296, 520)
        Me.bt_Yes.Name = "bt_Yes"
        Me.bt_Yes.Size = New System.Drawing.Size(72, 32)
        Me.bt_Yes.TabIndex = 1
        Me.bt_Yes.Text = "はい"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(0, 22)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = "TextBox2"
        '
        'bt_FreeMem
        '
        Me.bt_FreeMem.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_FreeMem.Location = New System.Drawing.Point(424, 504)
        Me.bt_FreeMem.Name = "bt_FreeMem"
        Me.bt_FreeMem.Size = New System.Drawing.Size(248, 20)
        Me.bt_FreeMem.TabIndex = 4
        Me.bt_FreeMem.Text = "メモリ空容量の確認"
        Me.bt_FreeMem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_FreeMem.Visible = False
        '
        'bt_FreeHDD
        '
        Me.bt_FreeHDD.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_FreeHDD.Location = New System.Drawing.Point(424, 528)
        Me.bt_FreeHDD.Name = "bt_FreeHDD"
        Me.bt_FreeHDD.Size = New System.Drawing.Size(248, 20)
        Me.bt_FreeHDD.TabIndex = 5
        Me.bt_FreeHDD.Text = "ハードディスク空容量の確認"
        Me.bt_FreeHDD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_FreeHDD.Visible = False
        '
        'JboxV5R2_BootErr_DB
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(698, 567)
        Me.Controls.Add(Me.bt_FreeHDD)
        Me.Controls.Add(Me.bt_FreeMem)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.bt_Yes)
        Me.Controls.Add(Me.TextBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5R2_BootErr_DB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "起動時データベースエラー"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

＃End Region

End Class

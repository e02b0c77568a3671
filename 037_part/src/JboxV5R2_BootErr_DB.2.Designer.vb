Partial Class JboxV5R2_BootErr_DB
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナーで生成されたコード "

    'Windows フォーム デザイナで必要です。

    Friend WithEvents bt_No As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_BootErr_DB))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.bt_Yes = New System.Windows.Forms.Button
        Me.bt_No = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.bt_FreeMem = New System.Windows.Forms.Button
        Me.bt_FreeHDD = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(40, 16)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(432, 80)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "起動時にデータベース構造に致命的なエラーを見つけました。" & vbCrLf & _
            "修復には完全初期化が必要です。" & vbCrLf & _
            "完全初期化して良いですか。" & vbCrLf & _
            "「はい」を選んだ場合は「DBを初期化後」に終了します。" & vbCrLf & _
            "「いいえ」を選んだ場合は何もせず終了します。"
        '
        'bt_Yes
        '
        Me.bt_Yes.Location = New System.Drawing.Point(152, 112)
        Me.bt_Yes.Name = "bt_Yes"
        Me.bt_Yes.Size = New System.Drawing.Size(72, 32)
        Me.bt_Yes.TabIndex = 1
        Me.bt_Yes.Text = "はい"
        '
        'bt_No
        '
        Me.bt_No.Location = New System.Drawing.Point(280, 112)
        Me.bt_No.Name = "bt_No"
        Me.bt_No.Size = New System.Drawing.Size(72, 32)
        Me.bt_No.TabIndex = 2
        Me.bt_No.Text = "いいえ"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(0, 23)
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
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.ClientSize = New System.Drawing.Size(504, 157)
        Me.Controls.Add(Me.bt_FreeHDD)
        Me.Controls.Add(Me.bt_FreeMem)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.bt_No)
        Me.Controls.Add(Me.bt_Yes)
        Me.Controls.Add(Me.TextBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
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

#End Region

End Class

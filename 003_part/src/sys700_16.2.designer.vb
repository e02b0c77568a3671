Partial Class Sys700_16
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents Panel5 As System.Windows.Forms.Panel

    'Windows フォーム デザイナで必要です。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_16))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys716Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.bt_TryDB_make2 = New System.Windows.Forms.Button
        Me.bt_TryDB_make1 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.bt_TryMode = New System.Windows.Forms.Button
        Me.bt_NormalMode = New System.Windows.Forms.Button
        Me.l_TryMode = New System.Windows.Forms.Label
        Me.l_NormalMode = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 116
        Me.Label13.Text = "動作モード変更"
        '
        'Sys716Menu08
        '
        Me.Sys716Menu08.Image = CType(resources.GetObject("Sys716Menu08.Image"), System.Drawing.Image)
        Me.Sys716Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys716Menu08.Name = "Sys716Menu08"
        Me.Sys716Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys716Menu08.TabIndex = 115
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Location = New System.Drawing.Point(96, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(776, 136)
        Me.Panel1.TabIndex = 119
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(16, 16)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(736, 96)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "「練習モード」とは『操作練習』『講習会』『デモ』で活用いただくモードです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「蔵書の登録削除、貸出返却」「利用者の登録削除、進級」などが本番のデータに" & _
            "反映されません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "操作練習などにご利用いただけます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(&H3000) & Global.Microsoft.VisualBasic.ChrW(&H3000) & "※ モー" & _
            "ドの変更は情報BOXの再起動が必要です。変更後に自動終了します。"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 32)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "現在の動作モード"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.bt_TryDB_make2)
        Me.Panel5.Controls.Add(Me.bt_TryDB_make1)
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Location = New System.Drawing.Point(104, 336)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(760, 104)
        Me.Panel5.TabIndex = 118
        '
        'bt_TryDB_make2
        '
        Me.bt_TryDB_make2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_TryDB_make2.Location = New System.Drawing.Point(352, 4)
        Me.bt_TryDB_make2.Name = "bt_TryDB_make2"
        Me.bt_TryDB_make2.Size = New System.Drawing.Size(96, 24)
        Me.bt_TryDB_make2.TabIndex = 3
        Me.bt_TryDB_make2.Text = "本番の複製"
        '
        'bt_TryDB_make1
        '
        Me.bt_TryDB_make1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_TryDB_make1.Location = New System.Drawing.Point(224, 4)
        Me.bt_TryDB_make1.Name = "bt_TryDB_make1"
        Me.bt_TryDB_make1.Size = New System.Drawing.Size(96, 24)
        Me.bt_TryDB_make1.TabIndex = 2
        Me.bt_TryDB_make1.Text = "初期化"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(200, 24)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "練習モードデータベース作成"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bt_TryMode)
        Me.Panel2.Controls.Add(Me.bt_NormalMode)
        Me.Panel2.Controls.Add(Me.l_TryMode)
        Me.Panel2.Controls.Add(Me.l_NormalMode)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Location = New System.Drawing.Point(104, 216)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(760, 104)
        Me.Panel2.TabIndex = 120
        '
        'bt_TryMode
        '
        Me.bt_TryMode.BackColor = System.Drawing.Color.Red
        Me.bt_TryMode.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_TryMode.ForeColor = System.Drawing.Color.White
        Me.bt_TryMode.Location = New System.Drawing.Point(224, 56)
        Me.bt_TryMode.Name = "bt_TryMode"
        Me.bt_TryMode.Size = New System.Drawing.Size(160, 32)
        Me.bt_TryMode.TabIndex = 5
        Me.bt_TryMode.Text = "練習モードに変更"
        Me.bt_TryMode.Visible = False
        '
        'bt_NormalMode
        '
        Me.bt_NormalMode.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_NormalMode.Location = New System.Drawing.Point(416, 56)
        Me.bt_NormalMode.Name = "bt_NormalMode"
        Me.bt_NormalMode.Size = New System.Drawing.Size(160, 32)
        Me.bt_NormalMode.TabIndex = 4
        Me.bt_NormalMode.Text = "本番モードに変更"
        Me.bt_NormalMode.Visible = False
        '
        'l_TryMode
        '
        Me.l_TryMode.BackColor = System.Drawing.Color.Red
        Me.l_TryMode.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_TryMode.ForeColor = System.Drawing.Color.White
        Me.l_TryMode.Location = New System.Drawing.Point(416, 16)
        Me.l_TryMode.Name = "l_TryMode"
        Me.l_TryMode.Size = New System.Drawing.Size(160, 32)
        Me.l_TryMode.TabIndex = 3
        Me.l_TryMode.Text = "練習モード"
        Me.l_TryMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_TryMode.Visible = False
        '
        'l_NormalMode
        '
        Me.l_NormalMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.l_NormalMode.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_NormalMode.Location = New System.Drawing.Point(224, 16)
        Me.l_NormalMode.Name = "l_NormalMode"
        Me.l_NormalMode.Size = New System.Drawing.Size(160, 32)
        Me.l_NormalMode.TabIndex = 2
        Me.l_NormalMode.Text = "本番モード（通常モード）"
        Me.l_NormalMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_NormalMode.Visible = False
        '
        'Sys700_16
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys716Menu08)
        Me.Name = "Sys700_16"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

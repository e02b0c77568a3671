Partial Public Class JboxV5R2_Mod_pdate
    Inherits System.Windows.Forms.Form

#Region " Windows Form デザイナで生成されたコード "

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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents pdate_reki As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pdate_yy As System.Windows.Forms.TextBox
    Friend WithEvents pdate_mm As System.Windows.Forms.TextBox
    Friend WithEvents pdate_dd As System.Windows.Forms.TextBox
    Friend WithEvents pdate_any As System.Windows.Forms.TextBox
    Friend WithEvents cb_pdate_ta As System.Windows.Forms.CheckBox
    Friend WithEvents cb_pdate_tn As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_ModGo As System.Windows.Forms.Button
    Friend WithEvents bt_Cancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_Mod_pdate))
        Me.pdate_reki = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pdate_any = New System.Windows.Forms.TextBox
        Me.pdate_dd = New System.Windows.Forms.TextBox
        Me.pdate_mm = New System.Windows.Forms.TextBox
        Me.pdate_yy = New System.Windows.Forms.TextBox
        Me.cb_pdate_ta = New System.Windows.Forms.CheckBox
        Me.cb_pdate_tn = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_ModGo = New System.Windows.Forms.Button
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pdate_reki
        '
        Me.pdate_reki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pdate_reki.Items.AddRange(New Object() {"西暦", "明治", "大正", "昭和", "平成"})
        Me.pdate_reki.Location = New System.Drawing.Point(274, 2)
        Me.pdate_reki.Name = "pdate_reki"
        Me.pdate_reki.Size = New System.Drawing.Size(56, 23)
        Me.pdate_reki.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.pdate_any)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.pdate_dd)
        Me.Panel1.Controls.Add(Me.pdate_mm)
        Me.Panel1.Controls.Add(Me.pdate_yy)
        Me.Panel1.Controls.Add(Me.pdate_reki)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_pdate_tn)
        Me.Panel1.Controls.Add(Me.cb_pdate_ta)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(24, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(554, 54)
        Me.Panel1.TabIndex = 4
        '
        'pdate_any
        '
        Me.pdate_any.Location = New System.Drawing.Point(274, 29)
        Me.pdate_any.Name = "pdate_any"
        Me.pdate_any.Size = New System.Drawing.Size(278, 22)
        Me.pdate_any.TabIndex = 92
        Me.pdate_any.Text = ""
        '
        'pdate_dd
        '
        Me.pdate_dd.Location = New System.Drawing.Point(496, 3)
        Me.pdate_dd.Name = "pdate_dd"
        Me.pdate_dd.Size = New System.Drawing.Size(32, 22)
        Me.pdate_dd.TabIndex = 3
        Me.pdate_dd.Text = ""
        '
        'pdate_mm
        '
        Me.pdate_mm.Location = New System.Drawing.Point(424, 3)
        Me.pdate_mm.Name = "pdate_mm"
        Me.pdate_mm.Size = New System.Drawing.Size(40, 22)
        Me.pdate_mm.TabIndex = 2
        Me.pdate_mm.Text = ""
        '
        'pdate_yy
        '
        Me.pdate_yy.Location = New System.Drawing.Point(328, 3)
        Me.pdate_yy.Name = "pdate_yy"
        Me.pdate_yy.Size = New System.Drawing.Size(72, 22)
        Me.pdate_yy.TabIndex = 1
        Me.pdate_yy.Text = ""
        '
        'cb_pdate_ta
        '
        Me.cb_pdate_ta.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.cb_pdate_ta.Location = New System.Drawing.Point(8, 28)
        Me.cb_pdate_ta.Name = "cb_pdate_ta"
        Me.cb_pdate_ta.Size = New System.Drawing.Size(264, 24)
        Me.cb_pdate_ta.TabIndex = 91
        Me.cb_pdate_ta.Text = "任意形式（出版年検索などに未対応）"
        '
        'cb_pdate_tn
        '
        Me.cb_pdate_tn.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.cb_pdate_tn.Location = New System.Drawing.Point(8, 2)
        Me.cb_pdate_tn.Name = "cb_pdate_tn"
        Me.cb_pdate_tn.Size = New System.Drawing.Size(264, 24)
        Me.cb_pdate_tn.TabIndex = 90
        Me.cb_pdate_tn.Text = "標準形式"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(432, 40)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "出版年の入力は原則西暦で行います。任意形式で入力可能ですが「検索」「印刷」などの処理で対象に選ばれないことがあります。"
        '
        'bt_ModGo
        '
        Me.bt_ModGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ModGo.Location = New System.Drawing.Point(408, 112)
        Me.bt_ModGo.Name = "bt_ModGo"
        Me.bt_ModGo.Size = New System.Drawing.Size(80, 32)
        Me.bt_ModGo.TabIndex = 4
        Me.bt_ModGo.Text = "登録"
        '
        'bt_Cancel
        '
        Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Cancel.Location = New System.Drawing.Point(496, 112)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(80, 32)
        Me.bt_Cancel.TabIndex = 5
        Me.bt_Cancel.Text = "中止"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 24)
        Me.Label2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label3.Location = New System.Drawing.Point(2, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 24)
        Me.Label3.TabIndex = 93
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label4.Location = New System.Drawing.Point(274, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(278, 24)
        Me.Label4.TabIndex = 94
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label5.Location = New System.Drawing.Point(400, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 24)
        Me.Label5.TabIndex = 95
        Me.Label5.Text = "年"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label6.Location = New System.Drawing.Point(464, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 24)
        Me.Label6.TabIndex = 96
        Me.Label6.Text = "月"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label7.Location = New System.Drawing.Point(528, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 24)
        Me.Label7.TabIndex = 97
        Me.Label7.Text = "日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label8.Location = New System.Drawing.Point(274, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(278, 24)
        Me.Label8.TabIndex = 98
        '
        'JboxV5R2_Mod_pdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.ClientSize = New System.Drawing.Size(594, 154)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.bt_ModGo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5R2_Mod_pdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "出版年入力"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

Partial Class Sys500_07_Mod
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cb_m02 As System.Windows.Forms.ComboBox


    Friend WithEvents cb_m01 As System.Windows.Forms.ComboBox

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_Sex As System.Windows.Forms.ComboBox


    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cb_m14 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents i_m22_info As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_ModGo As System.Windows.Forms.Button
    Friend WithEvents bt_Can As System.Windows.Forms.Button
    Friend WithEvents i_m22_info_org As System.Windows.Forms.TextBox
    Friend WithEvents rb_m22_info4 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m22_info3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m22_info2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m22_info1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m22_info0 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_StartDay2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_StartDay3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_StartDay1 As System.Windows.Forms.RadioButton
    Friend WithEvents cb_Vld As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Grd As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rb_EntranceDay3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_StartDay4 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay4 As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_07_Mod))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rb_EntranceDay4 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay3 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay1 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay2 = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rb_m22_info0 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m22_info_org = New System.Windows.Forms.TextBox
        Me.rb_m22_info4 = New System.Windows.Forms.RadioButton
        Me.rb_m22_info3 = New System.Windows.Forms.RadioButton
        Me.rb_m22_info2 = New System.Windows.Forms.RadioButton
        Me.rb_m22_info1 = New System.Windows.Forms.RadioButton
        Me.i_m22_info = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_m14 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cb_Sex = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cb_Vld = New System.Windows.Forms.ComboBox
        Me.cb_Grd = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cb_m02 = New System.Windows.Forms.ComboBox
        Me.cb_m01 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.bt_ModGo = New System.Windows.Forms.Button
        Me.bt_Can = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_StartDay4 = New System.Windows.Forms.RadioButton
        Me.rb_StartDay1 = New System.Windows.Forms.RadioButton
        Me.rb_StartDay3 = New System.Windows.Forms.RadioButton
        Me.rb_StartDay2 = New System.Windows.Forms.RadioButton
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.i_m22_info)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cb_m14)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cb_Sex)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.cb_Vld)
        Me.Panel1.Controls.Add(Me.cb_Grd)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.cb_m02)
        Me.Panel1.Controls.Add(Me.cb_m01)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(24, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 328)
        Me.Panel1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Panel4.Controls.Add(Me.rb_EntranceDay4)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay3)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay1)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay2)
        Me.Panel4.Location = New System.Drawing.Point(248, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(264, 112)
        Me.Panel4.TabIndex = 54
        '
        'rb_EntranceDay4
        '
        Me.rb_EntranceDay4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay4.Location = New System.Drawing.Point(8, 8)
        Me.rb_EntranceDay4.Name = "rb_EntranceDay4"
        Me.rb_EntranceDay4.Size = New System.Drawing.Size(248, 24)
        Me.rb_EntranceDay4.TabIndex = 43
        Me.rb_EntranceDay4.Text = "登録年度はXXXX年XX月に変更"
        '
        'rb_EntranceDay3
        '
        Me.rb_EntranceDay3.Checked = True
        Me.rb_EntranceDay3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay3.Location = New System.Drawing.Point(8, 80)
        Me.rb_EntranceDay3.Name = "rb_EntranceDay3"
        Me.rb_EntranceDay3.Size = New System.Drawing.Size(248, 24)
        Me.rb_EntranceDay3.TabIndex = 42
        Me.rb_EntranceDay3.TabStop = True
        Me.rb_EntranceDay3.Text = "登録年度は変更しない"
        '
        'rb_EntranceDay1
        '
        Me.rb_EntranceDay1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay1.Location = New System.Drawing.Point(8, 32)
        Me.rb_EntranceDay1.Name = "rb_EntranceDay1"
        Me.rb_EntranceDay1.Size = New System.Drawing.Size(248, 24)
        Me.rb_EntranceDay1.TabIndex = 40
        Me.rb_EntranceDay1.Text = "登録年度はXXXX年XX月に変更"
        '
        'rb_EntranceDay2
        '
        Me.rb_EntranceDay2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay2.Location = New System.Drawing.Point(8, 56)
        Me.rb_EntranceDay2.Name = "rb_EntranceDay2"
        Me.rb_EntranceDay2.Size = New System.Drawing.Size(248, 24)
        Me.rb_EntranceDay2.TabIndex = 41
        Me.rb_EntranceDay2.Text = "登録年度はXXXX年XX月に変更"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rb_m22_info0)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.i_m22_info_org)
        Me.Panel2.Controls.Add(Me.rb_m22_info4)
        Me.Panel2.Controls.Add(Me.rb_m22_info3)
        Me.Panel2.Controls.Add(Me.rb_m22_info2)
        Me.Panel2.Controls.Add(Me.rb_m22_info1)
        Me.Panel2.Location = New System.Drawing.Point(120, 184)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(344, 144)
        Me.Panel2.TabIndex = 53
        '
        'rb_m22_info0
        '
        Me.rb_m22_info0.Checked = True
        Me.rb_m22_info0.Location = New System.Drawing.Point(8, 0)
        Me.rb_m22_info0.Name = "rb_m22_info0"
        Me.rb_m22_info0.TabIndex = 55
        Me.rb_m22_info0.TabStop = True
        Me.rb_m22_info0.Text = "何もしない"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(168, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "(変更前の文字を指定)"
        '
        'i_m22_info_org
        '
        Me.i_m22_info_org.Location = New System.Drawing.Point(24, 96)
        Me.i_m22_info_org.Name = "i_m22_info_org"
        Me.i_m22_info_org.Size = New System.Drawing.Size(296, 22)
        Me.i_m22_info_org.TabIndex = 53
        Me.i_m22_info_org.Text = ""
        '
        'rb_m22_info4
        '
        Me.rb_m22_info4.Location = New System.Drawing.Point(8, 120)
        Me.rb_m22_info4.Name = "rb_m22_info4"
        Me.rb_m22_info4.TabIndex = 3
        Me.rb_m22_info4.Text = "後に追加"
        '
        'rb_m22_info3
        '
        Me.rb_m22_info3.Location = New System.Drawing.Point(8, 72)
        Me.rb_m22_info3.Name = "rb_m22_info3"
        Me.rb_m22_info3.TabIndex = 2
        Me.rb_m22_info3.Text = "文字列置換"
        '
        'rb_m22_info2
        '
        Me.rb_m22_info2.Location = New System.Drawing.Point(8, 48)
        Me.rb_m22_info2.Name = "rb_m22_info2"
        Me.rb_m22_info2.TabIndex = 1
        Me.rb_m22_info2.Text = "前に追加"
        '
        'rb_m22_info1
        '
        Me.rb_m22_info1.Location = New System.Drawing.Point(8, 24)
        Me.rb_m22_info1.Name = "rb_m22_info1"
        Me.rb_m22_info1.TabIndex = 0
        Me.rb_m22_info1.Text = "置き換え"
        '
        'i_m22_info
        '
        Me.i_m22_info.Location = New System.Drawing.Point(120, 160)
        Me.i_m22_info.Name = "i_m22_info"
        Me.i_m22_info.Size = New System.Drawing.Size(296, 22)
        Me.i_m22_info.TabIndex = 52
        Me.i_m22_info.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 22)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "備考"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "学年"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_m14
        '
        Me.cb_m14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m14.Location = New System.Drawing.Point(120, 136)
        Me.cb_m14.Name = "cb_m14"
        Me.cb_m14.Size = New System.Drawing.Size(112, 23)
        Me.cb_m14.TabIndex = 49
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 22)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "利用者グループ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Sex
        '
        Me.cb_Sex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Sex.Location = New System.Drawing.Point(120, 64)
        Me.cb_Sex.Name = "cb_Sex"
        Me.cb_Sex.Size = New System.Drawing.Size(112, 23)
        Me.cb_Sex.TabIndex = 47
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 22)
        Me.Label17.TabIndex = 46
        Me.Label17.Text = "性別"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Vld
        '
        Me.cb_Vld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Vld.Location = New System.Drawing.Point(120, 112)
        Me.cb_Vld.Name = "cb_Vld"
        Me.cb_Vld.Size = New System.Drawing.Size(112, 23)
        Me.cb_Vld.TabIndex = 45
        '
        'cb_Grd
        '
        Me.cb_Grd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Grd.Location = New System.Drawing.Point(120, 88)
        Me.cb_Grd.Name = "cb_Grd"
        Me.cb_Grd.Size = New System.Drawing.Size(112, 23)
        Me.cb_Grd.TabIndex = 43
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 112)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 22)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "有効区分"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(104, 22)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "利用区分"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_m02
        '
        Me.cb_m02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m02.Location = New System.Drawing.Point(120, 40)
        Me.cb_m02.Name = "cb_m02"
        Me.cb_m02.Size = New System.Drawing.Size(112, 23)
        Me.cb_m02.TabIndex = 29
        '
        'cb_m01
        '
        Me.cb_m01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m01.Location = New System.Drawing.Point(120, 16)
        Me.cb_m01.Name = "cb_m01"
        Me.cb_m01.Size = New System.Drawing.Size(112, 23)
        Me.cb_m01.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 22)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "組"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ModGo
        '
        Me.bt_ModGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ModGo.Location = New System.Drawing.Point(184, 472)
        Me.bt_ModGo.Name = "bt_ModGo"
        Me.bt_ModGo.Size = New System.Drawing.Size(88, 40)
        Me.bt_ModGo.TabIndex = 1
        Me.bt_ModGo.Text = "変更実行"
        '
        'bt_Can
        '
        Me.bt_Can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Can.Location = New System.Drawing.Point(432, 472)
        Me.bt_Can.Name = "bt_Can"
        Me.bt_Can.Size = New System.Drawing.Size(88, 40)
        Me.bt_Can.TabIndex = 2
        Me.bt_Can.Text = "中止"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_StartDay4)
        Me.Panel3.Controls.Add(Me.rb_StartDay1)
        Me.Panel3.Controls.Add(Me.rb_StartDay3)
        Me.Panel3.Controls.Add(Me.rb_StartDay2)
        Me.Panel3.Location = New System.Drawing.Point(24, 352)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(512, 112)
        Me.Panel3.TabIndex = 4
        '
        'rb_StartDay4
        '
        Me.rb_StartDay4.Location = New System.Drawing.Point(72, 80)
        Me.rb_StartDay4.Name = "rb_StartDay4"
        Me.rb_StartDay4.Size = New System.Drawing.Size(376, 24)
        Me.rb_StartDay4.TabIndex = 7
        Me.rb_StartDay4.Text = "実績への適用はXXXX年XX月XX日以後に適用"
        '
        'rb_StartDay1
        '
        Me.rb_StartDay1.Location = New System.Drawing.Point(72, 8)
        Me.rb_StartDay1.Name = "rb_StartDay1"
        Me.rb_StartDay1.Size = New System.Drawing.Size(376, 24)
        Me.rb_StartDay1.TabIndex = 6
        Me.rb_StartDay1.Text = "全ての実績に適用"
        '
        'rb_StartDay3
        '
        Me.rb_StartDay3.Checked = True
        Me.rb_StartDay3.Location = New System.Drawing.Point(72, 56)
        Me.rb_StartDay3.Name = "rb_StartDay3"
        Me.rb_StartDay3.Size = New System.Drawing.Size(376, 24)
        Me.rb_StartDay3.TabIndex = 5
        Me.rb_StartDay3.TabStop = True
        Me.rb_StartDay3.Text = "実績への適用はXXXX年XX月XX日以後に適用"
        '
        'rb_StartDay2
        '
        Me.rb_StartDay2.Location = New System.Drawing.Point(72, 32)
        Me.rb_StartDay2.Name = "rb_StartDay2"
        Me.rb_StartDay2.Size = New System.Drawing.Size(376, 24)
        Me.rb_StartDay2.TabIndex = 4
        Me.rb_StartDay2.Text = "実績への適用はXXXX年XX月XX日以後に適用"
        '
        'Sys500_07_Mod
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(546, 522)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.bt_Can)
        Me.Controls.Add(Me.bt_ModGo)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_07_Mod"
        Me.Text = "一括変更設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

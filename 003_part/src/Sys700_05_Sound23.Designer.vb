Partial Class Sys700_05_Sound23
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents bt_SoundLendNg As System.Windows.Forms.Button
    Friend WithEvents bt_SoundLendOk As System.Windows.Forms.Button
    Friend WithEvents bt_SoundLendBar As System.Windows.Forms.Button
    Friend WithEvents cb_SoundLendNg As System.Windows.Forms.ComboBox
    Friend WithEvents cb_SoundLendOk As System.Windows.Forms.ComboBox
    Friend WithEvents cb_SoundLendBar As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents bt_SoundRetrNg As System.Windows.Forms.Button
    Friend WithEvents bt_SoundRetrOk As System.Windows.Forms.Button
    Friend WithEvents bt_SoundRetrBar As System.Windows.Forms.Button
    Friend WithEvents cb_SoundRetrNg As System.Windows.Forms.ComboBox
    Friend WithEvents cb_SoundRetrOk As System.Windows.Forms.ComboBox
    Friend WithEvents cb_SoundRetrBar As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents bt_save As System.Windows.Forms.Button
    Friend WithEvents bt_ret As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタは使用しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_05_Sound23))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.bt_SoundLendNg = New System.Windows.Forms.Button()
        Me.bt_SoundLendOk = New System.Windows.Forms.Button()
        Me.bt_SoundLendBar = New System.Windows.Forms.Button()
        Me.cb_SoundLendNg = New System.Windows.Forms.ComboBox()
        Me.cb_SoundLendOk = New System.Windows.Forms.ComboBox()
        Me.cb_SoundLendBar = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.bt_SoundRetrNg = New System.Windows.Forms.Button()
        Me.bt_SoundRetrOk = New System.Windows.Forms.Button()
        Me.bt_SoundRetrBar = New System.Windows.Forms.Button()
        Me.cb_SoundRetrNg = New System.Windows.Forms.ComboBox()
        Me.cb_SoundRetrOk = New System.Windows.Forms.ComboBox()
        Me.cb_SoundRetrBar = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.bt_ret = New System.Windows.Forms.Button()
        Me.bt_save = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "貸出・返却時の音の設定"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.bt_SoundLendNg)
        Me.GroupBox1.Controls.Add(Me.bt_SoundLendOk)
        Me.GroupBox1.Controls.Add(Me.bt_SoundLendBar)
        Me.GroupBox1.Controls.Add(Me.cb_SoundLendNg)
        Me.GroupBox1.Controls.Add(Me.cb_SoundLendOk)
        Me.GroupBox1.Controls.Add(Me.cb_SoundLendBar)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(56, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(616, 120)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "貸出音"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(344, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(242, 82)
        Me.Panel1.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(238, 78)
        Me.Panel2.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(136, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(128, 16)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "buuu.wav"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(136, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "pikoon2.wav"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(136, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "pui.wav"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 16)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "："
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(120, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "："
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(120, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "："
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "上記以外"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "正常終了"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "バーコード読込"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "お奨めの音は"
        '
        'bt_SoundLendNg
        '
        Me.bt_SoundLendNg.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundLendNg.Location = New System.Drawing.Point(280, 72)
        Me.bt_SoundLendNg.Name = "bt_SoundLendNg"
        Me.bt_SoundLendNg.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundLendNg.TabIndex = 8
        Me.bt_SoundLendNg.Text = "試聴"
        '
        'bt_SoundLendOk
        '
        Me.bt_SoundLendOk.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundLendOk.Location = New System.Drawing.Point(280, 48)
        Me.bt_SoundLendOk.Name = "bt_SoundLendOk"
        Me.bt_SoundLendOk.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundLendOk.TabIndex = 7
        Me.bt_SoundLendOk.Text = "試聴"
        '
        'bt_SoundLendBar
        '
        Me.bt_SoundLendBar.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundLendBar.Location = New System.Drawing.Point(280, 24)
        Me.bt_SoundLendBar.Name = "bt_SoundLendBar"
        Me.bt_SoundLendBar.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundLendBar.TabIndex = 6
        Me.bt_SoundLendBar.Text = "試聴"
        '
        'cb_SoundLendNg
        '
        Me.cb_SoundLendNg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundLendNg.Location = New System.Drawing.Point(136, 72)
        Me.cb_SoundLendNg.Name = "cb_SoundLendNg"
        Me.cb_SoundLendNg.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundLendNg.TabIndex = 5
        '
        'cb_SoundLendOk
        '
        Me.cb_SoundLendOk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundLendOk.Location = New System.Drawing.Point(136, 48)
        Me.cb_SoundLendOk.Name = "cb_SoundLendOk"
        Me.cb_SoundLendOk.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundLendOk.TabIndex = 4
        '
        'cb_SoundLendBar
        '
        Me.cb_SoundLendBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundLendBar.Location = New System.Drawing.Point(136, 24)
        Me.cb_SoundLendBar.Name = "cb_SoundLendBar"
        Me.cb_SoundLendBar.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundLendBar.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 24)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "上記以外"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "正常終了"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "バーコード読込"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.bt_SoundRetrNg)
        Me.GroupBox2.Controls.Add(Me.bt_SoundRetrOk)
        Me.GroupBox2.Controls.Add(Me.bt_SoundRetrBar)
        Me.GroupBox2.Controls.Add(Me.cb_SoundRetrNg)
        Me.GroupBox2.Controls.Add(Me.cb_SoundRetrOk)
        Me.GroupBox2.Controls.Add(Me.cb_SoundRetrBar)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Location = New System.Drawing.Point(56, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(616, 120)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "返却音"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Location = New System.Drawing.Point(344, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(242, 82)
        Me.Panel3.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Location = New System.Drawing.Point(2, 2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(238, 78)
        Me.Panel4.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(136, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 16)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "buuu.wav"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(136, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 16)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "pikoon2.wav"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(136, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(128, 16)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "pui.wav"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(120, 56)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(16, 16)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "："
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(120, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 16)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "："
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(120, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(16, 16)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "："
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(24, 56)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 16)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "上記以外"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(24, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 16)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "正常終了"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(24, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(128, 16)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "バーコード読込"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(96, 16)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "お奨めの音は"
        '
        'bt_SoundRetrNg
        '
        Me.bt_SoundRetrNg.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundRetrNg.Location = New System.Drawing.Point(280, 72)
        Me.bt_SoundRetrNg.Name = "bt_SoundRetrNg"
        Me.bt_SoundRetrNg.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundRetrNg.TabIndex = 8
        Me.bt_SoundRetrNg.Text = "試聴"
        '
        'bt_SoundRetrOk
        '
        Me.bt_SoundRetrOk.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundRetrOk.Location = New System.Drawing.Point(280, 48)
        Me.bt_SoundRetrOk.Name = "bt_SoundRetrOk"
        Me.bt_SoundRetrOk.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundRetrOk.TabIndex = 7
        Me.bt_SoundRetrOk.Text = "試聴"
        '
        'bt_SoundRetrBar
        '
        Me.bt_SoundRetrBar.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SoundRetrBar.Location = New System.Drawing.Point(280, 24)
        Me.bt_SoundRetrBar.Name = "bt_SoundRetrBar"
        Me.bt_SoundRetrBar.Size = New System.Drawing.Size(48, 24)
        Me.bt_SoundRetrBar.TabIndex = 6
        Me.bt_SoundRetrBar.Text = "試聴"
        '
        'cb_SoundRetrNg
        '
        Me.cb_SoundRetrNg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundRetrNg.Location = New System.Drawing.Point(136, 72)
        Me.cb_SoundRetrNg.Name = "cb_SoundRetrNg"
        Me.cb_SoundRetrNg.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundRetrNg.TabIndex = 5
        '
        'cb_SoundRetrOk
        '
        Me.cb_SoundRetrOk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundRetrOk.Location = New System.Drawing.Point(136, 48)
        Me.cb_SoundRetrOk.Name = "cb_SoundRetrOk"
        Me.cb_SoundRetrOk.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundRetrOk.TabIndex = 4
        '
        'cb_SoundRetrBar
        '
        Me.cb_SoundRetrBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_SoundRetrBar.Location = New System.Drawing.Point(136, 24)
        Me.cb_SoundRetrBar.Name = "cb_SoundRetrBar"
        Me.cb_SoundRetrBar.Size = New System.Drawing.Size(128, 23)
        Me.cb_SoundRetrBar.TabIndex = 3
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(24, 72)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 24)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "上記以外"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(24, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(120, 24)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "正常終了"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(24, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 24)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "バーコード読込"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ret
        '
        Me.bt_ret.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ret.Location = New System.Drawing.Point(560, 320)
        Me.bt_ret.Name = "bt_ret"
        Me.bt_ret.Size = New System.Drawing.Size(112, 32)
        Me.bt_ret.TabIndex = 4
        Me.bt_ret.Text = "戻る"
        '
        'bt_save
        '
        Me.bt_save.BackColor = System.Drawing.SystemColors.Control
        Me.bt_save.Location = New System.Drawing.Point(424, 320)
        Me.bt_save.Name = "bt_save"
        Me.bt_save.Size = New System.Drawing.Size(120, 32)
        Me.bt_save.TabIndex = 5
        Me.bt_save.Text = "変更を保存する"
        Me.bt_save.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel5.Controls.Add(Me.Label28)
        Me.Panel5.Location = New System.Drawing.Point(232, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(440, 48)
        Me.Panel5.TabIndex = 6
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(8, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(424, 40)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "操作音はこのパソコンにのみ設定されます。複数台に設定する時は各パソコンで設定を行なってください。また、スピーカなどが別途必要なパソコンもありますので音がある環境であ" & _
        "ることをご確認下さい。"
        '
        'Sys700_05_Sound23
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(706, 367)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.bt_save)
        Me.Controls.Add(Me.bt_ret)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys700_05_Sound23"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "貸出・返却 音設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

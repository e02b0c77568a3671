Partial Class Sys700_14
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

#Region " Protected - 破棄                        Dispose() "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region " コンポーネント デザイナーで必要な変数です。 "
    Private components As System.ComponentModel.IContainer
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_14))
        Me.Label5 = New System.Windows.Forms.Label
        Me.Sys714Menu08 = New System.Windows.Forms.Label
        Me.pnl_Select_JboxV1File = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.cb_NotConvd0x = New System.Windows.Forms.CheckBox
        Me.lb_ConvStart2 = New System.Windows.Forms.Label
        Me.JboxV45_Path = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SelDir = New System.Windows.Forms.Label
        Me.bt_ConvStart2 = New System.Windows.Forms.Button
        Me.pnl_NotlDbDir = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.grp_m01 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.rb_m01_type3 = New System.Windows.Forms.RadioButton
        Me.grp_m01_type3 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.rb_m01_type2 = New System.Windows.Forms.RadioButton
        Me.grp_m01_type2 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.rb_m01_type1 = New System.Windows.Forms.RadioButton
        Me.grp_m01_type1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.pnl_Select_JboxV1File.SuspendLayout()
        Me.pnl_NotlDbDir.SuspendLayout()
        Me.grp_m01.SuspendLayout()
        Me.grp_m01_type3.SuspendLayout()
        Me.grp_m01_type2.SuspendLayout()
        Me.grp_m01_type1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(440, 40)
        Me.Label5.TabIndex = 118
        Me.Label5.Text = "情報ＢＯＸＶ４.５データ変換"
        '
        'Sys714Menu08
        '
        Me.Sys714Menu08.Image = CType(resources.GetObject("Sys714Menu08.Image"), System.Drawing.Image)
        Me.Sys714Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys714Menu08.Name = "Sys714Menu08"
        Me.Sys714Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys714Menu08.TabIndex = 117
        '
        'pnl_Select_JboxV1File
        '
        Me.pnl_Select_JboxV1File.Controls.Add(Me.Label15)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.Label14)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.cb_NotConvd0x)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.lb_ConvStart2)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.JboxV45_Path)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.Label6)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.SelDir)
        Me.pnl_Select_JboxV1File.Controls.Add(Me.bt_ConvStart2)
        Me.pnl_Select_JboxV1File.Location = New System.Drawing.Point(56, 104)
        Me.pnl_Select_JboxV1File.Name = "pnl_Select_JboxV1File"
        Me.pnl_Select_JboxV1File.Size = New System.Drawing.Size(824, 144)
        Me.pnl_Select_JboxV1File.TabIndex = 119
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(240, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(504, 16)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "貸出返却履歴の変換にはデータ数により数時間以上かかることがあります"
        '
        'cb_NotConvd0x
        '
        Me.cb_NotConvd0x.Location = New System.Drawing.Point(216, 80)
        Me.cb_NotConvd0x.Name = "cb_NotConvd0x"
        Me.cb_NotConvd0x.Size = New System.Drawing.Size(248, 24)
        Me.cb_NotConvd0x.TabIndex = 18
        Me.cb_NotConvd0x.Text = "貸出返却履歴を変換しない。"
        '
        'lb_ConvStart2
        '
        Me.lb_ConvStart2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_ConvStart2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lb_ConvStart2.Location = New System.Drawing.Point(480, 56)
        Me.lb_ConvStart2.Name = "lb_ConvStart2"
        Me.lb_ConvStart2.Size = New System.Drawing.Size(256, 24)
        Me.lb_ConvStart2.TabIndex = 17
        Me.lb_ConvStart2.Text = "変換後は自動的にログアウトします。"
        Me.lb_ConvStart2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lb_ConvStart2.Visible = False
        '
        'JboxV45_Path
        '
        Me.JboxV45_Path.BackColor = System.Drawing.Color.White
        Me.JboxV45_Path.Location = New System.Drawing.Point(216, 16)
        Me.JboxV45_Path.Name = "JboxV45_Path"
        Me.JboxV45_Path.Size = New System.Drawing.Size(504, 24)
        Me.JboxV45_Path.TabIndex = 14
        Me.JboxV45_Path.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(232, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "情報ＢＯＸＶ４.５データファイル"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SelDir
        '
        Me.SelDir.Image = CType(resources.GetObject("SelDir.Image"), System.Drawing.Image)
        Me.SelDir.Location = New System.Drawing.Point(744, 16)
        Me.SelDir.Name = "SelDir"
        Me.SelDir.Size = New System.Drawing.Size(71, 28)
        Me.SelDir.TabIndex = 13
        Me.SelDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ConvStart2
        '
        Me.bt_ConvStart2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ConvStart2.ForeColor = System.Drawing.Color.Black
        Me.bt_ConvStart2.Location = New System.Drawing.Point(744, 48)
        Me.bt_ConvStart2.Name = "bt_ConvStart2"
        Me.bt_ConvStart2.Size = New System.Drawing.Size(72, 32)
        Me.bt_ConvStart2.TabIndex = 15
        Me.bt_ConvStart2.Text = "変換"
        Me.bt_ConvStart2.Visible = False
        '
        'pnl_NotlDbDir
        '
        Me.pnl_NotlDbDir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_NotlDbDir.Controls.Add(Me.Label1)
        Me.pnl_NotlDbDir.Location = New System.Drawing.Point(56, 256)
        Me.pnl_NotlDbDir.Name = "pnl_NotlDbDir"
        Me.pnl_NotlDbDir.Size = New System.Drawing.Size(824, 96)
        Me.pnl_NotlDbDir.TabIndex = 120
        Me.pnl_NotlDbDir.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(672, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "情報ＢＯＸＶ４.５データ変換で一部のデータベースが欠落してて変換できません。"
        '
        'grp_m01
        '
        Me.grp_m01.Controls.Add(Me.Label13)
        Me.grp_m01.Controls.Add(Me.rb_m01_type3)
        Me.grp_m01.Controls.Add(Me.grp_m01_type3)
        Me.grp_m01.Controls.Add(Me.rb_m01_type2)
        Me.grp_m01.Controls.Add(Me.grp_m01_type2)
        Me.grp_m01.Controls.Add(Me.rb_m01_type1)
        Me.grp_m01.Controls.Add(Me.grp_m01_type1)
        Me.grp_m01.Location = New System.Drawing.Point(64, 360)
        Me.grp_m01.Name = "grp_m01"
        Me.grp_m01.Size = New System.Drawing.Size(648, 288)
        Me.grp_m01.TabIndex = 121
        Me.grp_m01.TabStop = False
        Me.grp_m01.Text = "学年コードの変換"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(32, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(520, 29)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "利用者の学年範囲を選んでください。"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rb_m01_type3
        '
        Me.rb_m01_type3.Location = New System.Drawing.Point(448, 56)
        Me.rb_m01_type3.Name = "rb_m01_type3"
        Me.rb_m01_type3.Size = New System.Drawing.Size(128, 24)
        Me.rb_m01_type3.TabIndex = 5
        Me.rb_m01_type3.Text = "小中一貫タイプ"
        '
        'grp_m01_type3
        '
        Me.grp_m01_type3.Controls.Add(Me.Label10)
        Me.grp_m01_type3.Controls.Add(Me.Label11)
        Me.grp_m01_type3.Controls.Add(Me.Label12)
        Me.grp_m01_type3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_m01_type3.Location = New System.Drawing.Point(440, 56)
        Me.grp_m01_type3.Name = "grp_m01_type3"
        Me.grp_m01_type3.Size = New System.Drawing.Size(152, 216)
        Me.grp_m01_type3.TabIndex = 4
        Me.grp_m01_type3.TabStop = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(56, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 176)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "→→→→→→→→→"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(80, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 168)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "小１小２小３小４小５小６中１中２中３"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(32, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 176)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "123456789"
        '
        'rb_m01_type2
        '
        Me.rb_m01_type2.Location = New System.Drawing.Point(256, 56)
        Me.rb_m01_type2.Name = "rb_m01_type2"
        Me.rb_m01_type2.Size = New System.Drawing.Size(128, 24)
        Me.rb_m01_type2.TabIndex = 3
        Me.rb_m01_type2.Text = "中学校タイプ"
        '
        'grp_m01_type2
        '
        Me.grp_m01_type2.Controls.Add(Me.Label7)
        Me.grp_m01_type2.Controls.Add(Me.Label8)
        Me.grp_m01_type2.Controls.Add(Me.Label9)
        Me.grp_m01_type2.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_m01_type2.Location = New System.Drawing.Point(248, 56)
        Me.grp_m01_type2.Name = "grp_m01_type2"
        Me.grp_m01_type2.Size = New System.Drawing.Size(152, 216)
        Me.grp_m01_type2.TabIndex = 2
        Me.grp_m01_type2.TabStop = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(56, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 176)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "→→→"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(80, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 168)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "中１中２中３"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 176)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "123"
        '
        'rb_m01_type1
        '
        Me.rb_m01_type1.Checked = True
        Me.rb_m01_type1.Location = New System.Drawing.Point(64, 54)
        Me.rb_m01_type1.Name = "rb_m01_type1"
        Me.rb_m01_type1.Size = New System.Drawing.Size(128, 24)
        Me.rb_m01_type1.TabIndex = 1
        Me.rb_m01_type1.TabStop = True
        Me.rb_m01_type1.Text = "小学校タイプ"
        '
        'grp_m01_type1
        '
        Me.grp_m01_type1.Controls.Add(Me.Label4)
        Me.grp_m01_type1.Controls.Add(Me.Label3)
        Me.grp_m01_type1.Controls.Add(Me.Label2)
        Me.grp_m01_type1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_m01_type1.Location = New System.Drawing.Point(56, 56)
        Me.grp_m01_type1.Name = "grp_m01_type1"
        Me.grp_m01_type1.Size = New System.Drawing.Size(152, 216)
        Me.grp_m01_type1.TabIndex = 0
        Me.grp_m01_type1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(56, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 176)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "→→→→→→"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(80, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 168)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "小１小２小３小４小５小６"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 176)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "123456"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(240, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(504, 16)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "変換を行わない場合は貸し出し中の情報も同時に失われます。"
        '
        'Sys700_14
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.grp_m01)
        Me.Controls.Add(Me.pnl_NotlDbDir)
        Me.Controls.Add(Me.pnl_Select_JboxV1File)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Sys714Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys700_14"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_Select_JboxV1File.ResumeLayout(False)
        Me.pnl_NotlDbDir.ResumeLayout(False)
        Me.grp_m01.ResumeLayout(False)
        Me.grp_m01_type3.ResumeLayout(False)
        Me.grp_m01_type2.ResumeLayout(False)
        Me.grp_m01_type1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnl_Select_JboxV1File As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents SelDir As System.Windows.Forms.Label
    Friend WithEvents bt_ConvStart2 As System.Windows.Forms.Button
    Friend WithEvents Sys714Menu08 As System.Windows.Forms.Label
    Public WithEvents JboxV45_Path As System.Windows.Forms.Label
    Friend WithEvents pnl_NotlDbDir As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grp_m01 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents rb_m01_type1 As System.Windows.Forms.RadioButton
    Friend WithEvents grp_m01_type1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_m01_type2 As System.Windows.Forms.RadioButton
    Friend WithEvents grp_m01_type2 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_m01_type3 As System.Windows.Forms.RadioButton
    Friend WithEvents grp_m01_type3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lb_ConvStart2 As System.Windows.Forms.Label
    Friend WithEvents cb_NotConvd0x As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class

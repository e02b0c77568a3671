Partial Class Sys400_04
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents i_e_m30_receiveday As Date_YYYYMMDD
    Friend WithEvents i_e_m30_instime As Date_YYYYMMDD
    Friend WithEvents i_e_m30_updtime As Date_YYYYMMDD
    Friend WithEvents i_e_m30_lossday As Date_YYYYMMDD
    Friend WithEvents i_e_m30_removeday As Date_YYYYMMDD
    Friend WithEvents i_s_m30_lossday As Date_YYYYMMDD
    Friend WithEvents i_s_m30_removeday As Date_YYYYMMDD
    Public WithEvents Bt_EXEC As System.Windows.Forms.Button
    Public WithEvents Bt_TEST As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
#Region " Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_04))
        Me.Sys404Menu08 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rb_list6 = New System.Windows.Forms.RadioButton()
        Me.rb_list5 = New System.Windows.Forms.RadioButton()
        Me.rb_list4 = New System.Windows.Forms.RadioButton()
        Me.rb_list3 = New System.Windows.Forms.RadioButton()
        Me.rb_list2 = New System.Windows.Forms.RadioButton()
        Me.rb_list1 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rb_type4 = New System.Windows.Forms.RadioButton()
        Me.rb_type5 = New System.Windows.Forms.RadioButton()
        Me.rb_type3 = New System.Windows.Forms.RadioButton()
        Me.rb_type2 = New System.Windows.Forms.RadioButton()
        Me.rb_type1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.i_e_m30_receiveday = New Date_YYYYMMDD()
        Me.i_e_m30_instime = New Date_YYYYMMDD()
        Me.i_e_m30_updtime = New Date_YYYYMMDD()
        Me.i_e_m30_lossday = New Date_YYYYMMDD()
        Me.i_e_m30_removeday = New Date_YYYYMMDD()
        Me.i_s_m30_receiveday = New Date_YYYYMMDD()
        Me.i_s_m30_instime = New Date_YYYYMMDD()
        Me.i_s_m30_updtime = New Date_YYYYMMDD()
        Me.i_s_m30_lossday = New Date_YYYYMMDD()
        Me.i_s_m30_removeday = New Date_YYYYMMDD()
        Me.i_m30_another = New System.Windows.Forms.ComboBox()
        Me.i_m31_code = New System.Windows.Forms.ComboBox()
        Me.i_m04_code_m37_code = New System.Windows.Forms.ComboBox()
        Me.i_m30_stopflg = New System.Windows.Forms.ComboBox()
        Me.i_m03_code = New System.Windows.Forms.ComboBox()
        Me.i_m05_code = New System.Windows.Forms.ComboBox()
        Me.i_m30_ndc = New System.Windows.Forms.ComboBox()
        Me.i_m15_code = New System.Windows.Forms.ComboBox()
        Me.i_e_m30_price = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.i_s_m30_price = New System.Windows.Forms.TextBox()
        Me.l_m30_price = New System.Windows.Forms.Label()
        Me.l_m04_code_m37_code = New System.Windows.Forms.Label()
        Me.l_m03_code = New System.Windows.Forms.Label()
        Me.l_m31_code = New System.Windows.Forms.Label()
        Me.l_m05_code = New System.Windows.Forms.Label()
        Me.l_m30_another = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.i_e_j23_rnameykey = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.i_s_j23_rnameykey = New System.Windows.Forms.TextBox()
        Me.i_e_m30_code = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.l_m30_ndc = New System.Windows.Forms.Label()
        Me.l_m30_stopflg = New System.Windows.Forms.Label()
        Me.l_m30_lossday = New System.Windows.Forms.Label()
        Me.l_m30_updtime = New System.Windows.Forms.Label()
        Me.l_m30_instime = New System.Windows.Forms.Label()
        Me.l_m30_receiveday = New System.Windows.Forms.Label()
        Me.l_j23_rnameykey = New System.Windows.Forms.Label()
        Me.i_s_m30_code = New System.Windows.Forms.TextBox()
        Me.l_m30_code = New System.Windows.Forms.Label()
        Me.l_m30_removeday = New System.Windows.Forms.Label()
        Me.l_m15_code = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.p_sort1 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rb_ChrCode1_2 = New System.Windows.Forms.RadioButton()
        Me.rb_ChrCode1_1 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.p_sort6 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.rb_Odr6_7 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_8 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_6 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_1 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_3 = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.rb_Odr6_2 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_5 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr6_4 = New System.Windows.Forms.RadioButton()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.RadioButton31 = New System.Windows.Forms.RadioButton()
        Me.RadioButton32 = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.p_sort5 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.rb_Odr5_7 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_8 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_6 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_1 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_3 = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rb_Odr5_2 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_5 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr5_4 = New System.Windows.Forms.RadioButton()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.RadioButton23 = New System.Windows.Forms.RadioButton()
        Me.RadioButton24 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.p_sort4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.rb_Odr4_7 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_8 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_6 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_1 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_3 = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.rb_Odr4_2 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_5 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr4_4 = New System.Windows.Forms.RadioButton()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.p_sort3 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.rb_Odr3_7 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_8 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_6 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_1 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_3 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rb_Odr3_2 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_5 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr3_4 = New System.Windows.Forms.RadioButton()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.p_sort2 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.rb_Odr2_6 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr2_1 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr2_3 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rb_Odr2_2 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr2_5 = New System.Windows.Forms.RadioButton()
        Me.rb_Odr2_4 = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.rb_ChrCode2_2 = New System.Windows.Forms.RadioButton()
        Me.rb_ChrCode2_1 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.pnl_PrinterOutput = New System.Windows.Forms.Panel()
        Me.cb_WriteCond = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.pnl_FileOutput = New System.Windows.Forms.Panel()
        Me.l_SaveFolder = New System.Windows.Forms.Label()
        Me.bt_SaveFolder = New System.Windows.Forms.Button()
        Me.l_SaveName = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Bt_EXEC = New System.Windows.Forms.Button()
        Me.Bt_TEST = New System.Windows.Forms.Button()
        Me.l_disp_count = New System.Windows.Forms.Label()
        Me.Make_j23_book6 = New System.Windows.Forms.Button()
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl()
        Me.l_convPercent = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.p_sort1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.p_sort6.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.p_sort5.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.p_sort4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.p_sort3.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.p_sort2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.pnl_PrinterOutput.SuspendLayout()
        Me.pnl_FileOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys404Menu08
        '
        Me.Sys404Menu08.Image = CType(resources.GetObject("Sys404Menu08.Image"), System.Drawing.Image)
        Me.Sys404Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys404Menu08.Name = "Sys404Menu08"
        Me.Sys404Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys404Menu08.TabIndex = 11
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Location = New System.Drawing.Point(80, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(872, 48)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "出力種類"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_list6)
        Me.Panel1.Controls.Add(Me.rb_list5)
        Me.Panel1.Controls.Add(Me.rb_list4)
        Me.Panel1.Controls.Add(Me.rb_list3)
        Me.Panel1.Controls.Add(Me.rb_list2)
        Me.Panel1.Controls.Add(Me.rb_list1)
        Me.Panel1.Location = New System.Drawing.Point(32, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(816, 24)
        Me.Panel1.TabIndex = 0
        '
        'rb_list6
        '
        Me.rb_list6.Location = New System.Drawing.Point(552, 0)
        Me.rb_list6.Name = "rb_list6"
        Me.rb_list6.Size = New System.Drawing.Size(112, 24)
        Me.rb_list6.TabIndex = 5
        Me.rb_list6.Text = "除籍台帳(N)"
        '
        'rb_list5
        '
        Me.rb_list5.Location = New System.Drawing.Point(448, 0)
        Me.rb_list5.Name = "rb_list5"
        Me.rb_list5.Size = New System.Drawing.Size(112, 24)
        Me.rb_list5.TabIndex = 4
        Me.rb_list5.Text = "除籍台帳"
        '
        'rb_list4
        '
        Me.rb_list4.Location = New System.Drawing.Point(336, 0)
        Me.rb_list4.Name = "rb_list4"
        Me.rb_list4.Size = New System.Drawing.Size(112, 24)
        Me.rb_list4.TabIndex = 3
        Me.rb_list4.Text = "紛失台帳"
        '
        'rb_list3
        '
        Me.rb_list3.Location = New System.Drawing.Point(224, 0)
        Me.rb_list3.Name = "rb_list3"
        Me.rb_list3.Size = New System.Drawing.Size(112, 24)
        Me.rb_list3.TabIndex = 2
        Me.rb_list3.Text = "不明台帳"
        '
        'rb_list2
        '
        Me.rb_list2.Location = New System.Drawing.Point(112, 0)
        Me.rb_list2.Name = "rb_list2"
        Me.rb_list2.Size = New System.Drawing.Size(112, 24)
        Me.rb_list2.TabIndex = 1
        Me.rb_list2.Text = "蔵書台帳(B)"
        '
        'rb_list1
        '
        Me.rb_list1.Location = New System.Drawing.Point(0, 0)
        Me.rb_list1.Name = "rb_list1"
        Me.rb_list1.Size = New System.Drawing.Size(112, 24)
        Me.rb_list1.TabIndex = 0
        Me.rb_list1.Text = "蔵書台帳(A)"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rb_type4)
        Me.Panel2.Controls.Add(Me.rb_type5)
        Me.Panel2.Controls.Add(Me.rb_type3)
        Me.Panel2.Controls.Add(Me.rb_type2)
        Me.Panel2.Controls.Add(Me.rb_type1)
        Me.Panel2.Location = New System.Drawing.Point(32, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(816, 24)
        Me.Panel2.TabIndex = 1
        '
        'rb_type4
        '
        Me.rb_type4.Location = New System.Drawing.Point(384, 0)
        Me.rb_type4.Name = "rb_type4"
        Me.rb_type4.Size = New System.Drawing.Size(144, 24)
        Me.rb_type4.TabIndex = 9
        Me.rb_type4.Text = "ファイル出力(XLS)"
        '
        'rb_type5
        '
        Me.rb_type5.Location = New System.Drawing.Point(528, 0)
        Me.rb_type5.Name = "rb_type5"
        Me.rb_type5.Size = New System.Drawing.Size(144, 24)
        Me.rb_type5.TabIndex = 10
        Me.rb_type5.Text = "ファイル出力(XML)"
        Me.rb_type5.Visible = False
        '
        'rb_type3
        '
        Me.rb_type3.Location = New System.Drawing.Point(240, 0)
        Me.rb_type3.Name = "rb_type3"
        Me.rb_type3.Size = New System.Drawing.Size(144, 24)
        Me.rb_type3.TabIndex = 8
        Me.rb_type3.Text = "ファイル出力(CSV)"
        '
        'rb_type2
        '
        Me.rb_type2.Location = New System.Drawing.Point(96, 0)
        Me.rb_type2.Name = "rb_type2"
        Me.rb_type2.Size = New System.Drawing.Size(144, 24)
        Me.rb_type2.TabIndex = 7
        Me.rb_type2.Text = "ファイル出力(TSV)"
        '
        'rb_type1
        '
        Me.rb_type1.Location = New System.Drawing.Point(0, 0)
        Me.rb_type1.Name = "rb_type1"
        Me.rb_type1.Size = New System.Drawing.Size(88, 24)
        Me.rb_type1.TabIndex = 6
        Me.rb_type1.Text = "印刷出力"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Location = New System.Drawing.Point(80, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(872, 48)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出力形式"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.i_e_m30_receiveday)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_instime)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_updtime)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_lossday)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_removeday)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_receiveday)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_instime)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_updtime)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_lossday)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_removeday)
        Me.GroupBox3.Controls.Add(Me.i_m30_another)
        Me.GroupBox3.Controls.Add(Me.i_m31_code)
        Me.GroupBox3.Controls.Add(Me.i_m04_code_m37_code)
        Me.GroupBox3.Controls.Add(Me.i_m30_stopflg)
        Me.GroupBox3.Controls.Add(Me.i_m03_code)
        Me.GroupBox3.Controls.Add(Me.i_m05_code)
        Me.GroupBox3.Controls.Add(Me.i_m30_ndc)
        Me.GroupBox3.Controls.Add(Me.i_m15_code)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_price)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_price)
        Me.GroupBox3.Controls.Add(Me.l_m30_price)
        Me.GroupBox3.Controls.Add(Me.l_m04_code_m37_code)
        Me.GroupBox3.Controls.Add(Me.l_m03_code)
        Me.GroupBox3.Controls.Add(Me.l_m31_code)
        Me.GroupBox3.Controls.Add(Me.l_m05_code)
        Me.GroupBox3.Controls.Add(Me.l_m30_another)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.i_e_j23_rnameykey)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.i_s_j23_rnameykey)
        Me.GroupBox3.Controls.Add(Me.i_e_m30_code)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.l_m30_ndc)
        Me.GroupBox3.Controls.Add(Me.l_m30_stopflg)
        Me.GroupBox3.Controls.Add(Me.l_m30_lossday)
        Me.GroupBox3.Controls.Add(Me.l_m30_updtime)
        Me.GroupBox3.Controls.Add(Me.l_m30_instime)
        Me.GroupBox3.Controls.Add(Me.l_m30_receiveday)
        Me.GroupBox3.Controls.Add(Me.l_j23_rnameykey)
        Me.GroupBox3.Controls.Add(Me.i_s_m30_code)
        Me.GroupBox3.Controls.Add(Me.l_m30_code)
        Me.GroupBox3.Controls.Add(Me.l_m30_removeday)
        Me.GroupBox3.Controls.Add(Me.l_m15_code)
        Me.GroupBox3.Location = New System.Drawing.Point(80, 176)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(496, 376)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "出力条件"
        '
        'i_e_m30_receiveday
        '
        Me.i_e_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_receiveday.Location = New System.Drawing.Point(320, 72)
        Me.i_e_m30_receiveday.Name = "i_e_m30_receiveday"
        Me.i_e_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_receiveday.TabIndex = 16
        '
        'i_e_m30_instime
        '
        Me.i_e_m30_instime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_instime.Location = New System.Drawing.Point(320, 96)
        Me.i_e_m30_instime.Name = "i_e_m30_instime"
        Me.i_e_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_instime.TabIndex = 18
        '
        'i_e_m30_updtime
        '
        Me.i_e_m30_updtime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_updtime.Location = New System.Drawing.Point(320, 120)
        Me.i_e_m30_updtime.Name = "i_e_m30_updtime"
        Me.i_e_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_updtime.TabIndex = 20
        '
        'i_e_m30_lossday
        '
        Me.i_e_m30_lossday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_lossday.Location = New System.Drawing.Point(320, 144)
        Me.i_e_m30_lossday.Name = "i_e_m30_lossday"
        Me.i_e_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_lossday.TabIndex = 22
        '
        'i_e_m30_removeday
        '
        Me.i_e_m30_removeday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_removeday.Location = New System.Drawing.Point(320, 168)
        Me.i_e_m30_removeday.Name = "i_e_m30_removeday"
        Me.i_e_m30_removeday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_removeday.TabIndex = 24
        '
        'i_s_m30_receiveday
        '
        Me.i_s_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_receiveday.Location = New System.Drawing.Point(136, 72)
        Me.i_s_m30_receiveday.Name = "i_s_m30_receiveday"
        Me.i_s_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_receiveday.TabIndex = 15
        '
        'i_s_m30_instime
        '
        Me.i_s_m30_instime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_instime.Location = New System.Drawing.Point(136, 96)
        Me.i_s_m30_instime.Name = "i_s_m30_instime"
        Me.i_s_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_instime.TabIndex = 17
        '
        'i_s_m30_updtime
        '
        Me.i_s_m30_updtime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_updtime.Location = New System.Drawing.Point(136, 120)
        Me.i_s_m30_updtime.Name = "i_s_m30_updtime"
        Me.i_s_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_updtime.TabIndex = 19
        '
        'i_s_m30_lossday
        '
        Me.i_s_m30_lossday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_lossday.Location = New System.Drawing.Point(136, 144)
        Me.i_s_m30_lossday.Name = "i_s_m30_lossday"
        Me.i_s_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_lossday.TabIndex = 21
        '
        'i_s_m30_removeday
        '
        Me.i_s_m30_removeday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_removeday.Location = New System.Drawing.Point(136, 168)
        Me.i_s_m30_removeday.Name = "i_s_m30_removeday"
        Me.i_s_m30_removeday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_removeday.TabIndex = 23
        '
        'i_m30_another
        '
        Me.i_m30_another.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_another.Location = New System.Drawing.Point(376, 240)
        Me.i_m30_another.Name = "i_m30_another"
        Me.i_m30_another.Size = New System.Drawing.Size(96, 23)
        Me.i_m30_another.TabIndex = 30
        '
        'i_m31_code
        '
        Me.i_m31_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m31_code.Location = New System.Drawing.Point(136, 288)
        Me.i_m31_code.Name = "i_m31_code"
        Me.i_m31_code.Size = New System.Drawing.Size(336, 23)
        Me.i_m31_code.TabIndex = 32
        '
        'i_m04_code_m37_code
        '
        Me.i_m04_code_m37_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m04_code_m37_code.Location = New System.Drawing.Point(136, 336)
        Me.i_m04_code_m37_code.Name = "i_m04_code_m37_code"
        Me.i_m04_code_m37_code.Size = New System.Drawing.Size(152, 23)
        Me.i_m04_code_m37_code.TabIndex = 34
        '
        'i_m30_stopflg
        '
        Me.i_m30_stopflg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_stopflg.Items.AddRange(New Object() {"", "禁帯", "禁帯以外"})
        Me.i_m30_stopflg.Location = New System.Drawing.Point(376, 216)
        Me.i_m30_stopflg.Name = "i_m30_stopflg"
        Me.i_m30_stopflg.Size = New System.Drawing.Size(96, 23)
        Me.i_m30_stopflg.TabIndex = 28
        '
        'i_m03_code
        '
        Me.i_m03_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m03_code.Location = New System.Drawing.Point(136, 312)
        Me.i_m03_code.Name = "i_m03_code"
        Me.i_m03_code.Size = New System.Drawing.Size(152, 23)
        Me.i_m03_code.TabIndex = 33
        '
        'i_m05_code
        '
        Me.i_m05_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m05_code.Location = New System.Drawing.Point(136, 264)
        Me.i_m05_code.Name = "i_m05_code"
        Me.i_m05_code.Size = New System.Drawing.Size(336, 23)
        Me.i_m05_code.TabIndex = 31
        '
        'i_m30_ndc
        '
        Me.i_m30_ndc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_ndc.Location = New System.Drawing.Point(136, 240)
        Me.i_m30_ndc.Name = "i_m30_ndc"
        Me.i_m30_ndc.Size = New System.Drawing.Size(152, 23)
        Me.i_m30_ndc.TabIndex = 29
        '
        'i_m15_code
        '
        Me.i_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m15_code.Location = New System.Drawing.Point(136, 216)
        Me.i_m15_code.Name = "i_m15_code"
        Me.i_m15_code.Size = New System.Drawing.Size(152, 23)
        Me.i_m15_code.TabIndex = 27
        '
        'i_e_m30_price
        '
        Me.i_e_m30_price.Location = New System.Drawing.Point(320, 192)
        Me.i_e_m30_price.Name = "i_e_m30_price"
        Me.i_e_m30_price.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_price.TabIndex = 26
        Me.i_e_m30_price.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(296, 192)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(16, 22)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "～"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_m30_price
        '
        Me.i_s_m30_price.Location = New System.Drawing.Point(136, 192)
        Me.i_s_m30_price.Name = "i_s_m30_price"
        Me.i_s_m30_price.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_price.TabIndex = 25
        Me.i_s_m30_price.Text = ""
        '
        'l_m30_price
        '
        Me.l_m30_price.Location = New System.Drawing.Point(24, 192)
        Me.l_m30_price.Name = "l_m30_price"
        Me.l_m30_price.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_price.TabIndex = 37
        Me.l_m30_price.Text = "購入価格"
        Me.l_m30_price.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m04_code_m37_code
        '
        Me.l_m04_code_m37_code.Location = New System.Drawing.Point(24, 336)
        Me.l_m04_code_m37_code.Name = "l_m04_code_m37_code"
        Me.l_m04_code_m37_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m04_code_m37_code.TabIndex = 34
        Me.l_m04_code_m37_code.Text = "受入先・寄贈者"
        Me.l_m04_code_m37_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m03_code
        '
        Me.l_m03_code.Location = New System.Drawing.Point(24, 312)
        Me.l_m03_code.Name = "l_m03_code"
        Me.l_m03_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m03_code.TabIndex = 33
        Me.l_m03_code.Text = "財源"
        Me.l_m03_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m31_code
        '
        Me.l_m31_code.Location = New System.Drawing.Point(24, 288)
        Me.l_m31_code.Name = "l_m31_code"
        Me.l_m31_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m31_code.TabIndex = 32
        Me.l_m31_code.Text = "排架場所"
        Me.l_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m05_code
        '
        Me.l_m05_code.Location = New System.Drawing.Point(24, 264)
        Me.l_m05_code.Name = "l_m05_code"
        Me.l_m05_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m05_code.TabIndex = 31
        Me.l_m05_code.Text = "場所"
        Me.l_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_another
        '
        Me.l_m30_another.Location = New System.Drawing.Point(288, 240)
        Me.l_m30_another.Name = "l_m30_another"
        Me.l_m30_another.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_another.TabIndex = 30
        Me.l_m30_another.Text = "別置記号"
        Me.l_m30_another.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(296, 168)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(16, 22)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "～"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(296, 144)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 22)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "～"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(296, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 22)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "～"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(296, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 22)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "～"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(296, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(16, 22)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_e_j23_rnameykey
        '
        Me.i_e_j23_rnameykey.Location = New System.Drawing.Point(320, 48)
        Me.i_e_j23_rnameykey.Name = "i_e_j23_rnameykey"
        Me.i_e_j23_rnameykey.Size = New System.Drawing.Size(152, 22)
        Me.i_e_j23_rnameykey.TabIndex = 14
        Me.i_e_j23_rnameykey.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(296, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 22)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_j23_rnameykey
        '
        Me.i_s_j23_rnameykey.Location = New System.Drawing.Point(136, 48)
        Me.i_s_j23_rnameykey.Name = "i_s_j23_rnameykey"
        Me.i_s_j23_rnameykey.Size = New System.Drawing.Size(152, 22)
        Me.i_s_j23_rnameykey.TabIndex = 13
        Me.i_s_j23_rnameykey.Text = ""
        '
        'i_e_m30_code
        '
        Me.i_e_m30_code.Location = New System.Drawing.Point(320, 24)
        Me.i_e_m30_code.Name = "i_e_m30_code"
        Me.i_e_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_code.TabIndex = 12
        Me.i_e_m30_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(296, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 22)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "～"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_ndc
        '
        Me.l_m30_ndc.Location = New System.Drawing.Point(24, 240)
        Me.l_m30_ndc.Name = "l_m30_ndc"
        Me.l_m30_ndc.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_ndc.TabIndex = 9
        Me.l_m30_ndc.Text = "ＮＤＣ先頭文字"
        Me.l_m30_ndc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_stopflg
        '
        Me.l_m30_stopflg.Location = New System.Drawing.Point(288, 216)
        Me.l_m30_stopflg.Name = "l_m30_stopflg"
        Me.l_m30_stopflg.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_stopflg.TabIndex = 8
        Me.l_m30_stopflg.Text = "禁帯"
        Me.l_m30_stopflg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_lossday
        '
        Me.l_m30_lossday.Location = New System.Drawing.Point(24, 144)
        Me.l_m30_lossday.Name = "l_m30_lossday"
        Me.l_m30_lossday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_lossday.TabIndex = 6
        Me.l_m30_lossday.Text = "紛失処理日"
        Me.l_m30_lossday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_updtime
        '
        Me.l_m30_updtime.Location = New System.Drawing.Point(24, 120)
        Me.l_m30_updtime.Name = "l_m30_updtime"
        Me.l_m30_updtime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_updtime.TabIndex = 5
        Me.l_m30_updtime.Text = "更新日"
        Me.l_m30_updtime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_instime
        '
        Me.l_m30_instime.Location = New System.Drawing.Point(24, 96)
        Me.l_m30_instime.Name = "l_m30_instime"
        Me.l_m30_instime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_instime.TabIndex = 4
        Me.l_m30_instime.Text = "登録日"
        Me.l_m30_instime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.Location = New System.Drawing.Point(24, 72)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_receiveday.TabIndex = 3
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_j23_rnameykey
        '
        Me.l_j23_rnameykey.Location = New System.Drawing.Point(24, 48)
        Me.l_j23_rnameykey.Name = "l_j23_rnameykey"
        Me.l_j23_rnameykey.Size = New System.Drawing.Size(112, 22)
        Me.l_j23_rnameykey.TabIndex = 2
        Me.l_j23_rnameykey.Text = "蔵書名ヨミ"
        Me.l_j23_rnameykey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_m30_code
        '
        Me.i_s_m30_code.Location = New System.Drawing.Point(136, 24)
        Me.i_s_m30_code.Name = "i_s_m30_code"
        Me.i_s_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_code.TabIndex = 11
        Me.i_s_m30_code.Text = ""
        '
        'l_m30_code
        '
        Me.l_m30_code.Location = New System.Drawing.Point(24, 24)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_code.TabIndex = 0
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_removeday
        '
        Me.l_m30_removeday.Location = New System.Drawing.Point(24, 168)
        Me.l_m30_removeday.Name = "l_m30_removeday"
        Me.l_m30_removeday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_removeday.TabIndex = 7
        Me.l_m30_removeday.Text = "除籍日"
        Me.l_m30_removeday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m15_code
        '
        Me.l_m15_code.Location = New System.Drawing.Point(24, 216)
        Me.l_m15_code.Name = "l_m15_code"
        Me.l_m15_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m15_code.TabIndex = 8
        Me.l_m15_code.Text = "メディア"
        Me.l_m15_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.p_sort1)
        Me.GroupBox4.Controls.Add(Me.p_sort6)
        Me.GroupBox4.Controls.Add(Me.p_sort5)
        Me.GroupBox4.Controls.Add(Me.p_sort4)
        Me.GroupBox4.Controls.Add(Me.p_sort3)
        Me.GroupBox4.Controls.Add(Me.p_sort2)
        Me.GroupBox4.Location = New System.Drawing.Point(600, 176)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(336, 376)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出力順/出力文字コード"
        '
        'p_sort1
        '
        Me.p_sort1.Controls.Add(Me.Label21)
        Me.p_sort1.Controls.Add(Me.Panel3)
        Me.p_sort1.Controls.Add(Me.Label2)
        Me.p_sort1.Controls.Add(Me.Label22)
        Me.p_sort1.Location = New System.Drawing.Point(8, 24)
        Me.p_sort1.Name = "p_sort1"
        Me.p_sort1.Size = New System.Drawing.Size(312, 232)
        Me.p_sort1.TabIndex = 45
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(32, 120)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(272, 24)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "（受入先コード・受入日・蔵書番号）"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_ChrCode1_2)
        Me.Panel3.Controls.Add(Me.rb_ChrCode1_1)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(272, 48)
        Me.Panel3.TabIndex = 6
        '
        'rb_ChrCode1_2
        '
        Me.rb_ChrCode1_2.Location = New System.Drawing.Point(96, 24)
        Me.rb_ChrCode1_2.Name = "rb_ChrCode1_2"
        Me.rb_ChrCode1_2.Size = New System.Drawing.Size(80, 24)
        Me.rb_ChrCode1_2.TabIndex = 8
        Me.rb_ChrCode1_2.Text = "UTF-8"
        '
        'rb_ChrCode1_1
        '
        Me.rb_ChrCode1_1.Checked = True
        Me.rb_ChrCode1_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_ChrCode1_1.Name = "rb_ChrCode1_1"
        Me.rb_ChrCode1_1.Size = New System.Drawing.Size(64, 24)
        Me.rb_ChrCode1_1.TabIndex = 7
        Me.rb_ChrCode1_1.TabStop = True
        Me.rb_ChrCode1_1.Text = "SJIS"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 24)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "TSV,CSV出力時の文字コード"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "出力の並び替え"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(24, 104)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(288, 16)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "蔵書台帳の出力順は固定で変更できません。"
        '
        'p_sort6
        '
        Me.p_sort6.Controls.Add(Me.Panel11)
        Me.p_sort6.Controls.Add(Me.Panel15)
        Me.p_sort6.Location = New System.Drawing.Point(72, 24)
        Me.p_sort6.Name = "p_sort6"
        Me.p_sort6.Size = New System.Drawing.Size(264, 344)
        Me.p_sort6.TabIndex = 49
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rb_Odr6_7)
        Me.Panel11.Controls.Add(Me.rb_Odr6_8)
        Me.Panel11.Controls.Add(Me.rb_Odr6_6)
        Me.Panel11.Controls.Add(Me.rb_Odr6_1)
        Me.Panel11.Controls.Add(Me.rb_Odr6_3)
        Me.Panel11.Controls.Add(Me.Label10)
        Me.Panel11.Controls.Add(Me.rb_Odr6_2)
        Me.Panel11.Controls.Add(Me.rb_Odr6_5)
        Me.Panel11.Controls.Add(Me.rb_Odr6_4)
        Me.Panel11.Location = New System.Drawing.Point(8, 64)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(256, 240)
        Me.Panel11.TabIndex = 14
        '
        'rb_Odr6_7
        '
        Me.rb_Odr6_7.Location = New System.Drawing.Point(24, 168)
        Me.rb_Odr6_7.Name = "rb_Odr6_7"
        Me.rb_Odr6_7.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_7.TabIndex = 10
        Me.rb_Odr6_7.Text = "点検日・蔵書番号"
        '
        'rb_Odr6_8
        '
        Me.rb_Odr6_8.Location = New System.Drawing.Point(24, 192)
        Me.rb_Odr6_8.Name = "rb_Odr6_8"
        Me.rb_Odr6_8.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_8.TabIndex = 11
        Me.rb_Odr6_8.Text = "点検日・書名ヨミ順"
        '
        'rb_Odr6_6
        '
        Me.rb_Odr6_6.Location = New System.Drawing.Point(24, 144)
        Me.rb_Odr6_6.Name = "rb_Odr6_6"
        Me.rb_Odr6_6.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_6.TabIndex = 5
        Me.rb_Odr6_6.Text = "除籍日（改頁）・書名ヨミ順"
        '
        'rb_Odr6_1
        '
        Me.rb_Odr6_1.Checked = True
        Me.rb_Odr6_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_Odr6_1.Name = "rb_Odr6_1"
        Me.rb_Odr6_1.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_1.TabIndex = 0
        Me.rb_Odr6_1.TabStop = True
        Me.rb_Odr6_1.Text = "蔵書番号"
        '
        'rb_Odr6_3
        '
        Me.rb_Odr6_3.Location = New System.Drawing.Point(24, 72)
        Me.rb_Odr6_3.Name = "rb_Odr6_3"
        Me.rb_Odr6_3.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_3.TabIndex = 1
        Me.rb_Odr6_3.Text = "除籍日・蔵書番号"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 24)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "出力の並び替え"
        '
        'rb_Odr6_2
        '
        Me.rb_Odr6_2.Location = New System.Drawing.Point(24, 48)
        Me.rb_Odr6_2.Name = "rb_Odr6_2"
        Me.rb_Odr6_2.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_2.TabIndex = 3
        Me.rb_Odr6_2.Text = "書名ヨミ順"
        '
        'rb_Odr6_5
        '
        Me.rb_Odr6_5.Location = New System.Drawing.Point(24, 120)
        Me.rb_Odr6_5.Name = "rb_Odr6_5"
        Me.rb_Odr6_5.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_5.TabIndex = 2
        Me.rb_Odr6_5.Text = "除籍日（改頁）・蔵書番号"
        '
        'rb_Odr6_4
        '
        Me.rb_Odr6_4.Location = New System.Drawing.Point(24, 96)
        Me.rb_Odr6_4.Name = "rb_Odr6_4"
        Me.rb_Odr6_4.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr6_4.TabIndex = 4
        Me.rb_Odr6_4.Text = "除籍日・書名ヨミ順"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.RadioButton31)
        Me.Panel15.Controls.Add(Me.RadioButton32)
        Me.Panel15.Controls.Add(Me.Label19)
        Me.Panel15.Location = New System.Drawing.Point(8, 8)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(208, 48)
        Me.Panel15.TabIndex = 10
        '
        'RadioButton31
        '
        Me.RadioButton31.Location = New System.Drawing.Point(100, 24)
        Me.RadioButton31.Name = "RadioButton31"
        Me.RadioButton31.Size = New System.Drawing.Size(80, 24)
        Me.RadioButton31.TabIndex = 11
        Me.RadioButton31.Text = "UTF-8"
        '
        'RadioButton32
        '
        Me.RadioButton32.Checked = True
        Me.RadioButton32.Location = New System.Drawing.Point(28, 24)
        Me.RadioButton32.Name = "RadioButton32"
        Me.RadioButton32.Size = New System.Drawing.Size(64, 24)
        Me.RadioButton32.TabIndex = 10
        Me.RadioButton32.TabStop = True
        Me.RadioButton32.Text = "SJIS"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(200, 24)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "TSV,CSV出力時の文字コード"
        '
        'p_sort5
        '
        Me.p_sort5.Controls.Add(Me.Panel9)
        Me.p_sort5.Controls.Add(Me.Panel12)
        Me.p_sort5.Location = New System.Drawing.Point(64, 24)
        Me.p_sort5.Name = "p_sort5"
        Me.p_sort5.Size = New System.Drawing.Size(272, 336)
        Me.p_sort5.TabIndex = 48
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.rb_Odr5_7)
        Me.Panel9.Controls.Add(Me.rb_Odr5_8)
        Me.Panel9.Controls.Add(Me.rb_Odr5_6)
        Me.Panel9.Controls.Add(Me.rb_Odr5_1)
        Me.Panel9.Controls.Add(Me.rb_Odr5_3)
        Me.Panel9.Controls.Add(Me.Label8)
        Me.Panel9.Controls.Add(Me.rb_Odr5_2)
        Me.Panel9.Controls.Add(Me.rb_Odr5_5)
        Me.Panel9.Controls.Add(Me.rb_Odr5_4)
        Me.Panel9.Location = New System.Drawing.Point(8, 64)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(256, 240)
        Me.Panel9.TabIndex = 13
        '
        'rb_Odr5_7
        '
        Me.rb_Odr5_7.Location = New System.Drawing.Point(24, 168)
        Me.rb_Odr5_7.Name = "rb_Odr5_7"
        Me.rb_Odr5_7.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_7.TabIndex = 10
        Me.rb_Odr5_7.Text = "点検日・蔵書番号"
        '
        'rb_Odr5_8
        '
        Me.rb_Odr5_8.Location = New System.Drawing.Point(24, 192)
        Me.rb_Odr5_8.Name = "rb_Odr5_8"
        Me.rb_Odr5_8.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_8.TabIndex = 11
        Me.rb_Odr5_8.Text = "点検日・書名ヨミ順"
        '
        'rb_Odr5_6
        '
        Me.rb_Odr5_6.Location = New System.Drawing.Point(24, 144)
        Me.rb_Odr5_6.Name = "rb_Odr5_6"
        Me.rb_Odr5_6.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_6.TabIndex = 5
        Me.rb_Odr5_6.Text = "除籍日（改頁）・書名ヨミ順"
        '
        'rb_Odr5_1
        '
        Me.rb_Odr5_1.Checked = True
        Me.rb_Odr5_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_Odr5_1.Name = "rb_Odr5_1"
        Me.rb_Odr5_1.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_1.TabIndex = 0
        Me.rb_Odr5_1.TabStop = True
        Me.rb_Odr5_1.Text = "蔵書番号"
        '
        'rb_Odr5_3
        '
        Me.rb_Odr5_3.Location = New System.Drawing.Point(24, 72)
        Me.rb_Odr5_3.Name = "rb_Odr5_3"
        Me.rb_Odr5_3.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_3.TabIndex = 1
        Me.rb_Odr5_3.Text = "除籍日・蔵書番号"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(184, 24)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "出力の並び替え"
        '
        'rb_Odr5_2
        '
        Me.rb_Odr5_2.Location = New System.Drawing.Point(24, 48)
        Me.rb_Odr5_2.Name = "rb_Odr5_2"
        Me.rb_Odr5_2.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_2.TabIndex = 3
        Me.rb_Odr5_2.Text = "書名ヨミ順"
        '
        'rb_Odr5_5
        '
        Me.rb_Odr5_5.Location = New System.Drawing.Point(24, 120)
        Me.rb_Odr5_5.Name = "rb_Odr5_5"
        Me.rb_Odr5_5.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_5.TabIndex = 2
        Me.rb_Odr5_5.Text = "除籍日（改頁）・蔵書番号"
        '
        'rb_Odr5_4
        '
        Me.rb_Odr5_4.Location = New System.Drawing.Point(24, 96)
        Me.rb_Odr5_4.Name = "rb_Odr5_4"
        Me.rb_Odr5_4.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr5_4.TabIndex = 4
        Me.rb_Odr5_4.Text = "除籍日・書名ヨミ順"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.RadioButton23)
        Me.Panel12.Controls.Add(Me.RadioButton24)
        Me.Panel12.Controls.Add(Me.Label11)
        Me.Panel12.Location = New System.Drawing.Point(8, 8)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(208, 48)
        Me.Panel12.TabIndex = 10
        '
        'RadioButton23
        '
        Me.RadioButton23.Location = New System.Drawing.Point(100, 24)
        Me.RadioButton23.Name = "RadioButton23"
        Me.RadioButton23.Size = New System.Drawing.Size(80, 24)
        Me.RadioButton23.TabIndex = 11
        Me.RadioButton23.Text = "UTF-8"
        '
        'RadioButton24
        '
        Me.RadioButton24.Checked = True
        Me.RadioButton24.Location = New System.Drawing.Point(28, 24)
        Me.RadioButton24.Name = "RadioButton24"
        Me.RadioButton24.Size = New System.Drawing.Size(64, 24)
        Me.RadioButton24.TabIndex = 10
        Me.RadioButton24.TabStop = True
        Me.RadioButton24.Text = "SJIS"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(200, 24)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "TSV,CSV出力時の文字コード"
        '
        'p_sort4
        '
        Me.p_sort4.Controls.Add(Me.Panel6)
        Me.p_sort4.Controls.Add(Me.Panel10)
        Me.p_sort4.Location = New System.Drawing.Point(48, 24)
        Me.p_sort4.Name = "p_sort4"
        Me.p_sort4.Size = New System.Drawing.Size(272, 328)
        Me.p_sort4.TabIndex = 47
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.rb_Odr4_7)
        Me.Panel6.Controls.Add(Me.rb_Odr4_8)
        Me.Panel6.Controls.Add(Me.rb_Odr4_6)
        Me.Panel6.Controls.Add(Me.rb_Odr4_1)
        Me.Panel6.Controls.Add(Me.rb_Odr4_3)
        Me.Panel6.Controls.Add(Me.Label20)
        Me.Panel6.Controls.Add(Me.rb_Odr4_2)
        Me.Panel6.Controls.Add(Me.rb_Odr4_5)
        Me.Panel6.Controls.Add(Me.rb_Odr4_4)
        Me.Panel6.Location = New System.Drawing.Point(8, 64)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(256, 240)
        Me.Panel6.TabIndex = 12
        '
        'rb_Odr4_7
        '
        Me.rb_Odr4_7.Location = New System.Drawing.Point(24, 168)
        Me.rb_Odr4_7.Name = "rb_Odr4_7"
        Me.rb_Odr4_7.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_7.TabIndex = 10
        Me.rb_Odr4_7.Text = "点検日・蔵書番号"
        '
        'rb_Odr4_8
        '
        Me.rb_Odr4_8.Location = New System.Drawing.Point(24, 192)
        Me.rb_Odr4_8.Name = "rb_Odr4_8"
        Me.rb_Odr4_8.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_8.TabIndex = 11
        Me.rb_Odr4_8.Text = "点検日・書名ヨミ順"
        '
        'rb_Odr4_6
        '
        Me.rb_Odr4_6.Location = New System.Drawing.Point(24, 144)
        Me.rb_Odr4_6.Name = "rb_Odr4_6"
        Me.rb_Odr4_6.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_6.TabIndex = 5
        Me.rb_Odr4_6.Text = "紛失処理日（改頁）・書名ヨミ順"
        '
        'rb_Odr4_1
        '
        Me.rb_Odr4_1.Checked = True
        Me.rb_Odr4_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_Odr4_1.Name = "rb_Odr4_1"
        Me.rb_Odr4_1.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_1.TabIndex = 0
        Me.rb_Odr4_1.TabStop = True
        Me.rb_Odr4_1.Text = "蔵書番号"
        '
        'rb_Odr4_3
        '
        Me.rb_Odr4_3.Location = New System.Drawing.Point(24, 72)
        Me.rb_Odr4_3.Name = "rb_Odr4_3"
        Me.rb_Odr4_3.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_3.TabIndex = 1
        Me.rb_Odr4_3.Text = "紛失処理日・蔵書番号"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(0, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(184, 24)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "出力の並び替え"
        '
        'rb_Odr4_2
        '
        Me.rb_Odr4_2.Location = New System.Drawing.Point(24, 48)
        Me.rb_Odr4_2.Name = "rb_Odr4_2"
        Me.rb_Odr4_2.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_2.TabIndex = 3
        Me.rb_Odr4_2.Text = "書名ヨミ順"
        '
        'rb_Odr4_5
        '
        Me.rb_Odr4_5.Location = New System.Drawing.Point(24, 120)
        Me.rb_Odr4_5.Name = "rb_Odr4_5"
        Me.rb_Odr4_5.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_5.TabIndex = 2
        Me.rb_Odr4_5.Text = "紛失処理日（改頁）・蔵書番号"
        '
        'rb_Odr4_4
        '
        Me.rb_Odr4_4.Location = New System.Drawing.Point(24, 96)
        Me.rb_Odr4_4.Name = "rb_Odr4_4"
        Me.rb_Odr4_4.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr4_4.TabIndex = 4
        Me.rb_Odr4_4.Text = "紛失処理日・書名ヨミ順"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.RadioButton15)
        Me.Panel10.Controls.Add(Me.RadioButton16)
        Me.Panel10.Controls.Add(Me.Label9)
        Me.Panel10.Location = New System.Drawing.Point(8, 8)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(208, 48)
        Me.Panel10.TabIndex = 10
        '
        'RadioButton15
        '
        Me.RadioButton15.Location = New System.Drawing.Point(100, 24)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(80, 24)
        Me.RadioButton15.TabIndex = 11
        Me.RadioButton15.Text = "UTF-8"
        '
        'RadioButton16
        '
        Me.RadioButton16.Checked = True
        Me.RadioButton16.Location = New System.Drawing.Point(28, 24)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(64, 24)
        Me.RadioButton16.TabIndex = 10
        Me.RadioButton16.TabStop = True
        Me.RadioButton16.Text = "SJIS"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 24)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "TSV,CSV出力時の文字コード"
        '
        'p_sort3
        '
        Me.p_sort3.Controls.Add(Me.Panel7)
        Me.p_sort3.Controls.Add(Me.Panel8)
        Me.p_sort3.Location = New System.Drawing.Point(32, 24)
        Me.p_sort3.Name = "p_sort3"
        Me.p_sort3.Size = New System.Drawing.Size(280, 312)
        Me.p_sort3.TabIndex = 46
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.rb_Odr3_7)
        Me.Panel7.Controls.Add(Me.rb_Odr3_8)
        Me.Panel7.Controls.Add(Me.rb_Odr3_6)
        Me.Panel7.Controls.Add(Me.rb_Odr3_1)
        Me.Panel7.Controls.Add(Me.rb_Odr3_3)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.rb_Odr3_2)
        Me.Panel7.Controls.Add(Me.rb_Odr3_5)
        Me.Panel7.Controls.Add(Me.rb_Odr3_4)
        Me.Panel7.Location = New System.Drawing.Point(8, 64)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(256, 240)
        Me.Panel7.TabIndex = 11
        '
        'rb_Odr3_7
        '
        Me.rb_Odr3_7.Location = New System.Drawing.Point(24, 168)
        Me.rb_Odr3_7.Name = "rb_Odr3_7"
        Me.rb_Odr3_7.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_7.TabIndex = 10
        Me.rb_Odr3_7.Text = "点検日・蔵書番号"
        '
        'rb_Odr3_8
        '
        Me.rb_Odr3_8.Location = New System.Drawing.Point(24, 192)
        Me.rb_Odr3_8.Name = "rb_Odr3_8"
        Me.rb_Odr3_8.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_8.TabIndex = 11
        Me.rb_Odr3_8.Text = "点検日・書名ヨミ順"
        '
        'rb_Odr3_6
        '
        Me.rb_Odr3_6.Location = New System.Drawing.Point(24, 144)
        Me.rb_Odr3_6.Name = "rb_Odr3_6"
        Me.rb_Odr3_6.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_6.TabIndex = 5
        Me.rb_Odr3_6.Text = "不明処理日（改頁）・書名ヨミ順"
        '
        'rb_Odr3_1
        '
        Me.rb_Odr3_1.Checked = True
        Me.rb_Odr3_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_Odr3_1.Name = "rb_Odr3_1"
        Me.rb_Odr3_1.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_1.TabIndex = 0
        Me.rb_Odr3_1.TabStop = True
        Me.rb_Odr3_1.Text = "蔵書番号"
        '
        'rb_Odr3_3
        '
        Me.rb_Odr3_3.Location = New System.Drawing.Point(24, 72)
        Me.rb_Odr3_3.Name = "rb_Odr3_3"
        Me.rb_Odr3_3.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_3.TabIndex = 1
        Me.rb_Odr3_3.Text = "不明処理日・蔵書番号"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(184, 24)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "出力の並び替え"
        '
        'rb_Odr3_2
        '
        Me.rb_Odr3_2.Location = New System.Drawing.Point(24, 48)
        Me.rb_Odr3_2.Name = "rb_Odr3_2"
        Me.rb_Odr3_2.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_2.TabIndex = 3
        Me.rb_Odr3_2.Text = "書名ヨミ順"
        '
        'rb_Odr3_5
        '
        Me.rb_Odr3_5.Location = New System.Drawing.Point(24, 120)
        Me.rb_Odr3_5.Name = "rb_Odr3_5"
        Me.rb_Odr3_5.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_5.TabIndex = 2
        Me.rb_Odr3_5.Text = "不明処理日（改頁）・蔵書番号"
        '
        'rb_Odr3_4
        '
        Me.rb_Odr3_4.Location = New System.Drawing.Point(24, 96)
        Me.rb_Odr3_4.Name = "rb_Odr3_4"
        Me.rb_Odr3_4.Size = New System.Drawing.Size(224, 24)
        Me.rb_Odr3_4.TabIndex = 4
        Me.rb_Odr3_4.Text = "不明処理日・書名ヨミ順"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.RadioButton7)
        Me.Panel8.Controls.Add(Me.RadioButton8)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Location = New System.Drawing.Point(8, 8)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(208, 48)
        Me.Panel8.TabIndex = 10
        '
        'RadioButton7
        '
        Me.RadioButton7.Location = New System.Drawing.Point(100, 24)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(80, 24)
        Me.RadioButton7.TabIndex = 11
        Me.RadioButton7.Text = "UTF-8"
        '
        'RadioButton8
        '
        Me.RadioButton8.Checked = True
        Me.RadioButton8.Location = New System.Drawing.Point(28, 24)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(64, 24)
        Me.RadioButton8.TabIndex = 10
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "SJIS"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 24)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "TSV,CSV出力時の文字コード"
        '
        'p_sort2
        '
        Me.p_sort2.Controls.Add(Me.Panel5)
        Me.p_sort2.Controls.Add(Me.Panel4)
        Me.p_sort2.Location = New System.Drawing.Point(16, 48)
        Me.p_sort2.Name = "p_sort2"
        Me.p_sort2.Size = New System.Drawing.Size(256, 280)
        Me.p_sort2.TabIndex = 44
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.rb_Odr2_6)
        Me.Panel5.Controls.Add(Me.rb_Odr2_1)
        Me.Panel5.Controls.Add(Me.rb_Odr2_3)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.rb_Odr2_2)
        Me.Panel5.Controls.Add(Me.rb_Odr2_5)
        Me.Panel5.Controls.Add(Me.rb_Odr2_4)
        Me.Panel5.Location = New System.Drawing.Point(8, 64)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(240, 200)
        Me.Panel5.TabIndex = 11
        '
        'rb_Odr2_6
        '
        Me.rb_Odr2_6.Location = New System.Drawing.Point(24, 144)
        Me.rb_Odr2_6.Name = "rb_Odr2_6"
        Me.rb_Odr2_6.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_6.TabIndex = 5
        Me.rb_Odr2_6.Text = "受入日（改頁）・書名ヨミ順"
        '
        'rb_Odr2_1
        '
        Me.rb_Odr2_1.Checked = True
        Me.rb_Odr2_1.Location = New System.Drawing.Point(24, 24)
        Me.rb_Odr2_1.Name = "rb_Odr2_1"
        Me.rb_Odr2_1.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_1.TabIndex = 0
        Me.rb_Odr2_1.TabStop = True
        Me.rb_Odr2_1.Text = "蔵書番号"
        '
        'rb_Odr2_3
        '
        Me.rb_Odr2_3.Location = New System.Drawing.Point(24, 72)
        Me.rb_Odr2_3.Name = "rb_Odr2_3"
        Me.rb_Odr2_3.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_3.TabIndex = 1
        Me.rb_Odr2_3.Text = "受入日・蔵書番号"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 24)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "出力の並び替え"
        '
        'rb_Odr2_2
        '
        Me.rb_Odr2_2.Location = New System.Drawing.Point(24, 48)
        Me.rb_Odr2_2.Name = "rb_Odr2_2"
        Me.rb_Odr2_2.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_2.TabIndex = 3
        Me.rb_Odr2_2.Text = "書名ヨミ順"
        '
        'rb_Odr2_5
        '
        Me.rb_Odr2_5.Location = New System.Drawing.Point(24, 120)
        Me.rb_Odr2_5.Name = "rb_Odr2_5"
        Me.rb_Odr2_5.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_5.TabIndex = 2
        Me.rb_Odr2_5.Text = "受入日（改頁）・蔵書番号"
        '
        'rb_Odr2_4
        '
        Me.rb_Odr2_4.Location = New System.Drawing.Point(24, 96)
        Me.rb_Odr2_4.Name = "rb_Odr2_4"
        Me.rb_Odr2_4.Size = New System.Drawing.Size(200, 24)
        Me.rb_Odr2_4.TabIndex = 4
        Me.rb_Odr2_4.Text = "受入日・書名ヨミ順"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rb_ChrCode2_2)
        Me.Panel4.Controls.Add(Me.rb_ChrCode2_1)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Location = New System.Drawing.Point(8, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(208, 48)
        Me.Panel4.TabIndex = 10
        '
        'rb_ChrCode2_2
        '
        Me.rb_ChrCode2_2.Location = New System.Drawing.Point(100, 24)
        Me.rb_ChrCode2_2.Name = "rb_ChrCode2_2"
        Me.rb_ChrCode2_2.Size = New System.Drawing.Size(80, 24)
        Me.rb_ChrCode2_2.TabIndex = 11
        Me.rb_ChrCode2_2.Text = "UTF-8"
        '
        'rb_ChrCode2_1
        '
        Me.rb_ChrCode2_1.Checked = True
        Me.rb_ChrCode2_1.Location = New System.Drawing.Point(28, 24)
        Me.rb_ChrCode2_1.Name = "rb_ChrCode2_1"
        Me.rb_ChrCode2_1.Size = New System.Drawing.Size(64, 24)
        Me.rb_ChrCode2_1.TabIndex = 10
        Me.rb_ChrCode2_1.TabStop = True
        Me.rb_ChrCode2_1.Text = "SJIS"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 24)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "TSV,CSV出力時の文字コード"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.pnl_PrinterOutput)
        Me.GroupBox5.Controls.Add(Me.pnl_FileOutput)
        Me.GroupBox5.Location = New System.Drawing.Point(80, 568)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(584, 112)
        Me.GroupBox5.TabIndex = 16
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "出力先"
        '
        'pnl_PrinterOutput
        '
        Me.pnl_PrinterOutput.Controls.Add(Me.cb_WriteCond)
        Me.pnl_PrinterOutput.Controls.Add(Me.Label36)
        Me.pnl_PrinterOutput.Location = New System.Drawing.Point(80, 16)
        Me.pnl_PrinterOutput.Name = "pnl_PrinterOutput"
        Me.pnl_PrinterOutput.Size = New System.Drawing.Size(432, 80)
        Me.pnl_PrinterOutput.TabIndex = 4
        '
        'cb_WriteCond
        '
        Me.cb_WriteCond.Checked = True
        Me.cb_WriteCond.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_WriteCond.Location = New System.Drawing.Point(32, 40)
        Me.cb_WriteCond.Name = "cb_WriteCond"
        Me.cb_WriteCond.Size = New System.Drawing.Size(184, 24)
        Me.cb_WriteCond.TabIndex = 1
        Me.cb_WriteCond.Text = "条件ファイルを書く"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(8, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(208, 24)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "プリンタに出力します。"
        '
        'pnl_FileOutput
        '
        Me.pnl_FileOutput.Controls.Add(Me.l_SaveFolder)
        Me.pnl_FileOutput.Controls.Add(Me.bt_SaveFolder)
        Me.pnl_FileOutput.Controls.Add(Me.l_SaveName)
        Me.pnl_FileOutput.Controls.Add(Me.Label35)
        Me.pnl_FileOutput.Location = New System.Drawing.Point(16, 32)
        Me.pnl_FileOutput.Name = "pnl_FileOutput"
        Me.pnl_FileOutput.Size = New System.Drawing.Size(560, 64)
        Me.pnl_FileOutput.TabIndex = 3
        '
        'l_SaveFolder
        '
        Me.l_SaveFolder.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_SaveFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SaveFolder.Location = New System.Drawing.Point(120, 0)
        Me.l_SaveFolder.Name = "l_SaveFolder"
        Me.l_SaveFolder.Size = New System.Drawing.Size(376, 40)
        Me.l_SaveFolder.TabIndex = 4
        '
        'bt_SaveFolder
        '
        Me.bt_SaveFolder.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SaveFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SaveFolder.Location = New System.Drawing.Point(496, 0)
        Me.bt_SaveFolder.Name = "bt_SaveFolder"
        Me.bt_SaveFolder.Size = New System.Drawing.Size(56, 22)
        Me.bt_SaveFolder.TabIndex = 3
        Me.bt_SaveFolder.Text = "選択"
        '
        'l_SaveName
        '
        Me.l_SaveName.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SaveName.Location = New System.Drawing.Point(120, 48)
        Me.l_SaveName.Name = "l_SaveName"
        Me.l_SaveName.Size = New System.Drawing.Size(384, 16)
        Me.l_SaveName.TabIndex = 2
        Me.l_SaveName.Text = "ファイル名は「」になります。"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(0, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 24)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "保存先ディレクトリ"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_EXEC
        '
        Me.Bt_EXEC.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_EXEC.Location = New System.Drawing.Point(744, 640)
        Me.Bt_EXEC.Name = "Bt_EXEC"
        Me.Bt_EXEC.Size = New System.Drawing.Size(88, 40)
        Me.Bt_EXEC.TabIndex = 17
        Me.Bt_EXEC.Text = "実行"
        '
        'Bt_TEST
        '
        Me.Bt_TEST.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_TEST.Location = New System.Drawing.Point(744, 592)
        Me.Bt_TEST.Name = "Bt_TEST"
        Me.Bt_TEST.Size = New System.Drawing.Size(88, 40)
        Me.Bt_TEST.TabIndex = 18
        Me.Bt_TEST.Text = "件数確認"
        '
        'l_disp_count
        '
        Me.l_disp_count.Location = New System.Drawing.Point(856, 600)
        Me.l_disp_count.Name = "l_disp_count"
        Me.l_disp_count.Size = New System.Drawing.Size(96, 24)
        Me.l_disp_count.TabIndex = 19
        Me.l_disp_count.Text = "件"
        Me.l_disp_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Make_j23_book6
        '
        Me.Make_j23_book6.BackColor = System.Drawing.SystemColors.Control
        Me.Make_j23_book6.Location = New System.Drawing.Point(856, 544)
        Me.Make_j23_book6.Name = "Make_j23_book6"
        Me.Make_j23_book6.Size = New System.Drawing.Size(152, 32)
        Me.Make_j23_book6.TabIndex = 21
        Me.Make_j23_book6.Text = "Make j23_book6"
        Me.Make_j23_book6.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(672, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(184, 32)
        Me.XlsReportCtrlWrk.TabIndex = 22
        '
        'l_convPercent
        '
        Me.l_convPercent.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_convPercent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_convPercent.Location = New System.Drawing.Point(720, 560)
        Me.l_convPercent.Name = "l_convPercent"
        Me.l_convPercent.Size = New System.Drawing.Size(104, 24)
        Me.l_convPercent.TabIndex = 24
        Me.l_convPercent.Text = "変換中 99.9％"
        Me.l_convPercent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_convPercent.Visible = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(368, 40)
        Me.Label18.TabIndex = 112
        Me.Label18.Text = "台帳印刷（テキスト出力）"
        '
        'Sys400_04
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.l_convPercent)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Make_j23_book6)
        Me.Controls.Add(Me.l_disp_count)
        Me.Controls.Add(Me.Bt_TEST)
        Me.Controls.Add(Me.Bt_EXEC)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys404Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_04"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.p_sort1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.p_sort6.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.p_sort5.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.p_sort4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.p_sort3.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.p_sort2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.pnl_PrinterOutput.ResumeLayout(False)
        Me.pnl_FileOutput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

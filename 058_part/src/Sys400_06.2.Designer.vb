Partial Class Sys400_06
    Inherits System.Windows.Forms.UserControl

    '*****************************************
    '* Windows フォーム デザイナーで必要です。
    '*******************
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_06))
        Me.Sys406Menu08 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tab_m22 = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.bt1_refresh = New System.Windows.Forms.Button
        Me.cb1_Rank_Page = New System.Windows.Forms.CheckBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.i1_CountE = New System.Windows.Forms.TextBox
        Me.i1_CountS = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.cb1_m07_code = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.cb1_m15_code = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cb1_class = New System.Windows.Forms.ComboBox
        Me.l1_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.cb1_Order_YCN = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb1_grade = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l1_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cb1_PrintLimit1 = New System.Windows.Forms.ComboBox
        Me.l_PrintLimitMsg1 = New System.Windows.Forms.Label
        Me.l_FilterMode1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList1 = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList1 = New System.Windows.Forms.Panel
        Me.l1_page = New System.Windows.Forms.Label
        Me.l1_lend = New System.Windows.Forms.Label
        Me.l1_m22_sex = New System.Windows.Forms.Label
        Me.l1_m22_number = New System.Windows.Forms.Label
        Me.l1_m02_code = New System.Windows.Forms.Label
        Me.l1_m01_code = New System.Windows.Forms.Label
        Me.l1_rank_3 = New System.Windows.Forms.Label
        Me.l1_rank_2 = New System.Windows.Forms.Label
        Me.l1_rank_1 = New System.Windows.Forms.Label
        Me.l1_m22_name = New System.Windows.Forms.Label
        Me.l1_m22_code = New System.Windows.Forms.Label
        Me.bt_RankUserList = New System.Windows.Forms.Button
        Me.cb1_NewPage1 = New System.Windows.Forms.CheckBox
        Me.tab_j23 = New System.Windows.Forms.TabPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.cb_DateTimeSu_Use = New System.Windows.Forms.CheckBox
        Me.cb2_removeflg = New System.Windows.Forms.CheckBox
        Me.cb2_lossflg = New System.Windows.Forms.CheckBox
        Me.cb2_unknownflg = New System.Windows.Forms.CheckBox
        Me.cb2_stopflg = New System.Windows.Forms.CheckBox
        Me.cb2_class = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.cb2_grade = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.l2_DateTimeEu = New System.Windows.Forms.DateTimePicker
        Me.Label36 = New System.Windows.Forms.Label
        Me.l2_DateTimeSu = New System.Windows.Forms.DateTimePicker
        Me.bt2_refresh = New System.Windows.Forms.Button
        Me.cb2_Rank_Page = New System.Windows.Forms.CheckBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Label31 = New System.Windows.Forms.Label
        Me.i2_CountE = New System.Windows.Forms.TextBox
        Me.i2_CountS = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.cb2_m07_code = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.cb2_m15_code = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.l2_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.l2_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label40 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cb2_WithPage = New System.Windows.Forms.CheckBox
        Me.cb2_PrintLimit1 = New System.Windows.Forms.ComboBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.l_FilterMode2 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList2 = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList2 = New System.Windows.Forms.Panel
        Me.l2_askmarc = New System.Windows.Forms.Label
        Me.l2_pname = New System.Windows.Forms.Label
        Me.l2_note = New System.Windows.Forms.Label
        Me.l2_page = New System.Windows.Forms.Label
        Me.l2_count = New System.Windows.Forms.Label
        Me.l2_rank = New System.Windows.Forms.Label
        Me.l2_writer = New System.Windows.Forms.Label
        Me.l2_rname = New System.Windows.Forms.Label
        Me.bt_OperationList = New System.Windows.Forms.Button
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.Label24 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.tab_m22.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_DataList1.SuspendLayout()
        Me.tab_j23.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnl_DataList2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys406Menu08
        '
        Me.Sys406Menu08.Image = CType(resources.GetObject("Sys406Menu08.Image"), System.Drawing.Image)
        Me.Sys406Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys406Menu08.Name = "Sys406Menu08"
        Me.Sys406Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys406Menu08.TabIndex = 13
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_m22)
        Me.TabControl1.Controls.Add(Me.tab_j23)
        Me.TabControl1.Location = New System.Drawing.Point(12, 64)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(992, 664)
        Me.TabControl1.TabIndex = 18
        '
        'tab_m22
        '
        Me.tab_m22.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.tab_m22.Controls.Add(Me.Panel5)
        Me.tab_m22.Controls.Add(Me.Panel2)
        Me.tab_m22.Location = New System.Drawing.Point(4, 21)
        Me.tab_m22.Name = "tab_m22"
        Me.tab_m22.Size = New System.Drawing.Size(984, 639)
        Me.tab_m22.TabIndex = 0
        Me.tab_m22.Text = "利用者別"
        Me.tab_m22.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.bt1_refresh)
        Me.Panel5.Controls.Add(Me.cb1_Rank_Page)
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Controls.Add(Me.i1_CountE)
        Me.Panel5.Controls.Add(Me.i1_CountS)
        Me.Panel5.Controls.Add(Me.Label27)
        Me.Panel5.Controls.Add(Me.Label26)
        Me.Panel5.Controls.Add(Me.cb1_m07_code)
        Me.Panel5.Controls.Add(Me.Label25)
        Me.Panel5.Controls.Add(Me.cb1_m15_code)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.cb1_class)
        Me.Panel5.Controls.Add(Me.l1_DateTimeE)
        Me.Panel5.Controls.Add(Me.cb1_Order_YCN)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.cb1_grade)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.l1_DateTimeS)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(968, 96)
        Me.Panel5.TabIndex = 16
        '
        'bt1_refresh
        '
        Me.bt1_refresh.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_refresh.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt1_refresh.Location = New System.Drawing.Point(552, 72)
        Me.bt1_refresh.Name = "bt1_refresh"
        Me.bt1_refresh.Size = New System.Drawing.Size(64, 24)
        Me.bt1_refresh.TabIndex = 24
        Me.bt1_refresh.Text = "表示更新"
        '
        'cb1_Rank_Page
        '
        Me.cb1_Rank_Page.Location = New System.Drawing.Point(288, 64)
        Me.cb1_Rank_Page.Name = "cb1_Rank_Page"
        Me.cb1_Rank_Page.Size = New System.Drawing.Size(176, 22)
        Me.cb1_Rank_Page.TabIndex = 23
        Me.cb1_Rank_Page.Text = "順位を総ページ数で計算する"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Label28)
        Me.Panel6.Location = New System.Drawing.Point(792, 16)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(168, 72)
        Me.Panel6.TabIndex = 22
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(160, 48)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "貸出回数は出力する範囲の制限です。集計はこの値に関係なく全範囲で行います。"
        '
        'i1_CountE
        '
        Me.i1_CountE.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i1_CountE.Location = New System.Drawing.Point(712, 72)
        Me.i1_CountE.Name = "i1_CountE"
        Me.i1_CountE.Size = New System.Drawing.Size(56, 20)
        Me.i1_CountE.TabIndex = 21
        Me.i1_CountE.Text = ""
        '
        'i1_CountS
        '
        Me.i1_CountS.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i1_CountS.Location = New System.Drawing.Point(624, 72)
        Me.i1_CountS.Name = "i1_CountS"
        Me.i1_CountS.Size = New System.Drawing.Size(56, 20)
        Me.i1_CountS.TabIndex = 20
        Me.i1_CountS.Text = "1"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(688, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(16, 22)
        Me.Label27.TabIndex = 19
        Me.Label27.Text = "～"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(496, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 22)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "貸出回数"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_m07_code
        '
        Me.cb1_m07_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m07_code.Location = New System.Drawing.Point(624, 40)
        Me.cb1_m07_code.Name = "cb1_m07_code"
        Me.cb1_m07_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m07_code.TabIndex = 17
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(496, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 22)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "分類（NDC第一文字）"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_m15_code
        '
        Me.cb1_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m15_code.Location = New System.Drawing.Point(624, 8)
        Me.cb1_m15_code.Name = "cb1_m15_code"
        Me.cb1_m15_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m15_code.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(496, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 22)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "メディア"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_class
        '
        Me.cb1_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_class.Location = New System.Drawing.Point(296, 40)
        Me.cb1_class.Name = "cb1_class"
        Me.cb1_class.Size = New System.Drawing.Size(144, 20)
        Me.cb1_class.TabIndex = 5
        '
        'l1_DateTimeE
        '
        Me.l1_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l1_DateTimeE.Name = "l1_DateTimeE"
        Me.l1_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l1_DateTimeE.TabIndex = 13
        Me.l1_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'cb1_Order_YCN
        '
        Me.cb1_Order_YCN.Location = New System.Drawing.Point(136, 64)
        Me.cb1_Order_YCN.Name = "cb1_Order_YCN"
        Me.cb1_Order_YCN.Size = New System.Drawing.Size(152, 22)
        Me.cb1_Order_YCN.TabIndex = 11
        Me.cb1_Order_YCN.Text = "年組番の順に表示"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(440, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "年"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_grade
        '
        Me.cb1_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb1_grade.Name = "cb1_grade"
        Me.cb1_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb1_grade.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "学年・クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l1_DateTimeS
        '
        Me.l1_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l1_DateTimeS.Name = "l1_DateTimeS"
        Me.l1_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l1_DateTimeS.TabIndex = 1
        Me.l1_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "貸出期間"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cb1_PrintLimit1)
        Me.Panel2.Controls.Add(Me.l_PrintLimitMsg1)
        Me.Panel2.Controls.Add(Me.l_FilterMode1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.VScrlBar_DataList1)
        Me.Panel2.Controls.Add(Me.pnl_DataList1)
        Me.Panel2.Controls.Add(Me.bt_RankUserList)
        Me.Panel2.Controls.Add(Me.cb1_NewPage1)
        Me.Panel2.Location = New System.Drawing.Point(0, 96)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 528)
        Me.Panel2.TabIndex = 15
        '
        'cb1_PrintLimit1
        '
        Me.cb1_PrintLimit1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_PrintLimit1.Items.AddRange(New Object() {"無制限", "　 10位", "　 20位", "　 30位", "　 50位", "　100位", "　200位", "　300位"})
        Me.cb1_PrintLimit1.Location = New System.Drawing.Point(544, 8)
        Me.cb1_PrintLimit1.Name = "cb1_PrintLimit1"
        Me.cb1_PrintLimit1.Size = New System.Drawing.Size(64, 20)
        Me.cb1_PrintLimit1.TabIndex = 14
        '
        'l_PrintLimitMsg1
        '
        Me.l_PrintLimitMsg1.Location = New System.Drawing.Point(488, 8)
        Me.l_PrintLimitMsg1.Name = "l_PrintLimitMsg1"
        Me.l_PrintLimitMsg1.Size = New System.Drawing.Size(56, 22)
        Me.l_PrintLimitMsg1.TabIndex = 13
        Me.l_PrintLimitMsg1.Text = "出力件数"
        Me.l_PrintLimitMsg1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_FilterMode1
        '
        Me.l_FilterMode1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_FilterMode1.Location = New System.Drawing.Point(8, 8)
        Me.l_FilterMode1.Name = "l_FilterMode1"
        Me.l_FilterMode1.Size = New System.Drawing.Size(200, 23)
        Me.l_FilterMode1.TabIndex = 3
        Me.l_FilterMode1.Text = "利用者別順位"
        Me.l_FilterMode1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.Location = New System.Drawing.Point(8, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(952, 17)
        Me.Panel3.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(872, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 15)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "ページ数"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(792, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 15)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "貸出数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(672, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 15)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "性別"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(344, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 15)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "番"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(280, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 15)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "組"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(216, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 15)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "年"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(144, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 15)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "組内順位"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(72, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 15)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "学年順位"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(1, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 15)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "学内順位"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label29.Location = New System.Drawing.Point(408, 1)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(263, 15)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "利用者名"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label30.Location = New System.Drawing.Point(712, 1)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(79, 15)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "利用者番号"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList1
        '
        Me.VScrlBar_DataList1.Location = New System.Drawing.Point(960, 48)
        Me.VScrlBar_DataList1.Name = "VScrlBar_DataList1"
        Me.VScrlBar_DataList1.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList1.TabIndex = 1
        '
        'pnl_DataList1
        '
        Me.pnl_DataList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList1.Controls.Add(Me.l1_page)
        Me.pnl_DataList1.Controls.Add(Me.l1_lend)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_sex)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_number)
        Me.pnl_DataList1.Controls.Add(Me.l1_m02_code)
        Me.pnl_DataList1.Controls.Add(Me.l1_m01_code)
        Me.pnl_DataList1.Controls.Add(Me.l1_rank_3)
        Me.pnl_DataList1.Controls.Add(Me.l1_rank_2)
        Me.pnl_DataList1.Controls.Add(Me.l1_rank_1)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_name)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_code)
        Me.pnl_DataList1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList1.Location = New System.Drawing.Point(8, 48)
        Me.pnl_DataList1.Name = "pnl_DataList1"
        Me.pnl_DataList1.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList1.TabIndex = 0
        '
        'l1_page
        '
        Me.l1_page.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_page.Location = New System.Drawing.Point(872, 8)
        Me.l1_page.Name = "l1_page"
        Me.l1_page.Size = New System.Drawing.Size(79, 15)
        Me.l1_page.TabIndex = 19
        Me.l1_page.Text = "ページ数"
        Me.l1_page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_page.Visible = False
        '
        'l1_lend
        '
        Me.l1_lend.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_lend.Location = New System.Drawing.Point(792, 8)
        Me.l1_lend.Name = "l1_lend"
        Me.l1_lend.Size = New System.Drawing.Size(79, 15)
        Me.l1_lend.TabIndex = 18
        Me.l1_lend.Text = "貸出数"
        Me.l1_lend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_lend.Visible = False
        '
        'l1_m22_sex
        '
        Me.l1_m22_sex.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_sex.Location = New System.Drawing.Point(672, 8)
        Me.l1_m22_sex.Name = "l1_m22_sex"
        Me.l1_m22_sex.Size = New System.Drawing.Size(39, 15)
        Me.l1_m22_sex.TabIndex = 17
        Me.l1_m22_sex.Text = "性別"
        Me.l1_m22_sex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_sex.Visible = False
        '
        'l1_m22_number
        '
        Me.l1_m22_number.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_number.Location = New System.Drawing.Point(344, 8)
        Me.l1_m22_number.Name = "l1_m22_number"
        Me.l1_m22_number.Size = New System.Drawing.Size(63, 15)
        Me.l1_m22_number.TabIndex = 16
        Me.l1_m22_number.Text = "番"
        Me.l1_m22_number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_number.Visible = False
        '
        'l1_m02_code
        '
        Me.l1_m02_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m02_code.Location = New System.Drawing.Point(280, 8)
        Me.l1_m02_code.Name = "l1_m02_code"
        Me.l1_m02_code.Size = New System.Drawing.Size(63, 15)
        Me.l1_m02_code.TabIndex = 15
        Me.l1_m02_code.Text = "組"
        Me.l1_m02_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m02_code.Visible = False
        '
        'l1_m01_code
        '
        Me.l1_m01_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m01_code.Location = New System.Drawing.Point(216, 8)
        Me.l1_m01_code.Name = "l1_m01_code"
        Me.l1_m01_code.Size = New System.Drawing.Size(63, 15)
        Me.l1_m01_code.TabIndex = 14
        Me.l1_m01_code.Text = "年"
        Me.l1_m01_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m01_code.Visible = False
        '
        'l1_rank_3
        '
        Me.l1_rank_3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_rank_3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l1_rank_3.Location = New System.Drawing.Point(144, 8)
        Me.l1_rank_3.Name = "l1_rank_3"
        Me.l1_rank_3.Size = New System.Drawing.Size(71, 15)
        Me.l1_rank_3.TabIndex = 13
        Me.l1_rank_3.Text = "組内順位"
        Me.l1_rank_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_rank_3.Visible = False
        '
        'l1_rank_2
        '
        Me.l1_rank_2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_rank_2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l1_rank_2.Location = New System.Drawing.Point(72, 8)
        Me.l1_rank_2.Name = "l1_rank_2"
        Me.l1_rank_2.Size = New System.Drawing.Size(71, 15)
        Me.l1_rank_2.TabIndex = 12
        Me.l1_rank_2.Text = "学年順位"
        Me.l1_rank_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_rank_2.Visible = False
        '
        'l1_rank_1
        '
        Me.l1_rank_1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_rank_1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l1_rank_1.Location = New System.Drawing.Point(1, 8)
        Me.l1_rank_1.Name = "l1_rank_1"
        Me.l1_rank_1.Size = New System.Drawing.Size(70, 15)
        Me.l1_rank_1.TabIndex = 10
        Me.l1_rank_1.Text = "学内順位"
        Me.l1_rank_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_rank_1.Visible = False
        '
        'l1_m22_name
        '
        Me.l1_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_name.Location = New System.Drawing.Point(408, 8)
        Me.l1_m22_name.Name = "l1_m22_name"
        Me.l1_m22_name.Size = New System.Drawing.Size(263, 15)
        Me.l1_m22_name.TabIndex = 3
        Me.l1_m22_name.Text = "利用者名"
        Me.l1_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_name.Visible = False
        '
        'l1_m22_code
        '
        Me.l1_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_code.Location = New System.Drawing.Point(712, 8)
        Me.l1_m22_code.Name = "l1_m22_code"
        Me.l1_m22_code.Size = New System.Drawing.Size(79, 15)
        Me.l1_m22_code.TabIndex = 2
        Me.l1_m22_code.Text = "利用者番号"
        Me.l1_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_code.Visible = False
        '
        'bt_RankUserList
        '
        Me.bt_RankUserList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_RankUserList.Location = New System.Drawing.Point(208, 6)
        Me.bt_RankUserList.Name = "bt_RankUserList"
        Me.bt_RankUserList.Size = New System.Drawing.Size(112, 24)
        Me.bt_RankUserList.TabIndex = 8
        Me.bt_RankUserList.Text = "利用者別順位印刷"
        '
        'cb1_NewPage1
        '
        Me.cb1_NewPage1.Location = New System.Drawing.Point(336, 6)
        Me.cb1_NewPage1.Name = "cb1_NewPage1"
        Me.cb1_NewPage1.Size = New System.Drawing.Size(152, 24)
        Me.cb1_NewPage1.TabIndex = 12
        Me.cb1_NewPage1.Text = "組毎に改ページする"
        Me.cb1_NewPage1.Visible = False
        '
        'tab_j23
        '
        Me.tab_j23.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.tab_j23.Controls.Add(Me.Panel7)
        Me.tab_j23.Controls.Add(Me.Panel1)
        Me.tab_j23.Location = New System.Drawing.Point(4, 21)
        Me.tab_j23.Name = "tab_j23"
        Me.tab_j23.Size = New System.Drawing.Size(984, 639)
        Me.tab_j23.TabIndex = 1
        Me.tab_j23.Text = "書誌別"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.cb_DateTimeSu_Use)
        Me.Panel7.Controls.Add(Me.cb2_removeflg)
        Me.Panel7.Controls.Add(Me.cb2_lossflg)
        Me.Panel7.Controls.Add(Me.cb2_unknownflg)
        Me.Panel7.Controls.Add(Me.cb2_stopflg)
        Me.Panel7.Controls.Add(Me.cb2_class)
        Me.Panel7.Controls.Add(Me.Label37)
        Me.Panel7.Controls.Add(Me.Label41)
        Me.Panel7.Controls.Add(Me.cb2_grade)
        Me.Panel7.Controls.Add(Me.Label42)
        Me.Panel7.Controls.Add(Me.l2_DateTimeEu)
        Me.Panel7.Controls.Add(Me.Label36)
        Me.Panel7.Controls.Add(Me.l2_DateTimeSu)
        Me.Panel7.Controls.Add(Me.bt2_refresh)
        Me.Panel7.Controls.Add(Me.cb2_Rank_Page)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Controls.Add(Me.i2_CountE)
        Me.Panel7.Controls.Add(Me.i2_CountS)
        Me.Panel7.Controls.Add(Me.Label32)
        Me.Panel7.Controls.Add(Me.Label33)
        Me.Panel7.Controls.Add(Me.cb2_m07_code)
        Me.Panel7.Controls.Add(Me.Label34)
        Me.Panel7.Controls.Add(Me.cb2_m15_code)
        Me.Panel7.Controls.Add(Me.Label35)
        Me.Panel7.Controls.Add(Me.l2_DateTimeE)
        Me.Panel7.Controls.Add(Me.Label38)
        Me.Panel7.Controls.Add(Me.Label39)
        Me.Panel7.Controls.Add(Me.l2_DateTimeS)
        Me.Panel7.Controls.Add(Me.Label40)
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(968, 128)
        Me.Panel7.TabIndex = 18
        '
        'cb_DateTimeSu_Use
        '
        Me.cb_DateTimeSu_Use.Checked = True
        Me.cb_DateTimeSu_Use.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_DateTimeSu_Use.Location = New System.Drawing.Point(120, 42)
        Me.cb_DateTimeSu_Use.Name = "cb_DateTimeSu_Use"
        Me.cb_DateTimeSu_Use.Size = New System.Drawing.Size(16, 16)
        Me.cb_DateTimeSu_Use.TabIndex = 39
        '
        'cb2_removeflg
        '
        Me.cb2_removeflg.Checked = True
        Me.cb2_removeflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2_removeflg.Location = New System.Drawing.Point(752, 96)
        Me.cb2_removeflg.Name = "cb2_removeflg"
        Me.cb2_removeflg.Size = New System.Drawing.Size(104, 22)
        Me.cb2_removeflg.TabIndex = 38
        Me.cb2_removeflg.Text = "除籍本を除く"
        '
        'cb2_lossflg
        '
        Me.cb2_lossflg.Checked = True
        Me.cb2_lossflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2_lossflg.Location = New System.Drawing.Point(648, 96)
        Me.cb2_lossflg.Name = "cb2_lossflg"
        Me.cb2_lossflg.Size = New System.Drawing.Size(104, 22)
        Me.cb2_lossflg.TabIndex = 37
        Me.cb2_lossflg.Text = "紛失本を除く"
        '
        'cb2_unknownflg
        '
        Me.cb2_unknownflg.Location = New System.Drawing.Point(544, 96)
        Me.cb2_unknownflg.Name = "cb2_unknownflg"
        Me.cb2_unknownflg.Size = New System.Drawing.Size(104, 22)
        Me.cb2_unknownflg.TabIndex = 36
        Me.cb2_unknownflg.Text = "不明本を除く"
        '
        'cb2_stopflg
        '
        Me.cb2_stopflg.Checked = True
        Me.cb2_stopflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2_stopflg.Location = New System.Drawing.Point(440, 96)
        Me.cb2_stopflg.Name = "cb2_stopflg"
        Me.cb2_stopflg.Size = New System.Drawing.Size(104, 22)
        Me.cb2_stopflg.TabIndex = 33
        Me.cb2_stopflg.Text = "禁帯を除く"
        '
        'cb2_class
        '
        Me.cb2_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_class.Location = New System.Drawing.Point(296, 72)
        Me.cb2_class.Name = "cb2_class"
        Me.cb2_class.Size = New System.Drawing.Size(144, 20)
        Me.cb2_class.TabIndex = 30
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(440, 72)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(24, 22)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "組"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(280, 72)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(24, 22)
        Me.Label41.TabIndex = 31
        Me.Label41.Text = "年"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_grade
        '
        Me.cb2_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_grade.Location = New System.Drawing.Point(136, 72)
        Me.cb2_grade.Name = "cb2_grade"
        Me.cb2_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb2_grade.TabIndex = 29
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(40, 72)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(96, 22)
        Me.Label42.TabIndex = 28
        Me.Label42.Text = "学年・クラス"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l2_DateTimeEu
        '
        Me.l2_DateTimeEu.Location = New System.Drawing.Point(296, 40)
        Me.l2_DateTimeEu.Name = "l2_DateTimeEu"
        Me.l2_DateTimeEu.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeEu.TabIndex = 27
        Me.l2_DateTimeEu.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(280, 40)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(16, 22)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "～"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l2_DateTimeSu
        '
        Me.l2_DateTimeSu.Location = New System.Drawing.Point(136, 40)
        Me.l2_DateTimeSu.Name = "l2_DateTimeSu"
        Me.l2_DateTimeSu.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeSu.TabIndex = 25
        Me.l2_DateTimeSu.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'bt2_refresh
        '
        Me.bt2_refresh.BackColor = System.Drawing.SystemColors.Control
        Me.bt2_refresh.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt2_refresh.Location = New System.Drawing.Point(552, 72)
        Me.bt2_refresh.Name = "bt2_refresh"
        Me.bt2_refresh.Size = New System.Drawing.Size(64, 24)
        Me.bt2_refresh.TabIndex = 24
        Me.bt2_refresh.Text = "表示更新"
        '
        'cb2_Rank_Page
        '
        Me.cb2_Rank_Page.Location = New System.Drawing.Point(40, 96)
        Me.cb2_Rank_Page.Name = "cb2_Rank_Page"
        Me.cb2_Rank_Page.Size = New System.Drawing.Size(392, 22)
        Me.cb2_Rank_Page.TabIndex = 23
        Me.cb2_Rank_Page.Text = "順位を総ページ数で計算する(書誌のページが正しくないと正常に動きません)"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.Label31)
        Me.Panel8.Location = New System.Drawing.Point(792, 16)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(168, 72)
        Me.Panel8.TabIndex = 22
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(160, 48)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "貸出回数は出力する範囲の制限です。集計はこの値に関係なく全範囲で行います。"
        '
        'i2_CountE
        '
        Me.i2_CountE.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i2_CountE.Location = New System.Drawing.Point(712, 72)
        Me.i2_CountE.Name = "i2_CountE"
        Me.i2_CountE.Size = New System.Drawing.Size(56, 20)
        Me.i2_CountE.TabIndex = 21
        Me.i2_CountE.Text = ""
        '
        'i2_CountS
        '
        Me.i2_CountS.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i2_CountS.Location = New System.Drawing.Point(624, 72)
        Me.i2_CountS.Name = "i2_CountS"
        Me.i2_CountS.Size = New System.Drawing.Size(56, 20)
        Me.i2_CountS.TabIndex = 20
        Me.i2_CountS.Text = "1"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(688, 72)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 22)
        Me.Label32.TabIndex = 19
        Me.Label32.Text = "～"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(496, 72)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(96, 22)
        Me.Label33.TabIndex = 18
        Me.Label33.Text = "貸出回数"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_m07_code
        '
        Me.cb2_m07_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_m07_code.Location = New System.Drawing.Point(624, 40)
        Me.cb2_m07_code.Name = "cb2_m07_code"
        Me.cb2_m07_code.Size = New System.Drawing.Size(144, 20)
        Me.cb2_m07_code.TabIndex = 17
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(496, 40)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 22)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "分類（NDC第一文字）"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_m15_code
        '
        Me.cb2_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_m15_code.Location = New System.Drawing.Point(624, 8)
        Me.cb2_m15_code.Name = "cb2_m15_code"
        Me.cb2_m15_code.Size = New System.Drawing.Size(144, 20)
        Me.cb2_m15_code.TabIndex = 15
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(496, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(96, 22)
        Me.Label35.TabIndex = 14
        Me.Label35.Text = "メディア"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l2_DateTimeE
        '
        Me.l2_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l2_DateTimeE.Name = "l2_DateTimeE"
        Me.l2_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeE.TabIndex = 13
        Me.l2_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(40, 40)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(96, 22)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "受入期間"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(280, 8)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(16, 22)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "～"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l2_DateTimeS
        '
        Me.l2_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l2_DateTimeS.Name = "l2_DateTimeS"
        Me.l2_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeS.TabIndex = 1
        Me.l2_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(40, 8)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(96, 22)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "貸出期間"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb2_WithPage)
        Me.Panel1.Controls.Add(Me.cb2_PrintLimit1)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.l_FilterMode2)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.VScrlBar_DataList2)
        Me.Panel1.Controls.Add(Me.pnl_DataList2)
        Me.Panel1.Controls.Add(Me.bt_OperationList)
        Me.Panel1.Location = New System.Drawing.Point(0, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(984, 496)
        Me.Panel1.TabIndex = 17
        '
        'cb2_WithPage
        '
        Me.cb2_WithPage.Location = New System.Drawing.Point(464, 8)
        Me.cb2_WithPage.Name = "cb2_WithPage"
        Me.cb2_WithPage.Size = New System.Drawing.Size(144, 22)
        Me.cb2_WithPage.TabIndex = 34
        Me.cb2_WithPage.Text = "ページ数も印刷する"
        '
        'cb2_PrintLimit1
        '
        Me.cb2_PrintLimit1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_PrintLimit1.Items.AddRange(New Object() {"無制限", "　 10位", "　 20位", "　 30位", "　 50位", "　100位", "　200位", "　300位"})
        Me.cb2_PrintLimit1.Location = New System.Drawing.Point(384, 8)
        Me.cb2_PrintLimit1.Name = "cb2_PrintLimit1"
        Me.cb2_PrintLimit1.Size = New System.Drawing.Size(64, 20)
        Me.cb2_PrintLimit1.TabIndex = 17
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(328, 8)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 22)
        Me.Label44.TabIndex = 16
        Me.Label44.Text = "出力件数"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_FilterMode2
        '
        Me.l_FilterMode2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_FilterMode2.Location = New System.Drawing.Point(8, 8)
        Me.l_FilterMode2.Name = "l_FilterMode2"
        Me.l_FilterMode2.Size = New System.Drawing.Size(200, 23)
        Me.l_FilterMode2.TabIndex = 12
        Me.l_FilterMode2.Text = "蔵書人気ランキング"
        Me.l_FilterMode2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel4.Location = New System.Drawing.Point(8, 32)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(952, 17)
        Me.Panel4.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(696, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 15)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "請求記号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(616, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 15)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "出版社"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(304, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(207, 15)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "各巻書名"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Location = New System.Drawing.Point(872, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 15)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "ページ数"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label20.Location = New System.Drawing.Point(792, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(79, 15)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "貸出数"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(1, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 15)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "ランキング"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(512, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(103, 15)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "著者"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(72, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(231, 15)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "書名"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList2
        '
        Me.VScrlBar_DataList2.Location = New System.Drawing.Point(960, 48)
        Me.VScrlBar_DataList2.Name = "VScrlBar_DataList2"
        Me.VScrlBar_DataList2.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList2.TabIndex = 10
        '
        'pnl_DataList2
        '
        Me.pnl_DataList2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList2.Controls.Add(Me.l2_askmarc)
        Me.pnl_DataList2.Controls.Add(Me.l2_pname)
        Me.pnl_DataList2.Controls.Add(Me.l2_note)
        Me.pnl_DataList2.Controls.Add(Me.l2_page)
        Me.pnl_DataList2.Controls.Add(Me.l2_count)
        Me.pnl_DataList2.Controls.Add(Me.l2_rank)
        Me.pnl_DataList2.Controls.Add(Me.l2_writer)
        Me.pnl_DataList2.Controls.Add(Me.l2_rname)
        Me.pnl_DataList2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList2.Location = New System.Drawing.Point(8, 48)
        Me.pnl_DataList2.Name = "pnl_DataList2"
        Me.pnl_DataList2.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList2.TabIndex = 9
        '
        'l2_askmarc
        '
        Me.l2_askmarc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_askmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_askmarc.Location = New System.Drawing.Point(696, 48)
        Me.l2_askmarc.Name = "l2_askmarc"
        Me.l2_askmarc.Size = New System.Drawing.Size(95, 15)
        Me.l2_askmarc.TabIndex = 24
        Me.l2_askmarc.Text = "請求記号"
        Me.l2_askmarc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_askmarc.Visible = False
        '
        'l2_pname
        '
        Me.l2_pname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_pname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_pname.Location = New System.Drawing.Point(616, 48)
        Me.l2_pname.Name = "l2_pname"
        Me.l2_pname.Size = New System.Drawing.Size(79, 15)
        Me.l2_pname.TabIndex = 23
        Me.l2_pname.Text = "出版社"
        Me.l2_pname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_pname.Visible = False
        '
        'l2_note
        '
        Me.l2_note.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_note.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_note.Location = New System.Drawing.Point(304, 48)
        Me.l2_note.Name = "l2_note"
        Me.l2_note.Size = New System.Drawing.Size(207, 15)
        Me.l2_note.TabIndex = 22
        Me.l2_note.Text = "各巻書名"
        Me.l2_note.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_note.Visible = False
        '
        'l2_page
        '
        Me.l2_page.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_page.Location = New System.Drawing.Point(872, 48)
        Me.l2_page.Name = "l2_page"
        Me.l2_page.Size = New System.Drawing.Size(79, 15)
        Me.l2_page.TabIndex = 21
        Me.l2_page.Text = "ページ数"
        Me.l2_page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_page.Visible = False
        '
        'l2_count
        '
        Me.l2_count.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_count.Location = New System.Drawing.Point(792, 48)
        Me.l2_count.Name = "l2_count"
        Me.l2_count.Size = New System.Drawing.Size(79, 15)
        Me.l2_count.TabIndex = 20
        Me.l2_count.Text = "貸出数"
        Me.l2_count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_count.Visible = False
        '
        'l2_rank
        '
        Me.l2_rank.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_rank.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_rank.Location = New System.Drawing.Point(1, 48)
        Me.l2_rank.Name = "l2_rank"
        Me.l2_rank.Size = New System.Drawing.Size(70, 15)
        Me.l2_rank.TabIndex = 14
        Me.l2_rank.Text = "ランキング"
        Me.l2_rank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_rank.Visible = False
        '
        'l2_writer
        '
        Me.l2_writer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_writer.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_writer.Location = New System.Drawing.Point(512, 48)
        Me.l2_writer.Name = "l2_writer"
        Me.l2_writer.Size = New System.Drawing.Size(103, 15)
        Me.l2_writer.TabIndex = 2
        Me.l2_writer.Text = "著者"
        Me.l2_writer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_writer.Visible = False
        '
        'l2_rname
        '
        Me.l2_rname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_rname.Location = New System.Drawing.Point(72, 48)
        Me.l2_rname.Name = "l2_rname"
        Me.l2_rname.Size = New System.Drawing.Size(231, 15)
        Me.l2_rname.TabIndex = 1
        Me.l2_rname.Text = "書名"
        Me.l2_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_rname.Visible = False
        '
        'bt_OperationList
        '
        Me.bt_OperationList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_OperationList.Location = New System.Drawing.Point(208, 8)
        Me.bt_OperationList.Name = "bt_OperationList"
        Me.bt_OperationList.Size = New System.Drawing.Size(112, 20)
        Me.bt_OperationList.TabIndex = 9
        Me.bt_OperationList.Text = "書誌別順位印刷"
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.RangeSearch
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(752, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 19
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(368, 40)
        Me.Label24.TabIndex = 112
        Me.Label24.Text = "各種統計印刷"
        '
        'Sys400_06
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Sys406Menu08)
        Me.Name = "Sys400_06"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.TabControl1.ResumeLayout(False)
        Me.tab_m22.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_DataList1.ResumeLayout(False)
        Me.tab_j23.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnl_DataList2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

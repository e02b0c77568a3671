Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_04))
        Me.Sys304Menu08 = New System.Windows.Forms.Label
        Me.PnlList = New System.Windows.Forms.Panel
        Me.lb_bk1 = New System.Windows.Forms.Label
        Me.VScrlBr = New System.Windows.Forms.VScrollBar
        Me.lb_m30_code_title = New System.Windows.Forms.Label
        Me.lb_m30_rname_title = New System.Windows.Forms.Label
        Me.lb_m30_cancel_title = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_1_m30_code = New System.Windows.Forms.TextBox
        Me.bt_tuika_1 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_clearList = New System.Windows.Forms.Button
        Me.i_e_m30_lossday = New Date_YYYYMMDD
        Me.i_s_m30_lossday = New Date_YYYYMMDD
        Me.i_e_m30_updtime = New Date_YYYYMMDD
        Me.i_s_m30_updtime = New Date_YYYYMMDD
        Me.i_e_m30_instime = New Date_YYYYMMDD
        Me.i_s_m30_instime = New Date_YYYYMMDD
        Me.i_e_m30_receiveday = New Date_YYYYMMDD
        Me.i_s_m30_receiveday = New Date_YYYYMMDD
        Me.cb_remove = New System.Windows.Forms.CheckBox
        Me.cb_loss = New System.Windows.Forms.CheckBox
        Me.cb_unknown = New System.Windows.Forms.CheckBox
        Me.bt_clear_s = New System.Windows.Forms.Button
        Me.bt_sakyjyo_s = New System.Windows.Forms.Button
        Me.bt_tuika_s = New System.Windows.Forms.Button
        Me.i_m30_another = New System.Windows.Forms.ComboBox
        Me.i_m31_code = New System.Windows.Forms.ComboBox
        Me.i_m04_code_m37_code = New System.Windows.Forms.ComboBox
        Me.i_m30_stopflg = New System.Windows.Forms.ComboBox
        Me.i_m03_code = New System.Windows.Forms.ComboBox
        Me.i_m05_code = New System.Windows.Forms.ComboBox
        Me.i_m30_ndc = New System.Windows.Forms.ComboBox
        Me.i_m15_code = New System.Windows.Forms.ComboBox
        Me.l_m04_code_m37_code = New System.Windows.Forms.Label
        Me.l_m03_code = New System.Windows.Forms.Label
        Me.l_m31_code = New System.Windows.Forms.Label
        Me.l_m05_code = New System.Windows.Forms.Label
        Me.l_m30_another = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.i_e_m30_code = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.l_m30_ndc = New System.Windows.Forms.Label
        Me.l_m30_stopflg = New System.Windows.Forms.Label
        Me.l_m30_lossday = New System.Windows.Forms.Label
        Me.l_m30_updtime = New System.Windows.Forms.Label
        Me.l_m30_instime = New System.Windows.Forms.Label
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.i_s_m30_code = New System.Windows.Forms.TextBox
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.l_m15_code = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage_label = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Bt1_print_only = New System.Windows.Forms.Button
        Me.cb1_WakuOn = New System.Windows.Forms.CheckBox
        Me.bt1_ChangeLibMarginKeep1 = New System.Windows.Forms.Button
        Me.cb1_CountK = New System.Windows.Forms.CheckBox
        Me.cb1_CountE = New System.Windows.Forms.CheckBox
        Me.Cm1YokoNum = New System.Windows.Forms.ComboBox
        Me.Cm1TateNum = New System.Windows.Forms.ComboBox
        Me.Bt1_print_Selabel = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.i_left1 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.i_top1 = New System.Windows.Forms.TextBox
        Me.bt_SelectLabelPatternDummy = New System.Windows.Forms.TextBox
        Me.bt1_SelectLabelPattern = New System.Windows.Forms.Button
        Me.Cb1_Paper = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Cb1_Width = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.d_SelabelBase1 = New System.Windows.Forms.Label
        Me.TabPage_card = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.bt_ChangeLibMarginKeep2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CmYokoNum2 = New System.Windows.Forms.ComboBox
        Me.CmTateNum2 = New System.Windows.Forms.ComboBox
        Me.Bt_print_Card = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.i_left2 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.i_top2 = New System.Windows.Forms.TextBox
        Me.bt_SelectLabelPattern2 = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.d_SelabelBase2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.bk_unknown1 = New System.Windows.Forms.Label
        Me.bk_loss = New System.Windows.Forms.Label
        Me.bk_remove = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.bk_unknown2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.l_ListCount = New System.Windows.Forms.Label
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.Label34 = New System.Windows.Forms.Label
        Me.PnlList.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_label.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage_card.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys304Menu08
        '
        Me.Sys304Menu08.Image = CType(resources.GetObject("Sys304Menu08.Image"), System.Drawing.Image)
        Me.Sys304Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys304Menu08.Name = "Sys304Menu08"
        Me.Sys304Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys304Menu08.TabIndex = ColSize_Card
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.White
        Me.PnlList.Controls.Add(Me.lb_bk1)
        Me.PnlList.Controls.Add(Me.VScrlBr)
        Me.PnlList.Controls.Add(Me.lb_m30_code_title)
        Me.PnlList.Controls.Add(Me.lb_m30_rname_title)
        Me.PnlList.Controls.Add(Me.lb_m30_cancel_title)
        Me.PnlList.Location = New System.Drawing.Point(536, PageRows_A)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(456, 416)
        Me.PnlList.TabIndex = 344
        '
        'lb_bk1
        '
        Me.lb_bk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_bk1.Location = New System.Drawing.Point(PageRows_3, 272)
        Me.lb_bk1.Name = "lb_bk1"
        Me.lb_bk1.Size = New System.Drawing.Size(56, 24)
        Me.lb_bk1.TabIndex = 340
        Me.lb_bk1.Visible = False
        '
        'VScrlBr
        '
        Me.VScrlBr.Enabled = False
        Me.VScrlBr.LargeChange = 30
        Me.VScrlBr.Location = New System.Drawing.Point(336, PageRows_3)
        Me.VScrlBr.Maximum = 60
        Me.VScrlBr.Name = "VScrlBr"
        Me.VScrlBr.Size = New System.Drawing.Size(16, 344)
        Me.VScrlBr.TabIndex = 339
        '
        'lb_m30_code_title
        '
        Me.lb_m30_code_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_code_title.CausesValidation = False
        Me.lb_m30_code_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_code_title.Location = New System.Drawing.Point(8, 8)
        Me.lb_m30_code_title.Name = "lb_m30_code_title"
        Me.lb_m30_code_title.Size = New System.Drawing.Size(136, 16)
        Me.lb_m30_code_title.TabIndex = 337
        Me.lb_m30_code_title.Text = "蔵書番号"
        Me.lb_m30_code_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_m30_rname_title
        '
        Me.lb_m30_rname_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_rname_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_rname_title.Location = New System.Drawing.Point(152, 8)
        Me.lb_m30_rname_title.Name = "lb_m30_rname_title"
        Me.lb_m30_rname_title.Size = New System.Drawing.Size(112, 16)
        Me.lb_m30_rname_title.TabIndex = 336
        Me.lb_m30_rname_title.Text = "書名"
        Me.lb_m30_rname_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_m30_cancel_title
        '
        Me.lb_m30_cancel_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_cancel_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_cancel_title.Location = New System.Drawing.Point(272, 8)
        Me.lb_m30_cancel_title.Name = "lb_m30_cancel_title"
        Me.lb_m30_cancel_title.Size = New System.Drawing.Size(48, 16)
        Me.lb_m30_cancel_title.TabIndex = 338
        Me.lb_m30_cancel_title.Text = "削除"
        Me.lb_m30_cancel_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_1_m30_code)
        Me.GroupBox1.Controls.Add(Me.bt_tuika_1)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 48)
        Me.GroupBox1.TabIndex = 345
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "蔵書番号入力"
        '
        'i_1_m30_code
        '
        Me.i_1_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_1_m30_code.Location = New System.Drawing.Point(144, 16)
        Me.i_1_m30_code.Name = "i_1_m30_code"
        Me.i_1_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_1_m30_code.TabIndex = 222
        Me.i_1_m30_code.Text = ""
        '
        'bt_tuika_1
        '
        Me.bt_tuika_1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_1.Location = New System.Drawing.Point(344, 16)
        Me.bt_tuika_1.Name = "bt_tuika_1"
        Me.bt_tuika_1.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_1.TabIndex = 221
        Me.bt_tuika_1.Text = "印刷リストに追加"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(496, 368)
        Me.GroupBox2.TabIndex = 346
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "蔵書番号検索"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_clearList)
        Me.Panel1.Controls.Add(Me.i_e_m30_lossday)
        Me.Panel1.Controls.Add(Me.i_s_m30_lossday)
        Me.Panel1.Controls.Add(Me.i_e_m30_updtime)
        Me.Panel1.Controls.Add(Me.i_s_m30_updtime)
        Me.Panel1.Controls.Add(Me.i_e_m30_instime)
        Me.Panel1.Controls.Add(Me.i_s_m30_instime)
        Me.Panel1.Controls.Add(Me.i_e_m30_receiveday)
        Me.Panel1.Controls.Add(Me.i_s_m30_receiveday)
        Me.Panel1.Controls.Add(Me.cb_remove)
        Me.Panel1.Controls.Add(Me.cb_loss)
        Me.Panel1.Controls.Add(Me.cb_unknown)
        Me.Panel1.Controls.Add(Me.bt_clear_s)
        Me.Panel1.Controls.Add(Me.bt_sakyjyo_s)
        Me.Panel1.Controls.Add(Me.bt_tuika_s)
        Me.Panel1.Controls.Add(Me.i_m30_another)
        Me.Panel1.Controls.Add(Me.i_m31_code)
        Me.Panel1.Controls.Add(Me.i_m04_code_m37_code)
        Me.Panel1.Controls.Add(Me.i_m30_stopflg)
        Me.Panel1.Controls.Add(Me.i_m03_code)
        Me.Panel1.Controls.Add(Me.i_m05_code)
        Me.Panel1.Controls.Add(Me.i_m30_ndc)
        Me.Panel1.Controls.Add(Me.i_m15_code)
        Me.Panel1.Controls.Add(Me.l_m04_code_m37_code)
        Me.Panel1.Controls.Add(Me.l_m03_code)
        Me.Panel1.Controls.Add(Me.l_m31_code)
        Me.Panel1.Controls.Add(Me.l_m05_code)
        Me.Panel1.Controls.Add(Me.l_m30_another)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.i_e_m30_code)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.l_m30_ndc)
        Me.Panel1.Controls.Add(Me.l_m30_stopflg)
        Me.Panel1.Controls.Add(Me.l_m30_lossday)
        Me.Panel1.Controls.Add(Me.l_m30_updtime)
        Me.Panel1.Controls.Add(Me.l_m30_instime)
        Me.Panel1.Controls.Add(Me.l_m30_receiveday)
        Me.Panel1.Controls.Add(Me.i_s_m30_code)
        Me.Panel1.Controls.Add(Me.l_m30_code)
        Me.Panel1.Controls.Add(Me.l_m15_code)
        Me.Panel1.Location = New System.Drawing.Point(24, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 344)
        Me.Panel1.TabIndex = 17
        '
        'bt_clearList
        '
        Me.bt_clearList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_clearList.Location = New System.Drawing.Point(312, 312)
        Me.bt_clearList.Name = "bt_clearList"
        Me.bt_clearList.Size = New System.Drawing.Size(136, 24)
        Me.bt_clearList.TabIndex = 234
        Me.bt_clearList.Text = "選択リストクリア"
        '
        'i_e_m30_lossday
        '
        Me.i_e_m30_lossday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_lossday.Location = New System.Drawing.Point(304, 104)
        Me.i_e_m30_lossday.Name = "i_e_m30_lossday"
        Me.i_e_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_lossday.TabIndex = 233
        '
        'i_s_m30_lossday
        '
        Me.i_s_m30_lossday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_lossday.Location = New System.Drawing.Point(120, 104)
        Me.i_s_m30_lossday.Name = "i_s_m30_lossday"
        Me.i_s_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_lossday.TabIndex = 232
        '
        'i_e_m30_updtime
        '
        Me.i_e_m30_updtime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_updtime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_updtime.Location = New System.Drawing.Point(304, PageRows_A)
        Me.i_e_m30_updtime.Name = "i_e_m30_updtime"
        Me.i_e_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_updtime.TabIndex = 231
        '
        'i_s_m30_updtime
        '
        Me.i_s_m30_updtime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_updtime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_updtime.Location = New System.Drawing.Point(120, PageRows_A)
        Me.i_s_m30_updtime.Name = "i_s_m30_updtime"
        Me.i_s_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_updtime.TabIndex = 230
        '
        'i_e_m30_instime
        '
        Me.i_e_m30_instime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_instime.Location = New System.Drawing.Point(304, 56)
        Me.i_e_m30_instime.Name = "i_e_m30_instime"
        Me.i_e_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_instime.TabIndex = 229
        '
        'i_s_m30_instime
        '
        Me.i_s_m30_instime.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_instime.Location = New System.Drawing.Point(120, 56)
        Me.i_s_m30_instime.Name = "i_s_m30_instime"
        Me.i_s_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_instime.TabIndex = 228
        '
        'i_e_m30_receiveday
        '
        Me.i_e_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_e_m30_receiveday.Location = New System.Drawing.Point(304, 32)
        Me.i_e_m30_receiveday.Name = "i_e_m30_receiveday"
        Me.i_e_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_receiveday.TabIndex = 227
        '
        'i_s_m30_receiveday
        '
        Me.i_s_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_receiveday.Location = New System.Drawing.Point(120, 32)
        Me.i_s_m30_receiveday.Name = "i_s_m30_receiveday"
        Me.i_s_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_receiveday.TabIndex = 226
        '
        'cb_remove
        '
        Me.cb_remove.Location = New System.Drawing.Point(128, 320)
        Me.cb_remove.Name = "cb_remove"
        Me.cb_remove.Size = New System.Drawing.Size(176, 22)
        Me.cb_remove.TabIndex = 225
        Me.cb_remove.Text = "除籍本を対象に加える"
        '
        'cb_loss
        '
        Me.cb_loss.Checked = True
        Me.cb_loss.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_loss.Location = New System.Drawing.Point(128, 296)
        Me.cb_loss.Name = "cb_loss"
        Me.cb_loss.Size = New System.Drawing.Size(176, 22)
        Me.cb_loss.TabIndex = 224
        Me.cb_loss.Text = "紛失本を対象に加える"
        '
        'cb_unknown
        '
        Me.cb_unknown.Checked = True
        Me.cb_unknown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_unknown.Location = New System.Drawing.Point(128, 272)
        Me.cb_unknown.Name = "cb_unknown"
        Me.cb_unknown.Size = New System.Drawing.Size(176, 22)
        Me.cb_unknown.TabIndex = 223
        Me.cb_unknown.Text = "不明本を対象に加える"
        '
        'bt_clear_s
        '
        Me.bt_clear_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_clear_s.Location = New System.Drawing.Point(312, 232)
        Me.bt_clear_s.Name = "bt_clear_s"
        Me.bt_clear_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_clear_s.TabIndex = 222
        Me.bt_clear_s.Text = "検索条件クリア"
        '
        'bt_sakyjyo_s
        '
        Me.bt_sakyjyo_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakyjyo_s.Location = New System.Drawing.Point(312, 280)
        Me.bt_sakyjyo_s.Name = "bt_sakyjyo_s"
        Me.bt_sakyjyo_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_sakyjyo_s.TabIndex = 221
        Me.bt_sakyjyo_s.Text = "印刷リストから削除"
        '
        'bt_tuika_s
        '
        Me.bt_tuika_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_s.Location = New System.Drawing.Point(312, 256)
        Me.bt_tuika_s.Name = "bt_tuika_s"
        Me.bt_tuika_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_s.TabIndex = 220
        Me.bt_tuika_s.Text = "印刷リストに追加"
        '
        'i_m30_another
        '
        Me.i_m30_another.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_another.Location = New System.Drawing.Point(360, 152)
        Me.i_m30_another.Name = "i_m30_another"
        Me.i_m30_another.Size = New System.Drawing.Size(96, ZousyoNoListStep)
        Me.i_m30_another.TabIndex = 97
        '
        'i_m31_code
        '
        Me.i_m31_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m31_code.Location = New System.Drawing.Point(120, 200)
        Me.i_m31_code.Name = "i_m31_code"
        Me.i_m31_code.Size = New System.Drawing.Size(336, ZousyoNoListStep)
        Me.i_m31_code.TabIndex = 99
        '
        'i_m04_code_m37_code
        '
        Me.i_m04_code_m37_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m04_code_m37_code.Location = New System.Drawing.Point(120, 248)
        Me.i_m04_code_m37_code.Name = "i_m04_code_m37_code"
        Me.i_m04_code_m37_code.Size = New System.Drawing.Size(152, ZousyoNoListStep)
        Me.i_m04_code_m37_code.TabIndex = 98
        '
        'i_m30_stopflg
        '
        Me.i_m30_stopflg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_stopflg.Items.AddRange(New Object() {"", "禁帯", "禁帯以外"})
        Me.i_m30_stopflg.Location = New System.Drawing.Point(360, 128)
        Me.i_m30_stopflg.Name = "i_m30_stopflg"
        Me.i_m30_stopflg.Size = New System.Drawing.Size(96, ZousyoNoListStep)
        Me.i_m30_stopflg.TabIndex = 96
        '
        'i_m03_code
        '
        Me.i_m03_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m03_code.Location = New System.Drawing.Point(120, 224)
        Me.i_m03_code.Name = "i_m03_code"
        Me.i_m03_code.Size = New System.Drawing.Size(152, ZousyoNoListStep)
        Me.i_m03_code.TabIndex = 95
        '
        'i_m05_code
        '
        Me.i_m05_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m05_code.Location = New System.Drawing.Point(120, 176)
        Me.i_m05_code.Name = "i_m05_code"
        Me.i_m05_code.Size = New System.Drawing.Size(336, ZousyoNoListStep)
        Me.i_m05_code.TabIndex = 94
        '
        'i_m30_ndc
        '
        Me.i_m30_ndc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_ndc.Location = New System.Drawing.Point(120, 152)
        Me.i_m30_ndc.Name = "i_m30_ndc"
        Me.i_m30_ndc.Size = New System.Drawing.Size(152, ZousyoNoListStep)
        Me.i_m30_ndc.TabIndex = 93
        '
        'i_m15_code
        '
        Me.i_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m15_code.Location = New System.Drawing.Point(120, 128)
        Me.i_m15_code.Name = "i_m15_code"
        Me.i_m15_code.Size = New System.Drawing.Size(152, ZousyoNoListStep)
        Me.i_m15_code.TabIndex = 92
        '
        'l_m04_code_m37_code
        '
        Me.l_m04_code_m37_code.Location = New System.Drawing.Point(8, 248)
        Me.l_m04_code_m37_code.Name = "l_m04_code_m37_code"
        Me.l_m04_code_m37_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m04_code_m37_code.TabIndex = 87
        Me.l_m04_code_m37_code.Text = "受入先・寄贈者"
        Me.l_m04_code_m37_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m03_code
        '
        Me.l_m03_code.Location = New System.Drawing.Point(8, 224)
        Me.l_m03_code.Name = "l_m03_code"
        Me.l_m03_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m03_code.TabIndex = 86
        Me.l_m03_code.Text = "財源"
        Me.l_m03_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m31_code
        '
        Me.l_m31_code.Location = New System.Drawing.Point(8, 200)
        Me.l_m31_code.Name = "l_m31_code"
        Me.l_m31_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m31_code.TabIndex = 85
        Me.l_m31_code.Text = "排架場所"
        Me.l_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m05_code
        '
        Me.l_m05_code.Location = New System.Drawing.Point(8, 176)
        Me.l_m05_code.Name = "l_m05_code"
        Me.l_m05_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m05_code.TabIndex = 84
        Me.l_m05_code.Text = "場所"
        Me.l_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_another
        '
        Me.l_m30_another.Location = New System.Drawing.Point(272, 152)
        Me.l_m30_another.Name = "l_m30_another"
        Me.l_m30_another.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_another.TabIndex = 83
        Me.l_m30_another.Text = "別置記号"
        Me.l_m30_another.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(280, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 22)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "～"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(280, PageRows_A)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 22)
        Me.Label15.TabIndex = 75
        Me.Label15.Text = "～"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(280, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 22)
        Me.Label14.TabIndex = 72
        Me.Label14.Text = "～"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(280, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(16, 22)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_e_m30_code
        '
        Me.i_e_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_code.Location = New System.Drawing.Point(304, 8)
        Me.i_e_m30_code.Name = "i_e_m30_code"
        Me.i_e_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_code.TabIndex = PageRows_3
        Me.i_e_m30_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(280, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 22)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "～"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_ndc
        '
        Me.l_m30_ndc.Location = New System.Drawing.Point(8, 152)
        Me.l_m30_ndc.Name = "l_m30_ndc"
        Me.l_m30_ndc.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_ndc.TabIndex = 62
        Me.l_m30_ndc.Text = "ＮＤＣ先頭文字"
        Me.l_m30_ndc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_stopflg
        '
        Me.l_m30_stopflg.Location = New System.Drawing.Point(272, 128)
        Me.l_m30_stopflg.Name = "l_m30_stopflg"
        Me.l_m30_stopflg.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_stopflg.TabIndex = 60
        Me.l_m30_stopflg.Text = "禁帯"
        Me.l_m30_stopflg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_lossday
        '
        Me.l_m30_lossday.Location = New System.Drawing.Point(8, 104)
        Me.l_m30_lossday.Name = "l_m30_lossday"
        Me.l_m30_lossday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_lossday.TabIndex = 58
        Me.l_m30_lossday.Text = "紛失処理日"
        Me.l_m30_lossday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_updtime
        '
        Me.l_m30_updtime.Location = New System.Drawing.Point(8, PageRows_A)
        Me.l_m30_updtime.Name = "l_m30_updtime"
        Me.l_m30_updtime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_updtime.TabIndex = PageRows_Card
        Me.l_m30_updtime.Text = "更新日"
        Me.l_m30_updtime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_instime
        '
        Me.l_m30_instime.Location = New System.Drawing.Point(8, 56)
        Me.l_m30_instime.Name = "l_m30_instime"
        Me.l_m30_instime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_instime.TabIndex = 56
        Me.l_m30_instime.Text = "登録日"
        Me.l_m30_instime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.Location = New System.Drawing.Point(8, 32)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_receiveday.TabIndex = 55
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_m30_code
        '
        Me.i_s_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_code.Location = New System.Drawing.Point(120, 8)
        Me.i_s_m30_code.Name = "i_s_m30_code"
        Me.i_s_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_code.TabIndex = 53
        Me.i_s_m30_code.Text = ""
        '
        'l_m30_code
        '
        Me.l_m30_code.Location = New System.Drawing.Point(8, 8)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_code.TabIndex = 52
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m15_code
        '
        Me.l_m15_code.Location = New System.Drawing.Point(8, 128)
        Me.l_m15_code.Name = "l_m15_code"
        Me.l_m15_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m15_code.TabIndex = 61
        Me.l_m15_code.Text = "メディア"
        Me.l_m15_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage_label)
        Me.TabControl1.Controls.Add(Me.TabPage_card)
        Me.TabControl1.Location = New System.Drawing.Point(24, 504)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(624, 224)
        Me.TabControl1.TabIndex = 347
        '
        'TabPage_label
        '
        Me.TabPage_label.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.TabPage_label.Controls.Add(Me.Panel3)
        Me.TabPage_label.Location = New System.Drawing.Point(4, 24)
        Me.TabPage_label.Name = "TabPage_label"
        Me.TabPage_label.Size = New System.Drawing.Size(616, 196)
        Me.TabPage_label.TabIndex = 0
        Me.TabPage_label.Text = "背ラベル印刷"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Bt1_print_only)
        Me.Panel3.Controls.Add(Me.cb1_WakuOn)
        Me.Panel3.Controls.Add(Me.bt1_ChangeLibMarginKeep1)
        Me.Panel3.Controls.Add(Me.cb1_CountK)
        Me.Panel3.Controls.Add(Me.cb1_CountE)
        Me.Panel3.Controls.Add(Me.Cm1YokoNum)
        Me.Panel3.Controls.Add(Me.Cm1TateNum)
        Me.Panel3.Controls.Add(Me.Bt1_print_Selabel)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.i_left1)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.i_top1)
        Me.Panel3.Controls.Add(Me.bt_SelectLabelPatternDummy)
        Me.Panel3.Controls.Add(Me.bt1_SelectLabelPattern)
        Me.Panel3.Controls.Add(Me.Cb1_Paper)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Cb1_Width)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.d_SelabelBase1)
        Me.Panel3.Location = New System.Drawing.Point(16, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(592, 184)
        Me.Panel3.TabIndex = 283
        '
        'Bt1_print_only
        '
        Me.Bt1_print_only.BackColor = System.Drawing.SystemColors.Control
        Me.Bt1_print_only.Location = New System.Drawing.Point(368, 32)
        Me.Bt1_print_only.Name = "Bt1_print_only"
        Me.Bt1_print_only.Size = New System.Drawing.Size(120, 24)
        Me.Bt1_print_only.TabIndex = 368
        Me.Bt1_print_only.Text = "ラベルのみ印刷"
        '
        'cb1_WakuOn
        '
        Me.cb1_WakuOn.Checked = True
        Me.cb1_WakuOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_WakuOn.Location = New System.Drawing.Point(368, PageRows_3)
        Me.cb1_WakuOn.Name = "cb1_WakuOn"
        Me.cb1_WakuOn.Size = New System.Drawing.Size(PageRows_A, 24)
        Me.cb1_WakuOn.TabIndex = 367
        Me.cb1_WakuOn.Text = "枠印刷"
        '
        'bt1_ChangeLibMarginKeep1
        '
        Me.bt1_ChangeLibMarginKeep1.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_ChangeLibMarginKeep1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt1_ChangeLibMarginKeep1.Location = New System.Drawing.Point(544, 112)
        Me.bt1_ChangeLibMarginKeep1.Name = "bt1_ChangeLibMarginKeep1"
        Me.bt1_ChangeLibMarginKeep1.Size = New System.Drawing.Size(48, 40)
        Me.bt1_ChangeLibMarginKeep1.TabIndex = 366
        Me.bt1_ChangeLibMarginKeep1.Text = "余白記憶"
        '
        'cb1_CountK
        '
        Me.cb1_CountK.Checked = True
        Me.cb1_CountK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountK.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb1_CountK.Location = New System.Drawing.Point(352, 96)
        Me.cb1_CountK.Name = "cb1_CountK"
        Me.cb1_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountK.TabIndex = 365
        Me.cb1_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        Me.cb1_CountK.Visible = False
        '
        'cb1_CountE
        '
        Me.cb1_CountE.Checked = True
        Me.cb1_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountE.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb1_CountE.Location = New System.Drawing.Point(160, 96)
        Me.cb1_CountE.Name = "cb1_CountE"
        Me.cb1_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountE.TabIndex = 364
        Me.cb1_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        Me.cb1_CountE.Visible = False
        '
        'Cm1YokoNum
        '
        Me.Cm1YokoNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cm1YokoNum.Location = New System.Drawing.Point(432, 152)
        Me.Cm1YokoNum.Name = "Cm1YokoNum"
        Me.Cm1YokoNum.Size = New System.Drawing.Size(PageRows_3, ZousyoNoListStep)
        Me.Cm1YokoNum.TabIndex = 363
        '
        'Cm1TateNum
        '
        Me.Cm1TateNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cm1TateNum.Location = New System.Drawing.Point(288, 152)
        Me.Cm1TateNum.Name = "Cm1TateNum"
        Me.Cm1TateNum.Size = New System.Drawing.Size(PageRows_3, ZousyoNoListStep)
        Me.Cm1TateNum.TabIndex = 362
        '
        'Bt1_print_Selabel
        '
        Me.Bt1_print_Selabel.BackColor = System.Drawing.SystemColors.Control
        Me.Bt1_print_Selabel.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt1_print_Selabel.Location = New System.Drawing.Point(504, 32)
        Me.Bt1_print_Selabel.Name = "Bt1_print_Selabel"
        Me.Bt1_print_Selabel.Size = New System.Drawing.Size(88, 48)
        Me.Bt1_print_Selabel.TabIndex = 361
        Me.Bt1_print_Selabel.Text = "印刷"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(408, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 24)
        Me.Label10.TabIndex = 352
        Me.Label10.Text = "横"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(256, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 24)
        Me.Label9.TabIndex = 351
        Me.Label9.Text = "縦"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(256, 120)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 24)
        Me.Label11.TabIndex = 348
        Me.Label11.Text = "左"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(152, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 24)
        Me.Label12.TabIndex = 347
        Me.Label12.Text = "余白"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(360, 120)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 24)
        Me.Label17.TabIndex = 355
        Me.Label17.Text = "mm"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(504, 152)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 24)
        Me.Label18.TabIndex = 358
        Me.Label18.Text = "列目"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(360, 152)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 24)
        Me.Label19.TabIndex = 357
        Me.Label19.Text = "行目"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(504, 120)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 24)
        Me.Label20.TabIndex = 356
        Me.Label20.Text = "mm"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(408, 120)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 24)
        Me.Label21.TabIndex = 349
        Me.Label21.Text = "上"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_left1
        '
        Me.i_left1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_left1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_left1.Location = New System.Drawing.Point(288, 120)
        Me.i_left1.Name = "i_left1"
        Me.i_left1.Size = New System.Drawing.Size(72, 22)
        Me.i_left1.TabIndex = 353
        Me.i_left1.Text = ""
        Me.i_left1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(152, 152)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(104, 24)
        Me.Label22.TabIndex = 350
        Me.Label22.Text = "印刷開始位置"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_top1
        '
        Me.i_top1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_top1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_top1.Location = New System.Drawing.Point(432, 120)
        Me.i_top1.Name = "i_top1"
        Me.i_top1.Size = New System.Drawing.Size(72, 22)
        Me.i_top1.TabIndex = 354
        Me.i_top1.Text = ""
        Me.i_top1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_SelectLabelPatternDummy
        '
        Me.bt_SelectLabelPatternDummy.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelectLabelPatternDummy.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.bt_SelectLabelPatternDummy.Location = New System.Drawing.Point(144, 8)
        Me.bt_SelectLabelPatternDummy.Name = "bt_SelectLabelPatternDummy"
        Me.bt_SelectLabelPatternDummy.Size = New System.Drawing.Size(8, 22)
        Me.bt_SelectLabelPatternDummy.TabIndex = 262
        Me.bt_SelectLabelPatternDummy.Text = ""
        Me.bt_SelectLabelPatternDummy.Visible = False
        '
        'bt1_SelectLabelPattern
        '
        Me.bt1_SelectLabelPattern.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_SelectLabelPattern.Location = New System.Drawing.Point(152, 32)
        Me.bt1_SelectLabelPattern.Name = "bt1_SelectLabelPattern"
        Me.bt1_SelectLabelPattern.Size = New System.Drawing.Size(88, 24)
        Me.bt1_SelectLabelPattern.TabIndex = 261
        Me.bt1_SelectLabelPattern.Text = "ラベル変更"
        '
        'Cb1_Paper
        '
        Me.Cb1_Paper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb1_Paper.Location = New System.Drawing.Point(192, PageRows_3)
        Me.Cb1_Paper.Name = "Cb1_Paper"
        Me.Cb1_Paper.Size = New System.Drawing.Size(160, ZousyoNoListStep)
        Me.Cb1_Paper.TabIndex = 260
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(152, PageRows_3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 24)
        Me.Label8.TabIndex = 259
        Me.Label8.Text = "用紙"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Cb1_Width
        '
        Me.Cb1_Width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb1_Width.Location = New System.Drawing.Point(288, 32)
        Me.Cb1_Width.Name = "Cb1_Width"
        Me.Cb1_Width.Size = New System.Drawing.Size(PageRows_3, ZousyoNoListStep)
        Me.Cb1_Width.TabIndex = 255
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(256, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 256
        Me.Label1.Text = "幅"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 248
        Me.Label6.Text = "背ラベル見本"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'd_SelabelBase1
        '
        Me.d_SelabelBase1.Location = New System.Drawing.Point(16, 32)
        Me.d_SelabelBase1.Name = "d_SelabelBase1"
        Me.d_SelabelBase1.Size = New System.Drawing.Size(120, 144)
        Me.d_SelabelBase1.TabIndex = 254
        '
        'TabPage_card
        '
        Me.TabPage_card.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.TabPage_card.Controls.Add(Me.Panel4)
        Me.TabPage_card.Location = New System.Drawing.Point(4, 21)
        Me.TabPage_card.Name = "TabPage_card"
        Me.TabPage_card.Size = New System.Drawing.Size(616, 199)
        Me.TabPage_card.TabIndex = 1
        Me.TabPage_card.Text = "基本カード印刷"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.bt_ChangeLibMarginKeep2)
        Me.Panel4.Controls.Add(Me.CheckBox1)
        Me.Panel4.Controls.Add(Me.CheckBox2)
        Me.Panel4.Controls.Add(Me.CmYokoNum2)
        Me.Panel4.Controls.Add(Me.CmTateNum2)
        Me.Panel4.Controls.Add(Me.Bt_print_Card)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Controls.Add(Me.Label31)
        Me.Panel4.Controls.Add(Me.i_left2)
        Me.Panel4.Controls.Add(Me.Label32)
        Me.Panel4.Controls.Add(Me.i_top2)
        Me.Panel4.Controls.Add(Me.bt_SelectLabelPattern2)
        Me.Panel4.Controls.Add(Me.Label33)
        Me.Panel4.Controls.Add(Me.d_SelabelBase2)
        Me.Panel4.Location = New System.Drawing.Point(16, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(592, 184)
        Me.Panel4.TabIndex = 285
        '
        'bt_ChangeLibMarginKeep2
        '
        Me.bt_ChangeLibMarginKeep2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ChangeLibMarginKeep2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_ChangeLibMarginKeep2.Location = New System.Drawing.Point(544, 112)
        Me.bt_ChangeLibMarginKeep2.Name = "bt_ChangeLibMarginKeep2"
        Me.bt_ChangeLibMarginKeep2.Size = New System.Drawing.Size(48, 40)
        Me.bt_ChangeLibMarginKeep2.TabIndex = 367
        Me.bt_ChangeLibMarginKeep2.Text = "余白記憶"
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(352, 96)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(192, 24)
        Me.CheckBox1.TabIndex = 365
        Me.CheckBox1.Text = "別置記号「Ｋ」をＫに分類する"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(160, 96)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(192, 24)
        Me.CheckBox2.TabIndex = 364
        Me.CheckBox2.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'CmYokoNum2
        '
        Me.CmYokoNum2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmYokoNum2.Location = New System.Drawing.Point(432, 152)
        Me.CmYokoNum2.Name = "CmYokoNum2"
        Me.CmYokoNum2.Size = New System.Drawing.Size(PageRows_3, ZousyoNoListStep)
        Me.CmYokoNum2.TabIndex = 363
        '
        'CmTateNum2
        '
        Me.CmTateNum2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmTateNum2.Location = New System.Drawing.Point(288, 152)
        Me.CmTateNum2.Name = "CmTateNum2"
        Me.CmTateNum2.Size = New System.Drawing.Size(PageRows_3, ZousyoNoListStep)
        Me.CmTateNum2.TabIndex = 362
        '
        'Bt_print_Card
        '
        Me.Bt_print_Card.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_print_Card.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_print_Card.Location = New System.Drawing.Point(504, 32)
        Me.Bt_print_Card.Name = "Bt_print_Card"
        Me.Bt_print_Card.Size = New System.Drawing.Size(88, 48)
        Me.Bt_print_Card.TabIndex = 361
        Me.Bt_print_Card.Text = "印刷"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(408, 152)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 24)
        Me.Label23.TabIndex = 352
        Me.Label23.Text = "横"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(256, 152)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 24)
        Me.Label24.TabIndex = 351
        Me.Label24.Text = "縦"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(256, 120)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 24)
        Me.Label25.TabIndex = 348
        Me.Label25.Text = "左"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(152, 120)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(48, 24)
        Me.Label26.TabIndex = 347
        Me.Label26.Text = "余白"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(360, 120)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 24)
        Me.Label27.TabIndex = 355
        Me.Label27.Text = "mm"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(504, 152)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 24)
        Me.Label28.TabIndex = 358
        Me.Label28.Text = "列目"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(360, 152)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 24)
        Me.Label29.TabIndex = 357
        Me.Label29.Text = "行目"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(504, 120)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 24)
        Me.Label30.TabIndex = 356
        Me.Label30.Text = "mm"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(408, 120)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(24, 24)
        Me.Label31.TabIndex = 349
        Me.Label31.Text = "上"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_left2
        '
        Me.i_left2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_left2.Location = New System.Drawing.Point(288, 120)
        Me.i_left2.Name = "i_left2"
        Me.i_left2.Size = New System.Drawing.Size(72, 22)
        Me.i_left2.TabIndex = 353
        Me.i_left2.Text = ""
        Me.i_left2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(152, 152)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 24)
        Me.Label32.TabIndex = 350
        Me.Label32.Text = "印刷開始位置"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_top2
        '
        Me.i_top2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_top2.Location = New System.Drawing.Point(432, 120)
        Me.i_top2.Name = "i_top2"
        Me.i_top2.Size = New System.Drawing.Size(72, 22)
        Me.i_top2.TabIndex = 354
        Me.i_top2.Text = ""
        Me.i_top2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bt_SelectLabelPattern2
        '
        Me.bt_SelectLabelPattern2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelectLabelPattern2.Location = New System.Drawing.Point(152, 32)
        Me.bt_SelectLabelPattern2.Name = "bt_SelectLabelPattern2"
        Me.bt_SelectLabelPattern2.Size = New System.Drawing.Size(88, 24)
        Me.bt_SelectLabelPattern2.TabIndex = 261
        Me.bt_SelectLabelPattern2.Text = "ラベル変更"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(0, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(136, 24)
        Me.Label33.TabIndex = 248
        Me.Label33.Text = "背ラベル部分見本"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'd_SelabelBase2
        '
        Me.d_SelabelBase2.Location = New System.Drawing.Point(16, 32)
        Me.d_SelabelBase2.Name = "d_SelabelBase2"
        Me.d_SelabelBase2.Size = New System.Drawing.Size(120, 144)
        Me.d_SelabelBase2.TabIndex = 254
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(96, PageRows_A)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 22)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "除籍本"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(96, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "紛失本"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(88, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 22)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "返却がなく不明になった本"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bk_unknown1
        '
        Me.bk_unknown1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.bk_unknown1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bk_unknown1.Location = New System.Drawing.Point(16, 32)
        Me.bk_unknown1.Name = "bk_unknown1"
        Me.bk_unknown1.Size = New System.Drawing.Size(72, 22)
        Me.bk_unknown1.TabIndex = 4
        Me.bk_unknown1.Text = "返却不明"
        Me.bk_unknown1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bk_loss
        '
        Me.bk_loss.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bk_loss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bk_loss.Location = New System.Drawing.Point(16, 56)
        Me.bk_loss.Name = "bk_loss"
        Me.bk_loss.Size = New System.Drawing.Size(72, 22)
        Me.bk_loss.TabIndex = 6
        Me.bk_loss.Text = "紛失"
        Me.bk_loss.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bk_remove
        '
        Me.bk_remove.BackColor = System.Drawing.Color.Gray
        Me.bk_remove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bk_remove.Location = New System.Drawing.Point(16, PageRows_A)
        Me.bk_remove.Name = "bk_remove"
        Me.bk_remove.Size = New System.Drawing.Size(72, 22)
        Me.bk_remove.TabIndex = 5
        Me.bk_remove.Text = "除籍"
        Me.bk_remove.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.bk_unknown2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.bk_remove)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.bk_loss)
        Me.Panel2.Controls.Add(Me.bk_unknown1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(656, 528)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(336, 192)
        Me.Panel2.TabIndex = 348
        '
        'bk_unknown2
        '
        Me.bk_unknown2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.bk_unknown2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bk_unknown2.Location = New System.Drawing.Point(16, 8)
        Me.bk_unknown2.Name = "bk_unknown2"
        Me.bk_unknown2.Size = New System.Drawing.Size(72, 22)
        Me.bk_unknown2.TabIndex = 13
        Me.bk_unknown2.Text = "点検不明"
        Me.bk_unknown2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(88, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(240, 22)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "点検や蔵書状態変更で不明にした本"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_ListCount
        '
        Me.l_ListCount.Location = New System.Drawing.Point(848, 56)
        Me.l_ListCount.Name = "l_ListCount"
        Me.l_ListCount.Size = New System.Drawing.Size(144, 24)
        Me.l_ListCount.TabIndex = 352
        Me.l_ListCount.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.xlModeIcon
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(456, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(112, 48)
        Me.XlsReportCtrlWrk.TabIndex = 353
        Me.XlsReportCtrlWrk.Visible = False
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(8, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(368, 40)
        Me.Label34.TabIndex = 354
        Me.Label34.Text = "装備品印刷"
        '
        'Sys300_04
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.Sys304Menu08)
        Me.Controls.Add(Me.l_ListCount)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_04"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PnlList.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_label.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPage_card.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub

End Class

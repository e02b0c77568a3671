Partial Public Class Sys300_06
    Inherits System.Windows.Forms.UserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_06))
        Me.Sys306Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_1_m30_code = New System.Windows.Forms.TextBox
        Me.bt_tuika_1 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.bt_SP3 = New System.Windows.Forms.Button
        Me.bt_SP2 = New System.Windows.Forms.Button
        Me.bt_SP1 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lb_sr7 = New System.Windows.Forms.Label
        Me.bt_sr7 = New System.Windows.Forms.Button
        Me.lb_sr6 = New System.Windows.Forms.Label
        Me.bt_sr6 = New System.Windows.Forms.Button
        Me.lb_sr5 = New System.Windows.Forms.Label
        Me.bt_sr5 = New System.Windows.Forms.Button
        Me.lb_sr4 = New System.Windows.Forms.Label
        Me.bt_sr4 = New System.Windows.Forms.Button
        Me.lb_sr3 = New System.Windows.Forms.Label
        Me.bt_sr3 = New System.Windows.Forms.Button
        Me.lb_sr2 = New System.Windows.Forms.Label
        Me.bt_sr2 = New System.Windows.Forms.Button
        Me.lb_sr1 = New System.Windows.Forms.Label
        Me.bt_sr1 = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.i_e_m30_checkday = New Date_YYYYMMDD
        Me.i_s_m30_checkday = New Date_YYYYMMDD
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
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
        Me.i_m30_stopflg = New System.Windows.Forms.ComboBox
        Me.i_m30_ndc = New System.Windows.Forms.ComboBox
        Me.i_m15_code = New System.Windows.Forms.ComboBox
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
        Me.cb_j23_bname = New System.Windows.Forms.ComboBox
        Me.i_j23_bname = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_select_n = New System.Windows.Forms.Label
        Me.l_p_list_title = New System.Windows.Forms.Label
        Me.p_list = New System.Windows.Forms.Panel
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_isbn13 = New System.Windows.Forms.Label
        Me.t_location = New System.Windows.Forms.Label
        Me.t_rname = New System.Windows.Forms.Label
        Me.t_isbn10 = New System.Windows.Forms.Label
        Me.t_m30_code = New System.Windows.Forms.Label
        Me.t_kintai = New System.Windows.Forms.Label
        Me.t_i_Can = New System.Windows.Forms.Label
        Me.t_u_date = New System.Windows.Forms.Label
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.t_m30_code_valid1 = New System.Windows.Forms.Label
        Me.l_isbn13 = New System.Windows.Forms.Label
        Me.l_location = New System.Windows.Forms.Label
        Me.l_rname = New System.Windows.Forms.Label
        Me.l_isbn10 = New System.Windows.Forms.Label
        Me.t_m30_code_valid0 = New System.Windows.Forms.Label
        Me.l_kintai = New System.Windows.Forms.Label
        Me.l_i_Can = New System.Windows.Forms.Label
        Me.l_u_date = New System.Windows.Forms.Label
        Me.RedrawFlag = New System.Windows.Forms.TextBox
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.bt_ModExec = New System.Windows.Forms.Button
        Me.bt_SP4 = New System.Windows.Forms.Button
        Me.bt_SP5 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.p_list.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys306Menu08
        '
        Me.Sys306Menu08.Image = CType(resources.GetObject("Sys306Menu08.Image"), System.Drawing.Image)
        Me.Sys306Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys306Menu08.Name = "Sys306Menu08"
        Me.Sys306Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys306Menu08.TabIndex = 28
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_1_m30_code)
        Me.GroupBox1.Controls.Add(Me.bt_tuika_1)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(496, 48)
        Me.GroupBox1.TabIndex = 346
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
        Me.bt_tuika_1.Size = New System.Drawing.Size(136, 22)
        Me.bt_tuika_1.TabIndex = 221
        Me.bt_tuika_1.Text = "変更リストに追加"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(968, 368)
        Me.GroupBox2.TabIndex = 347
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "蔵書番号検索"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.bt_SP5)
        Me.Panel4.Controls.Add(Me.bt_SP4)
        Me.Panel4.Controls.Add(Me.bt_SP3)
        Me.Panel4.Controls.Add(Me.bt_SP2)
        Me.Panel4.Controls.Add(Me.bt_SP1)
        Me.Panel4.Location = New System.Drawing.Point(504, 272)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(456, 88)
        Me.Panel4.TabIndex = 19
        '
        'bt_SP3
        '
        Me.bt_SP3.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SP3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SP3.Location = New System.Drawing.Point(160, 8)
        Me.bt_SP3.Name = "bt_SP3"
        Me.bt_SP3.Size = New System.Drawing.Size(136, 32)
        Me.bt_SP3.TabIndex = 2
        Me.bt_SP3.Text = "請求記号の再計算"
        '
        'bt_SP2
        '
        Me.bt_SP2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SP2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SP2.Location = New System.Drawing.Point(160, 48)
        Me.bt_SP2.Name = "bt_SP2"
        Me.bt_SP2.Size = New System.Drawing.Size(136, 32)
        Me.bt_SP2.TabIndex = 1
        Me.bt_SP2.Text = "背ラベル記号の再計算"
        '
        'bt_SP1
        '
        Me.bt_SP1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SP1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SP1.Location = New System.Drawing.Point(16, 8)
        Me.bt_SP1.Name = "bt_SP1"
        Me.bt_SP1.Size = New System.Drawing.Size(136, 32)
        Me.bt_SP1.TabIndex = 0
        Me.bt_SP1.Text = "新着本期日の再計算"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Location = New System.Drawing.Point(504, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(456, 248)
        Me.Panel2.TabIndex = 18
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lb_sr7)
        Me.GroupBox3.Controls.Add(Me.bt_sr7)
        Me.GroupBox3.Controls.Add(Me.lb_sr6)
        Me.GroupBox3.Controls.Add(Me.bt_sr6)
        Me.GroupBox3.Controls.Add(Me.lb_sr5)
        Me.GroupBox3.Controls.Add(Me.bt_sr5)
        Me.GroupBox3.Controls.Add(Me.lb_sr4)
        Me.GroupBox3.Controls.Add(Me.bt_sr4)
        Me.GroupBox3.Controls.Add(Me.lb_sr3)
        Me.GroupBox3.Controls.Add(Me.bt_sr3)
        Me.GroupBox3.Controls.Add(Me.lb_sr2)
        Me.GroupBox3.Controls.Add(Me.bt_sr2)
        Me.GroupBox3.Controls.Add(Me.lb_sr1)
        Me.GroupBox3.Controls.Add(Me.bt_sr1)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(432, 248)
        Me.GroupBox3.TabIndex = 98
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "その他の条件"
        '
        'lb_sr7
        '
        Me.lb_sr7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr7.Location = New System.Drawing.Point(56, 216)
        Me.lb_sr7.Name = "lb_sr7"
        Me.lb_sr7.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr7.TabIndex = 13
        Me.lb_sr7.Text = "未設定"
        Me.lb_sr7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr7
        '
        Me.bt_sr7.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr7.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr7.Location = New System.Drawing.Point(8, 216)
        Me.bt_sr7.Name = "bt_sr7"
        Me.bt_sr7.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr7.TabIndex = 12
        Me.bt_sr7.Text = "設定"
        '
        'lb_sr6
        '
        Me.lb_sr6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr6.Location = New System.Drawing.Point(56, 184)
        Me.lb_sr6.Name = "lb_sr6"
        Me.lb_sr6.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr6.TabIndex = 11
        Me.lb_sr6.Text = "未設定"
        Me.lb_sr6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr6
        '
        Me.bt_sr6.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr6.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr6.Location = New System.Drawing.Point(8, 184)
        Me.bt_sr6.Name = "bt_sr6"
        Me.bt_sr6.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr6.TabIndex = 10
        Me.bt_sr6.Text = "設定"
        '
        'lb_sr5
        '
        Me.lb_sr5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr5.Location = New System.Drawing.Point(56, 152)
        Me.lb_sr5.Name = "lb_sr5"
        Me.lb_sr5.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr5.TabIndex = 9
        Me.lb_sr5.Text = "未設定"
        Me.lb_sr5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr5
        '
        Me.bt_sr5.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr5.Location = New System.Drawing.Point(8, 152)
        Me.bt_sr5.Name = "bt_sr5"
        Me.bt_sr5.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr5.TabIndex = 8
        Me.bt_sr5.Text = "設定"
        '
        'lb_sr4
        '
        Me.lb_sr4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr4.Location = New System.Drawing.Point(56, 120)
        Me.lb_sr4.Name = "lb_sr4"
        Me.lb_sr4.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr4.TabIndex = 7
        Me.lb_sr4.Text = "未設定"
        Me.lb_sr4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr4
        '
        Me.bt_sr4.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr4.Location = New System.Drawing.Point(8, 120)
        Me.bt_sr4.Name = "bt_sr4"
        Me.bt_sr4.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr4.TabIndex = 6
        Me.bt_sr4.Text = "設定"
        '
        'lb_sr3
        '
        Me.lb_sr3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr3.Location = New System.Drawing.Point(56, 88)
        Me.lb_sr3.Name = "lb_sr3"
        Me.lb_sr3.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr3.TabIndex = 5
        Me.lb_sr3.Text = "未設定"
        Me.lb_sr3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr3
        '
        Me.bt_sr3.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr3.Location = New System.Drawing.Point(8, 88)
        Me.bt_sr3.Name = "bt_sr3"
        Me.bt_sr3.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr3.TabIndex = 4
        Me.bt_sr3.Text = "設定"
        '
        'lb_sr2
        '
        Me.lb_sr2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr2.Location = New System.Drawing.Point(56, 56)
        Me.lb_sr2.Name = "lb_sr2"
        Me.lb_sr2.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr2.TabIndex = 3
        Me.lb_sr2.Text = "未設定"
        Me.lb_sr2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr2
        '
        Me.bt_sr2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr2.Location = New System.Drawing.Point(8, 56)
        Me.bt_sr2.Name = "bt_sr2"
        Me.bt_sr2.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr2.TabIndex = 2
        Me.bt_sr2.Text = "設定"
        '
        'lb_sr1
        '
        Me.lb_sr1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_sr1.Location = New System.Drawing.Point(56, 24)
        Me.lb_sr1.Name = "lb_sr1"
        Me.lb_sr1.Size = New System.Drawing.Size(360, 24)
        Me.lb_sr1.TabIndex = 1
        Me.lb_sr1.Text = "未設定"
        Me.lb_sr1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sr1
        '
        Me.bt_sr1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sr1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_sr1.Location = New System.Drawing.Point(8, 24)
        Me.bt_sr1.Name = "bt_sr1"
        Me.bt_sr1.Size = New System.Drawing.Size(40, 24)
        Me.bt_sr1.TabIndex = 0
        Me.bt_sr1.Text = "設定"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.i_e_m30_checkday)
        Me.Panel1.Controls.Add(Me.i_s_m30_checkday)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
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
        Me.Panel1.Controls.Add(Me.i_m30_stopflg)
        Me.Panel1.Controls.Add(Me.i_m30_ndc)
        Me.Panel1.Controls.Add(Me.i_m15_code)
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
        Me.Panel1.Controls.Add(Me.cb_j23_bname)
        Me.Panel1.Controls.Add(Me.i_j23_bname)
        Me.Panel1.Controls.Add(Me.label1)
        Me.Panel1.Location = New System.Drawing.Point(24, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 336)
        Me.Panel1.TabIndex = 17
        '
        'i_e_m30_checkday
        '
        Me.i_e_m30_checkday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_checkday.Location = New System.Drawing.Point(304, 144)
        Me.i_e_m30_checkday.Name = "i_e_m30_checkday"
        Me.i_e_m30_checkday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_checkday.TabIndex = 238
        '
        'i_s_m30_checkday
        '
        Me.i_s_m30_checkday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_checkday.Location = New System.Drawing.Point(120, 144)
        Me.i_s_m30_checkday.Name = "i_s_m30_checkday"
        Me.i_s_m30_checkday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_checkday.TabIndex = 237
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 22)
        Me.Label4.TabIndex = 236
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 22)
        Me.Label5.TabIndex = 235
        Me.Label5.Text = "最終点検日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_clearList
        '
        Me.bt_clearList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_clearList.Location = New System.Drawing.Point(312, 304)
        Me.bt_clearList.Name = "bt_clearList"
        Me.bt_clearList.Size = New System.Drawing.Size(136, 24)
        Me.bt_clearList.TabIndex = 234
        Me.bt_clearList.Text = "選択リストクリア"
        '
        'i_e_m30_lossday
        '
        Me.i_e_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_lossday.Location = New System.Drawing.Point(304, 120)
        Me.i_e_m30_lossday.Name = "i_e_m30_lossday"
        Me.i_e_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_lossday.TabIndex = 233
        '
        'i_s_m30_lossday
        '
        Me.i_s_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_lossday.Location = New System.Drawing.Point(120, 120)
        Me.i_s_m30_lossday.Name = "i_s_m30_lossday"
        Me.i_s_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_lossday.TabIndex = 232
        '
        'i_e_m30_updtime
        '
        Me.i_e_m30_updtime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_updtime.Location = New System.Drawing.Point(304, 96)
        Me.i_e_m30_updtime.Name = "i_e_m30_updtime"
        Me.i_e_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_updtime.TabIndex = 231
        '
        'i_s_m30_updtime
        '
        Me.i_s_m30_updtime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_updtime.Location = New System.Drawing.Point(120, 96)
        Me.i_s_m30_updtime.Name = "i_s_m30_updtime"
        Me.i_s_m30_updtime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_updtime.TabIndex = 230
        '
        'i_e_m30_instime
        '
        Me.i_e_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_instime.Location = New System.Drawing.Point(304, 72)
        Me.i_e_m30_instime.Name = "i_e_m30_instime"
        Me.i_e_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_instime.TabIndex = 229
        '
        'i_s_m30_instime
        '
        Me.i_s_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_instime.Location = New System.Drawing.Point(120, 72)
        Me.i_s_m30_instime.Name = "i_s_m30_instime"
        Me.i_s_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_instime.TabIndex = 228
        '
        'i_e_m30_receiveday
        '
        Me.i_e_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_receiveday.Location = New System.Drawing.Point(304, 48)
        Me.i_e_m30_receiveday.Name = "i_e_m30_receiveday"
        Me.i_e_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_receiveday.TabIndex = 227
        '
        'i_s_m30_receiveday
        '
        Me.i_s_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_receiveday.Location = New System.Drawing.Point(120, 48)
        Me.i_s_m30_receiveday.Name = "i_s_m30_receiveday"
        Me.i_s_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_receiveday.TabIndex = 226
        '
        'cb_remove
        '
        Me.cb_remove.Location = New System.Drawing.Point(128, 304)
        Me.cb_remove.Name = "cb_remove"
        Me.cb_remove.Size = New System.Drawing.Size(176, 22)
        Me.cb_remove.TabIndex = 225
        Me.cb_remove.Text = "除籍本を対象に加える"
        '
        'cb_loss
        '
        Me.cb_loss.Checked = True
        Me.cb_loss.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_loss.Location = New System.Drawing.Point(128, 280)
        Me.cb_loss.Name = "cb_loss"
        Me.cb_loss.Size = New System.Drawing.Size(176, 22)
        Me.cb_loss.TabIndex = 224
        Me.cb_loss.Text = "紛失本を対象に加える"
        '
        'cb_unknown
        '
        Me.cb_unknown.Checked = True
        Me.cb_unknown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_unknown.Location = New System.Drawing.Point(128, 256)
        Me.cb_unknown.Name = "cb_unknown"
        Me.cb_unknown.Size = New System.Drawing.Size(176, 22)
        Me.cb_unknown.TabIndex = 223
        Me.cb_unknown.Text = "不明本を対象に加える"
        '
        'bt_clear_s
        '
        Me.bt_clear_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_clear_s.Location = New System.Drawing.Point(312, 224)
        Me.bt_clear_s.Name = "bt_clear_s"
        Me.bt_clear_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_clear_s.TabIndex = 222
        Me.bt_clear_s.Text = "検索条件クリア"
        '
        'bt_sakyjyo_s
        '
        Me.bt_sakyjyo_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakyjyo_s.Location = New System.Drawing.Point(312, 272)
        Me.bt_sakyjyo_s.Name = "bt_sakyjyo_s"
        Me.bt_sakyjyo_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_sakyjyo_s.TabIndex = 221
        Me.bt_sakyjyo_s.Text = "選択リストから削除"
        '
        'bt_tuika_s
        '
        Me.bt_tuika_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_s.Location = New System.Drawing.Point(312, 248)
        Me.bt_tuika_s.Name = "bt_tuika_s"
        Me.bt_tuika_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_s.TabIndex = 220
        Me.bt_tuika_s.Text = "選択リストに追加"
        '
        'i_m30_another
        '
        Me.i_m30_another.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_another.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_another.Location = New System.Drawing.Point(360, 192)
        Me.i_m30_another.Name = "i_m30_another"
        Me.i_m30_another.Size = New System.Drawing.Size(96, 23)
        Me.i_m30_another.TabIndex = 97
        '
        'i_m30_stopflg
        '
        Me.i_m30_stopflg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_stopflg.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_stopflg.Items.AddRange(New Object() {"", "禁帯", "禁帯以外"})
        Me.i_m30_stopflg.Location = New System.Drawing.Point(360, 168)
        Me.i_m30_stopflg.Name = "i_m30_stopflg"
        Me.i_m30_stopflg.Size = New System.Drawing.Size(96, 23)
        Me.i_m30_stopflg.TabIndex = 96
        '
        'i_m30_ndc
        '
        Me.i_m30_ndc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m30_ndc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_ndc.Location = New System.Drawing.Point(120, 192)
        Me.i_m30_ndc.Name = "i_m30_ndc"
        Me.i_m30_ndc.Size = New System.Drawing.Size(152, 23)
        Me.i_m30_ndc.TabIndex = 93
        '
        'i_m15_code
        '
        Me.i_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m15_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m15_code.Location = New System.Drawing.Point(120, 168)
        Me.i_m15_code.Name = "i_m15_code"
        Me.i_m15_code.Size = New System.Drawing.Size(152, 23)
        Me.i_m15_code.TabIndex = 92
        '
        'l_m30_another
        '
        Me.l_m30_another.Location = New System.Drawing.Point(272, 192)
        Me.l_m30_another.Name = "l_m30_another"
        Me.l_m30_another.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_another.TabIndex = 83
        Me.l_m30_another.Text = "別置記号"
        Me.l_m30_another.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(280, 120)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 22)
        Me.Label16.TabIndex = 78
        Me.Label16.Text = "～"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(280, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 22)
        Me.Label15.TabIndex = 75
        Me.Label15.Text = "～"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(280, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 22)
        Me.Label14.TabIndex = 72
        Me.Label14.Text = "～"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(280, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(16, 22)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_e_m30_code
        '
        Me.i_e_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_code.Location = New System.Drawing.Point(304, 0)
        Me.i_e_m30_code.Name = "i_e_m30_code"
        Me.i_e_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_code.TabIndex = 64
        Me.i_e_m30_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(280, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 22)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "～"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_ndc
        '
        Me.l_m30_ndc.Location = New System.Drawing.Point(8, 192)
        Me.l_m30_ndc.Name = "l_m30_ndc"
        Me.l_m30_ndc.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_ndc.TabIndex = 62
        Me.l_m30_ndc.Text = "ＮＤＣ先頭文字"
        Me.l_m30_ndc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_stopflg
        '
        Me.l_m30_stopflg.Location = New System.Drawing.Point(272, 168)
        Me.l_m30_stopflg.Name = "l_m30_stopflg"
        Me.l_m30_stopflg.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_stopflg.TabIndex = 60
        Me.l_m30_stopflg.Text = "禁帯"
        Me.l_m30_stopflg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_lossday
        '
        Me.l_m30_lossday.Location = New System.Drawing.Point(8, 120)
        Me.l_m30_lossday.Name = "l_m30_lossday"
        Me.l_m30_lossday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_lossday.TabIndex = 58
        Me.l_m30_lossday.Text = "紛失処理日"
        Me.l_m30_lossday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_updtime
        '
        Me.l_m30_updtime.Location = New System.Drawing.Point(8, 96)
        Me.l_m30_updtime.Name = "l_m30_updtime"
        Me.l_m30_updtime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_updtime.TabIndex = 57
        Me.l_m30_updtime.Text = "更新日"
        Me.l_m30_updtime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_instime
        '
        Me.l_m30_instime.Location = New System.Drawing.Point(8, 72)
        Me.l_m30_instime.Name = "l_m30_instime"
        Me.l_m30_instime.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_instime.TabIndex = 56
        Me.l_m30_instime.Text = "登録日"
        Me.l_m30_instime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.Location = New System.Drawing.Point(8, 48)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_receiveday.TabIndex = 55
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_m30_code
        '
        Me.i_s_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_code.Location = New System.Drawing.Point(120, 0)
        Me.i_s_m30_code.Name = "i_s_m30_code"
        Me.i_s_m30_code.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_code.TabIndex = 53
        Me.i_s_m30_code.Text = ""
        '
        'l_m30_code
        '
        Me.l_m30_code.Location = New System.Drawing.Point(8, 0)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_code.TabIndex = 52
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m15_code
        '
        Me.l_m15_code.Location = New System.Drawing.Point(8, 168)
        Me.l_m15_code.Name = "l_m15_code"
        Me.l_m15_code.Size = New System.Drawing.Size(112, 22)
        Me.l_m15_code.TabIndex = 61
        Me.l_m15_code.Text = "メディア"
        Me.l_m15_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_j23_bname
        '
        Me.cb_j23_bname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_j23_bname.Items.AddRange(New Object() {"前方一致", "部分一致"})
        Me.cb_j23_bname.Location = New System.Drawing.Point(352, 24)
        Me.cb_j23_bname.Name = "cb_j23_bname"
        Me.cb_j23_bname.Size = New System.Drawing.Size(104, 23)
        Me.cb_j23_bname.TabIndex = 97
        '
        'i_j23_bname
        '
        Me.i_j23_bname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_bname.Location = New System.Drawing.Point(120, 24)
        Me.i_j23_bname.Name = "i_j23_bname"
        Me.i_j23_bname.Size = New System.Drawing.Size(230, 22)
        Me.i_j23_bname.TabIndex = 55
        Me.i_j23_bname.Text = ""
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(112, 22)
        Me.label1.TabIndex = 54
        Me.label1.Text = "書名・副書名"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 40)
        Me.Label2.TabIndex = 348
        Me.Label2.Text = "蔵書一括変更"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.l_select_n)
        Me.Panel3.Controls.Add(Me.l_p_list_title)
        Me.Panel3.Controls.Add(Me.p_list)
        Me.Panel3.Location = New System.Drawing.Point(24, 472)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(968, 240)
        Me.Panel3.TabIndex = 349
        '
        'l_select_n
        '
        Me.l_select_n.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_select_n.Location = New System.Drawing.Point(760, 1)
        Me.l_select_n.Name = "l_select_n"
        Me.l_select_n.Size = New System.Drawing.Size(192, 22)
        Me.l_select_n.TabIndex = 115
        Me.l_select_n.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_p_list_title
        '
        Me.l_p_list_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_p_list_title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_p_list_title.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_p_list_title.Location = New System.Drawing.Point(0, 0)
        Me.l_p_list_title.Name = "l_p_list_title"
        Me.l_p_list_title.Size = New System.Drawing.Size(968, 24)
        Me.l_p_list_title.TabIndex = 114
        Me.l_p_list_title.Text = "選択した蔵書一覧　行をクリックするとその本を単独で編集できます"
        Me.l_p_list_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'p_list
        '
        Me.p_list.Controls.Add(Me.Pnl_DataTitle)
        Me.p_list.Controls.Add(Me.Pnl_DataList)
        Me.p_list.Controls.Add(Me.RedrawFlag)
        Me.p_list.Controls.Add(Me.VScrlBar_DataList)
        Me.p_list.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.p_list.Location = New System.Drawing.Point(0, 24)
        Me.p_list.Name = "p_list"
        Me.p_list.Size = New System.Drawing.Size(968, 208)
        Me.p_list.TabIndex = 113
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_isbn13)
        Me.Pnl_DataTitle.Controls.Add(Me.t_location)
        Me.Pnl_DataTitle.Controls.Add(Me.t_rname)
        Me.Pnl_DataTitle.Controls.Add(Me.t_isbn10)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m30_code)
        Me.Pnl_DataTitle.Controls.Add(Me.t_kintai)
        Me.Pnl_DataTitle.Controls.Add(Me.t_i_Can)
        Me.Pnl_DataTitle.Controls.Add(Me.t_u_date)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(944, 32)
        Me.Pnl_DataTitle.TabIndex = 24
        '
        't_isbn13
        '
        Me.t_isbn13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_isbn13.Location = New System.Drawing.Point(320, 0)
        Me.t_isbn13.Name = "t_isbn13"
        Me.t_isbn13.Size = New System.Drawing.Size(72, 16)
        Me.t_isbn13.TabIndex = 21
        Me.t_isbn13.Text = "ISBN１３桁"
        Me.t_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_location
        '
        Me.t_location.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_location.Location = New System.Drawing.Point(704, 8)
        Me.t_location.Name = "t_location"
        Me.t_location.Size = New System.Drawing.Size(200, 16)
        Me.t_location.TabIndex = 20
        Me.t_location.Text = "場所"
        Me.t_location.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_rname
        '
        Me.t_rname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_rname.Location = New System.Drawing.Point(392, 0)
        Me.t_rname.Name = "t_rname"
        Me.t_rname.Size = New System.Drawing.Size(312, 16)
        Me.t_rname.TabIndex = 19
        Me.t_rname.Text = "本のタイトル"
        Me.t_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_isbn10
        '
        Me.t_isbn10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_isbn10.Location = New System.Drawing.Point(216, 0)
        Me.t_isbn10.Name = "t_isbn10"
        Me.t_isbn10.Size = New System.Drawing.Size(96, 16)
        Me.t_isbn10.TabIndex = 16
        Me.t_isbn10.Text = "ISBN１０桁"
        Me.t_isbn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m30_code
        '
        Me.t_m30_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m30_code.Location = New System.Drawing.Point(120, 0)
        Me.t_m30_code.Name = "t_m30_code"
        Me.t_m30_code.Size = New System.Drawing.Size(96, 16)
        Me.t_m30_code.TabIndex = 17
        Me.t_m30_code.Text = "蔵書番号"
        Me.t_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_kintai
        '
        Me.t_kintai.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_kintai.Location = New System.Drawing.Point(80, 0)
        Me.t_kintai.Name = "t_kintai"
        Me.t_kintai.Size = New System.Drawing.Size(36, 16)
        Me.t_kintai.TabIndex = 18
        Me.t_kintai.Text = "禁帯"
        Me.t_kintai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_i_Can
        '
        Me.t_i_Can.BackColor = System.Drawing.SystemColors.Control
        Me.t_i_Can.Location = New System.Drawing.Point(1, 0)
        Me.t_i_Can.Name = "t_i_Can"
        Me.t_i_Can.Size = New System.Drawing.Size(40, 16)
        Me.t_i_Can.TabIndex = 15
        Me.t_i_Can.Text = "除外"
        Me.t_i_Can.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_u_date
        '
        Me.t_u_date.BackColor = System.Drawing.SystemColors.Control
        Me.t_u_date.Location = New System.Drawing.Point(41, 0)
        Me.t_u_date.Name = "t_u_date"
        Me.t_u_date.Size = New System.Drawing.Size(40, 16)
        Me.t_u_date.TabIndex = 14
        Me.t_u_date.Text = "受入"
        Me.t_u_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.t_m30_code_valid1)
        Me.Pnl_DataList.Controls.Add(Me.l_isbn13)
        Me.Pnl_DataList.Controls.Add(Me.l_location)
        Me.Pnl_DataList.Controls.Add(Me.l_rname)
        Me.Pnl_DataList.Controls.Add(Me.l_isbn10)
        Me.Pnl_DataList.Controls.Add(Me.t_m30_code_valid0)
        Me.Pnl_DataList.Controls.Add(Me.l_kintai)
        Me.Pnl_DataList.Controls.Add(Me.l_i_Can)
        Me.Pnl_DataList.Controls.Add(Me.l_u_date)
        Me.Pnl_DataList.Location = New System.Drawing.Point(8, 48)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(944, 72)
        Me.Pnl_DataList.TabIndex = 23
        '
        't_m30_code_valid1
        '
        Me.t_m30_code_valid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.t_m30_code_valid1.Location = New System.Drawing.Point(160, 48)
        Me.t_m30_code_valid1.Name = "t_m30_code_valid1"
        Me.t_m30_code_valid1.Size = New System.Drawing.Size(106, 20)
        Me.t_m30_code_valid1.TabIndex = 15
        Me.t_m30_code_valid1.Text = "無効蔵書番号"
        Me.t_m30_code_valid1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_m30_code_valid1.Visible = False
        '
        'l_isbn13
        '
        Me.l_isbn13.BackColor = System.Drawing.Color.White
        Me.l_isbn13.Location = New System.Drawing.Point(344, 24)
        Me.l_isbn13.Name = "l_isbn13"
        Me.l_isbn13.Size = New System.Drawing.Size(112, 20)
        Me.l_isbn13.TabIndex = 14
        Me.l_isbn13.Text = "ISBN１３桁"
        Me.l_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn13.Visible = False
        '
        'l_location
        '
        Me.l_location.BackColor = System.Drawing.Color.White
        Me.l_location.Location = New System.Drawing.Point(616, 16)
        Me.l_location.Name = "l_location"
        Me.l_location.Size = New System.Drawing.Size(176, 20)
        Me.l_location.TabIndex = 13
        Me.l_location.Text = "場所"
        Me.l_location.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_location.Visible = False
        '
        'l_rname
        '
        Me.l_rname.BackColor = System.Drawing.Color.White
        Me.l_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_rname.Location = New System.Drawing.Point(448, 32)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(324, 20)
        Me.l_rname.TabIndex = 11
        Me.l_rname.Text = "本のタイトル"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_rname.Visible = False
        '
        'l_isbn10
        '
        Me.l_isbn10.BackColor = System.Drawing.Color.White
        Me.l_isbn10.Location = New System.Drawing.Point(256, 16)
        Me.l_isbn10.Name = "l_isbn10"
        Me.l_isbn10.Size = New System.Drawing.Size(92, 20)
        Me.l_isbn10.TabIndex = 5
        Me.l_isbn10.Text = "ISBN１０桁"
        Me.l_isbn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn10.Visible = False
        '
        't_m30_code_valid0
        '
        Me.t_m30_code_valid0.BackColor = System.Drawing.Color.White
        Me.t_m30_code_valid0.Location = New System.Drawing.Point(160, 32)
        Me.t_m30_code_valid0.Name = "t_m30_code_valid0"
        Me.t_m30_code_valid0.Size = New System.Drawing.Size(106, 20)
        Me.t_m30_code_valid0.TabIndex = 7
        Me.t_m30_code_valid0.Text = "蔵書番号"
        Me.t_m30_code_valid0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_m30_code_valid0.Visible = False
        '
        'l_kintai
        '
        Me.l_kintai.BackColor = System.Drawing.Color.White
        Me.l_kintai.Location = New System.Drawing.Point(128, 16)
        Me.l_kintai.Name = "l_kintai"
        Me.l_kintai.Size = New System.Drawing.Size(36, 20)
        Me.l_kintai.TabIndex = 9
        Me.l_kintai.Text = "禁帯"
        Me.l_kintai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_kintai.Visible = False
        '
        'l_i_Can
        '
        Me.l_i_Can.BackColor = System.Drawing.Color.White
        Me.l_i_Can.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_i_Can.Location = New System.Drawing.Point(0, 16)
        Me.l_i_Can.Name = "l_i_Can"
        Me.l_i_Can.Size = New System.Drawing.Size(44, 20)
        Me.l_i_Can.TabIndex = 1
        Me.l_i_Can.Text = "除外"
        Me.l_i_Can.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_i_Can.Visible = False
        '
        'l_u_date
        '
        Me.l_u_date.BackColor = System.Drawing.Color.White
        Me.l_u_date.Location = New System.Drawing.Point(40, 8)
        Me.l_u_date.Name = "l_u_date"
        Me.l_u_date.Size = New System.Drawing.Size(44, 20)
        Me.l_u_date.TabIndex = 0
        Me.l_u_date.Text = "受入"
        Me.l_u_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_u_date.Visible = False
        '
        'RedrawFlag
        '
        Me.RedrawFlag.Location = New System.Drawing.Point(8, 120)
        Me.RedrawFlag.Name = "RedrawFlag"
        Me.RedrawFlag.Size = New System.Drawing.Size(24, 22)
        Me.RedrawFlag.TabIndex = 112
        Me.RedrawFlag.Text = ""
        Me.RedrawFlag.Visible = False
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(952, 40)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 48)
        Me.VScrlBar_DataList.TabIndex = 22
        '
        'bt_ModExec
        '
        Me.bt_ModExec.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ModExec.Location = New System.Drawing.Point(864, 64)
        Me.bt_ModExec.Name = "bt_ModExec"
        Me.bt_ModExec.Size = New System.Drawing.Size(136, 32)
        Me.bt_ModExec.TabIndex = 350
        Me.bt_ModExec.Text = "一括変更の実行"
        '
        'bt_SP4
        '
        Me.bt_SP4.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SP4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SP4.Location = New System.Drawing.Point(304, 8)
        Me.bt_SP4.Name = "bt_SP4"
        Me.bt_SP4.Size = New System.Drawing.Size(136, 32)
        Me.bt_SP4.TabIndex = 3
        Me.bt_SP4.Text = "著者記号の再計算"
        '
        'bt_SP5
        '
        Me.bt_SP5.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SP5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SP5.Location = New System.Drawing.Point(304, 48)
        Me.bt_SP5.Name = "bt_SP5"
        Me.bt_SP5.Size = New System.Drawing.Size(136, 32)
        Me.bt_SP5.TabIndex = 4
        Me.bt_SP5.Text = "図書記号の再計算"
        '
        'Sys300_06
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_ModExec)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys306Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_06"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.p_list.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

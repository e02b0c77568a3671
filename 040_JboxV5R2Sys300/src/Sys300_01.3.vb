Partial Public Class Sys300_01
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_01))
        Me.Sys301Menu08 = New System.Windows.Forms.Label
        Me.bt_ClearDisp = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_hikiate = New System.Windows.Forms.Label
        Me.l_m30_code_len = New System.Windows.Forms.Label
        Me.i_m30_code_manual = New System.Windows.Forms.CheckBox
        Me.i_LocalSearch = New System.Windows.Forms.CheckBox
        Me.bt_hikiate = New System.Windows.Forms.Button
        Me.i_kintai = New System.Windows.Forms.CheckBox
        Me.i_zousyono = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.i_kakaku_in = New System.Windows.Forms.CheckBox
        Me.i_kakaku = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_isbn = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.bt_localdata = New System.Windows.Forms.Button
        Me.bt_marc = New System.Windows.Forms.Button
        Me.GrpBxInput = New System.Windows.Forms.GroupBox
        Me.i_j23_rnamey = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.i_m30_furnishingsflg = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.i_j23_rname = New System.Windows.Forms.TextBox
        Me.l_SearchModeAccess = New System.Windows.Forms.Label
        Me.bt_SetupConvLibmarc = New System.Windows.Forms.Button
        Me.bt_SetupConvWritermarc = New System.Windows.Forms.Button
        Me.bt_SetupConvNDC = New System.Windows.Forms.Button
        Me.i_m23_year = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.i_j23_ndc = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.i_j23_price = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.i_m30_m31_name = New System.Windows.Forms.TextBox
        Me.i_m30_m05_name = New System.Windows.Forms.TextBox
        Me.i_m30_m37_name = New System.Windows.Forms.TextBox
        Me.i_m30_m04_name = New System.Windows.Forms.TextBox
        Me.i_m30_m03_name = New System.Windows.Forms.TextBox
        Me.i_m30_receiveday = New System.Windows.Forms.TextBox
        Me.i_m30_inputday = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_m30_another = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m30_price = New System.Windows.Forms.TextBox
        Me.i_m30_volmarc = New System.Windows.Forms.TextBox
        Me.i_m30_libmarc = New System.Windows.Forms.TextBox
        Me.i_m30_writermarc = New System.Windows.Forms.TextBox
        Me.i_m30_ndc = New System.Windows.Forms.TextBox
        Me.i_j23_pname = New System.Windows.Forms.TextBox
        Me.i_m24_m25_name_all = New System.Windows.Forms.TextBox
        Me.i_j23_cnote = New System.Windows.Forms.TextBox
        Me.i_j23_fname = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.l_i_j23_bname = New System.Windows.Forms.Label
        Me.i_j23_MARC_ndc = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.l_IsData = New System.Windows.Forms.Label
        Me.p_list = New System.Windows.Forms.Panel
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_isbn13 = New System.Windows.Forms.Label
        Me.t_location = New System.Windows.Forms.Label
        Me.t_rname = New System.Windows.Forms.Label
        Me.t_isbn10 = New System.Windows.Forms.Label
        Me.t_m30_code = New System.Windows.Forms.Label
        Me.t_kintai = New System.Windows.Forms.Label
        Me.t_i_date = New System.Windows.Forms.Label
        Me.t_u_date = New System.Windows.Forms.Label
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.l_isbn13 = New System.Windows.Forms.Label
        Me.l_location = New System.Windows.Forms.Label
        Me.l_rname = New System.Windows.Forms.Label
        Me.l_isbn10 = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.l_kintai = New System.Windows.Forms.Label
        Me.l_i_date = New System.Windows.Forms.Label
        Me.l_u_date = New System.Windows.Forms.Label
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.RedrawFlag = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ck_m30_furnishingsflg = New System.Windows.Forms.CheckBox
        Me.ck_m30_newbook = New System.Windows.Forms.CheckBox
        Me.ck_m30_m37_code = New System.Windows.Forms.CheckBox
        Me.ck_m30_m04_code = New System.Windows.Forms.CheckBox
        Me.Ch_ResultMultiGo = New System.Windows.Forms.CheckBox
        Me.ck_m30_another = New System.Windows.Forms.CheckBox
        Me.ck_m30_receiveday = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cb_m13_cal_flg = New System.Windows.Forms.ComboBox
        Me.bt_tax_remind = New System.Windows.Forms.Button
        Me.i_kakeritu = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.i_zeiritu = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.ck_zeikomi = New System.Windows.Forms.CheckBox
        Me.ck_m30_m03_code = New System.Windows.Forms.CheckBox
        Me.ck_m30_m31_name = New System.Windows.Forms.CheckBox
        Me.ck_m30_m05_name = New System.Windows.Forms.CheckBox
        Me.MsgBxT = New System.Windows.Forms.Label
        Me.MsgBx = New System.Windows.Forms.Panel
        Me.MsgAddZousyo = New System.Windows.Forms.Label
        Me.l_j23_ksno_code = New System.Windows.Forms.Label
        Me.cb_res_msgbox = New System.Windows.Forms.CheckBox
        Me.l_p_list_title = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_same_m30_ok = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.l_input_guide = New System.Windows.Forms.TextBox
        Me.l_CanInput = New System.Windows.Forms.Label
        Me.l_ReadOnly = New System.Windows.Forms.Label
        Me.l_BrarSelect1 = New System.Windows.Forms.Label
        Me.l_BrarSelect2 = New System.Windows.Forms.Label
        Me.xl_BrarSelectNo = New System.Windows.Forms.Label
        Me.l_NonDefault = New System.Windows.Forms.Label
        Me.i_dummy = New System.Windows.Forms.TextBox
        Me.l_CanDefault = New System.Windows.Forms.Label
        Me.Bt_Guide = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GrpBxInput.SuspendLayout()
        Me.p_list.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Pnl_DataList.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.MsgBx.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys301Menu08
        '
        Me.Sys301Menu08.Image = CType(resources.GetObject("Sys301Menu08.Image"), System.Drawing.Image)
        Me.Sys301Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys301Menu08.Name = "Sys301Menu08"
        Me.Sys301Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys301Menu08.TabIndex = 25
        '
        'bt_ClearDisp
        '
        Me.bt_ClearDisp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bt_ClearDisp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.bt_ClearDisp.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_ClearDisp.Location = New System.Drawing.Point(16, 8)
        Me.bt_ClearDisp.Name = "bt_ClearDisp"
        Me.bt_ClearDisp.Size = New System.Drawing.Size(120, 48)
        Me.bt_ClearDisp.TabIndex = 26
        Me.bt_ClearDisp.Text = "引当モード"
        Me.bt_ClearDisp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightGray
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(136, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 48)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "変更モード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.l_hikiate)
        Me.Panel1.Controls.Add(Me.l_m30_code_len)
        Me.Panel1.Controls.Add(Me.i_m30_code_manual)
        Me.Panel1.Controls.Add(Me.i_LocalSearch)
        Me.Panel1.Controls.Add(Me.bt_hikiate)
        Me.Panel1.Controls.Add(Me.i_kintai)
        Me.Panel1.Controls.Add(Me.i_zousyono)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.i_kakaku_in)
        Me.Panel1.Controls.Add(Me.i_kakaku)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.i_isbn)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(40, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(736, 48)
        Me.Panel1.TabIndex = 30
        '
        'l_hikiate
        '
        Me.l_hikiate.BackColor = System.Drawing.SystemColors.Control
        Me.l_hikiate.Location = New System.Drawing.Point(640, 25)
        Me.l_hikiate.Name = "l_hikiate"
        Me.l_hikiate.Size = New System.Drawing.Size(64, 13)
        Me.l_hikiate.TabIndex = 114
        Me.l_hikiate.Text = "[F1]"
        Me.l_hikiate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'l_m30_code_len
        '
        Me.l_m30_code_len.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_code_len.Location = New System.Drawing.Point(408, 16)
        Me.l_m30_code_len.Name = "l_m30_code_len"
        Me.l_m30_code_len.Size = New System.Drawing.Size(48, 16)
        Me.l_m30_code_len.TabIndex = 105
        Me.l_m30_code_len.Text = "(9桁)"
        Me.l_m30_code_len.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m30_code_manual
        '
        Me.i_m30_code_manual.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_manual.Location = New System.Drawing.Point(544, 24)
        Me.i_m30_code_manual.Name = "i_m30_code_manual"
        Me.i_m30_code_manual.Size = New System.Drawing.Size(64, 16)
        Me.i_m30_code_manual.TabIndex = 104
        Me.i_m30_code_manual.Text = "手入力"
        '
        'i_LocalSearch
        '
        Me.i_LocalSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_LocalSearch.Location = New System.Drawing.Point(72, 24)
        Me.i_LocalSearch.Name = "i_LocalSearch"
        Me.i_LocalSearch.Size = New System.Drawing.Size(144, 16)
        Me.i_LocalSearch.TabIndex = 103
        Me.i_LocalSearch.Text = "蔵書を優先で検索する"
        '
        'bt_hikiate
        '
        Me.bt_hikiate.BackColor = System.Drawing.SystemColors.Control
        Me.bt_hikiate.Location = New System.Drawing.Point(632, 0)
        Me.bt_hikiate.Name = "bt_hikiate"
        Me.bt_hikiate.Size = New System.Drawing.Size(80, 40)
        Me.bt_hikiate.TabIndex = 102
        Me.bt_hikiate.Text = "引当"
        '
        'i_kintai
        '
        Me.i_kintai.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_kintai.Location = New System.Drawing.Point(464, 24)
        Me.i_kintai.Name = "i_kintai"
        Me.i_kintai.Size = New System.Drawing.Size(80, 16)
        Me.i_kintai.TabIndex = 99
        Me.i_kintai.Text = "禁帯にする"
        '
        'i_zousyono
        '
        Me.i_zousyono.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_zousyono.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_zousyono.Location = New System.Drawing.Point(464, 0)
        Me.i_zousyono.Name = "i_zousyono"
        Me.i_zousyono.Size = New System.Drawing.Size(136, 20)
        Me.i_zousyono.TabIndex = 94
        Me.i_zousyono.Text = ""
        Me.i_zousyono.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(400, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 24)
        Me.Label8.TabIndex = 98
        Me.Label8.Text = "蔵書番号"
        '
        'i_kakaku_in
        '
        Me.i_kakaku_in.Checked = True
        Me.i_kakaku_in.CheckState = System.Windows.Forms.CheckState.Checked
        Me.i_kakaku_in.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_kakaku_in.Location = New System.Drawing.Point(248, 24)
        Me.i_kakaku_in.Name = "i_kakaku_in"
        Me.i_kakaku_in.Size = New System.Drawing.Size(104, 16)
        Me.i_kakaku_in.TabIndex = 97
        Me.i_kakaku_in.Text = "価格を省略する"
        '
        'i_kakaku
        '
        Me.i_kakaku.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_kakaku.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_kakaku.Location = New System.Drawing.Point(248, 0)
        Me.i_kakaku.Name = "i_kakaku"
        Me.i_kakaku.Size = New System.Drawing.Size(120, 20)
        Me.i_kakaku.TabIndex = 93
        Me.i_kakaku.Text = ""
        Me.i_kakaku.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(214, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 24)
        Me.Label6.TabIndex = 96
        Me.Label6.Text = "定価"
        '
        'i_isbn
        '
        Me.i_isbn.AcceptsTab = True
        Me.i_isbn.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_isbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_isbn.Location = New System.Drawing.Point(64, 0)
        Me.i_isbn.Name = "i_isbn"
        Me.i_isbn.Size = New System.Drawing.Size(128, 20)
        Me.i_isbn.TabIndex = 92
        Me.i_isbn.Text = ""
        Me.i_isbn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 24)
        Me.Label5.TabIndex = 95
        Me.Label5.Text = "ISBN"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.bt_localdata)
        Me.GroupBox2.Controls.Add(Me.bt_marc)
        Me.GroupBox2.Location = New System.Drawing.Point(816, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(152, 72)
        Me.GroupBox2.TabIndex = 103
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "検索引当"
        '
        'bt_localdata
        '
        Me.bt_localdata.BackColor = System.Drawing.SystemColors.Control
        Me.bt_localdata.Location = New System.Drawing.Point(16, 42)
        Me.bt_localdata.Name = "bt_localdata"
        Me.bt_localdata.Size = New System.Drawing.Size(120, 24)
        Me.bt_localdata.TabIndex = 1
        Me.bt_localdata.Text = "蔵書検索   [F10]"
        '
        'bt_marc
        '
        Me.bt_marc.BackColor = System.Drawing.SystemColors.Control
        Me.bt_marc.Location = New System.Drawing.Point(16, 14)
        Me.bt_marc.Name = "bt_marc"
        Me.bt_marc.Size = New System.Drawing.Size(120, 24)
        Me.bt_marc.TabIndex = 0
        Me.bt_marc.Text = "ＭＡＲＣ検索 [F9]"
        '
        'GrpBxInput
        '
        Me.GrpBxInput.Controls.Add(Me.i_j23_rnamey)
        Me.GrpBxInput.Controls.Add(Me.Label9)
        Me.GrpBxInput.Controls.Add(Me.i_m30_furnishingsflg)
        Me.GrpBxInput.Controls.Add(Me.Label7)
        Me.GrpBxInput.Controls.Add(Me.i_j23_rname)
        Me.GrpBxInput.Controls.Add(Me.l_SearchModeAccess)
        Me.GrpBxInput.Controls.Add(Me.bt_SetupConvLibmarc)
        Me.GrpBxInput.Controls.Add(Me.bt_SetupConvWritermarc)
        Me.GrpBxInput.Controls.Add(Me.bt_SetupConvNDC)
        Me.GrpBxInput.Controls.Add(Me.i_m23_year)
        Me.GrpBxInput.Controls.Add(Me.Label20)
        Me.GrpBxInput.Controls.Add(Me.i_j23_ndc)
        Me.GrpBxInput.Controls.Add(Me.Label18)
        Me.GrpBxInput.Controls.Add(Me.i_j23_price)
        Me.GrpBxInput.Controls.Add(Me.Label14)
        Me.GrpBxInput.Controls.Add(Me.i_m30_m31_name)
        Me.GrpBxInput.Controls.Add(Me.i_m30_m05_name)
        Me.GrpBxInput.Controls.Add(Me.i_m30_m37_name)
        Me.GrpBxInput.Controls.Add(Me.i_m30_m04_name)
        Me.GrpBxInput.Controls.Add(Me.i_m30_m03_name)
        Me.GrpBxInput.Controls.Add(Me.i_m30_receiveday)
        Me.GrpBxInput.Controls.Add(Me.i_m30_inputday)
        Me.GrpBxInput.Controls.Add(Me.Label4)
        Me.GrpBxInput.Controls.Add(Me.i_m30_another)
        Me.GrpBxInput.Controls.Add(Me.Label3)
        Me.GrpBxInput.Controls.Add(Me.i_m30_price)
        Me.GrpBxInput.Controls.Add(Me.i_m30_volmarc)
        Me.GrpBxInput.Controls.Add(Me.i_m30_libmarc)
        Me.GrpBxInput.Controls.Add(Me.i_m30_writermarc)
        Me.GrpBxInput.Controls.Add(Me.i_m30_ndc)
        Me.GrpBxInput.Controls.Add(Me.i_j23_pname)
        Me.GrpBxInput.Controls.Add(Me.i_m24_m25_name_all)
        Me.GrpBxInput.Controls.Add(Me.i_j23_cnote)
        Me.GrpBxInput.Controls.Add(Me.i_j23_fname)
        Me.GrpBxInput.Controls.Add(Me.Label26)
        Me.GrpBxInput.Controls.Add(Me.Label27)
        Me.GrpBxInput.Controls.Add(Me.Label28)
        Me.GrpBxInput.Controls.Add(Me.Label29)
        Me.GrpBxInput.Controls.Add(Me.Label30)
        Me.GrpBxInput.Controls.Add(Me.Label31)
        Me.GrpBxInput.Controls.Add(Me.Label33)
        Me.GrpBxInput.Controls.Add(Me.Label34)
        Me.GrpBxInput.Controls.Add(Me.Label35)
        Me.GrpBxInput.Controls.Add(Me.Label36)
        Me.GrpBxInput.Controls.Add(Me.Label37)
        Me.GrpBxInput.Controls.Add(Me.Label38)
        Me.GrpBxInput.Controls.Add(Me.Label39)
        Me.GrpBxInput.Controls.Add(Me.Label40)
        Me.GrpBxInput.Controls.Add(Me.Label41)
        Me.GrpBxInput.Controls.Add(Me.l_i_j23_bname)
        Me.GrpBxInput.Controls.Add(Me.i_j23_MARC_ndc)
        Me.GrpBxInput.Controls.Add(Me.Label13)
        Me.GrpBxInput.Controls.Add(Me.l_IsData)
        Me.GrpBxInput.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GrpBxInput.Location = New System.Drawing.Point(40, 122)
        Me.GrpBxInput.Name = "GrpBxInput"
        Me.GrpBxInput.Size = New System.Drawing.Size(928, 256)
        Me.GrpBxInput.TabIndex = 85
        Me.GrpBxInput.TabStop = False
        Me.GrpBxInput.Text = "蔵書情報"
        '
        'i_j23_rnamey
        '
        Me.i_j23_rnamey.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_rnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_rnamey.ForeColor = System.Drawing.Color.Red
        Me.i_j23_rnamey.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_rnamey.Location = New System.Drawing.Point(96, 40)
        Me.i_j23_rnamey.Name = "i_j23_rnamey"
        Me.i_j23_rnamey.ReadOnly = True
        Me.i_j23_rnamey.Size = New System.Drawing.Size(576, 20)
        Me.i_j23_rnamey.TabIndex = 115
        Me.i_j23_rnamey.Text = ""
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.TabIndex = 114
        Me.Label9.Text = "　　ヨミ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_m30_furnishingsflg
        '
        Me.i_m30_furnishingsflg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_furnishingsflg.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_furnishingsflg.Location = New System.Drawing.Point(776, 232)
        Me.i_m30_furnishingsflg.Name = "i_m30_furnishingsflg"
        Me.i_m30_furnishingsflg.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_furnishingsflg.TabIndex = 113
        Me.i_m30_furnishingsflg.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(696, 232)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "備品区分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_j23_rname
        '
        Me.i_j23_rname.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_rname.ForeColor = System.Drawing.Color.Red
        Me.i_j23_rname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_rname.Location = New System.Drawing.Point(96, 16)
        Me.i_j23_rname.Name = "i_j23_rname"
        Me.i_j23_rname.ReadOnly = True
        Me.i_j23_rname.Size = New System.Drawing.Size(576, 20)
        Me.i_j23_rname.TabIndex = 20
        Me.i_j23_rname.Text = ""
        '
        'l_SearchModeAccess
        '
        Me.l_SearchModeAccess.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_SearchModeAccess.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SearchModeAccess.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_SearchModeAccess.Location = New System.Drawing.Point(344, -8)
        Me.l_SearchModeAccess.Name = "l_SearchModeAccess"
        Me.l_SearchModeAccess.Size = New System.Drawing.Size(208, 32)
        Me.l_SearchModeAccess.TabIndex = 111
        Me.l_SearchModeAccess.Text = "ＭＡＲＣ検索はオフラインモードです"
        Me.l_SearchModeAccess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SearchModeAccess.Visible = False
        '
        'bt_SetupConvLibmarc
        '
        Me.bt_SetupConvLibmarc.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SetupConvLibmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SetupConvLibmarc.Location = New System.Drawing.Point(424, 160)
        Me.bt_SetupConvLibmarc.Name = "bt_SetupConvLibmarc"
        Me.bt_SetupConvLibmarc.Size = New System.Drawing.Size(112, 22)
        Me.bt_SetupConvLibmarc.TabIndex = 110
        Me.bt_SetupConvLibmarc.Text = "図書記号設定"
        '
        'bt_SetupConvWritermarc
        '
        Me.bt_SetupConvWritermarc.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SetupConvWritermarc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SetupConvWritermarc.Location = New System.Drawing.Point(280, 160)
        Me.bt_SetupConvWritermarc.Name = "bt_SetupConvWritermarc"
        Me.bt_SetupConvWritermarc.Size = New System.Drawing.Size(112, 22)
        Me.bt_SetupConvWritermarc.TabIndex = 109
        Me.bt_SetupConvWritermarc.Text = "著者記号設定"
        '
        'bt_SetupConvNDC
        '
        Me.bt_SetupConvNDC.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SetupConvNDC.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SetupConvNDC.Location = New System.Drawing.Point(856, 16)
        Me.bt_SetupConvNDC.Name = "bt_SetupConvNDC"
        Me.bt_SetupConvNDC.Size = New System.Drawing.Size(64, 40)
        Me.bt_SetupConvNDC.TabIndex = 108
        Me.bt_SetupConvNDC.Text = "NDC変換指定"
        '
        'i_m23_year
        '
        Me.i_m23_year.BackColor = System.Drawing.Color.LightGray
        Me.i_m23_year.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m23_year.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m23_year.Location = New System.Drawing.Point(96, 160)
        Me.i_m23_year.Name = "i_m23_year"
        Me.i_m23_year.ReadOnly = True
        Me.i_m23_year.Size = New System.Drawing.Size(72, 20)
        Me.i_m23_year.TabIndex = 107
        Me.i_m23_year.Text = ""
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 160)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 24)
        Me.Label20.TabIndex = 106
        Me.Label20.Text = "出版年"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_j23_ndc
        '
        Me.i_j23_ndc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.i_j23_ndc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_ndc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_j23_ndc.Location = New System.Drawing.Point(776, 40)
        Me.i_j23_ndc.Name = "i_j23_ndc"
        Me.i_j23_ndc.Size = New System.Drawing.Size(72, 20)
        Me.i_j23_ndc.TabIndex = 105
        Me.i_j23_ndc.Text = ""
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(696, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 20)
        Me.Label18.TabIndex = 104
        Me.Label18.Text = "図書館NDC"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_j23_price
        '
        Me.i_j23_price.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_price.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_j23_price.Location = New System.Drawing.Point(776, 64)
        Me.i_j23_price.Name = "i_j23_price"
        Me.i_j23_price.Size = New System.Drawing.Size(144, 20)
        Me.i_j23_price.TabIndex = 50
        Me.i_j23_price.Text = ""
        Me.i_j23_price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(696, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 20)
        Me.Label14.TabIndex = 49
        Me.Label14.Text = "定価"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_m30_m31_name
        '
        Me.i_m30_m31_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_m31_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_m31_name.Location = New System.Drawing.Point(472, 208)
        Me.i_m30_m31_name.Name = "i_m30_m31_name"
        Me.i_m30_m31_name.Size = New System.Drawing.Size(DataCountMax, 20)
        Me.i_m30_m31_name.TabIndex = 46
        Me.i_m30_m31_name.Text = ""
        '
        'i_m30_m05_name
        '
        Me.i_m30_m05_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_m05_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_m05_name.Location = New System.Drawing.Point(96, 208)
        Me.i_m30_m05_name.Name = "i_m30_m05_name"
        Me.i_m30_m05_name.Size = New System.Drawing.Size(296, 20)
        Me.i_m30_m05_name.TabIndex = 45
        Me.i_m30_m05_name.Text = ""
        '
        'i_m30_m37_name
        '
        Me.i_m30_m37_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_m37_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_m37_name.Location = New System.Drawing.Point(776, 184)
        Me.i_m30_m37_name.Name = "i_m30_m37_name"
        Me.i_m30_m37_name.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_m37_name.TabIndex = 44
        Me.i_m30_m37_name.Text = ""
        '
        'i_m30_m04_name
        '
        Me.i_m30_m04_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_m04_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_m04_name.Location = New System.Drawing.Point(776, 208)
        Me.i_m30_m04_name.Name = "i_m30_m04_name"
        Me.i_m30_m04_name.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_m04_name.TabIndex = 43
        Me.i_m30_m04_name.Text = ""
        '
        'i_m30_m03_name
        '
        Me.i_m30_m03_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_m03_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m30_m03_name.Location = New System.Drawing.Point(776, 160)
        Me.i_m30_m03_name.Name = "i_m30_m03_name"
        Me.i_m30_m03_name.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_m03_name.TabIndex = 42
        Me.i_m30_m03_name.Text = ""
        '
        'i_m30_receiveday
        '
        Me.i_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_receiveday.Location = New System.Drawing.Point(776, 112)
        Me.i_m30_receiveday.Name = "i_m30_receiveday"
        Me.i_m30_receiveday.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_receiveday.TabIndex = 41
        Me.i_m30_receiveday.Text = ""
        Me.i_m30_receiveday.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'i_m30_inputday
        '
        Me.i_m30_inputday.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_inputday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_inputday.Location = New System.Drawing.Point(776, 88)
        Me.i_m30_inputday.Name = "i_m30_inputday"
        Me.i_m30_inputday.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_inputday.TabIndex = 40
        Me.i_m30_inputday.Text = ""
        Me.i_m30_inputday.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(696, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "入力日"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_m30_another
        '
        Me.i_m30_another.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_another.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_another.Location = New System.Drawing.Point(96, 184)
        Me.i_m30_another.Name = "i_m30_another"
        Me.i_m30_another.Size = New System.Drawing.Size(32, 20)
        Me.i_m30_another.TabIndex = 34
        Me.i_m30_another.Text = ""
        Me.i_m30_another.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 24)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "別置記号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_m30_price
        '
        Me.i_m30_price.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_price.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_price.Location = New System.Drawing.Point(776, 136)
        Me.i_m30_price.Name = "i_m30_price"
        Me.i_m30_price.Size = New System.Drawing.Size(144, 20)
        Me.i_m30_price.TabIndex = 25
        Me.i_m30_price.Text = ""
        Me.i_m30_price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'i_m30_volmarc
        '
        Me.i_m30_volmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_volmarc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_volmarc.Location = New System.Drawing.Point(600, 184)
        Me.i_m30_volmarc.Name = "i_m30_volmarc"
        Me.i_m30_volmarc.Size = New System.Drawing.Size(72, 20)
        Me.i_m30_volmarc.TabIndex = 24
        Me.i_m30_volmarc.Text = ""
        Me.i_m30_volmarc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'i_m30_libmarc
        '
        Me.i_m30_libmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_libmarc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_libmarc.Location = New System.Drawing.Point(472, 184)
        Me.i_m30_libmarc.Name = "i_m30_libmarc"
        Me.i_m30_libmarc.Size = New System.Drawing.Size(64, 20)
        Me.i_m30_libmarc.TabIndex = 23
        Me.i_m30_libmarc.Text = ""
        Me.i_m30_libmarc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'i_m30_writermarc
        '
        Me.i_m30_writermarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_writermarc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_writermarc.Location = New System.Drawing.Point(344, 184)
        Me.i_m30_writermarc.Name = "i_m30_writermarc"
        Me.i_m30_writermarc.Size = New System.Drawing.Size(48, 20)
        Me.i_m30_writermarc.TabIndex = 22
        Me.i_m30_writermarc.Text = ""
        Me.i_m30_writermarc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'i_m30_ndc
        '
        Me.i_m30_ndc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_ndc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_ndc.Location = New System.Drawing.Point(DataCountMax, 184)
        Me.i_m30_ndc.Name = "i_m30_ndc"
        Me.i_m30_ndc.Size = New System.Drawing.Size(72, 20)
        Me.i_m30_ndc.TabIndex = 21
        Me.i_m30_ndc.Text = ""
        '
        'i_j23_pname
        '
        Me.i_j23_pname.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_pname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_pname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_pname.Location = New System.Drawing.Point(96, 136)
        Me.i_j23_pname.Name = "i_j23_pname"
        Me.i_j23_pname.ReadOnly = True
        Me.i_j23_pname.Size = New System.Drawing.Size(576, 20)
        Me.i_j23_pname.TabIndex = 20
        Me.i_j23_pname.Text = ""
        '
        'i_m24_m25_name_all
        '
        Me.i_m24_m25_name_all.BackColor = System.Drawing.Color.LightGray
        Me.i_m24_m25_name_all.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m24_m25_name_all.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m24_m25_name_all.Location = New System.Drawing.Point(96, 112)
        Me.i_m24_m25_name_all.Name = "i_m24_m25_name_all"
        Me.i_m24_m25_name_all.ReadOnly = True
        Me.i_m24_m25_name_all.Size = New System.Drawing.Size(576, 20)
        Me.i_m24_m25_name_all.TabIndex = 19
        Me.i_m24_m25_name_all.Text = ""
        '
        'i_j23_cnote
        '
        Me.i_j23_cnote.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_cnote.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_cnote.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_cnote.Location = New System.Drawing.Point(96, 88)
        Me.i_j23_cnote.Multiline = True
        Me.i_j23_cnote.Name = "i_j23_cnote"
        Me.i_j23_cnote.ReadOnly = True
        Me.i_j23_cnote.Size = New System.Drawing.Size(576, 20)
        Me.i_j23_cnote.TabIndex = 18
        Me.i_j23_cnote.Text = ""
        '
        'i_j23_fname
        '
        Me.i_j23_fname.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_fname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_fname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_j23_fname.Location = New System.Drawing.Point(96, 64)
        Me.i_j23_fname.Name = "i_j23_fname"
        Me.i_j23_fname.ReadOnly = True
        Me.i_j23_fname.Size = New System.Drawing.Size(576, 20)
        Me.i_j23_fname.TabIndex = 17
        Me.i_j23_fname.Text = ""
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(408, 208)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 24)
        Me.Label26.TabIndex = 15
        Me.Label26.Text = "排架場所"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(16, 208)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 20)
        Me.Label27.TabIndex = 14
        Me.Label27.Text = "場所"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(696, 184)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 20)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "寄贈者"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(696, 208)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 20)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "受入先"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(696, 160)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(80, 20)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "財源"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(696, 112)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 20)
        Me.Label31.TabIndex = 10
        Me.Label31.Text = "受入日"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(696, 136)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(80, 20)
        Me.Label33.TabIndex = 9
        Me.Label33.Text = "購入価格"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(552, 184)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 24)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "巻記号"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(408, 184)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(80, 24)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = "図書記号"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.Location = New System.Drawing.Point(280, 184)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 24)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "著者記号"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.Location = New System.Drawing.Point(128, 184)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(72, 20)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "NDC分類"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.Location = New System.Drawing.Point(16, 136)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(72, 20)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "出版社名"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(16, 112)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(72, 20)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "著者名"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.Location = New System.Drawing.Point(16, 88)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(72, 20)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "内容注記"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.Location = New System.Drawing.Point(16, 64)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(72, 20)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "副書名"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_i_j23_bname
        '
        Me.l_i_j23_bname.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_i_j23_bname.Location = New System.Drawing.Point(16, 16)
        Me.l_i_j23_bname.Name = "l_i_j23_bname"
        Me.l_i_j23_bname.Size = New System.Drawing.Size(80, 20)
        Me.l_i_j23_bname.TabIndex = 0
        Me.l_i_j23_bname.Text = "書名"
        Me.l_i_j23_bname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_j23_MARC_ndc
        '
        Me.i_j23_MARC_ndc.BackColor = System.Drawing.Color.LightGray
        Me.i_j23_MARC_ndc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_j23_MARC_ndc.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_j23_MARC_ndc.Location = New System.Drawing.Point(776, 16)
        Me.i_j23_MARC_ndc.Name = "i_j23_MARC_ndc"
        Me.i_j23_MARC_ndc.ReadOnly = True
        Me.i_j23_MARC_ndc.Size = New System.Drawing.Size(72, 20)
        Me.i_j23_MARC_ndc.TabIndex = 48
        Me.i_j23_MARC_ndc.Text = ""
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(696, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 20)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "MARC NDC"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_IsData
        '
        Me.l_IsData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_IsData.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_IsData.Location = New System.Drawing.Point(80, -8)
        Me.l_IsData.Name = "l_IsData"
        Me.l_IsData.Size = New System.Drawing.Size(264, 32)
        Me.l_IsData.TabIndex = 103
        Me.l_IsData.Text = "ＭＡＲＣ"
        Me.l_IsData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_IsData.Visible = False
        '
        'p_list
        '
        Me.p_list.Controls.Add(Me.Pnl_DataTitle)
        Me.p_list.Controls.Add(Me.Pnl_DataList)
        Me.p_list.Controls.Add(Me.VScrlBar_DataList)
        Me.p_list.Controls.Add(Me.RedrawFlag)
        Me.p_list.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.p_list.Location = New System.Drawing.Point(40, 536)
        Me.p_list.Name = "p_list"
        Me.p_list.Size = New System.Drawing.Size(928, 192)
        Me.p_list.TabIndex = 104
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
        Me.Pnl_DataTitle.Controls.Add(Me.t_i_date)
        Me.Pnl_DataTitle.Controls.Add(Me.t_u_date)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(912, 32)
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
        Me.t_location.Size = New System.Drawing.Size(160, 16)
        Me.t_location.TabIndex = 20
        Me.t_location.Text = "場所"
        Me.t_location.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_rname
        '
        Me.t_rname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_rname.Location = New System.Drawing.Point(416, 0)
        Me.t_rname.Name = "t_rname"
        Me.t_rname.Size = New System.Drawing.Size(288, 16)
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
        't_i_date
        '
        Me.t_i_date.BackColor = System.Drawing.SystemColors.Control
        Me.t_i_date.Location = New System.Drawing.Point(1, 0)
        Me.t_i_date.Name = "t_i_date"
        Me.t_i_date.Size = New System.Drawing.Size(40, 16)
        Me.t_i_date.TabIndex = 15
        Me.t_i_date.Text = "入力"
        Me.t_i_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Pnl_DataList.Controls.Add(Me.l_isbn13)
        Me.Pnl_DataList.Controls.Add(Me.l_location)
        Me.Pnl_DataList.Controls.Add(Me.l_rname)
        Me.Pnl_DataList.Controls.Add(Me.l_isbn10)
        Me.Pnl_DataList.Controls.Add(Me.l_m30_code)
        Me.Pnl_DataList.Controls.Add(Me.l_kintai)
        Me.Pnl_DataList.Controls.Add(Me.l_i_date)
        Me.Pnl_DataList.Controls.Add(Me.l_u_date)
        Me.Pnl_DataList.Location = New System.Drawing.Point(8, 48)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(912, 72)
        Me.Pnl_DataList.TabIndex = 23
        '
        'l_isbn13
        '
        Me.l_isbn13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_isbn13.Location = New System.Drawing.Point(352, 24)
        Me.l_isbn13.Name = "l_isbn13"
        Me.l_isbn13.Size = New System.Drawing.Size(112, 20)
        Me.l_isbn13.TabIndex = 14
        Me.l_isbn13.Text = "ISBN１３桁"
        Me.l_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn13.Visible = False
        '
        'l_location
        '
        Me.l_location.BackColor = System.Drawing.SystemColors.ControlLight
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
        Me.l_rname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_rname.Location = New System.Drawing.Point(448, 32)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(308, 20)
        Me.l_rname.TabIndex = 11
        Me.l_rname.Text = "本のタイトル"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_rname.Visible = False
        '
        'l_isbn10
        '
        Me.l_isbn10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_isbn10.Location = New System.Drawing.Point(256, 16)
        Me.l_isbn10.Name = "l_isbn10"
        Me.l_isbn10.Size = New System.Drawing.Size(92, 20)
        Me.l_isbn10.TabIndex = 5
        Me.l_isbn10.Text = "ISBN１０桁"
        Me.l_isbn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn10.Visible = False
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_m30_code.Location = New System.Drawing.Point(160, 32)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(106, 20)
        Me.l_m30_code.TabIndex = 7
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code.Visible = False
        '
        'l_kintai
        '
        Me.l_kintai.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_kintai.Location = New System.Drawing.Point(128, 16)
        Me.l_kintai.Name = "l_kintai"
        Me.l_kintai.Size = New System.Drawing.Size(36, 20)
        Me.l_kintai.TabIndex = 9
        Me.l_kintai.Text = "禁帯"
        Me.l_kintai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_kintai.Visible = False
        '
        'l_i_date
        '
        Me.l_i_date.BackColor = System.Drawing.SystemColors.Control
        Me.l_i_date.Location = New System.Drawing.Point(0, 16)
        Me.l_i_date.Name = "l_i_date"
        Me.l_i_date.Size = New System.Drawing.Size(44, 20)
        Me.l_i_date.TabIndex = 1
        Me.l_i_date.Text = "入力"
        Me.l_i_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_i_date.Visible = False
        '
        'l_u_date
        '
        Me.l_u_date.BackColor = System.Drawing.SystemColors.Control
        Me.l_u_date.Location = New System.Drawing.Point(40, 8)
        Me.l_u_date.Name = "l_u_date"
        Me.l_u_date.Size = New System.Drawing.Size(44, 20)
        Me.l_u_date.TabIndex = 0
        Me.l_u_date.Text = "受入"
        Me.l_u_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_u_date.Visible = False
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(784, 128)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 48)
        Me.VScrlBar_DataList.TabIndex = 22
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ck_m30_furnishingsflg)
        Me.GroupBox1.Controls.Add(Me.ck_m30_newbook)
        Me.GroupBox1.Controls.Add(Me.ck_m30_m37_code)
        Me.GroupBox1.Controls.Add(Me.ck_m30_m04_code)
        Me.GroupBox1.Controls.Add(Me.Ch_ResultMultiGo)
        Me.GroupBox1.Controls.Add(Me.ck_m30_another)
        Me.GroupBox1.Controls.Add(Me.ck_m30_receiveday)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.ck_m30_m03_code)
        Me.GroupBox1.Controls.Add(Me.ck_m30_m31_name)
        Me.GroupBox1.Controls.Add(Me.ck_m30_m05_name)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.GroupBox1.Location = New System.Drawing.Point(40, 378)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(928, 90)
        Me.GroupBox1.TabIndex = 105
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "入力設定"
        '
        'ck_m30_furnishingsflg
        '
        Me.ck_m30_furnishingsflg.Checked = True
        Me.ck_m30_furnishingsflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_furnishingsflg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_furnishingsflg.Location = New System.Drawing.Point(424, 40)
        Me.ck_m30_furnishingsflg.Name = "ck_m30_furnishingsflg"
        Me.ck_m30_furnishingsflg.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_furnishingsflg.TabIndex = 10
        Me.ck_m30_furnishingsflg.Text = "備品区分を受継ぐ"
        '
        'ck_m30_newbook
        '
        Me.ck_m30_newbook.Checked = True
        Me.ck_m30_newbook.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_newbook.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_newbook.Location = New System.Drawing.Point(424, 16)
        Me.ck_m30_newbook.Name = "ck_m30_newbook"
        Me.ck_m30_newbook.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_newbook.TabIndex = 9
        Me.ck_m30_newbook.Text = "新着日を計算する"
        '
        'ck_m30_m37_code
        '
        Me.ck_m30_m37_code.Checked = True
        Me.ck_m30_m37_code.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_m37_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_m37_code.Location = New System.Drawing.Point(296, 16)
        Me.ck_m30_m37_code.Name = "ck_m30_m37_code"
        Me.ck_m30_m37_code.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_m37_code.TabIndex = 4
        Me.ck_m30_m37_code.Text = "寄贈者を受継ぐ"
        '
        'ck_m30_m04_code
        '
        Me.ck_m30_m04_code.Checked = True
        Me.ck_m30_m04_code.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_m04_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_m04_code.Location = New System.Drawing.Point(296, 40)
        Me.ck_m30_m04_code.Name = "ck_m30_m04_code"
        Me.ck_m30_m04_code.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_m04_code.TabIndex = 3
        Me.ck_m30_m04_code.Text = "受入先を受継ぐ"
        '
        'Ch_ResultMultiGo
        '
        Me.Ch_ResultMultiGo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ch_ResultMultiGo.Location = New System.Drawing.Point(168, 64)
        Me.Ch_ResultMultiGo.Name = "Ch_ResultMultiGo"
        Me.Ch_ResultMultiGo.Size = New System.Drawing.Size(280, 24)
        Me.Ch_ResultMultiGo.TabIndex = 8
        Me.Ch_ResultMultiGo.Text = "候補が複数ある場合は後で処理する"
        '
        'ck_m30_another
        '
        Me.ck_m30_another.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_another.Location = New System.Drawing.Point(24, 64)
        Me.ck_m30_another.Name = "ck_m30_another"
        Me.ck_m30_another.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_another.TabIndex = 7
        Me.ck_m30_another.Text = "別置記号を受継ぐ"
        '
        'ck_m30_receiveday
        '
        Me.ck_m30_receiveday.Checked = True
        Me.ck_m30_receiveday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_receiveday.Location = New System.Drawing.Point(168, 16)
        Me.ck_m30_receiveday.Name = "ck_m30_receiveday"
        Me.ck_m30_receiveday.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_receiveday.TabIndex = 6
        Me.ck_m30_receiveday.Text = "受入日を受継ぐ"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cb_m13_cal_flg)
        Me.GroupBox4.Controls.Add(Me.bt_tax_remind)
        Me.GroupBox4.Controls.Add(Me.i_kakeritu)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.i_zeiritu)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.ck_zeikomi)
        Me.GroupBox4.Location = New System.Drawing.Point(576, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(336, 68)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "購入価格"
        '
        'cb_m13_cal_flg
        '
        Me.cb_m13_cal_flg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m13_cal_flg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m13_cal_flg.Items.AddRange(New Object() {"切捨て", "四捨五入", "切上げ"})
        Me.cb_m13_cal_flg.Location = New System.Drawing.Point(24, 40)
        Me.cb_m13_cal_flg.Name = "cb_m13_cal_flg"
        Me.cb_m13_cal_flg.Size = New System.Drawing.Size(72, 21)
        Me.cb_m13_cal_flg.TabIndex = 9
        '
        'bt_tax_remind
        '
        Me.bt_tax_remind.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tax_remind.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_tax_remind.Location = New System.Drawing.Point(128, 40)
        Me.bt_tax_remind.Name = "bt_tax_remind"
        Me.bt_tax_remind.Size = New System.Drawing.Size(176, 23)
        Me.bt_tax_remind.TabIndex = 8
        Me.bt_tax_remind.Text = "購入価格条件を記憶する"
        Me.bt_tax_remind.Visible = False
        '
        'i_kakeritu
        '
        Me.i_kakeritu.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_kakeritu.Location = New System.Drawing.Point(240, 16)
        Me.i_kakeritu.Name = "i_kakeritu"
        Me.i_kakeritu.Size = New System.Drawing.Size(64, 22)
        Me.i_kakeritu.TabIndex = 6
        Me.i_kakeritu.Text = "100.0"
        Me.i_kakeritu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(304, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(16, 24)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "％"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(208, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 24)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "掛率"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'i_zeiritu
        '
        Me.i_zeiritu.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_zeiritu.Location = New System.Drawing.Point(128, 16)
        Me.i_zeiritu.Name = "i_zeiritu"
        Me.i_zeiritu.Size = New System.Drawing.Size(48, 22)
        Me.i_zeiritu.TabIndex = 2
        Me.i_zeiritu.Text = "5.0"
        Me.i_zeiritu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(176, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(16, 24)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "％"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(96, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 24)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "税率"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ck_zeikomi
        '
        Me.ck_zeikomi.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_zeikomi.Location = New System.Drawing.Point(24, 16)
        Me.ck_zeikomi.Name = "ck_zeikomi"
        Me.ck_zeikomi.Size = New System.Drawing.Size(56, 24)
        Me.ck_zeikomi.TabIndex = 0
        Me.ck_zeikomi.Text = "内税"
        '
        'ck_m30_m03_code
        '
        Me.ck_m30_m03_code.Checked = True
        Me.ck_m30_m03_code.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_m03_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_m03_code.Location = New System.Drawing.Point(168, 40)
        Me.ck_m30_m03_code.Name = "ck_m30_m03_code"
        Me.ck_m30_m03_code.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_m03_code.TabIndex = 2
        Me.ck_m30_m03_code.Text = "財源を受継ぐ"
        '
        'ck_m30_m31_name
        '
        Me.ck_m30_m31_name.Checked = True
        Me.ck_m30_m31_name.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_m31_name.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_m31_name.Location = New System.Drawing.Point(24, 40)
        Me.ck_m30_m31_name.Name = "ck_m30_m31_name"
        Me.ck_m30_m31_name.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_m31_name.TabIndex = 1
        Me.ck_m30_m31_name.Text = "排架場所を受継ぐ"
        '
        'ck_m30_m05_name
        '
        Me.ck_m30_m05_name.Checked = True
        Me.ck_m30_m05_name.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ck_m30_m05_name.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ck_m30_m05_name.Location = New System.Drawing.Point(24, 16)
        Me.ck_m30_m05_name.Name = "ck_m30_m05_name"
        Me.ck_m30_m05_name.Size = New System.Drawing.Size(152, 24)
        Me.ck_m30_m05_name.TabIndex = 0
        Me.ck_m30_m05_name.Text = "場所を受継ぐ"
        '
        'MsgBxT
        '
        Me.MsgBxT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MsgBxT.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MsgBxT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MsgBxT.Location = New System.Drawing.Point(48, 16)
        Me.MsgBxT.Name = "MsgBxT"
        Me.MsgBxT.Size = New System.Drawing.Size(280, 48)
        Me.MsgBxT.TabIndex = 106
        '
        'MsgBx
        '
        Me.MsgBx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MsgBx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MsgBx.Controls.Add(Me.MsgBxT)
        Me.MsgBx.Location = New System.Drawing.Point(424, 0)
        Me.MsgBx.Name = "MsgBx"
        Me.MsgBx.Size = New System.Drawing.Size(376, 72)
        Me.MsgBx.TabIndex = 107
        Me.MsgBx.Visible = False
        '
        'MsgAddZousyo
        '
        Me.MsgAddZousyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.MsgAddZousyo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MsgAddZousyo.ForeColor = System.Drawing.Color.White
        Me.MsgAddZousyo.Location = New System.Drawing.Point(360, 24)
        Me.MsgAddZousyo.Name = "MsgAddZousyo"
        Me.MsgAddZousyo.Size = New System.Drawing.Size(320, 32)
        Me.MsgAddZousyo.TabIndex = 108
        Me.MsgAddZousyo.Text = "次の操作で蔵書を登録します。"
        Me.MsgAddZousyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MsgAddZousyo.Visible = False
        '
        'l_j23_ksno_code
        '
        Me.l_j23_ksno_code.Location = New System.Drawing.Point(64, 64)
        Me.l_j23_ksno_code.Name = "l_j23_ksno_code"
        Me.l_j23_ksno_code.Size = New System.Drawing.Size(208, 16)
        Me.l_j23_ksno_code.TabIndex = 110
        Me.l_j23_ksno_code.Text = "KSNO"
        '
        'cb_res_msgbox
        '
        Me.cb_res_msgbox.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_res_msgbox.Location = New System.Drawing.Point(288, 64)
        Me.cb_res_msgbox.Name = "cb_res_msgbox"
        Me.cb_res_msgbox.Size = New System.Drawing.Size(184, 16)
        Me.cb_res_msgbox.TabIndex = 111
        Me.cb_res_msgbox.Text = "登録完了時にメッセージを出す"
        '
        'l_p_list_title
        '
        Me.l_p_list_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_p_list_title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_p_list_title.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_p_list_title.Location = New System.Drawing.Point(40, 512)
        Me.l_p_list_title.Name = "l_p_list_title"
        Me.l_p_list_title.Size = New System.Drawing.Size(928, 24)
        Me.l_p_list_title.TabIndex = 112
        Me.l_p_list_title.Text = "最近登録した蔵書一覧　行をクリックするとその本を編集できます"
        Me.l_p_list_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(40, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 113
        Me.Label1.Text = "[F1]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        'cb_same_m30_ok
        '
        Me.cb_same_m30_ok.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_same_m30_ok.Location = New System.Drawing.Point(504, 64)
        Me.cb_same_m30_ok.Name = "cb_same_m30_ok"
        Me.cb_same_m30_ok.Size = New System.Drawing.Size(256, 16)
        Me.cb_same_m30_ok.TabIndex = 114
        Me.cb_same_m30_ok.Text = "蔵書の再引当時に確認を出さずに再引当する"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.l_input_guide)
        Me.GroupBox5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(40, 468)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(928, 40)
        Me.GroupBox5.TabIndex = 109
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "入力ガイダンス"
        '
        'l_input_guide
        '
        Me.l_input_guide.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.l_input_guide.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.l_input_guide.Cursor = System.Windows.Forms.Cursors.Default
        Me.l_input_guide.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_input_guide.ForeColor = System.Drawing.Color.Firebrick
        Me.l_input_guide.Location = New System.Drawing.Point(24, 14)
        Me.l_input_guide.Multiline = True
        Me.l_input_guide.Name = "l_input_guide"
        Me.l_input_guide.ReadOnly = True
        Me.l_input_guide.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.l_input_guide.Size = New System.Drawing.Size(896, 18)
        Me.l_input_guide.TabIndex = 1
        Me.l_input_guide.Text = ""
        '
        'l_CanInput
        '
        Me.l_CanInput.BackColor = System.Drawing.Color.Yellow
        Me.l_CanInput.Location = New System.Drawing.Point(984, 72)
        Me.l_CanInput.Name = "l_CanInput"
        Me.l_CanInput.Size = New System.Drawing.Size(16, 112)
        Me.l_CanInput.TabIndex = 115
        Me.l_CanInput.Text = "入力可能フィールド"
        Me.l_CanInput.Visible = False
        '
        'l_ReadOnly
        '
        Me.l_ReadOnly.BackColor = System.Drawing.Color.LightGray
        Me.l_ReadOnly.Location = New System.Drawing.Point(968, 72)
        Me.l_ReadOnly.Name = "l_ReadOnly"
        Me.l_ReadOnly.Size = New System.Drawing.Size(16, 112)
        Me.l_ReadOnly.TabIndex = 116
        Me.l_ReadOnly.Text = "入力不可フィールド"
        Me.l_ReadOnly.Visible = False
        '
        'l_BrarSelect1
        '
        Me.l_BrarSelect1.BackColor = System.Drawing.Color.Pink
        Me.l_BrarSelect1.Location = New System.Drawing.Point(968, 192)
        Me.l_BrarSelect1.Name = "l_BrarSelect1"
        Me.l_BrarSelect1.Size = New System.Drawing.Size(16, 112)
        Me.l_BrarSelect1.TabIndex = 117
        Me.l_BrarSelect1.Text = "入力フィールド"
        Me.l_BrarSelect1.Visible = False
        '
        'l_BrarSelect2
        '
        Me.l_BrarSelect2.BackColor = System.Drawing.Color.LavenderBlush
        Me.l_BrarSelect2.Location = New System.Drawing.Point(984, 192)
        Me.l_BrarSelect2.Name = "l_BrarSelect2"
        Me.l_BrarSelect2.Size = New System.Drawing.Size(16, 112)
        Me.l_BrarSelect2.TabIndex = 118
        Me.l_BrarSelect2.Text = "選択フィールド"
        Me.l_BrarSelect2.Visible = False
        '
        'xl_BrarSelectNo
        '
        Me.xl_BrarSelectNo.BackColor = System.Drawing.SystemColors.Window
        Me.xl_BrarSelectNo.Location = New System.Drawing.Point(1000, 192)
        Me.xl_BrarSelectNo.Name = "xl_BrarSelectNo"
        Me.xl_BrarSelectNo.Size = New System.Drawing.Size(16, 112)
        Me.xl_BrarSelectNo.TabIndex = 119
        Me.xl_BrarSelectNo.Text = "非選択フィールド"
        Me.xl_BrarSelectNo.Visible = False
        '
        'l_NonDefault
        '
        Me.l_NonDefault.BackColor = System.Drawing.Color.White
        Me.l_NonDefault.Location = New System.Drawing.Point(1000, 72)
        Me.l_NonDefault.Name = "l_NonDefault"
        Me.l_NonDefault.Size = New System.Drawing.Size(16, 112)
        Me.l_NonDefault.TabIndex = 120
        Me.l_NonDefault.Text = "設定可能フィールド"
        Me.l_NonDefault.Visible = False
        '
        'i_dummy
        '
        Me.i_dummy.Location = New System.Drawing.Point(8, 64)
        Me.i_dummy.Name = "i_dummy"
        Me.i_dummy.Size = New System.Drawing.Size(0, 19)
        Me.i_dummy.TabIndex = 0
        Me.i_dummy.Text = ""
        '
        'l_CanDefault
        '
        Me.l_CanDefault.BackColor = System.Drawing.Color.LightSteelBlue
        Me.l_CanDefault.Location = New System.Drawing.Point(968, 304)
        Me.l_CanDefault.Name = "l_CanDefault"
        Me.l_CanDefault.Size = New System.Drawing.Size(16, 112)
        Me.l_CanDefault.TabIndex = 121
        Me.l_CanDefault.Text = "規定値設定可フィールド"
        Me.l_CanDefault.Visible = False
        '
        'Bt_Guide
        '
        Me.Bt_Guide.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Bt_Guide.Enabled = False
        Me.Bt_Guide.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold)
        Me.Bt_Guide.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Bt_Guide.Location = New System.Drawing.Point(840, 16)
        Me.Bt_Guide.Name = "Bt_Guide"
        Me.Bt_Guide.Size = New System.Drawing.Size(32, 32)
        Me.Bt_Guide.TabIndex = 122
        Me.Bt_Guide.Text = "？"
        Me.Bt_Guide.Visible = False
        '
        'Sys300_01
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Bt_Guide)
        Me.Controls.Add(Me.l_CanDefault)
        Me.Controls.Add(Me.i_dummy)
        Me.Controls.Add(Me.l_NonDefault)
        Me.Controls.Add(Me.xl_BrarSelectNo)
        Me.Controls.Add(Me.l_BrarSelect2)
        Me.Controls.Add(Me.l_BrarSelect1)
        Me.Controls.Add(Me.l_ReadOnly)
        Me.Controls.Add(Me.l_CanInput)
        Me.Controls.Add(Me.Sys301Menu08)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cb_same_m30_ok)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.l_p_list_title)
        Me.Controls.Add(Me.cb_res_msgbox)
        Me.Controls.Add(Me.l_j23_ksno_code)
        Me.Controls.Add(Me.p_list)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.MsgAddZousyo)
        Me.Controls.Add(Me.MsgBx)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GrpBxInput)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.bt_ClearDisp)
        Me.Name = "Sys300_01"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GrpBxInput.ResumeLayout(False)
        Me.p_list.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.MsgBx.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

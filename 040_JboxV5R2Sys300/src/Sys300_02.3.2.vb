Option Strict Off
Option Explicit On

Imports CvIME.CvIMEv10
Imports JboxV5R2_Sys300_lib.com_lib
Imports JboxV5R2_Config.Form_Config

Partial Public Class Sys300_02
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'この呼び出しは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_02))
        Me.Sys302Menu08 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.ReadFileName = New System.Windows.Forms.Label
        Me.SelDir = New System.Windows.Forms.Label
        Me.bt_ReadTest = New System.Windows.Forms.Button
        Me.p_list = New System.Windows.Forms.Panel
        Me.VScrBar1 = New System.Windows.Forms.VScrollBar
        Me.Pnl_DataList2 = New System.Windows.Forms.Panel
        Me.l_reserve2 = New System.Windows.Forms.Label
        Me.l_reserve1 = New System.Windows.Forms.Label
        Me.l_j23_m15_code = New System.Windows.Forms.Label
        Me.l_j23_keywordy = New System.Windows.Forms.Label
        Me.l_j23_keyword = New System.Windows.Forms.Label
        Me.l_j23_cnotey = New System.Windows.Forms.Label
        Me.l_j23_fnamey = New System.Windows.Forms.Label
        Me.l_j23_note = New System.Windows.Forms.Label
        Me.l_j23_page = New System.Windows.Forms.Label
        Me.l_j23_size = New System.Windows.Forms.Label
        Me.l_j23_price = New System.Windows.Forms.Label
        Me.l_j23_pdate = New System.Windows.Forms.Label
        Me.l_j23_pnamey = New System.Windows.Forms.Label
        Me.l_j23_pname = New System.Windows.Forms.Label
        Me.l_m24_m25_namey = New System.Windows.Forms.Label
        Me.l_m24_m25_name = New System.Windows.Forms.Label
        Me.l_j23_isbn13 = New System.Windows.Forms.Label
        Me.l_m30_volmarc = New System.Windows.Forms.Label
        Me.l_m30_libmarc = New System.Windows.Forms.Label
        Me.l_dummy2 = New System.Windows.Forms.Label
        Me.l_j23_ndc = New System.Windows.Forms.Label
        Me.l_m30_stopflg = New System.Windows.Forms.Label
        Me.l_j23_bnamey = New System.Windows.Forms.Label
        Me.l_j23_ksno_code = New System.Windows.Forms.Label
        Me.l_m30_m31_code = New System.Windows.Forms.Label
        Me.l_m30_m05_code = New System.Windows.Forms.Label
        Me.l_m30_m03_code = New System.Windows.Forms.Label
        Me.l_m30_m04_code = New System.Windows.Forms.Label
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.l_j23_cnote = New System.Windows.Forms.Label
        Me.l_j23_nname = New System.Windows.Forms.Label
        Me.Pnl_DataList1 = New System.Windows.Forms.Panel
        Me.l_m30_code_Color_Error2 = New System.Windows.Forms.Label
        Me.l_m30_code_Color_Error1 = New System.Windows.Forms.Label
        Me.l_LineNo_Color_Error = New System.Windows.Forms.Label
        Me.l_m30_code_Color = New System.Windows.Forms.Label
        Me.l_LineNo_Color = New System.Windows.Forms.Label
        Me.l_LineNo = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.l_j23_bname = New System.Windows.Forms.Label
        Me.cb_ISBN_Check = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cb_m36_code_Check = New System.Windows.Forms.CheckBox
        Me.cb_make_newbookday = New System.Windows.Forms.CheckBox
        Me.cb_NDC_err_delete = New System.Windows.Forms.CheckBox
        Me.cb_date_err_to_today = New System.Windows.Forms.CheckBox
        Me.cb_m30_code_With_Digit = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cb_OnlyErrorDisp = New System.Windows.Forms.CheckBox
        Me.pnl_CheckWarning = New System.Windows.Forms.Panel
        Me.l_CheckWarning = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rb_KSNO_Only_Check3 = New System.Windows.Forms.RadioButton
        Me.rb_KSNO_Only_Check2 = New System.Windows.Forms.RadioButton
        Me.rb_KSNO_Only_Check1 = New System.Windows.Forms.RadioButton
        Me.cb_m03_code_Check = New System.Windows.Forms.CheckBox
        Me.cb_m04_code_Check = New System.Windows.Forms.CheckBox
        Me.cb_m05_code_Check = New System.Windows.Forms.CheckBox
        Me.cb_m30_code_Check = New System.Windows.Forms.CheckBox
        Me.cb_KSNO_ZZ_Check = New System.Windows.Forms.CheckBox
        Me.cb_KSNO_NN_Check = New System.Windows.Forms.CheckBox
        Me.l_res_all = New System.Windows.Forms.Label
        Me.l_res_err = New System.Windows.Forms.Label
        Me.bt_ReadGo = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_OptOther = New System.Windows.Forms.Button
        Me.bt_WriteGo = New System.Windows.Forms.Button
        Me.Panel2.SuspendLayout()
        Me.p_list.SuspendLayout()
        Me.Pnl_DataList2.SuspendLayout()
        Me.Pnl_DataList1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl_CheckWarning.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys302Menu08
        '
        Me.Sys302Menu08.Image = CType(resources.GetObject("Sys302Menu08.Image"), System.Drawing.Image)
        Me.Sys302Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys302Menu08.Name = "Sys302Menu08"
        Me.Sys302Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys302Menu08.TabIndex = 26
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.ReadFileName)
        Me.Panel2.Controls.Add(Me.SelDir)
        Me.Panel2.Location = New System.Drawing.Point(40, 64)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(680, 40)
        Me.Panel2.TabIndex = 27
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "一括登録ファイル名"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReadFileName
        '
        Me.ReadFileName.BackColor = System.Drawing.Color.White
        Me.ReadFileName.Location = New System.Drawing.Point(160, 0)
        Me.ReadFileName.Name = "ReadFileName"
        Me.ReadFileName.Size = New System.Drawing.Size(408, 40)
        Me.ReadFileName.TabIndex = 14
        Me.ReadFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SelDir
        '
        Me.SelDir.Image = CType(resources.GetObject("SelDir.Image"), System.Drawing.Image)
        Me.SelDir.Location = New System.Drawing.Point(592, 8)
        Me.SelDir.Name = "SelDir"
        Me.SelDir.Size = New System.Drawing.Size(71, 28)
        Me.SelDir.TabIndex = 13
        Me.SelDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ReadTest
        '
        Me.bt_ReadTest.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ReadTest.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_ReadTest.Location = New System.Drawing.Point(728, 64)
        Me.bt_ReadTest.Name = "bt_ReadTest"
        Me.bt_ReadTest.Size = New System.Drawing.Size(72, 28)
        Me.bt_ReadTest.TabIndex = 28
        Me.bt_ReadTest.Text = "テスト読込"
        '
        'p_list
        '
        Me.p_list.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.p_list.Controls.Add(Me.VScrBar1)
        Me.p_list.Controls.Add(Me.Pnl_DataList2)
        Me.p_list.Controls.Add(Me.Pnl_DataList1)
        Me.p_list.Location = New System.Drawing.Point(40, 264)
        Me.p_list.Name = "p_list"
        Me.p_list.Size = New System.Drawing.Size(928, 424)
        Me.p_list.TabIndex = 105
        '
        'VScrBar1
        '
        Me.VScrBar1.Location = New System.Drawing.Point(904, 16)
        Me.VScrBar1.Name = "VScrBar1"
        Me.VScrBar1.Size = New System.Drawing.Size(16, 392)
        Me.VScrBar1.TabIndex = 27
        '
        'Pnl_DataList2
        '
        Me.Pnl_DataList2.AutoScroll = True
        Me.Pnl_DataList2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList2.Controls.Add(Me.l_reserve2)
        Me.Pnl_DataList2.Controls.Add(Me.l_reserve1)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_m15_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_keywordy)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_keyword)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_cnotey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_fnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_note)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_page)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_size)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_price)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pdate)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pname)
        Me.Pnl_DataList2.Controls.Add(Me.l_m24_m25_namey)
        Me.Pnl_DataList2.Controls.Add(Me.l_m24_m25_name)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_isbn13)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_volmarc)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_libmarc)
        Me.Pnl_DataList2.Controls.Add(Me.l_dummy2)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_ndc)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_stopflg)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_bnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_ksno_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m31_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m05_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m03_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m04_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_receiveday)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_cnote)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_nname)
        Me.Pnl_DataList2.Location = New System.Drawing.Point(316, 16)
        Me.Pnl_DataList2.Name = "Pnl_DataList2"
        Me.Pnl_DataList2.Size = New System.Drawing.Size(588, 392)
        Me.Pnl_DataList2.TabIndex = DataListMax
        '
        'l_reserve2
        '
        Me.l_reserve2.BackColor = System.Drawing.SystemColors.Control
        Me.l_reserve2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_reserve2.Location = New System.Drawing.Point(32, 336)
        Me.l_reserve2.Name = "l_reserve2"
        Me.l_reserve2.Size = New System.Drawing.Size(128, 16)
        Me.l_reserve2.TabIndex = 51
        Me.l_reserve2.Text = "予備（２）"
        Me.l_reserve2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_reserve1
        '
        Me.l_reserve1.BackColor = System.Drawing.SystemColors.Control
        Me.l_reserve1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_reserve1.Location = New System.Drawing.Point(16, 320)
        Me.l_reserve1.Name = "l_reserve1"
        Me.l_reserve1.Size = New System.Drawing.Size(128, 16)
        Me.l_reserve1.TabIndex = 50
        Me.l_reserve1.Text = "予備（１）"
        Me.l_reserve1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_m15_code
        '
        Me.l_j23_m15_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_m15_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_m15_code.Location = New System.Drawing.Point(256, 336)
        Me.l_j23_m15_code.Name = "l_j23_m15_code"
        Me.l_j23_m15_code.Size = New System.Drawing.Size(88, 16)
        Me.l_j23_m15_code.TabIndex = 49
        Me.l_j23_m15_code.Text = "メディア区分"
        Me.l_j23_m15_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_keywordy
        '
        Me.l_j23_keywordy.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_keywordy.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_keywordy.Location = New System.Drawing.Point(200, 320)
        Me.l_j23_keywordy.Name = "l_j23_keywordy"
        Me.l_j23_keywordy.Size = New System.Drawing.Size(128, 16)
        Me.l_j23_keywordy.TabIndex = 46
        Me.l_j23_keywordy.Text = "個人件名標目ヨミ"
        Me.l_j23_keywordy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_keyword
        '
        Me.l_j23_keyword.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_keyword.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_keyword.Location = New System.Drawing.Point(176, 304)
        Me.l_j23_keyword.Name = "l_j23_keyword"
        Me.l_j23_keyword.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_keyword.TabIndex = 45
        Me.l_j23_keyword.Text = "個人件名標目"
        Me.l_j23_keyword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_cnotey
        '
        Me.l_j23_cnotey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_cnotey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_cnotey.Location = New System.Drawing.Point(144, 288)
        Me.l_j23_cnotey.Name = "l_j23_cnotey"
        Me.l_j23_cnotey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_cnotey.TabIndex = 44
        Me.l_j23_cnotey.Text = "内容注記ヨミ"
        Me.l_j23_cnotey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_fnamey
        '
        Me.l_j23_fnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_fnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_fnamey.Location = New System.Drawing.Point(88, 256)
        Me.l_j23_fnamey.Name = "l_j23_fnamey"
        Me.l_j23_fnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_fnamey.TabIndex = 42
        Me.l_j23_fnamey.Text = "副書名ヨミ"
        Me.l_j23_fnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_note
        '
        Me.l_j23_note.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_note.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_note.Location = New System.Drawing.Point(64, 240)
        Me.l_j23_note.Name = "l_j23_note"
        Me.l_j23_note.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_note.TabIndex = 41
        Me.l_j23_note.Text = "補足"
        Me.l_j23_note.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_page
        '
        Me.l_j23_page.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_page.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_page.Location = New System.Drawing.Point(32, 224)
        Me.l_j23_page.Name = "l_j23_page"
        Me.l_j23_page.Size = New System.Drawing.Size(64, 16)
        Me.l_j23_page.TabIndex = 40
        Me.l_j23_page.Text = "ページ数"
        Me.l_j23_page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_size
        '
        Me.l_j23_size.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_size.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_size.Location = New System.Drawing.Point(296, 272)
        Me.l_j23_size.Name = "l_j23_size"
        Me.l_j23_size.Size = New System.Drawing.Size(56, 16)
        Me.l_j23_size.TabIndex = 39
        Me.l_j23_size.Text = "サイズ"
        Me.l_j23_size.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_price
        '
        Me.l_j23_price.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_price.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_price.Location = New System.Drawing.Point(264, 256)
        Me.l_j23_price.Name = "l_j23_price"
        Me.l_j23_price.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_price.TabIndex = 38
        Me.l_j23_price.Text = "定価"
        Me.l_j23_price.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pdate
        '
        Me.l_j23_pdate.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pdate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pdate.Location = New System.Drawing.Point(224, 240)
        Me.l_j23_pdate.Name = "l_j23_pdate"
        Me.l_j23_pdate.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pdate.TabIndex = 37
        Me.l_j23_pdate.Text = "出版年"
        Me.l_j23_pdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pnamey
        '
        Me.l_j23_pnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pnamey.Location = New System.Drawing.Point(192, 224)
        Me.l_j23_pnamey.Name = "l_j23_pnamey"
        Me.l_j23_pnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pnamey.TabIndex = 36
        Me.l_j23_pnamey.Text = "出版社ヨミ"
        Me.l_j23_pnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pname
        '
        Me.l_j23_pname.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pname.Location = New System.Drawing.Point(168, 208)
        Me.l_j23_pname.Name = "l_j23_pname"
        Me.l_j23_pname.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pname.TabIndex = 35
        Me.l_j23_pname.Text = "出版社"
        Me.l_j23_pname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m24_m25_namey
        '
        Me.l_m24_m25_namey.BackColor = System.Drawing.SystemColors.Control
        Me.l_m24_m25_namey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m24_m25_namey.Location = New System.Drawing.Point(136, 192)
        Me.l_m24_m25_namey.Name = "l_m24_m25_namey"
        Me.l_m24_m25_namey.Size = New System.Drawing.Size(96, 16)
        Me.l_m24_m25_namey.TabIndex = 34
        Me.l_m24_m25_namey.Text = "著者ヨミ"
        Me.l_m24_m25_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m24_m25_name
        '
        Me.l_m24_m25_name.BackColor = System.Drawing.SystemColors.Control
        Me.l_m24_m25_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m24_m25_name.Location = New System.Drawing.Point(104, 176)
        Me.l_m24_m25_name.Name = "l_m24_m25_name"
        Me.l_m24_m25_name.Size = New System.Drawing.Size(96, 16)
        Me.l_m24_m25_name.TabIndex = 33
        Me.l_m24_m25_name.Text = "著者"
        Me.l_m24_m25_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_isbn13
        '
        Me.l_j23_isbn13.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_isbn13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_isbn13.Location = New System.Drawing.Point(80, 160)
        Me.l_j23_isbn13.Name = "l_j23_isbn13"
        Me.l_j23_isbn13.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_isbn13.TabIndex = 32
        Me.l_j23_isbn13.Text = "ＩＳＢＮ"
        Me.l_j23_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_volmarc
        '
        Me.l_m30_volmarc.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_volmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_volmarc.Location = New System.Drawing.Point(56, 144)
        Me.l_m30_volmarc.Name = "l_m30_volmarc"
        Me.l_m30_volmarc.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_volmarc.TabIndex = 31
        Me.l_m30_volmarc.Text = "巻記号"
        Me.l_m30_volmarc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_libmarc
        '
        Me.l_m30_libmarc.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_libmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_libmarc.Location = New System.Drawing.Point(24, 128)
        Me.l_m30_libmarc.Name = "l_m30_libmarc"
        Me.l_m30_libmarc.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_libmarc.TabIndex = 30
        Me.l_m30_libmarc.Text = "図書記号"
        Me.l_m30_libmarc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_dummy2
        '
        Me.l_dummy2.Location = New System.Drawing.Point(584, 16)
        Me.l_dummy2.Name = "l_dummy2"
        Me.l_dummy2.Size = New System.Drawing.Size(1, 1)
        Me.l_dummy2.TabIndex = 29
        Me.l_dummy2.Text = "Label1"
        '
        'l_j23_ndc
        '
        Me.l_j23_ndc.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_ndc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_ndc.Location = New System.Drawing.Point(304, 168)
        Me.l_j23_ndc.Name = "l_j23_ndc"
        Me.l_j23_ndc.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_ndc.TabIndex = 28
        Me.l_j23_ndc.Text = "NDC分類"
        Me.l_j23_ndc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_stopflg
        '
        Me.l_m30_stopflg.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_stopflg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_stopflg.Location = New System.Drawing.Point(280, 152)
        Me.l_m30_stopflg.Name = "l_m30_stopflg"
        Me.l_m30_stopflg.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_stopflg.TabIndex = 27
        Me.l_m30_stopflg.Text = "禁帯出"
        Me.l_m30_stopflg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_bnamey
        '
        Me.l_j23_bnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_bnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_bnamey.Location = New System.Drawing.Point(256, 136)
        Me.l_j23_bnamey.Name = "l_j23_bnamey"
        Me.l_j23_bnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_bnamey.TabIndex = 26
        Me.l_j23_bnamey.Text = "書名ヨミ"
        Me.l_j23_bnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_ksno_code
        '
        Me.l_j23_ksno_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_ksno_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_ksno_code.Location = New System.Drawing.Point(232, 120)
        Me.l_j23_ksno_code.Name = "l_j23_ksno_code"
        Me.l_j23_ksno_code.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_ksno_code.TabIndex = DataListMax
        Me.l_j23_ksno_code.Text = "KSNO"
        Me.l_j23_ksno_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m31_code
        '
        Me.l_m30_m31_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m31_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m31_code.Location = New System.Drawing.Point(192, 104)
        Me.l_m30_m31_code.Name = "l_m30_m31_code"
        Me.l_m30_m31_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m31_code.TabIndex = 24
        Me.l_m30_m31_code.Text = "排架場所"
        Me.l_m30_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m05_code
        '
        Me.l_m30_m05_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m05_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m05_code.Location = New System.Drawing.Point(168, 88)
        Me.l_m30_m05_code.Name = "l_m30_m05_code"
        Me.l_m30_m05_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m05_code.TabIndex = 23
        Me.l_m30_m05_code.Text = "場所"
        Me.l_m30_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m03_code
        '
        Me.l_m30_m03_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m03_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m03_code.Location = New System.Drawing.Point(152, 72)
        Me.l_m30_m03_code.Name = "l_m30_m03_code"
        Me.l_m30_m03_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m03_code.TabIndex = 22
        Me.l_m30_m03_code.Text = "財源"
        Me.l_m30_m03_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m04_code
        '
        Me.l_m30_m04_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m04_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m04_code.Location = New System.Drawing.Point(120, 56)
        Me.l_m30_m04_code.Name = "l_m30_m04_code"
        Me.l_m30_m04_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m04_code.TabIndex = 21
        Me.l_m30_m04_code.Text = "受入先"
        Me.l_m30_m04_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_receiveday.Location = New System.Drawing.Point(88, 40)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_receiveday.TabIndex = 18
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_cnote
        '
        Me.l_j23_cnote.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_cnote.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_cnote.Location = New System.Drawing.Point(48, 24)
        Me.l_j23_cnote.Name = "l_j23_cnote"
        Me.l_j23_cnote.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_cnote.TabIndex = 17
        Me.l_j23_cnote.Text = "内容注記"
        Me.l_j23_cnote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_nname
        '
        Me.l_j23_nname.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_nname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_nname.Location = New System.Drawing.Point(8, 8)
        Me.l_j23_nname.Name = "l_j23_nname"
        Me.l_j23_nname.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_nname.TabIndex = 15
        Me.l_j23_nname.Text = "シリーズ名"
        Me.l_j23_nname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList1
        '
        Me.Pnl_DataList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code_Color_Error2)
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code_Color_Error1)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo_Color_Error)
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code_Color)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo_Color)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo)
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code)
        Me.Pnl_DataList1.Controls.Add(Me.l_j23_bname)
        Me.Pnl_DataList1.Location = New System.Drawing.Point(8, 16)
        Me.Pnl_DataList1.Name = "Pnl_DataList1"
        Me.Pnl_DataList1.Size = New System.Drawing.Size(296, 368)
        Me.Pnl_DataList1.TabIndex = 23
        '
        'l_m30_code_Color_Error2
        '
        Me.l_m30_code_Color_Error2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_m30_code_Color_Error2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_code_Color_Error2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_m30_code_Color_Error2.Location = New System.Drawing.Point(184, 176)
        Me.l_m30_code_Color_Error2.Name = "l_m30_code_Color_Error2"
        Me.l_m30_code_Color_Error2.Size = New System.Drawing.Size(104, 40)
        Me.l_m30_code_Color_Error2.TabIndex = 22
        Me.l_m30_code_Color_Error2.Text = "重複蔵書番号表示色"
        Me.l_m30_code_Color_Error2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_Color_Error2.Visible = False
        '
        'l_m30_code_Color_Error1
        '
        Me.l_m30_code_Color_Error1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_m30_code_Color_Error1.Location = New System.Drawing.Point(184, 128)
        Me.l_m30_code_Color_Error1.Name = "l_m30_code_Color_Error1"
        Me.l_m30_code_Color_Error1.Size = New System.Drawing.Size(72, 40)
        Me.l_m30_code_Color_Error1.TabIndex = 21
        Me.l_m30_code_Color_Error1.Text = "蔵書番号表示色"
        Me.l_m30_code_Color_Error1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_Color_Error1.Visible = False
        '
        'l_LineNo_Color_Error
        '
        Me.l_LineNo_Color_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_LineNo_Color_Error.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo_Color_Error.ForeColor = System.Drawing.Color.White
        Me.l_LineNo_Color_Error.Location = New System.Drawing.Point(144, 272)
        Me.l_LineNo_Color_Error.Name = "l_LineNo_Color_Error"
        Me.l_LineNo_Color_Error.Size = New System.Drawing.Size(56, 36)
        Me.l_LineNo_Color_Error.TabIndex = 20
        Me.l_LineNo_Color_Error.Text = "行番号表示色"
        Me.l_LineNo_Color_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LineNo_Color_Error.Visible = False
        '
        'l_m30_code_Color
        '
        Me.l_m30_code_Color.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_m30_code_Color.Location = New System.Drawing.Point(96, 128)
        Me.l_m30_code_Color.Name = "l_m30_code_Color"
        Me.l_m30_code_Color.Size = New System.Drawing.Size(72, 40)
        Me.l_m30_code_Color.TabIndex = 19
        Me.l_m30_code_Color.Text = "蔵書番号表示色"
        Me.l_m30_code_Color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_Color.Visible = False
        '
        'l_LineNo_Color
        '
        Me.l_LineNo_Color.BackColor = System.Drawing.SystemColors.ControlDark
        Me.l_LineNo_Color.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo_Color.ForeColor = System.Drawing.Color.White
        Me.l_LineNo_Color.Location = New System.Drawing.Point(88, 272)
        Me.l_LineNo_Color.Name = "l_LineNo_Color"
        Me.l_LineNo_Color.Size = New System.Drawing.Size(56, 36)
        Me.l_LineNo_Color.TabIndex = 18
        Me.l_LineNo_Color.Text = "行番号表示色"
        Me.l_LineNo_Color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LineNo_Color.Visible = False
        '
        'l_LineNo
        '
        Me.l_LineNo.BackColor = System.Drawing.SystemColors.Control
        Me.l_LineNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo.Location = New System.Drawing.Point(8, 8)
        Me.l_LineNo.Name = "l_LineNo"
        Me.l_LineNo.Size = New System.Drawing.Size(56, 16)
        Me.l_LineNo.TabIndex = 15
        Me.l_LineNo.Text = "行番号"
        Me.l_LineNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_m30_code.Location = New System.Drawing.Point(64, 24)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(104, 16)
        Me.l_m30_code.TabIndex = 17
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_bname
        '
        Me.l_j23_bname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_j23_bname.Location = New System.Drawing.Point(168, 40)
        Me.l_j23_bname.Name = "l_j23_bname"
        Me.l_j23_bname.Size = New System.Drawing.Size(120, 16)
        Me.l_j23_bname.TabIndex = 16
        Me.l_j23_bname.Text = "書名"
        Me.l_j23_bname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_ISBN_Check
        '
        Me.cb_ISBN_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_ISBN_Check.Location = New System.Drawing.Point(176, 16)
        Me.cb_ISBN_Check.Name = "cb_ISBN_Check"
        Me.cb_ISBN_Check.Size = New System.Drawing.Size(152, 16)
        Me.cb_ISBN_Check.TabIndex = 106
        Me.cb_ISBN_Check.Text = "ISBNを厳しくチェックする"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_m36_code_Check)
        Me.GroupBox1.Controls.Add(Me.cb_make_newbookday)
        Me.GroupBox1.Controls.Add(Me.cb_NDC_err_delete)
        Me.GroupBox1.Controls.Add(Me.cb_date_err_to_today)
        Me.GroupBox1.Controls.Add(Me.cb_m30_code_With_Digit)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.pnl_CheckWarning)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.cb_m03_code_Check)
        Me.GroupBox1.Controls.Add(Me.cb_m04_code_Check)
        Me.GroupBox1.Controls.Add(Me.cb_m05_code_Check)
        Me.GroupBox1.Controls.Add(Me.cb_m30_code_Check)
        Me.GroupBox1.Controls.Add(Me.cb_KSNO_ZZ_Check)
        Me.GroupBox1.Controls.Add(Me.cb_KSNO_NN_Check)
        Me.GroupBox1.Controls.Add(Me.cb_ISBN_Check)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(40, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(928, 156)
        Me.GroupBox1.TabIndex = 107
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変換オプション"
        '
        'cb_m36_code_Check
        '
        Me.cb_m36_code_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m36_code_Check.Location = New System.Drawing.Point(552, 48)
        Me.cb_m36_code_Check.Name = "cb_m36_code_Check"
        Me.cb_m36_code_Check.Size = New System.Drawing.Size(216, 16)
        Me.cb_m36_code_Check.TabIndex = 122
        Me.cb_m36_code_Check.Text = "登録されていない著者区分を無視する"
        '
        'cb_make_newbookday
        '
        Me.cb_make_newbookday.Checked = True
        Me.cb_make_newbookday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_make_newbookday.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_make_newbookday.Location = New System.Drawing.Point(16, 48)
        Me.cb_make_newbookday.Name = "cb_make_newbookday"
        Me.cb_make_newbookday.Size = New System.Drawing.Size(160, 16)
        Me.cb_make_newbookday.TabIndex = 121
        Me.cb_make_newbookday.Text = "新着期日を計算する"
        '
        'cb_NDC_err_delete
        '
        Me.cb_NDC_err_delete.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_NDC_err_delete.Location = New System.Drawing.Point(552, 32)
        Me.cb_NDC_err_delete.Name = "cb_NDC_err_delete"
        Me.cb_NDC_err_delete.Size = New System.Drawing.Size(216, 16)
        Me.cb_NDC_err_delete.TabIndex = 120
        Me.cb_NDC_err_delete.Text = "NDCの不適当な文字は削除する"
        '
        'cb_date_err_to_today
        '
        Me.cb_date_err_to_today.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_date_err_to_today.Location = New System.Drawing.Point(552, 16)
        Me.cb_date_err_to_today.Name = "cb_date_err_to_today"
        Me.cb_date_err_to_today.Size = New System.Drawing.Size(216, 16)
        Me.cb_date_err_to_today.TabIndex = 119
        Me.cb_date_err_to_today.Text = "受入日が異常なものは本日受入とする"
        '
        'cb_m30_code_With_Digit
        '
        Me.cb_m30_code_With_Digit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m30_code_With_Digit.Location = New System.Drawing.Point(336, 16)
        Me.cb_m30_code_With_Digit.Name = "cb_m30_code_With_Digit"
        Me.cb_m30_code_With_Digit.Size = New System.Drawing.Size(240, 16)
        Me.cb_m30_code_With_Digit.TabIndex = 118
        Me.cb_m30_code_With_Digit.Text = "蔵書番号末尾をチェックデジットとする"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel1.Controls.Add(Me.cb_OnlyErrorDisp)
        Me.Panel1.Location = New System.Drawing.Point(776, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(136, 40)
        Me.Panel1.TabIndex = 117
        '
        'cb_OnlyErrorDisp
        '
        Me.cb_OnlyErrorDisp.Location = New System.Drawing.Point(16, 8)
        Me.cb_OnlyErrorDisp.Name = "cb_OnlyErrorDisp"
        Me.cb_OnlyErrorDisp.TabIndex = 113
        Me.cb_OnlyErrorDisp.Text = "エラーのみ表示"
        '
        'pnl_CheckWarning
        '
        Me.pnl_CheckWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_CheckWarning.Controls.Add(Me.l_CheckWarning)
        Me.pnl_CheckWarning.Location = New System.Drawing.Point(296, 80)
        Me.pnl_CheckWarning.Name = "pnl_CheckWarning"
        Me.pnl_CheckWarning.Size = New System.Drawing.Size(624, 72)
        Me.pnl_CheckWarning.TabIndex = 116
        Me.pnl_CheckWarning.Visible = False
        '
        'l_CheckWarning
        '
        Me.l_CheckWarning.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_CheckWarning.ForeColor = System.Drawing.Color.White
        Me.l_CheckWarning.Location = New System.Drawing.Point(16, 8)
        Me.l_CheckWarning.Name = "l_CheckWarning"
        Me.l_CheckWarning.Size = New System.Drawing.Size(592, 64)
        Me.l_CheckWarning.TabIndex = 0
        Me.l_CheckWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.rb_KSNO_Only_Check3)
        Me.GroupBox2.Controls.Add(Me.rb_KSNO_Only_Check2)
        Me.GroupBox2.Controls.Add(Me.rb_KSNO_Only_Check1)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(16, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(272, 72)
        Me.GroupBox2.TabIndex = 115
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "同一書誌判定「NN以外」"
        '
        'rb_KSNO_Only_Check3
        '
        Me.rb_KSNO_Only_Check3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_KSNO_Only_Check3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_KSNO_Only_Check3.Location = New System.Drawing.Point(40, 48)
        Me.rb_KSNO_Only_Check3.Name = "rb_KSNO_Only_Check3"
        Me.rb_KSNO_Only_Check3.Size = New System.Drawing.Size(96, 16)
        Me.rb_KSNO_Only_Check3.TabIndex = 2
        Me.rb_KSNO_Only_Check3.Text = "全て上書き"
        '
        'rb_KSNO_Only_Check2
        '
        Me.rb_KSNO_Only_Check2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_KSNO_Only_Check2.Checked = True
        Me.rb_KSNO_Only_Check2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_KSNO_Only_Check2.Location = New System.Drawing.Point(40, 32)
        Me.rb_KSNO_Only_Check2.Name = "rb_KSNO_Only_Check2"
        Me.rb_KSNO_Only_Check2.Size = New System.Drawing.Size(208, 16)
        Me.rb_KSNO_Only_Check2.TabIndex = 1
        Me.rb_KSNO_Only_Check2.TabStop = True
        Me.rb_KSNO_Only_Check2.Text = "既存の場合は書名の一致が必要"
        '
        'rb_KSNO_Only_Check1
        '
        Me.rb_KSNO_Only_Check1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.rb_KSNO_Only_Check1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_KSNO_Only_Check1.Location = New System.Drawing.Point(40, 16)
        Me.rb_KSNO_Only_Check1.Name = "rb_KSNO_Only_Check1"
        Me.rb_KSNO_Only_Check1.Size = New System.Drawing.Size(120, 16)
        Me.rb_KSNO_Only_Check1.TabIndex = 0
        Me.rb_KSNO_Only_Check1.Text = "既存番号はエラー"
        '
        'cb_m03_code_Check
        '
        Me.cb_m03_code_Check.Checked = True
        Me.cb_m03_code_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_m03_code_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m03_code_Check.Location = New System.Drawing.Point(336, 32)
        Me.cb_m03_code_Check.Name = "cb_m03_code_Check"
        Me.cb_m03_code_Check.Size = New System.Drawing.Size(160, 16)
        Me.cb_m03_code_Check.TabIndex = 109
        Me.cb_m03_code_Check.Text = "未知の財源はエラーとする"
        '
        'cb_m04_code_Check
        '
        Me.cb_m04_code_Check.Checked = True
        Me.cb_m04_code_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_m04_code_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m04_code_Check.Location = New System.Drawing.Point(176, 32)
        Me.cb_m04_code_Check.Name = "cb_m04_code_Check"
        Me.cb_m04_code_Check.Size = New System.Drawing.Size(168, 16)
        Me.cb_m04_code_Check.TabIndex = 108
        Me.cb_m04_code_Check.Text = "未知の受入先はエラーとする"
        '
        'cb_m05_code_Check
        '
        Me.cb_m05_code_Check.Checked = True
        Me.cb_m05_code_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_m05_code_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m05_code_Check.Location = New System.Drawing.Point(16, 32)
        Me.cb_m05_code_Check.Name = "cb_m05_code_Check"
        Me.cb_m05_code_Check.Size = New System.Drawing.Size(152, 16)
        Me.cb_m05_code_Check.TabIndex = 107
        Me.cb_m05_code_Check.Text = "未知の場所はエラーとする"
        '
        'cb_m30_code_Check
        '
        Me.cb_m30_code_Check.Checked = True
        Me.cb_m30_code_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_m30_code_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m30_code_Check.Location = New System.Drawing.Point(16, 16)
        Me.cb_m30_code_Check.Name = "cb_m30_code_Check"
        Me.cb_m30_code_Check.Size = New System.Drawing.Size(160, 16)
        Me.cb_m30_code_Check.TabIndex = 114
        Me.cb_m30_code_Check.Text = "蔵書番号重複をチェックする"
        '
        'cb_KSNO_ZZ_Check
        '
        Me.cb_KSNO_ZZ_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_KSNO_ZZ_Check.Location = New System.Drawing.Point(336, 64)
        Me.cb_KSNO_ZZ_Check.Name = "cb_KSNO_ZZ_Check"
        Me.cb_KSNO_ZZ_Check.Size = New System.Drawing.Size(lnd_m01_max, 16)
        Me.cb_KSNO_ZZ_Check.TabIndex = 111
        Me.cb_KSNO_ZZ_Check.Text = "KSNOを「ＮＸ，ZZ」にする時、下位８桁を残す(残さない場合は自動採取番)"
        '
        'cb_KSNO_NN_Check
        '
        Me.cb_KSNO_NN_Check.Checked = True
        Me.cb_KSNO_NN_Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_KSNO_NN_Check.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_KSNO_NN_Check.Location = New System.Drawing.Point(16, 64)
        Me.cb_KSNO_NN_Check.Name = "cb_KSNO_NN_Check"
        Me.cb_KSNO_NN_Check.Size = New System.Drawing.Size(288, 16)
        Me.cb_KSNO_NN_Check.TabIndex = 110
        Me.cb_KSNO_NN_Check.Text = "KSNOがの「NN」以外で始まるものを全て「ZZ」にする"
        '
        'l_res_all
        '
        Me.l_res_all.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_res_all.Location = New System.Drawing.Point(736, 96)
        Me.l_res_all.Name = "l_res_all"
        Me.l_res_all.Size = New System.Drawing.Size(112, 16)
        Me.l_res_all.TabIndex = 108
        Me.l_res_all.Text = "全件数："
        '
        'l_res_err
        '
        Me.l_res_err.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_res_err.Location = New System.Drawing.Point(848, 96)
        Me.l_res_err.Name = "l_res_err"
        Me.l_res_err.Size = New System.Drawing.Size(136, 16)
        Me.l_res_err.TabIndex = 109
        Me.l_res_err.Text = "エラー件数："
        '
        'bt_ReadGo
        '
        Me.bt_ReadGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ReadGo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_ReadGo.Location = New System.Drawing.Point(808, 64)
        Me.bt_ReadGo.Name = "bt_ReadGo"
        Me.bt_ReadGo.Size = New System.Drawing.Size(72, 28)
        Me.bt_ReadGo.TabIndex = 110
        Me.bt_ReadGo.Text = "取込実行"
        Me.bt_ReadGo.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 40)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "蔵書テキスト取込"
        '
        'bt_OptOther
        '
        Me.bt_OptOther.BackColor = System.Drawing.SystemColors.Control
        Me.bt_OptOther.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_OptOther.Location = New System.Drawing.Point(888, 66)
        Me.bt_OptOther.Name = "bt_OptOther"
        Me.bt_OptOther.Size = New System.Drawing.Size(96, 24)
        Me.bt_OptOther.TabIndex = 112
        Me.bt_OptOther.Text = "その他のオプション"
        '
        'bt_WriteGo
        '
        Me.bt_WriteGo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.bt_WriteGo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_WriteGo.Location = New System.Drawing.Point(808, 40)
        Me.bt_WriteGo.Name = "bt_WriteGo"
        Me.bt_WriteGo.Size = New System.Drawing.Size(72, 28)
        Me.bt_WriteGo.TabIndex = 113
        Me.bt_WriteGo.Text = "書出実行"
        Me.bt_WriteGo.Visible = False
        '
        'Sys300_02
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_WriteGo)
        Me.Controls.Add(Me.bt_OptOther)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_ReadGo)
        Me.Controls.Add(Me.l_res_err)
        Me.Controls.Add(Me.l_res_all)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.p_list)
        Me.Controls.Add(Me.bt_ReadTest)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Sys302Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_02"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel2.ResumeLayout(False)
        Me.p_list.ResumeLayout(False)
        Me.Pnl_DataList2.ResumeLayout(False)
        Me.Pnl_DataList1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnl_CheckWarning.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

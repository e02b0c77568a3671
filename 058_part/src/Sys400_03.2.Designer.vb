Partial Class Sys400_03
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form デザイナで生成されたコード "

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタは使用しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_03))
        Me.Sys403Menu08 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cb_print_furnishings = New System.Windows.Forms.CheckBox()
        Me.l_KeepCountN = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.l_ReserveCountN = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.bt_KeepList = New System.Windows.Forms.Button()
        Me.cb_NewPage = New System.Windows.Forms.CheckBox()
        Me.cb_Order_YCN = New System.Windows.Forms.CheckBox()
        Me.bt_ReserveCard = New System.Windows.Forms.Button()
        Me.bt_ReserveList = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cb_class = New System.Windows.Forms.ComboBox()
        Me.cb_grade = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar()
        Me.pnl_DataList = New System.Windows.Forms.Panel()
        Me.l_BtDtl = New System.Windows.Forms.Label()
        Me.l_BtCan = New System.Windows.Forms.Label()
        Me.l_number = New System.Windows.Forms.Label()
        Me.l_bt_unk = New System.Windows.Forms.Label()
        Me.l_bt_ret = New System.Windows.Forms.Label()
        Me.l_reserveday = New System.Windows.Forms.Label()
        Me.l_status = New System.Windows.Forms.Label()
        Me.l_m22_class = New System.Windows.Forms.Label()
        Me.l_m22_name = New System.Windows.Forms.Label()
        Me.l_m22_code = New System.Windows.Forms.Label()
        Me.l_rname = New System.Windows.Forms.Label()
        Me.l_m23_code = New System.Windows.Forms.Label()
        Me.bt_CheckKeepOut = New System.Windows.Forms.Button()
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys403Menu08
        '
        Me.Sys403Menu08.Image = CType(resources.GetObject("Sys403Menu08.Image"), System.Drawing.Image)
        Me.Sys403Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys403Menu08.Name = "Sys403Menu08"
        Me.Sys403Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys403Menu08.TabIndex = 13
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb_print_furnishings)
        Me.Panel1.Controls.Add(Me.l_KeepCountN)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.l_ReserveCountN)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.bt_KeepList)
        Me.Panel1.Controls.Add(Me.cb_NewPage)
        Me.Panel1.Controls.Add(Me.cb_Order_YCN)
        Me.Panel1.Controls.Add(Me.bt_ReserveCard)
        Me.Panel1.Controls.Add(Me.bt_ReserveList)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(64, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 104)
        Me.Panel1.TabIndex = 14
        '
        'cb_print_furnishings
        '
        Me.cb_print_furnishings.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_print_furnishings.Location = New System.Drawing.Point(24, 72)
        Me.cb_print_furnishings.Name = "cb_print_furnishings"
        Me.cb_print_furnishings.Size = New System.Drawing.Size(176, 22)
        Me.cb_print_furnishings.TabIndex = 20
        Me.cb_print_furnishings.Text = "備考に備品番号を印刷する"
        '
        'l_KeepCountN
        '
        Me.l_KeepCountN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_KeepCountN.Location = New System.Drawing.Point(704, 40)
        Me.l_KeepCountN.Name = "l_KeepCountN"
        Me.l_KeepCountN.Size = New System.Drawing.Size(88, 22)
        Me.l_KeepCountN.TabIndex = 19
        Me.l_KeepCountN.Text = "件"
        Me.l_KeepCountN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(616, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 22)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "取置件数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_ReserveCountN
        '
        Me.l_ReserveCountN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_ReserveCountN.Location = New System.Drawing.Point(704, 16)
        Me.l_ReserveCountN.Name = "l_ReserveCountN"
        Me.l_ReserveCountN.Size = New System.Drawing.Size(88, 22)
        Me.l_ReserveCountN.TabIndex = 17
        Me.l_ReserveCountN.Text = "件"
        Me.l_ReserveCountN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(616, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 22)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "予約件数"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_KeepList
        '
        Me.bt_KeepList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_KeepList.Location = New System.Drawing.Point(152, 48)
        Me.bt_KeepList.Name = "bt_KeepList"
        Me.bt_KeepList.Size = New System.Drawing.Size(112, 24)
        Me.bt_KeepList.TabIndex = 15
        Me.bt_KeepList.Text = "取置一覧印刷"
        '
        'cb_NewPage
        '
        Me.cb_NewPage.Location = New System.Drawing.Point(456, 48)
        Me.cb_NewPage.Name = "cb_NewPage"
        Me.cb_NewPage.Size = New System.Drawing.Size(152, 22)
        Me.cb_NewPage.TabIndex = 12
        Me.cb_NewPage.Text = "組毎に改ページする"
        Me.cb_NewPage.Visible = False
        '
        'cb_Order_YCN
        '
        Me.cb_Order_YCN.Location = New System.Drawing.Point(456, 16)
        Me.cb_Order_YCN.Name = "cb_Order_YCN"
        Me.cb_Order_YCN.Size = New System.Drawing.Size(152, 22)
        Me.cb_Order_YCN.TabIndex = 11
        Me.cb_Order_YCN.Text = "年組番の順に表示"
        '
        'bt_ReserveCard
        '
        Me.bt_ReserveCard.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ReserveCard.Location = New System.Drawing.Point(280, 48)
        Me.bt_ReserveCard.Name = "bt_ReserveCard"
        Me.bt_ReserveCard.Size = New System.Drawing.Size(112, 24)
        Me.bt_ReserveCard.TabIndex = 9
        Me.bt_ReserveCard.Text = "お知らせ状印刷"
        '
        'bt_ReserveList
        '
        Me.bt_ReserveList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ReserveList.Location = New System.Drawing.Point(24, 48)
        Me.bt_ReserveList.Name = "bt_ReserveList"
        Me.bt_ReserveList.Size = New System.Drawing.Size(112, 24)
        Me.bt_ReserveList.TabIndex = 8
        Me.bt_ReserveList.Text = "予約一覧印刷"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(408, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(240, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "年"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(272, 16)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(128, 23)
        Me.cb_class.TabIndex = 5
        '
        'cb_grade
        '
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(112, 16)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(128, 23)
        Me.cb_grade.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "学年・クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.VScrlBar_DataList)
        Me.Panel2.Controls.Add(Me.pnl_DataList)
        Me.Panel2.Location = New System.Drawing.Point(16, 192)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 528)
        Me.Panel2.TabIndex = 15
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(952, 17)
        Me.Panel3.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(1, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "番号"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(912, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 15)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "詳細"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(872, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 15)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "取消"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(784, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "予約日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(696, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 15)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "予約状態"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(584, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 15)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "年組番"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(456, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 15)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "利用者名"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(376, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 15)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "利用者番号"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(200, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(175, 15)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "書名"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(56, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(143, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "ＫＳＮＯ"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(960, 24)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList.TabIndex = 1
        '
        'pnl_DataList
        '
        Me.pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList.Controls.Add(Me.l_BtDtl)
        Me.pnl_DataList.Controls.Add(Me.l_BtCan)
        Me.pnl_DataList.Controls.Add(Me.l_number)
        Me.pnl_DataList.Controls.Add(Me.l_bt_unk)
        Me.pnl_DataList.Controls.Add(Me.l_bt_ret)
        Me.pnl_DataList.Controls.Add(Me.l_reserveday)
        Me.pnl_DataList.Controls.Add(Me.l_status)
        Me.pnl_DataList.Controls.Add(Me.l_m22_class)
        Me.pnl_DataList.Controls.Add(Me.l_m22_name)
        Me.pnl_DataList.Controls.Add(Me.l_m22_code)
        Me.pnl_DataList.Controls.Add(Me.l_rname)
        Me.pnl_DataList.Controls.Add(Me.l_m23_code)
        Me.pnl_DataList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList.Location = New System.Drawing.Point(8, 24)
        Me.pnl_DataList.Name = "pnl_DataList"
        Me.pnl_DataList.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList.TabIndex = 0
        '
        'l_BtDtl
        '
        Me.l_BtDtl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_BtDtl.Location = New System.Drawing.Point(656, 112)
        Me.l_BtDtl.Name = "l_BtDtl"
        Me.l_BtDtl.Size = New System.Drawing.Size(39, 24)
        Me.l_BtDtl.TabIndex = 13
        Me.l_BtDtl.Text = "詳細"
        Me.l_BtDtl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtDtl.Visible = False
        '
        'l_BtCan
        '
        Me.l_BtCan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_BtCan.Location = New System.Drawing.Point(616, 112)
        Me.l_BtCan.Name = "l_BtCan"
        Me.l_BtCan.Size = New System.Drawing.Size(32, 24)
        Me.l_BtCan.TabIndex = 12
        Me.l_BtCan.Text = "取消"
        Me.l_BtCan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtCan.Visible = False
        '
        'l_number
        '
        Me.l_number.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_number.Location = New System.Drawing.Point(1, 1)
        Me.l_number.Name = "l_number"
        Me.l_number.Size = New System.Drawing.Size(54, 15)
        Me.l_number.TabIndex = 10
        Me.l_number.Text = "番号"
        Me.l_number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_number.Visible = False
        '
        'l_bt_unk
        '
        Me.l_bt_unk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_unk.Location = New System.Drawing.Point(912, 1)
        Me.l_bt_unk.Name = "l_bt_unk"
        Me.l_bt_unk.Size = New System.Drawing.Size(39, 15)
        Me.l_bt_unk.TabIndex = 8
        Me.l_bt_unk.Text = "詳細"
        Me.l_bt_unk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_bt_unk.Visible = False
        '
        'l_bt_ret
        '
        Me.l_bt_ret.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_ret.Location = New System.Drawing.Point(872, 1)
        Me.l_bt_ret.Name = "l_bt_ret"
        Me.l_bt_ret.Size = New System.Drawing.Size(39, 15)
        Me.l_bt_ret.TabIndex = 7
        Me.l_bt_ret.Text = "取消"
        Me.l_bt_ret.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_bt_ret.Visible = False
        '
        'l_reserveday
        '
        Me.l_reserveday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_reserveday.Location = New System.Drawing.Point(784, 1)
        Me.l_reserveday.Name = "l_reserveday"
        Me.l_reserveday.Size = New System.Drawing.Size(87, 15)
        Me.l_reserveday.TabIndex = 6
        Me.l_reserveday.Text = "予約日"
        Me.l_reserveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_reserveday.Visible = False
        '
        'l_status
        '
        Me.l_status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_status.Location = New System.Drawing.Point(696, 1)
        Me.l_status.Name = "l_status"
        Me.l_status.Size = New System.Drawing.Size(87, 15)
        Me.l_status.TabIndex = 5
        Me.l_status.Text = "予約状態"
        Me.l_status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_status.Visible = False
        '
        'l_m22_class
        '
        Me.l_m22_class.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_class.Location = New System.Drawing.Point(584, 1)
        Me.l_m22_class.Name = "l_m22_class"
        Me.l_m22_class.Size = New System.Drawing.Size(111, 15)
        Me.l_m22_class.TabIndex = 4
        Me.l_m22_class.Text = "年組番"
        Me.l_m22_class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_class.Visible = False
        '
        'l_m22_name
        '
        Me.l_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_name.Location = New System.Drawing.Point(456, 1)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(127, 15)
        Me.l_m22_name.TabIndex = 3
        Me.l_m22_name.Text = "利用者名"
        Me.l_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_name.Visible = False
        '
        'l_m22_code
        '
        Me.l_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_code.Location = New System.Drawing.Point(376, 1)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(79, 15)
        Me.l_m22_code.TabIndex = 2
        Me.l_m22_code.Text = "利用者番号"
        Me.l_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_code.Visible = False
        '
        'l_rname
        '
        Me.l_rname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_rname.Location = New System.Drawing.Point(200, 1)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(175, 15)
        Me.l_rname.TabIndex = 1
        Me.l_rname.Text = "書名"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_rname.Visible = False
        '
        'l_m23_code
        '
        Me.l_m23_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m23_code.Location = New System.Drawing.Point(56, 1)
        Me.l_m23_code.Name = "l_m23_code"
        Me.l_m23_code.Size = New System.Drawing.Size(143, 15)
        Me.l_m23_code.TabIndex = 0
        Me.l_m23_code.Text = "ＫＳＮＯ"
        Me.l_m23_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m23_code.Visible = False
        '
        'bt_CheckKeepOut
        '
        Me.bt_CheckKeepOut.BackColor = System.Drawing.SystemColors.Control
        Me.bt_CheckKeepOut.Location = New System.Drawing.Point(904, 120)
        Me.bt_CheckKeepOut.Name = "bt_CheckKeepOut"
        Me.bt_CheckKeepOut.Size = New System.Drawing.Size(80, 40)
        Me.bt_CheckKeepOut.TabIndex = 16
        Me.bt_CheckKeepOut.Text = "取置期限超過確認"
        Me.bt_CheckKeepOut.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.xlViewMode
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(416, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(152, 32)
        Me.XlsReportCtrlWrk.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 40)
        Me.Label1.TabIndex = 112
        Me.Label1.Text = "予約管理"
        '
        'Sys400_03
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.bt_CheckKeepOut)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys403Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_03"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys400_05
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_05))
        Me.Sys405Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_Set3m = New System.Windows.Forms.Button
        Me.bt_Set1m = New System.Windows.Forms.Button
        Me.bt_Set1w = New System.Windows.Forms.Button
        Me.l_TimeALL = New System.Windows.Forms.Label
        Me.cb_class = New System.Windows.Forms.ComboBox
        Me.l_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.cb_Order_YCN = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_grade = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_WithoutNormal1 = New System.Windows.Forms.CheckBox
        Me.cb_NewPage1 = New System.Windows.Forms.CheckBox
        Me.bt_OperationList = New System.Windows.Forms.Button
        Me.bt_LendList = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cb_TimeAll = New System.Windows.Forms.CheckBox
        Me.l_FilterMode1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList1 = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList1 = New System.Windows.Forms.Panel
        Me.l1_lendflg = New System.Windows.Forms.Label
        Me.l1_number = New System.Windows.Forms.Label
        Me.l1_planday = New System.Windows.Forms.Label
        Me.l1_lendday = New System.Windows.Forms.Label
        Me.l1_m22_class = New System.Windows.Forms.Label
        Me.l1_m22_name = New System.Windows.Forms.Label
        Me.l1_m22_code = New System.Windows.Forms.Label
        Me.l1_rname = New System.Windows.Forms.Label
        Me.l1_m30_code = New System.Windows.Forms.Label
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tab_lending = New System.Windows.Forms.TabPage
        Me.tab_log = New System.Windows.Forms.TabPage
        Me.cb_WithoutNormal2 = New System.Windows.Forms.CheckBox
        Me.cb_NewPage2 = New System.Windows.Forms.CheckBox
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
        Me.Label24 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList2 = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList2 = New System.Windows.Forms.Panel
        Me.l2_LendDate = New System.Windows.Forms.Label
        Me.l2_retn = New System.Windows.Forms.Label
        Me.l2_lend = New System.Windows.Forms.Label
        Me.l2_JobDate = New System.Windows.Forms.Label
        Me.l2_m22_class = New System.Windows.Forms.Label
        Me.l2_m22_name = New System.Windows.Forms.Label
        Me.l2_m22_code = New System.Windows.Forms.Label
        Me.l2_rname = New System.Windows.Forms.Label
        Me.l2_m30_code = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cb_WithLendday = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_DataList1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tab_lending.SuspendLayout()
        Me.tab_log.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnl_DataList2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys405Menu08
        '
        Me.Sys405Menu08.Image = CType(resources.GetObject("Sys405Menu08.Image"), System.Drawing.Image)
        Me.Sys405Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys405Menu08.Name = "Sys405Menu08"
        Me.Sys405Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys405Menu08.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_Set3m)
        Me.Panel1.Controls.Add(Me.bt_Set1m)
        Me.Panel1.Controls.Add(Me.bt_Set1w)
        Me.Panel1.Controls.Add(Me.l_TimeALL)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.l_DateTimeE)
        Me.Panel1.Controls.Add(Me.cb_Order_YCN)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.l_DateTimeS)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(56, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 88)
        Me.Panel1.TabIndex = 14
        '
        'bt_Set3m
        '
        Me.bt_Set3m.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Set3m.Location = New System.Drawing.Point(584, 24)
        Me.bt_Set3m.Name = "bt_Set3m"
        Me.bt_Set3m.Size = New System.Drawing.Size(56, 24)
        Me.bt_Set3m.TabIndex = 17
        Me.bt_Set3m.Text = "３ヶ月"
        Me.bt_Set3m.Visible = False
        '
        'bt_Set1m
        '
        Me.bt_Set1m.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Set1m.Location = New System.Drawing.Point(520, 24)
        Me.bt_Set1m.Name = "bt_Set1m"
        Me.bt_Set1m.Size = New System.Drawing.Size(56, 24)
        Me.bt_Set1m.TabIndex = 16
        Me.bt_Set1m.Text = "１ヶ月"
        Me.bt_Set1m.Visible = False
        '
        'bt_Set1w
        '
        Me.bt_Set1w.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Set1w.Location = New System.Drawing.Point(456, 24)
        Me.bt_Set1w.Name = "bt_Set1w"
        Me.bt_Set1w.Size = New System.Drawing.Size(56, 24)
        Me.bt_Set1w.TabIndex = 15
        Me.bt_Set1w.Text = "１週間"
        Me.bt_Set1w.Visible = False
        '
        'l_TimeALL
        '
        Me.l_TimeALL.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.l_TimeALL.Location = New System.Drawing.Point(456, 24)
        Me.l_TimeALL.Name = "l_TimeALL"
        Me.l_TimeALL.Size = New System.Drawing.Size(200, 24)
        Me.l_TimeALL.TabIndex = 14
        Me.l_TimeALL.Text = "全期間が対象になっています"
        Me.l_TimeALL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_TimeALL.Visible = False
        '
        'cb_class
        '
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(296, 56)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(144, 20)
        Me.cb_class.TabIndex = 5
        '
        'l_DateTimeE
        '
        Me.l_DateTimeE.Location = New System.Drawing.Point(296, 24)
        Me.l_DateTimeE.Name = "l_DateTimeE"
        Me.l_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l_DateTimeE.TabIndex = 13
        Me.l_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'cb_Order_YCN
        '
        Me.cb_Order_YCN.Location = New System.Drawing.Point(480, 56)
        Me.cb_Order_YCN.Name = "cb_Order_YCN"
        Me.cb_Order_YCN.Size = New System.Drawing.Size(152, 22)
        Me.cb_Order_YCN.TabIndex = 11
        Me.cb_Order_YCN.Text = "年組番の順に表示"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(440, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "年"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_grade
        '
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(136, 56)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb_grade.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "学年・クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_DateTimeS
        '
        Me.l_DateTimeS.Location = New System.Drawing.Point(136, 24)
        Me.l_DateTimeS.Name = "l_DateTimeS"
        Me.l_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l_DateTimeS.TabIndex = 1
        Me.l_DateTimeS.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "貸出日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_WithoutNormal1
        '
        Me.cb_WithoutNormal1.Location = New System.Drawing.Point(336, 6)
        Me.cb_WithoutNormal1.Name = "cb_WithoutNormal1"
        Me.cb_WithoutNormal1.Size = New System.Drawing.Size(152, 24)
        Me.cb_WithoutNormal1.TabIndex = 14
        Me.cb_WithoutNormal1.Text = "通常貸出・返却を除く"
        '
        'cb_NewPage1
        '
        Me.cb_NewPage1.Location = New System.Drawing.Point(608, 6)
        Me.cb_NewPage1.Name = "cb_NewPage1"
        Me.cb_NewPage1.Size = New System.Drawing.Size(152, 24)
        Me.cb_NewPage1.TabIndex = 12
        Me.cb_NewPage1.Text = "組毎に改ページする"
        Me.cb_NewPage1.Visible = False
        '
        'bt_OperationList
        '
        Me.bt_OperationList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_OperationList.Location = New System.Drawing.Point(208, 14)
        Me.bt_OperationList.Name = "bt_OperationList"
        Me.bt_OperationList.Size = New System.Drawing.Size(112, 24)
        Me.bt_OperationList.TabIndex = 9
        Me.bt_OperationList.Text = "貸出返却処理印刷"
        '
        'bt_LendList
        '
        Me.bt_LendList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_LendList.Location = New System.Drawing.Point(208, 6)
        Me.bt_LendList.Name = "bt_LendList"
        Me.bt_LendList.Size = New System.Drawing.Size(112, 24)
        Me.bt_LendList.TabIndex = 8
        Me.bt_LendList.Text = "貸出中一覧印刷"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cb_NewPage1)
        Me.Panel2.Controls.Add(Me.cb_TimeAll)
        Me.Panel2.Controls.Add(Me.l_FilterMode1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.VScrlBar_DataList1)
        Me.Panel2.Controls.Add(Me.pnl_DataList1)
        Me.Panel2.Controls.Add(Me.bt_LendList)
        Me.Panel2.Controls.Add(Me.cb_WithoutNormal1)
        Me.Panel2.Location = New System.Drawing.Point(0, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 464)
        Me.Panel2.TabIndex = 15
        '
        'cb_TimeAll
        '
        Me.cb_TimeAll.Checked = True
        Me.cb_TimeAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_TimeAll.Location = New System.Drawing.Point(480, 6)
        Me.cb_TimeAll.Name = "cb_TimeAll"
        Me.cb_TimeAll.Size = New System.Drawing.Size(136, 24)
        Me.cb_TimeAll.TabIndex = 15
        Me.cb_TimeAll.Text = "全期間を対象にする"
        '
        'l_FilterMode1
        '
        Me.l_FilterMode1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_FilterMode1.Location = New System.Drawing.Point(8, 8)
        Me.l_FilterMode1.Name = "l_FilterMode1"
        Me.l_FilterMode1.Size = New System.Drawing.Size(200, 23)
        Me.l_FilterMode1.TabIndex = 3
        Me.l_FilterMode1.Text = "通用貸出中・一時貸出中"
        Me.l_FilterMode1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.Location = New System.Drawing.Point(8, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(952, 17)
        Me.Panel3.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(912, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 15)
        Me.Label8.TabIndex = 12
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(824, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "返却予定日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(736, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 15)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "貸出日"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(624, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 15)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "年組番"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(496, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 15)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "利用者名"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(416, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 15)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "利用者番号"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(160, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(255, 15)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "書名"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(56, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "蔵書番号"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.pnl_DataList1.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.pnl_DataList1.Controls.Add(Me.l1_lendflg)
        Me.pnl_DataList1.Controls.Add(Me.l1_number)
        Me.pnl_DataList1.Controls.Add(Me.l1_planday)
        Me.pnl_DataList1.Controls.Add(Me.l1_lendday)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_class)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_name)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_code)
        Me.pnl_DataList1.Controls.Add(Me.l1_rname)
        Me.pnl_DataList1.Controls.Add(Me.l1_m30_code)
        Me.pnl_DataList1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList1.Location = New System.Drawing.Point(8, 48)
        Me.pnl_DataList1.Name = "pnl_DataList1"
        Me.pnl_DataList1.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList1.TabIndex = 0
        '
        'l1_lendflg
        '
        Me.l1_lendflg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_lendflg.Location = New System.Drawing.Point(912, 1)
        Me.l1_lendflg.Name = "l1_lendflg"
        Me.l1_lendflg.Size = New System.Drawing.Size(39, 15)
        Me.l1_lendflg.TabIndex = 11
        Me.l1_lendflg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_lendflg.Visible = False
        '
        'l1_number
        '
        Me.l1_number.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_number.Location = New System.Drawing.Point(1, 1)
        Me.l1_number.Name = "l1_number"
        Me.l1_number.Size = New System.Drawing.Size(54, 15)
        Me.l1_number.TabIndex = 10
        Me.l1_number.Text = "番号"
        Me.l1_number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_number.Visible = False
        '
        'l1_planday
        '
        Me.l1_planday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_planday.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l1_planday.Location = New System.Drawing.Point(824, 1)
        Me.l1_planday.Name = "l1_planday"
        Me.l1_planday.Size = New System.Drawing.Size(87, 15)
        Me.l1_planday.TabIndex = 6
        Me.l1_planday.Text = "返却予定日"
        Me.l1_planday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_planday.Visible = False
        '
        'l1_lendday
        '
        Me.l1_lendday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_lendday.Location = New System.Drawing.Point(736, 1)
        Me.l1_lendday.Name = "l1_lendday"
        Me.l1_lendday.Size = New System.Drawing.Size(87, 15)
        Me.l1_lendday.TabIndex = 5
        Me.l1_lendday.Text = "貸出日"
        Me.l1_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_lendday.Visible = False
        '
        'l1_m22_class
        '
        Me.l1_m22_class.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_class.Location = New System.Drawing.Point(624, 1)
        Me.l1_m22_class.Name = "l1_m22_class"
        Me.l1_m22_class.Size = New System.Drawing.Size(111, 15)
        Me.l1_m22_class.TabIndex = 4
        Me.l1_m22_class.Text = "年組番"
        Me.l1_m22_class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_class.Visible = False
        '
        'l1_m22_name
        '
        Me.l1_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_name.Location = New System.Drawing.Point(496, 1)
        Me.l1_m22_name.Name = "l1_m22_name"
        Me.l1_m22_name.Size = New System.Drawing.Size(127, 15)
        Me.l1_m22_name.TabIndex = 3
        Me.l1_m22_name.Text = "利用者名"
        Me.l1_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_name.Visible = False
        '
        'l1_m22_code
        '
        Me.l1_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_code.Location = New System.Drawing.Point(416, 1)
        Me.l1_m22_code.Name = "l1_m22_code"
        Me.l1_m22_code.Size = New System.Drawing.Size(79, 15)
        Me.l1_m22_code.TabIndex = 2
        Me.l1_m22_code.Text = "利用者番号"
        Me.l1_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_code.Visible = False
        '
        'l1_rname
        '
        Me.l1_rname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_rname.Location = New System.Drawing.Point(160, 1)
        Me.l1_rname.Name = "l1_rname"
        Me.l1_rname.Size = New System.Drawing.Size(255, 15)
        Me.l1_rname.TabIndex = 1
        Me.l1_rname.Text = "書名"
        Me.l1_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_rname.Visible = False
        '
        'l1_m30_code
        '
        Me.l1_m30_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m30_code.Location = New System.Drawing.Point(56, 1)
        Me.l1_m30_code.Name = "l1_m30_code"
        Me.l1_m30_code.Size = New System.Drawing.Size(103, 15)
        Me.l1_m30_code.TabIndex = 0
        Me.l1_m30_code.Text = "蔵書番号"
        Me.l1_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m30_code.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(888, 120)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 16
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_lending)
        Me.TabControl1.Controls.Add(Me.tab_log)
        Me.TabControl1.Location = New System.Drawing.Point(8, 192)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(992, 512)
        Me.TabControl1.TabIndex = 17
        '
        'tab_lending
        '
        Me.tab_lending.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.tab_lending.Controls.Add(Me.Panel2)
        Me.tab_lending.Location = New System.Drawing.Point(4, 21)
        Me.tab_lending.Name = "tab_lending"
        Me.tab_lending.Size = New System.Drawing.Size(984, 487)
        Me.tab_lending.TabIndex = 0
        Me.tab_lending.Text = "貸出中"
        '
        'tab_log
        '
        Me.tab_log.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.tab_log.Controls.Add(Me.cb_WithLendday)
        Me.tab_log.Controls.Add(Me.cb_WithoutNormal2)
        Me.tab_log.Controls.Add(Me.cb_NewPage2)
        Me.tab_log.Controls.Add(Me.l_FilterMode2)
        Me.tab_log.Controls.Add(Me.Panel4)
        Me.tab_log.Controls.Add(Me.VScrlBar_DataList2)
        Me.tab_log.Controls.Add(Me.pnl_DataList2)
        Me.tab_log.Controls.Add(Me.bt_OperationList)
        Me.tab_log.Location = New System.Drawing.Point(4, 21)
        Me.tab_log.Name = "tab_log"
        Me.tab_log.Size = New System.Drawing.Size(984, 487)
        Me.tab_log.TabIndex = 1
        Me.tab_log.Text = "貸出返却履歴"
        '
        'cb_WithoutNormal2
        '
        Me.cb_WithoutNormal2.Location = New System.Drawing.Point(336, 14)
        Me.cb_WithoutNormal2.Name = "cb_WithoutNormal2"
        Me.cb_WithoutNormal2.Size = New System.Drawing.Size(152, 24)
        Me.cb_WithoutNormal2.TabIndex = 16
        Me.cb_WithoutNormal2.Text = "通常貸出・返却を除く"
        '
        'cb_NewPage2
        '
        Me.cb_NewPage2.Location = New System.Drawing.Point(680, 14)
        Me.cb_NewPage2.Name = "cb_NewPage2"
        Me.cb_NewPage2.Size = New System.Drawing.Size(152, 24)
        Me.cb_NewPage2.TabIndex = 15
        Me.cb_NewPage2.Text = "組毎に改ページする"
        Me.cb_NewPage2.Visible = False
        '
        'l_FilterMode2
        '
        Me.l_FilterMode2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_FilterMode2.Location = New System.Drawing.Point(8, 16)
        Me.l_FilterMode2.Name = "l_FilterMode2"
        Me.l_FilterMode2.Size = New System.Drawing.Size(200, 23)
        Me.l_FilterMode2.TabIndex = 12
        Me.l_FilterMode2.Text = "貸出返却処理一覧"
        Me.l_FilterMode2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel4.Location = New System.Drawing.Point(8, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(952, 17)
        Me.Panel4.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(856, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 15)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "貸出処理"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(152, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 15)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "返却"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(112, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(39, 15)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "貸出"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(1, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(110, 15)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "処理日時"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(616, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(111, 15)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "年組番"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(728, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(127, 15)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "利用者名"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(536, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(79, 15)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "利用者番号"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(296, 1)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(239, 15)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "書名"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(192, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(103, 15)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "蔵書番号"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList2
        '
        Me.VScrlBar_DataList2.Location = New System.Drawing.Point(960, 56)
        Me.VScrlBar_DataList2.Name = "VScrlBar_DataList2"
        Me.VScrlBar_DataList2.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList2.TabIndex = 10
        '
        'pnl_DataList2
        '
        Me.pnl_DataList2.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.pnl_DataList2.Controls.Add(Me.l2_LendDate)
        Me.pnl_DataList2.Controls.Add(Me.l2_retn)
        Me.pnl_DataList2.Controls.Add(Me.l2_lend)
        Me.pnl_DataList2.Controls.Add(Me.l2_JobDate)
        Me.pnl_DataList2.Controls.Add(Me.l2_m22_class)
        Me.pnl_DataList2.Controls.Add(Me.l2_m22_name)
        Me.pnl_DataList2.Controls.Add(Me.l2_m22_code)
        Me.pnl_DataList2.Controls.Add(Me.l2_rname)
        Me.pnl_DataList2.Controls.Add(Me.l2_m30_code)
        Me.pnl_DataList2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList2.Location = New System.Drawing.Point(8, 56)
        Me.pnl_DataList2.Name = "pnl_DataList2"
        Me.pnl_DataList2.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList2.TabIndex = 9
        '
        'l2_LendDate
        '
        Me.l2_LendDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_LendDate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_LendDate.Location = New System.Drawing.Point(856, 24)
        Me.l2_LendDate.Name = "l2_LendDate"
        Me.l2_LendDate.Size = New System.Drawing.Size(95, 15)
        Me.l2_LendDate.TabIndex = 13
        Me.l2_LendDate.Text = "貸出処理"
        Me.l2_LendDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_LendDate.Visible = False
        '
        'l2_retn
        '
        Me.l2_retn.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_retn.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_retn.Location = New System.Drawing.Point(152, 24)
        Me.l2_retn.Name = "l2_retn"
        Me.l2_retn.Size = New System.Drawing.Size(39, 15)
        Me.l2_retn.TabIndex = 12
        Me.l2_retn.Text = "返却"
        Me.l2_retn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_retn.Visible = False
        '
        'l2_lend
        '
        Me.l2_lend.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_lend.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_lend.Location = New System.Drawing.Point(112, 24)
        Me.l2_lend.Name = "l2_lend"
        Me.l2_lend.Size = New System.Drawing.Size(39, 15)
        Me.l2_lend.TabIndex = 11
        Me.l2_lend.Text = "貸出"
        Me.l2_lend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_lend.Visible = False
        '
        'l2_JobDate
        '
        Me.l2_JobDate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_JobDate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_JobDate.Location = New System.Drawing.Point(1, 24)
        Me.l2_JobDate.Name = "l2_JobDate"
        Me.l2_JobDate.Size = New System.Drawing.Size(110, 15)
        Me.l2_JobDate.TabIndex = 5
        Me.l2_JobDate.Text = "処理日時"
        Me.l2_JobDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_JobDate.Visible = False
        '
        'l2_m22_class
        '
        Me.l2_m22_class.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_m22_class.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_m22_class.Location = New System.Drawing.Point(616, 24)
        Me.l2_m22_class.Name = "l2_m22_class"
        Me.l2_m22_class.Size = New System.Drawing.Size(111, 15)
        Me.l2_m22_class.TabIndex = 4
        Me.l2_m22_class.Text = "年組番"
        Me.l2_m22_class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_m22_class.Visible = False
        '
        'l2_m22_name
        '
        Me.l2_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_m22_name.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_m22_name.Location = New System.Drawing.Point(728, 24)
        Me.l2_m22_name.Name = "l2_m22_name"
        Me.l2_m22_name.Size = New System.Drawing.Size(127, 15)
        Me.l2_m22_name.TabIndex = 3
        Me.l2_m22_name.Text = "利用者名"
        Me.l2_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_m22_name.Visible = False
        '
        'l2_m22_code
        '
        Me.l2_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_m22_code.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_m22_code.Location = New System.Drawing.Point(536, 24)
        Me.l2_m22_code.Name = "l2_m22_code"
        Me.l2_m22_code.Size = New System.Drawing.Size(79, 15)
        Me.l2_m22_code.TabIndex = 2
        Me.l2_m22_code.Text = "利用者番号"
        Me.l2_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_m22_code.Visible = False
        '
        'l2_rname
        '
        Me.l2_rname.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_rname.Location = New System.Drawing.Point(296, 24)
        Me.l2_rname.Name = "l2_rname"
        Me.l2_rname.Size = New System.Drawing.Size(239, 15)
        Me.l2_rname.TabIndex = 1
        Me.l2_rname.Text = "書名"
        Me.l2_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_rname.Visible = False
        '
        'l2_m30_code
        '
        Me.l2_m30_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l2_m30_code.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l2_m30_code.Location = New System.Drawing.Point(192, 24)
        Me.l2_m30_code.Name = "l2_m30_code"
        Me.l2_m30_code.Size = New System.Drawing.Size(103, 15)
        Me.l2_m30_code.TabIndex = 0
        Me.l2_m30_code.Text = "蔵書番号"
        Me.l2_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l2_m30_code.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(368, 40)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "貸出返却一覧"
        '
        'cb_WithLendday
        '
        Me.cb_WithLendday.Location = New System.Drawing.Point(472, 14)
        Me.cb_WithLendday.Name = "cb_WithLendday"
        Me.cb_WithLendday.Size = New System.Drawing.Size(152, 24)
        Me.cb_WithLendday.TabIndex = 17
        Me.cb_WithLendday.Text = "返却に貸出日を印刷する"
        '
        'Sys400_05
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys405Menu08)
        Me.Name = "Sys400_05"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_DataList1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tab_lending.ResumeLayout(False)
        Me.tab_log.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.pnl_DataList2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

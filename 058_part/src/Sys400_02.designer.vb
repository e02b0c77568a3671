Partial Class Sys400_02
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_rname As System.Windows.Forms.Label
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents l_m22_class As System.Windows.Forms.Label
    Friend WithEvents l_lendday As System.Windows.Forms.Label
    Friend WithEvents l_planday As System.Windows.Forms.Label
    Friend WithEvents l_bt_ret As System.Windows.Forms.Label
    Friend WithEvents l_bt_unk As System.Windows.Forms.Label
    Friend WithEvents l_bt_los As System.Windows.Forms.Label
    Friend WithEvents l_number As System.Windows.Forms.Label
    Friend WithEvents pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents l_DateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb_Order_YCN As System.Windows.Forms.CheckBox
    Friend WithEvents cb_NewPage As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents l_CountN As System.Windows.Forms.Label
    Friend WithEvents l_BtRet As System.Windows.Forms.Label
    Friend WithEvents l_BtUnk As System.Windows.Forms.Label
    Friend WithEvents l_BtLos As System.Windows.Forms.Label
    Friend WithEvents bt_DelayCard As System.Windows.Forms.Button
    Friend WithEvents bt_DelayList As System.Windows.Forms.Button
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents Sys402Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cb_2Page As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_02))
        Me.Sys402Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_CountN = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.cb_NewPage = New System.Windows.Forms.CheckBox
        Me.cb_Order_YCN = New System.Windows.Forms.CheckBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.bt_DelayCard = New System.Windows.Forms.Button
        Me.bt_DelayList = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_class = New System.Windows.Forms.ComboBox
        Me.cb_grade = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_DateTime = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList = New System.Windows.Forms.Panel
        Me.l_BtRet = New System.Windows.Forms.Label
        Me.l_BtLos = New System.Windows.Forms.Label
        Me.l_BtUnk = New System.Windows.Forms.Label
        Me.l_number = New System.Windows.Forms.Label
        Me.l_bt_los = New System.Windows.Forms.Label
        Me.l_bt_unk = New System.Windows.Forms.Label
        Me.l_bt_ret = New System.Windows.Forms.Label
        Me.l_planday = New System.Windows.Forms.Label
        Me.l_lendday = New System.Windows.Forms.Label
        Me.l_m22_class = New System.Windows.Forms.Label
        Me.l_m22_name = New System.Windows.Forms.Label
        Me.l_m22_code = New System.Windows.Forms.Label
        Me.l_rname = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.Label18 = New System.Windows.Forms.Label
        Me.cb_2Page = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys402Menu08
        '
        Me.Sys402Menu08.Image = CType(resources.GetObject("Sys402Menu08.Image"), System.Drawing.Image)
        Me.Sys402Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys402Menu08.Name = "Sys402Menu08"
        Me.Sys402Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys402Menu08.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb_2Page)
        Me.Panel1.Controls.Add(Me.l_CountN)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.cb_NewPage)
        Me.Panel1.Controls.Add(Me.cb_Order_YCN)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.bt_DelayCard)
        Me.Panel1.Controls.Add(Me.bt_DelayList)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.l_DateTime)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(64, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 128)
        Me.Panel1.TabIndex = 13
        '
        'l_CountN
        '
        Me.l_CountN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_CountN.Location = New System.Drawing.Point(456, 24)
        Me.l_CountN.Name = "l_CountN"
        Me.l_CountN.Size = New System.Drawing.Size(88, 22)
        Me.l_CountN.TabIndex = 14
        Me.l_CountN.Text = "件"
        Me.l_CountN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(368, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 22)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "延滞件数"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_NewPage
        '
        Me.cb_NewPage.Location = New System.Drawing.Point(480, 88)
        Me.cb_NewPage.Name = "cb_NewPage"
        Me.cb_NewPage.Size = New System.Drawing.Size(152, 22)
        Me.cb_NewPage.TabIndex = 12
        Me.cb_NewPage.Text = "組毎に改ページする"
        Me.cb_NewPage.Visible = False
        '
        'cb_Order_YCN
        '
        Me.cb_Order_YCN.Location = New System.Drawing.Point(480, 56)
        Me.cb_Order_YCN.Name = "cb_Order_YCN"
        Me.cb_Order_YCN.Size = New System.Drawing.Size(152, 22)
        Me.cb_Order_YCN.TabIndex = 11
        Me.cb_Order_YCN.Text = "年組番の順に表示"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Location = New System.Drawing.Point(304, 88)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 24)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "処理履歴表示"
        Me.Button3.Visible = False
        '
        'bt_DelayCard
        '
        Me.bt_DelayCard.BackColor = System.Drawing.SystemColors.Control
        Me.bt_DelayCard.Location = New System.Drawing.Point(176, 88)
        Me.bt_DelayCard.Name = "bt_DelayCard"
        Me.bt_DelayCard.Size = New System.Drawing.Size(112, 24)
        Me.bt_DelayCard.TabIndex = 9
        Me.bt_DelayCard.Text = "督促状印刷"
        '
        'bt_DelayList
        '
        Me.bt_DelayList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_DelayList.Location = New System.Drawing.Point(48, 88)
        Me.bt_DelayList.Name = "bt_DelayList"
        Me.bt_DelayList.Size = New System.Drawing.Size(112, 24)
        Me.bt_DelayList.TabIndex = 8
        Me.bt_DelayList.Text = "延滞一覧印刷"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(432, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(264, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "年"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(296, 56)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(128, 23)
        Me.cb_class.TabIndex = 5
        '
        'cb_grade
        '
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(136, 56)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(128, 23)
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
        Me.Label2.Size = New System.Drawing.Size(40, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "以前"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_DateTime
        '
        Me.l_DateTime.Location = New System.Drawing.Point(136, 24)
        Me.l_DateTime.Name = "l_DateTime"
        Me.l_DateTime.Size = New System.Drawing.Size(144, 22)
        Me.l_DateTime.TabIndex = 1
        Me.l_DateTime.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "返却予定日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.VScrlBar_DataList)
        Me.Panel2.Controls.Add(Me.pnl_DataList)
        Me.Panel2.Location = New System.Drawing.Point(16, 232)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 480)
        Me.Panel2.TabIndex = 14
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label7)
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
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(912, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 15)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "紛失"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(872, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 15)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "不明"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(832, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 15)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "返却"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(744, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(87, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "返却予定日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(656, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 15)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "貸出日"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(544, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 15)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "年組番"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(416, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 15)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "利用者名"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(336, 1)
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
        Me.Label16.Size = New System.Drawing.Size(103, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "蔵書番号"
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
        Me.pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.pnl_DataList.Controls.Add(Me.l_BtRet)
        Me.pnl_DataList.Controls.Add(Me.l_BtLos)
        Me.pnl_DataList.Controls.Add(Me.l_BtUnk)
        Me.pnl_DataList.Controls.Add(Me.l_number)
        Me.pnl_DataList.Controls.Add(Me.l_bt_los)
        Me.pnl_DataList.Controls.Add(Me.l_bt_unk)
        Me.pnl_DataList.Controls.Add(Me.l_bt_ret)
        Me.pnl_DataList.Controls.Add(Me.l_planday)
        Me.pnl_DataList.Controls.Add(Me.l_lendday)
        Me.pnl_DataList.Controls.Add(Me.l_m22_class)
        Me.pnl_DataList.Controls.Add(Me.l_m22_name)
        Me.pnl_DataList.Controls.Add(Me.l_m22_code)
        Me.pnl_DataList.Controls.Add(Me.l_rname)
        Me.pnl_DataList.Controls.Add(Me.l_m30_code)
        Me.pnl_DataList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList.Location = New System.Drawing.Point(8, 24)
        Me.pnl_DataList.Name = "pnl_DataList"
        Me.pnl_DataList.Size = New System.Drawing.Size(952, 392)
        Me.pnl_DataList.TabIndex = 0
        '
        'l_BtRet
        '
        Me.l_BtRet.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.l_BtRet.Location = New System.Drawing.Point(480, 112)
        Me.l_BtRet.Name = "l_BtRet"
        Me.l_BtRet.Size = New System.Drawing.Size(32, 24)
        Me.l_BtRet.TabIndex = 13
        Me.l_BtRet.Text = "返却"
        Me.l_BtRet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtRet.Visible = False
        '
        'l_BtLos
        '
        Me.l_BtLos.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.l_BtLos.Location = New System.Drawing.Point(576, 112)
        Me.l_BtLos.Name = "l_BtLos"
        Me.l_BtLos.Size = New System.Drawing.Size(32, 24)
        Me.l_BtLos.TabIndex = 12
        Me.l_BtLos.Text = "紛失"
        Me.l_BtLos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtLos.Visible = False
        '
        'l_BtUnk
        '
        Me.l_BtUnk.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(128, Byte))
        Me.l_BtUnk.Location = New System.Drawing.Point(528, 112)
        Me.l_BtUnk.Name = "l_BtUnk"
        Me.l_BtUnk.Size = New System.Drawing.Size(32, 24)
        Me.l_BtUnk.TabIndex = 11
        Me.l_BtUnk.Text = "不明"
        Me.l_BtUnk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_BtUnk.Visible = False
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
        'l_bt_los
        '
        Me.l_bt_los.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_los.Location = New System.Drawing.Point(912, 1)
        Me.l_bt_los.Name = "l_bt_los"
        Me.l_bt_los.Size = New System.Drawing.Size(39, 15)
        Me.l_bt_los.TabIndex = 9
        Me.l_bt_los.Text = "紛失"
        Me.l_bt_los.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_bt_los.Visible = False
        '
        'l_bt_unk
        '
        Me.l_bt_unk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_unk.Location = New System.Drawing.Point(872, 1)
        Me.l_bt_unk.Name = "l_bt_unk"
        Me.l_bt_unk.Size = New System.Drawing.Size(39, 15)
        Me.l_bt_unk.TabIndex = 8
        Me.l_bt_unk.Text = "不明"
        Me.l_bt_unk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_bt_unk.Visible = False
        '
        'l_bt_ret
        '
        Me.l_bt_ret.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_bt_ret.Location = New System.Drawing.Point(832, 1)
        Me.l_bt_ret.Name = "l_bt_ret"
        Me.l_bt_ret.Size = New System.Drawing.Size(39, 15)
        Me.l_bt_ret.TabIndex = 7
        Me.l_bt_ret.Text = "返却"
        Me.l_bt_ret.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_bt_ret.Visible = False
        '
        'l_planday
        '
        Me.l_planday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_planday.Location = New System.Drawing.Point(744, 1)
        Me.l_planday.Name = "l_planday"
        Me.l_planday.Size = New System.Drawing.Size(87, 15)
        Me.l_planday.TabIndex = 6
        Me.l_planday.Text = "返却予定日"
        Me.l_planday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_planday.Visible = False
        '
        'l_lendday
        '
        Me.l_lendday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_lendday.Location = New System.Drawing.Point(656, 1)
        Me.l_lendday.Name = "l_lendday"
        Me.l_lendday.Size = New System.Drawing.Size(87, 15)
        Me.l_lendday.TabIndex = 5
        Me.l_lendday.Text = "貸出日"
        Me.l_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_lendday.Visible = False
        '
        'l_m22_class
        '
        Me.l_m22_class.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m22_class.Location = New System.Drawing.Point(544, 1)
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
        Me.l_m22_name.Location = New System.Drawing.Point(416, 1)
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
        Me.l_m22_code.Location = New System.Drawing.Point(336, 1)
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
        Me.l_rname.Location = New System.Drawing.Point(160, 1)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(175, 15)
        Me.l_rname.TabIndex = 1
        Me.l_rname.Text = "書名"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_rname.Visible = False
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_code.Location = New System.Drawing.Point(56, 1)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(103, 15)
        Me.l_m30_code.TabIndex = 0
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(888, 128)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 15
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(368, 40)
        Me.Label18.TabIndex = 112
        Me.Label18.Text = "延滞督促処理"
        '
        'cb_2Page
        '
        Me.cb_2Page.Location = New System.Drawing.Point(640, 80)
        Me.cb_2Page.Name = "cb_2Page"
        Me.cb_2Page.Size = New System.Drawing.Size(152, 40)
        Me.cb_2Page.TabIndex = 15
        Me.cb_2Page.Text = "督促状は上下同じものを2枚出す"
        '
        'Sys400_02
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys402Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_02"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

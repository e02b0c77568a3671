Partial Class Sys500_11
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Sys511Menu08 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_auth As System.Windows.Forms.ComboBox
    Friend WithEvents t_grad_old As System.Windows.Forms.Label
    Friend WithEvents t_grad_new As System.Windows.Forms.Label
    Friend WithEvents VScrl As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_UserListArea As System.Windows.Forms.Panel
    Friend WithEvents t_num As System.Windows.Forms.Label
    Friend WithEvents t_m22_number_new As System.Windows.Forms.Label
    Friend WithEvents t_m02_name_new As System.Windows.Forms.Label
    Friend WithEvents t_m01_name_new As System.Windows.Forms.Label
    Friend WithEvents lb_back As System.Windows.Forms.Label
    Friend WithEvents t_m14_name As System.Windows.Forms.Label
    Friend WithEvents t_m22_update_old As System.Windows.Forms.Label
    Friend WithEvents t_m22_sex As System.Windows.Forms.Label
    Friend WithEvents t_m22_number_old As System.Windows.Forms.Label
    Friend WithEvents t_m02_name_old As System.Windows.Forms.Label
    Friend WithEvents t_m01_name_old As System.Windows.Forms.Label
    Friend WithEvents t_m22_name As System.Windows.Forms.Label
    Friend WithEvents t_m22_code As System.Windows.Forms.Label
    Friend WithEvents cb_UpdateDay As System.Windows.Forms.ComboBox
    Friend WithEvents cb_NewOld As System.Windows.Forms.ComboBox
    Friend WithEvents t_m22_info As System.Windows.Forms.Label
    Friend WithEvents bt_Pickup As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_Count1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents l_Count2 As System.Windows.Forms.Label
    Friend WithEvents pnl_help As System.Windows.Forms.Panel
    Friend WithEvents pnl_help_1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_help_text As System.Windows.Forms.TextBox
    Friend WithEvents t_tensyutu As System.Windows.Forms.Label
    Friend WithEvents bt_tensyutu_all As System.Windows.Forms.Button
    Friend WithEvents ttl_UserListArea As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_Help As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_11))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys511Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cb_auth = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cb_class = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cb_grade = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_NewOld = New System.Windows.Forms.ComboBox
        Me.t_grad_old = New System.Windows.Forms.Label
        Me.t_grad_new = New System.Windows.Forms.Label
        Me.VScrl = New System.Windows.Forms.VScrollBar
        Me.Pnl_UserListArea = New System.Windows.Forms.Panel
        Me.t_tensyutu = New System.Windows.Forms.Label
        Me.t_m22_info = New System.Windows.Forms.Label
        Me.t_num = New System.Windows.Forms.Label
        Me.t_m22_number_new = New System.Windows.Forms.Label
        Me.t_m02_name_new = New System.Windows.Forms.Label
        Me.t_m01_name_new = New System.Windows.Forms.Label
        Me.lb_back = New System.Windows.Forms.Label
        Me.t_m14_name = New System.Windows.Forms.Label
        Me.t_m22_update_old = New System.Windows.Forms.Label
        Me.t_m22_sex = New System.Windows.Forms.Label
        Me.t_m22_number_old = New System.Windows.Forms.Label
        Me.t_m02_name_old = New System.Windows.Forms.Label
        Me.t_m01_name_old = New System.Windows.Forms.Label
        Me.t_m22_name = New System.Windows.Forms.Label
        Me.t_m22_code = New System.Windows.Forms.Label
        Me.cb_UpdateDay = New System.Windows.Forms.ComboBox
        Me.bt_Pickup = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.l_Count2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_Count1 = New System.Windows.Forms.Label
        Me.pnl_help = New System.Windows.Forms.Panel
        Me.pnl_help_1 = New System.Windows.Forms.Panel
        Me.pnl_help_text = New System.Windows.Forms.TextBox
        Me.bt_tensyutu_all = New System.Windows.Forms.Button
        Me.ttl_UserListArea = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.bt_Help = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Pnl_UserListArea.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnl_help.SuspendLayout()
        Me.pnl_help_1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 116
        Me.Label13.Text = "進級処理の確認"
        '
        'Sys511Menu08
        '
        Me.Sys511Menu08.Image = CType(resources.GetObject("Sys511Menu08.Image"), System.Drawing.Image)
        Me.Sys511Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys511Menu08.Name = "Sys511Menu08"
        Me.Sys511Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys511Menu08.TabIndex = 115
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb_auth)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_NewOld)
        Me.Panel1.Location = New System.Drawing.Point(48, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 32)
        Me.Panel1.TabIndex = 124
        '
        'cb_auth
        '
        Me.cb_auth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_auth.Location = New System.Drawing.Point(472, 8)
        Me.cb_auth.Name = "cb_auth"
        Me.cb_auth.Size = New System.Drawing.Size(96, 21)
        Me.cb_auth.TabIndex = 116
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(360, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 22)
        Me.Label5.TabIndex = 121
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(272, 8)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(88, 21)
        Me.cb_class.TabIndex = 119
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(240, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 22)
        Me.Label11.TabIndex = 120
        Me.Label11.Text = "年"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_grade
        '
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(144, 8)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(96, 21)
        Me.cb_grade.TabIndex = 118
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(384, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 115
        Me.Label4.Text = "利用者グループ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_NewOld
        '
        Me.cb_NewOld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_NewOld.Location = New System.Drawing.Point(0, 8)
        Me.cb_NewOld.Name = "cb_NewOld"
        Me.cb_NewOld.Size = New System.Drawing.Size(120, 21)
        Me.cb_NewOld.TabIndex = 133
        '
        't_grad_old
        '
        Me.t_grad_old.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.t_grad_old.Location = New System.Drawing.Point(424, 96)
        Me.t_grad_old.Name = "t_grad_old"
        Me.t_grad_old.Size = New System.Drawing.Size(128, 21)
        Me.t_grad_old.TabIndex = 131
        Me.t_grad_old.Text = "旧学年"
        Me.t_grad_old.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_grad_new
        '
        Me.t_grad_new.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.t_grad_new.Location = New System.Drawing.Point(280, 96)
        Me.t_grad_new.Name = "t_grad_new"
        Me.t_grad_new.Size = New System.Drawing.Size(128, 21)
        Me.t_grad_new.TabIndex = 130
        Me.t_grad_new.Text = "新学年"
        Me.t_grad_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrl
        '
        Me.VScrl.Location = New System.Drawing.Point(904, 144)
        Me.VScrl.Name = "VScrl"
        Me.VScrl.Size = New System.Drawing.Size(16, 256)
        Me.VScrl.TabIndex = 129
        '
        'Pnl_UserListArea
        '
        Me.Pnl_UserListArea.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_UserListArea.Controls.Add(Me.t_tensyutu)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_info)
        Me.Pnl_UserListArea.Controls.Add(Me.t_num)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_number_new)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m02_name_new)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m01_name_new)
        Me.Pnl_UserListArea.Controls.Add(Me.lb_back)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m14_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_update_old)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_sex)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_number_old)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m02_name_old)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m01_name_old)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_name)
        Me.Pnl_UserListArea.Controls.Add(Me.t_m22_code)
        Me.Pnl_UserListArea.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserListArea.Location = New System.Drawing.Point(48, 120)
        Me.Pnl_UserListArea.Name = "Pnl_UserListArea"
        Me.Pnl_UserListArea.Size = New System.Drawing.Size(840, 384)
        Me.Pnl_UserListArea.TabIndex = 128
        '
        't_tensyutu
        '
        Me.t_tensyutu.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_tensyutu.Location = New System.Drawing.Point(64, 48)
        Me.t_tensyutu.Name = "t_tensyutu"
        Me.t_tensyutu.Size = New System.Drawing.Size(40, 21)
        Me.t_tensyutu.TabIndex = 23
        Me.t_tensyutu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_info
        '
        Me.t_m22_info.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_info.Location = New System.Drawing.Point(656, 120)
        Me.t_m22_info.Name = "t_m22_info"
        Me.t_m22_info.Size = New System.Drawing.Size(128, 21)
        Me.t_m22_info.TabIndex = 22
        Me.t_m22_info.Text = "備考"
        Me.t_m22_info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_num
        '
        Me.t_num.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_num.Location = New System.Drawing.Point(16, 16)
        Me.t_num.Name = "t_num"
        Me.t_num.Size = New System.Drawing.Size(40, 21)
        Me.t_num.TabIndex = 21
        Me.t_num.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_number_new
        '
        Me.t_m22_number_new.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_number_new.Location = New System.Drawing.Point(368, 32)
        Me.t_m22_number_new.Name = "t_m22_number_new"
        Me.t_m22_number_new.Size = New System.Drawing.Size(32, 21)
        Me.t_m22_number_new.TabIndex = 20
        Me.t_m22_number_new.Text = "番号"
        Me.t_m22_number_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m02_name_new
        '
        Me.t_m02_name_new.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m02_name_new.Location = New System.Drawing.Point(304, 24)
        Me.t_m02_name_new.Name = "t_m02_name_new"
        Me.t_m02_name_new.Size = New System.Drawing.Size(56, 21)
        Me.t_m02_name_new.TabIndex = 19
        Me.t_m02_name_new.Text = "組"
        Me.t_m02_name_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m01_name_new
        '
        Me.t_m01_name_new.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m01_name_new.Location = New System.Drawing.Point(256, 0)
        Me.t_m01_name_new.Name = "t_m01_name_new"
        Me.t_m01_name_new.Size = New System.Drawing.Size(56, 21)
        Me.t_m01_name_new.TabIndex = 18
        Me.t_m01_name_new.Text = "学年"
        Me.t_m01_name_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_back
        '
        Me.lb_back.BackColor = System.Drawing.Color.White
        Me.lb_back.Location = New System.Drawing.Point(728, 24)
        Me.lb_back.Name = "lb_back"
        Me.lb_back.Size = New System.Drawing.Size(56, 24)
        Me.lb_back.TabIndex = 16
        Me.lb_back.Text = "背景色"
        Me.lb_back.Visible = False
        '
        't_m14_name
        '
        Me.t_m14_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m14_name.Location = New System.Drawing.Point(744, 56)
        Me.t_m14_name.Name = "t_m14_name"
        Me.t_m14_name.Size = New System.Drawing.Size(72, 21)
        Me.t_m14_name.TabIndex = 15
        Me.t_m14_name.Text = "利用者区分"
        Me.t_m14_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_update_old
        '
        Me.t_m22_update_old.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_update_old.Location = New System.Drawing.Point(672, 56)
        Me.t_m22_update_old.Name = "t_m22_update_old"
        Me.t_m22_update_old.Size = New System.Drawing.Size(56, 21)
        Me.t_m22_update_old.TabIndex = 14
        Me.t_m22_update_old.Text = "有効年度"
        Me.t_m22_update_old.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_sex
        '
        Me.t_m22_sex.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_sex.Location = New System.Drawing.Point(624, 64)
        Me.t_m22_sex.Name = "t_m22_sex"
        Me.t_m22_sex.Size = New System.Drawing.Size(32, 21)
        Me.t_m22_sex.TabIndex = 13
        Me.t_m22_sex.Text = "性別"
        Me.t_m22_sex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_number_old
        '
        Me.t_m22_number_old.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_number_old.Location = New System.Drawing.Point(480, 56)
        Me.t_m22_number_old.Name = "t_m22_number_old"
        Me.t_m22_number_old.Size = New System.Drawing.Size(32, 21)
        Me.t_m22_number_old.TabIndex = 12
        Me.t_m22_number_old.Text = "番号"
        Me.t_m22_number_old.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m02_name_old
        '
        Me.t_m02_name_old.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m02_name_old.Location = New System.Drawing.Point(448, 32)
        Me.t_m02_name_old.Name = "t_m02_name_old"
        Me.t_m02_name_old.Size = New System.Drawing.Size(56, 21)
        Me.t_m02_name_old.TabIndex = 11
        Me.t_m02_name_old.Text = "組"
        Me.t_m02_name_old.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m01_name_old
        '
        Me.t_m01_name_old.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m01_name_old.Location = New System.Drawing.Point(400, 8)
        Me.t_m01_name_old.Name = "t_m01_name_old"
        Me.t_m01_name_old.Size = New System.Drawing.Size(56, 21)
        Me.t_m01_name_old.TabIndex = 10
        Me.t_m01_name_old.Text = "学年"
        Me.t_m01_name_old.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_name
        '
        Me.t_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_name.Location = New System.Drawing.Point(528, 16)
        Me.t_m22_name.Name = "t_m22_name"
        Me.t_m22_name.Size = New System.Drawing.Size(128, 21)
        Me.t_m22_name.TabIndex = 8
        Me.t_m22_name.Text = "利用者名"
        Me.t_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_code
        '
        Me.t_m22_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_m22_code.Location = New System.Drawing.Point(104, 16)
        Me.t_m22_code.Name = "t_m22_code"
        Me.t_m22_code.Size = New System.Drawing.Size(120, 21)
        Me.t_m22_code.TabIndex = 7
        Me.t_m22_code.Text = "利用者番号"
        Me.t_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_UpdateDay
        '
        Me.cb_UpdateDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_UpdateDay.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_UpdateDay.Location = New System.Drawing.Point(384, 8)
        Me.cb_UpdateDay.Name = "cb_UpdateDay"
        Me.cb_UpdateDay.Size = New System.Drawing.Size(336, 32)
        Me.cb_UpdateDay.TabIndex = 132
        '
        'bt_Pickup
        '
        Me.bt_Pickup.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Pickup.Location = New System.Drawing.Point(632, 64)
        Me.bt_Pickup.Name = "bt_Pickup"
        Me.bt_Pickup.Size = New System.Drawing.Size(80, 24)
        Me.bt_Pickup.TabIndex = 133
        Me.bt_Pickup.Text = "表示"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 135
        Me.Label1.Text = "進級者"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.l_Count2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.l_Count1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(656, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(184, 48)
        Me.Panel2.TabIndex = 136
        '
        'l_Count2
        '
        Me.l_Count2.Location = New System.Drawing.Point(104, 24)
        Me.l_Count2.Name = "l_Count2"
        Me.l_Count2.Size = New System.Drawing.Size(64, 16)
        Me.l_Count2.TabIndex = 138
        Me.l_Count2.Text = "名"
        Me.l_Count2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 137
        Me.Label3.Text = "未進級者"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_Count1
        '
        Me.l_Count1.Location = New System.Drawing.Point(104, 8)
        Me.l_Count1.Name = "l_Count1"
        Me.l_Count1.Size = New System.Drawing.Size(64, 16)
        Me.l_Count1.TabIndex = 136
        Me.l_Count1.Text = "名"
        Me.l_Count1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnl_help
        '
        Me.pnl_help.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_help.Controls.Add(Me.pnl_help_1)
        Me.pnl_help.Location = New System.Drawing.Point(16, 512)
        Me.pnl_help.Name = "pnl_help"
        Me.pnl_help.Size = New System.Drawing.Size(984, 216)
        Me.pnl_help.TabIndex = 137
        '
        'pnl_help_1
        '
        Me.pnl_help_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_help_1.Controls.Add(Me.pnl_help_text)
        Me.pnl_help_1.Location = New System.Drawing.Point(0, 0)
        Me.pnl_help_1.Name = "pnl_help_1"
        Me.pnl_help_1.Size = New System.Drawing.Size(920, 192)
        Me.pnl_help_1.TabIndex = 0
        '
        'pnl_help_text
        '
        Me.pnl_help_text.AutoSize = False
        Me.pnl_help_text.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_help_text.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.pnl_help_text.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_help_text.Location = New System.Drawing.Point(16, 8)
        Me.pnl_help_text.Multiline = True
        Me.pnl_help_text.Name = "pnl_help_text"
        Me.pnl_help_text.ReadOnly = True
        Me.pnl_help_text.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.pnl_help_text.Size = New System.Drawing.Size(960, 184)
        Me.pnl_help_text.TabIndex = 0
        Me.pnl_help_text.Text = "【進級処理の確認】の使い方" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　進級処理がすべて終わっているかを確認する機能です。進級処理が終わったら、年・" & _
            "組ごとに確認するようにして下さい。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　確認は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "　　　「進級後の学年・組」で全員がそろっているか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　「進級前の学年・組」に未進級者が残っていないか" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　の２点になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "【処理結果ファイル】" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　「転出者/卒業者の記録」、「貸出中蔵書」、「予約取置中本」のリストは" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　%path%転出卒業_yyyymmdd.txt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "      %path%貸出中_要確認_yyyymmdd.txt" & Global.Microsoft.VisualBasic.ChrW(13) & _
            Global.Microsoft.VisualBasic.ChrW(10) & "      %path%取置本_要確認_yyyymmdd.txt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　のファイルに出力されます。(yyyymmddは日付です)"
        '
        'bt_tensyutu_all
        '
        Me.bt_tensyutu_all.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tensyutu_all.Location = New System.Drawing.Point(880, 64)
        Me.bt_tensyutu_all.Name = "bt_tensyutu_all"
        Me.bt_tensyutu_all.Size = New System.Drawing.Size(120, 48)
        Me.bt_tensyutu_all.TabIndex = 139
        Me.bt_tensyutu_all.Text = "表示リスト全員を「卒業」「転出」　　処理する"
        Me.bt_tensyutu_all.Visible = False
        '
        'ttl_UserListArea
        '
        Me.ttl_UserListArea.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ttl_UserListArea.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ttl_UserListArea.Location = New System.Drawing.Point(48, 96)
        Me.ttl_UserListArea.Name = "ttl_UserListArea"
        Me.ttl_UserListArea.Size = New System.Drawing.Size(184, 21)
        Me.ttl_UserListArea.TabIndex = 141
        Me.ttl_UserListArea.Text = "未進級者一覧"
        Me.ttl_UserListArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Location = New System.Drawing.Point(720, 56)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(136, 32)
        Me.Panel3.TabIndex = 142
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "進級者の数え方について"
        '
        'bt_Help
        '
        Me.bt_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help.Location = New System.Drawing.Point(840, 16)
        Me.bt_Help.Name = "bt_Help"
        Me.bt_Help.Size = New System.Drawing.Size(32, 32)
        Me.bt_Help.TabIndex = 143
        Me.bt_Help.Text = "?"
        '
        'Sys500_11
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_Help)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ttl_UserListArea)
        Me.Controls.Add(Me.Sys511Menu08)
        Me.Controls.Add(Me.bt_Pickup)
        Me.Controls.Add(Me.Pnl_UserListArea)
        Me.Controls.Add(Me.bt_tensyutu_all)
        Me.Controls.Add(Me.pnl_help)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cb_UpdateDay)
        Me.Controls.Add(Me.t_grad_old)
        Me.Controls.Add(Me.t_grad_new)
        Me.Controls.Add(Me.VScrl)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label13)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_11"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Pnl_UserListArea.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnl_help.ResumeLayout(False)
        Me.pnl_help_1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

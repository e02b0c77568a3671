Option Strict Off
Option Explicit On
Partial Class Sys500_04
    Inherits System.Windows.Forms.UserControl

#Region "Windows フォーム デザイナによって生成されたコード "

    'UserControl はコンポーネント クラスの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Sys602Menu08 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents pn_TableBack As System.Windows.Forms.Panel
    Friend WithEvents lb_TitleBack As System.Windows.Forms.Label
    Friend WithEvents lb_DataBack0 As System.Windows.Forms.Label
    Friend WithEvents lb_DataBack1 As System.Windows.Forms.Label
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents cb_DispValid As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DispGraduation As System.Windows.Forms.CheckBox
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sex As System.Windows.Forms.ComboBox
    Friend WithEvents cb_auth As System.Windows.Forms.ComboBox
    Friend WithEvents i_m22_number As System.Windows.Forms.TextBox
    Friend WithEvents i_m22_code As System.Windows.Forms.TextBox
    Friend WithEvents i_m22_namey As System.Windows.Forms.TextBox
    Friend WithEvents i_m22_name As System.Windows.Forms.TextBox
    Friend WithEvents i_m22_info As System.Windows.Forms.TextBox
    Friend WithEvents c_m22_validflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_m22_validflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_m22_graduationflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_m22_graduationflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents l_msg_001 As System.Windows.Forms.Panel
    Friend WithEvents bt_mod As System.Windows.Forms.Button
    Friend WithEvents bt_new As System.Windows.Forms.Button
    Friend WithEvents l_msg_002 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents bt_del As System.Windows.Forms.Button
    Friend WithEvents cb_del_f As System.Windows.Forms.CheckBox
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents l_Inp_Err As System.Windows.Forms.Label
    Friend WithEvents Gr_TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents pnl_Cl_ww As System.Windows.Forms.Panel
    Friend WithEvents lb_PnlBack As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cb_EntranceDay As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents bt_FileOutput As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_04))
        Me.Gr_TabControl = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnl_Cl_ww = New System.Windows.Forms.Panel
        Me.pn_TableBack = New System.Windows.Forms.Panel
        Me.lb_DataBack1 = New System.Windows.Forms.Label
        Me.lb_DataBack0 = New System.Windows.Forms.Label
        Me.lb_TitleBack = New System.Windows.Forms.Label
        Me.Sys602Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cb_EntranceDay = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.l_Inp_Err = New System.Windows.Forms.Label
        Me.bt_del = New System.Windows.Forms.Button
        Me.l_msg_002 = New System.Windows.Forms.Panel
        Me.cb_del_f = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cb_DispGraduation = New System.Windows.Forms.CheckBox
        Me.cb_DispValid = New System.Windows.Forms.CheckBox
        Me.l_msg_001 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.bt_mod = New System.Windows.Forms.Button
        Me.bt_new = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.i_m22_info = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.c_m22_validflg1 = New System.Windows.Forms.RadioButton
        Me.c_m22_validflg0 = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.c_m22_graduationflg1 = New System.Windows.Forms.RadioButton
        Me.c_m22_graduationflg0 = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb_auth = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cb_sex = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.i_m22_namey = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m22_name = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m22_number = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_class = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m22_code = New System.Windows.Forms.TextBox
        Me.l_m22_code = New System.Windows.Forms.Label
        Me.cb_grade = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lb_PnlBack = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.bt_FileOutput = New System.Windows.Forms.Button
        Me.Gr_TabControl.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnl_Cl_ww.SuspendLayout()
        Me.pn_TableBack.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.l_msg_002.SuspendLayout()
        Me.l_msg_001.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gr_TabControl
        '
        Me.Gr_TabControl.Controls.Add(Me.TabPage2)
        Me.Gr_TabControl.Location = New System.Drawing.Point(24, 96)
        Me.Gr_TabControl.Multiline = True
        Me.Gr_TabControl.Name = "Gr_TabControl"
        Me.Gr_TabControl.SelectedIndex = 0
        Me.Gr_TabControl.Size = New System.Drawing.Size(968, 360)
        Me.Gr_TabControl.TabIndex = 29
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnl_Cl_ww)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(960, 335)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "在籍者のいる学年がありません"
        '
        'pnl_Cl_ww
        '
        Me.pnl_Cl_ww.Controls.Add(Me.pn_TableBack)
        Me.pnl_Cl_ww.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Cl_ww.Location = New System.Drawing.Point(0, 0)
        Me.pnl_Cl_ww.Name = "pnl_Cl_ww"
        Me.pnl_Cl_ww.Size = New System.Drawing.Size(960, 335)
        Me.pnl_Cl_ww.TabIndex = 0
        '
        'pn_TableBack
        '
        Me.pn_TableBack.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.pn_TableBack.Controls.Add(Me.lb_DataBack1)
        Me.pn_TableBack.Controls.Add(Me.lb_DataBack0)
        Me.pn_TableBack.Controls.Add(Me.lb_TitleBack)
        Me.pn_TableBack.Location = New System.Drawing.Point(648, 24)
        Me.pn_TableBack.Name = "pn_TableBack"
        Me.pn_TableBack.Size = New System.Drawing.Size(64, 104)
        Me.pn_TableBack.TabIndex = 3
        Me.pn_TableBack.Visible = False
        '
        'lb_DataBack1
        '
        Me.lb_DataBack1.BackColor = System.Drawing.Color.White
        Me.lb_DataBack1.Location = New System.Drawing.Point(8, 72)
        Me.lb_DataBack1.Name = "lb_DataBack1"
        Me.lb_DataBack1.Size = New System.Drawing.Size(48, 24)
        Me.lb_DataBack1.TabIndex = 4
        Me.lb_DataBack1.Visible = False
        '
        'lb_DataBack0
        '
        Me.lb_DataBack0.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
        Me.lb_DataBack0.Location = New System.Drawing.Point(8, 40)
        Me.lb_DataBack0.Name = "lb_DataBack0"
        Me.lb_DataBack0.Size = New System.Drawing.Size(48, 24)
        Me.lb_DataBack0.TabIndex = 3
        Me.lb_DataBack0.Visible = False
        '
        'lb_TitleBack
        '
        Me.lb_TitleBack.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.lb_TitleBack.Location = New System.Drawing.Point(8, 8)
        Me.lb_TitleBack.Name = "lb_TitleBack"
        Me.lb_TitleBack.Size = New System.Drawing.Size(48, 20)
        Me.lb_TitleBack.TabIndex = 2
        Me.lb_TitleBack.Visible = False
        '
        'Sys602Menu08
        '
        Me.Sys602Menu08.Image = CType(resources.GetObject("Sys602Menu08.Image"), System.Drawing.Image)
        Me.Sys602Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys602Menu08.Name = "Sys602Menu08"
        Me.Sys602Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys602Menu08.TabIndex = 28
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.l_Inp_Err)
        Me.Panel1.Controls.Add(Me.bt_del)
        Me.Panel1.Controls.Add(Me.l_msg_002)
        Me.Panel1.Controls.Add(Me.cb_DispGraduation)
        Me.Panel1.Controls.Add(Me.cb_DispValid)
        Me.Panel1.Controls.Add(Me.l_msg_001)
        Me.Panel1.Controls.Add(Me.bt_mod)
        Me.Panel1.Controls.Add(Me.bt_new)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.i_m22_info)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.cb_auth)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cb_sex)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.i_m22_namey)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.i_m22_name)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.i_m22_number)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.i_m22_code)
        Me.Panel1.Controls.Add(Me.l_m22_code)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(24, 464)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(968, 264)
        Me.Panel1.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(376, 216)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 24)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "一時転出・休学等に利用します"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Panel4.Controls.Add(Me.cb_EntranceDay)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel4.Location = New System.Drawing.Point(536, 216)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(216, 40)
        Me.Panel4.TabIndex = 29
        '
        'cb_EntranceDay
        '
        Me.cb_EntranceDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_EntranceDay.Location = New System.Drawing.Point(76, 0)
        Me.cb_EntranceDay.Name = "cb_EntranceDay"
        Me.cb_EntranceDay.Size = New System.Drawing.Size(128, 23)
        Me.cb_EntranceDay.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 23)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "登録年度"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_Inp_Err
        '
        Me.l_Inp_Err.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.l_Inp_Err.Location = New System.Drawing.Point(376, 56)
        Me.l_Inp_Err.Name = "l_Inp_Err"
        Me.l_Inp_Err.Size = New System.Drawing.Size(328, 40)
        Me.l_Inp_Err.TabIndex = 27
        Me.l_Inp_Err.Text = "背景に色のついている部分の入力が不適切です。"
        Me.l_Inp_Err.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Inp_Err.Visible = False
        '
        'bt_del
        '
        Me.bt_del.BackColor = System.Drawing.SystemColors.Control
        Me.bt_del.Enabled = False
        Me.bt_del.Location = New System.Drawing.Point(888, 0)
        Me.bt_del.Name = "bt_del"
        Me.bt_del.Size = New System.Drawing.Size(72, 32)
        Me.bt_del.TabIndex = 26
        Me.bt_del.Text = "削除"
        '
        'l_msg_002
        '
        Me.l_msg_002.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.l_msg_002.Controls.Add(Me.cb_del_f)
        Me.l_msg_002.Controls.Add(Me.Label13)
        Me.l_msg_002.Location = New System.Drawing.Point(752, 128)
        Me.l_msg_002.Name = "l_msg_002"
        Me.l_msg_002.Size = New System.Drawing.Size(208, 96)
        Me.l_msg_002.TabIndex = 25
        Me.l_msg_002.Visible = False
        '
        'cb_del_f
        '
        Me.cb_del_f.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(128, Byte), CType(128, Byte))
        Me.cb_del_f.Location = New System.Drawing.Point(8, 48)
        Me.cb_del_f.Name = "cb_del_f"
        Me.cb_del_f.Size = New System.Drawing.Size(192, 40)
        Me.cb_del_f.TabIndex = 1
        Me.cb_del_f.Text = "実績の名称を不明者として強制的に削除する。"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 32)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "貸出などの実績があるため削除はできません。"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_DispGraduation
        '
        Me.cb_DispGraduation.Location = New System.Drawing.Point(592, 8)
        Me.cb_DispGraduation.Name = "cb_DispGraduation"
        Me.cb_DispGraduation.Size = New System.Drawing.Size(128, 24)
        Me.cb_DispGraduation.TabIndex = 24
        Me.cb_DispGraduation.Text = "停止も表示する"
        '
        'cb_DispValid
        '
        Me.cb_DispValid.Location = New System.Drawing.Point(592, 32)
        Me.cb_DispValid.Name = "cb_DispValid"
        Me.cb_DispValid.Size = New System.Drawing.Size(128, 24)
        Me.cb_DispValid.TabIndex = 23
        Me.cb_DispValid.Text = "無効も表示する"
        '
        'l_msg_001
        '
        Me.l_msg_001.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.l_msg_001.Controls.Add(Me.Label12)
        Me.l_msg_001.Location = New System.Drawing.Point(752, 48)
        Me.l_msg_001.Name = "l_msg_001"
        Me.l_msg_001.Size = New System.Drawing.Size(208, 56)
        Me.l_msg_001.TabIndex = 22
        Me.l_msg_001.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(184, 40)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "削除は直接できません。無効にした後に削除ができます。"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_mod
        '
        Me.bt_mod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_mod.Enabled = False
        Me.bt_mod.Location = New System.Drawing.Point(808, 0)
        Me.bt_mod.Name = "bt_mod"
        Me.bt_mod.Size = New System.Drawing.Size(72, 32)
        Me.bt_mod.TabIndex = 21
        Me.bt_mod.Text = "修正"
        '
        'bt_new
        '
        Me.bt_new.BackColor = System.Drawing.SystemColors.Control
        Me.bt_new.Enabled = False
        Me.bt_new.Location = New System.Drawing.Point(728, 0)
        Me.bt_new.Name = "bt_new"
        Me.bt_new.Size = New System.Drawing.Size(72, 32)
        Me.bt_new.TabIndex = 20
        Me.bt_new.Text = "追加"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 152)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(200, 23)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "備考(１８０文字以下)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_info
        '
        Me.i_m22_info.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.i_m22_info.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m22_info.Location = New System.Drawing.Point(216, 152)
        Me.i_m22_info.Multiline = True
        Me.i_m22_info.Name = "i_m22_info"
        Me.i_m22_info.Size = New System.Drawing.Size(528, 56)
        Me.i_m22_info.TabIndex = 18
        Me.i_m22_info.Text = ""
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.c_m22_validflg1)
        Me.Panel3.Controls.Add(Me.c_m22_validflg0)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Location = New System.Drawing.Point(16, 240)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(480, 23)
        Me.Panel3.TabIndex = 17
        '
        'c_m22_validflg1
        '
        Me.c_m22_validflg1.Location = New System.Drawing.Point(288, 0)
        Me.c_m22_validflg1.Name = "c_m22_validflg1"
        Me.c_m22_validflg1.Size = New System.Drawing.Size(96, 23)
        Me.c_m22_validflg1.TabIndex = 13
        Me.c_m22_validflg1.Text = "無効"
        '
        'c_m22_validflg0
        '
        Me.c_m22_validflg0.Checked = True
        Me.c_m22_validflg0.Location = New System.Drawing.Point(208, 0)
        Me.c_m22_validflg0.Name = "c_m22_validflg0"
        Me.c_m22_validflg0.Size = New System.Drawing.Size(64, 23)
        Me.c_m22_validflg0.TabIndex = 12
        Me.c_m22_validflg0.TabStop = True
        Me.c_m22_validflg0.Text = "有効"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 23)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "有効区分"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.c_m22_graduationflg1)
        Me.Panel2.Controls.Add(Me.c_m22_graduationflg0)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Location = New System.Drawing.Point(16, 216)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(480, 23)
        Me.Panel2.TabIndex = 16
        '
        'c_m22_graduationflg1
        '
        Me.c_m22_graduationflg1.Location = New System.Drawing.Point(288, 0)
        Me.c_m22_graduationflg1.Name = "c_m22_graduationflg1"
        Me.c_m22_graduationflg1.Size = New System.Drawing.Size(96, 23)
        Me.c_m22_graduationflg1.TabIndex = 13
        Me.c_m22_graduationflg1.Text = "停止"
        '
        'c_m22_graduationflg0
        '
        Me.c_m22_graduationflg0.Checked = True
        Me.c_m22_graduationflg0.Location = New System.Drawing.Point(208, 0)
        Me.c_m22_graduationflg0.Name = "c_m22_graduationflg0"
        Me.c_m22_graduationflg0.Size = New System.Drawing.Size(64, 23)
        Me.c_m22_graduationflg0.TabIndex = 12
        Me.c_m22_graduationflg0.TabStop = True
        Me.c_m22_graduationflg0.Text = "有効"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 23)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "利用区分"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_auth
        '
        Me.cb_auth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_auth.Location = New System.Drawing.Point(216, 56)
        Me.cb_auth.Name = "cb_auth"
        Me.cb_auth.Size = New System.Drawing.Size(112, 23)
        Me.cb_auth.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(192, 23)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "利用者グループ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_sex
        '
        Me.cb_sex.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.cb_sex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sex.Location = New System.Drawing.Point(512, 8)
        Me.cb_sex.Name = "cb_sex"
        Me.cb_sex.Size = New System.Drawing.Size(64, 23)
        Me.cb_sex.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(472, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 23)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "性別"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_namey
        '
        Me.i_m22_namey.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.i_m22_namey.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m22_namey.Location = New System.Drawing.Point(216, 128)
        Me.i_m22_namey.Name = "i_m22_namey"
        Me.i_m22_namey.Size = New System.Drawing.Size(528, 22)
        Me.i_m22_namey.TabIndex = 11
        Me.i_m22_namey.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 23)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "利用者氏名ヨミ(２０文字以下）"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_name
        '
        Me.i_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.i_m22_name.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.i_m22_name.Location = New System.Drawing.Point(216, 104)
        Me.i_m22_name.Name = "i_m22_name"
        Me.i_m22_name.Size = New System.Drawing.Size(528, 22)
        Me.i_m22_name.TabIndex = 9
        Me.i_m22_name.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 23)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "利用者氏名(２０文字以下）"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_number
        '
        Me.i_m22_number.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.i_m22_number.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m22_number.Location = New System.Drawing.Point(392, 8)
        Me.i_m22_number.Name = "i_m22_number"
        Me.i_m22_number.Size = New System.Drawing.Size(72, 22)
        Me.i_m22_number.TabIndex = 7
        Me.i_m22_number.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(320, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "出席番号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(200, 8)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(112, 23)
        Me.cb_class.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(160, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_code
        '
        Me.i_m22_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m22_code.Location = New System.Drawing.Point(216, 80)
        Me.i_m22_code.Name = "i_m22_code"
        Me.i_m22_code.Size = New System.Drawing.Size(128, 22)
        Me.i_m22_code.TabIndex = 3
        Me.i_m22_code.Text = ""
        '
        'l_m22_code
        '
        Me.l_m22_code.Location = New System.Drawing.Point(16, 80)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(192, 23)
        Me.l_m22_code.TabIndex = 2
        Me.l_m22_code.Text = "利用者番号（N桁）"
        Me.l_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_grade
        '
        Me.cb_grade.BackColor = System.Drawing.Color.FromArgb(CType(254, Byte), CType(254, Byte), CType(254, Byte))
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(56, 8)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(96, 23)
        Me.cb_grade.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "学年"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_PnlBack
        '
        Me.lb_PnlBack.Location = New System.Drawing.Point(536, 16)
        Me.lb_PnlBack.Name = "lb_PnlBack"
        Me.lb_PnlBack.Size = New System.Drawing.Size(56, 24)
        Me.lb_PnlBack.TabIndex = 32
        Me.lb_PnlBack.Text = "Label2"
        Me.lb_PnlBack.Visible = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(368, 40)
        Me.Label14.TabIndex = 112
        Me.Label14.Text = "利用者登録"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.bt_FileOutput)
        Me.Panel5.Location = New System.Drawing.Point(664, 64)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(336, 32)
        Me.Panel5.TabIndex = 113
        '
        'bt_FileOutput
        '
        Me.bt_FileOutput.BackColor = System.Drawing.SystemColors.Control
        Me.bt_FileOutput.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_FileOutput.Location = New System.Drawing.Point(192, 0)
        Me.bt_FileOutput.Name = "bt_FileOutput"
        Me.bt_FileOutput.Size = New System.Drawing.Size(136, 32)
        Me.bt_FileOutput.TabIndex = 0
        Me.bt_FileOutput.Text = "利用者ファイル出力"
        '
        'Sys500_04
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Gr_TabControl)
        Me.Controls.Add(Me.Sys602Menu08)
        Me.Controls.Add(Me.lb_PnlBack)
        Me.Name = "Sys500_04"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Gr_TabControl.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.pnl_Cl_ww.ResumeLayout(False)
        Me.pn_TableBack.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.l_msg_002.ResumeLayout(False)
        Me.l_msg_001.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

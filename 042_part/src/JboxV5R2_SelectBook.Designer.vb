Partial Class JboxV5R2_SelectBook
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lb_sr7 As System.Windows.Forms.Label
    Friend WithEvents bt_sr7 As System.Windows.Forms.Button
    Friend WithEvents lb_sr6 As System.Windows.Forms.Label
    Friend WithEvents bt_sr6 As System.Windows.Forms.Button
    Friend WithEvents lb_sr5 As System.Windows.Forms.Label
    Friend WithEvents bt_sr5 As System.Windows.Forms.Button
    Friend WithEvents lb_sr4 As System.Windows.Forms.Label
    Friend WithEvents bt_sr4 As System.Windows.Forms.Button
    Friend WithEvents lb_sr3 As System.Windows.Forms.Label
    Friend WithEvents bt_sr3 As System.Windows.Forms.Button
    Friend WithEvents lb_sr2 As System.Windows.Forms.Label
    Friend WithEvents bt_sr2 As System.Windows.Forms.Button
    Friend WithEvents lb_sr1 As System.Windows.Forms.Label
    Friend WithEvents bt_sr1 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents bt_clearList As System.Windows.Forms.Button
    Friend WithEvents cb_remove As System.Windows.Forms.CheckBox
    Friend WithEvents cb_loss As System.Windows.Forms.CheckBox
    Friend WithEvents cb_unknown As System.Windows.Forms.CheckBox
    Friend WithEvents bt_clear_s As System.Windows.Forms.Button
    Friend WithEvents bt_tuika_s As System.Windows.Forms.Button
    Friend WithEvents i_m30_another As System.Windows.Forms.ComboBox
    Friend WithEvents i_m30_stopflg As System.Windows.Forms.ComboBox
    Friend WithEvents i_m30_ndc As System.Windows.Forms.ComboBox
    Friend WithEvents i_m15_code As System.Windows.Forms.ComboBox
    Friend WithEvents l_m30_another As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents i_e_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents l_m30_ndc As System.Windows.Forms.Label
    Friend WithEvents l_m30_stopflg As System.Windows.Forms.Label
    Friend WithEvents l_m30_lossday As System.Windows.Forms.Label
    Friend WithEvents l_m30_instime As System.Windows.Forms.Label
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents i_s_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_m15_code As System.Windows.Forms.Label
    Friend WithEvents cb_j23_bname As System.Windows.Forms.ComboBox
    Friend WithEvents i_j23_bname As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents i_s_m30_checkday As System.Windows.Forms.TextBox
    Friend WithEvents i_s_m30_lossday As System.Windows.Forms.TextBox
    Friend WithEvents i_s_m30_instime As System.Windows.Forms.TextBox
    Friend WithEvents i_s_m30_receiveday As System.Windows.Forms.TextBox
    Friend WithEvents i_e_m30_checkday As System.Windows.Forms.TextBox
    Friend WithEvents i_e_m30_lossday As System.Windows.Forms.TextBox
    Friend WithEvents i_e_m30_instime As System.Windows.Forms.TextBox
    Friend WithEvents i_e_m30_receiveday As System.Windows.Forms.TextBox
    Friend WithEvents i_e_m30_lendday As System.Windows.Forms.TextBox
    Friend WithEvents i_s_m30_lendday As System.Windows.Forms.TextBox
    Friend WithEvents l_m30_lendday As System.Windows.Forms.Label
    Friend WithEvents bt_sakujyo_s As System.Windows.Forms.Button

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lb_sr7 = New System.Windows.Forms.Label()
        Me.bt_sr7 = New System.Windows.Forms.Button()
        Me.lb_sr6 = New System.Windows.Forms.Label()
        Me.bt_sr6 = New System.Windows.Forms.Button()
        Me.lb_sr5 = New System.Windows.Forms.Label()
        Me.bt_sr5 = New System.Windows.Forms.Button()
        Me.lb_sr4 = New System.Windows.Forms.Label()
        Me.bt_sr4 = New System.Windows.Forms.Button()
        Me.lb_sr3 = New System.Windows.Forms.Label()
        Me.bt_sr3 = New System.Windows.Forms.Button()
        Me.lb_sr2 = New System.Windows.Forms.Label()
        Me.bt_sr2 = New System.Windows.Forms.Button()
        Me.lb_sr1 = New System.Windows.Forms.Label()
        Me.bt_sr1 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.i_e_m30_checkday = New System.Windows.Forms.TextBox()
        Me.i_e_m30_lossday = New System.Windows.Forms.TextBox()
        Me.i_e_m30_lendday = New System.Windows.Forms.TextBox()
        Me.i_e_m30_instime = New System.Windows.Forms.TextBox()
        Me.i_e_m30_receiveday = New System.Windows.Forms.TextBox()
        Me.i_s_m30_checkday = New System.Windows.Forms.TextBox()
        Me.i_s_m30_lossday = New System.Windows.Forms.TextBox()
        Me.i_s_m30_lendday = New System.Windows.Forms.TextBox()
        Me.i_s_m30_instime = New System.Windows.Forms.TextBox()
        Me.i_s_m30_receiveday = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.bt_clearList = New System.Windows.Forms.Button()
        Me.cb_remove = New System.Windows.Forms.CheckBox()
        Me.cb_loss = New System.Windows.Forms.CheckBox()
        Me.cb_unknown = New System.Windows.Forms.CheckBox()
        Me.bt_clear_s = New System.Windows.Forms.Button()
        Me.bt_sakujyo_s = New System.Windows.Forms.Button()
        Me.bt_tuika_s = New System.Windows.Forms.Button()
        Me.i_m30_another = New System.Windows.Forms.ComboBox()
        Me.i_m30_stopflg = New System.Windows.Forms.ComboBox()
        Me.i_m30_ndc = New System.Windows.Forms.ComboBox()
        Me.i_m15_code = New System.Windows.Forms.ComboBox()
        Me.l_m30_another = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.i_e_m30_code = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.l_m30_ndc = New System.Windows.Forms.Label()
        Me.l_m30_stopflg = New System.Windows.Forms.Label()
        Me.l_m30_lossday = New System.Windows.Forms.Label()
        Me.l_m30_lendday = New System.Windows.Forms.Label()
        Me.l_m30_instime = New System.Windows.Forms.Label()
        Me.l_m30_receiveday = New System.Windows.Forms.Label()
        Me.i_s_m30_code = New System.Windows.Forms.TextBox()
        Me.l_m30_code = New System.Windows.Forms.Label()
        Me.l_m15_code = New System.Windows.Forms.Label()
        Me.cb_j23_bname = New System.Windows.Forms.ComboBox()
        Me.i_j23_bname = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(968, 368)
        Me.GroupBox2.TabIndex = 348
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "蔵書番号検索"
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
        Me.Panel1.Controls.Add(Me.i_e_m30_lossday)
        Me.Panel1.Controls.Add(Me.i_e_m30_lendday)
        Me.Panel1.Controls.Add(Me.i_e_m30_instime)
        Me.Panel1.Controls.Add(Me.i_e_m30_receiveday)
        Me.Panel1.Controls.Add(Me.i_s_m30_checkday)
        Me.Panel1.Controls.Add(Me.i_s_m30_lossday)
        Me.Panel1.Controls.Add(Me.i_s_m30_lendday)
        Me.Panel1.Controls.Add(Me.i_s_m30_instime)
        Me.Panel1.Controls.Add(Me.i_s_m30_receiveday)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.bt_clearList)
        Me.Panel1.Controls.Add(Me.cb_remove)
        Me.Panel1.Controls.Add(Me.cb_loss)
        Me.Panel1.Controls.Add(Me.cb_unknown)
        Me.Panel1.Controls.Add(Me.bt_clear_s)
        Me.Panel1.Controls.Add(Me.bt_sakujyo_s)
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
        Me.Panel1.Controls.Add(Me.l_m30_lendday)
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
        Me.i_e_m30_checkday.TabIndex = 247
        '
        'i_e_m30_lossday
        '
        Me.i_e_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_lossday.Location = New System.Drawing.Point(304, 120)
        Me.i_e_m30_lossday.Name = "i_e_m30_lossday"
        Me.i_e_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_lossday.TabIndex = 246
        '
        'i_e_m30_lendday
        '
        Me.i_e_m30_lendday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_lendday.Location = New System.Drawing.Point(304, 96)
        Me.i_e_m30_lendday.Name = "i_e_m30_lendday"
        Me.i_e_m30_lendday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_lendday.TabIndex = 245
        '
        'i_e_m30_instime
        '
        Me.i_e_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_instime.Location = New System.Drawing.Point(304, 72)
        Me.i_e_m30_instime.Name = "i_e_m30_instime"
        Me.i_e_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_instime.TabIndex = 244
        '
        'i_e_m30_receiveday
        '
        Me.i_e_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_e_m30_receiveday.Location = New System.Drawing.Point(304, 48)
        Me.i_e_m30_receiveday.Name = "i_e_m30_receiveday"
        Me.i_e_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_e_m30_receiveday.TabIndex = 243
        '
        'i_s_m30_checkday
        '
        Me.i_s_m30_checkday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_checkday.Location = New System.Drawing.Point(120, 144)
        Me.i_s_m30_checkday.Name = "i_s_m30_checkday"
        Me.i_s_m30_checkday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_checkday.TabIndex = 242
        '
        'i_s_m30_lossday
        '
        Me.i_s_m30_lossday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_lossday.Location = New System.Drawing.Point(120, 120)
        Me.i_s_m30_lossday.Name = "i_s_m30_lossday"
        Me.i_s_m30_lossday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_lossday.TabIndex = 241
        '
        'i_s_m30_lendday
        '
        Me.i_s_m30_lendday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_lendday.Location = New System.Drawing.Point(120, 96)
        Me.i_s_m30_lendday.Name = "i_s_m30_lendday"
        Me.i_s_m30_lendday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_lendday.TabIndex = 240
        '
        'i_s_m30_instime
        '
        Me.i_s_m30_instime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_instime.Location = New System.Drawing.Point(120, 72)
        Me.i_s_m30_instime.Name = "i_s_m30_instime"
        Me.i_s_m30_instime.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_instime.TabIndex = 239
        '
        'i_s_m30_receiveday
        '
        Me.i_s_m30_receiveday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_s_m30_receiveday.Location = New System.Drawing.Point(120, 48)
        Me.i_s_m30_receiveday.Name = "i_s_m30_receiveday"
        Me.i_s_m30_receiveday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_m30_receiveday.TabIndex = 238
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
        'bt_sakujyo_s
        '
        Me.bt_sakujyo_s.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakujyo_s.Location = New System.Drawing.Point(312, 272)
        Me.bt_sakujyo_s.Name = "bt_sakujyo_s"
        Me.bt_sakujyo_s.Size = New System.Drawing.Size(136, 24)
        Me.bt_sakujyo_s.TabIndex = 221
        Me.bt_sakujyo_s.Text = "選択リストから削除"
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
        'l_m30_lendday
        '
        Me.l_m30_lendday.Location = New System.Drawing.Point(8, 96)
        Me.l_m30_lendday.Name = "l_m30_lendday"
        Me.l_m30_lendday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_lendday.TabIndex = 57
        Me.l_m30_lendday.Text = "最終貸出日"
        Me.l_m30_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'JboxV5R2_SelectBook
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "JboxV5R2_SelectBook"
        Me.Size = New System.Drawing.Size(984, 368)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

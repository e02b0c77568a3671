Partial Class Sys400_11_rireki
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents cb_disp_bt_jyoseki As System.Windows.Forms.CheckBox
    Friend WithEvents bt_jyoseki As System.Windows.Forms.Button
    Friend WithEvents bt_can As System.Windows.Forms.Button
    Friend WithEvents bt_print As System.Windows.Forms.Button
    Friend WithEvents l_select_n As System.Windows.Forms.Label
    Friend WithEvents l_p_list_title As System.Windows.Forms.Label
    Friend WithEvents p_list As System.Windows.Forms.Panel
    Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
    Friend WithEvents t_m22_name As System.Windows.Forms.Label
    Friend WithEvents t_m14_name As System.Windows.Forms.Label
    Friend WithEvents t_m01_name As System.Windows.Forms.Label
    Friend WithEvents t_m22_code As System.Windows.Forms.Label
    Friend WithEvents t_lend_days As System.Windows.Forms.Label
    Friend WithEvents t_returnday As System.Windows.Forms.Label
    Friend WithEvents t_lendday As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents l_m01_name As System.Windows.Forms.Label
    Friend WithEvents l_m14_name As System.Windows.Forms.Label
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents l_lend_days As System.Windows.Forms.Label
    Friend WithEvents l_returnday As System.Windows.Forms.Label
    Friend WithEvents l_lendday As System.Windows.Forms.Label
    Friend WithEvents RedrawFlag As System.Windows.Forms.TextBox
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents t_m02_name As System.Windows.Forms.Label
    Friend WithEvents l_m02_name As System.Windows.Forms.Label
    Friend WithEvents t_m22_sex As System.Windows.Forms.Label
    Friend WithEvents l_m22_sex As System.Windows.Forms.Label
    Friend WithEvents pnl_list As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_j23_book As System.Windows.Forms.CheckBox
    Friend WithEvents BookData1_1 As JboxV5R2_BookData1
    Friend WithEvents cb3_m30_remove As System.Windows.Forms.ComboBox
    Friend WithEvents lb3_m30_remove As System.Windows.Forms.Label

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_11_rireki))
        Me.bt_can = New System.Windows.Forms.Button
        Me.bt_print = New System.Windows.Forms.Button
        Me.bt_jyoseki = New System.Windows.Forms.Button
        Me.cb_disp_bt_jyoseki = New System.Windows.Forms.CheckBox
        Me.pnl_list = New System.Windows.Forms.Panel
        Me.l_select_n = New System.Windows.Forms.Label
        Me.l_p_list_title = New System.Windows.Forms.Label
        Me.p_list = New System.Windows.Forms.Panel
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_m22_sex = New System.Windows.Forms.Label
        Me.t_m02_name = New System.Windows.Forms.Label
        Me.t_m22_name = New System.Windows.Forms.Label
        Me.t_m14_name = New System.Windows.Forms.Label
        Me.t_m01_name = New System.Windows.Forms.Label
        Me.t_m22_code = New System.Windows.Forms.Label
        Me.t_lend_days = New System.Windows.Forms.Label
        Me.t_returnday = New System.Windows.Forms.Label
        Me.t_lendday = New System.Windows.Forms.Label
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.l_m22_sex = New System.Windows.Forms.Label
        Me.l_m02_name = New System.Windows.Forms.Label
        Me.l_m22_name = New System.Windows.Forms.Label
        Me.l_m01_name = New System.Windows.Forms.Label
        Me.l_m14_name = New System.Windows.Forms.Label
        Me.l_m22_code = New System.Windows.Forms.Label
        Me.l_lend_days = New System.Windows.Forms.Label
        Me.l_returnday = New System.Windows.Forms.Label
        Me.l_lendday = New System.Windows.Forms.Label
        Me.RedrawFlag = New System.Windows.Forms.TextBox
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_j23_book = New System.Windows.Forms.CheckBox
        Me.BookData1_1 = New JboxV5R2_BookData1
        Me.cb3_m30_remove = New System.Windows.Forms.ComboBox
        Me.lb3_m30_remove = New System.Windows.Forms.Label
        Me.pnl_list.SuspendLayout()
        Me.p_list.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_can
        '
        Me.bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_can.Location = New System.Drawing.Point(872, 8)
        Me.bt_can.Name = "bt_can"
        Me.bt_can.Size = New System.Drawing.Size(96, 32)
        Me.bt_can.TabIndex = 0
        Me.bt_can.Text = "閉じる"
        '
        'bt_print
        '
        Me.bt_print.BackColor = System.Drawing.SystemColors.Control
        Me.bt_print.Location = New System.Drawing.Point(768, 8)
        Me.bt_print.Name = "bt_print"
        Me.bt_print.Size = New System.Drawing.Size(96, 32)
        Me.bt_print.TabIndex = 1
        Me.bt_print.Text = "印刷する"
        Me.bt_print.Visible = False
        '
        'bt_jyoseki
        '
        Me.bt_jyoseki.BackColor = System.Drawing.SystemColors.Control
        Me.bt_jyoseki.Location = New System.Drawing.Point(872, 48)
        Me.bt_jyoseki.Name = "bt_jyoseki"
        Me.bt_jyoseki.Size = New System.Drawing.Size(96, 32)
        Me.bt_jyoseki.TabIndex = 2
        Me.bt_jyoseki.Text = "除籍する"
        Me.bt_jyoseki.Visible = False
        '
        'cb_disp_bt_jyoseki
        '
        Me.cb_disp_bt_jyoseki.Location = New System.Drawing.Point(784, 48)
        Me.cb_disp_bt_jyoseki.Name = "cb_disp_bt_jyoseki"
        Me.cb_disp_bt_jyoseki.Size = New System.Drawing.Size(176, 32)
        Me.cb_disp_bt_jyoseki.TabIndex = 3
        Me.cb_disp_bt_jyoseki.Text = "除籍ボタンを表示する"
        '
        'pnl_list
        '
        Me.pnl_list.Controls.Add(Me.l_select_n)
        Me.pnl_list.Controls.Add(Me.l_p_list_title)
        Me.pnl_list.Controls.Add(Me.p_list)
        Me.pnl_list.Location = New System.Drawing.Point(5, 128)
        Me.pnl_list.Name = "pnl_list"
        Me.pnl_list.Size = New System.Drawing.Size(968, 224)
        Me.pnl_list.TabIndex = 351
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
        Me.p_list.Size = New System.Drawing.Size(968, 176)
        Me.p_list.TabIndex = 113
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_m22_sex)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m02_name)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m22_name)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m14_name)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m01_name)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m22_code)
        Me.Pnl_DataTitle.Controls.Add(Me.t_lend_days)
        Me.Pnl_DataTitle.Controls.Add(Me.t_returnday)
        Me.Pnl_DataTitle.Controls.Add(Me.t_lendday)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(944, 32)
        Me.Pnl_DataTitle.TabIndex = 24
        '
        't_m22_sex
        '
        Me.t_m22_sex.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m22_sex.Location = New System.Drawing.Point(672, 0)
        Me.t_m22_sex.Name = "t_m22_sex"
        Me.t_m22_sex.Size = New System.Drawing.Size(64, 16)
        Me.t_m22_sex.TabIndex = 24
        Me.t_m22_sex.Text = "性別"
        Me.t_m22_sex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m02_name
        '
        Me.t_m02_name.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m02_name.Location = New System.Drawing.Point(520, 0)
        Me.t_m02_name.Name = "t_m02_name"
        Me.t_m02_name.Size = New System.Drawing.Size(64, 16)
        Me.t_m02_name.TabIndex = 22
        Me.t_m02_name.Text = "組"
        Me.t_m02_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_name
        '
        Me.t_m22_name.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m22_name.Location = New System.Drawing.Point(288, 0)
        Me.t_m22_name.Name = "t_m22_name"
        Me.t_m22_name.Size = New System.Drawing.Size(152, 16)
        Me.t_m22_name.TabIndex = 21
        Me.t_m22_name.Text = "利用者名"
        Me.t_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m14_name
        '
        Me.t_m14_name.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m14_name.Location = New System.Drawing.Point(768, 8)
        Me.t_m14_name.Name = "t_m14_name"
        Me.t_m14_name.Size = New System.Drawing.Size(112, 16)
        Me.t_m14_name.TabIndex = 20
        Me.t_m14_name.Text = "利用者区分"
        Me.t_m14_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m01_name
        '
        Me.t_m01_name.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m01_name.Location = New System.Drawing.Point(448, 0)
        Me.t_m01_name.Name = "t_m01_name"
        Me.t_m01_name.Size = New System.Drawing.Size(64, 16)
        Me.t_m01_name.TabIndex = 19
        Me.t_m01_name.Text = "学年"
        Me.t_m01_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m22_code
        '
        Me.t_m22_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m22_code.Location = New System.Drawing.Point(192, 0)
        Me.t_m22_code.Name = "t_m22_code"
        Me.t_m22_code.Size = New System.Drawing.Size(96, 16)
        Me.t_m22_code.TabIndex = 16
        Me.t_m22_code.Text = "利用者番号"
        Me.t_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_lend_days
        '
        Me.t_lend_days.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_lend_days.Location = New System.Drawing.Point(120, 0)
        Me.t_lend_days.Name = "t_lend_days"
        Me.t_lend_days.Size = New System.Drawing.Size(56, 16)
        Me.t_lend_days.TabIndex = 17
        Me.t_lend_days.Text = "貸出日数"
        Me.t_lend_days.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_returnday
        '
        Me.t_returnday.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_returnday.Location = New System.Drawing.Point(64, 0)
        Me.t_returnday.Name = "t_returnday"
        Me.t_returnday.Size = New System.Drawing.Size(56, 16)
        Me.t_returnday.TabIndex = 18
        Me.t_returnday.Text = "返却日"
        Me.t_returnday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_lendday
        '
        Me.t_lendday.BackColor = System.Drawing.SystemColors.Control
        Me.t_lendday.Location = New System.Drawing.Point(8, 8)
        Me.t_lendday.Name = "t_lendday"
        Me.t_lendday.Size = New System.Drawing.Size(56, 16)
        Me.t_lendday.TabIndex = 14
        Me.t_lendday.Text = "貸出日"
        Me.t_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.l_m22_sex)
        Me.Pnl_DataList.Controls.Add(Me.l_m02_name)
        Me.Pnl_DataList.Controls.Add(Me.l_m22_name)
        Me.Pnl_DataList.Controls.Add(Me.l_m01_name)
        Me.Pnl_DataList.Controls.Add(Me.l_m14_name)
        Me.Pnl_DataList.Controls.Add(Me.l_m22_code)
        Me.Pnl_DataList.Controls.Add(Me.l_lend_days)
        Me.Pnl_DataList.Controls.Add(Me.l_returnday)
        Me.Pnl_DataList.Controls.Add(Me.l_lendday)
        Me.Pnl_DataList.Location = New System.Drawing.Point(8, 48)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(944, 72)
        Me.Pnl_DataList.TabIndex = 23
        '
        'l_m22_sex
        '
        Me.l_m22_sex.BackColor = System.Drawing.Color.White
        Me.l_m22_sex.Location = New System.Drawing.Point(672, 16)
        Me.l_m22_sex.Name = "l_m22_sex"
        Me.l_m22_sex.Size = New System.Drawing.Size(40, 20)
        Me.l_m22_sex.TabIndex = 17
        Me.l_m22_sex.Text = "性別"
        Me.l_m22_sex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_sex.Visible = False
        '
        'l_m02_name
        '
        Me.l_m02_name.BackColor = System.Drawing.Color.White
        Me.l_m02_name.Location = New System.Drawing.Point(520, 16)
        Me.l_m02_name.Name = "l_m02_name"
        Me.l_m02_name.Size = New System.Drawing.Size(80, 20)
        Me.l_m02_name.TabIndex = 15
        Me.l_m02_name.Text = "組"
        Me.l_m02_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m02_name.Visible = False
        '
        'l_m22_name
        '
        Me.l_m22_name.BackColor = System.Drawing.Color.White
        Me.l_m22_name.Location = New System.Drawing.Point(240, 16)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(176, 20)
        Me.l_m22_name.TabIndex = 14
        Me.l_m22_name.Text = "利用者名"
        Me.l_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_name.Visible = False
        '
        'l_m01_name
        '
        Me.l_m01_name.BackColor = System.Drawing.Color.White
        Me.l_m01_name.Location = New System.Drawing.Point(432, 16)
        Me.l_m01_name.Name = "l_m01_name"
        Me.l_m01_name.Size = New System.Drawing.Size(80, 20)
        Me.l_m01_name.TabIndex = 13
        Me.l_m01_name.Text = "学年"
        Me.l_m01_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m01_name.Visible = False
        '
        'l_m14_name
        '
        Me.l_m14_name.BackColor = System.Drawing.Color.White
        Me.l_m14_name.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m14_name.Location = New System.Drawing.Point(752, 48)
        Me.l_m14_name.Name = "l_m14_name"
        Me.l_m14_name.Size = New System.Drawing.Size(168, 20)
        Me.l_m14_name.TabIndex = 11
        Me.l_m14_name.Text = "利用者区分"
        Me.l_m14_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m14_name.Visible = False
        '
        'l_m22_code
        '
        Me.l_m22_code.BackColor = System.Drawing.Color.White
        Me.l_m22_code.Location = New System.Drawing.Point(176, 40)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(128, 20)
        Me.l_m22_code.TabIndex = 5
        Me.l_m22_code.Text = "利用者番号"
        Me.l_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m22_code.Visible = False
        '
        'l_lend_days
        '
        Me.l_lend_days.BackColor = System.Drawing.Color.White
        Me.l_lend_days.Location = New System.Drawing.Point(136, 16)
        Me.l_lend_days.Name = "l_lend_days"
        Me.l_lend_days.Size = New System.Drawing.Size(80, 20)
        Me.l_lend_days.TabIndex = 7
        Me.l_lend_days.Text = "貸出日数"
        Me.l_lend_days.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_lend_days.Visible = False
        '
        'l_returnday
        '
        Me.l_returnday.BackColor = System.Drawing.Color.White
        Me.l_returnday.Location = New System.Drawing.Point(56, 40)
        Me.l_returnday.Name = "l_returnday"
        Me.l_returnday.Size = New System.Drawing.Size(104, 20)
        Me.l_returnday.TabIndex = 9
        Me.l_returnday.Text = "返却日"
        Me.l_returnday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_returnday.Visible = False
        '
        'l_lendday
        '
        Me.l_lendday.BackColor = System.Drawing.Color.White
        Me.l_lendday.Location = New System.Drawing.Point(8, 16)
        Me.l_lendday.Name = "l_lendday"
        Me.l_lendday.Size = New System.Drawing.Size(104, 20)
        Me.l_lendday.TabIndex = 0
        Me.l_lendday.Text = "貸出日"
        Me.l_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_lendday.Visible = False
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
        Me.VScrlBar_DataList.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 32)
        Me.Label1.TabIndex = 352
        Me.Label1.Text = "蔵書貸出履歴"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_j23_book
        '
        Me.cb_j23_book.Location = New System.Drawing.Point(224, 0)
        Me.cb_j23_book.Name = "cb_j23_book"
        Me.cb_j23_book.Size = New System.Drawing.Size(160, 32)
        Me.cb_j23_book.TabIndex = 353
        Me.cb_j23_book.Text = "複本も表示"
        '
        'BookData1_1
        '
        Me.BookData1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BookData1_1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BookData1_1.Location = New System.Drawing.Point(8, 48)
        Me.BookData1_1.Name = "BookData1_1"
        Me.BookData1_1.Size = New System.Drawing.Size(736, 74)
        Me.BookData1_1.TabIndex = 354
        '
        'cb3_m30_remove
        '
        Me.cb3_m30_remove.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb3_m30_remove.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb3_m30_remove.Items.AddRange(New Object() {"通常", "除籍"})
        Me.cb3_m30_remove.Location = New System.Drawing.Point(872, 88)
        Me.cb3_m30_remove.Name = "cb3_m30_remove"
        Me.cb3_m30_remove.Size = New System.Drawing.Size(96, 21)
        Me.cb3_m30_remove.TabIndex = 356
        Me.cb3_m30_remove.Visible = False
        '
        'lb3_m30_remove
        '
        Me.lb3_m30_remove.Location = New System.Drawing.Point(792, 88)
        Me.lb3_m30_remove.Name = "lb3_m30_remove"
        Me.lb3_m30_remove.Size = New System.Drawing.Size(80, 20)
        Me.lb3_m30_remove.TabIndex = 355
        Me.lb3_m30_remove.Text = "除籍事由"
        Me.lb3_m30_remove.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb3_m30_remove.Visible = False
        '
        'Sys400_11_rireki
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(978, 645)
        Me.Controls.Add(Me.cb3_m30_remove)
        Me.Controls.Add(Me.lb3_m30_remove)
        Me.Controls.Add(Me.BookData1_1)
        Me.Controls.Add(Me.cb_j23_book)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnl_list)
        Me.Controls.Add(Me.bt_jyoseki)
        Me.Controls.Add(Me.cb_disp_bt_jyoseki)
        Me.Controls.Add(Me.bt_print)
        Me.Controls.Add(Me.bt_can)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys400_11_rireki"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "蔵書貸出履歴"
        Me.pnl_list.ResumeLayout(False)
        Me.p_list.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

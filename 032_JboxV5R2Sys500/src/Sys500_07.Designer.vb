Partial Class Sys500_07
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows フォーム デザイナで生成されたコード "

    'この呼び出しは Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_07))
        Me.Sys507Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.l_EntranceDayError = New System.Windows.Forms.Label
        Me.cb_NoCheckEntranceDay = New System.Windows.Forms.CheckBox
        Me.UsrCodeInput = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cb_With_m22_update = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rb_EntranceDay4 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay3 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay1 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay2 = New System.Windows.Forms.RadioButton
        Me.Label20 = New System.Windows.Forms.Label
        Me.i_m22_info = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cb_Sex = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cb_Valid = New System.Windows.Forms.ComboBox
        Me.cb_Graduation = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.UsrNameyInMin = New System.Windows.Forms.TextBox
        Me.UsrNameyInMax = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.bt_ClearCond = New System.Windows.Forms.Button
        Me.UsrModDayE = New System.Windows.Forms.TextBox
        Me.UsrModDayS = New System.Windows.Forms.TextBox
        Me.UsrMakeDayE = New System.Windows.Forms.TextBox
        Me.UsrMakeDayS = New System.Windows.Forms.TextBox
        Me.i_m22_number = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb_m02 = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.UsrCodeInMin = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BtnClr = New System.Windows.Forms.Button
        Me.BtnDel = New System.Windows.Forms.Button
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.cb_m01 = New System.Windows.Forms.ComboBox
        Me.cb_m14 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.UsrCodeInMax = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Pnl_UserList = New System.Windows.Forms.Panel
        Me.BcBk1 = New System.Windows.Forms.Label
        Me.VScrll_UserData = New System.Windows.Forms.VScrollBar
        Me.Pnl_VScrll_UserData = New System.Windows.Forms.Panel
        Me.LblTiIn = New System.Windows.Forms.Label
        Me.LblTiAu = New System.Windows.Forms.Label
        Me.LblTiVl = New System.Windows.Forms.Label
        Me.LblTiGr = New System.Windows.Forms.Label
        Me.LblTiSx = New System.Windows.Forms.Label
        Me.LblTiBt = New System.Windows.Forms.Label
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.LblTiNm = New System.Windows.Forms.Label
        Me.LblTiCl = New System.Windows.Forms.Label
        Me.l_UserCount = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.bt_ModGo = New System.Windows.Forms.Button
        Me.bt_FileOut = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Pnl_UserList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys507Menu08
        '
        Me.Sys507Menu08.Image = CType(resources.GetObject("Sys507Menu08.Image"), System.Drawing.Image)
        Me.Sys507Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys507Menu08.Name = "Sys507Menu08"
        Me.Sys507Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys507Menu08.TabIndex = 27
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.l_EntranceDayError)
        Me.GroupBox1.Controls.Add(Me.cb_NoCheckEntranceDay)
        Me.GroupBox1.Controls.Add(Me.UsrCodeInput)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(968, 264)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変更対象利用者選択"
        '
        'l_EntranceDayError
        '
        Me.l_EntranceDayError.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_EntranceDayError.Location = New System.Drawing.Point(480, 20)
        Me.l_EntranceDayError.Name = "l_EntranceDayError"
        Me.l_EntranceDayError.Size = New System.Drawing.Size(416, 32)
        Me.l_EntranceDayError.TabIndex = 8
        Me.l_EntranceDayError.Text = "登録年度が違います。この利用者は「」です。"
        Me.l_EntranceDayError.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_EntranceDayError.Visible = False
        '
        'cb_NoCheckEntranceDay
        '
        Me.cb_NoCheckEntranceDay.Location = New System.Drawing.Point(288, 24)
        Me.cb_NoCheckEntranceDay.Name = "cb_NoCheckEntranceDay"
        Me.cb_NoCheckEntranceDay.Size = New System.Drawing.Size(184, 24)
        Me.cb_NoCheckEntranceDay.TabIndex = 7
        Me.cb_NoCheckEntranceDay.Text = "登録年度を制限しない"
        '
        'UsrCodeInput
        '
        Me.UsrCodeInput.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrCodeInput.Location = New System.Drawing.Point(152, 24)
        Me.UsrCodeInput.Name = "UsrCodeInput"
        Me.UsrCodeInput.Size = New System.Drawing.Size(112, 22)
        Me.UsrCodeInput.TabIndex = 6
        Me.UsrCodeInput.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cb_With_m22_update)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.i_m22_info)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.cb_Sex)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.cb_Valid)
        Me.GroupBox2.Controls.Add(Me.cb_Graduation)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.UsrNameyInMin)
        Me.GroupBox2.Controls.Add(Me.UsrNameyInMax)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.bt_ClearCond)
        Me.GroupBox2.Controls.Add(Me.UsrModDayE)
        Me.GroupBox2.Controls.Add(Me.UsrModDayS)
        Me.GroupBox2.Controls.Add(Me.UsrMakeDayE)
        Me.GroupBox2.Controls.Add(Me.UsrMakeDayS)
        Me.GroupBox2.Controls.Add(Me.i_m22_number)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.cb_m02)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.UsrCodeInMin)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.BtnClr)
        Me.GroupBox2.Controls.Add(Me.BtnDel)
        Me.GroupBox2.Controls.Add(Me.BtnAdd)
        Me.GroupBox2.Controls.Add(Me.cb_m01)
        Me.GroupBox2.Controls.Add(Me.cb_m14)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.UsrCodeInMax)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(936, 200)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "利用者番号検索"
        '
        'cb_With_m22_update
        '
        Me.cb_With_m22_update.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_With_m22_update.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_With_m22_update.Location = New System.Drawing.Point(744, 80)
        Me.cb_With_m22_update.Name = "cb_With_m22_update"
        Me.cb_With_m22_update.Size = New System.Drawing.Size(184, 24)
        Me.cb_With_m22_update.TabIndex = 46
        Me.cb_With_m22_update.Text = "備考に登録年度を表示"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Panel4.Controls.Add(Me.rb_EntranceDay4)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay3)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay1)
        Me.Panel4.Controls.Add(Me.rb_EntranceDay2)
        Me.Panel4.Location = New System.Drawing.Point(448, 104)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(264, 88)
        Me.Panel4.TabIndex = 45
        '
        'rb_EntranceDay4
        '
        Me.rb_EntranceDay4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay4.Location = New System.Drawing.Point(8, 64)
        Me.rb_EntranceDay4.Name = "rb_EntranceDay4"
        Me.rb_EntranceDay4.Size = New System.Drawing.Size(248, 22)
        Me.rb_EntranceDay4.TabIndex = 42
        Me.rb_EntranceDay4.Text = "登録年度に関係なく"
        Me.rb_EntranceDay4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'rb_EntranceDay3
        '
        Me.rb_EntranceDay3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay3.Location = New System.Drawing.Point(8, 44)
        Me.rb_EntranceDay3.Name = "rb_EntranceDay3"
        Me.rb_EntranceDay3.Size = New System.Drawing.Size(256, 22)
        Me.rb_EntranceDay3.TabIndex = 43
        Me.rb_EntranceDay3.Text = "登録年度はXXXX年XX月"
        Me.rb_EntranceDay3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'rb_EntranceDay1
        '
        Me.rb_EntranceDay1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay1.Location = New System.Drawing.Point(8, 0)
        Me.rb_EntranceDay1.Name = "rb_EntranceDay1"
        Me.rb_EntranceDay1.Size = New System.Drawing.Size(256, 22)
        Me.rb_EntranceDay1.TabIndex = 40
        Me.rb_EntranceDay1.Text = "登録年度は平成XX年度(XXXX/XX)"
        Me.rb_EntranceDay1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'rb_EntranceDay2
        '
        Me.rb_EntranceDay2.Checked = True
        Me.rb_EntranceDay2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay2.Location = New System.Drawing.Point(8, 22)
        Me.rb_EntranceDay2.Name = "rb_EntranceDay2"
        Me.rb_EntranceDay2.Size = New System.Drawing.Size(256, 22)
        Me.rb_EntranceDay2.TabIndex = 41
        Me.rb_EntranceDay2.TabStop = True
        Me.rb_EntranceDay2.Text = "登録年度はXXXX年XX月"
        Me.rb_EntranceDay2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(176, 176)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 22)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "（備考は文字を含む）"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m22_info
        '
        Me.i_m22_info.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m22_info.Location = New System.Drawing.Point(136, 152)
        Me.i_m22_info.Name = "i_m22_info"
        Me.i_m22_info.Size = New System.Drawing.Size(296, 22)
        Me.i_m22_info.TabIndex = 42
        Me.i_m22_info.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 152)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 22)
        Me.Label18.TabIndex = 43
        Me.Label18.Text = "備考"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Sex
        '
        Me.cb_Sex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Sex.Location = New System.Drawing.Point(568, 80)
        Me.cb_Sex.Name = "cb_Sex"
        Me.cb_Sex.Size = New System.Drawing.Size(112, 23)
        Me.cb_Sex.TabIndex = 41
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(488, 80)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 22)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "性別"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Valid
        '
        Me.cb_Valid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Valid.Location = New System.Drawing.Point(760, 56)
        Me.cb_Valid.Name = "cb_Valid"
        Me.cb_Valid.Size = New System.Drawing.Size(112, 23)
        Me.cb_Valid.TabIndex = 39
        '
        'cb_Graduation
        '
        Me.cb_Graduation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Graduation.Location = New System.Drawing.Point(568, 56)
        Me.cb_Graduation.Name = "cb_Graduation"
        Me.cb_Graduation.Size = New System.Drawing.Size(112, 23)
        Me.cb_Graduation.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(720, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 22)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UsrNameyInMin
        '
        Me.UsrNameyInMin.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.UsrNameyInMin.Location = New System.Drawing.Point(568, 32)
        Me.UsrNameyInMin.Name = "UsrNameyInMin"
        Me.UsrNameyInMin.Size = New System.Drawing.Size(128, 22)
        Me.UsrNameyInMin.TabIndex = 32
        Me.UsrNameyInMin.Text = ""
        '
        'UsrNameyInMax
        '
        Me.UsrNameyInMax.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.UsrNameyInMax.Location = New System.Drawing.Point(760, 32)
        Me.UsrNameyInMax.Name = "UsrNameyInMax"
        Me.UsrNameyInMax.Size = New System.Drawing.Size(128, 22)
        Me.UsrNameyInMax.TabIndex = 33
        Me.UsrNameyInMax.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(696, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 22)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "有効区分"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(488, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(104, 22)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "利用区分"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(488, 32)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 22)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "利用者ヨミ"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ClearCond
        '
        Me.bt_ClearCond.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ClearCond.Location = New System.Drawing.Point(808, 104)
        Me.bt_ClearCond.Name = "bt_ClearCond"
        Me.bt_ClearCond.Size = New System.Drawing.Size(120, 32)
        Me.bt_ClearCond.TabIndex = 31
        Me.bt_ClearCond.Text = "検索条件クリア"
        '
        'UsrModDayE
        '
        Me.UsrModDayE.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrModDayE.Location = New System.Drawing.Point(304, 128)
        Me.UsrModDayE.Name = "UsrModDayE"
        Me.UsrModDayE.Size = New System.Drawing.Size(128, 22)
        Me.UsrModDayE.TabIndex = 30
        Me.UsrModDayE.Text = "____/__/__"
        '
        'UsrModDayS
        '
        Me.UsrModDayS.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrModDayS.Location = New System.Drawing.Point(136, 128)
        Me.UsrModDayS.Name = "UsrModDayS"
        Me.UsrModDayS.Size = New System.Drawing.Size(128, 22)
        Me.UsrModDayS.TabIndex = 29
        Me.UsrModDayS.Text = "____/__/__"
        '
        'UsrMakeDayE
        '
        Me.UsrMakeDayE.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrMakeDayE.Location = New System.Drawing.Point(304, 104)
        Me.UsrMakeDayE.Name = "UsrMakeDayE"
        Me.UsrMakeDayE.Size = New System.Drawing.Size(128, 22)
        Me.UsrMakeDayE.TabIndex = 28
        Me.UsrMakeDayE.Text = "____/__/__"
        '
        'UsrMakeDayS
        '
        Me.UsrMakeDayS.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrMakeDayS.Location = New System.Drawing.Point(136, 104)
        Me.UsrMakeDayS.Name = "UsrMakeDayS"
        Me.UsrMakeDayS.Size = New System.Drawing.Size(128, 22)
        Me.UsrMakeDayS.TabIndex = 27
        Me.UsrMakeDayS.Text = "____/__/__"
        '
        'i_m22_number
        '
        Me.i_m22_number.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m22_number.Location = New System.Drawing.Point(376, 80)
        Me.i_m22_number.Name = "i_m22_number"
        Me.i_m22_number.Size = New System.Drawing.Size(56, 22)
        Me.i_m22_number.TabIndex = 26
        Me.i_m22_number.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(272, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 22)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(272, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 22)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(272, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 22)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "～"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(432, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 22)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "番"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(352, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 22)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "組"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_m02
        '
        Me.cb_m02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m02.Location = New System.Drawing.Point(264, 80)
        Me.cb_m02.Name = "cb_m02"
        Me.cb_m02.Size = New System.Drawing.Size(88, 23)
        Me.cb_m02.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(224, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 22)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "年"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UsrCodeInMin
        '
        Me.UsrCodeInMin.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrCodeInMin.Location = New System.Drawing.Point(136, 32)
        Me.UsrCodeInMin.Name = "UsrCodeInMin"
        Me.UsrCodeInMin.Size = New System.Drawing.Size(128, 22)
        Me.UsrCodeInMin.TabIndex = 2
        Me.UsrCodeInMin.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 22)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "更新日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 22)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "登録日"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnClr
        '
        Me.BtnClr.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClr.Location = New System.Drawing.Point(864, 152)
        Me.BtnClr.Name = "BtnClr"
        Me.BtnClr.Size = New System.Drawing.Size(64, 32)
        Me.BtnClr.TabIndex = 17
        Me.BtnClr.Text = "クリア"
        '
        'BtnDel
        '
        Me.BtnDel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDel.Location = New System.Drawing.Point(792, 152)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(64, 32)
        Me.BtnDel.TabIndex = 16
        Me.BtnDel.Text = "除外"
        '
        'BtnAdd
        '
        Me.BtnAdd.BackColor = System.Drawing.SystemColors.Control
        Me.BtnAdd.Location = New System.Drawing.Point(720, 152)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(64, 32)
        Me.BtnAdd.TabIndex = 15
        Me.BtnAdd.Text = "追加"
        '
        'cb_m01
        '
        Me.cb_m01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m01.Location = New System.Drawing.Point(136, 80)
        Me.cb_m01.Name = "cb_m01"
        Me.cb_m01.Size = New System.Drawing.Size(88, 23)
        Me.cb_m01.TabIndex = 8
        '
        'cb_m14
        '
        Me.cb_m14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m14.Location = New System.Drawing.Point(136, 56)
        Me.cb_m14.Name = "cb_m14"
        Me.cb_m14.Size = New System.Drawing.Size(128, 23)
        Me.cb_m14.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 22)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "利用者グループ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 22)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "学年・組・番号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "利用者番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UsrCodeInMax
        '
        Me.UsrCodeInMax.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.UsrCodeInMax.Location = New System.Drawing.Point(304, 32)
        Me.UsrCodeInMax.Name = "UsrCodeInMax"
        Me.UsrCodeInMax.Size = New System.Drawing.Size(128, 22)
        Me.UsrCodeInMax.TabIndex = 3
        Me.UsrCodeInMax.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "利用者番号入力"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pnl_UserList
        '
        Me.Pnl_UserList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_UserList.Controls.Add(Me.BcBk1)
        Me.Pnl_UserList.Controls.Add(Me.VScrll_UserData)
        Me.Pnl_UserList.Controls.Add(Me.Pnl_VScrll_UserData)
        Me.Pnl_UserList.Controls.Add(Me.LblTiIn)
        Me.Pnl_UserList.Controls.Add(Me.LblTiAu)
        Me.Pnl_UserList.Controls.Add(Me.LblTiVl)
        Me.Pnl_UserList.Controls.Add(Me.LblTiGr)
        Me.Pnl_UserList.Controls.Add(Me.LblTiSx)
        Me.Pnl_UserList.Controls.Add(Me.LblTiBt)
        Me.Pnl_UserList.Controls.Add(Me.LblTiCd)
        Me.Pnl_UserList.Controls.Add(Me.LblTiNm)
        Me.Pnl_UserList.Controls.Add(Me.LblTiCl)
        Me.Pnl_UserList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserList.Location = New System.Drawing.Point(24, 376)
        Me.Pnl_UserList.Name = "Pnl_UserList"
        Me.Pnl_UserList.Size = New System.Drawing.Size(968, 344)
        Me.Pnl_UserList.TabIndex = 40
        '
        'BcBk1
        '
        Me.BcBk1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BcBk1.Location = New System.Drawing.Point(200, 144)
        Me.BcBk1.Name = "BcBk1"
        Me.BcBk1.Size = New System.Drawing.Size(88, 22)
        Me.BcBk1.TabIndex = 45
        Me.BcBk1.Text = "利用者コード"
        Me.BcBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BcBk1.Visible = False
        '
        'VScrll_UserData
        '
        Me.VScrll_UserData.Location = New System.Drawing.Point(944, 176)
        Me.VScrll_UserData.Name = "VScrll_UserData"
        Me.VScrll_UserData.Size = New System.Drawing.Size(16, 88)
        Me.VScrll_UserData.TabIndex = 38
        '
        'Pnl_VScrll_UserData
        '
        Me.Pnl_VScrll_UserData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Pnl_VScrll_UserData.Location = New System.Drawing.Point(944, 8)
        Me.Pnl_VScrll_UserData.Name = "Pnl_VScrll_UserData"
        Me.Pnl_VScrll_UserData.Size = New System.Drawing.Size(16, 216)
        Me.Pnl_VScrll_UserData.TabIndex = 44
        '
        'LblTiIn
        '
        Me.LblTiIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiIn.Location = New System.Drawing.Point(688, 72)
        Me.LblTiIn.Name = "LblTiIn"
        Me.LblTiIn.Size = New System.Drawing.Size(248, 22)
        Me.LblTiIn.TabIndex = 43
        Me.LblTiIn.Text = "備考"
        Me.LblTiIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiAu
        '
        Me.LblTiAu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiAu.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTiAu.Location = New System.Drawing.Point(616, 56)
        Me.LblTiAu.Name = "LblTiAu"
        Me.LblTiAu.Size = New System.Drawing.Size(72, 22)
        Me.LblTiAu.TabIndex = 42
        Me.LblTiAu.Text = "グループ"
        Me.LblTiAu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiVl
        '
        Me.LblTiVl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiVl.Location = New System.Drawing.Point(568, 40)
        Me.LblTiVl.Name = "LblTiVl"
        Me.LblTiVl.Size = New System.Drawing.Size(48, 22)
        Me.LblTiVl.TabIndex = 41
        Me.LblTiVl.Text = "有効"
        Me.LblTiVl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiGr
        '
        Me.LblTiGr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiGr.Location = New System.Drawing.Point(520, 32)
        Me.LblTiGr.Name = "LblTiGr"
        Me.LblTiGr.Size = New System.Drawing.Size(48, 22)
        Me.LblTiGr.TabIndex = 40
        Me.LblTiGr.Text = "区分"
        Me.LblTiGr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiSx
        '
        Me.LblTiSx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiSx.Location = New System.Drawing.Point(472, 24)
        Me.LblTiSx.Name = "LblTiSx"
        Me.LblTiSx.Size = New System.Drawing.Size(48, 22)
        Me.LblTiSx.TabIndex = 39
        Me.LblTiSx.Text = "性別"
        Me.LblTiSx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiBt
        '
        Me.LblTiBt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiBt.Location = New System.Drawing.Point(0, 16)
        Me.LblTiBt.Name = "LblTiBt"
        Me.LblTiBt.Size = New System.Drawing.Size(40, 18)
        Me.LblTiBt.TabIndex = 31
        Me.LblTiBt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiCd
        '
        Me.LblTiCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCd.Location = New System.Drawing.Point(40, 32)
        Me.LblTiCd.Name = "LblTiCd"
        Me.LblTiCd.Size = New System.Drawing.Size(88, 18)
        Me.LblTiCd.TabIndex = 32
        Me.LblTiCd.Text = "利用者コード"
        Me.LblTiCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiNm
        '
        Me.LblTiNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiNm.Location = New System.Drawing.Point(128, 24)
        Me.LblTiNm.Name = "LblTiNm"
        Me.LblTiNm.Size = New System.Drawing.Size(192, 22)
        Me.LblTiNm.TabIndex = 33
        Me.LblTiNm.Text = "利用者名"
        Me.LblTiNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiCl
        '
        Me.LblTiCl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCl.Location = New System.Drawing.Point(320, 16)
        Me.LblTiCl.Name = "LblTiCl"
        Me.LblTiCl.Size = New System.Drawing.Size(152, 22)
        Me.LblTiCl.TabIndex = 34
        Me.LblTiCl.Text = "年組番号"
        Me.LblTiCl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_UserCount
        '
        Me.l_UserCount.Location = New System.Drawing.Point(912, 352)
        Me.l_UserCount.Name = "l_UserCount"
        Me.l_UserCount.Size = New System.Drawing.Size(64, 22)
        Me.l_UserCount.TabIndex = 41
        Me.l_UserCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(840, 352)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 22)
        Me.Label19.TabIndex = 42
        Me.Label19.Text = "対象者数"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ModGo
        '
        Me.bt_ModGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ModGo.Location = New System.Drawing.Point(536, 344)
        Me.bt_ModGo.Name = "bt_ModGo"
        Me.bt_ModGo.Size = New System.Drawing.Size(120, 32)
        Me.bt_ModGo.TabIndex = 43
        Me.bt_ModGo.Text = "変更内容設定"
        '
        'bt_FileOut
        '
        Me.bt_FileOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bt_FileOut.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_FileOut.ForeColor = System.Drawing.Color.White
        Me.bt_FileOut.Location = New System.Drawing.Point(672, 344)
        Me.bt_FileOut.Name = "bt_FileOut"
        Me.bt_FileOut.Size = New System.Drawing.Size(120, 32)
        Me.bt_FileOut.TabIndex = 44
        Me.bt_FileOut.Text = "ファイル出力"
        Me.bt_FileOut.Visible = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(368, 40)
        Me.Label21.TabIndex = 112
        Me.Label21.Text = "利用者一括変更"
        '
        'Sys500_07
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.bt_FileOut)
        Me.Controls.Add(Me.bt_ModGo)
        Me.Controls.Add(Me.l_UserCount)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Pnl_UserList)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys507Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_07"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Pnl_UserList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents Sys507Menu08 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UsrCodeInput As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_ClearCond As System.Windows.Forms.Button
    Friend WithEvents UsrModDayE As System.Windows.Forms.TextBox
    Friend WithEvents UsrModDayS As System.Windows.Forms.TextBox
    Friend WithEvents UsrMakeDayE As System.Windows.Forms.TextBox
    Friend WithEvents UsrMakeDayS As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UsrCodeInMin As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnClr As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UsrCodeInMax As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UsrNameyInMin As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents UsrNameyInMax As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents VScrll_UserData As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_VScrll_UserData As System.Windows.Forms.Panel
    Friend WithEvents LblTiIn As System.Windows.Forms.Label
    Friend WithEvents LblTiAu As System.Windows.Forms.Label
    Friend WithEvents LblTiVl As System.Windows.Forms.Label
    Friend WithEvents LblTiGr As System.Windows.Forms.Label
    Friend WithEvents LblTiSx As System.Windows.Forms.Label
    Friend WithEvents LblTiBt As System.Windows.Forms.Label
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents LblTiNm As System.Windows.Forms.Label
    Friend WithEvents LblTiCl As System.Windows.Forms.Label
    Friend WithEvents Pnl_UserList As System.Windows.Forms.Panel
    Friend WithEvents BcBk1 As System.Windows.Forms.Label
    Friend WithEvents l_UserCount As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cb_Sex As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Valid As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Graduation As System.Windows.Forms.ComboBox
    Friend WithEvents cb_m02 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_m01 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m22_number As System.Windows.Forms.TextBox
    Friend WithEvents cb_m14 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_ModGo As System.Windows.Forms.Button
    Friend WithEvents i_m22_info As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rb_EntranceDay1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay2 As System.Windows.Forms.RadioButton
    Friend WithEvents cb_NoCheckEntranceDay As System.Windows.Forms.CheckBox
    Friend WithEvents rb_EntranceDay4 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay3 As System.Windows.Forms.RadioButton
    Friend WithEvents l_EntranceDayError As System.Windows.Forms.Label
    Friend WithEvents bt_FileOut As System.Windows.Forms.Button
    Friend WithEvents cb_With_m22_update As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label

End Class

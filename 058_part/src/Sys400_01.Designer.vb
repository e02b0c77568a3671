Partial Class Sys400_01
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Friend WithEvents Sys701Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents i_m31_code As System.Windows.Forms.ComboBox
    Friend WithEvents i_m05_code As System.Windows.Forms.ComboBox
    Friend WithEvents l_m31_code As System.Windows.Forms.Label
    Friend WithEvents l_m05_code As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Check_AddLoss As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_return As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_lend As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_lending As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_AddUnknown As System.Windows.Forms.CheckBox
    Friend WithEvents cb_LocationOnly As System.Windows.Forms.CheckBox
    Friend WithEvents l_BookCount_Checked As System.Windows.Forms.Label
    Friend WithEvents l_BookCount_Left As System.Windows.Forms.Label
    Friend WithEvents l_BookCount_All As System.Windows.Forms.Label
    Friend WithEvents i_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_ListError As System.Windows.Forms.Button
    Friend WithEvents bt_listUnckeck As System.Windows.Forms.Button
    Friend WithEvents bt_ListChecked As System.Windows.Forms.Button
    Friend WithEvents bt_ListAll As System.Windows.Forms.Button
    Friend WithEvents grp_Cond As System.Windows.Forms.GroupBox
    Friend WithEvents pnl_ResList As System.Windows.Forms.Panel
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_j23_rname As System.Windows.Forms.Label
    Friend WithEvents l_m05_name As System.Windows.Forms.Label
    Friend WithEvents l_m31_name As System.Windows.Forms.Label
    Friend WithEvents l_status As System.Windows.Forms.Label
    Friend WithEvents l_ISBN As System.Windows.Forms.Label
    Friend WithEvents bt_CheckFromFile As System.Windows.Forms.Button
    Friend WithEvents l_checkdate As System.Windows.Forms.Label
    Friend WithEvents l_LocationOnly As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents i_ISBNx As System.Windows.Forms.Label
    Friend WithEvents i_m30_ISBN As System.Windows.Forms.TextBox
    Friend WithEvents l_m30_isbn As System.Windows.Forms.Label
    Friend WithEvents i_CheckDate_s As Date_YYYYMMDD
    Friend WithEvents i_CheckDate_e As Date_YYYYMMDD
    Friend WithEvents bt_CheckCount As System.Windows.Forms.Button
    Friend WithEvents l_DateError As System.Windows.Forms.Label
    Friend WithEvents cb_Check_newbook As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_receiveday As System.Windows.Forms.CheckBox
    Friend WithEvents bt_unknown As System.Windows.Forms.Button
    Friend WithEvents cb_unknown_bt_on As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents bt_Help As System.Windows.Forms.Button
    Friend WithEvents bt_SaveDate As System.Windows.Forms.Button
    Friend WithEvents bt_ClearDate As System.Windows.Forms.Button
    Friend WithEvents bt_Help_01 As System.Windows.Forms.Button
    Friend WithEvents bt_Help_02 As System.Windows.Forms.Button
    Friend WithEvents bt_Help_03 As System.Windows.Forms.Button
    Friend WithEvents bt_Help_04 As System.Windows.Forms.Button
    Friend WithEvents bt_Help_05 As System.Windows.Forms.Button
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
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_01))
        Me.Sys701Menu08 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.grp_Cond = New System.Windows.Forms.GroupBox
        Me.l_DateError = New System.Windows.Forms.Label
        Me.bt_ClearDate = New System.Windows.Forms.Button
        Me.bt_SaveDate = New System.Windows.Forms.Button
        Me.cb_Check_AddUnknown = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cb_Check_receiveday = New System.Windows.Forms.CheckBox
        Me.bt_CheckCount = New System.Windows.Forms.Button
        Me.i_CheckDate_e = New Date_YYYYMMDD
        Me.l_LocationOnly = New System.Windows.Forms.Label
        Me.cb_Check_newbook = New System.Windows.Forms.CheckBox
        Me.cb_Check_lending = New System.Windows.Forms.CheckBox
        Me.i_m31_code = New System.Windows.Forms.ComboBox
        Me.i_m05_code = New System.Windows.Forms.ComboBox
        Me.l_m31_code = New System.Windows.Forms.Label
        Me.l_m05_code = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_Check_AddLoss = New System.Windows.Forms.CheckBox
        Me.cb_Check_return = New System.Windows.Forms.CheckBox
        Me.cb_Check_lend = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.l_BookCount_All = New System.Windows.Forms.Label
        Me.cb_LocationOnly = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_BookCount_Checked = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.l_BookCount_Left = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.i_CheckDate_s = New Date_YYYYMMDD
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.i_m30_ISBN = New System.Windows.Forms.TextBox
        Me.i_ISBNx = New System.Windows.Forms.Label
        Me.l_ISBN = New System.Windows.Forms.Label
        Me.i_m30_code = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.bt_CheckFromFile = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.pnl_ResList = New System.Windows.Forms.Panel
        Me.l_checkdate = New System.Windows.Forms.Label
        Me.l_m30_isbn = New System.Windows.Forms.Label
        Me.l_status = New System.Windows.Forms.Label
        Me.l_m31_name = New System.Windows.Forms.Label
        Me.l_m05_name = New System.Windows.Forms.Label
        Me.l_j23_rname = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.bt_ListAll = New System.Windows.Forms.Button
        Me.bt_ListChecked = New System.Windows.Forms.Button
        Me.bt_listUnckeck = New System.Windows.Forms.Button
        Me.bt_ListError = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bt_unknown = New System.Windows.Forms.Button
        Me.cb_unknown_bt_on = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.bt_Help = New System.Windows.Forms.Button
        Me.bt_Help_01 = New System.Windows.Forms.Button
        Me.bt_Help_02 = New System.Windows.Forms.Button
        Me.bt_Help_03 = New System.Windows.Forms.Button
        Me.bt_Help_04 = New System.Windows.Forms.Button
        Me.bt_Help_05 = New System.Windows.Forms.Button
        Me.grp_Cond.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnl_ResList.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys701Menu08
        '
        Me.Sys701Menu08.Image = CType(resources.GetObject("Sys701Menu08.Image"), System.Drawing.Image)
        Me.Sys701Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys701Menu08.Name = "Sys701Menu08"
        Me.Sys701Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys701Menu08.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(864, 24)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "蔵書の点検をします。点検は指定期間に指定場所で本があることを確認する作業です。"
        '
        'grp_Cond
        '
        Me.grp_Cond.Controls.Add(Me.l_DateError)
        Me.grp_Cond.Controls.Add(Me.bt_ClearDate)
        Me.grp_Cond.Controls.Add(Me.bt_SaveDate)
        Me.grp_Cond.Controls.Add(Me.cb_Check_AddUnknown)
        Me.grp_Cond.Controls.Add(Me.Label12)
        Me.grp_Cond.Controls.Add(Me.Label11)
        Me.grp_Cond.Controls.Add(Me.cb_Check_receiveday)
        Me.grp_Cond.Controls.Add(Me.bt_CheckCount)
        Me.grp_Cond.Controls.Add(Me.i_CheckDate_e)
        Me.grp_Cond.Controls.Add(Me.l_LocationOnly)
        Me.grp_Cond.Controls.Add(Me.cb_Check_newbook)
        Me.grp_Cond.Controls.Add(Me.cb_Check_lending)
        Me.grp_Cond.Controls.Add(Me.i_m31_code)
        Me.grp_Cond.Controls.Add(Me.i_m05_code)
        Me.grp_Cond.Controls.Add(Me.l_m31_code)
        Me.grp_Cond.Controls.Add(Me.l_m05_code)
        Me.grp_Cond.Controls.Add(Me.Label4)
        Me.grp_Cond.Controls.Add(Me.cb_Check_AddLoss)
        Me.grp_Cond.Controls.Add(Me.cb_Check_return)
        Me.grp_Cond.Controls.Add(Me.cb_Check_lend)
        Me.grp_Cond.Controls.Add(Me.Label9)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_All)
        Me.grp_Cond.Controls.Add(Me.cb_LocationOnly)
        Me.grp_Cond.Controls.Add(Me.Label6)
        Me.grp_Cond.Controls.Add(Me.Label1)
        Me.grp_Cond.Controls.Add(Me.Label3)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_Checked)
        Me.grp_Cond.Controls.Add(Me.Label8)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_Left)
        Me.grp_Cond.Controls.Add(Me.Label10)
        Me.grp_Cond.Controls.Add(Me.i_CheckDate_s)
        Me.grp_Cond.Location = New System.Drawing.Point(24, 96)
        Me.grp_Cond.Name = "grp_Cond"
        Me.grp_Cond.Size = New System.Drawing.Size(968, 156)
        Me.grp_Cond.TabIndex = 16
        Me.grp_Cond.TabStop = False
        Me.grp_Cond.Text = "指定期間・内容"
        '
        'l_DateError
        '
        Me.l_DateError.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_DateError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_DateError.Location = New System.Drawing.Point(432, 8)
        Me.l_DateError.Name = "l_DateError"
        Me.l_DateError.Size = New System.Drawing.Size(304, 40)
        Me.l_DateError.TabIndex = 68
        Me.l_DateError.Visible = False
        '
        'bt_ClearDate
        '
        Me.bt_ClearDate.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ClearDate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_ClearDate.Location = New System.Drawing.Point(536, 24)
        Me.bt_ClearDate.Name = "bt_ClearDate"
        Me.bt_ClearDate.Size = New System.Drawing.Size(80, 24)
        Me.bt_ClearDate.TabIndex = 73
        Me.bt_ClearDate.Text = "日付を消す"
        '
        'bt_SaveDate
        '
        Me.bt_SaveDate.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SaveDate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SaveDate.Location = New System.Drawing.Point(440, 24)
        Me.bt_SaveDate.Name = "bt_SaveDate"
        Me.bt_SaveDate.Size = New System.Drawing.Size(80, 24)
        Me.bt_SaveDate.TabIndex = 72
        Me.bt_SaveDate.Text = "日付を保存"
        '
        'cb_Check_AddUnknown
        '
        Me.cb_Check_AddUnknown.Checked = True
        Me.cb_Check_AddUnknown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_AddUnknown.Location = New System.Drawing.Point(152, 104)
        Me.cb_Check_AddUnknown.Name = "cb_Check_AddUnknown"
        Me.cb_Check_AddUnknown.Size = New System.Drawing.Size(128, 24)
        Me.cb_Check_AddUnknown.TabIndex = 58
        Me.cb_Check_AddUnknown.Text = "不明本も対象"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 22)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "点検対象追加"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label11.Location = New System.Drawing.Point(576, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 24)
        Me.Label11.TabIndex = 70
        Me.Label11.Text = "注"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_Check_receiveday
        '
        Me.cb_Check_receiveday.Location = New System.Drawing.Point(440, 68)
        Me.cb_Check_receiveday.Name = "cb_Check_receiveday"
        Me.cb_Check_receiveday.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_receiveday.TabIndex = 69
        Me.cb_Check_receiveday.Text = "受入を点検とする"
        '
        'bt_CheckCount
        '
        Me.bt_CheckCount.BackColor = System.Drawing.SystemColors.Control
        Me.bt_CheckCount.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_CheckCount.Location = New System.Drawing.Point(384, 24)
        Me.bt_CheckCount.Name = "bt_CheckCount"
        Me.bt_CheckCount.Size = New System.Drawing.Size(40, 24)
        Me.bt_CheckCount.TabIndex = 67
        Me.bt_CheckCount.Text = "確認"
        '
        'i_CheckDate_e
        '
        Me.i_CheckDate_e.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_CheckDate_e.Location = New System.Drawing.Point(280, 24)
        Me.i_CheckDate_e.Name = "i_CheckDate_e"
        Me.i_CheckDate_e.Size = New System.Drawing.Size(96, 23)
        Me.i_CheckDate_e.TabIndex = 66
        '
        'l_LocationOnly
        '
        Me.l_LocationOnly.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LocationOnly.ForeColor = System.Drawing.Color.Red
        Me.l_LocationOnly.Location = New System.Drawing.Point(752, 88)
        Me.l_LocationOnly.Name = "l_LocationOnly"
        Me.l_LocationOnly.Size = New System.Drawing.Size(192, 24)
        Me.l_LocationOnly.TabIndex = 65
        Me.l_LocationOnly.Text = "場所限定中"
        Me.l_LocationOnly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LocationOnly.Visible = False
        '
        'cb_Check_newbook
        '
        Me.cb_Check_newbook.Location = New System.Drawing.Point(440, 48)
        Me.cb_Check_newbook.Name = "cb_Check_newbook"
        Me.cb_Check_newbook.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_newbook.TabIndex = 64
        Me.cb_Check_newbook.Text = "新着を点検とする"
        '
        'cb_Check_lending
        '
        Me.cb_Check_lending.Checked = True
        Me.cb_Check_lending.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_lending.Location = New System.Drawing.Point(288, 48)
        Me.cb_Check_lending.Name = "cb_Check_lending"
        Me.cb_Check_lending.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_lending.TabIndex = 59
        Me.cb_Check_lending.Text = "貸出中を点検とする"
        '
        'i_m31_code
        '
        Me.i_m31_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m31_code.Location = New System.Drawing.Point(496, 128)
        Me.i_m31_code.Name = "i_m31_code"
        Me.i_m31_code.Size = New System.Drawing.Size(224, 23)
        Me.i_m31_code.TabIndex = 55
        '
        'i_m05_code
        '
        Me.i_m05_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m05_code.Location = New System.Drawing.Point(192, 128)
        Me.i_m05_code.Name = "i_m05_code"
        Me.i_m05_code.Size = New System.Drawing.Size(224, 23)
        Me.i_m05_code.TabIndex = 54
        '
        'l_m31_code
        '
        Me.l_m31_code.Location = New System.Drawing.Point(424, 128)
        Me.l_m31_code.Name = "l_m31_code"
        Me.l_m31_code.Size = New System.Drawing.Size(80, 22)
        Me.l_m31_code.TabIndex = 53
        Me.l_m31_code.Text = "排架場所"
        Me.l_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m05_code
        '
        Me.l_m05_code.Location = New System.Drawing.Point(152, 128)
        Me.l_m05_code.Name = "l_m05_code"
        Me.l_m05_code.Size = New System.Drawing.Size(40, 22)
        Me.l_m05_code.TabIndex = 52
        Me.l_m05_code.Text = "場所"
        Me.l_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(256, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Check_AddLoss
        '
        Me.cb_Check_AddLoss.Location = New System.Drawing.Point(288, 104)
        Me.cb_Check_AddLoss.Name = "cb_Check_AddLoss"
        Me.cb_Check_AddLoss.Size = New System.Drawing.Size(128, 24)
        Me.cb_Check_AddLoss.TabIndex = 18
        Me.cb_Check_AddLoss.Text = "紛失本も対象"
        '
        'cb_Check_return
        '
        Me.cb_Check_return.Checked = True
        Me.cb_Check_return.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_return.Location = New System.Drawing.Point(152, 68)
        Me.cb_Check_return.Name = "cb_Check_return"
        Me.cb_Check_return.Size = New System.Drawing.Size(136, 24)
        Me.cb_Check_return.TabIndex = 17
        Me.cb_Check_return.Text = "返却を点検とする"
        '
        'cb_Check_lend
        '
        Me.cb_Check_lend.Checked = True
        Me.cb_Check_lend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_lend.Location = New System.Drawing.Point(152, 48)
        Me.cb_Check_lend.Name = "cb_Check_lend"
        Me.cb_Check_lend.Size = New System.Drawing.Size(136, 24)
        Me.cb_Check_lend.TabIndex = 16
        Me.cb_Check_lend.Text = "貸出を点検とする"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(744, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 22)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "点検総冊数"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_BookCount_All
        '
        Me.l_BookCount_All.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_All.Location = New System.Drawing.Point(864, 16)
        Me.l_BookCount_All.Name = "l_BookCount_All"
        Me.l_BookCount_All.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_All.TabIndex = 61
        Me.l_BookCount_All.Text = "xxx"
        Me.l_BookCount_All.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cb_LocationOnly
        '
        Me.cb_LocationOnly.Checked = True
        Me.cb_LocationOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_LocationOnly.Location = New System.Drawing.Point(736, 128)
        Me.cb_LocationOnly.Name = "cb_LocationOnly"
        Me.cb_LocationOnly.Size = New System.Drawing.Size(216, 24)
        Me.cb_LocationOnly.TabIndex = 60
        Me.cb_LocationOnly.Text = "冊数の表示を場所限定でする"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 22)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "場所限定"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 32)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "点検とみなす作業"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "指定期間"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_BookCount_Checked
        '
        Me.l_BookCount_Checked.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_Checked.Location = New System.Drawing.Point(864, 40)
        Me.l_BookCount_Checked.Name = "l_BookCount_Checked"
        Me.l_BookCount_Checked.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_Checked.TabIndex = 18
        Me.l_BookCount_Checked.Text = "xxx"
        Me.l_BookCount_Checked.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(744, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 22)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "点検済冊数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_BookCount_Left
        '
        Me.l_BookCount_Left.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_Left.Location = New System.Drawing.Point(864, 64)
        Me.l_BookCount_Left.Name = "l_BookCount_Left"
        Me.l_BookCount_Left.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_Left.TabIndex = 20
        Me.l_BookCount_Left.Text = "xxx"
        Me.l_BookCount_Left.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(744, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 22)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "未点検冊数"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_CheckDate_s
        '
        Me.i_CheckDate_s.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_CheckDate_s.Location = New System.Drawing.Point(152, 24)
        Me.i_CheckDate_s.Name = "i_CheckDate_s"
        Me.i_CheckDate_s.Size = New System.Drawing.Size(96, 23)
        Me.i_CheckDate_s.TabIndex = 21
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.i_m30_ISBN)
        Me.GroupBox2.Controls.Add(Me.i_ISBNx)
        Me.GroupBox2.Controls.Add(Me.l_ISBN)
        Me.GroupBox2.Controls.Add(Me.i_m30_code)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 256)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 80)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "点検蔵書入力"
        '
        'i_m30_ISBN
        '
        Me.i_m30_ISBN.Location = New System.Drawing.Point(152, 48)
        Me.i_m30_ISBN.Name = "i_m30_ISBN"
        Me.i_m30_ISBN.ReadOnly = True
        Me.i_m30_ISBN.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_ISBN.TabIndex = 22
        Me.i_m30_ISBN.Text = ""
        Me.i_m30_ISBN.Visible = False
        '
        'i_ISBNx
        '
        Me.i_ISBNx.Location = New System.Drawing.Point(320, 24)
        Me.i_ISBNx.Name = "i_ISBNx"
        Me.i_ISBNx.Size = New System.Drawing.Size(136, 22)
        Me.i_ISBNx.TabIndex = 21
        Me.i_ISBNx.Text = "ＩＳＢＮ"
        Me.i_ISBNx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.i_ISBNx.Visible = False
        '
        'l_ISBN
        '
        Me.l_ISBN.Location = New System.Drawing.Point(40, 48)
        Me.l_ISBN.Name = "l_ISBN"
        Me.l_ISBN.Size = New System.Drawing.Size(96, 22)
        Me.l_ISBN.TabIndex = 20
        Me.l_ISBN.Text = "ＩＳＢＮ"
        Me.l_ISBN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_ISBN.Visible = False
        '
        'i_m30_code
        '
        Me.i_m30_code.Location = New System.Drawing.Point(152, 24)
        Me.i_m30_code.Name = "i_m30_code"
        Me.i_m30_code.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_code.TabIndex = 1
        Me.i_m30_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(40, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 22)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "蔵書番号"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_CheckFromFile
        '
        Me.bt_CheckFromFile.BackColor = System.Drawing.SystemColors.Control
        Me.bt_CheckFromFile.Location = New System.Drawing.Point(24, 32)
        Me.bt_CheckFromFile.Name = "bt_CheckFromFile"
        Me.bt_CheckFromFile.Size = New System.Drawing.Size(128, 24)
        Me.bt_CheckFromFile.TabIndex = 16
        Me.bt_CheckFromFile.Text = "ファイルから読込"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pnl_ResList)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 344)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(968, 304)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "点検リスト"
        '
        'pnl_ResList
        '
        Me.pnl_ResList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_ResList.Controls.Add(Me.l_checkdate)
        Me.pnl_ResList.Controls.Add(Me.l_m30_isbn)
        Me.pnl_ResList.Controls.Add(Me.l_status)
        Me.pnl_ResList.Controls.Add(Me.l_m31_name)
        Me.pnl_ResList.Controls.Add(Me.l_m05_name)
        Me.pnl_ResList.Controls.Add(Me.l_j23_rname)
        Me.pnl_ResList.Controls.Add(Me.l_m30_code)
        Me.pnl_ResList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_ResList.Location = New System.Drawing.Point(16, 24)
        Me.pnl_ResList.Name = "pnl_ResList"
        Me.pnl_ResList.Size = New System.Drawing.Size(928, 264)
        Me.pnl_ResList.TabIndex = 1
        '
        'l_checkdate
        '
        Me.l_checkdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_checkdate.Location = New System.Drawing.Point(1, 1)
        Me.l_checkdate.Name = "l_checkdate"
        Me.l_checkdate.Size = New System.Drawing.Size(126, 15)
        Me.l_checkdate.TabIndex = 8
        Me.l_checkdate.Text = "点検日時"
        Me.l_checkdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_isbn
        '
        Me.l_m30_isbn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m30_isbn.Location = New System.Drawing.Point(264, 1)
        Me.l_m30_isbn.Name = "l_m30_isbn"
        Me.l_m30_isbn.Size = New System.Drawing.Size(51, 15)
        Me.l_m30_isbn.TabIndex = 7
        Me.l_m30_isbn.Text = "ISBN"
        Me.l_m30_isbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_status
        '
        Me.l_status.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_status.Location = New System.Drawing.Point(830, 1)
        Me.l_status.Name = "l_status"
        Me.l_status.Size = New System.Drawing.Size(97, 15)
        Me.l_status.TabIndex = 5
        Me.l_status.Text = "状態"
        Me.l_status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m31_name
        '
        Me.l_m31_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m31_name.Location = New System.Drawing.Point(692, 1)
        Me.l_m31_name.Name = "l_m31_name"
        Me.l_m31_name.Size = New System.Drawing.Size(137, 15)
        Me.l_m31_name.TabIndex = 4
        Me.l_m31_name.Text = "排架場所"
        Me.l_m31_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m05_name
        '
        Me.l_m05_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m05_name.Location = New System.Drawing.Point(572, 1)
        Me.l_m05_name.Name = "l_m05_name"
        Me.l_m05_name.Size = New System.Drawing.Size(119, 15)
        Me.l_m05_name.TabIndex = 3
        Me.l_m05_name.Text = "場所"
        Me.l_m05_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_rname
        '
        Me.l_j23_rname.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_j23_rname.Location = New System.Drawing.Point(316, 1)
        Me.l_j23_rname.Name = "l_j23_rname"
        Me.l_j23_rname.Size = New System.Drawing.Size(255, 15)
        Me.l_j23_rname.TabIndex = 1
        Me.l_j23_rname.Text = "書名"
        Me.l_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m30_code.Location = New System.Drawing.Point(128, 1)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(135, 15)
        Me.l_m30_code.TabIndex = 0
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.bt_ListAll)
        Me.GroupBox4.Controls.Add(Me.bt_ListChecked)
        Me.GroupBox4.Controls.Add(Me.bt_listUnckeck)
        Me.GroupBox4.Controls.Add(Me.bt_ListError)
        Me.GroupBox4.Location = New System.Drawing.Point(24, 656)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(968, 48)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出力処理"
        '
        'bt_ListAll
        '
        Me.bt_ListAll.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ListAll.Location = New System.Drawing.Point(96, 16)
        Me.bt_ListAll.Name = "bt_ListAll"
        Me.bt_ListAll.Size = New System.Drawing.Size(128, 24)
        Me.bt_ListAll.TabIndex = 3
        Me.bt_ListAll.Text = "点検全リスト"
        '
        'bt_ListChecked
        '
        Me.bt_ListChecked.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ListChecked.Location = New System.Drawing.Point(528, 16)
        Me.bt_ListChecked.Name = "bt_ListChecked"
        Me.bt_ListChecked.Size = New System.Drawing.Size(128, 24)
        Me.bt_ListChecked.TabIndex = 2
        Me.bt_ListChecked.Text = "点検済リスト"
        '
        'bt_listUnckeck
        '
        Me.bt_listUnckeck.BackColor = System.Drawing.SystemColors.Control
        Me.bt_listUnckeck.Location = New System.Drawing.Point(384, 16)
        Me.bt_listUnckeck.Name = "bt_listUnckeck"
        Me.bt_listUnckeck.Size = New System.Drawing.Size(128, 24)
        Me.bt_listUnckeck.TabIndex = 1
        Me.bt_listUnckeck.Text = "未点検リスト"
        '
        'bt_ListError
        '
        Me.bt_ListError.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ListError.Location = New System.Drawing.Point(240, 16)
        Me.bt_ListError.Name = "bt_ListError"
        Me.bt_ListError.Size = New System.Drawing.Size(128, 24)
        Me.bt_ListError.TabIndex = 0
        Me.bt_ListError.Text = "点検エラーリスト"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_CheckFromFile)
        Me.GroupBox1.Location = New System.Drawing.Point(528, 256)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 80)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "一括処理"
        '
        'bt_unknown
        '
        Me.bt_unknown.BackColor = System.Drawing.SystemColors.Control
        Me.bt_unknown.Location = New System.Drawing.Point(760, 288)
        Me.bt_unknown.Name = "bt_unknown"
        Me.bt_unknown.Size = New System.Drawing.Size(176, 32)
        Me.bt_unknown.TabIndex = 21
        Me.bt_unknown.Text = "未点検の本を不明にする"
        Me.bt_unknown.Visible = False
        '
        'cb_unknown_bt_on
        '
        Me.cb_unknown_bt_on.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_unknown_bt_on.Location = New System.Drawing.Point(744, 264)
        Me.cb_unknown_bt_on.Name = "cb_unknown_bt_on"
        Me.cb_unknown_bt_on.Size = New System.Drawing.Size(208, 24)
        Me.cb_unknown_bt_on.TabIndex = 22
        Me.cb_unknown_bt_on.Text = "未点検を不明にするボタンの表示"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(368, 40)
        Me.Label5.TabIndex = 112
        Me.Label5.Text = "蔵書点検"
        '
        'bt_Help
        '
        Me.bt_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help.Location = New System.Drawing.Point(840, 16)
        Me.bt_Help.Name = "bt_Help"
        Me.bt_Help.Size = New System.Drawing.Size(32, 32)
        Me.bt_Help.TabIndex = 145
        Me.bt_Help.Text = "?"
        '
        'bt_Help_01
        '
        Me.bt_Help_01.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help_01.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help_01.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help_01.Location = New System.Drawing.Point(944, 264)
        Me.bt_Help_01.Name = "bt_Help_01"
        Me.bt_Help_01.Size = New System.Drawing.Size(24, 24)
        Me.bt_Help_01.TabIndex = 146
        Me.bt_Help_01.Text = "?"
        '
        'bt_Help_02
        '
        Me.bt_Help_02.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help_02.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help_02.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help_02.Location = New System.Drawing.Point(98, 654)
        Me.bt_Help_02.Name = "bt_Help_02"
        Me.bt_Help_02.Size = New System.Drawing.Size(20, 20)
        Me.bt_Help_02.TabIndex = 147
        Me.bt_Help_02.Text = "?"
        '
        'bt_Help_03
        '
        Me.bt_Help_03.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help_03.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help_03.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help_03.Location = New System.Drawing.Point(128, 254)
        Me.bt_Help_03.Name = "bt_Help_03"
        Me.bt_Help_03.Size = New System.Drawing.Size(20, 20)
        Me.bt_Help_03.TabIndex = 148
        Me.bt_Help_03.Text = "?"
        '
        'bt_Help_04
        '
        Me.bt_Help_04.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help_04.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help_04.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help_04.Location = New System.Drawing.Point(604, 252)
        Me.bt_Help_04.Name = "bt_Help_04"
        Me.bt_Help_04.Size = New System.Drawing.Size(20, 20)
        Me.bt_Help_04.TabIndex = 149
        Me.bt_Help_04.Text = "?"
        '
        'bt_Help_05
        '
        Me.bt_Help_05.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help_05.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help_05.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help_05.Location = New System.Drawing.Point(136, 94)
        Me.bt_Help_05.Name = "bt_Help_05"
        Me.bt_Help_05.Size = New System.Drawing.Size(20, 20)
        Me.bt_Help_05.TabIndex = 150
        Me.bt_Help_05.Text = "?"
        '
        'Sys400_01
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_Help_05)
        Me.Controls.Add(Me.bt_Help_04)
        Me.Controls.Add(Me.bt_Help_03)
        Me.Controls.Add(Me.bt_Help_02)
        Me.Controls.Add(Me.bt_Help_01)
        Me.Controls.Add(Me.bt_Help)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cb_unknown_bt_on)
        Me.Controls.Add(Me.bt_unknown)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grp_Cond)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Sys701Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_01"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.grp_Cond.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.pnl_ResList.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

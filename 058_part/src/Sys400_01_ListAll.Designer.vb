Partial Class Sys400_01_ListAll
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents bt_return As System.Windows.Forms.Button
    Friend WithEvents grp_Cond As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents l_BookCount_All As System.Windows.Forms.Label
    Friend WithEvents cb_Check_lending As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_AddUnknown As System.Windows.Forms.CheckBox
    Friend WithEvents l_m31_code As System.Windows.Forms.Label
    Friend WithEvents l_m05_code As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents i_CheckDate_e As System.Windows.Forms.TextBox
    Friend WithEvents cb_Check_AddLoss As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_return As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_lend As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents i_CheckDate_s As System.Windows.Forms.TextBox
    Friend WithEvents l_BookCount_Checked As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents l_BookCount_Left As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents grp_Order As System.Windows.Forms.GroupBox
    Friend WithEvents cb_sort1 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sort2 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sort3 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sort4 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sort5 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sort6 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_print_go As System.Windows.Forms.Button
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents l_Title As System.Windows.Forms.Label
    Friend WithEvents l_LocationOnly As System.Windows.Forms.Label
    Friend WithEvents cb_Check_receiveday As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Check_newbook As System.Windows.Forms.CheckBox
    Friend WithEvents i_m05_code As System.Windows.Forms.TextBox
    Friend WithEvents i_m31_code As System.Windows.Forms.TextBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_01_ListAll))
        Me.bt_return = New System.Windows.Forms.Button
        Me.bt_print_go = New System.Windows.Forms.Button
        Me.l_Title = New System.Windows.Forms.Label
        Me.grp_Cond = New System.Windows.Forms.GroupBox
        Me.i_m31_code = New System.Windows.Forms.TextBox
        Me.i_m05_code = New System.Windows.Forms.TextBox
        Me.cb_Check_receiveday = New System.Windows.Forms.CheckBox
        Me.cb_Check_newbook = New System.Windows.Forms.CheckBox
        Me.l_LocationOnly = New System.Windows.Forms.Label
        Me.cb_Check_lend = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.l_BookCount_All = New System.Windows.Forms.Label
        Me.cb_Check_lending = New System.Windows.Forms.CheckBox
        Me.cb_Check_AddUnknown = New System.Windows.Forms.CheckBox
        Me.l_m31_code = New System.Windows.Forms.Label
        Me.l_m05_code = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_CheckDate_e = New System.Windows.Forms.TextBox
        Me.cb_Check_AddLoss = New System.Windows.Forms.CheckBox
        Me.cb_Check_return = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_CheckDate_s = New System.Windows.Forms.TextBox
        Me.l_BookCount_Checked = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.l_BookCount_Left = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.grp_Order = New System.Windows.Forms.GroupBox
        Me.cb_sort6 = New System.Windows.Forms.ComboBox
        Me.cb_sort5 = New System.Windows.Forms.ComboBox
        Me.cb_sort4 = New System.Windows.Forms.ComboBox
        Me.cb_sort3 = New System.Windows.Forms.ComboBox
        Me.cb_sort2 = New System.Windows.Forms.ComboBox
        Me.cb_sort1 = New System.Windows.Forms.ComboBox
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.grp_Cond.SuspendLayout()
        Me.grp_Order.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_return
        '
        Me.bt_return.BackColor = System.Drawing.SystemColors.Control
        Me.bt_return.Location = New System.Drawing.Point(888, 8)
        Me.bt_return.Name = "bt_return"
        Me.bt_return.Size = New System.Drawing.Size(80, 32)
        Me.bt_return.TabIndex = 0
        Me.bt_return.Text = "戻る"
        '
        'bt_print_go
        '
        Me.bt_print_go.BackColor = System.Drawing.SystemColors.Control
        Me.bt_print_go.Location = New System.Drawing.Point(840, 24)
        Me.bt_print_go.Name = "bt_print_go"
        Me.bt_print_go.Size = New System.Drawing.Size(80, 24)
        Me.bt_print_go.TabIndex = 1
        Me.bt_print_go.Text = "印刷"
        '
        'l_Title
        '
        Me.l_Title.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Title.Location = New System.Drawing.Point(8, 8)
        Me.l_Title.Name = "l_Title"
        Me.l_Title.Size = New System.Drawing.Size(232, 24)
        Me.l_Title.TabIndex = 2
        Me.l_Title.Text = "蔵書点検対象リスト"
        '
        'grp_Cond
        '
        Me.grp_Cond.Controls.Add(Me.i_m31_code)
        Me.grp_Cond.Controls.Add(Me.i_m05_code)
        Me.grp_Cond.Controls.Add(Me.cb_Check_receiveday)
        Me.grp_Cond.Controls.Add(Me.cb_Check_newbook)
        Me.grp_Cond.Controls.Add(Me.l_LocationOnly)
        Me.grp_Cond.Controls.Add(Me.cb_Check_lend)
        Me.grp_Cond.Controls.Add(Me.Label9)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_All)
        Me.grp_Cond.Controls.Add(Me.cb_Check_lending)
        Me.grp_Cond.Controls.Add(Me.cb_Check_AddUnknown)
        Me.grp_Cond.Controls.Add(Me.l_m31_code)
        Me.grp_Cond.Controls.Add(Me.l_m05_code)
        Me.grp_Cond.Controls.Add(Me.Label6)
        Me.grp_Cond.Controls.Add(Me.Label4)
        Me.grp_Cond.Controls.Add(Me.i_CheckDate_e)
        Me.grp_Cond.Controls.Add(Me.cb_Check_AddLoss)
        Me.grp_Cond.Controls.Add(Me.cb_Check_return)
        Me.grp_Cond.Controls.Add(Me.Label2)
        Me.grp_Cond.Controls.Add(Me.Label3)
        Me.grp_Cond.Controls.Add(Me.i_CheckDate_s)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_Checked)
        Me.grp_Cond.Controls.Add(Me.Label8)
        Me.grp_Cond.Controls.Add(Me.l_BookCount_Left)
        Me.grp_Cond.Controls.Add(Me.Label10)
        Me.grp_Cond.Location = New System.Drawing.Point(8, 48)
        Me.grp_Cond.Name = "grp_Cond"
        Me.grp_Cond.Size = New System.Drawing.Size(960, 152)
        Me.grp_Cond.TabIndex = 17
        Me.grp_Cond.TabStop = False
        Me.grp_Cond.Text = "指定期間・内容"
        '
        'i_m31_code
        '
        Me.i_m31_code.Location = New System.Drawing.Point(480, 120)
        Me.i_m31_code.Name = "i_m31_code"
        Me.i_m31_code.ReadOnly = True
        Me.i_m31_code.Size = New System.Drawing.Size(208, 22)
        Me.i_m31_code.TabIndex = 74
        Me.i_m31_code.Text = ""
        '
        'i_m05_code
        '
        Me.i_m05_code.Location = New System.Drawing.Point(176, 120)
        Me.i_m05_code.Name = "i_m05_code"
        Me.i_m05_code.ReadOnly = True
        Me.i_m05_code.Size = New System.Drawing.Size(208, 22)
        Me.i_m05_code.TabIndex = 73
        Me.i_m05_code.Text = ""
        '
        'cb_Check_receiveday
        '
        Me.cb_Check_receiveday.Enabled = False
        Me.cb_Check_receiveday.Location = New System.Drawing.Point(560, 88)
        Me.cb_Check_receiveday.Name = "cb_Check_receiveday"
        Me.cb_Check_receiveday.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_receiveday.TabIndex = 72
        Me.cb_Check_receiveday.Text = "受入を確認とする"
        '
        'cb_Check_newbook
        '
        Me.cb_Check_newbook.Enabled = False
        Me.cb_Check_newbook.Location = New System.Drawing.Point(560, 64)
        Me.cb_Check_newbook.Name = "cb_Check_newbook"
        Me.cb_Check_newbook.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_newbook.TabIndex = 71
        Me.cb_Check_newbook.Text = "新着を確認とする"
        '
        'l_LocationOnly
        '
        Me.l_LocationOnly.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LocationOnly.ForeColor = System.Drawing.Color.Red
        Me.l_LocationOnly.Location = New System.Drawing.Point(736, 88)
        Me.l_LocationOnly.Name = "l_LocationOnly"
        Me.l_LocationOnly.Size = New System.Drawing.Size(192, 24)
        Me.l_LocationOnly.TabIndex = 66
        Me.l_LocationOnly.Text = "場所限定中"
        Me.l_LocationOnly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LocationOnly.Visible = False
        '
        'cb_Check_lend
        '
        Me.cb_Check_lend.Checked = True
        Me.cb_Check_lend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_lend.Enabled = False
        Me.cb_Check_lend.Location = New System.Drawing.Point(136, 64)
        Me.cb_Check_lend.Name = "cb_Check_lend"
        Me.cb_Check_lend.Size = New System.Drawing.Size(136, 24)
        Me.cb_Check_lend.TabIndex = 16
        Me.cb_Check_lend.Text = "貸出を確認とする"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(728, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 22)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "点検総冊数"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_BookCount_All
        '
        Me.l_BookCount_All.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_All.Location = New System.Drawing.Point(848, 16)
        Me.l_BookCount_All.Name = "l_BookCount_All"
        Me.l_BookCount_All.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_All.TabIndex = 61
        Me.l_BookCount_All.Text = "xxx"
        Me.l_BookCount_All.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cb_Check_lending
        '
        Me.cb_Check_lending.Checked = True
        Me.cb_Check_lending.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_lending.Enabled = False
        Me.cb_Check_lending.Location = New System.Drawing.Point(408, 64)
        Me.cb_Check_lending.Name = "cb_Check_lending"
        Me.cb_Check_lending.Size = New System.Drawing.Size(152, 24)
        Me.cb_Check_lending.TabIndex = 59
        Me.cb_Check_lending.Text = "貸出中を確認とする"
        '
        'cb_Check_AddUnknown
        '
        Me.cb_Check_AddUnknown.Checked = True
        Me.cb_Check_AddUnknown.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_AddUnknown.Enabled = False
        Me.cb_Check_AddUnknown.Location = New System.Drawing.Point(136, 88)
        Me.cb_Check_AddUnknown.Name = "cb_Check_AddUnknown"
        Me.cb_Check_AddUnknown.Size = New System.Drawing.Size(128, 24)
        Me.cb_Check_AddUnknown.TabIndex = 58
        Me.cb_Check_AddUnknown.Text = "不明本も対象"
        '
        'l_m31_code
        '
        Me.l_m31_code.Location = New System.Drawing.Point(408, 120)
        Me.l_m31_code.Name = "l_m31_code"
        Me.l_m31_code.Size = New System.Drawing.Size(80, 22)
        Me.l_m31_code.TabIndex = 53
        Me.l_m31_code.Text = "排架場所"
        Me.l_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m05_code
        '
        Me.l_m05_code.Location = New System.Drawing.Point(136, 120)
        Me.l_m05_code.Name = "l_m05_code"
        Me.l_m05_code.Size = New System.Drawing.Size(40, 22)
        Me.l_m05_code.TabIndex = 52
        Me.l_m05_code.Text = "場所"
        Me.l_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 22)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "場所限定"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(256, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "～"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_CheckDate_e
        '
        Me.i_CheckDate_e.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.i_CheckDate_e.Location = New System.Drawing.Point(288, 32)
        Me.i_CheckDate_e.Name = "i_CheckDate_e"
        Me.i_CheckDate_e.ReadOnly = True
        Me.i_CheckDate_e.Size = New System.Drawing.Size(104, 22)
        Me.i_CheckDate_e.TabIndex = 19
        Me.i_CheckDate_e.Text = ""
        '
        'cb_Check_AddLoss
        '
        Me.cb_Check_AddLoss.Enabled = False
        Me.cb_Check_AddLoss.Location = New System.Drawing.Point(272, 88)
        Me.cb_Check_AddLoss.Name = "cb_Check_AddLoss"
        Me.cb_Check_AddLoss.Size = New System.Drawing.Size(128, 24)
        Me.cb_Check_AddLoss.TabIndex = 18
        Me.cb_Check_AddLoss.Text = "紛失本も対象"
        '
        'cb_Check_return
        '
        Me.cb_Check_return.Checked = True
        Me.cb_Check_return.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_Check_return.Enabled = False
        Me.cb_Check_return.Location = New System.Drawing.Point(272, 64)
        Me.cb_Check_return.Name = "cb_Check_return"
        Me.cb_Check_return.Size = New System.Drawing.Size(136, 24)
        Me.cb_Check_return.TabIndex = 17
        Me.cb_Check_return.Text = "返却を確認とする"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 22)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "指定項目"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "指定期間"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_CheckDate_s
        '
        Me.i_CheckDate_s.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.i_CheckDate_s.Location = New System.Drawing.Point(136, 32)
        Me.i_CheckDate_s.Name = "i_CheckDate_s"
        Me.i_CheckDate_s.ReadOnly = True
        Me.i_CheckDate_s.Size = New System.Drawing.Size(104, 22)
        Me.i_CheckDate_s.TabIndex = 14
        Me.i_CheckDate_s.Text = ""
        '
        'l_BookCount_Checked
        '
        Me.l_BookCount_Checked.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_Checked.Location = New System.Drawing.Point(848, 40)
        Me.l_BookCount_Checked.Name = "l_BookCount_Checked"
        Me.l_BookCount_Checked.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_Checked.TabIndex = 18
        Me.l_BookCount_Checked.Text = "xxx"
        Me.l_BookCount_Checked.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(728, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 22)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "点検済冊数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_BookCount_Left
        '
        Me.l_BookCount_Left.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_BookCount_Left.Location = New System.Drawing.Point(848, 64)
        Me.l_BookCount_Left.Name = "l_BookCount_Left"
        Me.l_BookCount_Left.Size = New System.Drawing.Size(88, 22)
        Me.l_BookCount_Left.TabIndex = 20
        Me.l_BookCount_Left.Text = "xxx"
        Me.l_BookCount_Left.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(728, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 22)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "未点検冊数"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grp_Order
        '
        Me.grp_Order.Controls.Add(Me.cb_sort6)
        Me.grp_Order.Controls.Add(Me.cb_sort5)
        Me.grp_Order.Controls.Add(Me.cb_sort4)
        Me.grp_Order.Controls.Add(Me.cb_sort3)
        Me.grp_Order.Controls.Add(Me.cb_sort2)
        Me.grp_Order.Controls.Add(Me.cb_sort1)
        Me.grp_Order.Controls.Add(Me.bt_print_go)
        Me.grp_Order.Location = New System.Drawing.Point(8, 216)
        Me.grp_Order.Name = "grp_Order"
        Me.grp_Order.Size = New System.Drawing.Size(960, 72)
        Me.grp_Order.TabIndex = 18
        Me.grp_Order.TabStop = False
        Me.grp_Order.Text = "出力順"
        '
        'cb_sort6
        '
        Me.cb_sort6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort6.Location = New System.Drawing.Point(688, 24)
        Me.cb_sort6.Name = "cb_sort6"
        Me.cb_sort6.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort6.TabIndex = 7
        '
        'cb_sort5
        '
        Me.cb_sort5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort5.Location = New System.Drawing.Point(560, 25)
        Me.cb_sort5.Name = "cb_sort5"
        Me.cb_sort5.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort5.TabIndex = 6
        '
        'cb_sort4
        '
        Me.cb_sort4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort4.Location = New System.Drawing.Point(432, 25)
        Me.cb_sort4.Name = "cb_sort4"
        Me.cb_sort4.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort4.TabIndex = 5
        '
        'cb_sort3
        '
        Me.cb_sort3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort3.Location = New System.Drawing.Point(304, 24)
        Me.cb_sort3.Name = "cb_sort3"
        Me.cb_sort3.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort3.TabIndex = 4
        '
        'cb_sort2
        '
        Me.cb_sort2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort2.Location = New System.Drawing.Point(176, 24)
        Me.cb_sort2.Name = "cb_sort2"
        Me.cb_sort2.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort2.TabIndex = 3
        '
        'cb_sort1
        '
        Me.cb_sort1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sort1.Location = New System.Drawing.Point(48, 24)
        Me.cb_sort1.Name = "cb_sort1"
        Me.cb_sort1.Size = New System.Drawing.Size(120, 23)
        Me.cb_sort1.TabIndex = 2
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.Mode_Begin
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(320, 8)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(184, 32)
        Me.XlsReportCtrlWrk.TabIndex = 23
        '
        'Sys400_01_ListAll
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(978, 298)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.grp_Order)
        Me.Controls.Add(Me.grp_Cond)
        Me.Controls.Add(Me.l_Title)
        Me.Controls.Add(Me.bt_return)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys400_01_ListAll"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "点検リスト"
        Me.grp_Cond.ResumeLayout(False)
        Me.grp_Order.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

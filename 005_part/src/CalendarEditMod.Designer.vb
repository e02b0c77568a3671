Partial Class CalendarEditMod
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_m11b_priority As System.Windows.Forms.ComboBox
    Friend WithEvents cb_m11b_m11_code As System.Windows.Forms.ComboBox
    Friend WithEvents i_m11b_name As System.Windows.Forms.TextBox
    Friend WithEvents Bt_mod As System.Windows.Forms.Button
    Friend WithEvents Bt_cancel As System.Windows.Forms.Button
    Friend WithEvents Bt_delete As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents l_Bt_detete As System.Windows.Forms.Label
    Friend WithEvents l_m11b_code As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb_use_m10_name As System.Windows.Forms.CheckBox
    Friend WithEvents l_m13_period As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CalendarEditMod))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.l_m13_period = New System.Windows.Forms.Label
        Me.cb_m11b_priority = New System.Windows.Forms.ComboBox
        Me.cb_m11b_m11_code = New System.Windows.Forms.ComboBox
        Me.i_m11b_name = New System.Windows.Forms.TextBox
        Me.Bt_mod = New System.Windows.Forms.Button
        Me.Bt_cancel = New System.Windows.Forms.Button
        Me.Bt_delete = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.l_Bt_detete = New System.Windows.Forms.Label
        Me.l_m11b_code = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb_use_m10_name = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "特別期間の名称等の変更ができます。貸出などの条件は「利用者管理・利用者グループ貸出設定」で行" & _
            "ってください。ここでは選択のみ可能です。"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "管理コード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "名称"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 23)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "特別期間設定条件"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 23)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "優先度"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 23)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "特別期間"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m13_period
        '
        Me.l_m13_period.BackColor = System.Drawing.Color.Gainsboro
        Me.l_m13_period.Location = New System.Drawing.Point(168, 208)
        Me.l_m13_period.Name = "l_m13_period"
        Me.l_m13_period.Size = New System.Drawing.Size(208, 23)
        Me.l_m13_period.TabIndex = 8
        Me.l_m13_period.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb_m11b_priority
        '
        Me.cb_m11b_priority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m11b_priority.Location = New System.Drawing.Point(168, 112)
        Me.cb_m11b_priority.Name = "cb_m11b_priority"
        Me.cb_m11b_priority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_m11b_priority.Size = New System.Drawing.Size(56, 23)
        Me.cb_m11b_priority.TabIndex = 9
        '
        'cb_m11b_m11_code
        '
        Me.cb_m11b_m11_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m11b_m11_code.Location = New System.Drawing.Point(168, 176)
        Me.cb_m11b_m11_code.Name = "cb_m11b_m11_code"
        Me.cb_m11b_m11_code.Size = New System.Drawing.Size(208, 23)
        Me.cb_m11b_m11_code.TabIndex = 10
        '
        'i_m11b_name
        '
        Me.i_m11b_name.Location = New System.Drawing.Point(168, 144)
        Me.i_m11b_name.Name = "i_m11b_name"
        Me.i_m11b_name.Size = New System.Drawing.Size(208, 22)
        Me.i_m11b_name.TabIndex = 11
        Me.i_m11b_name.Text = ""
        '
        'Bt_mod
        '
        Me.Bt_mod.Location = New System.Drawing.Point(168, 248)
        Me.Bt_mod.Name = "Bt_mod"
        Me.Bt_mod.Size = New System.Drawing.Size(64, 32)
        Me.Bt_mod.TabIndex = 12
        Me.Bt_mod.Text = "変更"
        '
        'Bt_cancel
        '
        Me.Bt_cancel.Location = New System.Drawing.Point(248, 248)
        Me.Bt_cancel.Name = "Bt_cancel"
        Me.Bt_cancel.Size = New System.Drawing.Size(64, 32)
        Me.Bt_cancel.TabIndex = 13
        Me.Bt_cancel.Text = "中止"
        '
        'Bt_delete
        '
        Me.Bt_delete.Location = New System.Drawing.Point(328, 248)
        Me.Bt_delete.Name = "Bt_delete"
        Me.Bt_delete.Size = New System.Drawing.Size(64, 32)
        Me.Bt_delete.TabIndex = 14
        Me.Bt_delete.Text = "削除"
        Me.Bt_delete.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(168, 240)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(176, 23)
        Me.Label7.TabIndex = 16
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 240)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 23)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "返却予定日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Visible = False
        '
        'l_Bt_detete
        '
        Me.l_Bt_detete.BackColor = System.Drawing.Color.LightGray
        Me.l_Bt_detete.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Bt_detete.Location = New System.Drawing.Point(400, 248)
        Me.l_Bt_detete.Name = "l_Bt_detete"
        Me.l_Bt_detete.Size = New System.Drawing.Size(136, 32)
        Me.l_Bt_detete.TabIndex = 17
        Me.l_Bt_detete.Text = "特別期間が設定されているため削除できません。"
        Me.l_Bt_detete.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m11b_code
        '
        Me.l_m11b_code.BackColor = System.Drawing.Color.LightGray
        Me.l_m11b_code.Location = New System.Drawing.Point(168, 80)
        Me.l_m11b_code.Name = "l_m11b_code"
        Me.l_m11b_code.Size = New System.Drawing.Size(88, 23)
        Me.l_m11b_code.TabIndex = 18
        Me.l_m11b_code.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.LightGray
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(232, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(168, 23)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "大きいほど優先度が高くなります"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_use_m10_name
        '
        Me.cb_use_m10_name.Checked = True
        Me.cb_use_m10_name.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_use_m10_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_use_m10_name.Location = New System.Drawing.Point(384, 144)
        Me.cb_use_m10_name.Name = "cb_use_m10_name"
        Me.cb_use_m10_name.Size = New System.Drawing.Size(176, 24)
        Me.cb_use_m10_name.TabIndex = 20
        Me.cb_use_m10_name.Text = "設定条件名称を利用する"
        '
        'CalendarEditMod
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(552, 303)
        Me.Controls.Add(Me.cb_use_m10_name)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.l_m11b_code)
        Me.Controls.Add(Me.l_Bt_detete)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Bt_delete)
        Me.Controls.Add(Me.Bt_mod)
        Me.Controls.Add(Me.i_m11b_name)
        Me.Controls.Add(Me.cb_m11b_m11_code)
        Me.Controls.Add(Me.cb_m11b_priority)
        Me.Controls.Add(Me.l_m13_period)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Bt_cancel)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CalendarEditMod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "特別期間"
        Me.ResumeLayout(False)

    End Sub

End Class

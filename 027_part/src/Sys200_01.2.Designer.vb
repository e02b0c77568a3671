Partial Public Class Sys200_01
    Inherits System.Windows.Forms.UserControl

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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_01))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.yoyaku_forlend = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.yoyaku_jyuni = New System.Windows.Forms.Label()
        Me.yoyaku_date = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PanelBookData = New System.Windows.Forms.Panel()
        Me.ttlDef = New System.Windows.Forms.Label()
        Me.SearchUserButton = New System.Windows.Forms.Label()
        Me.SearchUserButtonBase = New System.Windows.Forms.Label()
        Me.yoyaku_user = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ReturnButton = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bt_reserve = New System.Windows.Forms.Button()
        Me.l_special_lend_message = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.PanelBookData.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Controls.Add(Me.yoyaku_forlend)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.yoyaku_jyuni)
        Me.Panel1.Controls.Add(Me.yoyaku_date)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Location = New System.Drawing.Point(40, 176)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(234, 88)
        Me.Panel1.TabIndex = 21
        '
        'yoyaku_forlend
        '
        Me.yoyaku_forlend.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.yoyaku_forlend.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yoyaku_forlend.Location = New System.Drawing.Point(118, 60)
        Me.yoyaku_forlend.Name = "yoyaku_forlend"
        Me.yoyaku_forlend.Size = New System.Drawing.Size(112, 24)
        Me.yoyaku_forlend.TabIndex = 7
        Me.yoyaku_forlend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(4, 60)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 24)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "貸出冊数"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'yoyaku_jyuni
        '
        Me.yoyaku_jyuni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.yoyaku_jyuni.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yoyaku_jyuni.Location = New System.Drawing.Point(118, 32)
        Me.yoyaku_jyuni.Name = "yoyaku_jyuni"
        Me.yoyaku_jyuni.Size = New System.Drawing.Size(112, 24)
        Me.yoyaku_jyuni.TabIndex = 5
        Me.yoyaku_jyuni.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'yoyaku_date
        '
        Me.yoyaku_date.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.yoyaku_date.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yoyaku_date.Location = New System.Drawing.Point(118, 4)
        Me.yoyaku_date.Name = "yoyaku_date"
        Me.yoyaku_date.Size = New System.Drawing.Size(112, 24)
        Me.yoyaku_date.TabIndex = 4
        Me.yoyaku_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(4, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 24)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "予約順位(人数)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(4, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 24)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "予約日"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelBookData
        '
        Me.PanelBookData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelBookData.Controls.Add(Me.ttlDef)
        Me.PanelBookData.Location = New System.Drawing.Point(40, 280)
        Me.PanelBookData.Name = "PanelBookData"
        Me.PanelBookData.Size = New System.Drawing.Size(936, 176)
        Me.PanelBookData.TabIndex = 20
        '
        'ttlDef
        '
        Me.ttlDef.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ttlDef.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ttlDef.Location = New System.Drawing.Point(8, 8)
        Me.ttlDef.Name = "ttlDef"
        Me.ttlDef.Size = New System.Drawing.Size(112, 24)
        Me.ttlDef.TabIndex = 1
        Me.ttlDef.Text = "ttlDef"
        Me.ttlDef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttlDef.Visible = False
        '
        'SearchUserButton
        '
        Me.SearchUserButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SearchUserButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchUserButton.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.SearchUserButton.Location = New System.Drawing.Point(880, 130)
        Me.SearchUserButton.Name = "SearchUserButton"
        Me.SearchUserButton.Size = New System.Drawing.Size(112, 24)
        Me.SearchUserButton.TabIndex = 18
        Me.SearchUserButton.Text = "検索"
        Me.SearchUserButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SearchUserButtonBase
        '
        Me.SearchUserButtonBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.SearchUserButtonBase.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SearchUserButtonBase.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.SearchUserButtonBase.Location = New System.Drawing.Point(878, 128)
        Me.SearchUserButtonBase.Name = "SearchUserButtonBase"
        Me.SearchUserButtonBase.Size = New System.Drawing.Size(116, 28)
        Me.SearchUserButtonBase.TabIndex = 19
        '
        'yoyaku_user
        '
        Me.yoyaku_user.BackColor = System.Drawing.SystemColors.Info
        Me.yoyaku_user.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.yoyaku_user.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.yoyaku_user.Location = New System.Drawing.Point(528, 128)
        Me.yoyaku_user.Name = "yoyaku_user"
        Me.yoyaku_user.Size = New System.Drawing.Size(344, 28)
        Me.yoyaku_user.TabIndex = 0
        Me.yoyaku_user.Text = ""
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(980, 40)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "予約する人のバーコードを読みとらせてください"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReturnButton
        '
        Me.ReturnButton.BackColor = System.Drawing.SystemColors.Control
        Me.ReturnButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReturnButton.Location = New System.Drawing.Point(920, 56)
        Me.ReturnButton.Name = "ReturnButton"
        Me.ReturnButton.Size = New System.Drawing.Size(72, 24)
        Me.ReturnButton.TabIndex = 15
        Me.ReturnButton.Text = "戻る"
        Me.ReturnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(112, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 70)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "予約"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(980, 70)
        Me.Label3.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1016, 2)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label2.Location = New System.Drawing.Point(32, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 32)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "■予約"
        '
        'bt_reserve
        '
        Me.bt_reserve.BackColor = System.Drawing.SystemColors.Control
        Me.bt_reserve.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_reserve.Location = New System.Drawing.Point(888, 184)
        Me.bt_reserve.Name = "bt_reserve"
        Me.bt_reserve.Size = New System.Drawing.Size(104, 40)
        Me.bt_reserve.TabIndex = 22
        Me.bt_reserve.Text = "予約"
        Me.bt_reserve.Visible = False
        '
        'l_special_lend_message
        '
        Me.l_special_lend_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_special_lend_message.Location = New System.Drawing.Point(216, 16)
        Me.l_special_lend_message.Name = "l_special_lend_message"
        Me.l_special_lend_message.Size = New System.Drawing.Size(600, 24)
        Me.l_special_lend_message.TabIndex = 40
        Me.l_special_lend_message.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Sys200_01
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.l_special_lend_message)
        Me.Controls.Add(Me.bt_reserve)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelBookData)
        Me.Controls.Add(Me.SearchUserButton)
        Me.Controls.Add(Me.SearchUserButtonBase)
        Me.Controls.Add(Me.yoyaku_user)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ReturnButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Name = "Sys200_01"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.PanelBookData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

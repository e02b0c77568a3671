Partial Class BookDetail
    Inherits System.Windows.Forms.UserControl

    'UserControL は Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lend_status = New System.Windows.Forms.Panel
        Me.j23_bk_n_reserve = New System.Windows.Forms.Label
        Me.j23_bk_n_lend = New System.Windows.Forms.Label
        Me.j23_bk_n_forlend = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbl_zousyo_title = New System.Windows.Forms.Label
        Me.PanelZousyoList = New System.Windows.Forms.Panel
        Me.zdf_NoLend = New System.Windows.Forms.Label
        Me.zdf_Loss = New System.Windows.Forms.Label
        Me.zdf_Unknown = New System.Windows.Forms.Label
        Me.zdf_KeepStop = New System.Windows.Forms.Label
        Me.zdf_Keep = New System.Windows.Forms.Label
        Me.zdf_Stop = New System.Windows.Forms.Label
        Me.zdf_Normal = New System.Windows.Forms.Label
        Me.zdf_Lend = New System.Windows.Forms.Label
        Me.zdf_LendStop = New System.Windows.Forms.Label
        Me.lb_new_backcolor = New System.Windows.Forms.Label
        Me.zousyoDef = New System.Windows.Forms.Label
        Me.PanelBookData = New System.Windows.Forms.Panel
        Me.ttlDef = New System.Windows.Forms.Label
        Me.l_status2 = New System.Windows.Forms.Label
        Me.lend_status.SuspendLayout()
        Me.PanelZousyoList.SuspendLayout()
        Me.PanelBookData.SuspendLayout()
        Me.SuspendLayout()
        '
        'lend_status
        '
        Me.lend_status.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lend_status.Controls.Add(Me.j23_bk_n_reserve)
        Me.lend_status.Controls.Add(Me.j23_bk_n_lend)
        Me.lend_status.Controls.Add(Me.j23_bk_n_forlend)
        Me.lend_status.Controls.Add(Me.Label3)
        Me.lend_status.Controls.Add(Me.Label2)
        Me.lend_status.Controls.Add(Me.Label1)
        Me.lend_status.Location = New System.Drawing.Point(584, 320)
        Me.lend_status.Name = "lend_status"
        Me.lend_status.Size = New System.Drawing.Size(401, 24)
        Me.lend_status.TabIndex = 15
        '
        'j23_bk_n_reserve
        '
        Me.j23_bk_n_reserve.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.j23_bk_n_reserve.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.j23_bk_n_reserve.Location = New System.Drawing.Point(367, 2)
        Me.j23_bk_n_reserve.Name = "j23_bk_n_reserve"
        Me.j23_bk_n_reserve.Size = New System.Drawing.Size(32, 20)
        Me.j23_bk_n_reserve.TabIndex = 5
        Me.j23_bk_n_reserve.Text = "999"
        Me.j23_bk_n_reserve.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'j23_bk_n_lend
        '
        Me.j23_bk_n_lend.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.j23_bk_n_lend.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.j23_bk_n_lend.Location = New System.Drawing.Point(234, 2)
        Me.j23_bk_n_lend.Name = "j23_bk_n_lend"
        Me.j23_bk_n_lend.Size = New System.Drawing.Size(32, 20)
        Me.j23_bk_n_lend.TabIndex = 4
        Me.j23_bk_n_lend.Text = "999"
        Me.j23_bk_n_lend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'j23_bk_n_forlend
        '
        Me.j23_bk_n_forlend.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.j23_bk_n_forlend.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.j23_bk_n_forlend.Location = New System.Drawing.Point(101, 2)
        Me.j23_bk_n_forlend.Name = "j23_bk_n_forlend"
        Me.j23_bk_n_forlend.Size = New System.Drawing.Size(32, 20)
        Me.j23_bk_n_forlend.TabIndex = 3
        Me.j23_bk_n_forlend.Text = "999"
        Me.j23_bk_n_forlend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(268, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "予約冊数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(135, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "貸出中冊数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "貸出可能冊数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_zousyo_title
        '
        Me.lbl_zousyo_title.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_zousyo_title.Location = New System.Drawing.Point(0, 296)
        Me.lbl_zousyo_title.Name = "lbl_zousyo_title"
        Me.lbl_zousyo_title.Size = New System.Drawing.Size(72, 40)
        Me.lbl_zousyo_title.TabIndex = 14
        Me.lbl_zousyo_title.Text = "蔵書一覧"
        Me.lbl_zousyo_title.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PanelZousyoList
        '
        Me.PanelZousyoList.BackColor = System.Drawing.Color.Gray
        Me.PanelZousyoList.Controls.Add(Me.zdf_NoLend)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Loss)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Unknown)
        Me.PanelZousyoList.Controls.Add(Me.zdf_KeepStop)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Keep)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Stop)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Normal)
        Me.PanelZousyoList.Controls.Add(Me.zdf_Lend)
        Me.PanelZousyoList.Controls.Add(Me.zdf_LendStop)
        Me.PanelZousyoList.Controls.Add(Me.lb_new_backcolor)
        Me.PanelZousyoList.Controls.Add(Me.zousyoDef)
        Me.PanelZousyoList.Location = New System.Drawing.Point(0, 352)
        Me.PanelZousyoList.Name = "PanelZousyoList"
        Me.PanelZousyoList.Size = New System.Drawing.Size(986, 232)
        Me.PanelZousyoList.TabIndex = 13
        '
        'zdf_NoLend
        '
        Me.zdf_NoLend.BackColor = System.Drawing.Color.Gray
        Me.zdf_NoLend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_NoLend.Location = New System.Drawing.Point(536, 136)
        Me.zdf_NoLend.Name = "zdf_NoLend"
        Me.zdf_NoLend.Size = New System.Drawing.Size(56, 22)
        Me.zdf_NoLend.TabIndex = 43
        Me.zdf_NoLend.Text = "貸出不可"
        Me.zdf_NoLend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_NoLend.Visible = False
        '
        'zdf_Loss
        '
        Me.zdf_Loss.BackColor = System.Drawing.Color.Yellow
        Me.zdf_Loss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Loss.Location = New System.Drawing.Point(537, 105)
        Me.zdf_Loss.Name = "zdf_Loss"
        Me.zdf_Loss.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Loss.TabIndex = 42
        Me.zdf_Loss.Text = "紛失"
        Me.zdf_Loss.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Loss.Visible = False
        '
        'zdf_Unknown
        '
        Me.zdf_Unknown.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.zdf_Unknown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Unknown.Location = New System.Drawing.Point(537, 73)
        Me.zdf_Unknown.Name = "zdf_Unknown"
        Me.zdf_Unknown.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Unknown.TabIndex = 41
        Me.zdf_Unknown.Text = "不明"
        Me.zdf_Unknown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Unknown.Visible = False
        '
        'zdf_KeepStop
        '
        Me.zdf_KeepStop.BackColor = System.Drawing.Color.Teal
        Me.zdf_KeepStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_KeepStop.Location = New System.Drawing.Point(465, 137)
        Me.zdf_KeepStop.Name = "zdf_KeepStop"
        Me.zdf_KeepStop.Size = New System.Drawing.Size(56, 22)
        Me.zdf_KeepStop.TabIndex = 40
        Me.zdf_KeepStop.Text = "一時取置"
        Me.zdf_KeepStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_KeepStop.Visible = False
        '
        'zdf_Keep
        '
        Me.zdf_Keep.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.zdf_Keep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Keep.Location = New System.Drawing.Point(393, 137)
        Me.zdf_Keep.Name = "zdf_Keep"
        Me.zdf_Keep.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Keep.TabIndex = 39
        Me.zdf_Keep.Text = "取置中"
        Me.zdf_Keep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Keep.Visible = False
        '
        'zdf_Stop
        '
        Me.zdf_Stop.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.zdf_Stop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Stop.Location = New System.Drawing.Point(465, 73)
        Me.zdf_Stop.Name = "zdf_Stop"
        Me.zdf_Stop.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Stop.TabIndex = 38
        Me.zdf_Stop.Text = "貸出可"
        Me.zdf_Stop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Stop.Visible = False
        '
        'zdf_Normal
        '
        Me.zdf_Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.zdf_Normal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Normal.Location = New System.Drawing.Point(394, 73)
        Me.zdf_Normal.Name = "zdf_Normal"
        Me.zdf_Normal.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Normal.TabIndex = 35
        Me.zdf_Normal.Text = "在架"
        Me.zdf_Normal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Normal.Visible = False
        '
        'zdf_Lend
        '
        Me.zdf_Lend.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.zdf_Lend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_Lend.Location = New System.Drawing.Point(394, 105)
        Me.zdf_Lend.Name = "zdf_Lend"
        Me.zdf_Lend.Size = New System.Drawing.Size(56, 22)
        Me.zdf_Lend.TabIndex = 36
        Me.zdf_Lend.Text = "貸出中"
        Me.zdf_Lend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_Lend.Visible = False
        '
        'zdf_LendStop
        '
        Me.zdf_LendStop.BackColor = System.Drawing.Color.Maroon
        Me.zdf_LendStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.zdf_LendStop.Location = New System.Drawing.Point(465, 106)
        Me.zdf_LendStop.Name = "zdf_LendStop"
        Me.zdf_LendStop.Size = New System.Drawing.Size(56, 22)
        Me.zdf_LendStop.TabIndex = 37
        Me.zdf_LendStop.Text = "一時貸出"
        Me.zdf_LendStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.zdf_LendStop.Visible = False
        '
        'lb_new_backcolor
        '
        Me.lb_new_backcolor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_new_backcolor.Location = New System.Drawing.Point(48, 128)
        Me.lb_new_backcolor.Name = "lb_new_backcolor"
        Me.lb_new_backcolor.Size = New System.Drawing.Size(16, 16)
        Me.lb_new_backcolor.TabIndex = 27
        Me.lb_new_backcolor.Text = "新"
        Me.lb_new_backcolor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_new_backcolor.Visible = False
        '
        'zousyoDef
        '
        Me.zousyoDef.BackColor = System.Drawing.Color.White
        Me.zousyoDef.Location = New System.Drawing.Point(48, 96)
        Me.zousyoDef.Name = "zousyoDef"
        Me.zousyoDef.Size = New System.Drawing.Size(88, 16)
        Me.zousyoDef.TabIndex = 0
        Me.zousyoDef.Text = "zousyoDef"
        Me.zousyoDef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.zousyoDef.Visible = False
        '
        'PanelBookData
        '
        Me.PanelBookData.BackColor = System.Drawing.Color.Gray
        Me.PanelBookData.Controls.Add(Me.ttlDef)
        Me.PanelBookData.Location = New System.Drawing.Point(0, 8)
        Me.PanelBookData.Name = "PanelBookData"
        Me.PanelBookData.Size = New System.Drawing.Size(986, 281)
        Me.PanelBookData.TabIndex = 12
        '
        'ttlDef
        '
        Me.ttlDef.BackColor = System.Drawing.Color.White
        Me.ttlDef.Location = New System.Drawing.Point(48, 72)
        Me.ttlDef.Name = "ttlDef"
        Me.ttlDef.Size = New System.Drawing.Size(88, 16)
        Me.ttlDef.TabIndex = 0
        Me.ttlDef.Text = "ttlDef"
        Me.ttlDef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ttlDef.Visible = False
        '
        'l_status2
        '
        Me.l_status2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_status2.ForeColor = System.Drawing.Color.Red
        Me.l_status2.Location = New System.Drawing.Point(80, 296)
        Me.l_status2.Name = "l_status2"
        Me.l_status2.Size = New System.Drawing.Size(224, 40)
        Me.l_status2.TabIndex = 16
        Me.l_status2.Text = "【取置は他の利用者向けです】"
        Me.l_status2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.l_status2.Visible = False
        '
        'BookDetail
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.l_status2)
        Me.Controls.Add(Me.lend_status)
        Me.Controls.Add(Me.lbl_zousyo_title)
        Me.Controls.Add(Me.PanelZousyoList)
        Me.Controls.Add(Me.PanelBookData)
        Me.Name = "BookDetail"
        Me.Size = New System.Drawing.Size(992, 680)
        Me.lend_status.ResumeLayout(False)
        Me.PanelZousyoList.ResumeLayout(False)
        Me.PanelBookData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents j23_bk_n_lend As System.Windows.Forms.Label

End Class

Partial Class Sys500_11_remove2_all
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_exec As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VScrl_d03 As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_UserListArea_d03 As System.Windows.Forms.Panel
    Friend WithEvents lb_back As System.Windows.Forms.Label
    Friend WithEvents t_d03_j23_rname As System.Windows.Forms.Label
    Friend WithEvents t_d03_m23_code As System.Windows.Forms.Label
    Friend WithEvents t_d03_reserveday As System.Windows.Forms.Label
    Friend WithEvents t_d03_m22_name As System.Windows.Forms.Label
    Friend WithEvents t_d03_m22_code As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_11_remove2_all))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.bt_exec = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.VScrl_d03 = New System.Windows.Forms.VScrollBar
        Me.Pnl_UserListArea_d03 = New System.Windows.Forms.Panel
        Me.t_d03_m22_name = New System.Windows.Forms.Label
        Me.t_d03_m22_code = New System.Windows.Forms.Label
        Me.lb_back = New System.Windows.Forms.Label
        Me.t_d03_j23_rname = New System.Windows.Forms.Label
        Me.t_d03_m23_code = New System.Windows.Forms.Label
        Me.t_d03_reserveday = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Pnl_UserListArea_d03.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_cancel)
        Me.Panel1.Controls.Add(Me.bt_exec)
        Me.Panel1.Location = New System.Drawing.Point(48, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(672, 80)
        Me.Panel1.TabIndex = 17
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(584, 36)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(88, 28)
        Me.bt_cancel.TabIndex = 4
        Me.bt_cancel.Text = "処理中止"
        '
        'bt_exec
        '
        Me.bt_exec.BackColor = System.Drawing.SystemColors.Control
        Me.bt_exec.Location = New System.Drawing.Point(584, 0)
        Me.bt_exec.Name = "bt_exec"
        Me.bt_exec.Size = New System.Drawing.Size(88, 28)
        Me.bt_exec.TabIndex = 3
        Me.bt_exec.Text = "転出処理"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 24)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "以下の本を取置中です。在架に本を棚に戻してください。"
        '
        'VScrl_d03
        '
        Me.VScrl_d03.Location = New System.Drawing.Point(752, 112)
        Me.VScrl_d03.Name = "VScrl_d03"
        Me.VScrl_d03.Size = New System.Drawing.Size(16, 256)
        Me.VScrl_d03.TabIndex = 15
        '
        'Pnl_UserListArea_d03
        '
        Me.Pnl_UserListArea_d03.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m22_name)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m22_code)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.lb_back)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_j23_rname)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m23_code)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_reserveday)
        Me.Pnl_UserListArea_d03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserListArea_d03.Location = New System.Drawing.Point(24, 120)
        Me.Pnl_UserListArea_d03.Name = "Pnl_UserListArea_d03"
        Me.Pnl_UserListArea_d03.Size = New System.Drawing.Size(712, 248)
        Me.Pnl_UserListArea_d03.TabIndex = 14
        '
        't_d03_m22_name
        '
        Me.t_d03_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_d03_m22_name.Location = New System.Drawing.Point(240, 32)
        Me.t_d03_m22_name.Name = "t_d03_m22_name"
        Me.t_d03_m22_name.Size = New System.Drawing.Size(128, 21)
        Me.t_d03_m22_name.TabIndex = 23
        Me.t_d03_m22_name.Text = "利用者名"
        Me.t_d03_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_d03_m22_code
        '
        Me.t_d03_m22_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_d03_m22_code.Location = New System.Drawing.Point(120, 16)
        Me.t_d03_m22_code.Name = "t_d03_m22_code"
        Me.t_d03_m22_code.Size = New System.Drawing.Size(120, 21)
        Me.t_d03_m22_code.TabIndex = 22
        Me.t_d03_m22_code.Text = "利用者番号"
        Me.t_d03_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_back
        '
        Me.lb_back.BackColor = System.Drawing.Color.White
        Me.lb_back.Location = New System.Drawing.Point(32, 56)
        Me.lb_back.Name = "lb_back"
        Me.lb_back.Size = New System.Drawing.Size(56, 24)
        Me.lb_back.TabIndex = 17
        Me.lb_back.Text = "背景色"
        Me.lb_back.Visible = False
        '
        't_d03_j23_rname
        '
        Me.t_d03_j23_rname.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_d03_j23_rname.Location = New System.Drawing.Point(528, 32)
        Me.t_d03_j23_rname.Name = "t_d03_j23_rname"
        Me.t_d03_j23_rname.Size = New System.Drawing.Size(184, 21)
        Me.t_d03_j23_rname.TabIndex = 9
        Me.t_d03_j23_rname.Text = "蔵書名"
        Me.t_d03_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_d03_m23_code
        '
        Me.t_d03_m23_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_d03_m23_code.Location = New System.Drawing.Point(384, 16)
        Me.t_d03_m23_code.Name = "t_d03_m23_code"
        Me.t_d03_m23_code.Size = New System.Drawing.Size(144, 21)
        Me.t_d03_m23_code.TabIndex = 8
        Me.t_d03_m23_code.Text = "ＫＳＮＯ"
        Me.t_d03_m23_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_d03_reserveday
        '
        Me.t_d03_reserveday.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_d03_reserveday.Location = New System.Drawing.Point(1, 1)
        Me.t_d03_reserveday.Name = "t_d03_reserveday"
        Me.t_d03_reserveday.Size = New System.Drawing.Size(112, 21)
        Me.t_d03_reserveday.TabIndex = 7
        Me.t_d03_reserveday.Text = "予約日"
        Me.t_d03_reserveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys500_11_remove2_all
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 379)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VScrl_d03)
        Me.Controls.Add(Me.Pnl_UserListArea_d03)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys500_11_remove2_all"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "進級処理　転出"
        Me.Panel1.ResumeLayout(False)
        Me.Pnl_UserListArea_d03.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class Sys500_11_remove3_all
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_Select_cb_return As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnl_NotSelect_cb As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_exec As System.Windows.Forms.Button
    Friend WithEvents cb_unknown As System.Windows.Forms.CheckBox
    Friend WithEvents cb_loss As System.Windows.Forms.CheckBox
    Friend WithEvents cb_return As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VScrl_d01 As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_UserListArea_d01 As System.Windows.Forms.Panel
    Friend WithEvents t_d01_m22_name As System.Windows.Forms.Label
    Friend WithEvents t_d01_m22_code As System.Windows.Forms.Label
    Friend WithEvents lb_back As System.Windows.Forms.Label
    Friend WithEvents t_d01_j23_rname As System.Windows.Forms.Label
    Friend WithEvents t_d01_m30_code As System.Windows.Forms.Label
    Friend WithEvents t_d01_lendday As System.Windows.Forms.Label
    Friend WithEvents VScrl_d03 As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_UserListArea_d03 As System.Windows.Forms.Panel
    Friend WithEvents t_d03_m22_name As System.Windows.Forms.Label
    Friend WithEvents t_d03_m22_code As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents t_d03_j23_rname As System.Windows.Forms.Label
    Friend WithEvents t_d03_m23_code As System.Windows.Forms.Label
    Friend WithEvents t_d03_reserveday As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_11_remove3_all))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnl_Select_cb_return = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnl_NotSelect_cb = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.bt_exec = New System.Windows.Forms.Button
        Me.cb_unknown = New System.Windows.Forms.CheckBox
        Me.cb_loss = New System.Windows.Forms.CheckBox
        Me.cb_return = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.VScrl_d01 = New System.Windows.Forms.VScrollBar
        Me.Pnl_UserListArea_d01 = New System.Windows.Forms.Panel
        Me.t_d01_m22_name = New System.Windows.Forms.Label
        Me.t_d01_m22_code = New System.Windows.Forms.Label
        Me.lb_back = New System.Windows.Forms.Label
        Me.t_d01_j23_rname = New System.Windows.Forms.Label
        Me.t_d01_m30_code = New System.Windows.Forms.Label
        Me.t_d01_lendday = New System.Windows.Forms.Label
        Me.VScrl_d03 = New System.Windows.Forms.VScrollBar
        Me.Pnl_UserListArea_d03 = New System.Windows.Forms.Panel
        Me.t_d03_m22_name = New System.Windows.Forms.Label
        Me.t_d03_m22_code = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.t_d03_j23_rname = New System.Windows.Forms.Label
        Me.t_d03_m23_code = New System.Windows.Forms.Label
        Me.t_d03_reserveday = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.pnl_Select_cb_return.SuspendLayout()
        Me.pnl_NotSelect_cb.SuspendLayout()
        Me.Pnl_UserListArea_d01.SuspendLayout()
        Me.Pnl_UserListArea_d03.SuspendLayout()
        Me.SuspendLayout()
        Me.Panel1.Controls.Add(Me.pnl_Select_cb_return)
        Me.Panel1.Controls.Add(Me.pnl_NotSelect_cb)
        Me.Panel1.Controls.Add(Me.bt_cancel)
        Me.Panel1.Controls.Add(Me.bt_exec)
        Me.Panel1.Controls.Add(Me.cb_unknown)
        Me.Panel1.Controls.Add(Me.cb_loss)
        Me.Panel1.Controls.Add(Me.cb_return)
        Me.Panel1.Location = New System.Drawing.Point(48, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(672, 80)
        Me.Panel1.TabIndex = 17
        Me.pnl_Select_cb_return.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.pnl_Select_cb_return.Controls.Add(Me.Label3)
        Me.pnl_Select_cb_return.Location = New System.Drawing.Point(160, 16)
        Me.pnl_Select_cb_return.Name = "pnl_Select_cb_return"
        Me.pnl_Select_cb_return.Size = New System.Drawing.Size(200, 48)
        Me.pnl_Select_cb_return.TabIndex = 10
        Me.pnl_Select_cb_return.Visible = False
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 48)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "本の返却が不可能な場合は蔵書に矛盾が生じます。蔵書が手元にある場合にのみ選択して下さい。。"
        Me.pnl_NotSelect_cb.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.pnl_NotSelect_cb.Controls.Add(Me.Label2)
        Me.pnl_NotSelect_cb.Location = New System.Drawing.Point(144, 8)
        Me.pnl_NotSelect_cb.Name = "pnl_NotSelect_cb"
        Me.pnl_NotSelect_cb.Size = New System.Drawing.Size(200, 48)
        Me.pnl_NotSelect_cb.TabIndex = 5
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 32)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "左の処理を選ぶと「転出処理」ボタンが有効になります。"
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(584, 36)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(88, 28)
        Me.bt_cancel.TabIndex = 4
        Me.bt_cancel.Text = "処理中止"
        Me.bt_exec.BackColor = System.Drawing.SystemColors.Control
        Me.bt_exec.Enabled = False
        Me.bt_exec.Location = New System.Drawing.Point(584, 0)
        Me.bt_exec.Name = "bt_exec"
        Me.bt_exec.Size = New System.Drawing.Size(88, 28)
        Me.bt_exec.TabIndex = 3
        Me.bt_exec.Text = "転出処理"
        Me.cb_unknown.Location = New System.Drawing.Point(24, 20)
        Me.cb_unknown.Name = "cb_unknown"
        Me.cb_unknown.Size = New System.Drawing.Size(128, 22)
        Me.cb_unknown.TabIndex = 2
        Me.cb_unknown.Text = "不明にする"
        Me.cb_loss.Location = New System.Drawing.Point(24, 0)
        Me.cb_loss.Name = "cb_loss"
        Me.cb_loss.Size = New System.Drawing.Size(128, 22)
        Me.cb_loss.TabIndex = 1
        Me.cb_loss.Text = "紛失にする"
        Me.cb_return.Location = New System.Drawing.Point(24, 40)
        Me.cb_return.Name = "cb_return"
        Me.cb_return.Size = New System.Drawing.Size(128, 22)
        Me.cb_return.TabIndex = 0
        Me.cb_return.Text = "強制返却する"
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 24)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "以下の本を貸出中です。処理を選んで転出を実行してください。"
        Me.VScrl_d01.Location = New System.Drawing.Point(752, 120)
        Me.VScrl_d01.Name = "VScrl_d01"
        Me.VScrl_d01.Size = New System.Drawing.Size(16, 112)
        Me.VScrl_d01.TabIndex = 15
        Me.Pnl_UserListArea_d01.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Pnl_UserListArea_d01.Controls.Add(Me.t_d01_m22_name)
        Me.Pnl_UserListArea_d01.Controls.Add(Me.t_d01_m22_code)
        Me.Pnl_UserListArea_d01.Controls.Add(Me.lb_back)
        Me.Pnl_UserListArea_d01.Controls.Add(Me.t_d01_j23_rname)
        Me.Pnl_UserListArea_d01.Controls.Add(Me.t_d01_m30_code)
        Me.Pnl_UserListArea_d01.Controls.Add(Me.t_d01_lendday)
        Me.Pnl_UserListArea_d01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserListArea_d01.Location = New System.Drawing.Point(24, 120)
        Me.Pnl_UserListArea_d01.Name = "Pnl_UserListArea_d01"
        Me.Pnl_UserListArea_d01.Size = New System.Drawing.Size(712, 112)
        Me.Pnl_UserListArea_d01.TabIndex = 14
        Me.t_d01_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d01_m22_name.Location = New System.Drawing.Point(232, 32)
        Me.t_d01_m22_name.Name = "t_d01_m22_name"
        Me.t_d01_m22_name.Size = New System.Drawing.Size(128, 21)
        Me.t_d01_m22_name.TabIndex = 21
        Me.t_d01_m22_name.Text = "利用者名"
        Me.t_d01_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d01_m22_code.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d01_m22_code.Location = New System.Drawing.Point(112, 16)
        Me.t_d01_m22_code.Name = "t_d01_m22_code"
        Me.t_d01_m22_code.Size = New System.Drawing.Size(120, 21)
        Me.t_d01_m22_code.TabIndex = 20
        Me.t_d01_m22_code.Text = "利用者番号"
        Me.t_d01_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_back.BackColor = System.Drawing.Color.White
        Me.lb_back.Location = New System.Drawing.Point(32, 56)
        Me.lb_back.Name = "lb_back"
        Me.lb_back.Size = New System.Drawing.Size(56, 24)
        Me.lb_back.TabIndex = 17
        Me.lb_back.Text = "背景色"
        Me.lb_back.Visible = False
        Me.t_d01_j23_rname.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d01_j23_rname.Location = New System.Drawing.Point(504, 32)
        Me.t_d01_j23_rname.Name = "t_d01_j23_rname"
        Me.t_d01_j23_rname.Size = New System.Drawing.Size(184, 21)
        Me.t_d01_j23_rname.TabIndex = 9
        Me.t_d01_j23_rname.Text = "蔵書名"
        Me.t_d01_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d01_m30_code.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d01_m30_code.Location = New System.Drawing.Point(360, 16)
        Me.t_d01_m30_code.Name = "t_d01_m30_code"
        Me.t_d01_m30_code.Size = New System.Drawing.Size(144, 21)
        Me.t_d01_m30_code.TabIndex = 8
        Me.t_d01_m30_code.Text = "蔵書番号"
        Me.t_d01_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d01_lendday.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d01_lendday.Location = New System.Drawing.Point(1, 1)
        Me.t_d01_lendday.Name = "t_d01_lendday"
        Me.t_d01_lendday.Size = New System.Drawing.Size(112, 21)
        Me.t_d01_lendday.TabIndex = 7
        Me.t_d01_lendday.Text = "貸出日"
        Me.t_d01_lendday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.VScrl_d03.Location = New System.Drawing.Point(752, 232)
        Me.VScrl_d03.Name = "VScrl_d03"
        Me.VScrl_d03.Size = New System.Drawing.Size(16, 146)
        Me.VScrl_d03.TabIndex = 19
        Me.Pnl_UserListArea_d03.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m22_name)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m22_code)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.Label4)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_j23_rname)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_m23_code)
        Me.Pnl_UserListArea_d03.Controls.Add(Me.t_d03_reserveday)
        Me.Pnl_UserListArea_d03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_UserListArea_d03.Location = New System.Drawing.Point(24, 240)
        Me.Pnl_UserListArea_d03.Name = "Pnl_UserListArea_d03"
        Me.Pnl_UserListArea_d03.Size = New System.Drawing.Size(712, 138)
        Me.Pnl_UserListArea_d03.TabIndex = 18
        Me.t_d03_m22_name.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d03_m22_name.Location = New System.Drawing.Point(240, 32)
        Me.t_d03_m22_name.Name = "t_d03_m22_name"
        Me.t_d03_m22_name.Size = New System.Drawing.Size(128, 21)
        Me.t_d03_m22_name.TabIndex = 23
        Me.t_d03_m22_name.Text = "利用者名"
        Me.t_d03_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d03_m22_code.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d03_m22_code.Location = New System.Drawing.Point(120, 16)
        Me.t_d03_m22_code.Name = "t_d03_m22_code"
        Me.t_d03_m22_code.Size = New System.Drawing.Size(120, 21)
        Me.t_d03_m22_code.TabIndex = 22
        Me.t_d03_m22_code.Text = "利用者番号"
        Me.t_d03_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(32, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "背景色"
        Me.Label4.Visible = False
        Me.t_d03_j23_rname.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d03_j23_rname.Location = New System.Drawing.Point(528, 32)
        Me.t_d03_j23_rname.Name = "t_d03_j23_rname"
        Me.t_d03_j23_rname.Size = New System.Drawing.Size(184, 21)
        Me.t_d03_j23_rname.TabIndex = 9
        Me.t_d03_j23_rname.Text = "蔵書名"
        Me.t_d03_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d03_m23_code.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d03_m23_code.Location = New System.Drawing.Point(384, 16)
        Me.t_d03_m23_code.Name = "t_d03_m23_code"
        Me.t_d03_m23_code.Size = New System.Drawing.Size(144, 21)
        Me.t_d03_m23_code.TabIndex = 8
        Me.t_d03_m23_code.Text = "ＫＳＮＯ"
        Me.t_d03_m23_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_d03_reserveday.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.t_d03_reserveday.Location = New System.Drawing.Point(1, 1)
        Me.t_d03_reserveday.Name = "t_d03_reserveday"
        Me.t_d03_reserveday.Size = New System.Drawing.Size(112, 21)
        Me.t_d03_reserveday.TabIndex = 7
        Me.t_d03_reserveday.Text = "予約日"
        Me.t_d03_reserveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.ClientSize = New System.Drawing.Size(794, 381)
        Me.Controls.Add(Me.VScrl_d03)
        Me.Controls.Add(Me.Pnl_UserListArea_d03)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VScrl_d01)
        Me.Controls.Add(Me.Pnl_UserListArea_d01)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys500_11_remove3_all"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "進級処理　転出"
        Me.Panel1.ResumeLayout(False)
        Me.pnl_Select_cb_return.ResumeLayout(False)
        Me.pnl_NotSelect_cb.ResumeLayout(False)
        Me.Pnl_UserListArea_d01.ResumeLayout(False)
        Me.Pnl_UserListArea_d03.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

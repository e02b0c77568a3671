Partial Class InputIDPW
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents l_PwdErr As Label
    Friend WithEvents i_lib_pswd As TextBox
    Friend WithEvents i_lib_code As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents t_msg As Label
    Friend WithEvents SelCan As Button
    Friend WithEvents SelOk As Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.l_PwdErr = New System.Windows.Forms.Label()
        Me.i_lib_pswd = New System.Windows.Forms.TextBox()
        Me.i_lib_code = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.t_msg = New System.Windows.Forms.Label()
        Me.SelCan = New System.Windows.Forms.Button()
        Me.SelOk = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        't_msg
        Me.t_msg.Location = New System.Drawing.Point(48, 16)
        Me.t_msg.Name = "t_msg"
        Me.t_msg.Size = New System.Drawing.Size(560, 24)
        Me.t_msg.TabIndex = 0
        Me.t_msg.Text = "「図書館コード」「パスワード」を入力してください。"
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.l_PwdErr)
        Me.GroupBox2.Controls.Add(Me.i_lib_pswd)
        Me.GroupBox2.Controls.Add(Me.i_lib_code)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(48, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 152)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "図書館設定"
        'l_PwdErr
        Me.l_PwdErr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_PwdErr.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_PwdErr.ForeColor = System.Drawing.Color.Red
        Me.l_PwdErr.Location = New System.Drawing.Point(72, 104)
        Me.l_PwdErr.Name = "l_PwdErr"
        Me.l_PwdErr.Size = New System.Drawing.Size(448, 24)
        Me.l_PwdErr.TabIndex = 5
        Me.l_PwdErr.Text = "「図書館コード」または「パスワード」が違います"
        Me.l_PwdErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_PwdErr.Visible = False
        'i_lib_pswd
        Me.i_lib_pswd.Location = New System.Drawing.Point(224, 72)
        Me.i_lib_pswd.Name = "i_lib_pswd"
        Me.i_lib_pswd.Size = New System.Drawing.Size(240, 22)
        Me.i_lib_pswd.TabIndex = 4
        Me.i_lib_pswd.Text = ""
        'i_lib_code
        Me.i_lib_code.Location = New System.Drawing.Point(224, 40)
        Me.i_lib_code.Name = "i_lib_code"
        Me.i_lib_code.Size = New System.Drawing.Size(240, 22)
        Me.i_lib_code.TabIndex = 3
        Me.i_lib_code.Text = ""
        'Label5
        Me.Label5.Location = New System.Drawing.Point(72, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 23)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "パスワード"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label4
        Me.Label4.Location = New System.Drawing.Point(72, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "図書館コード"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'SelCan
        Me.SelCan.BackColor = System.Drawing.SystemColors.Control
        Me.SelCan.Location = New System.Drawing.Point(360, 216)
        Me.SelCan.Name = "SelCan"
        Me.SelCan.Size = New System.Drawing.Size(72, 32)
        Me.SelCan.TabIndex = 3
        Me.SelCan.Text = "中止"
        'SelOk
        Me.SelOk.BackColor = System.Drawing.SystemColors.Control
        Me.SelOk.Enabled = False
        Me.SelOk.Location = New System.Drawing.Point(248, 216)
        Me.SelOk.Name = "SelOk"
        Me.SelOk.Size = New System.Drawing.Size(72, 32)
        Me.SelOk.TabIndex = 2
        Me.SelOk.Text = "決定"
        'InputIDPW
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(648, 264)
        Me.Controls.Add(Me.t_msg)
        Me.Controls.Add(Me.SelCan)
        Me.Controls.Add(Me.SelOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InputIDPW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "学校設定"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

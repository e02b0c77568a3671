Partial Class SelectDB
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
    Friend WithEvents l_GetIdPwOk As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents l_PwdErr As Label
    Friend WithEvents bt_TestDb As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents i_lib_pswd As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents i_lib_code As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents pnl_TryMode As Panel
    Friend WithEvents i_serverList As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents SelCan As Button
    Friend WithEvents SelOk As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents t_sqlmsg As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents l_GetIdPwNg As Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SelectDB))
        Me.t_sqlmsg = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.bt_TestDb = New System.Windows.Forms.Button()
        Me.i_serverList = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.l_PwdErr = New System.Windows.Forms.Label()
        Me.l_GetIdPwNg = New System.Windows.Forms.Label()
        Me.l_GetIdPwOk = New System.Windows.Forms.Label()
        Me.i_lib_pswd = New System.Windows.Forms.TextBox()
        Me.i_lib_code = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelCan = New System.Windows.Forms.Button()
        Me.SelOk = New System.Windows.Forms.Button()
        Me.pnl_TryMode = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnl_TryMode.SuspendLayout()
        Me.SuspendLayout()
        't_sqlmsg
        Me.t_sqlmsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_sqlmsg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_sqlmsg.Location = New System.Drawing.Point(72, 32)
        Me.t_sqlmsg.Name = "t_sqlmsg"
        Me.t_sqlmsg.Size = New System.Drawing.Size(480, 56)
        Me.t_sqlmsg.TabIndex = 115
        Me.t_sqlmsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_sqlmsg.Visible = False
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.bt_TestDb)
        Me.GroupBox3.Controls.Add(Me.i_serverList)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Location = New System.Drawing.Point(48, 96)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 176)
        Me.GroupBox3.TabIndex = 116
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "接続サーバー設定"
        'bt_TestDb
        Me.bt_TestDb.Location = New System.Drawing.Point(488, 32)
        Me.bt_TestDb.Name = "bt_TestDb"
        Me.bt_TestDb.Size = New System.Drawing.Size(48, 24)
        Me.bt_TestDb.TabIndex = 8
        Me.bt_TestDb.Text = "確認"
        'i_serverList
        Me.i_serverList.Location = New System.Drawing.Point(224, 32)
        Me.i_serverList.Name = "i_serverList"
        Me.i_serverList.Size = New System.Drawing.Size(240, 23)
        Me.i_serverList.TabIndex = 7
        Me.i_serverList.Text = "(local)"
        'Label6
        Me.Label6.Location = New System.Drawing.Point(72, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 23)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "接続サーバー"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Panel1
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(72, 60)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 76)
        Me.Panel1.TabIndex = 122
        'Label7
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(72, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(320, 24)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "（この機能はクライアント自動設定の補助として使います）"
        'Label8
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(464, 24)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "設定ファイルが無い時はご利用いただけません"
        'Label3
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(464, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "サーバーに登録されたものではありませんのでご注意ください。"
        'Label1
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(464, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "確認ボタンでこのコンピュータに登録された「図書館コード」「パスワード」の読み出しが出来ます。"
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.l_PwdErr)
        Me.GroupBox2.Controls.Add(Me.l_GetIdPwNg)
        Me.GroupBox2.Controls.Add(Me.l_GetIdPwOk)
        Me.GroupBox2.Controls.Add(Me.i_lib_pswd)
        Me.GroupBox2.Controls.Add(Me.i_lib_code)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(48, 280)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 152)
        Me.GroupBox2.TabIndex = 117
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
        'l_GetIdPwNg
        Me.l_GetIdPwNg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_GetIdPwNg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_GetIdPwNg.ForeColor = System.Drawing.Color.Red
        Me.l_GetIdPwNg.Location = New System.Drawing.Point(112, 128)
        Me.l_GetIdPwNg.Name = "l_GetIdPwNg"
        Me.l_GetIdPwNg.Size = New System.Drawing.Size(448, 24)
        Me.l_GetIdPwNg.TabIndex = 7
        Me.l_GetIdPwNg.Text = "サーバーが違うか、「図書館コード」「パスワード」の登録がありません。"
        Me.l_GetIdPwNg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_GetIdPwNg.Visible = False
        'l_GetIdPwOk
        Me.l_GetIdPwOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_GetIdPwOk.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_GetIdPwOk.ForeColor = System.Drawing.Color.Black
        Me.l_GetIdPwOk.Location = New System.Drawing.Point(88, 120)
        Me.l_GetIdPwOk.Name = "l_GetIdPwOk"
        Me.l_GetIdPwOk.Size = New System.Drawing.Size(448, 24)
        Me.l_GetIdPwOk.TabIndex = 6
        Me.l_GetIdPwOk.Text = "「図書館コード」「パスワード」を読み出しました。"
        Me.l_GetIdPwOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_GetIdPwOk.Visible = False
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
        Me.SelCan.Location = New System.Drawing.Point(360, 448)
        Me.SelCan.Name = "SelCan"
        Me.SelCan.Size = New System.Drawing.Size(72, 32)
        Me.SelCan.TabIndex = 119
        Me.SelCan.Text = "中止"
        'SelOk
        Me.SelOk.BackColor = System.Drawing.SystemColors.Control
        Me.SelOk.Enabled = False
        Me.SelOk.Location = New System.Drawing.Point(248, 448)
        Me.SelOk.Name = "SelOk"
        Me.SelOk.Size = New System.Drawing.Size(72, 32)
        Me.SelOk.TabIndex = 118
        Me.SelOk.Text = "選択"
        'pnl_TryMode
        Me.pnl_TryMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnl_TryMode.Controls.Add(Me.Label2)
        Me.pnl_TryMode.Location = New System.Drawing.Point(0, 0)
        Me.pnl_TryMode.Name = "pnl_TryMode"
        Me.pnl_TryMode.Size = New System.Drawing.Size(648, 48)
        Me.pnl_TryMode.TabIndex = 121
        Me.pnl_TryMode.Visible = False
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(40, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(552, 40)
        Me.Label2.TabIndex = 121
        Me.Label2.Text = "練習モードのデータベースが見つからない場合は、「中止」ボタンを押して、本番モードに移り「システム管理：設定ファイル更新」で練習用の" &
    "データベースを作成して下さい。"
        'SelectDB
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(648, 527)
        Me.Controls.Add(Me.pnl_TryMode)
        Me.Controls.Add(Me.SelCan)
        Me.Controls.Add(Me.SelOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.t_sqlmsg)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "学校設定"
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnl_TryMode.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

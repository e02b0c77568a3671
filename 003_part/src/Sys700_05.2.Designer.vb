Partial Class Sys700_05
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents i_LibraryPassword As System.Windows.Forms.TextBox
    Friend WithEvents i_LibraryCode As System.Windows.Forms.TextBox
    Friend WithEvents grp_LibrarySetup As System.Windows.Forms.GroupBox

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナーを使用して変更してください。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_05))
        Me.Sys705Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bt_ServerSearch = New System.Windows.Forms.Button
        Me.pnl_CheckServer = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.bt_ServerConnect = New System.Windows.Forms.Button
        Me.cb_ServerName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_LoginUser = New System.Windows.Forms.ComboBox
        Me.l_LoginUser = New System.Windows.Forms.Label
        Me.rb_LoginAuto = New System.Windows.Forms.RadioButton
        Me.rb_LoginAuth = New System.Windows.Forms.RadioButton
        Me.l_LoginAuto = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.grp_LibrarySetup = New System.Windows.Forms.GroupBox
        Me.i_LibraryPassword = New System.Windows.Forms.TextBox
        Me.i_LibraryCode = New System.Windows.Forms.TextBox
        Me.i_LoginPassword = New System.Windows.Forms.TextBox
        Me.l_LoginPassword = New System.Windows.Forms.Label
        Me.grp_OtherSetup = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rb_FormBorderStyle2 = New System.Windows.Forms.RadioButton
        Me.rb_FormBorderStyle1 = New System.Windows.Forms.RadioButton
        Me.rb_FormBorderStyle0 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.grp_LoginAuto = New System.Windows.Forms.GroupBox
        Me.cb_LoginMenu = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_LoginUserMod = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.bt_ConfUpdate = New System.Windows.Forms.Button
        Me.l_message = New System.Windows.Forms.Label
        Me.pnl_message = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.pnl_CheckServer.SuspendLayout()
        Me.grp_LibrarySetup.SuspendLayout()
        Me.grp_OtherSetup.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grp_LoginAuto.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl_message.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys705Menu08
        '
        Me.Sys705Menu08.Image = CType(resources.GetObject("Sys705Menu08.Image"), System.Drawing.Image)
        Me.Sys705Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys705Menu08.Name = "Sys705Menu08"
        Me.Sys705Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys705Menu08.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_ServerSearch)
        Me.GroupBox1.Controls.Add(Me.pnl_CheckServer)
        Me.GroupBox1.Controls.Add(Me.bt_ServerConnect)
        Me.GroupBox1.Controls.Add(Me.cb_ServerName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(80, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(768, 136)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "接続設定"
        '
        'bt_ServerSearch
        '
        Me.bt_ServerSearch.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ServerSearch.Location = New System.Drawing.Point(584, 48)
        Me.bt_ServerSearch.Name = "bt_ServerSearch"
        Me.bt_ServerSearch.Size = New System.Drawing.Size(112, 24)
        Me.bt_ServerSearch.TabIndex = 11
        Me.bt_ServerSearch.Text = "サーバー検索"
        '
        'pnl_CheckServer
        '
        Me.pnl_CheckServer.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_CheckServer.Controls.Add(Me.Label6)
        Me.pnl_CheckServer.Location = New System.Drawing.Point(240, 80)
        Me.pnl_CheckServer.Name = "pnl_CheckServer"
        Me.pnl_CheckServer.Size = New System.Drawing.Size(496, 40)
        Me.pnl_CheckServer.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(464, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "「自動ログイン」「その他の項目」はサーバーに接続後に設定可能になります。"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ServerConnect
        '
        Me.bt_ServerConnect.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ServerConnect.Location = New System.Drawing.Point(488, 48)
        Me.bt_ServerConnect.Name = "bt_ServerConnect"
        Me.bt_ServerConnect.Size = New System.Drawing.Size(80, 24)
        Me.bt_ServerConnect.TabIndex = 9
        Me.bt_ServerConnect.Text = "接続確認"
        '
        'cb_ServerName
        '
        Me.cb_ServerName.Location = New System.Drawing.Point(240, 48)
        Me.cb_ServerName.Name = "cb_ServerName"
        Me.cb_ServerName.Size = New System.Drawing.Size(240, 23)
        Me.cb_ServerName.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(80, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "サーバー名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_LoginUser
        '
        Me.cb_LoginUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_LoginUser.Location = New System.Drawing.Point(344, 72)
        Me.cb_LoginUser.Name = "cb_LoginUser"
        Me.cb_LoginUser.Size = New System.Drawing.Size(224, 23)
        Me.cb_LoginUser.TabIndex = 6
        '
        'l_LoginUser
        '
        Me.l_LoginUser.Location = New System.Drawing.Point(272, 72)
        Me.l_LoginUser.Name = "l_LoginUser"
        Me.l_LoginUser.Size = New System.Drawing.Size(112, 23)
        Me.l_LoginUser.TabIndex = 5
        Me.l_LoginUser.Text = "ユーザー"
        Me.l_LoginUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rb_LoginAuto
        '
        Me.rb_LoginAuto.Location = New System.Drawing.Point(240, 48)
        Me.rb_LoginAuto.Name = "rb_LoginAuto"
        Me.rb_LoginAuto.Size = New System.Drawing.Size(192, 23)
        Me.rb_LoginAuto.TabIndex = 4
        Me.rb_LoginAuto.Text = "認証しない（自動ログイン）"
        '
        'rb_LoginAuth
        '
        Me.rb_LoginAuth.Checked = True
        Me.rb_LoginAuth.Location = New System.Drawing.Point(240, 24)
        Me.rb_LoginAuth.Name = "rb_LoginAuth"
        Me.rb_LoginAuth.Size = New System.Drawing.Size(80, 23)
        Me.rb_LoginAuth.TabIndex = 3
        Me.rb_LoginAuth.TabStop = True
        Me.rb_LoginAuth.Text = "認証する"
        '
        'l_LoginAuto
        '
        Me.l_LoginAuto.Location = New System.Drawing.Point(80, 24)
        Me.l_LoginAuto.Name = "l_LoginAuto"
        Me.l_LoginAuto.Size = New System.Drawing.Size(144, 23)
        Me.l_LoginAuto.TabIndex = 2
        Me.l_LoginAuto.Text = "ログイン画面"
        Me.l_LoginAuto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(64, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 22)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "パスワード"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(64, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 22)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "図書館コード"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_LibrarySetup
        '
        Me.grp_LibrarySetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.grp_LibrarySetup.Controls.Add(Me.i_LibraryPassword)
        Me.grp_LibrarySetup.Controls.Add(Me.i_LibraryCode)
        Me.grp_LibrarySetup.Controls.Add(Me.Label5)
        Me.grp_LibrarySetup.Controls.Add(Me.Label4)
        Me.grp_LibrarySetup.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_LibrarySetup.Location = New System.Drawing.Point(80, 504)
        Me.grp_LibrarySetup.Name = "grp_LibrarySetup"
        Me.grp_LibrarySetup.Size = New System.Drawing.Size(768, 96)
        Me.grp_LibrarySetup.TabIndex = 28
        Me.grp_LibrarySetup.TabStop = False
        Me.grp_LibrarySetup.Text = "図書館設定"
        Me.grp_LibrarySetup.Visible = False
        '
        'i_LibraryPassword
        '
        Me.i_LibraryPassword.Location = New System.Drawing.Point(232, 64)
        Me.i_LibraryPassword.Name = "i_LibraryPassword"
        Me.i_LibraryPassword.Size = New System.Drawing.Size(232, 22)
        Me.i_LibraryPassword.TabIndex = 4
        Me.i_LibraryPassword.Text = ""
        '
        'i_LibraryCode
        '
        Me.i_LibraryCode.Location = New System.Drawing.Point(232, 32)
        Me.i_LibraryCode.Name = "i_LibraryCode"
        Me.i_LibraryCode.Size = New System.Drawing.Size(232, 22)
        Me.i_LibraryCode.TabIndex = 3
        Me.i_LibraryCode.Text = ""
        '
        'i_LoginPassword
        '
        Me.i_LoginPassword.Location = New System.Drawing.Point(344, 96)
        Me.i_LoginPassword.Name = "i_LoginPassword"
        Me.i_LoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.i_LoginPassword.Size = New System.Drawing.Size(224, 22)
        Me.i_LoginPassword.TabIndex = 8
        Me.i_LoginPassword.Text = ""
        '
        'l_LoginPassword
        '
        Me.l_LoginPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.l_LoginPassword.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LoginPassword.Location = New System.Drawing.Point(272, 96)
        Me.l_LoginPassword.Name = "l_LoginPassword"
        Me.l_LoginPassword.Size = New System.Drawing.Size(112, 22)
        Me.l_LoginPassword.TabIndex = 7
        Me.l_LoginPassword.Text = "パスワード"
        Me.l_LoginPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_OtherSetup
        '
        Me.grp_OtherSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.grp_OtherSetup.Controls.Add(Me.Panel2)
        Me.grp_OtherSetup.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_OtherSetup.Location = New System.Drawing.Point(80, 424)
        Me.grp_OtherSetup.Name = "grp_OtherSetup"
        Me.grp_OtherSetup.Size = New System.Drawing.Size(768, 72)
        Me.grp_OtherSetup.TabIndex = 30
        Me.grp_OtherSetup.TabStop = False
        Me.grp_OtherSetup.Text = "その他の設定"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rb_FormBorderStyle2)
        Me.Panel2.Controls.Add(Me.rb_FormBorderStyle1)
        Me.Panel2.Controls.Add(Me.rb_FormBorderStyle0)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Location = New System.Drawing.Point(56, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(648, 32)
        Me.Panel2.TabIndex = 8
        '
        'rb_FormBorderStyle2
        '
        Me.rb_FormBorderStyle2.Location = New System.Drawing.Point(408, 8)
        Me.rb_FormBorderStyle2.Name = "rb_FormBorderStyle2"
        Me.rb_FormBorderStyle2.Size = New System.Drawing.Size(128, 23)
        Me.rb_FormBorderStyle2.TabIndex = 6
        Me.rb_FormBorderStyle2.Text = "最小・閉じる付"
        '
        'rb_FormBorderStyle1
        '
        Me.rb_FormBorderStyle1.Location = New System.Drawing.Point(296, 8)
        Me.rb_FormBorderStyle1.Name = "rb_FormBorderStyle1"
        Me.rb_FormBorderStyle1.Size = New System.Drawing.Size(128, 23)
        Me.rb_FormBorderStyle1.TabIndex = 5
        Me.rb_FormBorderStyle1.Text = "閉じる付"
        '
        'rb_FormBorderStyle0
        '
        Me.rb_FormBorderStyle0.Checked = True
        Me.rb_FormBorderStyle0.Location = New System.Drawing.Point(168, 8)
        Me.rb_FormBorderStyle0.Name = "rb_FormBorderStyle0"
        Me.rb_FormBorderStyle0.Size = New System.Drawing.Size(128, 23)
        Me.rb_FormBorderStyle0.TabIndex = 4
        Me.rb_FormBorderStyle0.TabStop = True
        Me.rb_FormBorderStyle0.Text = "最大表示のみ"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(32, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 22)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "画面設定"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_LoginAuto
        '
        Me.grp_LoginAuto.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.grp_LoginAuto.Controls.Add(Me.cb_LoginMenu)
        Me.grp_LoginAuto.Controls.Add(Me.Label3)
        Me.grp_LoginAuto.Controls.Add(Me.l_LoginUserMod)
        Me.grp_LoginAuto.Controls.Add(Me.Panel1)
        Me.grp_LoginAuto.Controls.Add(Me.l_LoginAuto)
        Me.grp_LoginAuto.Controls.Add(Me.i_LoginPassword)
        Me.grp_LoginAuto.Controls.Add(Me.l_LoginPassword)
        Me.grp_LoginAuto.Controls.Add(Me.cb_LoginUser)
        Me.grp_LoginAuto.Controls.Add(Me.l_LoginUser)
        Me.grp_LoginAuto.Controls.Add(Me.rb_LoginAuto)
        Me.grp_LoginAuto.Controls.Add(Me.rb_LoginAuth)
        Me.grp_LoginAuto.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grp_LoginAuto.Location = New System.Drawing.Point(80, 200)
        Me.grp_LoginAuto.Name = "grp_LoginAuto"
        Me.grp_LoginAuto.Size = New System.Drawing.Size(768, 216)
        Me.grp_LoginAuto.TabIndex = 31
        Me.grp_LoginAuto.TabStop = False
        Me.grp_LoginAuto.Text = "自動ログイン"
        '
        'cb_LoginMenu
        '
        Me.cb_LoginMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_LoginMenu.Location = New System.Drawing.Point(344, 120)
        Me.cb_LoginMenu.Name = "cb_LoginMenu"
        Me.cb_LoginMenu.Size = New System.Drawing.Size(224, 23)
        Me.cb_LoginMenu.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(272, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 23)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "開くメニュー"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_LoginUserMod
        '
        Me.l_LoginUserMod.Location = New System.Drawing.Point(568, 72)
        Me.l_LoginUserMod.Name = "l_LoginUserMod"
        Me.l_LoginUserMod.Size = New System.Drawing.Size(88, 23)
        Me.l_LoginUserMod.TabIndex = 12
        Me.l_LoginUserMod.Text = "（変更無し）"
        Me.l_LoginUserMod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LoginUserMod.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(272, 152)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 48)
        Me.Panel1.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(400, 32)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "ユーザーの変更が無い時はパスワードの入力は不要です。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_ConfUpdate
        '
        Me.bt_ConfUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ConfUpdate.Enabled = False
        Me.bt_ConfUpdate.Location = New System.Drawing.Point(888, 144)
        Me.bt_ConfUpdate.Name = "bt_ConfUpdate"
        Me.bt_ConfUpdate.Size = New System.Drawing.Size(112, 40)
        Me.bt_ConfUpdate.TabIndex = 32
        Me.bt_ConfUpdate.Text = "設定変更"
        '
        'l_message
        '
        Me.l_message.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_message.Location = New System.Drawing.Point(24, 24)
        Me.l_message.Name = "l_message"
        Me.l_message.Size = New System.Drawing.Size(424, 56)
        Me.l_message.TabIndex = 0
        Me.l_message.Text = "サーバー検索中"
        Me.l_message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_message
        '
        Me.pnl_message.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_message.Controls.Add(Me.l_message)
        Me.pnl_message.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_message.Location = New System.Drawing.Point(240, 616)
        Me.pnl_message.Name = "pnl_message"
        Me.pnl_message.Size = New System.Drawing.Size(464, 104)
        Me.pnl_message.TabIndex = 29
        Me.pnl_message.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 114
        Me.Label13.Text = "設定ファイル更新"
        '
        'Sys700_05
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.bt_ConfUpdate)
        Me.Controls.Add(Me.grp_LoginAuto)
        Me.Controls.Add(Me.pnl_message)
        Me.Controls.Add(Me.grp_OtherSetup)
        Me.Controls.Add(Me.grp_LibrarySetup)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys705Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys700_05"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnl_CheckServer.ResumeLayout(False)
        Me.grp_LibrarySetup.ResumeLayout(False)
        Me.grp_OtherSetup.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grp_LoginAuto.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnl_message.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

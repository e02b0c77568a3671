Partial Public Class JboxLunch
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    Friend WithEvents cb_JboxV5R2_AutoRun As System.Windows.Forms.CheckBox

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_QuitExit As System.Windows.Forms.Button
    Friend WithEvents JboxLuncher As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem01 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem02 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem05 As System.Windows.Forms.MenuItem
    Friend WithEvents i_BackUpPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_BackUpPath As System.Windows.Forms.Button
    Friend WithEvents cb_JboxV5R2AutoBackup As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_JboxV5R2AutoVersionUp_Lunch As System.Windows.Forms.CheckBox
    Friend WithEvents cb_JboxV5R2AutoVersionUp_JboxV5 As System.Windows.Forms.CheckBox
    Friend WithEvents Bt_CDROM_VersionUp_Lunch As System.Windows.Forms.Button
    Friend WithEvents Bt_CDROM_VersionUp_JboxV5 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cb_JboxV5R2AutoBackupCopy As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_JboxV5R2AutoBackupCopy As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_JboxV5R2AutoBackupCopyDel As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents bt_close As System.Windows.Forms.Button
    Friend WithEvents ver_Luncher As System.Windows.Forms.Label
    Friend WithEvents ver_Autobackup As System.Windows.Forms.Label
    Friend WithEvents bt_VersionList As System.Windows.Forms.Button
    Friend WithEvents Pnl_TestMode As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TestTime As System.Windows.Forms.TextBox
    Friend WithEvents Cb_TimerStop As System.Windows.Forms.CheckBox
    Friend WithEvents Bt_TimerUP1 As System.Windows.Forms.Button
    Friend WithEvents Cb_Backup_Fin As System.Windows.Forms.CheckBox
    Friend WithEvents grp_test As System.Windows.Forms.GroupBox
    Friend WithEvents bt_test_m30_sync As System.Windows.Forms.Button
    Friend WithEvents ver_JboxV5R2w As System.Windows.Forms.Label
    Friend WithEvents bt_test_CopyStartup As System.Windows.Forms.Button
    Friend WithEvents bt_test_JboxVerup As System.Windows.Forms.Button
    Friend WithEvents ver_ZenviVex As System.Windows.Forms.Label
    Friend WithEvents ver_JboxV5R2 As System.Windows.Forms.Label
    Friend WithEvents cb_JboxV5R2_Sync_m30 As System.Windows.Forms.CheckBox
    Friend WithEvents NewVerCheckGo As System.Windows.Forms.Button
    Friend WithEvents ver_JboxV5R2wn As System.Windows.Forms.Label
    Friend WithEvents bt_CheckSystem As System.Windows.Forms.Button
    Friend WithEvents bt_test_MakeBackup As System.Windows.Forms.Button
    Friend WithEvents bt_test_TrasBackup As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxLunch))
        Me.cb_JboxV5R2_AutoRun = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_QuitExit = New System.Windows.Forms.Button()
        Me.JboxLuncher = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem01 = New System.Windows.Forms.MenuItem()
        Me.MenuItem02 = New System.Windows.Forms.MenuItem()
        Me.MenuItem05 = New System.Windows.Forms.MenuItem()
        Me.cb_JboxV5R2AutoBackup = New System.Windows.Forms.CheckBox()
        Me.i_BackUpPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bt_BackUpPath = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_JboxV5R2AutoVersionUp_Lunch = New System.Windows.Forms.CheckBox()
        Me.cb_JboxV5R2AutoVersionUp_JboxV5 = New System.Windows.Forms.CheckBox()
        Me.Bt_CDROM_VersionUp_Lunch = New System.Windows.Forms.Button()
        Me.Bt_CDROM_VersionUp_JboxV5 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ver_Autobackup = New System.Windows.Forms.Label()
        Me.cb_JboxV5R2AutoBackupCopyDel = New System.Windows.Forms.CheckBox()
        Me.pnl_JboxV5R2AutoBackupCopy = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cb_JboxV5R2AutoBackupCopy = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ver_Luncher = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ver_JboxV5R2wn = New System.Windows.Forms.Label()
        Me.ver_JboxV5R2w = New System.Windows.Forms.Label()
        Me.NewVerCheckGo = New System.Windows.Forms.Button()
        Me.bt_close = New System.Windows.Forms.Button()
        Me.bt_VersionList = New System.Windows.Forms.Button()
        Me.Pnl_TestMode = New System.Windows.Forms.Panel()
        Me.Cb_Backup_Fin = New System.Windows.Forms.CheckBox()
        Me.Cb_TimerStop = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TestTime = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Bt_TimerUP1 = New System.Windows.Forms.Button()
        Me.cb_JboxV5R2_Sync_m30 = New System.Windows.Forms.CheckBox()
        Me.grp_test = New System.Windows.Forms.GroupBox()
        Me.bt_test_CopyStartup = New System.Windows.Forms.Button()
        Me.bt_test_JboxVerup = New System.Windows.Forms.Button()
        Me.bt_test_TrasBackup = New System.Windows.Forms.Button()
        Me.bt_test_MakeBackup = New System.Windows.Forms.Button()
        Me.bt_test_m30_sync = New System.Windows.Forms.Button()
        Me.ver_ZenviVex = New System.Windows.Forms.Label()
        Me.ver_JboxV5R2 = New System.Windows.Forms.Label()
        Me.bt_CheckSystem = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.pnl_JboxV5R2AutoBackupCopy.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Pnl_TestMode.SuspendLayout()
        Me.grp_test.SuspendLayout()
        Me.SuspendLayout()
        '
        'cb_JboxV5R2_AutoRun
        '
        Me.cb_JboxV5R2_AutoRun.Location = New System.Drawing.Point(32, 40)
        Me.cb_JboxV5R2_AutoRun.Name = "cb_JboxV5R2_AutoRun"
        Me.cb_JboxV5R2_AutoRun.Size = New System.Drawing.Size(224, 26)
        Me.cb_JboxV5R2_AutoRun.TabIndex = 5
        Me.cb_JboxV5R2_AutoRun.Text = "起動時に情報BOXを起動する"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, -2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 32)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "情報BOX設定管理"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'bt_QuitExit
        '
        Me.bt_QuitExit.Location = New System.Drawing.Point(528, 472)
        Me.bt_QuitExit.Name = "bt_QuitExit"
        Me.bt_QuitExit.Size = New System.Drawing.Size(72, 40)
        Me.bt_QuitExit.TabIndex = 3
        Me.bt_QuitExit.Text = "完全に　終了する"
        '
        'JboxLuncher
        '
        Me.JboxLuncher.ContextMenu = Me.ContextMenu1
        Me.JboxLuncher.Icon = CType(resources.GetObject("JboxLuncher.Icon"), System.Drawing.Icon)
        Me.JboxLuncher.Text = "JboxLuncher"
        Me.JboxLuncher.Visible = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem01, Me.MenuItem02, Me.MenuItem05})
        '
        'MenuItem01
        '
        Me.MenuItem01.Index = 0
        Me.MenuItem01.Text = "設定画面を開く"
        '
        'MenuItem02
        '
        Me.MenuItem02.Index = 1
        Me.MenuItem02.Text = "情報BOX V5R2 を起動する"
        '
        'MenuItem05
        '
        Me.MenuItem05.Index = 2
        Me.MenuItem05.Text = "終了する"
        '
        'cb_JboxV5R2AutoBackup
        '
        Me.cb_JboxV5R2AutoBackup.Location = New System.Drawing.Point(0, 0)
        Me.cb_JboxV5R2AutoBackup.Name = "cb_JboxV5R2AutoBackup"
        Me.cb_JboxV5R2AutoBackup.Size = New System.Drawing.Size(288, 26)
        Me.cb_JboxV5R2AutoBackup.TabIndex = 6
        Me.cb_JboxV5R2AutoBackup.Text = "情報BOXの自動バックアップを実行する"
        '
        'i_BackUpPath
        '
        Me.i_BackUpPath.Enabled = False
        Me.i_BackUpPath.Location = New System.Drawing.Point(96, 88)
        Me.i_BackUpPath.Multiline = True
        Me.i_BackUpPath.Name = "i_BackUpPath"
        Me.i_BackUpPath.ReadOnly = True
        Me.i_BackUpPath.Size = New System.Drawing.Size(272, 56)
        Me.i_BackUpPath.TabIndex = 7
        Me.i_BackUpPath.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 24)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "保存先"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_BackUpPath
        '
        Me.bt_BackUpPath.Location = New System.Drawing.Point(376, 88)
        Me.bt_BackUpPath.Name = "bt_BackUpPath"
        Me.bt_BackUpPath.Size = New System.Drawing.Size(48, 24)
        Me.bt_BackUpPath.TabIndex = 9
        Me.bt_BackUpPath.Text = "変更"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(368, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 32)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "選択のみで手入力は出来ません"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_JboxV5R2AutoVersionUp_Lunch
        '
        Me.cb_JboxV5R2AutoVersionUp_Lunch.Location = New System.Drawing.Point(0, 0)
        Me.cb_JboxV5R2AutoVersionUp_Lunch.Name = "cb_JboxV5R2AutoVersionUp_Lunch"
        Me.cb_JboxV5R2AutoVersionUp_Lunch.Size = New System.Drawing.Size(320, 26)
        Me.cb_JboxV5R2AutoVersionUp_Lunch.TabIndex = 11
        Me.cb_JboxV5R2AutoVersionUp_Lunch.Text = "情報BOX運行管理プログラムを自動更新する"
        '
        'cb_JboxV5R2AutoVersionUp_JboxV5
        '
        Me.cb_JboxV5R2AutoVersionUp_JboxV5.Location = New System.Drawing.Point(0, 0)
        Me.cb_JboxV5R2AutoVersionUp_JboxV5.Name = "cb_JboxV5R2AutoVersionUp_JboxV5"
        Me.cb_JboxV5R2AutoVersionUp_JboxV5.Size = New System.Drawing.Size(320, 26)
        Me.cb_JboxV5R2AutoVersionUp_JboxV5.TabIndex = 12
        Me.cb_JboxV5R2AutoVersionUp_JboxV5.Text = "情報BOXを自動更新する"
        '
        'Bt_CDROM_VersionUp_Lunch
        '
        Me.Bt_CDROM_VersionUp_Lunch.Location = New System.Drawing.Point(8, 32)
        Me.Bt_CDROM_VersionUp_Lunch.Name = "Bt_CDROM_VersionUp_Lunch"
        Me.Bt_CDROM_VersionUp_Lunch.Size = New System.Drawing.Size(368, 24)
        Me.Bt_CDROM_VersionUp_Lunch.TabIndex = 13
        Me.Bt_CDROM_VersionUp_Lunch.Text = "　情報ＢＯＸ運行管理プログラムをメディアで更新する"
        Me.Bt_CDROM_VersionUp_Lunch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_CDROM_VersionUp_JboxV5
        '
        Me.Bt_CDROM_VersionUp_JboxV5.Location = New System.Drawing.Point(8, 40)
        Me.Bt_CDROM_VersionUp_JboxV5.Name = "Bt_CDROM_VersionUp_JboxV5"
        Me.Bt_CDROM_VersionUp_JboxV5.Size = New System.Drawing.Size(368, 24)
        Me.Bt_CDROM_VersionUp_JboxV5.TabIndex = 16
        Me.Bt_CDROM_VersionUp_JboxV5.Text = "　情報ＢＯＸをメディアで更新する"
        Me.Bt_CDROM_VersionUp_JboxV5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ver_Autobackup)
        Me.Panel1.Controls.Add(Me.cb_JboxV5R2AutoBackupCopyDel)
        Me.Panel1.Controls.Add(Me.pnl_JboxV5R2AutoBackupCopy)
        Me.Panel1.Controls.Add(Me.cb_JboxV5R2AutoBackupCopy)
        Me.Panel1.Controls.Add(Me.cb_JboxV5R2AutoBackup)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.bt_BackUpPath)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.i_BackUpPath)
        Me.Panel1.Location = New System.Drawing.Point(32, 88)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 224)
        Me.Panel1.TabIndex = 18
        '
        'ver_Autobackup
        '
        Me.ver_Autobackup.Location = New System.Drawing.Point(320, 0)
        Me.ver_Autobackup.Name = "ver_Autobackup"
        Me.ver_Autobackup.Size = New System.Drawing.Size(248, 26)
        Me.ver_Autobackup.TabIndex = 17
        Me.ver_Autobackup.Text = "現在のバージョン："
        Me.ver_Autobackup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_JboxV5R2AutoBackupCopyDel
        '
        Me.cb_JboxV5R2AutoBackupCopyDel.Location = New System.Drawing.Point(32, 56)
        Me.cb_JboxV5R2AutoBackupCopyDel.Name = "cb_JboxV5R2AutoBackupCopyDel"
        Me.cb_JboxV5R2AutoBackupCopyDel.Size = New System.Drawing.Size(328, 26)
        Me.cb_JboxV5R2AutoBackupCopyDel.TabIndex = 13
        Me.cb_JboxV5R2AutoBackupCopyDel.Text = "転送先の古いファイルを自動的に消す"
        '
        'pnl_JboxV5R2AutoBackupCopy
        '
        Me.pnl_JboxV5R2AutoBackupCopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_JboxV5R2AutoBackupCopy.Controls.Add(Me.Label4)
        Me.pnl_JboxV5R2AutoBackupCopy.Location = New System.Drawing.Point(56, 152)
        Me.pnl_JboxV5R2AutoBackupCopy.Name = "pnl_JboxV5R2AutoBackupCopy"
        Me.pnl_JboxV5R2AutoBackupCopy.Size = New System.Drawing.Size(416, 72)
        Me.pnl_JboxV5R2AutoBackupCopy.TabIndex = 12
        Me.pnl_JboxV5R2AutoBackupCopy.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(16, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 56)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "バックアップファイルの転送でエラーが発生しても処理を中断するのみで「エラーの報告はありません」必ず転送先でファイルが受け取れていることを確認してください。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_JboxV5R2AutoBackupCopy
        '
        Me.cb_JboxV5R2AutoBackupCopy.Location = New System.Drawing.Point(32, 32)
        Me.cb_JboxV5R2AutoBackupCopy.Name = "cb_JboxV5R2AutoBackupCopy"
        Me.cb_JboxV5R2AutoBackupCopy.Size = New System.Drawing.Size(328, 26)
        Me.cb_JboxV5R2AutoBackupCopy.TabIndex = 11
        Me.cb_JboxV5R2AutoBackupCopy.Text = "情報BOXの自動バックアップを自動的に転送する"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ver_Luncher)
        Me.Panel2.Controls.Add(Me.cb_JboxV5R2AutoVersionUp_Lunch)
        Me.Panel2.Controls.Add(Me.Bt_CDROM_VersionUp_Lunch)
        Me.Panel2.Location = New System.Drawing.Point(32, 320)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(568, 64)
        Me.Panel2.TabIndex = 21
        '
        'ver_Luncher
        '
        Me.ver_Luncher.Location = New System.Drawing.Point(320, 0)
        Me.ver_Luncher.Name = "ver_Luncher"
        Me.ver_Luncher.Size = New System.Drawing.Size(248, 26)
        Me.ver_Luncher.TabIndex = 16
        Me.ver_Luncher.Text = "現在のバージョン："
        Me.ver_Luncher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ver_JboxV5R2wn)
        Me.Panel3.Controls.Add(Me.ver_JboxV5R2w)
        Me.Panel3.Controls.Add(Me.cb_JboxV5R2AutoVersionUp_JboxV5)
        Me.Panel3.Controls.Add(Me.Bt_CDROM_VersionUp_JboxV5)
        Me.Panel3.Controls.Add(Me.NewVerCheckGo)
        Me.Panel3.Location = New System.Drawing.Point(32, 392)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(568, 72)
        Me.Panel3.TabIndex = 22
        '
        'ver_JboxV5R2wn
        '
        Me.ver_JboxV5R2wn.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ver_JboxV5R2wn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ver_JboxV5R2wn.Location = New System.Drawing.Point(368, 16)
        Me.ver_JboxV5R2wn.Name = "ver_JboxV5R2wn"
        Me.ver_JboxV5R2wn.Size = New System.Drawing.Size(248, 26)
        Me.ver_JboxV5R2wn.TabIndex = 31
        Me.ver_JboxV5R2wn.Text = "最新のバージョン："
        Me.ver_JboxV5R2wn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ver_JboxV5R2wn.Visible = False
        '
        'ver_JboxV5R2w
        '
        Me.ver_JboxV5R2w.Location = New System.Drawing.Point(320, 0)
        Me.ver_JboxV5R2w.Name = "ver_JboxV5R2w"
        Me.ver_JboxV5R2w.Size = New System.Drawing.Size(248, 26)
        Me.ver_JboxV5R2w.TabIndex = 18
        Me.ver_JboxV5R2w.Text = "現在のバージョン："
        Me.ver_JboxV5R2w.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NewVerCheckGo
        '
        Me.NewVerCheckGo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.NewVerCheckGo.Location = New System.Drawing.Point(384, 40)
        Me.NewVerCheckGo.Name = "NewVerCheckGo"
        Me.NewVerCheckGo.Size = New System.Drawing.Size(176, 24)
        Me.NewVerCheckGo.TabIndex = 17
        Me.NewVerCheckGo.Text = "今すぐ確認する"
        '
        'bt_close
        '
        Me.bt_close.Location = New System.Drawing.Point(528, 8)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(72, 40)
        Me.bt_close.TabIndex = 23
        Me.bt_close.Text = "閉じる"
        '
        'bt_VersionList
        '
        Me.bt_VersionList.Location = New System.Drawing.Point(40, 480)
        Me.bt_VersionList.Name = "bt_VersionList"
        Me.bt_VersionList.Size = New System.Drawing.Size(368, 24)
        Me.bt_VersionList.TabIndex = 24
        Me.bt_VersionList.Text = "　システムのバージョン一覧"
        Me.bt_VersionList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Pnl_TestMode
        '
        Me.Pnl_TestMode.BackColor = System.Drawing.Color.Yellow
        Me.Pnl_TestMode.Controls.Add(Me.Cb_Backup_Fin)
        Me.Pnl_TestMode.Controls.Add(Me.Cb_TimerStop)
        Me.Pnl_TestMode.Controls.Add(Me.Label7)
        Me.Pnl_TestMode.Controls.Add(Me.TestTime)
        Me.Pnl_TestMode.Controls.Add(Me.Label6)
        Me.Pnl_TestMode.Controls.Add(Me.Bt_TimerUP1)
        Me.Pnl_TestMode.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_TestMode.Location = New System.Drawing.Point(48, 112)
        Me.Pnl_TestMode.Name = "Pnl_TestMode"
        Me.Pnl_TestMode.Size = New System.Drawing.Size(264, 168)
        Me.Pnl_TestMode.TabIndex = 25
        Me.Pnl_TestMode.Visible = False
        '
        'Cb_Backup_Fin
        '
        Me.Cb_Backup_Fin.Location = New System.Drawing.Point(56, 32)
        Me.Cb_Backup_Fin.Name = "Cb_Backup_Fin"
        Me.Cb_Backup_Fin.Size = New System.Drawing.Size(152, 19)
        Me.Cb_Backup_Fin.TabIndex = 31
        Me.Cb_Backup_Fin.Text = "バックアップ実行済み"
        '
        'Cb_TimerStop
        '
        Me.Cb_TimerStop.Location = New System.Drawing.Point(208, 8)
        Me.Cb_TimerStop.Name = "Cb_TimerStop"
        Me.Cb_TimerStop.Size = New System.Drawing.Size(56, 19)
        Me.Cb_TimerStop.TabIndex = 29
        Me.Cb_TimerStop.Text = "停止"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(224, 104)
        Me.Label7.TabIndex = 28
        '
        'TestTime
        '
        Me.TestTime.Location = New System.Drawing.Point(72, 8)
        Me.TestTime.Name = "TestTime"
        Me.TestTime.Size = New System.Drawing.Size(72, 19)
        Me.TestTime.TabIndex = 26
        Me.TestTime.Text = ""
        Me.TestTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 19)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "TimeN"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_TimerUP1
        '
        Me.Bt_TimerUP1.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_TimerUP1.Location = New System.Drawing.Point(152, 8)
        Me.Bt_TimerUP1.Name = "Bt_TimerUP1"
        Me.Bt_TimerUP1.Size = New System.Drawing.Size(40, 19)
        Me.Bt_TimerUP1.TabIndex = 25
        Me.Bt_TimerUP1.Text = "実行"
        '
        'cb_JboxV5R2_Sync_m30
        '
        Me.cb_JboxV5R2_Sync_m30.Location = New System.Drawing.Point(32, 64)
        Me.cb_JboxV5R2_Sync_m30.Name = "cb_JboxV5R2_Sync_m30"
        Me.cb_JboxV5R2_Sync_m30.Size = New System.Drawing.Size(224, 24)
        Me.cb_JboxV5R2_Sync_m30.TabIndex = 26
        Me.cb_JboxV5R2_Sync_m30.Text = "蔵書／貸出履歴を同期する"
        '
        'grp_test
        '
        Me.grp_test.Controls.Add(Me.bt_test_CopyStartup)
        Me.grp_test.Controls.Add(Me.bt_test_JboxVerup)
        Me.grp_test.Controls.Add(Me.bt_test_TrasBackup)
        Me.grp_test.Controls.Add(Me.bt_test_MakeBackup)
        Me.grp_test.Controls.Add(Me.bt_test_m30_sync)
        Me.grp_test.Controls.Add(Me.Pnl_TestMode)
        Me.grp_test.Location = New System.Drawing.Point(32, 624)
        Me.grp_test.Name = "grp_test"
        Me.grp_test.Size = New System.Drawing.Size(552, 304)
        Me.grp_test.TabIndex = 28
        Me.grp_test.TabStop = False
        Me.grp_test.Text = "テスト起動ボタン"
        '
        'bt_test_CopyStartup
        '
        Me.bt_test_CopyStartup.Location = New System.Drawing.Point(304, 72)
        Me.bt_test_CopyStartup.Name = "bt_test_CopyStartup"
        Me.bt_test_CopyStartup.Size = New System.Drawing.Size(208, 24)
        Me.bt_test_CopyStartup.TabIndex = 5
        Me.bt_test_CopyStartup.Text = "スタートアッププログラム更新"
        '
        'bt_test_JboxVerup
        '
        Me.bt_test_JboxVerup.Location = New System.Drawing.Point(304, 32)
        Me.bt_test_JboxVerup.Name = "bt_test_JboxVerup"
        Me.bt_test_JboxVerup.Size = New System.Drawing.Size(208, 24)
        Me.bt_test_JboxVerup.TabIndex = 4
        Me.bt_test_JboxVerup.Text = "情報BOXバージョンアップ確認"
        '
        'bt_test_TrasBackup
        '
        Me.bt_test_TrasBackup.Location = New System.Drawing.Point(160, 72)
        Me.bt_test_TrasBackup.Name = "bt_test_TrasBackup"
        Me.bt_test_TrasBackup.Size = New System.Drawing.Size(128, 24)
        Me.bt_test_TrasBackup.TabIndex = 3
        Me.bt_test_TrasBackup.Text = "バックアップ転送"
        '
        'bt_test_MakeBackup
        '
        Me.bt_test_MakeBackup.Location = New System.Drawing.Point(160, 32)
        Me.bt_test_MakeBackup.Name = "bt_test_MakeBackup"
        Me.bt_test_MakeBackup.Size = New System.Drawing.Size(128, 24)
        Me.bt_test_MakeBackup.TabIndex = 2
        Me.bt_test_MakeBackup.Text = "バックアップ確認"
        '
        'bt_test_m30_sync
        '
        Me.bt_test_m30_sync.Location = New System.Drawing.Point(48, 32)
        Me.bt_test_m30_sync.Name = "bt_test_m30_sync"
        Me.bt_test_m30_sync.Size = New System.Drawing.Size(96, 24)
        Me.bt_test_m30_sync.TabIndex = 0
        Me.bt_test_m30_sync.Text = "蔵書同期"
        '
        'ver_ZenviVex
        '
        Me.ver_ZenviVex.Location = New System.Drawing.Point(352, 64)
        Me.ver_ZenviVex.Name = "ver_ZenviVex"
        Me.ver_ZenviVex.Size = New System.Drawing.Size(248, 26)
        Me.ver_ZenviVex.TabIndex = 29
        Me.ver_ZenviVex.Text = "現在のバージョン："
        Me.ver_ZenviVex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ver_JboxV5R2
        '
        Me.ver_JboxV5R2.Location = New System.Drawing.Point(352, 40)
        Me.ver_JboxV5R2.Name = "ver_JboxV5R2"
        Me.ver_JboxV5R2.Size = New System.Drawing.Size(248, 26)
        Me.ver_JboxV5R2.TabIndex = 30
        Me.ver_JboxV5R2.Text = "現在のバージョン："
        Me.ver_JboxV5R2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_CheckSystem
        '
        Me.bt_CheckSystem.Location = New System.Drawing.Point(40, 520)
        Me.bt_CheckSystem.Name = "bt_CheckSystem"
        Me.bt_CheckSystem.Size = New System.Drawing.Size(368, 24)
        Me.bt_CheckSystem.TabIndex = 31
        Me.bt_CheckSystem.Text = "　システム状態の確認"
        Me.bt_CheckSystem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bt_CheckSystem.Visible = False
        '
        'JboxLunch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(730, 935)
        Me.Controls.Add(Me.bt_CheckSystem)
        Me.Controls.Add(Me.bt_close)
        Me.Controls.Add(Me.ver_JboxV5R2)
        Me.Controls.Add(Me.ver_ZenviVex)
        Me.Controls.Add(Me.grp_test)
        Me.Controls.Add(Me.cb_JboxV5R2_Sync_m30)
        Me.Controls.Add(Me.bt_QuitExit)
        Me.Controls.Add(Me.bt_VersionList)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cb_JboxV5R2_AutoRun)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxLunch"
        Me.ShowInTaskbar = False
        Me.Text = "情報BOX運行管理プログラム"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.Panel1.ResumeLayout(False)
        Me.pnl_JboxV5R2AutoBackupCopy.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Pnl_TestMode.ResumeLayout(False)
        Me.grp_test.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

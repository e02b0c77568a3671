Partial Class Sys700_06
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Sys705Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents l_status As System.Windows.Forms.Label
    Friend WithEvents l_LastSync As System.Windows.Forms.Label
    Friend WithEvents l_d01_code_max As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnl_TryMode As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Sync_local As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents grp_sync As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents l_m30_all As System.Windows.Forms.Label
    Friend WithEvents l_m30_SyncWait As System.Windows.Forms.Label
    Friend WithEvents l_m30_SyncFin As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents l_d01_all As System.Windows.Forms.Label
    Friend WithEvents l_d01_SyncWait As System.Windows.Forms.Label
    Friend WithEvents l_d01_SyncFin As System.Windows.Forms.Label
    Friend WithEvents l_NotSyncMode As System.Windows.Forms.Label
    Friend WithEvents cb_Sync_local_set As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_06))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Sys705Menu08 = New System.Windows.Forms.Label
        Me.grp_sync = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.l_m30_all = New System.Windows.Forms.Label
        Me.l_m30_SyncWait = New System.Windows.Forms.Label
        Me.l_m30_SyncFin = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_status = New System.Windows.Forms.Label
        Me.l_LastSync = New System.Windows.Forms.Label
        Me.l_d01_code_max = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_d01_all = New System.Windows.Forms.Label
        Me.l_d01_SyncWait = New System.Windows.Forms.Label
        Me.l_d01_SyncFin = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.pnl_TryMode = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.cb_Sync_local = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cb_Sync_local_set = New System.Windows.Forms.Button
        Me.l_NotSyncMode = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.grp_sync.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnl_TryMode.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 116
        Me.Label13.Text = "ライブラリサーチ同期"
        '
        'Sys705Menu08
        '
        Me.Sys705Menu08.Image = CType(resources.GetObject("Sys705Menu08.Image"), System.Drawing.Image)
        Me.Sys705Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys705Menu08.Name = "Sys705Menu08"
        Me.Sys705Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys705Menu08.TabIndex = 115
        '
        'grp_sync
        '
        Me.grp_sync.Controls.Add(Me.Label7)
        Me.grp_sync.Controls.Add(Me.Label8)
        Me.grp_sync.Controls.Add(Me.Panel4)
        Me.grp_sync.Controls.Add(Me.Panel3)
        Me.grp_sync.Controls.Add(Me.Panel1)
        Me.grp_sync.Location = New System.Drawing.Point(120, 240)
        Me.grp_sync.Name = "grp_sync"
        Me.grp_sync.Size = New System.Drawing.Size(696, 224)
        Me.grp_sync.TabIndex = 117
        Me.grp_sync.TabStop = False
        Me.grp_sync.Text = "同期状況"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gray
        Me.Panel4.Controls.Add(Me.l_m30_all)
        Me.Panel4.Controls.Add(Me.l_m30_SyncWait)
        Me.Panel4.Controls.Add(Me.l_m30_SyncFin)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Location = New System.Drawing.Point(480, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(185, 97)
        Me.Panel4.TabIndex = 7
        '
        'l_m30_all
        '
        Me.l_m30_all.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_m30_all.Location = New System.Drawing.Point(89, 25)
        Me.l_m30_all.Name = "l_m30_all"
        Me.l_m30_all.Size = New System.Drawing.Size(95, 23)
        Me.l_m30_all.TabIndex = 5
        Me.l_m30_all.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_m30_SyncWait
        '
        Me.l_m30_SyncWait.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_m30_SyncWait.Location = New System.Drawing.Point(89, 49)
        Me.l_m30_SyncWait.Name = "l_m30_SyncWait"
        Me.l_m30_SyncWait.Size = New System.Drawing.Size(95, 23)
        Me.l_m30_SyncWait.TabIndex = 6
        Me.l_m30_SyncWait.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_m30_SyncFin
        '
        Me.l_m30_SyncFin.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_m30_SyncFin.Location = New System.Drawing.Point(89, 73)
        Me.l_m30_SyncFin.Name = "l_m30_SyncFin"
        Me.l_m30_SyncFin.Size = New System.Drawing.Size(95, 23)
        Me.l_m30_SyncFin.TabIndex = 7
        Me.l_m30_SyncFin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label22.Location = New System.Drawing.Point(1, 1)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(183, 23)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "蔵書同期状況"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label23.Location = New System.Drawing.Point(1, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(87, 23)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "総件数"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label24.Location = New System.Drawing.Point(1, 49)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(87, 23)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "未同期件数"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label25.Location = New System.Drawing.Point(1, 73)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(87, 23)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "同期済件数"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Gray
        Me.Panel3.Controls.Add(Me.l_status)
        Me.Panel3.Controls.Add(Me.l_LastSync)
        Me.Panel3.Controls.Add(Me.l_d01_code_max)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Location = New System.Drawing.Point(56, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(241, 97)
        Me.Panel3.TabIndex = 6
        '
        'l_status
        '
        Me.l_status.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_status.Location = New System.Drawing.Point(89, 25)
        Me.l_status.Name = "l_status"
        Me.l_status.Size = New System.Drawing.Size(151, 23)
        Me.l_status.TabIndex = 5
        Me.l_status.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_LastSync
        '
        Me.l_LastSync.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_LastSync.Location = New System.Drawing.Point(89, 49)
        Me.l_LastSync.Name = "l_LastSync"
        Me.l_LastSync.Size = New System.Drawing.Size(151, 23)
        Me.l_LastSync.TabIndex = 6
        Me.l_LastSync.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_d01_code_max
        '
        Me.l_d01_code_max.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_d01_code_max.Location = New System.Drawing.Point(89, 73)
        Me.l_d01_code_max.Name = "l_d01_code_max"
        Me.l_d01_code_max.Size = New System.Drawing.Size(151, 23)
        Me.l_d01_code_max.TabIndex = 7
        Me.l_d01_code_max.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label11.Location = New System.Drawing.Point(1, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(239, 23)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "同期ステータス"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label12.Location = New System.Drawing.Point(1, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 23)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "状態"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label14.Location = New System.Drawing.Point(1, 49)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(87, 23)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "同期時刻"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label15.Location = New System.Drawing.Point(1, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(87, 23)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "貸出番号"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Controls.Add(Me.l_d01_all)
        Me.Panel1.Controls.Add(Me.l_d01_SyncWait)
        Me.Panel1.Controls.Add(Me.l_d01_SyncFin)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(296, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(185, 97)
        Me.Panel1.TabIndex = 5
        '
        'l_d01_all
        '
        Me.l_d01_all.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_d01_all.Location = New System.Drawing.Point(89, 25)
        Me.l_d01_all.Name = "l_d01_all"
        Me.l_d01_all.Size = New System.Drawing.Size(95, 23)
        Me.l_d01_all.TabIndex = 5
        Me.l_d01_all.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_d01_SyncWait
        '
        Me.l_d01_SyncWait.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_d01_SyncWait.Location = New System.Drawing.Point(89, 49)
        Me.l_d01_SyncWait.Name = "l_d01_SyncWait"
        Me.l_d01_SyncWait.Size = New System.Drawing.Size(95, 23)
        Me.l_d01_SyncWait.TabIndex = 6
        Me.l_d01_SyncWait.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_d01_SyncFin
        '
        Me.l_d01_SyncFin.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_d01_SyncFin.Location = New System.Drawing.Point(89, 73)
        Me.l_d01_SyncFin.Name = "l_d01_SyncFin"
        Me.l_d01_SyncFin.Size = New System.Drawing.Size(95, 23)
        Me.l_d01_SyncFin.TabIndex = 7
        Me.l_d01_SyncFin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label1.Location = New System.Drawing.Point(1, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "近１年の貸出同期状況"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label2.Location = New System.Drawing.Point(1, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "総件数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label3.Location = New System.Drawing.Point(1, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 23)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "未同期件数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label4.Location = New System.Drawing.Point(1, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 23)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "同期済件数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(872, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 24)
        Me.Label5.TabIndex = 118
        Me.Label5.Text = "___"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Visible = False
        '
        'pnl_TryMode
        '
        Me.pnl_TryMode.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.pnl_TryMode.Controls.Add(Me.Label6)
        Me.pnl_TryMode.Location = New System.Drawing.Point(112, 672)
        Me.pnl_TryMode.Name = "pnl_TryMode"
        Me.pnl_TryMode.Size = New System.Drawing.Size(720, 56)
        Me.pnl_TryMode.TabIndex = 119
        Me.pnl_TryMode.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(40, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(616, 32)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "「練習モード」のため「ライブラリサーチ」との同期は行えません。"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_Sync_local
        '
        Me.cb_Sync_local.Location = New System.Drawing.Point(24, 24)
        Me.cb_Sync_local.Name = "cb_Sync_local"
        Me.cb_Sync_local.Size = New System.Drawing.Size(128, 24)
        Me.cb_Sync_local.TabIndex = 7
        Me.cb_Sync_local.Text = "自機で同期する"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_Sync_local_set)
        Me.GroupBox1.Controls.Add(Me.l_NotSyncMode)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.cb_Sync_local)
        Me.GroupBox1.Location = New System.Drawing.Point(120, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 120)
        Me.GroupBox1.TabIndex = 121
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "同期設定"
        '
        'cb_Sync_local_set
        '
        Me.cb_Sync_local_set.BackColor = System.Drawing.SystemColors.Control
        Me.cb_Sync_local_set.Location = New System.Drawing.Point(208, 24)
        Me.cb_Sync_local_set.Name = "cb_Sync_local_set"
        Me.cb_Sync_local_set.Size = New System.Drawing.Size(152, 24)
        Me.cb_Sync_local_set.TabIndex = 9
        Me.cb_Sync_local_set.Text = "設定変更を反映する"
        Me.cb_Sync_local_set.Visible = False
        '
        'l_NotSyncMode
        '
        Me.l_NotSyncMode.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.l_NotSyncMode.Location = New System.Drawing.Point(160, 16)
        Me.l_NotSyncMode.Name = "l_NotSyncMode"
        Me.l_NotSyncMode.Size = New System.Drawing.Size(288, 40)
        Me.l_NotSyncMode.TabIndex = 11
        Me.l_NotSyncMode.Text = "データの同期が設定されていません。"
        Me.l_NotSyncMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_NotSyncMode.Visible = False
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(233, Byte), CType(227, Byte), CType(213, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(8, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(680, 48)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "同期処理は一度始まると途中で止めることが出来ないため設定変更を行ってもすぐに止まらない場合があります。すぐに同期が停止しない場合でも異常ではありません。（通信状態により１０分以上かかる場合もあります）"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(60, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(600, 64)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "同期状況の表示はリアルタイム表示でなく一定時間毎の更新です。表示に直ぐに反映されません。また、同期件数は同期サブシステム（同期専用の別プログラム）が一定間隔で複数の蔵書を一度に行うため数字が刻々と変化しません、５～１０分程度の時間で数字が変化しない場合もありますので必ず１０分程度の時間経過を見て下さい。"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.Label8.Location = New System.Drawing.Point(52, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(616, 80)
        Me.Label8.TabIndex = 12
        '
        'Sys700_06
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnl_TryMode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.grp_sync)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys705Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!)
        Me.Name = "Sys700_06"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.grp_sync.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnl_TryMode.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class ZenviVex
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'windows フォーム デザイナで必要です。

    '注意: 以下のプロシージャは windows フォーム デザイナで必要です。
    'windows フォーム デザイナを使用して編集してください。
    Friend WithEvents bt_DeleteSync As System.Windows.Forms.Button
    Friend WithEvents bt_CheckNewDb As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは windows フォーム デザイナで必要です。
    'windows フォーム デザイナを使用して変更できます。  
    'コード エディタは使用しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ZenviVex))
        Me.bt_MakeDummy = New System.Windows.Forms.Button()
        Me.bt_SyncOn_d01 = New System.Windows.Forms.Button()
        Me.bt_Go_d01 = New System.Windows.Forms.Button()
        Me.bt_Go_m30 = New System.Windows.Forms.Button()
        Me.bt_SyncOn_m30 = New System.Windows.Forms.Button()
        Me.bt_Init_m30 = New System.Windows.Forms.Button()
        Me.bt_SyncOn_m31 = New System.Windows.Forms.Button()
        Me.bt_Go_m31 = New System.Windows.Forms.Button()
        Me.bt_SyncOn_m05 = New System.Windows.Forms.Button()
        Me.bt_Go_m05 = New System.Windows.Forms.Button()
        Me.bt_DeleteSync = New System.Windows.Forms.Button()
        Me.bt_CheckNewDb = New System.Windows.Forms.Button()
        Me.bt_Sync = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'bt_MakeDummy
        '
        Me.bt_MakeDummy.Location = New System.Drawing.Point(448, 120)
        Me.bt_MakeDummy.Name = "bt_MakeDummy"
        Me.bt_MakeDummy.Size = New System.Drawing.Size(128, 32)
        Me.bt_MakeDummy.TabIndex = 0
        Me.bt_MakeDummy.Text = "ダミーデータ作成"
        Me.bt_MakeDummy.Visible = False
        '
        'bt_SyncOn_d01
        '
        Me.bt_SyncOn_d01.Location = New System.Drawing.Point(448, 160)
        Me.bt_SyncOn_d01.Name = "bt_SyncOn_d01"
        Me.bt_SyncOn_d01.Size = New System.Drawing.Size(128, 32)
        Me.bt_SyncOn_d01.TabIndex = 1
        Me.bt_SyncOn_d01.Text = "同期フラグ全セット d01"
        '
        'bt_Go_d01
        '
        Me.bt_Go_d01.Location = New System.Drawing.Point(448, 16)
        Me.bt_Go_d01.Name = "bt_Go_d01"
        Me.bt_Go_d01.Size = New System.Drawing.Size(128, 40)
        Me.bt_Go_d01.TabIndex = 2
        Me.bt_Go_d01.Text = "同期実行 d01"
        '
        'bt_Go_m30
        '
        Me.bt_Go_m30.Location = New System.Drawing.Point(304, 16)
        Me.bt_Go_m30.Name = "bt_Go_m30"
        Me.bt_Go_m30.Size = New System.Drawing.Size(128, 40)
        Me.bt_Go_m30.TabIndex = 3
        Me.bt_Go_m30.Text = "同期実行 m30"
        '
        'bt_SyncOn_m30
        '
        Me.bt_SyncOn_m30.Location = New System.Drawing.Point(304, 160)
        Me.bt_SyncOn_m30.Name = "bt_SyncOn_m30"
        Me.bt_SyncOn_m30.Size = New System.Drawing.Size(128, 32)
        Me.bt_SyncOn_m30.TabIndex = 4
        Me.bt_SyncOn_m30.Text = "同期フラグ全セット m30"
        '
        'bt_Init_m30
        '
        Me.bt_Init_m30.Location = New System.Drawing.Point(344, 64)
        Me.bt_Init_m30.Name = "bt_Init_m30"
        Me.bt_Init_m30.Size = New System.Drawing.Size(88, 24)
        Me.bt_Init_m30.TabIndex = 5
        Me.bt_Init_m30.Text = "初期化 m30"
        '
        'bt_SyncOn_m31
        '
        Me.bt_SyncOn_m31.Location = New System.Drawing.Point(160, 160)
        Me.bt_SyncOn_m31.Name = "bt_SyncOn_m31"
        Me.bt_SyncOn_m31.Size = New System.Drawing.Size(128, 32)
        Me.bt_SyncOn_m31.TabIndex = 8
        Me.bt_SyncOn_m31.Text = "同期フラグ全セット m31"
        '
        'bt_Go_m31
        '
        Me.bt_Go_m31.Location = New System.Drawing.Point(160, 16)
        Me.bt_Go_m31.Name = "bt_Go_m31"
        Me.bt_Go_m31.Size = New System.Drawing.Size(128, 40)
        Me.bt_Go_m31.TabIndex = 7
        Me.bt_Go_m31.Text = "同期実行 m31"
        '
        'bt_SyncOn_m05
        '
        Me.bt_SyncOn_m05.Location = New System.Drawing.Point(16, 158)
        Me.bt_SyncOn_m05.Name = "bt_SyncOn_m05"
        Me.bt_SyncOn_m05.Size = New System.Drawing.Size(128, 32)
        Me.bt_SyncOn_m05.TabIndex = 10
        Me.bt_SyncOn_m05.Text = "同期フラグ全セット m05"
        '
        'bt_Go_m05
        '
        Me.bt_Go_m05.Location = New System.Drawing.Point(16, 14)
        Me.bt_Go_m05.Name = "bt_Go_m05"
        Me.bt_Go_m05.Size = New System.Drawing.Size(128, 40)
        Me.bt_Go_m05.TabIndex = 9
        Me.bt_Go_m05.Text = "同期実行 m05"
        '
        'bt_DeleteSync
        '
        Me.bt_DeleteSync.Location = New System.Drawing.Point(592, 16)
        Me.bt_DeleteSync.Name = "bt_DeleteSync"
        Me.bt_DeleteSync.Size = New System.Drawing.Size(128, 40)
        Me.bt_DeleteSync.TabIndex = 11
        Me.bt_DeleteSync.Text = "削除同期"
        '
        'bt_CheckNewDb
        '
        Me.bt_CheckNewDb.Location = New System.Drawing.Point(736, 16)
        Me.bt_CheckNewDb.Name = "bt_CheckNewDb"
        Me.bt_CheckNewDb.Size = New System.Drawing.Size(128, 40)
        Me.bt_CheckNewDb.TabIndex = 12
        Me.bt_CheckNewDb.Text = "DB変更同期"
        '
        'bt_Sync
        '
        Me.bt_Sync.Location = New System.Drawing.Point(736, 160)
        Me.bt_Sync.Name = "bt_Sync"
        Me.bt_Sync.Size = New System.Drawing.Size(128, 40)
        Me.bt_Sync.TabIndex = 13
        Me.bt_Sync.Text = "同期"
        '
        'ZenviVex
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(880, 205)
        Me.Controls.Add(Me.bt_Sync)
        Me.Controls.Add(Me.bt_CheckNewDb)
        Me.Controls.Add(Me.bt_DeleteSync)
        Me.Controls.Add(Me.bt_SyncOn_m05)
        Me.Controls.Add(Me.bt_Go_m05)
        Me.Controls.Add(Me.bt_SyncOn_m31)
        Me.Controls.Add(Me.bt_Go_m31)
        Me.Controls.Add(Me.bt_Init_m30)
        Me.Controls.Add(Me.bt_SyncOn_m30)
        Me.Controls.Add(Me.bt_Go_m30)
        Me.Controls.Add(Me.bt_Go_d01)
        Me.Controls.Add(Me.bt_SyncOn_d01)
        Me.Controls.Add(Me.bt_MakeDummy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ZenviVex"
        Me.Text = "ライブラリサーチ同期"
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class Sys700_08

    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DtRestore As System.Windows.Forms.Label
    Friend WithEvents DtBackup As System.Windows.Forms.Label
    Friend WithEvents DtMasterDel As System.Windows.Forms.Label
    Friend WithEvents DtChecked As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents BackupFile As System.Windows.Forms.Label
    Public WithEvents SelDir As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Sys708Menu07 As System.Windows.Forms.Label
    Friend WithEvents FuncName As System.Windows.Forms.Label
    Friend WithEvents RestoreStatusMsg As System.Windows.Forms.Label
    Friend WithEvents RestoreStop As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RestoreStatus2 As System.Windows.Forms.Panel
    Friend WithEvents RestoreStatus As System.Windows.Forms.Panel
    Friend WithEvents Sys708Menu08 As System.Windows.Forms.Label
    Friend WithEvents RestoreStatusTtl As System.Windows.Forms.Label
    Friend WithEvents pnl_ConvData As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents status_msg As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents l_ErrTry As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_08))
        Me.Sys708Menu07 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.DtRestore = New System.Windows.Forms.Label
        Me.DtBackup = New System.Windows.Forms.Label
        Me.DtMasterDel = New System.Windows.Forms.Label
        Me.DtChecked = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.BackupFile = New System.Windows.Forms.Label
        Me.SelDir = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.FuncName = New System.Windows.Forms.Label
        Me.RestoreStatus2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.RestoreStop = New System.Windows.Forms.Button
        Me.RestoreStatusMsg = New System.Windows.Forms.Label
        Me.RestoreStatusTtl = New System.Windows.Forms.Label
        Me.RestoreStatus = New System.Windows.Forms.Panel
        Me.Sys708Menu08 = New System.Windows.Forms.Label
        Me.pnl_ConvData = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.status_msg = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_ErrTry = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.RestoreStatus2.SuspendLayout()
        Me.RestoreStatus.SuspendLayout()
        Me.pnl_ConvData.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.l_ErrTry.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys708Menu07
        '
        Me.Sys708Menu07.Image = CType(resources.GetObject("Sys708Menu07.Image"), System.Drawing.Image)
        Me.Sys708Menu07.Location = New System.Drawing.Point(762, 5)
        Me.Sys708Menu07.Name = "Sys708Menu07"
        Me.Sys708Menu07.Size = New System.Drawing.Size(120, 50)
        Me.Sys708Menu07.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.DtRestore)
        Me.Panel1.Controls.Add(Me.DtBackup)
        Me.Panel1.Controls.Add(Me.DtMasterDel)
        Me.Panel1.Controls.Add(Me.DtChecked)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Location = New System.Drawing.Point(64, 272)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(416, 136)
        Me.Panel1.TabIndex = 24
        Me.Panel1.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(264, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(144, 24)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'DtRestore
        '
        Me.DtRestore.Location = New System.Drawing.Point(264, 72)
        Me.DtRestore.Name = "DtRestore"
        Me.DtRestore.Size = New System.Drawing.Size(144, 24)
        Me.DtRestore.TabIndex = 18
        Me.DtRestore.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'DtBackup
        '
        Me.DtBackup.Location = New System.Drawing.Point(264, 40)
        Me.DtBackup.Name = "DtBackup"
        Me.DtBackup.Size = New System.Drawing.Size(144, 24)
        Me.DtBackup.TabIndex = 17
        Me.DtBackup.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'DtMasterDel
        '
        Me.DtMasterDel.Location = New System.Drawing.Point(264, 8)
        Me.DtMasterDel.Name = "DtMasterDel"
        Me.DtMasterDel.Size = New System.Drawing.Size(144, 24)
        Me.DtMasterDel.TabIndex = 16
        Me.DtMasterDel.Text = "yyyy/MM/dd HH:mm:ss"
        '
        'DtChecked
        '
        Me.DtChecked.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DtChecked.Location = New System.Drawing.Point(16, 104)
        Me.DtChecked.Name = "DtChecked"
        Me.DtChecked.Size = New System.Drawing.Size(232, 24)
        Me.DtChecked.TabIndex = 15
        Me.DtChecked.Text = "最終点検日時"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(232, 24)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "リストア日時"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(232, 24)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "バックアップ日時"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(232, 24)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "マスタ削除日時"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.BackupFile)
        Me.Panel2.Controls.Add(Me.SelDir)
        Me.Panel2.Location = New System.Drawing.Point(64, 432)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(680, 40)
        Me.Panel2.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "リストアファイル名"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BackupFile
        '
        Me.BackupFile.BackColor = System.Drawing.Color.White
        Me.BackupFile.Location = New System.Drawing.Point(128, 10)
        Me.BackupFile.Name = "BackupFile"
        Me.BackupFile.Size = New System.Drawing.Size(456, 24)
        Me.BackupFile.TabIndex = 14
        Me.BackupFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SelDir
        '
        Me.SelDir.Image = CType(resources.GetObject("SelDir.Image"), System.Drawing.Image)
        Me.SelDir.Location = New System.Drawing.Point(592, 8)
        Me.SelDir.Name = "SelDir"
        Me.SelDir.Size = New System.Drawing.Size(71, 28)
        Me.SelDir.TabIndex = 13
        Me.SelDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.Location = New System.Drawing.Point(64, 568)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(544, 56)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "重要なお知らですので必ず定期的に確認してください。"
        Me.Button1.Visible = False
        '
        'FuncName
        '
        Me.FuncName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FuncName.Location = New System.Drawing.Point(744, 60)
        Me.FuncName.Name = "FuncName"
        Me.FuncName.Size = New System.Drawing.Size(256, 18)
        Me.FuncName.TabIndex = 27
        Me.FuncName.Text = "リストア"
        Me.FuncName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RestoreStatus2
        '
        Me.RestoreStatus2.BackColor = System.Drawing.SystemColors.Info
        Me.RestoreStatus2.Controls.Add(Me.Label1)
        Me.RestoreStatus2.Controls.Add(Me.Label2)
        Me.RestoreStatus2.Controls.Add(Me.RestoreStop)
        Me.RestoreStatus2.Controls.Add(Me.RestoreStatusMsg)
        Me.RestoreStatus2.Controls.Add(Me.RestoreStatusTtl)
        Me.RestoreStatus2.Location = New System.Drawing.Point(8, 8)
        Me.RestoreStatus2.Name = "RestoreStatus2"
        Me.RestoreStatus2.Size = New System.Drawing.Size(424, 208)
        Me.RestoreStatus2.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(32, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 32)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "中断をした場合はデータベースが不完全で正常に動作しません。"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(24, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(280, 64)
        Me.Label2.TabIndex = 4
        '
        'RestoreStop
        '
        Me.RestoreStop.BackColor = System.Drawing.SystemColors.Control
        Me.RestoreStop.Location = New System.Drawing.Point(320, 152)
        Me.RestoreStop.Name = "RestoreStop"
        Me.RestoreStop.Size = New System.Drawing.Size(72, 32)
        Me.RestoreStop.TabIndex = 2
        Me.RestoreStop.Text = "中断"
        '
        'RestoreStatusMsg
        '
        Me.RestoreStatusMsg.Location = New System.Drawing.Point(48, 104)
        Me.RestoreStatusMsg.Name = "RestoreStatusMsg"
        Me.RestoreStatusMsg.Size = New System.Drawing.Size(336, 24)
        Me.RestoreStatusMsg.TabIndex = 1
        Me.RestoreStatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RestoreStatusTtl
        '
        Me.RestoreStatusTtl.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RestoreStatusTtl.Location = New System.Drawing.Point(48, 48)
        Me.RestoreStatusTtl.Name = "RestoreStatusTtl"
        Me.RestoreStatusTtl.Size = New System.Drawing.Size(336, 32)
        Me.RestoreStatusTtl.TabIndex = 0
        Me.RestoreStatusTtl.Text = "データベースリスア中"
        '
        'RestoreStatus
        '
        Me.RestoreStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RestoreStatus.Controls.Add(Me.RestoreStatus2)
        Me.RestoreStatus.Location = New System.Drawing.Point(200, 40)
        Me.RestoreStatus.Name = "RestoreStatus"
        Me.RestoreStatus.Size = New System.Drawing.Size(440, 224)
        Me.RestoreStatus.TabIndex = 29
        Me.RestoreStatus.Visible = False
        '
        'Sys708Menu08
        '
        Me.Sys708Menu08.Image = CType(resources.GetObject("Sys708Menu08.Image"), System.Drawing.Image)
        Me.Sys708Menu08.Location = New System.Drawing.Point(882, 5)
        Me.Sys708Menu08.Name = "Sys708Menu08"
        Me.Sys708Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys708Menu08.TabIndex = 31
        '
        'pnl_ConvData
        '
        Me.pnl_ConvData.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_ConvData.Controls.Add(Me.Panel3)
        Me.pnl_ConvData.Location = New System.Drawing.Point(200, 264)
        Me.pnl_ConvData.Name = "pnl_ConvData"
        Me.pnl_ConvData.Size = New System.Drawing.Size(616, 152)
        Me.pnl_ConvData.TabIndex = 39
        Me.pnl_ConvData.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel3.Controls.Add(Me.status_msg)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Location = New System.Drawing.Point(2, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(612, 148)
        Me.Panel3.TabIndex = 0
        '
        'status_msg
        '
        Me.status_msg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.status_msg.Location = New System.Drawing.Point(104, 96)
        Me.status_msg.Name = "status_msg"
        Me.status_msg.Size = New System.Drawing.Size(432, 32)
        Me.status_msg.TabIndex = 1
        Me.status_msg.Text = "更新中"
        Me.status_msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(48, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(528, 56)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "データベースの構造チェック中"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_ErrTry
        '
        Me.l_ErrTry.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_ErrTry.Controls.Add(Me.Label7)
        Me.l_ErrTry.Controls.Add(Me.Label4)
        Me.l_ErrTry.Controls.Add(Me.Label5)
        Me.l_ErrTry.Location = New System.Drawing.Point(64, 480)
        Me.l_ErrTry.Name = "l_ErrTry"
        Me.l_ErrTry.Size = New System.Drawing.Size(672, 48)
        Me.l_ErrTry.TabIndex = 40
        Me.l_ErrTry.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(120, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(536, 24)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "練習用のデータを本番用にリストアすることは通常ありえません。"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 40)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "【警告】"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(120, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(536, 16)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "本当にこのデータで問題ないのか確認してからリストアするようにしたください。"
        '
        'Sys700_08
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.l_ErrTry)
        Me.Controls.Add(Me.pnl_ConvData)
        Me.Controls.Add(Me.Sys708Menu08)
        Me.Controls.Add(Me.RestoreStatus)
        Me.Controls.Add(Me.FuncName)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys708Menu07)
        Me.Name = "Sys700_08"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.RestoreStatus2.ResumeLayout(False)
        Me.RestoreStatus.ResumeLayout(False)
        Me.pnl_ConvData.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.l_ErrTry.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

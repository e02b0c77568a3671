Partial Public Class Sys700_07
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント デザイナの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents SelDir As System.Windows.Forms.Label
    Public WithEvents BackupPath As System.Windows.Forms.Label
    Friend WithEvents Sys707Menu01 As System.Windows.Forms.Label
    Friend WithEvents BackupFilenameDate As System.Windows.Forms.RadioButton
    Friend WithEvents BackupFilenameFixed As System.Windows.Forms.RadioButton
    Friend WithEvents BackupStatus As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BackupStatusMsg As System.Windows.Forms.Label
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
    Friend WithEvents FuncName As System.Windows.Forms.Label
    Friend WithEvents Sys707Menu08 As System.Windows.Forms.Label
    Friend WithEvents BackupStatus2 As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_07))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BackupFilenameDate = New System.Windows.Forms.RadioButton()
        Me.BackupFilenameFixed = New System.Windows.Forms.RadioButton()
        Me.FuncName = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SelDir = New System.Windows.Forms.Label()
        Me.BackupPath = New System.Windows.Forms.Label()
        Me.Sys707Menu01 = New System.Windows.Forms.Label()
        Me.BackupStatus = New System.Windows.Forms.Panel()
        Me.BackupStatus2 = New System.Windows.Forms.Panel()
        Me.BackupStatusMsg = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DtRestore = New System.Windows.Forms.Label()
        Me.DtBackup = New System.Windows.Forms.Label()
        Me.DtMasterDel = New System.Windows.Forms.Label()
        Me.DtChecked = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Sys707Menu08 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.BackupStatus.SuspendLayout()
        Me.BackupStatus2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.Location = New System.Drawing.Point(64, 568)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(544, 56)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "重要なお知らですので必ず定期的に確認してください。"
        Me.Button1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BackupFilenameDate)
        Me.GroupBox1.Controls.Add(Me.BackupFilenameFixed)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 488)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(544, 64)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'BackupFilenameDate
        '
        Me.BackupFilenameDate.Checked = True
        Me.BackupFilenameDate.Location = New System.Drawing.Point(16, 12)
        Me.BackupFilenameDate.Name = "BackupFilenameDate"
        Me.BackupFilenameDate.Size = New System.Drawing.Size(288, 24)
        Me.BackupFilenameDate.TabIndex = 0
        Me.BackupFilenameDate.TabStop = True
        Me.BackupFilenameDate.Text = "バックアップファイル名に日時を付加して重複をさける。"
        '
        'BackupFilenameFixed
        '
        Me.BackupFilenameFixed.Location = New System.Drawing.Point(16, 36)
        Me.BackupFilenameFixed.Name = "BackupFilenameFixed"
        Me.BackupFilenameFixed.Size = New System.Drawing.Size(272, 24)
        Me.BackupFilenameFixed.TabIndex = 1
        Me.BackupFilenameFixed.Text = "バックアップファイル名を固定とする。"
        '
        'FuncName
        '
        Me.FuncName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FuncName.Location = New System.Drawing.Point(744, 60)
        Me.FuncName.Name = "FuncName"
        Me.FuncName.Size = New System.Drawing.Size(256, 18)
        Me.FuncName.TabIndex = 2
        Me.FuncName.Text = "バックアップ"
        Me.FuncName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "バックアップ保存先"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'BackupPath
        '
        Me.BackupPath.BackColor = System.Drawing.Color.White
        Me.BackupPath.Location = New System.Drawing.Point(128, 10)
        Me.BackupPath.Name = "BackupPath"
        Me.BackupPath.Size = New System.Drawing.Size(456, 24)
        Me.BackupPath.TabIndex = 14
        Me.BackupPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys707Menu01
        '
        Me.Sys707Menu01.Image = CType(resources.GetObject("Sys707Menu01.Image"), System.Drawing.Image)
        Me.Sys707Menu01.Location = New System.Drawing.Point(26, 5)
        Me.Sys707Menu01.Name = "Sys707Menu01"
        Me.Sys707Menu01.Size = New System.Drawing.Size(120, 50)
        Me.Sys707Menu01.TabIndex = 20
        '
        'BackupStatus
        '
        Me.BackupStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BackupStatus.Controls.Add(Me.BackupStatus2)
        Me.BackupStatus.Location = New System.Drawing.Point(200, 40)
        Me.BackupStatus.Name = "BackupStatus"
        Me.BackupStatus.Size = New System.Drawing.Size(440, 224)
        Me.BackupStatus.TabIndex = 22
        Me.BackupStatus.Visible = False
        '
        'BackupStatus2
        '
        Me.BackupStatus2.BackColor = System.Drawing.SystemColors.Info
        Me.BackupStatus2.Controls.Add(Me.BackupStatusMsg)
        Me.BackupStatus2.Controls.Add(Me.Label11)
        Me.BackupStatus2.Location = New System.Drawing.Point(8, 8)
        Me.BackupStatus2.Name = "BackupStatus2"
        Me.BackupStatus2.Size = New System.Drawing.Size(424, 208)
        Me.BackupStatus2.TabIndex = 2
        '
        'BackupStatusMsg
        '
        Me.BackupStatusMsg.Location = New System.Drawing.Point(48, 104)
        Me.BackupStatusMsg.Name = "BackupStatusMsg"
        Me.BackupStatusMsg.Size = New System.Drawing.Size(336, 24)
        Me.BackupStatusMsg.TabIndex = 1
        Me.BackupStatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(48, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(336, 32)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "データベースバックアップ中"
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
        Me.Panel1.TabIndex = 23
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
        Me.Panel2.Controls.Add(Me.BackupPath)
        Me.Panel2.Controls.Add(Me.SelDir)
        Me.Panel2.Location = New System.Drawing.Point(64, 432)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(680, 40)
        Me.Panel2.TabIndex = 24
        '
        'Sys707Menu08
        '
        Me.Sys707Menu08.Image = CType(resources.GetObject("Sys707Menu08.Image"), System.Drawing.Image)
        Me.Sys707Menu08.Location = New System.Drawing.Point(882, 5)
        Me.Sys707Menu08.Name = "Sys707Menu08"
        Me.Sys707Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys707Menu08.TabIndex = 25
        '
        'Sys700_07
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Sys707Menu08)
        Me.Controls.Add(Me.BackupStatus)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys707Menu01)
        Me.Controls.Add(Me.FuncName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Sys700_07"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.BackupStatus.ResumeLayout(False)
        Me.BackupStatus2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

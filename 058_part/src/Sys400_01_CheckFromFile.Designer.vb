Partial Class Sys400_01_CheckFromFile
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

    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents pnl_ResList As System.Windows.Forms.Panel
    Friend WithEvents l_checkdate As System.Windows.Forms.Label
    Friend WithEvents l_j23_isbn As System.Windows.Forms.Label
    Friend WithEvents l_status As System.Windows.Forms.Label
    Friend WithEvents l_m31_name As System.Windows.Forms.Label
    Friend WithEvents l_m05_name As System.Windows.Forms.Label
    Friend WithEvents l_j23_rname As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents pnl_FileOutput As System.Windows.Forms.Panel
    Friend WithEvents bt_SaveFolder As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents bt_return As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_CheckFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents l_CheckFileName As System.Windows.Forms.Label
    Friend WithEvents pnl_Res As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents l_CountNg As System.Windows.Forms.Label
    Friend WithEvents l_CountOk As System.Windows.Forms.Label
    Friend WithEvents l_CountAll As System.Windows.Forms.Label
    Friend WithEvents pnl_ResTitle As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_ResList As System.Windows.Forms.VScrollBar

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_01_CheckFromFile))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.VScrlBar_ResList = New System.Windows.Forms.VScrollBar
        Me.pnl_ResTitle = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.pnl_ResList = New System.Windows.Forms.Panel
        Me.l_checkdate = New System.Windows.Forms.Label
        Me.l_j23_isbn = New System.Windows.Forms.Label
        Me.l_status = New System.Windows.Forms.Label
        Me.l_m31_name = New System.Windows.Forms.Label
        Me.l_m05_name = New System.Windows.Forms.Label
        Me.l_j23_rname = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.pnl_FileOutput = New System.Windows.Forms.Panel
        Me.l_CheckFileName = New System.Windows.Forms.Label
        Me.bt_SaveFolder = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.bt_return = New System.Windows.Forms.Button
        Me.OpenFileDialog_CheckFile = New System.Windows.Forms.OpenFileDialog
        Me.pnl_Res = New System.Windows.Forms.Panel
        Me.l_CountNg = New System.Windows.Forms.Label
        Me.l_CountOk = New System.Windows.Forms.Label
        Me.l_CountAll = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.pnl_ResTitle.SuspendLayout()
        Me.pnl_ResList.SuspendLayout()
        Me.pnl_FileOutput.SuspendLayout()
        Me.pnl_Res.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.VScrlBar_ResList)
        Me.GroupBox3.Controls.Add(Me.pnl_ResTitle)
        Me.GroupBox3.Controls.Add(Me.pnl_ResList)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(968, 528)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "点検リスト"
        '
        'VScrlBar_ResList
        '
        Me.VScrlBar_ResList.Location = New System.Drawing.Point(936, 40)
        Me.VScrlBar_ResList.Name = "VScrlBar_ResList"
        Me.VScrlBar_ResList.Size = New System.Drawing.Size(16, 264)
        Me.VScrlBar_ResList.TabIndex = 3
        Me.VScrlBar_ResList.Visible = False
        '
        'pnl_ResTitle
        '
        Me.pnl_ResTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_ResTitle.Controls.Add(Me.Label5)
        Me.pnl_ResTitle.Controls.Add(Me.Label6)
        Me.pnl_ResTitle.Controls.Add(Me.Label7)
        Me.pnl_ResTitle.Controls.Add(Me.Label8)
        Me.pnl_ResTitle.Controls.Add(Me.Label9)
        Me.pnl_ResTitle.Controls.Add(Me.Label10)
        Me.pnl_ResTitle.Controls.Add(Me.Label11)
        Me.pnl_ResTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_ResTitle.Location = New System.Drawing.Point(8, 24)
        Me.pnl_ResTitle.Name = "pnl_ResTitle"
        Me.pnl_ResTitle.Size = New System.Drawing.Size(928, 16)
        Me.pnl_ResTitle.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(1, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "点検日時"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(264, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 15)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "ISBN"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(832, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 15)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "状態"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(680, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(151, 15)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "排架場所"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(560, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "場所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(304, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(255, 15)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "書名"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(128, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(135, 15)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "蔵書番号"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_ResList
        '
        Me.pnl_ResList.AutoScroll = True
        Me.pnl_ResList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_ResList.Controls.Add(Me.l_checkdate)
        Me.pnl_ResList.Controls.Add(Me.l_j23_isbn)
        Me.pnl_ResList.Controls.Add(Me.l_status)
        Me.pnl_ResList.Controls.Add(Me.l_m31_name)
        Me.pnl_ResList.Controls.Add(Me.l_m05_name)
        Me.pnl_ResList.Controls.Add(Me.l_j23_rname)
        Me.pnl_ResList.Controls.Add(Me.l_m30_code)
        Me.pnl_ResList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_ResList.Location = New System.Drawing.Point(8, 40)
        Me.pnl_ResList.Name = "pnl_ResList"
        Me.pnl_ResList.Size = New System.Drawing.Size(928, 264)
        Me.pnl_ResList.TabIndex = 1
        '
        'l_checkdate
        '
        Me.l_checkdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_checkdate.Location = New System.Drawing.Point(1, 1)
        Me.l_checkdate.Name = "l_checkdate"
        Me.l_checkdate.Size = New System.Drawing.Size(126, 15)
        Me.l_checkdate.TabIndex = 8
        Me.l_checkdate.Text = "点検日時"
        Me.l_checkdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_checkdate.Visible = False
        '
        'l_j23_isbn
        '
        Me.l_j23_isbn.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_j23_isbn.Location = New System.Drawing.Point(264, 1)
        Me.l_j23_isbn.Name = "l_j23_isbn"
        Me.l_j23_isbn.Size = New System.Drawing.Size(39, 15)
        Me.l_j23_isbn.TabIndex = 7
        Me.l_j23_isbn.Text = "ISBN"
        Me.l_j23_isbn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_j23_isbn.Visible = False
        '
        'l_status
        '
        Me.l_status.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_status.Location = New System.Drawing.Point(832, 1)
        Me.l_status.Name = "l_status"
        Me.l_status.Size = New System.Drawing.Size(95, 15)
        Me.l_status.TabIndex = 5
        Me.l_status.Text = "状態"
        Me.l_status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_status.Visible = False
        '
        'l_m31_name
        '
        Me.l_m31_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m31_name.Location = New System.Drawing.Point(680, 1)
        Me.l_m31_name.Name = "l_m31_name"
        Me.l_m31_name.Size = New System.Drawing.Size(151, 15)
        Me.l_m31_name.TabIndex = 4
        Me.l_m31_name.Text = "排架場所"
        Me.l_m31_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m31_name.Visible = False
        '
        'l_m05_name
        '
        Me.l_m05_name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m05_name.Location = New System.Drawing.Point(560, 1)
        Me.l_m05_name.Name = "l_m05_name"
        Me.l_m05_name.Size = New System.Drawing.Size(119, 15)
        Me.l_m05_name.TabIndex = 3
        Me.l_m05_name.Text = "場所"
        Me.l_m05_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m05_name.Visible = False
        '
        'l_j23_rname
        '
        Me.l_j23_rname.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_j23_rname.Location = New System.Drawing.Point(304, 1)
        Me.l_j23_rname.Name = "l_j23_rname"
        Me.l_j23_rname.Size = New System.Drawing.Size(255, 15)
        Me.l_j23_rname.TabIndex = 1
        Me.l_j23_rname.Text = "書名"
        Me.l_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_j23_rname.Visible = False
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_m30_code.Location = New System.Drawing.Point(128, 1)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(135, 15)
        Me.l_m30_code.TabIndex = 0
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code.Visible = False
        '
        'pnl_FileOutput
        '
        Me.pnl_FileOutput.Controls.Add(Me.l_CheckFileName)
        Me.pnl_FileOutput.Controls.Add(Me.bt_SaveFolder)
        Me.pnl_FileOutput.Controls.Add(Me.Label35)
        Me.pnl_FileOutput.Location = New System.Drawing.Point(128, 64)
        Me.pnl_FileOutput.Name = "pnl_FileOutput"
        Me.pnl_FileOutput.Size = New System.Drawing.Size(560, 40)
        Me.pnl_FileOutput.TabIndex = 20
        '
        'l_CheckFileName
        '
        Me.l_CheckFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_CheckFileName.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_CheckFileName.Location = New System.Drawing.Point(120, 0)
        Me.l_CheckFileName.Name = "l_CheckFileName"
        Me.l_CheckFileName.Size = New System.Drawing.Size(376, 40)
        Me.l_CheckFileName.TabIndex = 4
        '
        'bt_SaveFolder
        '
        Me.bt_SaveFolder.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SaveFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SaveFolder.Location = New System.Drawing.Point(496, 0)
        Me.bt_SaveFolder.Name = "bt_SaveFolder"
        Me.bt_SaveFolder.Size = New System.Drawing.Size(56, 22)
        Me.bt_SaveFolder.TabIndex = 3
        Me.bt_SaveFolder.Text = "選択"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(0, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(120, 24)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "点検リストファイル"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_return
        '
        Me.bt_return.BackColor = System.Drawing.SystemColors.Control
        Me.bt_return.Location = New System.Drawing.Point(896, 8)
        Me.bt_return.Name = "bt_return"
        Me.bt_return.Size = New System.Drawing.Size(80, 32)
        Me.bt_return.TabIndex = 21
        Me.bt_return.Text = "戻る"
        '
        'pnl_Res
        '
        Me.pnl_Res.Controls.Add(Me.l_CountNg)
        Me.pnl_Res.Controls.Add(Me.l_CountOk)
        Me.pnl_Res.Controls.Add(Me.l_CountAll)
        Me.pnl_Res.Controls.Add(Me.Label4)
        Me.pnl_Res.Controls.Add(Me.Label3)
        Me.pnl_Res.Controls.Add(Me.Label2)
        Me.pnl_Res.Controls.Add(Me.Label1)
        Me.pnl_Res.Location = New System.Drawing.Point(720, 40)
        Me.pnl_Res.Name = "pnl_Res"
        Me.pnl_Res.Size = New System.Drawing.Size(200, 104)
        Me.pnl_Res.TabIndex = 22
        Me.pnl_Res.Visible = False
        '
        'l_CountNg
        '
        Me.l_CountNg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_CountNg.Location = New System.Drawing.Point(88, 72)
        Me.l_CountNg.Name = "l_CountNg"
        Me.l_CountNg.Size = New System.Drawing.Size(96, 25)
        Me.l_CountNg.TabIndex = 6
        Me.l_CountNg.Text = "エラー"
        Me.l_CountNg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_CountOk
        '
        Me.l_CountOk.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_CountOk.Location = New System.Drawing.Point(88, 48)
        Me.l_CountOk.Name = "l_CountOk"
        Me.l_CountOk.Size = New System.Drawing.Size(96, 25)
        Me.l_CountOk.TabIndex = 5
        Me.l_CountOk.Text = "点検"
        Me.l_CountOk.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_CountAll
        '
        Me.l_CountAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_CountAll.Location = New System.Drawing.Point(88, 24)
        Me.l_CountAll.Name = "l_CountAll"
        Me.l_CountAll.Size = New System.Drawing.Size(96, 25)
        Me.l_CountAll.TabIndex = 4
        Me.l_CountAll.Text = "総点検数"
        Me.l_CountAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 25)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "エラー"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 25)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "点検"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 25)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "総点検数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "点検結果"
        '
        'Sys400_01_CheckFromFile
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(986, 682)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.pnl_Res)
        Me.Controls.Add(Me.bt_return)
        Me.Controls.Add(Me.pnl_FileOutput)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys400_01_CheckFromFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "蔵書点検（ファイル読込）"
        Me.GroupBox3.ResumeLayout(False)
        Me.pnl_ResTitle.ResumeLayout(False)
        Me.pnl_ResList.ResumeLayout(False)
        Me.pnl_FileOutput.ResumeLayout(False)
        Me.pnl_Res.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

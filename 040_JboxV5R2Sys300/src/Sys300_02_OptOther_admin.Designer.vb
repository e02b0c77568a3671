Partial Public Class Sys300_02_OptOther_admin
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents i_Planday_Days As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents i_Delay_Days As System.Windows.Forms.TextBox
    Friend WithEvents bt_mod_d01_PlandayDay_DelayDay As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents BoodataWritePath As System.Windows.Forms.Label
    Friend WithEvents bt_SelDir As System.Windows.Forms.Button
    Friend WithEvents bt_BookdataWrite As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rb_V0 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_V１ As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lb_BookdataWriteCount As System.Windows.Forms.Label

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.i_Planday_Days = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.i_Delay_Days = New System.Windows.Forms.TextBox
        Me.bt_mod_d01_PlandayDay_DelayDay = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lb_BookdataWriteCount = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_V１ = New System.Windows.Forms.RadioButton
        Me.rb_V0 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.bt_BookdataWrite = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.bt_SelDir = New System.Windows.Forms.Button
        Me.BoodataWritePath = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'i_Planday_Days
        '
        Me.i_Planday_Days.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_Planday_Days.Location = New System.Drawing.Point(256, 16)
        Me.i_Planday_Days.Name = "i_Planday_Days"
        Me.i_Planday_Days.Size = New System.Drawing.Size(80, 22)
        Me.i_Planday_Days.TabIndex = 0
        Me.i_Planday_Days.Text = "17"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "貸出時のデフォルト期間(日)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "貸出時のデフォルト長期延滞日数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_Delay_Days
        '
        Me.i_Delay_Days.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_Delay_Days.Location = New System.Drawing.Point(256, 40)
        Me.i_Delay_Days.Name = "i_Delay_Days"
        Me.i_Delay_Days.Size = New System.Drawing.Size(80, 22)
        Me.i_Delay_Days.TabIndex = 3
        Me.i_Delay_Days.Text = "17"
        '
        'bt_mod_d01_PlandayDay_DelayDay
        '
        Me.bt_mod_d01_PlandayDay_DelayDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.bt_mod_d01_PlandayDay_DelayDay.Location = New System.Drawing.Point(368, 16)
        Me.bt_mod_d01_PlandayDay_DelayDay.Name = "bt_mod_d01_PlandayDay_DelayDay"
        Me.bt_mod_d01_PlandayDay_DelayDay.Size = New System.Drawing.Size(96, 40)
        Me.bt_mod_d01_PlandayDay_DelayDay.TabIndex = 4
        Me.bt_mod_d01_PlandayDay_DelayDay.Text = "過去のデータを更新する"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel2.Controls.Add(Me.lb_BookdataWriteCount)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.bt_BookdataWrite)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(16, 64)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(448, 112)
        Me.Panel2.TabIndex = 5
        '
        'lb_BookdataWriteCount
        '
        Me.lb_BookdataWriteCount.Location = New System.Drawing.Point(240, 8)
        Me.lb_BookdataWriteCount.Name = "lb_BookdataWriteCount"
        Me.lb_BookdataWriteCount.Size = New System.Drawing.Size(152, 24)
        Me.lb_BookdataWriteCount.TabIndex = 33
        Me.lb_BookdataWriteCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_V１)
        Me.Panel1.Controls.Add(Me.rb_V0)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(48, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 24)
        Me.Panel1.TabIndex = 32
        '
        'rb_V１
        '
        Me.rb_V１.Location = New System.Drawing.Point(152, 0)
        Me.rb_V１.Name = "rb_V１"
        Me.rb_V１.Size = New System.Drawing.Size(48, 24)
        Me.rb_V１.TabIndex = 29
        Me.rb_V１.Text = "V1"
        Me.rb_V１.Visible = False
        '
        'rb_V0
        '
        Me.rb_V0.Checked = True
        Me.rb_V0.Location = New System.Drawing.Point(96, 0)
        Me.rb_V0.Name = "rb_V0"
        Me.rb_V0.Size = New System.Drawing.Size(48, 24)
        Me.rb_V0.TabIndex = 28
        Me.rb_V0.TabStop = True
        Me.rb_V0.Text = "V0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "出力形式"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 24)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "書誌ファイル出力"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_BookdataWrite
        '
        Me.bt_BookdataWrite.BackColor = System.Drawing.SystemColors.Control
        Me.bt_BookdataWrite.Location = New System.Drawing.Point(136, 8)
        Me.bt_BookdataWrite.Name = "bt_BookdataWrite"
        Me.bt_BookdataWrite.Size = New System.Drawing.Size(56, 24)
        Me.bt_BookdataWrite.TabIndex = 26
        Me.bt_BookdataWrite.Text = "出力"
        Me.bt_BookdataWrite.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.bt_SelDir)
        Me.Panel3.Controls.Add(Me.BoodataWritePath)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Location = New System.Drawing.Point(48, 80)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(400, 24)
        Me.Panel3.TabIndex = 25
        '
        'bt_SelDir
        '
        Me.bt_SelDir.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelDir.Location = New System.Drawing.Point(336, 0)
        Me.bt_SelDir.Name = "bt_SelDir"
        Me.bt_SelDir.Size = New System.Drawing.Size(56, 24)
        Me.bt_SelDir.TabIndex = 15
        Me.bt_SelDir.Text = "参照"
        '
        'BoodataWritePath
        '
        Me.BoodataWritePath.BackColor = System.Drawing.Color.White
        Me.BoodataWritePath.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BoodataWritePath.Location = New System.Drawing.Point(88, 0)
        Me.BoodataWritePath.Name = "BoodataWritePath"
        Me.BoodataWritePath.Size = New System.Drawing.Size(248, 24)
        Me.BoodataWritePath.TabIndex = 14
        Me.BoodataWritePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "書誌保存先"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys300_02_OptOther_admin
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.bt_mod_d01_PlandayDay_DelayDay)
        Me.Controls.Add(Me.i_Delay_Days)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.i_Planday_Days)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_02_OptOther_admin"
        Me.Size = New System.Drawing.Size(488, 256)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

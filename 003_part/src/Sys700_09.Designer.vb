Partial Class Sys700_09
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

    Friend WithEvents FuncName As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_09))
        Me.FuncName = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.RestoreStatus = New System.Windows.Forms.Panel
        Me.RestoreStatus2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BuildStop = New System.Windows.Forms.Button
        Me.ＣｏｎｖｅｒｔStatusMsg = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Sys709Menu07 = New System.Windows.Forms.Label
        Me.Sys709Menu08 = New System.Windows.Forms.Label
        Me.RestoreStatus.SuspendLayout()
        Me.RestoreStatus2.SuspendLayout()
        Me.SuspendLayout()
        '
        'FuncName
        '
        Me.FuncName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FuncName.Location = New System.Drawing.Point(744, 56)
        Me.FuncName.Name = "FuncName"
        Me.FuncName.Size = New System.Drawing.Size(256, 18)
        Me.FuncName.TabIndex = 35
        Me.FuncName.Text = "検索データベース構築"
        Me.FuncName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Button1.Location = New System.Drawing.Point(64, 568)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(544, 56)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "重要なお知らですので必ず定期的に確認してください。"
        Me.Button1.Visible = False
        '
        'RestoreStatus
        '
        Me.RestoreStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RestoreStatus.Controls.Add(Me.RestoreStatus2)
        Me.RestoreStatus.Location = New System.Drawing.Point(344, 224)
        Me.RestoreStatus.Name = "RestoreStatus"
        Me.RestoreStatus.Size = New System.Drawing.Size(440, 224)
        Me.RestoreStatus.TabIndex = 36
        Me.RestoreStatus.Visible = False
        '
        'RestoreStatus2
        '
        Me.RestoreStatus2.BackColor = System.Drawing.SystemColors.Info
        Me.RestoreStatus2.Controls.Add(Me.Label1)
        Me.RestoreStatus2.Controls.Add(Me.Label2)
        Me.RestoreStatus2.Controls.Add(Me.BuildStop)
        Me.RestoreStatus2.Controls.Add(Me.ＣｏｎｖｅｒｔStatusMsg)
        Me.RestoreStatus2.Controls.Add(Me.Label11)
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
        'BuildStop
        '
        Me.BuildStop.BackColor = System.Drawing.SystemColors.Control
        Me.BuildStop.Location = New System.Drawing.Point(320, 152)
        Me.BuildStop.Name = "BuildStop"
        Me.BuildStop.Size = New System.Drawing.Size(72, 32)
        Me.BuildStop.TabIndex = 2
        Me.BuildStop.Text = "中断"
        '
        'ＣｏｎｖｅｒｔStatusMsg
        '
        Me.ＣｏｎｖｅｒｔStatusMsg.Location = New System.Drawing.Point(80, 104)
        Me.ＣｏｎｖｅｒｔStatusMsg.Name = "ＣｏｎｖｅｒｔStatusMsg"
        Me.ＣｏｎｖｅｒｔStatusMsg.Size = New System.Drawing.Size(264, 24)
        Me.ＣｏｎｖｅｒｔStatusMsg.TabIndex = 1
        Me.ＣｏｎｖｅｒｔStatusMsg.Text = "TBL"
        Me.ＣｏｎｖｅｒｔStatusMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(72, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(272, 32)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "検索データベース構築中"
        '
        'Sys709Menu07
        '
        Me.Sys709Menu07.Image = CType(resources.GetObject("Sys709Menu07.Image"), System.Drawing.Image)
        Me.Sys709Menu07.Location = New System.Drawing.Point(762, 5)
        Me.Sys709Menu07.Name = "Sys709Menu07"
        Me.Sys709Menu07.Size = New System.Drawing.Size(120, 50)
        Me.Sys709Menu07.TabIndex = 31
        '
        'Sys709Menu08
        '
        Me.Sys709Menu08.Image = CType(resources.GetObject("Sys709Menu08.Image"), System.Drawing.Image)
        Me.Sys709Menu08.Location = New System.Drawing.Point(882, 5)
        Me.Sys709Menu08.Name = "Sys709Menu08"
        Me.Sys709Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys709Menu08.TabIndex = 37
        '
        'Sys700_09
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Sys709Menu08)
        Me.Controls.Add(Me.FuncName)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RestoreStatus)
        Me.Controls.Add(Me.Sys709Menu07)
        Me.Name = "Sys700_09"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.RestoreStatus.ResumeLayout(False)
        Me.RestoreStatus2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RestoreStatus As System.Windows.Forms.Panel
    Friend WithEvents RestoreStatus2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ＣｏｎｖｅｒｔStatusMsg As System.Windows.Forms.Label
    Friend WithEvents BuildStop As System.Windows.Forms.Button
    Friend WithEvents Sys709Menu07 As System.Windows.Forms.Label
    Friend WithEvents Sys709Menu08 As System.Windows.Forms.Label

End Class

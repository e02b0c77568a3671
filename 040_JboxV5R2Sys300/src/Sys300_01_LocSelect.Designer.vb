Partial Class Sys300_01_LocSelect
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt_Close As System.Windows.Forms.Button
    Friend WithEvents PnlLoc1 As System.Windows.Forms.Panel
    Friend WithEvents PnlLoc1b As System.Windows.Forms.Panel
    Friend WithEvents l_LocS As System.Windows.Forms.Label
    Friend WithEvents l_Loc As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt_Close = New System.Windows.Forms.Button
        Me.PnlLoc1 = New System.Windows.Forms.Panel
        Me.PnlLoc1b = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_LocS = New System.Windows.Forms.Label
        Me.l_Loc = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.PnlLoc1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.l_LocS)
        Me.Panel1.Controls.Add(Me.l_Loc)
        Me.Panel1.Controls.Add(Me.PnlLoc1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Bt_Close)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(342, 316)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "場所を選んでください"
        '
        'Bt_Close
        '
        Me.Bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_Close.Location = New System.Drawing.Point(272, 4)
        Me.Bt_Close.Name = "Bt_Close"
        Me.Bt_Close.Size = New System.Drawing.Size(64, 24)
        Me.Bt_Close.TabIndex = 10
        Me.Bt_Close.Text = "閉じる"
        '
        'PnlLoc1
        '
        Me.PnlLoc1.AutoScroll = True
        Me.PnlLoc1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlLoc1.Controls.Add(Me.PnlLoc1b)
        Me.PnlLoc1.Location = New System.Drawing.Point(8, 56)
        Me.PnlLoc1.Name = "PnlLoc1"
        Me.PnlLoc1.Size = New System.Drawing.Size(328, 250)
        Me.PnlLoc1.TabIndex = 12
        '
        'PnlLoc1b
        '
        Me.PnlLoc1b.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlLoc1b.Location = New System.Drawing.Point(1, 1)
        Me.PnlLoc1b.Name = "PnlLoc1b"
        Me.PnlLoc1b.Size = New System.Drawing.Size(311, 248)
        Me.PnlLoc1b.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(328, 24)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "場所"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_LocS
        '
        Me.l_LocS.BackColor = System.Drawing.Color.Yellow
        Me.l_LocS.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LocS.Location = New System.Drawing.Point(248, 0)
        Me.l_LocS.Name = "l_LocS"
        Me.l_LocS.Size = New System.Drawing.Size(16, 24)
        Me.l_LocS.TabIndex = 15
        Me.l_LocS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_LocS.Visible = False
        '
        'l_Loc
        '
        Me.l_Loc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_Loc.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Loc.Location = New System.Drawing.Point(232, 0)
        Me.l_Loc.Name = "l_Loc"
        Me.l_Loc.Size = New System.Drawing.Size(16, 24)
        Me.l_Loc.TabIndex = 14
        Me.l_Loc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_Loc.Visible = False
        '
        'Sys300_01_LocSelect
        '
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Sys300_01_LocSelect"
        Me.Size = New System.Drawing.Size(346, 320)
        Me.Panel1.ResumeLayout(False)
        Me.PnlLoc1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

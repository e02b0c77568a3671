Partial Class Sys300_01_NdcSelect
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PnlNDC1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PnlNDC2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PnlNDC3 As System.Windows.Forms.Panel
    Friend WithEvents Bt_Close As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PnlNDC1b As System.Windows.Forms.Panel
    Friend WithEvents PnlNDC2b As System.Windows.Forms.Panel
    Friend WithEvents PnlNDC3b As System.Windows.Forms.Panel
    Friend WithEvents l_NDCS As System.Windows.Forms.Label
    Friend WithEvents l_NDC As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PnlNDC1 = New System.Windows.Forms.Panel
        Me.PnlNDC1b = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.PnlNDC2 = New System.Windows.Forms.Panel
        Me.PnlNDC2b = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.PnlNDC3 = New System.Windows.Forms.Panel
        Me.PnlNDC3b = New System.Windows.Forms.Panel
        Me.Bt_Close = New System.Windows.Forms.Button
        Me.l_NDCS = New System.Windows.Forms.Label
        Me.l_NDC = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PnlNDC1.SuspendLayout()
        Me.PnlNDC2.SuspendLayout()
        Me.PnlNDC3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Bt_Close)
        Me.Panel1.Controls.Add(Me.l_NDCS)
        Me.Panel1.Controls.Add(Me.l_NDC)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(756, 316)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel2.Controls.Add(Me.PnlNDC1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.PnlNDC2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.PnlNDC3)
        Me.Panel2.Location = New System.Drawing.Point(8, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(738, 277)
        Me.Panel2.TabIndex = 10
        '
        'PnlNDC1
        '
        Me.PnlNDC1.AutoScroll = True
        Me.PnlNDC1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlNDC1.Controls.Add(Me.PnlNDC1b)
        Me.PnlNDC1.Location = New System.Drawing.Point(1, 26)
        Me.PnlNDC1.Name = "PnlNDC1"
        Me.PnlNDC1.Size = New System.Drawing.Size(168, 250)
        Me.PnlNDC1.TabIndex = 1
        '
        'PnlNDC1b
        '
        Me.PnlNDC1b.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlNDC1b.Location = New System.Drawing.Point(1, 1)
        Me.PnlNDC1b.Name = "PnlNDC1b"
        Me.PnlNDC1b.Size = New System.Drawing.Size(151, 248)
        Me.PnlNDC1b.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(2, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "大分類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlNDC2
        '
        Me.PnlNDC2.AutoScroll = True
        Me.PnlNDC2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlNDC2.Controls.Add(Me.PnlNDC2b)
        Me.PnlNDC2.Location = New System.Drawing.Point(170, 26)
        Me.PnlNDC2.Name = "PnlNDC2"
        Me.PnlNDC2.Size = New System.Drawing.Size(224, 250)
        Me.PnlNDC2.TabIndex = 3
        '
        'PnlNDC2b
        '
        Me.PnlNDC2b.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlNDC2b.Location = New System.Drawing.Point(1, 1)
        Me.PnlNDC2b.Name = "PnlNDC2b"
        Me.PnlNDC2b.Size = New System.Drawing.Size(207, 248)
        Me.PnlNDC2b.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(171, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(223, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "中分類"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(396, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(340, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "分類"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlNDC3
        '
        Me.PnlNDC3.AutoScroll = True
        Me.PnlNDC3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlNDC3.Controls.Add(Me.PnlNDC3b)
        Me.PnlNDC3.Location = New System.Drawing.Point(395, 26)
        Me.PnlNDC3.Name = "PnlNDC3"
        Me.PnlNDC3.Size = New System.Drawing.Size(342, 250)
        Me.PnlNDC3.TabIndex = 5
        '
        'PnlNDC3b
        '
        Me.PnlNDC3b.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlNDC3b.Location = New System.Drawing.Point(1, 1)
        Me.PnlNDC3b.Name = "PnlNDC3b"
        Me.PnlNDC3b.Size = New System.Drawing.Size(325, 248)
        Me.PnlNDC3b.TabIndex = 1
        '
        'Bt_Close
        '
        Me.Bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_Close.Location = New System.Drawing.Point(680, 4)
        Me.Bt_Close.Name = "Bt_Close"
        Me.Bt_Close.Size = New System.Drawing.Size(64, 24)
        Me.Bt_Close.TabIndex = 9
        Me.Bt_Close.Text = "閉じる"
        '
        'l_NDCS
        '
        Me.l_NDCS.BackColor = System.Drawing.Color.Yellow
        Me.l_NDCS.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_NDCS.Location = New System.Drawing.Point(568, 0)
        Me.l_NDCS.Name = "l_NDCS"
        Me.l_NDCS.Size = New System.Drawing.Size(16, 24)
        Me.l_NDCS.TabIndex = 8
        Me.l_NDCS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_NDCS.Visible = False
        '
        'l_NDC
        '
        Me.l_NDC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_NDC.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_NDC.Location = New System.Drawing.Point(552, 0)
        Me.l_NDC.Name = "l_NDC"
        Me.l_NDC.Size = New System.Drawing.Size(16, 24)
        Me.l_NDC.TabIndex = 7
        Me.l_NDC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_NDC.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "大分類・中分類を選んだ後に分類を選んでください"
        '
        'Sys300_01_NdcSelect
        '
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Sys300_01_NdcSelect"
        Me.Size = New System.Drawing.Size(760, 320)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PnlNDC1.ResumeLayout(False)
        Me.PnlNDC2.ResumeLayout(False)
        Me.PnlNDC3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class Sys600_10_SelCode
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt_CAN As System.Windows.Forms.Button
    Friend WithEvents LbOk As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LbNg As System.Windows.Forms.Label                   '必要
    Private components As System.ComponentModel.IContainer                 '必要

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_10_SelCode))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt_CAN = New System.Windows.Forms.Button
        Me.LbOk = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LbNg = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(424, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "割り当てたい番号を選んでください。"
        '
        'Bt_CAN
        '
        Me.Bt_CAN.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_CAN.Location = New System.Drawing.Point(584, 48)
        Me.Bt_CAN.Name = "Bt_CAN"
        Me.Bt_CAN.Size = New System.Drawing.Size(80, 32)
        Me.Bt_CAN.TabIndex = 1
        Me.Bt_CAN.Text = "中止"
        '
        'LbOk
        '
        Me.LbOk.BackColor = System.Drawing.Color.White
        Me.LbOk.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbOk.Location = New System.Drawing.Point(104, 24)
        Me.LbOk.Name = "LbOk"
        Me.LbOk.Size = New System.Drawing.Size(48, 24)
        Me.LbOk.TabIndex = 3
        Me.LbOk.Text = "OK_"
        Me.LbOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbOk.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.PapayaWhip
        Me.Panel1.Controls.Add(Me.LbNg)
        Me.Panel1.Controls.Add(Me.LbOk)
        Me.Panel1.Location = New System.Drawing.Point(32, 112)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(632, 368)
        Me.Panel1.TabIndex = 4
        '
        'LbNg
        '
        Me.LbNg.BackColor = System.Drawing.Color.LightGray
        Me.LbNg.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LbNg.Location = New System.Drawing.Point(224, 24)
        Me.LbNg.Name = "LbNg"
        Me.LbNg.Size = New System.Drawing.Size(40, 24)
        Me.LbNg.TabIndex = 4
        Me.LbNg.Text = "NG_"
        Me.LbNg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbNg.Visible = False
        '
        'Sys600_10_SelCode
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(704, 517)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Bt_CAN)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys600_10_SelCode"
        Me.Text = "Sys600_10_SelCode"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

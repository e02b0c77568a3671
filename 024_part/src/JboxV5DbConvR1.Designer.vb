Partial Class JboxV5DbConvR1

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メイン コンポーネントで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないで下さい。
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgPnl As System.Windows.Forms.Panel
    Friend WithEvents ProgPnl_lb_ProgData As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_ProgFile As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_lb_cancel As System.Windows.Forms.Label
    Friend WithEvents ProgPnl_bt_can As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5DbConvR1))
        Me.Label5 = New System.Windows.Forms.Label
        Me.ProgPnl = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.ProgPnl_lb_cancel = New System.Windows.Forms.Label
        Me.ProgPnl_bt_can = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgPnl_lb_ProgData = New System.Windows.Forms.Label
        Me.ProgPnl_lb_ProgFile = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ProgPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 40)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "情報ＢＯＸＶ５Ｒ１データ変換"
        '
        'ProgPnl
        '
        Me.ProgPnl.BackColor = System.Drawing.SystemColors.Control
        Me.ProgPnl.Controls.Add(Me.Label2)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_cancel)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_bt_can)
        Me.ProgPnl.Controls.Add(Me.Label1)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_ProgData)
        Me.ProgPnl.Controls.Add(Me.ProgPnl_lb_ProgFile)
        Me.ProgPnl.Controls.Add(Me.Label3)
        Me.ProgPnl.Location = New System.Drawing.Point(40, 48)
        Me.ProgPnl.Name = "ProgPnl"
        Me.ProgPnl.Size = New System.Drawing.Size(416, 125)
        Me.ProgPnl.TabIndex = 118
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "ファイル"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgPnl_lb_cancel
        '
        Me.ProgPnl_lb_cancel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ProgPnl_lb_cancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ProgPnl_lb_cancel.Location = New System.Drawing.Point(56, 80)
        Me.ProgPnl_lb_cancel.Name = "ProgPnl_lb_cancel"
        Me.ProgPnl_lb_cancel.Size = New System.Drawing.Size(144, 32)
        Me.ProgPnl_lb_cancel.TabIndex = 13
        Me.ProgPnl_lb_cancel.Text = "中断を受け付けましたしばらくお待ちください"
        Me.ProgPnl_lb_cancel.Visible = False
        '
        'ProgPnl_bt_can
        '
        Me.ProgPnl_bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.ProgPnl_bt_can.Location = New System.Drawing.Point(328, 80)
        Me.ProgPnl_bt_can.Name = "ProgPnl_bt_can"
        Me.ProgPnl_bt_can.Size = New System.Drawing.Size(72, 32)
        Me.ProgPnl_bt_can.TabIndex = 7
        Me.ProgPnl_bt_can.Text = "中断"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "データ変換進捗状況"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgPnl_lb_ProgData
        '
        Me.ProgPnl_lb_ProgData.Location = New System.Drawing.Point(136, 56)
        Me.ProgPnl_lb_ProgData.Name = "ProgPnl_lb_ProgData"
        Me.ProgPnl_lb_ProgData.Size = New System.Drawing.Size(264, 24)
        Me.ProgPnl_lb_ProgData.TabIndex = 12
        Me.ProgPnl_lb_ProgData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgPnl_lb_ProgFile
        '
        Me.ProgPnl_lb_ProgFile.Location = New System.Drawing.Point(136, 32)
        Me.ProgPnl_lb_ProgFile.Name = "ProgPnl_lb_ProgFile"
        Me.ProgPnl_lb_ProgFile.Size = New System.Drawing.Size(264, 24)
        Me.ProgPnl_lb_ProgFile.TabIndex = 11
        Me.ProgPnl_lb_ProgFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 24)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "ファイル内データ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'JboxV5DbConvR1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(504, 213)
        Me.Controls.Add(Me.ProgPnl)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5DbConvR1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "情報ＢＯＸＶ５Ｒ１データ変換"
        Me.ProgPnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

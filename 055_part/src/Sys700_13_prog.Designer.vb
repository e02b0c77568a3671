<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Sys700_13_prog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents bt_can As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lb_ProgData As System.Windows.Forms.Label
    Friend WithEvents lb_ProgFile As System.Windows.Forms.Label
    Friend WithEvents lb_cancel As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_13_prog))
        Me.bt_can = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lb_ProgData = New System.Windows.Forms.Label
        Me.lb_ProgFile = New System.Windows.Forms.Label
        Me.lb_cancel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'bt_can
        '
        Me.bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_can.Location = New System.Drawing.Point(336, 72)
        Me.bt_can.Name = "bt_can"
        Me.bt_can.Size = New System.Drawing.Size(72, 32)
        Me.bt_can.TabIndex = 0
        Me.bt_can.Text = "中断"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "データ変換進捗状況"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ファイル"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 24)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "ファイル内データ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_ProgData
        '
        Me.lb_ProgData.Location = New System.Drawing.Point(144, 48)
        Me.lb_ProgData.Name = "lb_ProgData"
        Me.lb_ProgData.Size = New System.Drawing.Size(264, 24)
        Me.lb_ProgData.TabIndex = 5
        Me.lb_ProgData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_ProgFile
        '
        Me.lb_ProgFile.Location = New System.Drawing.Point(144, 24)
        Me.lb_ProgFile.Name = "lb_ProgFile"
        Me.lb_ProgFile.Size = New System.Drawing.Size(264, 24)
        Me.lb_ProgFile.TabIndex = 4
        Me.lb_ProgFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_cancel
        '
        Me.lb_cancel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_cancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lb_cancel.Location = New System.Drawing.Point(64, 72)
        Me.lb_cancel.Name = "lb_cancel"
        Me.lb_cancel.Size = New System.Drawing.Size(144, 32)
        Me.lb_cancel.TabIndex = 6
        Me.lb_cancel.Text = "中断を受け付けましたしばらくお待ちください"
        Me.lb_cancel.Visible = False
        '
        'Sys700_13_prog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(434, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.lb_cancel)
        Me.Controls.Add(Me.lb_ProgData)
        Me.Controls.Add(Me.lb_ProgFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_can)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys700_13_prog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ変換進捗"
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys500_05_OptOther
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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cb_DelCmd As System.Windows.Forms.CheckBox
    Friend WithEvents PnlDel As System.Windows.Forms.Panel
    Friend WithEvents bt_DelCmd2 As System.Windows.Forms.Button
    Friend WithEvents bt_DelCmd1 As System.Windows.Forms.Button
    Friend WithEvents cb_DelCmd2 As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DelCmd1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_05_OptOther))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cb_DelCmd = New System.Windows.Forms.CheckBox
        Me.PnlDel = New System.Windows.Forms.Panel
        Me.bt_DelCmd2 = New System.Windows.Forms.Button
        Me.bt_DelCmd1 = New System.Windows.Forms.Button
        Me.cb_DelCmd2 = New System.Windows.Forms.CheckBox
        Me.cb_DelCmd1 = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.PnlDel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb_DelCmd)
        Me.Panel1.Controls.Add(Me.PnlDel)
        Me.Panel1.Location = New System.Drawing.Point(8, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 96)
        Me.Panel1.TabIndex = 26
        '
        'cb_DelCmd
        '
        Me.cb_DelCmd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_DelCmd.Location = New System.Drawing.Point(0, 0)
        Me.cb_DelCmd.Name = "cb_DelCmd"
        Me.cb_DelCmd.Size = New System.Drawing.Size(232, 24)
        Me.cb_DelCmd.TabIndex = 23
        Me.cb_DelCmd.Text = "データ消去機能を使う"
        '
        'PnlDel
        '
        Me.PnlDel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PnlDel.Controls.Add(Me.bt_DelCmd2)
        Me.PnlDel.Controls.Add(Me.bt_DelCmd1)
        Me.PnlDel.Controls.Add(Me.cb_DelCmd2)
        Me.PnlDel.Controls.Add(Me.cb_DelCmd1)
        Me.PnlDel.Location = New System.Drawing.Point(0, 24)
        Me.PnlDel.Name = "PnlDel"
        Me.PnlDel.Size = New System.Drawing.Size(440, 64)
        Me.PnlDel.TabIndex = 24
        Me.PnlDel.Visible = False
        '
        'bt_DelCmd2
        '
        Me.bt_DelCmd2.BackColor = System.Drawing.Color.Red
        Me.bt_DelCmd2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_DelCmd2.ForeColor = System.Drawing.Color.White
        Me.bt_DelCmd2.Location = New System.Drawing.Point(312, 32)
        Me.bt_DelCmd2.Name = "bt_DelCmd2"
        Me.bt_DelCmd2.Size = New System.Drawing.Size(48, 24)
        Me.bt_DelCmd2.TabIndex = 25
        Me.bt_DelCmd2.Text = "実行"
        Me.bt_DelCmd2.Visible = False
        '
        'bt_DelCmd1
        '
        Me.bt_DelCmd1.BackColor = System.Drawing.Color.Red
        Me.bt_DelCmd1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_DelCmd1.ForeColor = System.Drawing.Color.White
        Me.bt_DelCmd1.Location = New System.Drawing.Point(312, 8)
        Me.bt_DelCmd1.Name = "bt_DelCmd1"
        Me.bt_DelCmd1.Size = New System.Drawing.Size(48, 24)
        Me.bt_DelCmd1.TabIndex = 24
        Me.bt_DelCmd1.Text = "実行"
        Me.bt_DelCmd1.Visible = False
        '
        'cb_DelCmd2
        '
        Me.cb_DelCmd2.Location = New System.Drawing.Point(16, 32)
        Me.cb_DelCmd2.Name = "cb_DelCmd2"
        Me.cb_DelCmd2.Size = New System.Drawing.Size(264, 24)
        Me.cb_DelCmd2.TabIndex = 23
        Me.cb_DelCmd2.Text = "貸出履歴の全削除"
        '
        'cb_DelCmd1
        '
        Me.cb_DelCmd1.Location = New System.Drawing.Point(16, 8)
        Me.cb_DelCmd1.Name = "cb_DelCmd1"
        Me.cb_DelCmd1.Size = New System.Drawing.Size(280, 24)
        Me.cb_DelCmd1.TabIndex = 22
        Me.cb_DelCmd1.Text = "利用者の全削除（貸出履歴も消えます）"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(400, 192)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 32)
        Me.Button1.TabIndex = 27
        Me.Button1.Text = "閉じる"
        '
        'Sys500_05_OptOther
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(482, 234)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_05_OptOther"
        Me.Text = "利用者取込(一括)オプション"
        Me.Panel1.ResumeLayout(False)
        Me.PnlDel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

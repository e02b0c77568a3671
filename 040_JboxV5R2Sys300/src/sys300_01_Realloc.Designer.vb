<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys300_01_Realloc
	Inherits System.Windows.Forms.Form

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

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。Windows フォーム デザイナを
    '使用して修正できます。  コード エディタを使って変更しないでください。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents cb_realloc As System.Windows.Forms.CheckBox
    Friend WithEvents bt_realloc As System.Windows.Forms.Button
    Friend WithEvents l_msg As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_01_Realloc))
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_msg = New System.Windows.Forms.Label
        Me.cb_realloc = New System.Windows.Forms.CheckBox
        Me.bt_realloc = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(432, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "既に登録されている蔵書です。"
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(480, 80)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(88, 32)
        Me.bt_cancel.TabIndex = 1
        Me.bt_cancel.Text = "登録中止"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(0, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(432, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "蔵書番号が間違えていないか確認してください。"
        '
        'l_msg
        '
        Me.l_msg.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_msg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_msg.Location = New System.Drawing.Point(0, 40)
        Me.l_msg.Name = "l_msg"
        Me.l_msg.Size = New System.Drawing.Size(584, 24)
        Me.l_msg.TabIndex = 3
        Me.l_msg.Text = "この蔵書に再引当する場合は「再引当する」にチェックを入れて「再引当」を選んで下さい" & _
            "。"
        '
        'cb_realloc
        '
        Me.cb_realloc.Location = New System.Drawing.Point(64, 80)
        Me.cb_realloc.Name = "cb_realloc"
        Me.cb_realloc.Size = New System.Drawing.Size(200, 24)
        Me.cb_realloc.TabIndex = 4
        Me.cb_realloc.Text = "再引当をする"
        '
        'bt_realloc
        '
        Me.bt_realloc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bt_realloc.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_realloc.ForeColor = System.Drawing.Color.White
        Me.bt_realloc.Location = New System.Drawing.Point(360, 80)
        Me.bt_realloc.Name = "bt_realloc"
        Me.bt_realloc.Size = New System.Drawing.Size(104, 32)
        Me.bt_realloc.TabIndex = 5
        Me.bt_realloc.Text = "再引当"
        Me.bt_realloc.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.l_msg)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 56)
        Me.Panel1.TabIndex = 6
        '
        'Sys300_01_Realloc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(594, 122)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bt_realloc)
        Me.Controls.Add(Me.cb_realloc)
        Me.Controls.Add(Me.bt_cancel)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_01_Realloc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "蔵書更新確認"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

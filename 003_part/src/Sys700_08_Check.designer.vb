Partial Class Sys700_08_Check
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents l_alert As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_exec As System.Windows.Forms.Button
    Friend WithEvents bt_can As System.Windows.Forms.Button
    Friend WithEvents i_CheckNum As System.Windows.Forms.TextBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_08_Check))
        Me.l_alert = New System.Windows.Forms.Label()
        Me.i_CheckNum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_exec = New System.Windows.Forms.Button()
        Me.bt_can = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'l_alert
        '
        Me.l_alert.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_alert.Location = New System.Drawing.Point(8, 8)
        Me.l_alert.Name = "l_alert"
        Me.l_alert.Size = New System.Drawing.Size(456, 64)
        Me.l_alert.TabIndex = 0
        Me.l_alert.Text = "データリストアを行うとデータが前回バックアップした時から今までの変更（蔵書登録や貸出返却履歴な" & _
            "ど）が失われます。データリストアを行う場合は「xxxx」を入力して「実行ボタン」を押して下さ" & _
            "い。"
        '
        'i_CheckNum
        '
        Me.i_CheckNum.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_CheckNum.Location = New System.Drawing.Point(120, 80)
        Me.i_CheckNum.Name = "i_CheckNum"
        Me.i_CheckNum.Size = New System.Drawing.Size(112, 22)
        Me.i_CheckNum.TabIndex = 1
        Me.i_CheckNum.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(56, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "確認番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_exec
        '
        Me.bt_exec.BackColor = System.Drawing.SystemColors.Control
        Me.bt_exec.Location = New System.Drawing.Point(264, 80)
        Me.bt_exec.Name = "bt_exec"
        Me.bt_exec.Size = New System.Drawing.Size(64, 24)
        Me.bt_exec.TabIndex = 3
        Me.bt_exec.Text = "実行"
        '
        'bt_can
        '
        Me.bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_can.Location = New System.Drawing.Point(352, 80)
        Me.bt_can.Name = "bt_can"
        Me.bt_can.Size = New System.Drawing.Size(64, 24)
        Me.bt_can.TabIndex = 4
        Me.bt_can.Text = "中止"
        '
        'Sys700_08_Check
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(466, 119)
        Me.Controls.Add(Me.bt_can)
        Me.Controls.Add(Me.bt_exec)
        Me.Controls.Add(Me.i_CheckNum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.l_alert)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys700_08_Check"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ消去確認"
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys300_01_SetupConvNDC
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_NDC_size As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_NDC_E As System.Windows.Forms.ComboBox
    Friend WithEvents cb_NDC_K As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_setup As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_NDC_another As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_01_SetupConvNDC))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_NDC_size = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cb_NDC_E = New System.Windows.Forms.ComboBox
        Me.cb_NDC_K = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.bt_setup = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb_NDC_another = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "引当ＮＤＣ桁数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_NDC_size
        '
        Me.cb_NDC_size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_NDC_size.Items.AddRange(New Object() {"１桁", "２桁", "３桁", "全桁"})
        Me.cb_NDC_size.Location = New System.Drawing.Point(176, 16)
        Me.cb_NDC_size.Name = "cb_NDC_size"
        Me.cb_NDC_size.Size = New System.Drawing.Size(264, 21)
        Me.cb_NDC_size.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 21)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Ｅ（絵本）の変換規則"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_NDC_E
        '
        Me.cb_NDC_E.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_NDC_E.Items.AddRange(New Object() {"そのまま", "９１３(小説/物語)に変更・別置記号は’Ｅ’", "ＮＤＣは空欄・別置記号は’Ｅ’", "先頭の’Ｅ’を除く", "先頭の’Ｅ’を除く・別置記号は’Ｅ’"})
        Me.cb_NDC_E.Location = New System.Drawing.Point(176, 48)
        Me.cb_NDC_E.Name = "cb_NDC_E"
        Me.cb_NDC_E.Size = New System.Drawing.Size(264, 21)
        Me.cb_NDC_E.TabIndex = 4
        '
        'cb_NDC_K
        '
        Me.cb_NDC_K.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_NDC_K.Items.AddRange(New Object() {"そのまま", "先頭の’Ｋ’を除く", "先頭の’Ｋ’を除く・別置記号は’Ｋ’"})
        Me.cb_NDC_K.Location = New System.Drawing.Point(176, 80)
        Me.cb_NDC_K.Name = "cb_NDC_K"
        Me.cb_NDC_K.Size = New System.Drawing.Size(264, 21)
        Me.cb_NDC_K.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 21)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Ｋ（子供向）の変換規則"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(480, 16)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(96, 32)
        Me.bt_cancel.TabIndex = 7
        Me.bt_cancel.Text = "中止"
        '
        'bt_setup
        '
        Me.bt_setup.BackColor = System.Drawing.SystemColors.Control
        Me.bt_setup.Location = New System.Drawing.Point(480, 72)
        Me.bt_setup.Name = "bt_setup"
        Me.bt_setup.Size = New System.Drawing.Size(96, 32)
        Me.bt_setup.TabIndex = 8
        Me.bt_setup.Text = "設定"
        Me.bt_setup.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 21)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "別置記号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_NDC_another
        '
        Me.cb_NDC_another.Location = New System.Drawing.Point(176, 112)
        Me.cb_NDC_another.Name = "cb_NDC_another"
        Me.cb_NDC_another.Size = New System.Drawing.Size(136, 21)
        Me.cb_NDC_another.TabIndex = 10
        Me.cb_NDC_another.Text = "ＮＤＣから作成する"
        '
        'Sys300_01_SetupConvNDC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.ClientSize = New System.Drawing.Size(602, 146)
        Me.Controls.Add(Me.cb_NDC_another)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.bt_setup)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.cb_NDC_K)
        Me.Controls.Add(Me.cb_NDC_E)
        Me.Controls.Add(Me.cb_NDC_size)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_01_SetupConvNDC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "NDC変換指定"
        Me.ResumeLayout(False)

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys500_01_PnlSel1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_invalidflg1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_invalidflg0 As System.Windows.Forms.RadioButton
    Friend WithEvents i_name As System.Windows.Forms.TextBox
    Friend WithEvents i_note As System.Windows.Forms.TextBox
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_mod As System.Windows.Forms.Button
    Friend WithEvents l_age As System.Windows.Forms.Label
    Friend WithEvents l_use As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents i_imp As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_01_PnlSel1))
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.l_use = New System.Windows.Forms.Label
        Me.i_note = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_invalidflg1 = New System.Windows.Forms.RadioButton
        Me.c_invalidflg0 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_name = New System.Windows.Forms.TextBox
        Me.l_age = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_mod = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.i_imp = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(392, 184)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(88, 40)
        Me.bt_cancel.TabIndex = 13
        Me.bt_cancel.Text = "戻る（中止）"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.Panel1.Controls.Add(Me.i_imp)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.l_use)
        Me.Panel1.Controls.Add(Me.i_note)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.c_invalidflg1)
        Me.Panel1.Controls.Add(Me.c_invalidflg0)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.i_name)
        Me.Panel1.Controls.Add(Me.l_age)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(40, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(438, 122)
        Me.Panel1.TabIndex = 12
        '
        'l_use
        '
        Me.l_use.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_use.Location = New System.Drawing.Point(216, 74)
        Me.l_use.Name = "l_use"
        Me.l_use.Size = New System.Drawing.Size(216, 22)
        Me.l_use.TabIndex = 17
        Me.l_use.Text = "参照数"
        Me.l_use.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_note
        '
        Me.i_note.Location = New System.Drawing.Point(76, 50)
        Me.i_note.Name = "i_note"
        Me.i_note.Size = New System.Drawing.Size(360, 22)
        Me.i_note.TabIndex = 16
        Me.i_note.Text = ""
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label7.Location = New System.Drawing.Point(2, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 22)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "備考"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_invalidflg1
        '
        Me.c_invalidflg1.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.c_invalidflg1.Location = New System.Drawing.Point(152, 74)
        Me.c_invalidflg1.Name = "c_invalidflg1"
        Me.c_invalidflg1.Size = New System.Drawing.Size(56, 22)
        Me.c_invalidflg1.TabIndex = 14
        Me.c_invalidflg1.Text = "無効"
        '
        'c_invalidflg0
        '
        Me.c_invalidflg0.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.c_invalidflg0.Location = New System.Drawing.Point(88, 74)
        Me.c_invalidflg0.Name = "c_invalidflg0"
        Me.c_invalidflg0.Size = New System.Drawing.Size(56, 22)
        Me.c_invalidflg0.TabIndex = 13
        Me.c_invalidflg0.Text = "有効"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label5.Location = New System.Drawing.Point(76, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(360, 22)
        Me.Label5.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label3.Location = New System.Drawing.Point(2, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 22)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "有効無効"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_name
        '
        Me.i_name.Location = New System.Drawing.Point(76, 26)
        Me.i_name.Name = "i_name"
        Me.i_name.Size = New System.Drawing.Size(360, 22)
        Me.i_name.TabIndex = 8
        Me.i_name.Text = ""
        '
        'l_age
        '
        Me.l_age.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.l_age.Location = New System.Drawing.Point(76, 2)
        Me.l_age.Name = "l_age"
        Me.l_age.Size = New System.Drawing.Size(360, 22)
        Me.l_age.TabIndex = 7
        Me.l_age.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "名称"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "学齢"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "学年設定"
        '
        'bt_mod
        '
        Me.bt_mod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_mod.Location = New System.Drawing.Point(288, 184)
        Me.bt_mod.Name = "bt_mod"
        Me.bt_mod.Size = New System.Drawing.Size(88, 40)
        Me.bt_mod.TabIndex = 10
        Me.bt_mod.Text = "修正"
        Me.bt_mod.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(24, 176)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(256, 72)
        Me.Panel2.TabIndex = 15
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(240, 56)
        Me.Panel3.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(224, 48)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "参照数はその学年にいる人数で「現は現在いる人数」で「旧は進級処理前の人数」です。"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(2, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 22)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "一括取込     学年番号"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Label9.Location = New System.Drawing.Point(76, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(360, 22)
        Me.Label9.TabIndex = 19
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_imp
        '
        Me.i_imp.Location = New System.Drawing.Point(76, 98)
        Me.i_imp.Name = "i_imp"
        Me.i_imp.Size = New System.Drawing.Size(64, 22)
        Me.i_imp.TabIndex = 20
        Me.i_imp.Text = ""
        '
        'Sys500_01_PnlSel1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.ClientSize = New System.Drawing.Size(528, 266)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_mod)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_01_PnlSel1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "学年設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

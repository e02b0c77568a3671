Partial Class Sys300_06_ModExec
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents i_ElemName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_End As System.Windows.Forms.Button
    Friend WithEvents bt_ModGo As System.Windows.Forms.Button
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents cb_sr2_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents cb_sr1_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnl_Valid As System.Windows.Forms.Panel
    Friend WithEvents cb_Valid As System.Windows.Forms.CheckBox
    Friend WithEvents bt_Valid As System.Windows.Forms.Button
    Friend WithEvents Panel04 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_Panel04_clear As System.Windows.Forms.CheckBox
    Friend WithEvents i_srch_tx00 As System.Windows.Forms.TextBox
    Friend WithEvents i_srch_tx04 As System.Windows.Forms.TextBox

    '構築メソッドは Windows Form デザイナで必要です。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_06_ModExec))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.i_ElemName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_End = New System.Windows.Forms.Button
        Me.bt_ModGo = New System.Windows.Forms.Button
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.cb_sr2_1 = New System.Windows.Forms.ComboBox
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.cb_sr1_1 = New System.Windows.Forms.ComboBox
        Me.Panel00 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_srch_tx00 = New System.Windows.Forms.TextBox
        Me.pnl_Valid = New System.Windows.Forms.Panel
        Me.bt_Valid = New System.Windows.Forms.Button
        Me.cb_Valid = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel04 = New System.Windows.Forms.Panel
        Me.cb_Panel04_clear = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_srch_tx04 = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel00.SuspendLayout()
        Me.pnl_Valid.SuspendLayout()
        Me.Panel04.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 600)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "項目の選択"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(16, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(184, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "RadioButton1"
        Me.RadioButton1.Visible = False
        '
        'i_ElemName
        '
        Me.i_ElemName.BackColor = System.Drawing.Color.Silver
        Me.i_ElemName.Location = New System.Drawing.Point(720, 16)
        Me.i_ElemName.Name = "i_ElemName"
        Me.i_ElemName.ReadOnly = True
        Me.i_ElemName.Size = New System.Drawing.Size(184, 23)
        Me.i_ElemName.TabIndex = 4
        Me.i_ElemName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(616, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "変更対象項目"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_End
        '
        Me.bt_End.BackColor = System.Drawing.SystemColors.Control
        Me.bt_End.Location = New System.Drawing.Point(880, 120)
        Me.bt_End.Name = "bt_End"
        Me.bt_End.Size = New System.Drawing.Size(48, 32)
        Me.bt_End.TabIndex = 7
        Me.bt_End.Text = "終了"
        '
        'bt_ModGo
        '
        Me.bt_ModGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ModGo.Location = New System.Drawing.Point(760, 120)
        Me.bt_ModGo.Name = "bt_ModGo"
        Me.bt_ModGo.Size = New System.Drawing.Size(88, 32)
        Me.bt_ModGo.TabIndex = 6
        Me.bt_ModGo.Text = "変更実行"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.Label3)
        Me.Panel20.Controls.Add(Me.cb_sr2_1)
        Me.Panel20.Location = New System.Drawing.Point(608, 536)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(336, 64)
        Me.Panel20.TabIndex = 11
        Me.Panel20.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "変更値"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_sr2_1
        '
        Me.cb_sr2_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sr2_1.Location = New System.Drawing.Point(64, 32)
        Me.cb_sr2_1.Name = "cb_sr2_1"
        Me.cb_sr2_1.Size = New System.Drawing.Size(248, 24)
        Me.cb_sr2_1.TabIndex = 1
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label2)
        Me.Panel10.Controls.Add(Me.cb_sr1_1)
        Me.Panel10.Location = New System.Drawing.Point(608, 464)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(336, 64)
        Me.Panel10.TabIndex = 10
        Me.Panel10.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "変更値"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_sr1_1
        '
        Me.cb_sr1_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sr1_1.Location = New System.Drawing.Point(64, 32)
        Me.cb_sr1_1.Name = "cb_sr1_1"
        Me.cb_sr1_1.Size = New System.Drawing.Size(248, 24)
        Me.cb_sr1_1.TabIndex = 1
        '
        'Panel00
        '
        Me.Panel00.Controls.Add(Me.Label4)
        Me.Panel00.Controls.Add(Me.i_srch_tx00)
        Me.Panel00.Location = New System.Drawing.Point(608, 48)
        Me.Panel00.Name = "Panel00"
        Me.Panel00.Size = New System.Drawing.Size(336, 64)
        Me.Panel00.TabIndex = 9
        Me.Panel00.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 23)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "変更値"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_srch_tx00
        '
        Me.i_srch_tx00.Location = New System.Drawing.Point(56, 32)
        Me.i_srch_tx00.Name = "i_srch_tx00"
        Me.i_srch_tx00.Size = New System.Drawing.Size(264, 23)
        Me.i_srch_tx00.TabIndex = 4
        Me.i_srch_tx00.Text = ""
        '
        'pnl_Valid
        '
        Me.pnl_Valid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_Valid.Controls.Add(Me.bt_Valid)
        Me.pnl_Valid.Controls.Add(Me.cb_Valid)
        Me.pnl_Valid.Controls.Add(Me.Label5)
        Me.pnl_Valid.Location = New System.Drawing.Point(608, 168)
        Me.pnl_Valid.Name = "pnl_Valid"
        Me.pnl_Valid.Size = New System.Drawing.Size(344, 72)
        Me.pnl_Valid.TabIndex = 12
        Me.pnl_Valid.Visible = False
        '
        'bt_Valid
        '
        Me.bt_Valid.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Valid.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Valid.Location = New System.Drawing.Point(208, 32)
        Me.bt_Valid.Name = "bt_Valid"
        Me.bt_Valid.Size = New System.Drawing.Size(112, 24)
        Me.bt_Valid.TabIndex = 2
        Me.bt_Valid.Text = "完全削除実行"
        Me.bt_Valid.Visible = False
        '
        'cb_Valid
        '
        Me.cb_Valid.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_Valid.Location = New System.Drawing.Point(80, 32)
        Me.cb_Valid.Name = "cb_Valid"
        Me.cb_Valid.Size = New System.Drawing.Size(128, 24)
        Me.cb_Valid.TabIndex = 1
        Me.cb_Valid.Text = "完全削除する"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(320, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "すべてのデータが無効なので「完全削除」が可能です。"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel04
        '
        Me.Panel04.Controls.Add(Me.cb_Panel04_clear)
        Me.Panel04.Controls.Add(Me.Label6)
        Me.Panel04.Controls.Add(Me.i_srch_tx04)
        Me.Panel04.Location = New System.Drawing.Point(616, 264)
        Me.Panel04.Name = "Panel04"
        Me.Panel04.Size = New System.Drawing.Size(336, 64)
        Me.Panel04.TabIndex = 13
        Me.Panel04.Visible = False
        '
        'cb_Panel04_clear
        '
        Me.cb_Panel04_clear.Location = New System.Drawing.Point(72, 8)
        Me.cb_Panel04_clear.Name = "cb_Panel04_clear"
        Me.cb_Panel04_clear.Size = New System.Drawing.Size(120, 24)
        Me.cb_Panel04_clear.TabIndex = 5
        Me.cb_Panel04_clear.Text = "値を削除する"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 23)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "変更値"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_srch_tx04
        '
        Me.i_srch_tx04.Location = New System.Drawing.Point(56, 32)
        Me.i_srch_tx04.Name = "i_srch_tx04"
        Me.i_srch_tx04.Size = New System.Drawing.Size(264, 23)
        Me.i_srch_tx04.TabIndex = 4
        Me.i_srch_tx04.Text = ""
        '
        'Sys300_06_ModExec
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(962, 618)
        Me.Controls.Add(Me.Panel04)
        Me.Controls.Add(Me.pnl_Valid)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel00)
        Me.Controls.Add(Me.Panel20)
        Me.Controls.Add(Me.bt_End)
        Me.Controls.Add(Me.bt_ModGo)
        Me.Controls.Add(Me.i_ElemName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_06_ModExec"
        Me.Text = "蔵書一括変更：変更実行"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel00.ResumeLayout(False)
        Me.pnl_Valid.ResumeLayout(False)
        Me.Panel04.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

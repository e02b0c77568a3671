Partial Class JboxV5R2_Select_1_srch
    Inherits System.Windows.Forms.Form

    ' Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel00 As System.Windows.Forms.Panel
    Friend WithEvents Panel002 As System.Windows.Forms.Panel
    Friend WithEvents i_srch_tx3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel001 As System.Windows.Forms.Panel
    Friend WithEvents i_srch_tx2 As System.Windows.Forms.TextBox
    Friend WithEvents i_srch_tx1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Rb_srch00_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_srch00_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents cb_sr2_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents cb_sr1_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents bt_del As System.Windows.Forms.Button
    Friend WithEvents bt_can As System.Windows.Forms.Button
    Friend WithEvents bt_set As System.Windows.Forms.Button
    Friend WithEvents i_ElemName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_Select_1_srch))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.cb_sr1_1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel00 = New System.Windows.Forms.Panel()
        Me.Panel002 = New System.Windows.Forms.Panel()
        Me.i_srch_tx3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel001 = New System.Windows.Forms.Panel()
        Me.i_srch_tx2 = New System.Windows.Forms.TextBox()
        Me.i_srch_tx1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Rb_srch00_2 = New System.Windows.Forms.RadioButton()
        Me.Rb_srch00_1 = New System.Windows.Forms.RadioButton()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.cb_sr2_1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bt_del = New System.Windows.Forms.Button()
        Me.bt_can = New System.Windows.Forms.Button()
        Me.bt_set = New System.Windows.Forms.Button()
        Me.i_ElemName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel00.SuspendLayout()
        Me.Panel002.SuspendLayout()
        Me.Panel001.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 464)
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel20)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.Panel00)
        Me.Panel1.Controls.Add(Me.bt_del)
        Me.Panel1.Controls.Add(Me.bt_can)
        Me.Panel1.Controls.Add(Me.bt_set)
        Me.Panel1.Controls.Add(Me.i_ElemName)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(608, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 456)
        Me.Panel1.TabIndex = 2
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.cb_sr1_1)
        Me.Panel10.Controls.Add(Me.Label5)
        Me.Panel10.Location = New System.Drawing.Point(8, 56)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(336, 200)
        Me.Panel10.TabIndex = 15
        Me.Panel10.Visible = False
        '
        'cb_sr1_1
        '
        Me.cb_sr1_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sr1_1.Location = New System.Drawing.Point(64, 32)
        Me.cb_sr1_1.Name = "cb_sr1_1"
        Me.cb_sr1_1.Size = New System.Drawing.Size(248, 24)
        Me.cb_sr1_1.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 24)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "一致条件"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel00
        '
        Me.Panel00.Controls.Add(Me.Panel002)
        Me.Panel00.Controls.Add(Me.Panel001)
        Me.Panel00.Controls.Add(Me.Rb_srch00_2)
        Me.Panel00.Controls.Add(Me.Rb_srch00_1)
        Me.Panel00.Location = New System.Drawing.Point(0, 24)
        Me.Panel00.Name = "Panel00"
        Me.Panel00.Size = New System.Drawing.Size(336, 200)
        Me.Panel00.TabIndex = 11
        Me.Panel00.Visible = False
        '
        'Panel002
        '
        Me.Panel002.Controls.Add(Me.i_srch_tx3)
        Me.Panel002.Controls.Add(Me.Label4)
        Me.Panel002.Location = New System.Drawing.Point(16, 136)
        Me.Panel002.Name = "Panel002"
        Me.Panel002.Size = New System.Drawing.Size(304, 48)
        Me.Panel002.TabIndex = 3
        Me.Panel002.Visible = False
        '
        'i_srch_tx3
        '
        Me.i_srch_tx3.Location = New System.Drawing.Point(72, 16)
        Me.i_srch_tx3.Name = "i_srch_tx3"
        Me.i_srch_tx3.Size = New System.Drawing.Size(224, 23)
        Me.i_srch_tx3.TabIndex = 4
        Me.i_srch_tx3.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 23)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "文字列"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel001
        '
        Me.Panel001.Controls.Add(Me.i_srch_tx2)
        Me.Panel001.Controls.Add(Me.i_srch_tx1)
        Me.Panel001.Controls.Add(Me.Label3)
        Me.Panel001.Controls.Add(Me.Label2)
        Me.Panel001.Location = New System.Drawing.Point(16, 32)
        Me.Panel001.Name = "Panel001"
        Me.Panel001.Size = New System.Drawing.Size(304, 88)
        Me.Panel001.TabIndex = 2
        Me.Panel001.Visible = False
        '
        'i_srch_tx2
        '
        Me.i_srch_tx2.Location = New System.Drawing.Point(72, 48)
        Me.i_srch_tx2.Name = "i_srch_tx2"
        Me.i_srch_tx2.Size = New System.Drawing.Size(224, 23)
        Me.i_srch_tx2.TabIndex = 3
        Me.i_srch_tx2.Text = ""
        '
        'i_srch_tx1
        '
        Me.i_srch_tx1.Location = New System.Drawing.Point(72, 16)
        Me.i_srch_tx1.Name = "i_srch_tx1"
        Me.i_srch_tx1.Size = New System.Drawing.Size(224, 23)
        Me.i_srch_tx1.TabIndex = 2
        Me.i_srch_tx1.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "終了"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "開始"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Rb_srch00_2
        '
        Me.Rb_srch00_2.Location = New System.Drawing.Point(176, 8)
        Me.Rb_srch00_2.Name = "Rb_srch00_2"
        Me.Rb_srch00_2.TabIndex = 1
        Me.Rb_srch00_2.Text = "含む検索"
        '
        'Rb_srch00_1
        '
        Me.Rb_srch00_1.Location = New System.Drawing.Point(64, 8)
        Me.Rb_srch00_1.Name = "Rb_srch00_1"
        Me.Rb_srch00_1.TabIndex = 0
        Me.Rb_srch00_1.Text = "範囲検索"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.cb_sr2_1)
        Me.Panel20.Controls.Add(Me.Label6)
        Me.Panel20.Location = New System.Drawing.Point(72, 112)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(336, 200)
        Me.Panel20.TabIndex = 16
        Me.Panel20.Visible = False
        '
        'cb_sr2_1
        '
        Me.cb_sr2_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sr2_1.Location = New System.Drawing.Point(64, 32)
        Me.cb_sr2_1.Name = "cb_sr2_1"
        Me.cb_sr2_1.Size = New System.Drawing.Size(248, 24)
        Me.cb_sr2_1.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(32, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "一致条件"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_del
        '
        Me.bt_del.BackColor = System.Drawing.SystemColors.Control
        Me.bt_del.Location = New System.Drawing.Point(272, 344)
        Me.bt_del.Name = "bt_del"
        Me.bt_del.Size = New System.Drawing.Size(48, 32)
        Me.bt_del.TabIndex = 14
        Me.bt_del.Text = "削除"
        '
        'bt_can
        '
        Me.bt_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_can.Location = New System.Drawing.Point(216, 344)
        Me.bt_can.Name = "bt_can"
        Me.bt_can.Size = New System.Drawing.Size(48, 32)
        Me.bt_can.TabIndex = 13
        Me.bt_can.Text = "中止"
        '
        'bt_set
        '
        Me.bt_set.BackColor = System.Drawing.SystemColors.Control
        Me.bt_set.Location = New System.Drawing.Point(160, 344)
        Me.bt_set.Name = "bt_set"
        Me.bt_set.Size = New System.Drawing.Size(48, 32)
        Me.bt_set.TabIndex = 12
        Me.bt_set.Text = "設定"
        '
        'i_ElemName
        '
        Me.i_ElemName.BackColor = System.Drawing.Color.Silver
        Me.i_ElemName.Location = New System.Drawing.Point(80, 0)
        Me.i_ElemName.Name = "i_ElemName"
        Me.i_ElemName.ReadOnly = True
        Me.i_ElemName.Size = New System.Drawing.Size(184, 23)
        Me.i_ElemName.TabIndex = 10
        Me.i_ElemName.Text = "選択されていません"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "対象項目"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'JboxV5R2_Select_1_srch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(962, 482)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5R2_Select_1_srch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索項目設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel00.ResumeLayout(False)
        Me.Panel002.ResumeLayout(False)
        Me.Panel001.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class Sys500_04_FileOutput
    Inherits System.Windows.Forms.Form

    'フォームは dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_DispGraduation As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DispValid As System.Windows.Forms.CheckBox
    Friend WithEvents cb_auth As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents i_OutputFileName As System.Windows.Forms.TextBox
    Friend WithEvents bt_OutputFile As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_WrUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_WrSJIS As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rb_termTb As System.Windows.Forms.RadioButton
    Friend WithEvents rb_termCm As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_04_FileOutput))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_DispGraduation = New System.Windows.Forms.CheckBox
        Me.cb_DispValid = New System.Windows.Forms.CheckBox
        Me.cb_auth = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cb_class = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cb_grade = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_OutputFileName = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_WrUTF8 = New System.Windows.Forms.RadioButton
        Me.rb_WrSJIS = New System.Windows.Forms.RadioButton
        Me.bt_OutputFile = New System.Windows.Forms.Button
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_termTb = New System.Windows.Forms.RadioButton
        Me.rb_termCm = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "利用者の名簿をファイル出力します。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_DispGraduation
        '
        Me.cb_DispGraduation.Location = New System.Drawing.Point(552, 24)
        Me.cb_DispGraduation.Name = "cb_DispGraduation"
        Me.cb_DispGraduation.Size = New System.Drawing.Size(128, 24)
        Me.cb_DispGraduation.TabIndex = 4
        Me.cb_DispGraduation.Text = "停止も出力する"
        '
        'cb_DispValid
        '
        Me.cb_DispValid.Location = New System.Drawing.Point(552, 48)
        Me.cb_DispValid.Name = "cb_DispValid"
        Me.cb_DispValid.Size = New System.Drawing.Size(128, 24)
        Me.cb_DispValid.TabIndex = 5
        Me.cb_DispValid.Text = "無効も出力する"
        '
        'cb_auth
        '
        Me.cb_auth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_auth.Location = New System.Drawing.Point(424, 24)
        Me.cb_auth.Name = "cb_auth"
        Me.cb_auth.Size = New System.Drawing.Size(112, 23)
        Me.cb_auth.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(320, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 23)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "利用者グループ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(200, 24)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(112, 23)
        Me.cb_class.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(160, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 23)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_grade
        '
        Me.cb_grade.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(56, 24)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(96, 23)
        Me.cb_grade.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "学年"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_OutputFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 216)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 48)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "出力ファイル名"
        '
        'i_OutputFileName
        '
        Me.i_OutputFileName.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.i_OutputFileName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.i_OutputFileName.Location = New System.Drawing.Point(40, 24)
        Me.i_OutputFileName.Name = "i_OutputFileName"
        Me.i_OutputFileName.ReadOnly = True
        Me.i_OutputFileName.Size = New System.Drawing.Size(632, 15)
        Me.i_OutputFileName.TabIndex = 33
        Me.i_OutputFileName.Text = "ファイル出力しない"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.cb_class)
        Me.GroupBox2.Controls.Add(Me.cb_grade)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cb_auth)
        Me.GroupBox2.Controls.Add(Me.cb_DispGraduation)
        Me.GroupBox2.Controls.Add(Me.cb_DispValid)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(696, 168)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出力条件"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_WrUTF8)
        Me.Panel3.Controls.Add(Me.rb_WrSJIS)
        Me.Panel3.Location = New System.Drawing.Point(24, 88)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(304, 24)
        Me.Panel3.TabIndex = 30
        '
        'rb_WrUTF8
        '
        Me.rb_WrUTF8.Location = New System.Drawing.Point(120, 0)
        Me.rb_WrUTF8.Name = "rb_WrUTF8"
        Me.rb_WrUTF8.Size = New System.Drawing.Size(176, 24)
        Me.rb_WrUTF8.TabIndex = 1
        Me.rb_WrUTF8.Text = "UTF8(UNIコード)で出力"
        '
        'rb_WrSJIS
        '
        Me.rb_WrSJIS.Checked = True
        Me.rb_WrSJIS.Location = New System.Drawing.Point(0, 0)
        Me.rb_WrSJIS.Name = "rb_WrSJIS"
        Me.rb_WrSJIS.Size = New System.Drawing.Size(112, 24)
        Me.rb_WrSJIS.TabIndex = 0
        Me.rb_WrSJIS.TabStop = True
        Me.rb_WrSJIS.Text = "SJISで出力"
        '
        'bt_OutputFile
        '
        Me.bt_OutputFile.BackColor = System.Drawing.SystemColors.Control
        Me.bt_OutputFile.Location = New System.Drawing.Point(472, 272)
        Me.bt_OutputFile.Name = "bt_OutputFile"
        Me.bt_OutputFile.Size = New System.Drawing.Size(120, 32)
        Me.bt_OutputFile.TabIndex = 6
        Me.bt_OutputFile.Text = "ファイル出力"
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(600, 272)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(120, 32)
        Me.bt_cancel.TabIndex = 7
        Me.bt_cancel.Text = "戻る"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_termTb)
        Me.Panel1.Controls.Add(Me.rb_termCm)
        Me.Panel1.Location = New System.Drawing.Point(24, 112)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(304, 24)
        Me.Panel1.TabIndex = 32
        '
        'rb_termTb
        '
        Me.rb_termTb.Location = New System.Drawing.Point(120, 0)
        Me.rb_termTb.Name = "rb_termTb"
        Me.rb_termTb.Size = New System.Drawing.Size(176, 24)
        Me.rb_termTb.TabIndex = 1
        Me.rb_termTb.Text = "タブ区切り"
        '
        'rb_termCm
        '
        Me.rb_termCm.Checked = True
        Me.rb_termCm.Location = New System.Drawing.Point(0, 0)
        Me.rb_termCm.Name = "rb_termCm"
        Me.rb_termCm.Size = New System.Drawing.Size(112, 24)
        Me.rb_termCm.TabIndex = 0
        Me.rb_termCm.TabStop = True
        Me.rb_termCm.Text = "カンマ区切り"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Location = New System.Drawing.Point(312, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(376, 70)
        Me.Panel2.TabIndex = 33
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(352, 48)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "通常は「SJIS出力」「カンマ区切り」で利用して下さい。   変更する場合は文字コードや区切り文字の意味を理解した上でお願い" & _
            "します。"
        '
        'Sys500_04_FileOutput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(730, 311)
        Me.Controls.Add(Me.bt_cancel)
        Me.Controls.Add(Me.bt_OutputFile)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys500_04_FileOutput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者ファイル出力"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

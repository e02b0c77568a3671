Partial Class Sys400_08_FileOutput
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

    Friend WithEvents bt_cancel As System.Windows.Forms.Button
    Friend WithEvents bt_OutputFile As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_WrUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_WrSJIS As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents i_OutputFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rb_termTb As System.Windows.Forms.RadioButton
    Friend WithEvents rb_termCm As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rb_whithSQ As System.Windows.Forms.RadioButton
    Friend WithEvents rb_whithoutSQ As System.Windows.Forms.RadioButton
<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_08_FileOutput))
        Me.bt_cancel = New System.Windows.Forms.Button
        Me.bt_OutputFile = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rb_whithSQ = New System.Windows.Forms.RadioButton
        Me.rb_whithoutSQ = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rb_termTb = New System.Windows.Forms.RadioButton
        Me.rb_termCm = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_WrUTF8 = New System.Windows.Forms.RadioButton
        Me.rb_WrSJIS = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_OutputFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_cancel
        '
        Me.bt_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_cancel.Location = New System.Drawing.Point(600, 224)
        Me.bt_cancel.Name = "bt_cancel"
        Me.bt_cancel.Size = New System.Drawing.Size(120, 32)
        Me.bt_cancel.TabIndex = 38
        Me.bt_cancel.Text = "戻る"
        '
        'bt_OutputFile
        '
        Me.bt_OutputFile.BackColor = System.Drawing.SystemColors.Control
        Me.bt_OutputFile.Location = New System.Drawing.Point(472, 224)
        Me.bt_OutputFile.Name = "bt_OutputFile"
        Me.bt_OutputFile.Size = New System.Drawing.Size(120, 32)
        Me.bt_OutputFile.TabIndex = 37
        Me.bt_OutputFile.Text = "ファイル出力"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(696, 120)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "出力条件"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rb_whithSQ)
        Me.Panel4.Controls.Add(Me.rb_whithoutSQ)
        Me.Panel4.Location = New System.Drawing.Point(16, 88)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(672, 24)
        Me.Panel4.TabIndex = 33
        '
        'rb_whithSQ
        '
        Me.rb_whithSQ.Location = New System.Drawing.Point(120, 0)
        Me.rb_whithSQ.Name = "rb_whithSQ"
        Me.rb_whithSQ.Size = New System.Drawing.Size(336, 24)
        Me.rb_whithSQ.TabIndex = 1
        Me.rb_whithSQ.Text = "「利用者番号」「蔵書番号」の前に’を付ける"
        '
        'rb_whithoutSQ
        '
        Me.rb_whithoutSQ.Checked = True
        Me.rb_whithoutSQ.Location = New System.Drawing.Point(0, 0)
        Me.rb_whithoutSQ.Name = "rb_whithoutSQ"
        Me.rb_whithoutSQ.Size = New System.Drawing.Size(112, 24)
        Me.rb_whithoutSQ.TabIndex = 0
        Me.rb_whithoutSQ.TabStop = True
        Me.rb_whithoutSQ.Text = "’を付けない"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(312, 18)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(376, 70)
        Me.Panel2.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(352, 48)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "通常は「SJIS出力」「カンマ区切り」で利用して下さい。   変更する場合は文字コードや区切り文字の意味を理解した上でお願いし" & _
            "ます。"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rb_termTb)
        Me.Panel1.Controls.Add(Me.rb_termCm)
        Me.Panel1.Location = New System.Drawing.Point(16, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 24)
        Me.Panel1.TabIndex = 31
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
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_WrUTF8)
        Me.Panel3.Controls.Add(Me.rb_WrSJIS)
        Me.Panel3.Location = New System.Drawing.Point(16, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(312, 24)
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_OutputFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 168)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(696, 48)
        Me.GroupBox1.TabIndex = 39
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
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 32)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "利用者の読書記録をファイル出力します。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys400_08_FileOutput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(730, 351)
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
        Me.Name = "Sys400_08_FileOutput"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "読書記録ファイル出力"
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

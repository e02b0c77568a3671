Partial Class EditBook_Writer
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナ生成コード "

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents i_m25_name1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents i_m25_namey1 As System.Windows.Forms.TextBox
    Friend WithEvents bt_SelWriter1 As System.Windows.Forms.Button
    Friend WithEvents i_m36_code1 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m36_code2 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_SelWriter2 As System.Windows.Forms.Button
    Friend WithEvents i_m25_namey2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents i_m25_name2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents i_m36_code3 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_SelWriter3 As System.Windows.Forms.Button
    Friend WithEvents i_m25_namey3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents i_m25_name3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents i_m36_code4 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_SelWriter4 As System.Windows.Forms.Button
    Friend WithEvents i_m25_namey4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents i_m25_name4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents i_m36_code5 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_SelWriter5 As System.Windows.Forms.Button
    Friend WithEvents i_m25_namey5 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents i_m25_name5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents bt_Cancel As System.Windows.Forms.Button
    Friend WithEvents bt_Update As System.Windows.Forms.Button
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '注意:以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents cb_remake_m30_writermarc As CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_Writer))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.i_m36_code5 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter5 = New System.Windows.Forms.Button
        Me.i_m25_namey5 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.i_m25_name5 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.i_m36_code4 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter4 = New System.Windows.Forms.Button
        Me.i_m25_namey4 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.i_m25_name4 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.i_m36_code3 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter3 = New System.Windows.Forms.Button
        Me.i_m25_namey3 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m25_name3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m36_code2 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter2 = New System.Windows.Forms.Button
        Me.i_m25_namey2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m25_name2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_m36_code1 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter1 = New System.Windows.Forms.Button
        Me.i_m25_namey1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.i_m25_name1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.bt_Update = New System.Windows.Forms.Button
        Me.cb_remake_m30_writermarc = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.i_m36_code5)
        Me.Panel1.Controls.Add(Me.bt_SelWriter5)
        Me.Panel1.Controls.Add(Me.i_m25_namey5)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.i_m25_name5)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.i_m36_code4)
        Me.Panel1.Controls.Add(Me.bt_SelWriter4)
        Me.Panel1.Controls.Add(Me.i_m25_namey4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.i_m25_name4)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.i_m36_code3)
        Me.Panel1.Controls.Add(Me.bt_SelWriter3)
        Me.Panel1.Controls.Add(Me.i_m25_namey3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.i_m25_name3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.i_m36_code2)
        Me.Panel1.Controls.Add(Me.bt_SelWriter2)
        Me.Panel1.Controls.Add(Me.i_m25_namey2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.i_m25_name2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.i_m36_code1)
        Me.Panel1.Controls.Add(Me.bt_SelWriter1)
        Me.Panel1.Controls.Add(Me.i_m25_namey1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.i_m25_name1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(16, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 256)
        Me.Panel1.TabIndex = 0
        '
        'i_m36_code5
        '
        Me.i_m36_code5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m36_code5.Location = New System.Drawing.Point(448, 200)
        Me.i_m36_code5.Name = "i_m36_code5"
        Me.i_m36_code5.Size = New System.Drawing.Size(88, 23)
        Me.i_m36_code5.TabIndex = 29
        '
        'bt_SelWriter5
        '
        Me.bt_SelWriter5.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter5.Location = New System.Drawing.Point(408, 200)
        Me.bt_SelWriter5.Name = "bt_SelWriter5"
        Me.bt_SelWriter5.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter5.TabIndex = 28
        Me.bt_SelWriter5.Text = "参照"
        '
        'i_m25_namey5
        '
        Me.i_m25_namey5.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m25_namey5.Location = New System.Drawing.Point(104, 224)
        Me.i_m25_namey5.Name = "i_m25_namey5"
        Me.i_m25_namey5.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_namey5.TabIndex = 27
        Me.i_m25_namey5.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 224)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 22)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "　　　　ヨミ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m25_name5
        '
        Me.i_m25_name5.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m25_name5.Location = New System.Drawing.Point(104, 200)
        Me.i_m25_name5.Name = "i_m25_name5"
        Me.i_m25_name5.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_name5.TabIndex = 25
        Me.i_m25_name5.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 22)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "著者名（5）"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m36_code4
        '
        Me.i_m36_code4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m36_code4.Location = New System.Drawing.Point(448, 152)
        Me.i_m36_code4.Name = "i_m36_code4"
        Me.i_m36_code4.Size = New System.Drawing.Size(88, 23)
        Me.i_m36_code4.TabIndex = 23
        '
        'bt_SelWriter4
        '
        Me.bt_SelWriter4.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter4.Location = New System.Drawing.Point(408, 152)
        Me.bt_SelWriter4.Name = "bt_SelWriter4"
        Me.bt_SelWriter4.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter4.TabIndex = 22
        Me.bt_SelWriter4.Text = "参照"
        '
        'i_m25_namey4
        '
        Me.i_m25_namey4.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m25_namey4.Location = New System.Drawing.Point(104, 176)
        Me.i_m25_namey4.Name = "i_m25_namey4"
        Me.i_m25_namey4.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_namey4.TabIndex = 21
        Me.i_m25_namey4.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 22)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "　　　　ヨミ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m25_name4
        '
        Me.i_m25_name4.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m25_name4.Location = New System.Drawing.Point(104, 152)
        Me.i_m25_name4.Name = "i_m25_name4"
        Me.i_m25_name4.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_name4.TabIndex = 19
        Me.i_m25_name4.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 22)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "著者名（4）"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m36_code3
        '
        Me.i_m36_code3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m36_code3.Location = New System.Drawing.Point(448, 104)
        Me.i_m36_code3.Name = "i_m36_code3"
        Me.i_m36_code3.Size = New System.Drawing.Size(88, 23)
        Me.i_m36_code3.TabIndex = 17
        '
        'bt_SelWriter3
        '
        Me.bt_SelWriter3.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter3.Location = New System.Drawing.Point(408, 104)
        Me.bt_SelWriter3.Name = "bt_SelWriter3"
        Me.bt_SelWriter3.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter3.TabIndex = 16
        Me.bt_SelWriter3.Text = "参照"
        '
        'i_m25_namey3
        '
        Me.i_m25_namey3.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m25_namey3.Location = New System.Drawing.Point(104, 128)
        Me.i_m25_namey3.Name = "i_m25_namey3"
        Me.i_m25_namey3.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_namey3.TabIndex = 15
        Me.i_m25_namey3.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 22)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "　　　　ヨミ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m25_name3
        '
        Me.i_m25_name3.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m25_name3.Location = New System.Drawing.Point(104, 104)
        Me.i_m25_name3.Name = "i_m25_name3"
        Me.i_m25_name3.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_name3.TabIndex = 13
        Me.i_m25_name3.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 22)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "著者名（3）"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m36_code2
        '
        Me.i_m36_code2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m36_code2.Location = New System.Drawing.Point(448, 56)
        Me.i_m36_code2.Name = "i_m36_code2"
        Me.i_m36_code2.Size = New System.Drawing.Size(88, 23)
        Me.i_m36_code2.TabIndex = 11
        '
        'bt_SelWriter2
        '
        Me.bt_SelWriter2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter2.Location = New System.Drawing.Point(408, 56)
        Me.bt_SelWriter2.Name = "bt_SelWriter2"
        Me.bt_SelWriter2.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter2.TabIndex = 10
        Me.bt_SelWriter2.Text = "参照"
        '
        'i_m25_namey2
        '
        Me.i_m25_namey2.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m25_namey2.Location = New System.Drawing.Point(104, 80)
        Me.i_m25_namey2.Name = "i_m25_namey2"
        Me.i_m25_namey2.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_namey2.TabIndex = 9
        Me.i_m25_namey2.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 22)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "　　　　ヨミ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m25_name2
        '
        Me.i_m25_name2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m25_name2.Location = New System.Drawing.Point(104, 56)
        Me.i_m25_name2.Name = "i_m25_name2"
        Me.i_m25_name2.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_name2.TabIndex = 7
        Me.i_m25_name2.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "著者名（2）"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m36_code1
        '
        Me.i_m36_code1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m36_code1.Location = New System.Drawing.Point(448, 8)
        Me.i_m36_code1.Name = "i_m36_code1"
        Me.i_m36_code1.Size = New System.Drawing.Size(88, 23)
        Me.i_m36_code1.TabIndex = 5
        '
        'bt_SelWriter1
        '
        Me.bt_SelWriter1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter1.Location = New System.Drawing.Point(408, 8)
        Me.bt_SelWriter1.Name = "bt_SelWriter1"
        Me.bt_SelWriter1.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter1.TabIndex = 4
        Me.bt_SelWriter1.Text = "参照"
        '
        'i_m25_namey1
        '
        Me.i_m25_namey1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m25_namey1.Location = New System.Drawing.Point(104, 32)
        Me.i_m25_namey1.Name = "i_m25_namey1"
        Me.i_m25_namey1.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_namey1.TabIndex = 3
        Me.i_m25_namey1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "　　　　ヨミ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m25_name1
        '
        Me.i_m25_name1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m25_name1.Location = New System.Drawing.Point(104, 8)
        Me.i_m25_name1.Name = "i_m25_name1"
        Me.i_m25_name1.Size = New System.Drawing.Size(304, 22)
        Me.i_m25_name1.TabIndex = 1
        Me.i_m25_name1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "著者名（1）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Cancel
        '
        Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Cancel.Location = New System.Drawing.Point(568, 16)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(80, 24)
        Me.bt_Cancel.TabIndex = 31
        Me.bt_Cancel.Text = "戻る"
        '
        'bt_Update
        '
        Me.bt_Update.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Update.Location = New System.Drawing.Point(568, 56)
        Me.bt_Update.Name = "bt_Update"
        Me.bt_Update.Size = New System.Drawing.Size(80, 24)
        Me.bt_Update.TabIndex = 32
        Me.bt_Update.Text = "更新する"
        '
        'cb_remake_m30_writermarc
        '
        Me.cb_remake_m30_writermarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_remake_m30_writermarc.Location = New System.Drawing.Point(120, 272)
        Me.cb_remake_m30_writermarc.Name = "cb_remake_m30_writermarc"
        Me.cb_remake_m30_writermarc.Size = New System.Drawing.Size(208, 32)
        Me.cb_remake_m30_writermarc.TabIndex = 33
        Me.cb_remake_m30_writermarc.Text = "著者名（1）ヨミから著者記号を作る"
        '
        'EditBook_Writer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(658, 346)
        Me.Controls.Add(Me.cb_remake_m30_writermarc)
        Me.Controls.Add(Me.bt_Update)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditBook_Writer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "著者名"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

Partial Class Sys300_03
#Region "Windows フォーム デザイナで生成されたコード "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_03))
        Me.Sys303Menu08 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bt_tuika_r = New System.Windows.Forms.Button
        Me.i_sheet = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.i_m30_code_start_r = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.bt_sakyjyo_b = New System.Windows.Forms.Button
        Me.i_m30_code_count = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.bt_tuika_b = New System.Windows.Forms.Button
        Me.i_m30_code_start_b = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m13_bar_color = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.i_top = New System.Windows.Forms.TextBox
        Me.i_left = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_ChangeLibMarginKeep = New System.Windows.Forms.Button
        Me.bt_ChangeLibColorKeep = New System.Windows.Forms.Button
        Me.bt_ChangeLibColor = New System.Windows.Forms.Button
        Me.CmTateNum = New System.Windows.Forms.ComboBox
        Me.CmYokoNum = New System.Windows.Forms.ComboBox
        Me.cb_PaperType = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.bt_print_go = New System.Windows.Forms.Button
        Me.VScrlBr = New System.Windows.Forms.VScrollBar
        Me.lb_m30_cancel_title = New System.Windows.Forms.Label
        Me.lb_m30_code_title = New System.Windows.Forms.Label
        Me.lb_m30_count_title = New System.Windows.Forms.Label
        Me.PnlList = New System.Windows.Forms.Panel
        Me.lb_bk1 = New System.Windows.Forms.Label
        Me.BarCodeCtrl1 = New AdvBarCodeCtrl.BarCodeCtrl
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.l_printlog = New System.Windows.Forms.Label
        Me.LBx_PrintLog = New System.Windows.Forms.ListBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rb_ImgHonya = New System.Windows.Forms.RadioButton
        Me.rb_Imgshisyo = New System.Windows.Forms.RadioButton
        Me.rb_ImgJboxV5R1 = New System.Windows.Forms.RadioButton
        Me.rb_ImgJboxV5R2 = New System.Windows.Forms.RadioButton
        Me.bt_SaveImageType = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PnlList.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys303Menu08
        '
        Me.Sys303Menu08.Image = CType(resources.GetObject("Sys303Menu08.Image"), System.Drawing.Image)
        Me.Sys303Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys303Menu08.Name = "Sys303Menu08"
        Me.Sys303Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys303Menu08.TabIndex = 26
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_tuika_r)
        Me.GroupBox1.Controls.Add(Me.i_sheet)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.i_m30_code_start_r)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(520, 80)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "連番印刷"
        '
        'bt_tuika_r
        '
        Me.bt_tuika_r.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_r.Location = New System.Drawing.Point(376, 48)
        Me.bt_tuika_r.Name = "bt_tuika_r"
        Me.bt_tuika_r.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_r.TabIndex = 213
        Me.bt_tuika_r.Text = "印刷リストに追加"
        '
        'i_sheet
        '
        Me.i_sheet.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_sheet.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_sheet.Location = New System.Drawing.Point(472, 16)
        Me.i_sheet.Name = "i_sheet"
        Me.i_sheet.Size = New System.Drawing.Size(40, 22)
        Me.i_sheet.TabIndex = 154
        Me.i_sheet.Text = "1"
        Me.i_sheet.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(368, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 153
        Me.Label1.Text = "印刷シート枚数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m30_code_start_r
        '
        Me.i_m30_code_start_r.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_start_r.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code_start_r.Location = New System.Drawing.Point(120, 16)
        Me.i_m30_code_start_r.Name = "i_m30_code_start_r"
        Me.i_m30_code_start_r.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_code_start_r.TabIndex = 1
        Me.i_m30_code_start_r.Text = ""
        Me.i_m30_code_start_r.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(24, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 24)
        Me.Label9.TabIndex = 152
        Me.Label9.Text = "開始蔵書番号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.bt_sakyjyo_b)
        Me.GroupBox2.Controls.Add(Me.i_m30_code_count)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.bt_tuika_b)
        Me.GroupBox2.Controls.Add(Me.i_m30_code_start_b)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(64, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 112)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "バラ印刷"
        '
        'bt_sakyjyo_b
        '
        Me.bt_sakyjyo_b.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakyjyo_b.Location = New System.Drawing.Point(376, 80)
        Me.bt_sakyjyo_b.Name = "bt_sakyjyo_b"
        Me.bt_sakyjyo_b.Size = New System.Drawing.Size(136, 24)
        Me.bt_sakyjyo_b.TabIndex = 216
        Me.bt_sakyjyo_b.Text = "印刷リストから削除"
        '
        'i_m30_code_count
        '
        Me.i_m30_code_count.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_count.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code_count.Location = New System.Drawing.Point(472, 16)
        Me.i_m30_code_count.Name = "i_m30_code_count"
        Me.i_m30_code_count.Size = New System.Drawing.Size(40, 22)
        Me.i_m30_code_count.TabIndex = 214
        Me.i_m30_code_count.Text = "1"
        Me.i_m30_code_count.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(368, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 215
        Me.Label4.Text = "印刷枚数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_tuika_b
        '
        Me.bt_tuika_b.BackColor = System.Drawing.SystemColors.Control
        Me.bt_tuika_b.Location = New System.Drawing.Point(376, 48)
        Me.bt_tuika_b.Name = "bt_tuika_b"
        Me.bt_tuika_b.Size = New System.Drawing.Size(136, 24)
        Me.bt_tuika_b.TabIndex = 213
        Me.bt_tuika_b.Text = "印刷リストに追加"
        '
        'i_m30_code_start_b
        '
        Me.i_m30_code_start_b.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_start_b.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code_start_b.Location = New System.Drawing.Point(120, 16)
        Me.i_m30_code_start_b.Name = "i_m30_code_start_b"
        Me.i_m30_code_start_b.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_code_start_b.TabIndex = 1
        Me.i_m30_code_start_b.Text = ""
        Me.i_m30_code_start_b.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 24)
        Me.Label3.TabIndex = 152
        Me.Label3.Text = "開始蔵書番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_bar_color
        '
        Me.i_m13_bar_color.BackColor = System.Drawing.Color.White
        Me.i_m13_bar_color.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_bar_color.Location = New System.Drawing.Point(136, 104)
        Me.i_m13_bar_color.Name = "i_m13_bar_color"
        Me.i_m13_bar_color.Size = New System.Drawing.Size(87, 24)
        Me.i_m13_bar_color.TabIndex = 330
        Me.i_m13_bar_color.Text = "未選択"
        Me.i_m13_bar_color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Black
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(136, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 26)
        Me.Label16.TabIndex = 331
        Me.Label16.Text = "背ラベル色"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(16, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 24)
        Me.Label15.TabIndex = 329
        Me.Label15.Text = "図書館名背景色"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(376, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 24)
        Me.Label14.TabIndex = 328
        Me.Label14.Text = "列目"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(224, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 24)
        Me.Label13.TabIndex = 327
        Me.Label13.Text = "行目"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(376, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 24)
        Me.Label12.TabIndex = 326
        Me.Label12.Text = "mm"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(224, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 24)
        Me.Label11.TabIndex = 325
        Me.Label11.Text = "mm"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_top
        '
        Me.i_top.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_top.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_top.Location = New System.Drawing.Point(304, 40)
        Me.i_top.Name = "i_top"
        Me.i_top.Size = New System.Drawing.Size(72, 22)
        Me.i_top.TabIndex = 323
        Me.i_top.Text = "0"
        Me.i_top.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'i_left
        '
        Me.i_left.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_left.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_left.Location = New System.Drawing.Point(152, 40)
        Me.i_left.Name = "i_left"
        Me.i_left.Size = New System.Drawing.Size(72, 22)
        Me.i_left.TabIndex = 321
        Me.i_left.Text = "0"
        Me.i_left.TextAlign = System.windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(280, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 24)
        Me.Label10.TabIndex = 320
        Me.Label10.Text = "横"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(128, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 24)
        Me.Label8.TabIndex = 319
        Me.Label8.Text = "縦"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 24)
        Me.Label7.TabIndex = 318
        Me.Label7.Text = "印刷開始位置"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(280, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 24)
        Me.Label6.TabIndex = 317
        Me.Label6.Text = "上"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(128, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 24)
        Me.Label5.TabIndex = 316
        Me.Label5.Text = "左"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 315
        Me.Label2.Text = "余白"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_ChangeLibMarginKeep)
        Me.Panel1.Controls.Add(Me.bt_ChangeLibColorKeep)
        Me.Panel1.Controls.Add(Me.bt_ChangeLibColor)
        Me.Panel1.Controls.Add(Me.i_m13_bar_color)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.i_left)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.i_top)
        Me.Panel1.Controls.Add(Me.CmTateNum)
        Me.Panel1.Controls.Add(Me.CmYokoNum)
        Me.Panel1.Controls.Add(Me.cb_PaperType)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Location = New System.Drawing.Point(64, 304)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 152)
        Me.Panel1.TabIndex = 334
        '
        'bt_ChangeLibMarginKeep
        '
        Me.bt_ChangeLibMarginKeep.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ChangeLibMarginKeep.Location = New System.Drawing.Point(424, 8)
        Me.bt_ChangeLibMarginKeep.Name = "bt_ChangeLibMarginKeep"
        Me.bt_ChangeLibMarginKeep.Size = New System.Drawing.Size(88, 56)
        Me.bt_ChangeLibMarginKeep.TabIndex = 347
        Me.bt_ChangeLibMarginKeep.Text = "用紙と余白を記憶"
        '
        'bt_ChangeLibColorKeep
        '
        Me.bt_ChangeLibColorKeep.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ChangeLibColorKeep.Location = New System.Drawing.Point(424, 104)
        Me.bt_ChangeLibColorKeep.Name = "bt_ChangeLibColorKeep"
        Me.bt_ChangeLibColorKeep.Size = New System.Drawing.Size(88, 24)
        Me.bt_ChangeLibColorKeep.TabIndex = 333
        Me.bt_ChangeLibColorKeep.Text = "変更を記憶"
        Me.bt_ChangeLibColorKeep.Visible = False
        '
        'bt_ChangeLibColor
        '
        Me.bt_ChangeLibColor.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ChangeLibColor.Location = New System.Drawing.Point(288, 104)
        Me.bt_ChangeLibColor.Name = "bt_ChangeLibColor"
        Me.bt_ChangeLibColor.Size = New System.Drawing.Size(88, 24)
        Me.bt_ChangeLibColor.TabIndex = 332
        Me.bt_ChangeLibColor.Text = "色の変更"
        '
        'CmTateNum
        '
        Me.CmTateNum.Items.AddRange(New Object() {"１行目", "２行目", "３行目", "４行目", "５行目", "６行目", "７行目", "８行目", "９行目"})
        Me.CmTateNum.Location = New System.Drawing.Point(152, 72)
        Me.CmTateNum.Name = "CmTateNum"
        Me.CmTateNum.Size = New System.Drawing.Size(72, 23)
        Me.CmTateNum.TabIndex = 345
        '
        'CmYokoNum
        '
        Me.CmYokoNum.Items.AddRange(New Object() {"１列目", "２列目", "３列目", "４列目"})
        Me.CmYokoNum.Location = New System.Drawing.Point(304, 72)
        Me.CmYokoNum.Name = "CmYokoNum"
        Me.CmYokoNum.Size = New System.Drawing.Size(72, 23)
        Me.CmYokoNum.TabIndex = 346
        '
        'cb_PaperType
        '
        Me.cb_PaperType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_PaperType.Location = New System.Drawing.Point(128, 8)
        Me.cb_PaperType.Name = "cb_PaperType"
        Me.cb_PaperType.Size = New System.Drawing.Size(288, 23)
        Me.cb_PaperType.TabIndex = 349
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 24)
        Me.Label18.TabIndex = 348
        Me.Label18.Text = "印刷用紙"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_print_go
        '
        Me.bt_print_go.BackColor = System.Drawing.SystemColors.Control
        Me.bt_print_go.Enabled = False
        Me.bt_print_go.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_print_go.Location = New System.Drawing.Point(848, 680)
        Me.bt_print_go.Name = "bt_print_go"
        Me.bt_print_go.Size = New System.Drawing.Size(104, 24)
        Me.bt_print_go.TabIndex = 340
        Me.bt_print_go.Text = "印刷"
        '
        'VScrlBr
        '
        Me.VScrlBr.Enabled = False
        Me.VScrlBr.LargeChange = 30
        Me.VScrlBr.Location = New System.Drawing.Point(216, 72)
        Me.VScrlBr.Maximum = 60
        Me.VScrlBr.Name = "VScrlBr"
        Me.VScrlBr.Size = New System.Drawing.Size(16, 344)
        Me.VScrlBr.TabIndex = 339
        '
        'lb_m30_cancel_title
        '
        Me.lb_m30_cancel_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_cancel_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_cancel_title.Location = New System.Drawing.Point(272, 8)
        Me.lb_m30_cancel_title.Name = "lb_m30_cancel_title"
        Me.lb_m30_cancel_title.Size = New System.Drawing.Size(48, 16)
        Me.lb_m30_cancel_title.TabIndex = 338
        Me.lb_m30_cancel_title.Text = "削除"
        Me.lb_m30_cancel_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_m30_code_title
        '
        Me.lb_m30_code_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_code_title.CausesValidation = False
        Me.lb_m30_code_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_code_title.Location = New System.Drawing.Point(8, 8)
        Me.lb_m30_code_title.Name = "lb_m30_code_title"
        Me.lb_m30_code_title.Size = New System.Drawing.Size(207, 16)
        Me.lb_m30_code_title.TabIndex = 337
        Me.lb_m30_code_title.Text = "蔵書番号"
        Me.lb_m30_code_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_m30_count_title
        '
        Me.lb_m30_count_title.BackColor = System.Drawing.SystemColors.Control
        Me.lb_m30_count_title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m30_count_title.Location = New System.Drawing.Point(216, 8)
        Me.lb_m30_count_title.Name = "lb_m30_count_title"
        Me.lb_m30_count_title.Size = New System.Drawing.Size(55, 16)
        Me.lb_m30_count_title.TabIndex = 336
        Me.lb_m30_count_title.Text = "枚数"
        Me.lb_m30_count_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.White
        Me.PnlList.Controls.Add(Me.lb_bk1)
        Me.PnlList.Controls.Add(Me.VScrlBr)
        Me.PnlList.Controls.Add(Me.lb_m30_code_title)
        Me.PnlList.Controls.Add(Me.lb_m30_count_title)
        Me.PnlList.Controls.Add(Me.lb_m30_cancel_title)
        Me.PnlList.Location = New System.Drawing.Point(616, 80)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(336, 512)
        Me.PnlList.TabIndex = 342
        '
        'lb_bk1
        '
        Me.lb_bk1.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.lb_bk1.Location = New System.Drawing.Point(64, 272)
        Me.lb_bk1.Name = "lb_bk1"
        Me.lb_bk1.Size = New System.Drawing.Size(56, 24)
        Me.lb_bk1.TabIndex = 340
        Me.lb_bk1.Visible = False
        '
        'BarCodeCtrl1
        '
        Me.BarCodeCtrl1._Type = AdvBarCodeCtrl.Types.matrix
        Me.BarCodeCtrl1._Unit = AdvBarCodeCtrl.Units.mm
        Me.BarCodeCtrl1.BackColor = System.Drawing.Color.White
        Me.BarCodeCtrl1.BarColor = System.Drawing.Color.Black
        Me.BarCodeCtrl1.BarHeight = 40.0!
        Me.BarCodeCtrl1.BarRatio = 2
        Me.BarCodeCtrl1.BarWidth = 170
        Me.BarCodeCtrl1.Bearer = False
        Me.BarCodeCtrl1.BlackRatio = 100
        Me.BarCodeCtrl1.CharGap = 0.0!
        Me.BarCodeCtrl1.CheckCharMode = False
        Me.BarCodeCtrl1.CheckPattern = AdvBarCodeCtrl.CheckPatterns.normal
        Me.BarCodeCtrl1.CodeSet = AdvBarCodeCtrl.CodeSets.codeA
        Me.BarCodeCtrl1.DpiX = 96.0!
        Me.BarCodeCtrl1.DpiY = 96.0!
        Me.BarCodeCtrl1.DrawMessage = False
        Me.BarCodeCtrl1.Element = 1.0!
        Me.BarCodeCtrl1.FlatHeight = True
        Me.BarCodeCtrl1.FontSize = 0.0!
        Me.BarCodeCtrl1.ForeColor = System.Drawing.Color.Black
        Me.BarCodeCtrl1.Location = New System.Drawing.Point(424, 32)
        Me.BarCodeCtrl1.Name = "BarCodeCtrl1"
        Me.BarCodeCtrl1.NativeValue = "a02007001a"
        Me.BarCodeCtrl1.PDFColumn = 0
        Me.BarCodeCtrl1.PDFInitialSymbol = False
        Me.BarCodeCtrl1.PDFLevel = 0
        Me.BarCodeCtrl1.PDFModel = AdvBarCodeCtrl.PDFModels.modelA
        Me.BarCodeCtrl1.PDFRatio = 7.5!
        Me.BarCodeCtrl1.PDFRow = 0
        Me.BarCodeCtrl1.Point = 8.1!
        Me.BarCodeCtrl1.QRConnect = AdvBarCodeCtrl.QRConnects.normal
        Me.BarCodeCtrl1.QREscCode = CType(0, Byte)
        Me.BarCodeCtrl1.QRLevel = AdvBarCodeCtrl.QRLevels.levelM
        Me.BarCodeCtrl1.QRMask = AdvBarCodeCtrl.QRMasks.maskAuto
        Me.BarCodeCtrl1.QRModel = AdvBarCodeCtrl.QRModels.model02
        Me.BarCodeCtrl1.QRSymbolNumber = 0
        Me.BarCodeCtrl1.QRType = AdvBarCodeCtrl.QRTypes.numeric
        Me.BarCodeCtrl1.Quiet = 0.0!
        Me.BarCodeCtrl1.Rotate = AdvBarCodeCtrl.Rotates._0
        Me.BarCodeCtrl1.Size = New System.Drawing.Size(158, 40)
        Me.BarCodeCtrl1.StartChar = Global.Microsoft.VisualBasic.ChrW(97)
        Me.BarCodeCtrl1.StopChar = Global.Microsoft.VisualBasic.ChrW(97)
        Me.BarCodeCtrl1.TabIndex = 343
        Me.BarCodeCtrl1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.BarCodeCtrl1.Type = AdvBarCodeCtrl.Types.matrix
        Me.BarCodeCtrl1.Unit = AdvBarCodeCtrl.Units.mm
        Me.BarCodeCtrl1.Value = "02007001"
        Me.BarCodeCtrl1.ValueB = Nothing
        Me.BarCodeCtrl1.Visible = False
        Me.BarCodeCtrl1.Zoom = 161
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.Normal
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(472, 672)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(112, 48)
        Me.XlsReportCtrlWrk.TabIndex = 344
        Me.XlsReportCtrlWrk.Visible = False
        '
        'l_printlog
        '
        Me.l_printlog.Location = New System.Drawing.Point(64, 464)
        Me.l_printlog.Name = "l_printlog"
        Me.l_printlog.Size = New System.Drawing.Size(520, 16)
        Me.l_printlog.TabIndex = 345
        Me.l_printlog.Text = "最近の印刷記録(※印刷が失敗しても記録には残っています)"
        '
        'LBx_PrintLog
        '
        Me.LBx_PrintLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.LBx_PrintLog.ItemHeight = 15
        Me.LBx_PrintLog.Location = New System.Drawing.Point(64, 480)
        Me.LBx_PrintLog.Name = "LBx_PrintLog"
        Me.LBx_PrintLog.Size = New System.Drawing.Size(520, 184)
        Me.LBx_PrintLog.TabIndex = 346
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(368, 40)
        Me.Label17.TabIndex = 347
        Me.Label17.Text = "蔵書バーコード印刷"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rb_ImgHonya)
        Me.GroupBox3.Controls.Add(Me.rb_Imgshisyo)
        Me.GroupBox3.Controls.Add(Me.rb_ImgJboxV5R1)
        Me.GroupBox3.Controls.Add(Me.rb_ImgJboxV5R2)
        Me.GroupBox3.Location = New System.Drawing.Point(616, 608)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(336, 64)
        Me.GroupBox3.TabIndex = 349
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "印刷イメージ"
        '
        'rb_ImgHonya
        '
        Me.rb_ImgHonya.Location = New System.Drawing.Point(176, 40)
        Me.rb_ImgHonya.Name = "rb_ImgHonya"
        Me.rb_ImgHonya.Size = New System.Drawing.Size(136, 22)
        Me.rb_ImgHonya.TabIndex = 3
        Me.rb_ImgHonya.Text = "本屋ツール"
        '
        'rb_Imgshisyo
        '
        Me.rb_Imgshisyo.Location = New System.Drawing.Point(24, 40)
        Me.rb_Imgshisyo.Name = "rb_Imgshisyo"
        Me.rb_Imgshisyo.Size = New System.Drawing.Size(136, 22)
        Me.rb_Imgshisyo.TabIndex = 2
        Me.rb_Imgshisyo.Text = "司書ツール"
        '
        'rb_ImgJboxV5R1
        '
        Me.rb_ImgJboxV5R1.Location = New System.Drawing.Point(176, 20)
        Me.rb_ImgJboxV5R1.Name = "rb_ImgJboxV5R1"
        Me.rb_ImgJboxV5R1.Size = New System.Drawing.Size(136, 22)
        Me.rb_ImgJboxV5R1.TabIndex = 1
        Me.rb_ImgJboxV5R1.Text = "情報BOX Ｖ５"
        '
        'rb_ImgJboxV5R2
        '
        Me.rb_ImgJboxV5R2.Location = New System.Drawing.Point(24, 18)
        Me.rb_ImgJboxV5R2.Name = "rb_ImgJboxV5R2"
        Me.rb_ImgJboxV5R2.Size = New System.Drawing.Size(136, 22)
        Me.rb_ImgJboxV5R2.TabIndex = 0
        Me.rb_ImgJboxV5R2.Text = "情報BOX Ｖ５Ｒ２"
        '
        'bt_SaveImageType
        '
        Me.bt_SaveImageType.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SaveImageType.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SaveImageType.Location = New System.Drawing.Point(672, 680)
        Me.bt_SaveImageType.Name = "bt_SaveImageType"
        Me.bt_SaveImageType.Size = New System.Drawing.Size(160, 24)
        Me.bt_SaveImageType.TabIndex = 350
        Me.bt_SaveImageType.Text = "印刷イメージを記憶する"
        Me.bt_SaveImageType.Visible = False
        '
        'Sys300_03
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_SaveImageType)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.LBx_PrintLog)
        Me.Controls.Add(Me.l_printlog)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.BarCodeCtrl1)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.bt_print_go)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys303Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_03"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PnlList.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents Sys303Menu08 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents bt_tuika_r As System.Windows.Forms.Button
	Friend WithEvents i_sheet As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents bt_sakyjyo_b As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents bt_tuika_b As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents i_m13_bar_color As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents i_top As System.Windows.Forms.TextBox
	Friend WithEvents i_left As System.Windows.Forms.TextBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents bt_print_go As System.Windows.Forms.Button
	Friend WithEvents PnlList As System.Windows.Forms.Panel
	Friend WithEvents VScrlBr As System.Windows.Forms.VScrollBar
	Friend WithEvents lb_m30_cancel_title As System.Windows.Forms.Label
	Friend WithEvents lb_m30_code_title As System.Windows.Forms.Label
	Friend WithEvents lb_m30_count_title As System.Windows.Forms.Label
    Friend WithEvents lb_bk1 As System.Windows.Forms.Label
    Friend WithEvents i_m30_code_start_r As System.Windows.Forms.TextBox
    Friend WithEvents i_m30_code_count As System.Windows.Forms.TextBox
    Friend WithEvents i_m30_code_start_b As System.Windows.Forms.TextBox
    Friend WithEvents bt_ChangeLibColor As System.Windows.Forms.Button
    Friend WithEvents bt_ChangeLibColorKeep As System.Windows.Forms.Button
    Friend WithEvents BarCodeCtrl1 As AdvBarCodeCtrl.BarCodeCtrl
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents CmYokoNum As System.Windows.Forms.ComboBox
    Friend WithEvents CmTateNum As System.Windows.Forms.ComboBox
    Friend WithEvents bt_ChangeLibMarginKeep As System.Windows.Forms.Button
    Friend WithEvents l_printlog As System.Windows.Forms.Label
    Friend WithEvents LBx_PrintLog As System.Windows.Forms.ListBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_ImgJboxV5R2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_ImgJboxV5R1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Imgshisyo As System.Windows.Forms.RadioButton
    Friend WithEvents rb_ImgHonya As System.Windows.Forms.RadioButton
    Friend WithEvents bt_SaveImageType As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cb_PaperType As System.Windows.Forms.ComboBox
#End Region

End Class

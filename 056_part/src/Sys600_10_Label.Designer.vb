<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys600_10
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_10))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelPatternList = New System.Windows.Forms.Panel
        Me.PanelPatternData = New System.Windows.Forms.Panel
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.VScrollBarPatternData = New System.Windows.Forms.VScrollBar
        Me.LblTiPt = New System.Windows.Forms.Label
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.l_m38_code = New System.Windows.Forms.Label
        Me.i_m38_factor1l = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Sys609Menu08 = New System.Windows.Forms.Label
        Me.Cb_newcode = New System.Windows.Forms.CheckBox
        Me.lb_select = New System.Windows.Forms.Label
        Me.bt_sakujyo = New System.Windows.Forms.Button
        Me.bt_shinki = New System.Windows.Forms.Button
        Me.bt_select = New System.Windows.Forms.Button
        Me.bt_syusei = New System.Windows.Forms.Button
        Me.i_m38_factor1r = New System.Windows.Forms.ComboBox
        Me.i_m38_terminator1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_m38_step = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m38_terminator2 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.i_m38_factor2r = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.i_m38_factor2l = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.i_m38_terminator3 = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.i_m38_factor3r = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.i_m38_factor3l = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Cb_NDC1 = New System.Windows.Forms.ComboBox
        Me.Cb_Width = New System.Windows.Forms.ComboBox
        Me.lb_NDC1 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.d_SelabelBase = New System.Windows.Forms.Label
        Me.bt_select_tmp = New System.Windows.Forms.Button
        Me.i_m38_NDCMrk = New System.Windows.Forms.ComboBox
        Me.cb_WakuNDC1 = New System.Windows.Forms.CheckBox
        Me.cb_WakuBookstore = New System.Windows.Forms.CheckBox
        Me.l_WakuBookstore = New System.Windows.Forms.Label
        Me.PanelPatternList.SuspendLayout()
        Me.PanelPatternData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 32)
        Me.Label1.TabIndex = 217
        Me.Label1.Text = "背ラベルパターン設定"
        '
        'PanelPatternList
        '
        Me.PanelPatternList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelPatternList.Controls.Add(Me.PanelPatternData)
        Me.PanelPatternList.Controls.Add(Me.LblTiPt)
        Me.PanelPatternList.Controls.Add(Me.LblTiCd)
        Me.PanelPatternList.Location = New System.Drawing.Point(40, 120)
        Me.PanelPatternList.Name = "PanelPatternList"
        Me.PanelPatternList.Size = New System.Drawing.Size(392, 592)
        Me.PanelPatternList.TabIndex = 218
        '
        'PanelPatternData
        '
        Me.PanelPatternData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PanelPatternData.Controls.Add(Me.LblBk1)
        Me.PanelPatternData.Controls.Add(Me.LblBk2)
        Me.PanelPatternData.Controls.Add(Me.VScrollBarPatternData)
        Me.PanelPatternData.Location = New System.Drawing.Point(56, 112)
        Me.PanelPatternData.Name = "PanelPatternData"
        Me.PanelPatternData.Size = New System.Drawing.Size(248, 392)
        Me.PanelPatternData.TabIndex = 7
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Location = New System.Drawing.Point(80, 88)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(73, 22)
        Me.LblBk1.TabIndex = 2
        Me.LblBk1.Text = "管理コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Location = New System.Drawing.Point(88, 188)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(73, 22)
        Me.LblBk2.TabIndex = 1
        Me.LblBk2.Text = "管理コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'VScrollBarPatternData
        '
        Me.VScrollBarPatternData.Location = New System.Drawing.Point(216, 40)
        Me.VScrollBarPatternData.Name = "VScrollBarPatternData"
        Me.VScrollBarPatternData.Size = New System.Drawing.Size(16, 304)
        Me.VScrollBarPatternData.TabIndex = 6
        Me.VScrollBarPatternData.Visible = False
        '
        'LblTiPt
        '
        Me.LblTiPt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiPt.Location = New System.Drawing.Point(73, 1)
        Me.LblTiPt.Name = "LblTiPt"
        Me.LblTiPt.Size = New System.Drawing.Size(318, 22)
        Me.LblTiPt.TabIndex = 1
        Me.LblTiPt.Text = "背ラベルパーターン設定内容"
        Me.LblTiPt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiCd
        '
        Me.LblTiCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCd.Location = New System.Drawing.Point(1, 1)
        Me.LblTiCd.Name = "LblTiCd"
        Me.LblTiCd.Size = New System.Drawing.Size(71, 22)
        Me.LblTiCd.TabIndex = 0
        Me.LblTiCd.Text = "コード"
        Me.LblTiCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m38_code
        '
        Me.l_m38_code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_m38_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m38_code.Location = New System.Drawing.Point(584, 128)
        Me.l_m38_code.Name = "l_m38_code"
        Me.l_m38_code.Size = New System.Drawing.Size(40, 24)
        Me.l_m38_code.TabIndex = 252
        Me.l_m38_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m38_factor1l
        '
        Me.i_m38_factor1l.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor1l.Location = New System.Drawing.Point(584, 184)
        Me.i_m38_factor1l.Name = "i_m38_factor1l"
        Me.i_m38_factor1l.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor1l.TabIndex = 251
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(512, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 250
        Me.Label2.Text = "要素１"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(488, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 24)
        Me.Label17.TabIndex = 249
        Me.Label17.Text = "コード"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys609Menu08
        '
        Me.Sys609Menu08.Image = CType(resources.GetObject("Sys609Menu08.Image"), System.Drawing.Image)
        Me.Sys609Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys609Menu08.Name = "Sys609Menu08"
        Me.Sys609Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys609Menu08.TabIndex = 253
        '
        'Cb_newcode
        '
        Me.Cb_newcode.Checked = True
        Me.Cb_newcode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_newcode.Location = New System.Drawing.Point(864, 144)
        Me.Cb_newcode.Name = "Cb_newcode"
        Me.Cb_newcode.Size = New System.Drawing.Size(128, 40)
        Me.Cb_newcode.TabIndex = 259
        Me.Cb_newcode.Text = "コード自動割付"
        '
        'lb_select
        '
        Me.lb_select.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_select.Location = New System.Drawing.Point(864, 280)
        Me.lb_select.Name = "lb_select"
        Me.lb_select.Size = New System.Drawing.Size(120, 48)
        Me.lb_select.TabIndex = 258
        Me.lb_select.Text = "標準に設定すると「引当」で標準にセットされます。"
        Me.lb_select.Visible = False
        '
        'bt_sakujyo
        '
        Me.bt_sakujyo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakujyo.Location = New System.Drawing.Point(728, 232)
        Me.bt_sakujyo.Name = "bt_sakujyo"
        Me.bt_sakujyo.Size = New System.Drawing.Size(120, 24)
        Me.bt_sakujyo.TabIndex = 257
        Me.bt_sakujyo.Text = "削除"
        Me.bt_sakujyo.Visible = False
        '
        'bt_shinki
        '
        Me.bt_shinki.BackColor = System.Drawing.SystemColors.Control
        Me.bt_shinki.Location = New System.Drawing.Point(728, 152)
        Me.bt_shinki.Name = "bt_shinki"
        Me.bt_shinki.Size = New System.Drawing.Size(120, 24)
        Me.bt_shinki.TabIndex = 256
        Me.bt_shinki.Text = "新規追加"
        '
        'bt_select
        '
        Me.bt_select.BackColor = System.Drawing.SystemColors.Control
        Me.bt_select.Location = New System.Drawing.Point(728, 280)
        Me.bt_select.Name = "bt_select"
        Me.bt_select.Size = New System.Drawing.Size(120, 24)
        Me.bt_select.TabIndex = 255
        Me.bt_select.Text = "標準に設定"
        Me.bt_select.Visible = False
        '
        'bt_syusei
        '
        Me.bt_syusei.BackColor = System.Drawing.SystemColors.Control
        Me.bt_syusei.Location = New System.Drawing.Point(728, 192)
        Me.bt_syusei.Name = "bt_syusei"
        Me.bt_syusei.Size = New System.Drawing.Size(120, 24)
        Me.bt_syusei.TabIndex = 254
        Me.bt_syusei.Text = "修正"
        Me.bt_syusei.Visible = False
        '
        'i_m38_factor1r
        '
        Me.i_m38_factor1r.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor1r.Location = New System.Drawing.Point(584, 232)
        Me.i_m38_factor1r.Name = "i_m38_factor1r"
        Me.i_m38_factor1r.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor1r.TabIndex = 263
        '
        'i_m38_terminator1
        '
        Me.i_m38_terminator1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_terminator1.Location = New System.Drawing.Point(584, 208)
        Me.i_m38_terminator1.Name = "i_m38_terminator1"
        Me.i_m38_terminator1.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_terminator1.TabIndex = 262
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(512, 232)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 24)
        Me.Label5.TabIndex = 261
        Me.Label5.Text = "要素２"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(512, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 260
        Me.Label3.Text = "区切り１"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(464, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 264
        Me.Label4.Text = "１段目"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_step
        '
        Me.i_m38_step.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_step.Location = New System.Drawing.Point(584, 152)
        Me.i_m38_step.Name = "i_m38_step"
        Me.i_m38_step.Size = New System.Drawing.Size(56, 23)
        Me.i_m38_step.TabIndex = 266
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(488, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 265
        Me.Label6.Text = "段数"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_terminator2
        '
        Me.i_m38_terminator2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_terminator2.Location = New System.Drawing.Point(584, 288)
        Me.i_m38_terminator2.Name = "i_m38_terminator2"
        Me.i_m38_terminator2.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_terminator2.TabIndex = 271
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(512, 288)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 24)
        Me.Label7.TabIndex = 269
        Me.Label7.Text = "区切り１"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(464, 288)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 24)
        Me.Label8.TabIndex = 273
        Me.Label8.Text = "２段目"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_factor2r
        '
        Me.i_m38_factor2r.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor2r.Location = New System.Drawing.Point(584, 312)
        Me.i_m38_factor2r.Name = "i_m38_factor2r"
        Me.i_m38_factor2r.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor2r.TabIndex = 272
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(512, 312)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 24)
        Me.Label9.TabIndex = 270
        Me.Label9.Text = "要素２"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_factor2l
        '
        Me.i_m38_factor2l.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor2l.Location = New System.Drawing.Point(584, 264)
        Me.i_m38_factor2l.Name = "i_m38_factor2l"
        Me.i_m38_factor2l.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor2l.TabIndex = 268
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(512, 264)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 24)
        Me.Label10.TabIndex = 267
        Me.Label10.Text = "要素１"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_terminator3
        '
        Me.i_m38_terminator3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_terminator3.Location = New System.Drawing.Point(584, 368)
        Me.i_m38_terminator3.Name = "i_m38_terminator3"
        Me.i_m38_terminator3.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_terminator3.TabIndex = 278
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(512, 368)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 24)
        Me.Label11.TabIndex = 276
        Me.Label11.Text = "区切り１"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(464, 368)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 24)
        Me.Label12.TabIndex = 280
        Me.Label12.Text = "３段目"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_factor3r
        '
        Me.i_m38_factor3r.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor3r.Location = New System.Drawing.Point(584, 392)
        Me.i_m38_factor3r.Name = "i_m38_factor3r"
        Me.i_m38_factor3r.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor3r.TabIndex = 279
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(512, 392)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 24)
        Me.Label13.TabIndex = 277
        Me.Label13.Text = "要素２"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m38_factor3l
        '
        Me.i_m38_factor3l.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_factor3l.Location = New System.Drawing.Point(584, 344)
        Me.i_m38_factor3l.Name = "i_m38_factor3l"
        Me.i_m38_factor3l.Size = New System.Drawing.Size(136, 23)
        Me.i_m38_factor3l.TabIndex = 275
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(512, 344)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 24)
        Me.Label14.TabIndex = 274
        Me.Label14.Text = "要素１"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Location = New System.Drawing.Point(488, 440)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 224)
        Me.Panel1.TabIndex = 281
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(0, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(88, 24)
        Me.Label28.TabIndex = 247
        Me.Label28.Text = "凡例："
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Controls.Add(Me.Label36)
        Me.Panel3.Controls.Add(Me.Label37)
        Me.Panel3.Controls.Add(Me.Label38)
        Me.Panel3.Controls.Add(Me.Label39)
        Me.Panel3.Controls.Add(Me.Label40)
        Me.Panel3.Controls.Add(Me.Label41)
        Me.Panel3.Controls.Add(Me.Label42)
        Me.Panel3.Location = New System.Drawing.Point(24, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(174, 184)
        Me.Panel3.TabIndex = 246
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(108, 132)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(64, 24)
        Me.Label29.TabIndex = 13
        Me.Label29.Text = "2008"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(108, 106)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 24)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "1"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label31.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(108, 80)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(64, 24)
        Me.Label31.TabIndex = 11
        Me.Label31.Text = "キシ"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label32.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(108, 54)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(64, 24)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "サイ"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label33.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(108, 28)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(64, 24)
        Me.Label33.TabIndex = 9
        Me.Label33.Text = "451"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label34.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(108, 2)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(64, 24)
        Me.Label34.TabIndex = 8
        Me.Label34.Text = "R"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label35.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(108, 158)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(64, 24)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = "17"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label36.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.Location = New System.Drawing.Point(2, 132)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(104, 24)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "受入年（西暦）"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label37.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.Location = New System.Drawing.Point(2, 106)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(104, 24)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "巻記号"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label38.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.Location = New System.Drawing.Point(2, 80)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 24)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "図書記号"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label39.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(2, 54)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(104, 24)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "著者記号"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label40.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.Location = New System.Drawing.Point(2, 28)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(104, 24)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "ＮＤＣ"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label41.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.Location = New System.Drawing.Point(2, 2)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(104, 24)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "別置記号"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label42.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.Location = New System.Drawing.Point(2, 158)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(104, 24)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "受入年（和暦）"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Cb_NDC1)
        Me.Panel2.Controls.Add(Me.Cb_Width)
        Me.Panel2.Controls.Add(Me.lb_NDC1)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.d_SelabelBase)
        Me.Panel2.Location = New System.Drawing.Point(720, 440)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(280, 224)
        Me.Panel2.TabIndex = 282
        '
        'Cb_NDC1
        '
        Me.Cb_NDC1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_NDC1.Location = New System.Drawing.Point(192, 64)
        Me.Cb_NDC1.Name = "Cb_NDC1"
        Me.Cb_NDC1.Size = New System.Drawing.Size(64, 23)
        Me.Cb_NDC1.TabIndex = 258
        Me.Cb_NDC1.Visible = False
        '
        'Cb_Width
        '
        Me.Cb_Width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cb_Width.Location = New System.Drawing.Point(192, 32)
        Me.Cb_Width.Name = "Cb_Width"
        Me.Cb_Width.Size = New System.Drawing.Size(64, 23)
        Me.Cb_Width.TabIndex = 255
        '
        'lb_NDC1
        '
        Me.lb_NDC1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_NDC1.Location = New System.Drawing.Point(152, 64)
        Me.lb_NDC1.Name = "lb_NDC1"
        Me.lb_NDC1.Size = New System.Drawing.Size(56, 24)
        Me.lb_NDC1.TabIndex = 257
        Me.lb_NDC1.Text = "NDC"
        Me.lb_NDC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_NDC1.Visible = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(152, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 24)
        Me.Label16.TabIndex = 256
        Me.Label16.Text = "幅"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 24)
        Me.Label15.TabIndex = 248
        Me.Label15.Text = "背ラベル見本"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'd_SelabelBase
        '
        Me.d_SelabelBase.Location = New System.Drawing.Point(16, 40)
        Me.d_SelabelBase.Name = "d_SelabelBase"
        Me.d_SelabelBase.Size = New System.Drawing.Size(120, 144)
        Me.d_SelabelBase.TabIndex = 254
        '
        'bt_select_tmp
        '
        Me.bt_select_tmp.BackColor = System.Drawing.SystemColors.Control
        Me.bt_select_tmp.Location = New System.Drawing.Point(728, 320)
        Me.bt_select_tmp.Name = "bt_select_tmp"
        Me.bt_select_tmp.Size = New System.Drawing.Size(120, 24)
        Me.bt_select_tmp.TabIndex = 283
        Me.bt_select_tmp.Text = "一時選択設定"
        Me.bt_select_tmp.Visible = False
        '
        'i_m38_NDCMrk
        '
        Me.i_m38_NDCMrk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m38_NDCMrk.Items.AddRange(New Object() {"マークなし", "マーク付き"})
        Me.i_m38_NDCMrk.Location = New System.Drawing.Point(640, 152)
        Me.i_m38_NDCMrk.Name = "i_m38_NDCMrk"
        Me.i_m38_NDCMrk.Size = New System.Drawing.Size(80, 23)
        Me.i_m38_NDCMrk.TabIndex = 284
        '
        'cb_WakuNDC1
        '
        Me.cb_WakuNDC1.Location = New System.Drawing.Point(864, 184)
        Me.cb_WakuNDC1.Name = "cb_WakuNDC1"
        Me.cb_WakuNDC1.Size = New System.Drawing.Size(128, 24)
        Me.cb_WakuNDC1.TabIndex = 369
        Me.cb_WakuNDC1.Text = "NDC残り桁印刷"
        '
        'cb_WakuBookstore
        '
        Me.cb_WakuBookstore.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_WakuBookstore.Location = New System.Drawing.Point(864, 216)
        Me.cb_WakuBookstore.Name = "cb_WakuBookstore"
        Me.cb_WakuBookstore.Size = New System.Drawing.Size(152, 32)
        Me.cb_WakuBookstore.TabIndex = 370
        Me.cb_WakuBookstore.Text = "司書/本屋ツール互換"
        '
        'l_WakuBookstore
        '
        Me.l_WakuBookstore.Location = New System.Drawing.Point(872, 240)
        Me.l_WakuBookstore.Name = "l_WakuBookstore"
        Me.l_WakuBookstore.Size = New System.Drawing.Size(128, 24)
        Me.l_WakuBookstore.TabIndex = 371
        Me.l_WakuBookstore.Text = "（３段のみ有効)"
        '
        'Sys600_10
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.l_WakuBookstore)
        Me.Controls.Add(Me.cb_WakuBookstore)
        Me.Controls.Add(Me.cb_WakuNDC1)
        Me.Controls.Add(Me.i_m38_NDCMrk)
        Me.Controls.Add(Me.bt_select_tmp)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.i_m38_terminator3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.i_m38_factor3r)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.i_m38_factor3l)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.i_m38_terminator2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.i_m38_factor2r)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.i_m38_factor2l)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.i_m38_step)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.i_m38_terminator1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.i_m38_factor1r)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Cb_newcode)
        Me.Controls.Add(Me.lb_select)
        Me.Controls.Add(Me.bt_sakujyo)
        Me.Controls.Add(Me.bt_shinki)
        Me.Controls.Add(Me.bt_select)
        Me.Controls.Add(Me.bt_syusei)
        Me.Controls.Add(Me.Sys609Menu08)
        Me.Controls.Add(Me.l_m38_code)
        Me.Controls.Add(Me.i_m38_factor1l)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.PanelPatternList)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys600_10"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PanelPatternList.ResumeLayout(False)
        Me.PanelPatternData.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelPatternList As System.Windows.Forms.Panel
    Friend WithEvents PanelPatternData As System.Windows.Forms.Panel
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents VScrollBarPatternData As System.Windows.Forms.VScrollBar
    Friend WithEvents LblTiPt As System.Windows.Forms.Label
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Sys609Menu08 As System.Windows.Forms.Label
    Friend WithEvents Cb_newcode As System.Windows.Forms.CheckBox
    Friend WithEvents lb_select As System.Windows.Forms.Label
    Friend WithEvents bt_sakujyo As System.Windows.Forms.Button
    Friend WithEvents bt_shinki As System.Windows.Forms.Button
    Friend WithEvents bt_select As System.Windows.Forms.Button
    Friend WithEvents bt_syusei As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents i_m38_factor1l As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_factor1r As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_terminator1 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_factor2r As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_factor2l As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_terminator3 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_factor3r As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_factor3l As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_terminator2 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m38_step As System.Windows.Forms.ComboBox
    Friend WithEvents d_SelabelBase As System.Windows.Forms.Label
    Friend WithEvents Cb_Width As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Cb_NDC1 As System.Windows.Forms.ComboBox
    Friend WithEvents l_m38_code As System.Windows.Forms.Label
    Friend WithEvents bt_select_tmp As System.Windows.Forms.Button
    Friend WithEvents i_m38_NDCMrk As System.Windows.Forms.ComboBox
    Friend WithEvents lb_NDC1 As System.Windows.Forms.Label
    Friend WithEvents cb_WakuNDC1 As System.Windows.Forms.CheckBox
    Friend WithEvents cb_WakuBookstore As System.Windows.Forms.CheckBox
    Friend WithEvents l_WakuBookstore As System.Windows.Forms.Label
End Class

Public Partial Class Sys600_09
#Region "コンポーネント デザイナで生成されたコード "
    Friend WithEvents Sys609Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents d_line As System.Windows.Forms.Label
    Friend WithEvents bt_sakujyo As System.Windows.Forms.Button
    Friend WithEvents bt_shinki As System.Windows.Forms.Button
    Friend WithEvents i_m39_factor5 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_terminator4 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_factor4 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_terminator3 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_factor3 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_terminator2 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_factor2 As System.Windows.Forms.ComboBox
    Friend WithEvents bt_select As System.Windows.Forms.Button
    Friend WithEvents bt_syusei As System.Windows.Forms.Button
    Friend WithEvents i_m39_terminator1 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m39_factor1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents LblTiPt As System.Windows.Forms.Label
    Friend WithEvents PanelPatternData As System.Windows.Forms.Panel
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents VScrollBarPatternData As System.Windows.Forms.VScrollBar
    Friend WithEvents PanelPatternList As System.Windows.Forms.Panel
    Friend WithEvents l_m39_code As System.Windows.Forms.Label
    Friend WithEvents lb_select As System.Windows.Forms.Label
    Friend WithEvents Cb_newcode As System.Windows.Forms.CheckBox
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
    Friend WithEvents Label13 As System.Windows.Forms.Label

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタで変更しないでください。
    '
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_09))
        Me.Sys609Menu08 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.d_line = New System.Windows.Forms.Label
        Me.bt_sakujyo = New System.Windows.Forms.Button
        Me.bt_shinki = New System.Windows.Forms.Button
        Me.i_m39_factor5 = New System.Windows.Forms.ComboBox
        Me.i_m39_terminator4 = New System.Windows.Forms.ComboBox
        Me.i_m39_factor4 = New System.Windows.Forms.ComboBox
        Me.i_m39_terminator3 = New System.Windows.Forms.ComboBox
        Me.i_m39_factor3 = New System.Windows.Forms.ComboBox
        Me.i_m39_terminator2 = New System.Windows.Forms.ComboBox
        Me.i_m39_factor2 = New System.Windows.Forms.ComboBox
        Me.bt_select = New System.Windows.Forms.Button
        Me.bt_syusei = New System.Windows.Forms.Button
        Me.i_m39_terminator1 = New System.Windows.Forms.ComboBox
        Me.i_m39_factor1 = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.PanelPatternList = New System.Windows.Forms.Panel
        Me.PanelPatternData = New System.Windows.Forms.Panel
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.VScrollBarPatternData = New System.Windows.Forms.VScrollBar
        Me.LblTiPt = New System.Windows.Forms.Label
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.l_m39_code = New System.Windows.Forms.Label
        Me.lb_select = New System.Windows.Forms.Label
        Me.Cb_newcode = New System.Windows.Forms.CheckBox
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
        Me.Label13 = New System.Windows.Forms.Label
        Me.PanelPatternList.SuspendLayout()
        Me.PanelPatternData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys609Menu08
        '
        Me.Sys609Menu08.Image = CType(resources.GetObject("Sys609Menu08.Image"), System.Drawing.Image)
        Me.Sys609Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys609Menu08.Name = "Sys609Menu08"
        Me.Sys609Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys609Menu08.TabIndex = 31
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(712, 440)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(140, 24)
        Me.Label27.TabIndex = 246
        Me.Label27.Text = "資料請求記号見本"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'd_line
        '
        Me.d_line.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.d_line.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_line.Location = New System.Drawing.Point(716, 464)
        Me.d_line.Name = "d_line"
        Me.d_line.Size = New System.Drawing.Size(232, 24)
        Me.d_line.TabIndex = 247
        Me.d_line.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_sakujyo
        '
        Me.bt_sakujyo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakujyo.Location = New System.Drawing.Point(712, 232)
        Me.bt_sakujyo.Name = "bt_sakujyo"
        Me.bt_sakujyo.Size = New System.Drawing.Size(120, 24)
        Me.bt_sakujyo.TabIndex = 243
        Me.bt_sakujyo.Text = "削除"
        Me.bt_sakujyo.Visible = False
        '
        'bt_shinki
        '
        Me.bt_shinki.BackColor = System.Drawing.SystemColors.Control
        Me.bt_shinki.Location = New System.Drawing.Point(712, 152)
        Me.bt_shinki.Name = "bt_shinki"
        Me.bt_shinki.Size = New System.Drawing.Size(120, 24)
        Me.bt_shinki.TabIndex = 241
        Me.bt_shinki.Text = "新規追加"
        '
        'i_m39_factor5
        '
        Me.i_m39_factor5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_factor5.Location = New System.Drawing.Point(560, 344)
        Me.i_m39_factor5.Name = "i_m39_factor5"
        Me.i_m39_factor5.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_factor5.TabIndex = 237
        '
        'i_m39_terminator4
        '
        Me.i_m39_terminator4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_terminator4.Location = New System.Drawing.Point(560, 320)
        Me.i_m39_terminator4.Name = "i_m39_terminator4"
        Me.i_m39_terminator4.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_terminator4.TabIndex = 236
        '
        'i_m39_factor4
        '
        Me.i_m39_factor4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_factor4.Location = New System.Drawing.Point(560, 296)
        Me.i_m39_factor4.Name = "i_m39_factor4"
        Me.i_m39_factor4.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_factor4.TabIndex = 235
        '
        'i_m39_terminator3
        '
        Me.i_m39_terminator3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_terminator3.Location = New System.Drawing.Point(560, 272)
        Me.i_m39_terminator3.Name = "i_m39_terminator3"
        Me.i_m39_terminator3.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_terminator3.TabIndex = 234
        '
        'i_m39_factor3
        '
        Me.i_m39_factor3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_factor3.Location = New System.Drawing.Point(560, 248)
        Me.i_m39_factor3.Name = "i_m39_factor3"
        Me.i_m39_factor3.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_factor3.TabIndex = 233
        '
        'i_m39_terminator2
        '
        Me.i_m39_terminator2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_terminator2.Location = New System.Drawing.Point(560, 224)
        Me.i_m39_terminator2.Name = "i_m39_terminator2"
        Me.i_m39_terminator2.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_terminator2.TabIndex = 232
        '
        'i_m39_factor2
        '
        Me.i_m39_factor2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_factor2.Location = New System.Drawing.Point(560, 200)
        Me.i_m39_factor2.Name = "i_m39_factor2"
        Me.i_m39_factor2.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_factor2.TabIndex = 231
        '
        'bt_select
        '
        Me.bt_select.BackColor = System.Drawing.SystemColors.Control
        Me.bt_select.Location = New System.Drawing.Point(712, 280)
        Me.bt_select.Name = "bt_select"
        Me.bt_select.Size = New System.Drawing.Size(120, 24)
        Me.bt_select.TabIndex = 239
        Me.bt_select.Text = "標準に設定"
        Me.bt_select.Visible = False
        '
        'bt_syusei
        '
        Me.bt_syusei.BackColor = System.Drawing.SystemColors.Control
        Me.bt_syusei.Location = New System.Drawing.Point(712, 192)
        Me.bt_syusei.Name = "bt_syusei"
        Me.bt_syusei.Size = New System.Drawing.Size(120, 24)
        Me.bt_syusei.TabIndex = 238
        Me.bt_syusei.Text = "修正"
        Me.bt_syusei.Visible = False
        '
        'i_m39_terminator1
        '
        Me.i_m39_terminator1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_terminator1.Location = New System.Drawing.Point(560, 176)
        Me.i_m39_terminator1.Name = "i_m39_terminator1"
        Me.i_m39_terminator1.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_terminator1.TabIndex = 230
        '
        'i_m39_factor1
        '
        Me.i_m39_factor1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m39_factor1.Location = New System.Drawing.Point(560, 152)
        Me.i_m39_factor1.Name = "i_m39_factor1"
        Me.i_m39_factor1.Size = New System.Drawing.Size(120, 23)
        Me.i_m39_factor1.TabIndex = 229
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(488, 344)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 24)
        Me.Label11.TabIndex = 228
        Me.Label11.Text = "要素５"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(488, 320)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 24)
        Me.Label8.TabIndex = 227
        Me.Label8.Text = "区切り４"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(488, 296)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 24)
        Me.Label9.TabIndex = 226
        Me.Label9.Text = "要素４"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(488, 272)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 225
        Me.Label6.Text = "区切り３"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(488, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 24)
        Me.Label7.TabIndex = 224
        Me.Label7.Text = "要素３"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(488, 224)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 223
        Me.Label4.Text = "区切り２"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(488, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 24)
        Me.Label5.TabIndex = 222
        Me.Label5.Text = "要素２"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(488, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 221
        Me.Label3.Text = "区切り１"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(488, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 220
        Me.Label2.Text = "要素１"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(488, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 24)
        Me.Label17.TabIndex = 218
        Me.Label17.Text = "コード"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelPatternList
        '
        Me.PanelPatternList.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.PanelPatternList.Controls.Add(Me.PanelPatternData)
        Me.PanelPatternList.Controls.Add(Me.LblTiPt)
        Me.PanelPatternList.Controls.Add(Me.LblTiCd)
        Me.PanelPatternList.Location = New System.Drawing.Point(40, 120)
        Me.PanelPatternList.Name = "PanelPatternList"
        Me.PanelPatternList.Size = New System.Drawing.Size(392, 551)
        Me.PanelPatternList.TabIndex = 217
        '
        'PanelPatternData
        '
        Me.PanelPatternData.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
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
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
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
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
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
        Me.LblTiPt.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LblTiPt.Location = New System.Drawing.Point(73, 1)
        Me.LblTiPt.Name = "LblTiPt"
        Me.LblTiPt.Size = New System.Drawing.Size(318, 22)
        Me.LblTiPt.TabIndex = 1
        Me.LblTiPt.Text = "資料請求パーターン設定内容"
        Me.LblTiPt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiCd
        '
        Me.LblTiCd.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LblTiCd.Location = New System.Drawing.Point(1, 1)
        Me.LblTiCd.Name = "LblTiCd"
        Me.LblTiCd.Size = New System.Drawing.Size(71, 22)
        Me.LblTiCd.TabIndex = 0
        Me.LblTiCd.Text = "コード"
        Me.LblTiCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m39_code
        '
        Me.l_m39_code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_m39_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m39_code.Location = New System.Drawing.Point(560, 128)
        Me.l_m39_code.Name = "l_m39_code"
        Me.l_m39_code.Size = New System.Drawing.Size(40, 24)
        Me.l_m39_code.TabIndex = 248
        Me.l_m39_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_select
        '
        Me.lb_select.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_select.Location = New System.Drawing.Point(848, 280)
        Me.lb_select.Name = "lb_select"
        Me.lb_select.Size = New System.Drawing.Size(120, 48)
        Me.lb_select.TabIndex = 249
        Me.lb_select.Text = "標準に設定すると「引当」で標準にセットされます。"
        Me.lb_select.Visible = False
        '
        'Cb_newcode
        '
        Me.Cb_newcode.Checked = True
        Me.Cb_newcode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_newcode.Location = New System.Drawing.Point(848, 144)
        Me.Cb_newcode.Name = "Cb_newcode"
        Me.Cb_newcode.Size = New System.Drawing.Size(128, 40)
        Me.Cb_newcode.TabIndex = 250
        Me.Cb_newcode.Text = "コード自動割付"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Location = New System.Drawing.Point(488, 440)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 224)
        Me.Panel1.TabIndex = 251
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
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 252
        Me.Label13.Text = "請求記号設定パターン設定"
        '
        'Sys600_09
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Cb_newcode)
        Me.Controls.Add(Me.lb_select)
        Me.Controls.Add(Me.l_m39_code)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.d_line)
        Me.Controls.Add(Me.bt_sakujyo)
        Me.Controls.Add(Me.bt_shinki)
        Me.Controls.Add(Me.i_m39_factor5)
        Me.Controls.Add(Me.i_m39_terminator4)
        Me.Controls.Add(Me.i_m39_factor4)
        Me.Controls.Add(Me.i_m39_terminator3)
        Me.Controls.Add(Me.i_m39_factor3)
        Me.Controls.Add(Me.i_m39_terminator2)
        Me.Controls.Add(Me.i_m39_factor2)
        Me.Controls.Add(Me.bt_select)
        Me.Controls.Add(Me.bt_syusei)
        Me.Controls.Add(Me.i_m39_terminator1)
        Me.Controls.Add(Me.i_m39_factor1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.PanelPatternList)
        Me.Controls.Add(Me.Sys609Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys600_09"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PanelPatternList.ResumeLayout(False)
        Me.PanelPatternData.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

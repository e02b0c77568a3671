<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys600_11
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys609Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LbImageName As System.Windows.Forms.Label
    Friend WithEvents BtnImg As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cb_newcode As System.Windows.Forms.CheckBox
    Friend WithEvents bt_sakujyo As System.Windows.Forms.Button
    Friend WithEvents bt_shinki As System.Windows.Forms.Button
    Friend WithEvents bt_syusei As System.Windows.Forms.Button
    Friend WithEvents PanelPatternList As System.Windows.Forms.Panel
    Friend WithEvents PanelPatternData As System.Windows.Forms.Panel
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents VScrollBarPatternData As System.Windows.Forms.VScrollBar
    Friend WithEvents LblTiPt As System.Windows.Forms.Label
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents LblTiOp As System.Windows.Forms.Label
    Friend WithEvents l_m19_code As System.Windows.Forms.Label
    Friend WithEvents Rb_Year As System.Windows.Forms.RadioButton
    Friend WithEvents Rb_Month As System.Windows.Forms.RadioButton
    Friend WithEvents i_m19_lend As System.Windows.Forms.TextBox
    Friend WithEvents i_Text1 As System.Windows.Forms.TextBox
    Friend WithEvents i_Text2 As System.Windows.Forms.TextBox
    Friend WithEvents i_Text3 As System.Windows.Forms.TextBox
    Friend WithEvents PatDtNone As System.Windows.Forms.Label
    Friend WithEvents Bt_PopupTest As System.Windows.Forms.Button
    Friend WithEvents LbMsg1 As System.Windows.Forms.Label
    Friend WithEvents PatDt As System.Windows.Forms.Panel
    Friend WithEvents LbMsg2 As System.Windows.Forms.Label
    Friend WithEvents LbMsg3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lb_CountSDay As System.Windows.Forms.Label
    Friend WithEvents lb_CountEDay As System.Windows.Forms.Label
    Friend WithEvents cb_CountSMonth As System.Windows.Forms.ComboBox
    Friend WithEvents dtp_SDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_EDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Rb_Day As System.Windows.Forms.RadioButton

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_11))
        Me.Sys609Menu08 = New System.Windows.Forms.Label
        Me.l_m19_code = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.i_m19_lend = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.dtp_EDate = New System.Windows.Forms.DateTimePicker
        Me.dtp_SDate = New System.Windows.Forms.DateTimePicker
        Me.lb_CountEDay = New System.Windows.Forms.Label
        Me.lb_CountSDay = New System.Windows.Forms.Label
        Me.cb_CountSMonth = New System.Windows.Forms.ComboBox
        Me.Rb_Day = New System.Windows.Forms.RadioButton
        Me.Rb_Year = New System.Windows.Forms.RadioButton
        Me.Rb_Month = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.LbImageName = New System.Windows.Forms.Label
        Me.BtnImg = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_Text1 = New System.Windows.Forms.TextBox
        Me.i_Text2 = New System.Windows.Forms.TextBox
        Me.i_Text3 = New System.Windows.Forms.TextBox
        Me.Cb_newcode = New System.Windows.Forms.CheckBox
        Me.bt_sakujyo = New System.Windows.Forms.Button
        Me.bt_shinki = New System.Windows.Forms.Button
        Me.bt_syusei = New System.Windows.Forms.Button
        Me.PatDtNone = New System.Windows.Forms.Label
        Me.PanelPatternList = New System.Windows.Forms.Panel
        Me.LblTiOp = New System.Windows.Forms.Label
        Me.PanelPatternData = New System.Windows.Forms.Panel
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.VScrollBarPatternData = New System.Windows.Forms.VScrollBar
        Me.LblTiPt = New System.Windows.Forms.Label
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.Bt_PopupTest = New System.Windows.Forms.Button
        Me.LbMsg1 = New System.Windows.Forms.Label
        Me.LbMsg2 = New System.Windows.Forms.Label
        Me.LbMsg3 = New System.Windows.Forms.Label
        Me.PatDt = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.PanelPatternList.SuspendLayout()
        Me.PanelPatternData.SuspendLayout()
        Me.PatDt.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys609Menu08
        '
        Me.Sys609Menu08.Image = CType(resources.GetObject("Sys609Menu08.Image"), System.Drawing.Image)
        Me.Sys609Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys609Menu08.Name = "Sys609Menu08"
        Me.Sys609Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys609Menu08.TabIndex = 32
        '
        'l_m19_code
        '
        Me.l_m19_code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_m19_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m19_code.Location = New System.Drawing.Point(576, 128)
        Me.l_m19_code.Name = "l_m19_code"
        Me.l_m19_code.Size = New System.Drawing.Size(40, 24)
        Me.l_m19_code.TabIndex = 250
        Me.l_m19_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(448, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 24)
        Me.Label17.TabIndex = 249
        Me.Label17.Text = "コード"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m19_lend
        '
        Me.i_m19_lend.Location = New System.Drawing.Point(576, 256)
        Me.i_m19_lend.Name = "i_m19_lend"
        Me.i_m19_lend.Size = New System.Drawing.Size(64, 22)
        Me.i_m19_lend.TabIndex = 252
        Me.i_m19_lend.Text = ""
        Me.i_m19_lend.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(448, 256)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 23)
        Me.Label2.TabIndex = 251
        Me.Label2.Text = "貸出数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dtp_EDate)
        Me.Panel2.Controls.Add(Me.dtp_SDate)
        Me.Panel2.Controls.Add(Me.lb_CountEDay)
        Me.Panel2.Controls.Add(Me.lb_CountSDay)
        Me.Panel2.Controls.Add(Me.cb_CountSMonth)
        Me.Panel2.Controls.Add(Me.Rb_Day)
        Me.Panel2.Controls.Add(Me.Rb_Year)
        Me.Panel2.Controls.Add(Me.Rb_Month)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Location = New System.Drawing.Point(448, 160)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(368, 80)
        Me.Panel2.TabIndex = 254
        '
        'dtp_EDate
        '
        Me.dtp_EDate.Location = New System.Drawing.Point(216, 48)
        Me.dtp_EDate.Name = "dtp_EDate"
        Me.dtp_EDate.Size = New System.Drawing.Size(136, 22)
        Me.dtp_EDate.TabIndex = 19
        Me.dtp_EDate.Visible = False
        '
        'dtp_SDate
        '
        Me.dtp_SDate.Location = New System.Drawing.Point(216, 24)
        Me.dtp_SDate.Name = "dtp_SDate"
        Me.dtp_SDate.Size = New System.Drawing.Size(136, 22)
        Me.dtp_SDate.TabIndex = 18
        Me.dtp_SDate.Visible = False
        '
        'lb_CountEDay
        '
        Me.lb_CountEDay.Location = New System.Drawing.Point(0, 48)
        Me.lb_CountEDay.Name = "lb_CountEDay"
        Me.lb_CountEDay.Size = New System.Drawing.Size(112, 23)
        Me.lb_CountEDay.TabIndex = 17
        Me.lb_CountEDay.Text = "カウント終了"
        Me.lb_CountEDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_CountEDay.Visible = False
        '
        'lb_CountSDay
        '
        Me.lb_CountSDay.Location = New System.Drawing.Point(0, 24)
        Me.lb_CountSDay.Name = "lb_CountSDay"
        Me.lb_CountSDay.Size = New System.Drawing.Size(112, 23)
        Me.lb_CountSDay.TabIndex = 16
        Me.lb_CountSDay.Text = "カウント開始"
        Me.lb_CountSDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_CountSDay.Visible = False
        '
        'cb_CountSMonth
        '
        Me.cb_CountSMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_CountSMonth.Items.AddRange(New Object() {"　１月", "　２月", "　３月", "　４月", "　５月", "　６月", "　７月", "　８月", "　９月", "１０月", "１１月", "１２月"})
        Me.cb_CountSMonth.Location = New System.Drawing.Point(128, 24)
        Me.cb_CountSMonth.Name = "cb_CountSMonth"
        Me.cb_CountSMonth.Size = New System.Drawing.Size(88, 23)
        Me.cb_CountSMonth.TabIndex = 15
        Me.cb_CountSMonth.Visible = False
        '
        'Rb_Day
        '
        Me.Rb_Day.Location = New System.Drawing.Point(264, 0)
        Me.Rb_Day.Name = "Rb_Day"
        Me.Rb_Day.Size = New System.Drawing.Size(96, 23)
        Me.Rb_Day.TabIndex = 14
        Me.Rb_Day.Text = "期間指定"
        '
        'Rb_Year
        '
        Me.Rb_Year.Location = New System.Drawing.Point(200, 0)
        Me.Rb_Year.Name = "Rb_Year"
        Me.Rb_Year.Size = New System.Drawing.Size(56, 23)
        Me.Rb_Year.TabIndex = 13
        Me.Rb_Year.Text = "年間"
        '
        'Rb_Month
        '
        Me.Rb_Month.Location = New System.Drawing.Point(128, 0)
        Me.Rb_Month.Name = "Rb_Month"
        Me.Rb_Month.Size = New System.Drawing.Size(64, 23)
        Me.Rb_Month.TabIndex = 12
        Me.Rb_Month.Text = "月間"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 23)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "カウント期間"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(448, 288)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 23)
        Me.Label11.TabIndex = 256
        Me.Label11.Text = "貸出表彰メッセージ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbImageName
        '
        Me.LbImageName.Location = New System.Drawing.Point(584, 368)
        Me.LbImageName.Name = "LbImageName"
        Me.LbImageName.Size = New System.Drawing.Size(168, 72)
        Me.LbImageName.TabIndex = 259
        Me.LbImageName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnImg
        '
        Me.BtnImg.BackColor = System.Drawing.SystemColors.Control
        Me.BtnImg.Location = New System.Drawing.Point(448, 392)
        Me.BtnImg.Name = "BtnImg"
        Me.BtnImg.Size = New System.Drawing.Size(96, 32)
        Me.BtnImg.TabIndex = 258
        Me.BtnImg.Text = "画像選択"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(448, 368)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 257
        Me.Label3.Text = "貸出表彰画像"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_Text1
        '
        Me.i_Text1.Location = New System.Drawing.Point(576, 288)
        Me.i_Text1.Name = "i_Text1"
        Me.i_Text1.Size = New System.Drawing.Size(128, 22)
        Me.i_Text1.TabIndex = 260
        Me.i_Text1.Text = ""
        '
        'i_Text2
        '
        Me.i_Text2.Location = New System.Drawing.Point(576, 312)
        Me.i_Text2.Name = "i_Text2"
        Me.i_Text2.Size = New System.Drawing.Size(128, 22)
        Me.i_Text2.TabIndex = 261
        Me.i_Text2.Text = ""
        '
        'i_Text3
        '
        Me.i_Text3.Location = New System.Drawing.Point(576, 336)
        Me.i_Text3.Name = "i_Text3"
        Me.i_Text3.Size = New System.Drawing.Size(128, 22)
        Me.i_Text3.TabIndex = 262
        Me.i_Text3.Text = ""
        '
        'Cb_newcode
        '
        Me.Cb_newcode.Checked = True
        Me.Cb_newcode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_newcode.Location = New System.Drawing.Point(920, 152)
        Me.Cb_newcode.Name = "Cb_newcode"
        Me.Cb_newcode.Size = New System.Drawing.Size(104, 40)
        Me.Cb_newcode.TabIndex = 266
        Me.Cb_newcode.Text = "コード　　　自動割付"
        Me.Cb_newcode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_sakujyo
        '
        Me.bt_sakujyo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_sakujyo.Enabled = False
        Me.bt_sakujyo.Location = New System.Drawing.Point(816, 272)
        Me.bt_sakujyo.Name = "bt_sakujyo"
        Me.bt_sakujyo.Size = New System.Drawing.Size(96, 24)
        Me.bt_sakujyo.TabIndex = 265
        Me.bt_sakujyo.Text = "削除"
        '
        'bt_shinki
        '
        Me.bt_shinki.BackColor = System.Drawing.SystemColors.Control
        Me.bt_shinki.Location = New System.Drawing.Point(816, 160)
        Me.bt_shinki.Name = "bt_shinki"
        Me.bt_shinki.Size = New System.Drawing.Size(96, 24)
        Me.bt_shinki.TabIndex = 264
        Me.bt_shinki.Text = "新規追加"
        '
        'bt_syusei
        '
        Me.bt_syusei.BackColor = System.Drawing.SystemColors.Control
        Me.bt_syusei.Enabled = False
        Me.bt_syusei.Location = New System.Drawing.Point(816, 232)
        Me.bt_syusei.Name = "bt_syusei"
        Me.bt_syusei.Size = New System.Drawing.Size(96, 24)
        Me.bt_syusei.TabIndex = 263
        Me.bt_syusei.Text = "修正"
        '
        'PatDtNone
        '
        Me.PatDtNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PatDtNone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PatDtNone.Location = New System.Drawing.Point(648, 520)
        Me.PatDtNone.Name = "PatDtNone"
        Me.PatDtNone.Size = New System.Drawing.Size(300, 200)
        Me.PatDtNone.TabIndex = 268
        Me.PatDtNone.Text = "画像データがありません"
        Me.PatDtNone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelPatternList
        '
        Me.PanelPatternList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelPatternList.Controls.Add(Me.LblTiOp)
        Me.PanelPatternList.Controls.Add(Me.PanelPatternData)
        Me.PanelPatternList.Controls.Add(Me.LblTiPt)
        Me.PanelPatternList.Controls.Add(Me.LblTiCd)
        Me.PanelPatternList.Location = New System.Drawing.Point(8, 120)
        Me.PanelPatternList.Name = "PanelPatternList"
        Me.PanelPatternList.Size = New System.Drawing.Size(425, 592)
        Me.PanelPatternList.TabIndex = 269
        '
        'LblTiOp
        '
        Me.LblTiOp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiOp.Location = New System.Drawing.Point(353, 1)
        Me.LblTiOp.Name = "LblTiOp"
        Me.LblTiOp.Size = New System.Drawing.Size(71, 22)
        Me.LblTiOp.TabIndex = 8
        Me.LblTiOp.Text = "条件"
        Me.LblTiOp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.LblTiPt.Size = New System.Drawing.Size(279, 22)
        Me.LblTiPt.TabIndex = 1
        Me.LblTiPt.Text = "貸出表彰メッセージ"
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
        'Bt_PopupTest
        '
        Me.Bt_PopupTest.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_PopupTest.Location = New System.Drawing.Point(896, 464)
        Me.Bt_PopupTest.Name = "Bt_PopupTest"
        Me.Bt_PopupTest.Size = New System.Drawing.Size(80, 32)
        Me.Bt_PopupTest.TabIndex = 270
        Me.Bt_PopupTest.Text = "テスト表示"
        '
        'LbMsg1
        '
        Me.LbMsg1.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg1.Location = New System.Drawing.Point(156, 28)
        Me.LbMsg1.Name = "LbMsg1"
        Me.LbMsg1.Size = New System.Drawing.Size(120, 16)
        Me.LbMsg1.TabIndex = 271
        '
        'LbMsg2
        '
        Me.LbMsg2.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg2.Location = New System.Drawing.Point(156, 48)
        Me.LbMsg2.Name = "LbMsg2"
        Me.LbMsg2.Size = New System.Drawing.Size(120, 16)
        Me.LbMsg2.TabIndex = 272
        '
        'LbMsg3
        '
        Me.LbMsg3.BackColor = System.Drawing.Color.Transparent
        Me.LbMsg3.Location = New System.Drawing.Point(156, 68)
        Me.LbMsg3.Name = "LbMsg3"
        Me.LbMsg3.Size = New System.Drawing.Size(120, 16)
        Me.LbMsg3.TabIndex = 273
        '
        'PatDt
        '
        Me.PatDt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PatDt.Controls.Add(Me.LbMsg1)
        Me.PatDt.Controls.Add(Me.LbMsg3)
        Me.PatDt.Controls.Add(Me.LbMsg2)
        Me.PatDt.Location = New System.Drawing.Point(576, 448)
        Me.PatDt.Name = "PatDt"
        Me.PatDt.Size = New System.Drawing.Size(300, 200)
        Me.PatDt.TabIndex = 274
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 275
        Me.Label13.Text = "貸出表彰メッセージ設定"
        '
        'Sys600_11
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PatDtNone)
        Me.Controls.Add(Me.PatDt)
        Me.Controls.Add(Me.Bt_PopupTest)
        Me.Controls.Add(Me.PanelPatternList)
        Me.Controls.Add(Me.Cb_newcode)
        Me.Controls.Add(Me.bt_sakujyo)
        Me.Controls.Add(Me.bt_shinki)
        Me.Controls.Add(Me.bt_syusei)
        Me.Controls.Add(Me.i_Text3)
        Me.Controls.Add(Me.i_Text2)
        Me.Controls.Add(Me.i_Text1)
        Me.Controls.Add(Me.LbImageName)
        Me.Controls.Add(Me.BtnImg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.i_m19_lend)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.l_m19_code)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Sys609Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys600_11"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel2.ResumeLayout(False)
        Me.PanelPatternList.ResumeLayout(False)
        Me.PanelPatternData.ResumeLayout(False)
        Me.PatDt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

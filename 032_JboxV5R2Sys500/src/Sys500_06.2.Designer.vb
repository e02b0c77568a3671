Partial Public Class Sys500_06
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_06))
        Me.Sys601Menu08 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblTiBt = New System.Windows.Forms.Label
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.LblTiNm = New System.Windows.Forms.Label
        Me.LblTiCl = New System.Windows.Forms.Label
        Me.PanelUserList = New System.Windows.Forms.Panel
        Me.PanelUserData = New System.Windows.Forms.Panel
        Me.VScrollBarUserData = New System.Windows.Forms.VScrollBar
        Me.BtnDl = New System.Windows.Forms.Button
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RdBt_UsrSheet = New System.Windows.Forms.RadioButton
        Me.CbType2 = New System.Windows.Forms.CheckBox
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.BtSaveCard = New System.Windows.Forms.Button
        Me.BtSaveItem = New System.Windows.Forms.Button
        Me.BtSaveSpace = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.PrnTopmargin = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.PrnLftmargin = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.CmYokoNum = New System.Windows.Forms.ComboBox
        Me.CmTateNum = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.BtCardBase = New System.Windows.Forms.Button
        Me.CbSchool = New System.Windows.Forms.CheckBox
        Me.BtPrnt2 = New System.Windows.Forms.Button
        Me.BtPrnt1 = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.PrntLabel = New System.Windows.Forms.GroupBox
        Me.ImgWk = New System.Windows.Forms.Panel
        Me.SmpCbSchool = New System.Windows.Forms.Label
        Me.SmpCbKana = New System.Windows.Forms.Label
        Me.SmpCbName = New System.Windows.Forms.Label
        Me.SmpCbGrClNm = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.ImgDt = New System.Windows.Forms.Label
        Me.LbCardBase = New System.Windows.Forms.Label
        Me.CbKana = New System.Windows.Forms.CheckBox
        Me.CbNum = New System.Windows.Forms.CheckBox
        Me.CbClass = New System.Windows.Forms.CheckBox
        Me.CbGrade = New System.Windows.Forms.CheckBox
        Me.CbName = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.RdBt_UsrCard = New System.Windows.Forms.RadioButton
        Me.RdBt_UsrLabel = New System.Windows.Forms.RadioButton
        Me.Label14 = New System.Windows.Forms.Label
        Me.UsrCodeInput = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.UsrModDayS = New Date_YYYYMMDD
        Me.UsrModDayE = New Date_YYYYMMDD
        Me.cb_m22_graduationflg1 = New System.Windows.Forms.CheckBox
        Me.bt_ClearCond = New System.Windows.Forms.Button
        Me.TxtUsrBan = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.CmbUsrCls = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.UsrCodeInMin = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.BtnClr = New System.Windows.Forms.Button
        Me.BtnDel = New System.Windows.Forms.Button
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.CmbUsrGrd = New System.Windows.Forms.ComboBox
        Me.CmbUsrGrp = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.UsrCodeInMax = New System.Windows.Forms.TextBox
        Me.UsrMakeDayS = New Date_YYYYMMDD
        Me.UsrMakeDayE = New Date_YYYYMMDD
        Me.Label2 = New System.Windows.Forms.Label
        Me.BarCodeCtrl1 = New AdvBarCodeCtrl.BarCodeCtrl
        Me.UsrListCount = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.PanelUserList.SuspendLayout()
        Me.PanelUserData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PrntLabel.SuspendLayout()
        Me.ImgWk.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        'Sys601Menu08
        Me.Sys601Menu08.Image = CType(resources.GetObject("Sys601Menu08.Image"), System.Drawing.Image)
        Me.Sys601Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys601Menu08.Name = "Sys601Menu08"
        Me.Sys601Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys601Menu08.TabIndex = 26
        'Label1
        Me.Label1.Location = New System.Drawing.Point(16, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "印刷対象者リスト"
        'LblTiBt
        Me.LblTiBt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiBt.Location = New System.Drawing.Point(1, 1)
        Me.LblTiBt.Name = "LblTiBt"
        Me.LblTiBt.Size = New System.Drawing.Size(36, 22)
        Me.LblTiBt.TabIndex = 31
        Me.LblTiBt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LblTiCd
        Me.LblTiCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCd.Location = New System.Drawing.Point(38, 1)
        Me.LblTiCd.Name = "LblTiCd"
        Me.LblTiCd.Size = New System.Drawing.Size(88, 22)
        Me.LblTiCd.TabIndex = 32
        Me.LblTiCd.Text = "利用者コード"
        Me.LblTiCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LblTiNm
        Me.LblTiNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiNm.Location = New System.Drawing.Point(127, 1)
        Me.LblTiNm.Name = "LblTiNm"
        Me.LblTiNm.Size = New System.Drawing.Size(193, 22)
        Me.LblTiNm.TabIndex = 33
        Me.LblTiNm.Text = "利用者名"
        Me.LblTiNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'LblTiCl
        Me.LblTiCl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCl.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblTiCl.Location = New System.Drawing.Point(321, 1)
        Me.LblTiCl.Name = "LblTiCl"
        Me.LblTiCl.Size = New System.Drawing.Size(150, 22)
        Me.LblTiCl.TabIndex = 34
        Me.LblTiCl.Text = "年組番号"
        Me.LblTiCl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'PanelUserList
        Me.PanelUserList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelUserList.Controls.Add(Me.PanelUserData)
        Me.PanelUserList.Controls.Add(Me.LblTiBt)
        Me.PanelUserList.Controls.Add(Me.LblTiCd)
        Me.PanelUserList.Controls.Add(Me.LblTiNm)
        Me.PanelUserList.Controls.Add(Me.LblTiCl)
        Me.PanelUserList.Location = New System.Drawing.Point(16, 112)
        Me.PanelUserList.Name = "PanelUserList"
        Me.PanelUserList.Size = New System.Drawing.Size(472, 536)
        Me.PanelUserList.TabIndex = 35
        'PanelUserData
        Me.PanelUserData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PanelUserData.Controls.Add(Me.VScrollBarUserData)
        Me.PanelUserData.Controls.Add(Me.BtnDl)
        Me.PanelUserData.Controls.Add(Me.LblBk1)
        Me.PanelUserData.Controls.Add(Me.LblBk2)
        Me.PanelUserData.Location = New System.Drawing.Point(24, 48)
        Me.PanelUserData.Name = "PanelUserData"
        Me.PanelUserData.Size = New System.Drawing.Size(368, 456)
        Me.PanelUserData.TabIndex = 38
        'VScrollBarUserData
        Me.VScrollBarUserData.Location = New System.Drawing.Point(336, 8)
        Me.VScrollBarUserData.Name = "VScrollBarUserData"
        Me.VScrollBarUserData.Size = New System.Drawing.Size(16, 416)
        Me.VScrollBarUserData.TabIndex = 38
        'BtnDl
        Me.BtnDl.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDl.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnDl.Location = New System.Drawing.Point(1, 0)
        Me.BtnDl.Name = "BtnDl"
        Me.BtnDl.Size = New System.Drawing.Size(36, 22)
        Me.BtnDl.TabIndex = 35
        Me.BtnDl.Text = "削除"
        Me.BtnDl.Visible = False
        'LblBk1
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Location = New System.Drawing.Point(152, 72)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(88, 22)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.Text = "利用者コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        'LblBk2
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Location = New System.Drawing.Point(72, 232)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 22)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.Text = "利用者コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        'Panel1
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.UsrCodeInput)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(504, 112)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 624)
        Me.Panel1.TabIndex = 39
        'Panel2
        Me.Panel2.Controls.Add(Me.RdBt_UsrSheet)
        Me.Panel2.Controls.Add(Me.CbType2)
        Me.Panel2.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Panel2.Controls.Add(Me.BtSaveCard)
        Me.Panel2.Controls.Add(Me.BtSaveItem)
        Me.Panel2.Controls.Add(Me.BtSaveSpace)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.PrnTopmargin)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.PrnLftmargin)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.CmYokoNum)
        Me.Panel2.Controls.Add(Me.CmTateNum)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.BtCardBase)
        Me.Panel2.Controls.Add(Me.CbSchool)
        Me.Panel2.Controls.Add(Me.BtPrnt2)
        Me.Panel2.Controls.Add(Me.BtPrnt1)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.PrntLabel)
        Me.Panel2.Controls.Add(Me.LbCardBase)
        Me.Panel2.Controls.Add(Me.CbKana)
        Me.Panel2.Controls.Add(Me.CbNum)
        Me.Panel2.Controls.Add(Me.CbClass)
        Me.Panel2.Controls.Add(Me.CbGrade)
        Me.Panel2.Controls.Add(Me.CbName)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.RdBt_UsrCard)
        Me.Panel2.Controls.Add(Me.RdBt_UsrLabel)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Location = New System.Drawing.Point(0, 272)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(496, 352)
        Me.Panel2.TabIndex = 4
        'RdBt_UsrSheet
        Me.RdBt_UsrSheet.Location = New System.Drawing.Point(136, 32)
        Me.RdBt_UsrSheet.Name = "RdBt_UsrSheet"
        Me.RdBt_UsrSheet.Size = New System.Drawing.Size(176, 22)
        Me.RdBt_UsrSheet.TabIndex = 34
        Me.RdBt_UsrSheet.Text = "利用者バーコードシート"
        'CbType2
        Me.CbType2.Location = New System.Drawing.Point(352, 80)
        Me.CbType2.Name = "CbType2"
        Me.CbType2.Size = New System.Drawing.Size(128, 22)
        Me.CbType2.TabIndex = 33
        Me.CbType2.Text = "行をつめて印刷"
        Me.CbType2.Visible = False
        'XlsReportCtrlWrk
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(168, 304)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(72, 32)
        Me.XlsReportCtrlWrk.TabIndex = 32
        Me.XlsReportCtrlWrk.Visible = False
        'BtSaveCard
        Me.BtSaveCard.BackColor = System.Drawing.SystemColors.Control
        Me.BtSaveCard.Location = New System.Drawing.Point(264, 112)
        Me.BtSaveCard.Name = "BtSaveCard"
        Me.BtSaveCard.Size = New System.Drawing.Size(112, 25)
        Me.BtSaveCard.TabIndex = 31
        Me.BtSaveCard.Text = "カード枠を記録"
        Me.BtSaveCard.Visible = False
        'BtSaveItem
        Me.BtSaveItem.BackColor = System.Drawing.SystemColors.Control
        Me.BtSaveItem.Location = New System.Drawing.Point(16, 80)
        Me.BtSaveItem.Name = "BtSaveItem"
        Me.BtSaveItem.Size = New System.Drawing.Size(88, 23)
        Me.BtSaveItem.TabIndex = 30
        Me.BtSaveItem.Text = "項目を記録"
        Me.BtSaveItem.Visible = False
        'BtSaveSpace
        Me.BtSaveSpace.BackColor = System.Drawing.SystemColors.Control
        Me.BtSaveSpace.Location = New System.Drawing.Point(16, 264)
        Me.BtSaveSpace.Name = "BtSaveSpace"
        Me.BtSaveSpace.Size = New System.Drawing.Size(88, 23)
        Me.BtSaveSpace.TabIndex = 29
        Me.BtSaveSpace.Text = "余白を記録"
        Me.BtSaveSpace.Visible = False
        'Label21
        Me.Label21.Location = New System.Drawing.Point(200, 264)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 22)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "mm"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'PrnTopmargin
        Me.PrnTopmargin.Location = New System.Drawing.Point(160, 264)
        Me.PrnTopmargin.Name = "PrnTopmargin"
        Me.PrnTopmargin.Size = New System.Drawing.Size(40, 22)
        Me.PrnTopmargin.TabIndex = 27
        Me.PrnTopmargin.Text = ""
        'Label22
        Me.Label22.Location = New System.Drawing.Point(136, 264)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(16, 22)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "上"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label20
        Me.Label20.Location = New System.Drawing.Point(200, 240)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 22)
        Me.Label20.TabIndex = 25
        Me.Label20.Text = "mm"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'PrnLftmargin
        Me.PrnLftmargin.Location = New System.Drawing.Point(160, 240)
        Me.PrnLftmargin.Name = "PrnLftmargin"
        Me.PrnLftmargin.Size = New System.Drawing.Size(40, 22)
        Me.PrnLftmargin.TabIndex = 24
        Me.PrnLftmargin.Text = ""
        'Label19
        Me.Label19.Location = New System.Drawing.Point(136, 240)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(16, 22)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "左"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label18
        Me.Label18.Location = New System.Drawing.Point(16, 240)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 22)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "印刷開始余白"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CmYokoNum
        Me.CmYokoNum.Items.AddRange(New Object() {"１列目", "２列目"})
        Me.CmYokoNum.Location = New System.Drawing.Point(136, 208)
        Me.CmYokoNum.Name = "CmYokoNum"
        Me.CmYokoNum.Size = New System.Drawing.Size(64, 23)
        Me.CmYokoNum.TabIndex = 21
        'CmTateNum
        Me.CmTateNum.Items.AddRange(New Object() {"１行目", "２行目", "３行目", "４行目", "５行目"})
        Me.CmTateNum.Location = New System.Drawing.Point(136, 176)
        Me.CmTateNum.Name = "CmTateNum"
        Me.CmTateNum.Size = New System.Drawing.Size(64, 23)
        Me.CmTateNum.TabIndex = 20
        'Label16
        Me.Label16.Location = New System.Drawing.Point(16, 176)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 22)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "印刷開始位置"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BtCardBase
        Me.BtCardBase.BackColor = System.Drawing.SystemColors.Control
        Me.BtCardBase.Location = New System.Drawing.Point(136, 112)
        Me.BtCardBase.Name = "BtCardBase"
        Me.BtCardBase.Size = New System.Drawing.Size(112, 25)
        Me.BtCardBase.TabIndex = 12
        Me.BtCardBase.Text = "選択／変更"
        Me.BtCardBase.Visible = False
        'CbSchool
        Me.CbSchool.Location = New System.Drawing.Point(352, 56)
        Me.CbSchool.Name = "CbSchool"
        Me.CbSchool.Size = New System.Drawing.Size(128, 22)
        Me.CbSchool.TabIndex = 10
        Me.CbSchool.Text = "学校名"
        Me.CbSchool.Visible = False
        'BtPrnt2
        Me.BtPrnt2.BackColor = System.Drawing.SystemColors.Control
        Me.BtPrnt2.Location = New System.Drawing.Point(264, 144)
        Me.BtPrnt2.Name = "BtPrnt2"
        Me.BtPrnt2.Size = New System.Drawing.Size(112, 25)
        Me.BtPrnt2.TabIndex = 16
        Me.BtPrnt2.Text = "組毎に改ページ"
        'BtPrnt1
        Me.BtPrnt1.BackColor = System.Drawing.SystemColors.Control
        Me.BtPrnt1.Location = New System.Drawing.Point(136, 144)
        Me.BtPrnt1.Name = "BtPrnt1"
        Me.BtPrnt1.Size = New System.Drawing.Size(112, 25)
        Me.BtPrnt1.TabIndex = 15
        Me.BtPrnt1.Text = "つめて印刷"
        'Label17
        Me.Label17.Location = New System.Drawing.Point(16, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(128, 22)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "印刷"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'PrntLabel
        Me.PrntLabel.Controls.Add(Me.ImgWk)
        Me.PrntLabel.Location = New System.Drawing.Point(264, 184)
        Me.PrntLabel.Name = "PrntLabel"
        Me.PrntLabel.Size = New System.Drawing.Size(224, 152)
        Me.PrntLabel.TabIndex = 13
        Me.PrntLabel.TabStop = False
        Me.PrntLabel.Text = "印刷サンプル"
        Me.PrntLabel.Visible = False
        'ImgWk
        Me.ImgWk.BackColor = System.Drawing.Color.White
        Me.ImgWk.Controls.Add(Me.SmpCbSchool)
        Me.ImgWk.Controls.Add(Me.SmpCbKana)
        Me.ImgWk.Controls.Add(Me.SmpCbName)
        Me.ImgWk.Controls.Add(Me.SmpCbGrClNm)
        Me.ImgWk.Controls.Add(Me.Label24)
        Me.ImgWk.Controls.Add(Me.Label23)
        Me.ImgWk.Controls.Add(Me.ImgDt)
        Me.ImgWk.Location = New System.Drawing.Point(16, 24)
        Me.ImgWk.Name = "ImgWk"
        Me.ImgWk.Size = New System.Drawing.Size(189, 114)
        Me.ImgWk.TabIndex = 0
        'SmpCbSchool
        Me.SmpCbSchool.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SmpCbSchool.Location = New System.Drawing.Point(56, 80)
        Me.SmpCbSchool.Name = "SmpCbSchool"
        Me.SmpCbSchool.Size = New System.Drawing.Size(80, 16)
        Me.SmpCbSchool.TabIndex = 6
        Me.SmpCbSchool.Text = "＊＊＊学校"
        Me.SmpCbSchool.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SmpCbSchool.Visible = False
        'SmpCbKana
        Me.SmpCbKana.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SmpCbKana.Location = New System.Drawing.Point(88, 68)
        Me.SmpCbKana.Name = "SmpCbKana"
        Me.SmpCbKana.Size = New System.Drawing.Size(88, 9)
        Me.SmpCbKana.TabIndex = 5
        Me.SmpCbKana.Text = "ヨミガナ"
        'SmpCbName
        Me.SmpCbName.BackColor = System.Drawing.Color.White
        Me.SmpCbName.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SmpCbName.Location = New System.Drawing.Point(88, 56)
        Me.SmpCbName.Name = "SmpCbName"
        Me.SmpCbName.Size = New System.Drawing.Size(88, 9)
        Me.SmpCbName.TabIndex = 4
        Me.SmpCbName.Text = "名字 名前"
        'SmpCbGrClNm
        Me.SmpCbGrClNm.BackColor = System.Drawing.Color.White
        Me.SmpCbGrClNm.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.SmpCbGrClNm.Location = New System.Drawing.Point(88, 44)
        Me.SmpCbGrClNm.Name = "SmpCbGrClNm"
        Me.SmpCbGrClNm.Size = New System.Drawing.Size(88, 9)
        Me.SmpCbGrClNm.TabIndex = 3
        Me.SmpCbGrClNm.Text = "＊年＊組＊番"
        Me.SmpCbGrClNm.Visible = False
        'Label24
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(28, 68)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 16)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "利用者番号"
        'Label23
        Me.Label23.BackColor = System.Drawing.Color.DimGray
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(24, 44)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 22)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "バーコード"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ImgDt
        Me.ImgDt.BackColor = System.Drawing.Color.Transparent
        Me.ImgDt.Location = New System.Drawing.Point(0, 0)
        Me.ImgDt.Name = "ImgDt"
        Me.ImgDt.Size = New System.Drawing.Size(189, 114)
        Me.ImgDt.TabIndex = 0
        'LbCardBase
        Me.LbCardBase.Location = New System.Drawing.Point(16, 112)
        Me.LbCardBase.Name = "LbCardBase"
        Me.LbCardBase.Size = New System.Drawing.Size(104, 22)
        Me.LbCardBase.TabIndex = 11
        Me.LbCardBase.Text = "カード枠の選択"
        Me.LbCardBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbCardBase.Visible = False
        'CbKana
        Me.CbKana.Checked = True
        Me.CbKana.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbKana.Location = New System.Drawing.Point(248, 56)
        Me.CbKana.Name = "CbKana"
        Me.CbKana.Size = New System.Drawing.Size(128, 22)
        Me.CbKana.TabIndex = 9
        Me.CbKana.Text = "利用者名ヨミ"
        'CbNum
        Me.CbNum.Location = New System.Drawing.Point(248, 80)
        Me.CbNum.Name = "CbNum"
        Me.CbNum.Size = New System.Drawing.Size(88, 22)
        Me.CbNum.TabIndex = 8
        Me.CbNum.Text = "出席番号"
        'CbClass
        Me.CbClass.Location = New System.Drawing.Point(192, 80)
        Me.CbClass.Name = "CbClass"
        Me.CbClass.Size = New System.Drawing.Size(40, 22)
        Me.CbClass.TabIndex = 7
        Me.CbClass.Text = "組"
        'CbGrade
        Me.CbGrade.Location = New System.Drawing.Point(136, 80)
        Me.CbGrade.Name = "CbGrade"
        Me.CbGrade.Size = New System.Drawing.Size(64, 22)
        Me.CbGrade.TabIndex = 6
        Me.CbGrade.Text = "学年"
        'CbName
        Me.CbName.Checked = True
        Me.CbName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbName.Location = New System.Drawing.Point(136, 56)
        Me.CbName.Name = "CbName"
        Me.CbName.Size = New System.Drawing.Size(128, 22)
        Me.CbName.TabIndex = 5
        Me.CbName.Text = "利用者名"
        'Label15
        Me.Label15.Location = New System.Drawing.Point(16, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 22)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "印刷項目設定"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'RdBt_UsrCard
        Me.RdBt_UsrCard.Checked = True
        Me.RdBt_UsrCard.Location = New System.Drawing.Point(312, 8)
        Me.RdBt_UsrCard.Name = "RdBt_UsrCard"
        Me.RdBt_UsrCard.Size = New System.Drawing.Size(176, 22)
        Me.RdBt_UsrCard.TabIndex = 3
        Me.RdBt_UsrCard.TabStop = True
        Me.RdBt_UsrCard.Text = "利用者バーコードカード"
        'RdBt_UsrLabel
        Me.RdBt_UsrLabel.Location = New System.Drawing.Point(136, 8)
        Me.RdBt_UsrLabel.Name = "RdBt_UsrLabel"
        Me.RdBt_UsrLabel.Size = New System.Drawing.Size(176, 22)
        Me.RdBt_UsrLabel.TabIndex = 2
        Me.RdBt_UsrLabel.Text = "利用者バーコードラベル"
        'Label14
        Me.Label14.Location = New System.Drawing.Point(16, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 22)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "印刷種類"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'UsrCodeInput
        Me.UsrCodeInput.Location = New System.Drawing.Point(144, 8)
        Me.UsrCodeInput.Name = "UsrCodeInput"
        Me.UsrCodeInput.Size = New System.Drawing.Size(112, 22)
        Me.UsrCodeInput.TabIndex = 3
        Me.UsrCodeInput.Text = ""
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.UsrModDayS)
        Me.GroupBox1.Controls.Add(Me.UsrModDayE)
        Me.GroupBox1.Controls.Add(Me.cb_m22_graduationflg1)
        Me.GroupBox1.Controls.Add(Me.bt_ClearCond)
        Me.GroupBox1.Controls.Add(Me.TxtUsrBan)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.CmbUsrCls)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.UsrCodeInMin)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.BtnClr)
        Me.GroupBox1.Controls.Add(Me.BtnDel)
        Me.GroupBox1.Controls.Add(Me.BtnAdd)
        Me.GroupBox1.Controls.Add(Me.CmbUsrGrd)
        Me.GroupBox1.Controls.Add(Me.CmbUsrGrp)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.UsrCodeInMax)
        Me.GroupBox1.Controls.Add(Me.UsrMakeDayS)
        Me.GroupBox1.Controls.Add(Me.UsrMakeDayE)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 232)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "利用者番号検索"
        'UsrModDayS
        Me.UsrModDayS.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrModDayS.Location = New System.Drawing.Point(136, 128)
        Me.UsrModDayS.Name = "UsrModDayS"
        Me.UsrModDayS.Size = New System.Drawing.Size(128, 22)
        Me.UsrModDayS.TabIndex = 64
        'UsrModDayE
        Me.UsrModDayE.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrModDayE.Location = New System.Drawing.Point(304, 128)
        Me.UsrModDayE.Name = "UsrModDayE"
        Me.UsrModDayE.Size = New System.Drawing.Size(128, 22)
        Me.UsrModDayE.TabIndex = 65
        'cb_m22_graduationflg1
        Me.cb_m22_graduationflg1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m22_graduationflg1.Location = New System.Drawing.Point(136, 160)
        Me.cb_m22_graduationflg1.Name = "cb_m22_graduationflg1"
        Me.cb_m22_graduationflg1.Size = New System.Drawing.Size(240, 16)
        Me.cb_m22_graduationflg1.TabIndex = 32
        Me.cb_m22_graduationflg1.Text = "利用区分停止も対象にする"
        'bt_ClearCond
        Me.bt_ClearCond.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ClearCond.Location = New System.Drawing.Point(16, 184)
        Me.bt_ClearCond.Name = "bt_ClearCond"
        Me.bt_ClearCond.Size = New System.Drawing.Size(120, 32)
        Me.bt_ClearCond.TabIndex = 31
        Me.bt_ClearCond.Text = "検索条件クリア"
        'TxtUsrBan
        Me.TxtUsrBan.Location = New System.Drawing.Point(376, 80)
        Me.TxtUsrBan.Name = "TxtUsrBan"
        Me.TxtUsrBan.Size = New System.Drawing.Size(56, 22)
        Me.TxtUsrBan.TabIndex = 26
        Me.TxtUsrBan.Text = ""
        'Label13
        Me.Label13.Location = New System.Drawing.Point(272, 128)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 22)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "～"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label12
        Me.Label12.Location = New System.Drawing.Point(272, 104)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 22)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "～"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label11
        Me.Label11.Location = New System.Drawing.Point(272, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 22)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "～"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label10
        Me.Label10.Location = New System.Drawing.Point(432, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 22)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "番"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label9
        Me.Label9.Location = New System.Drawing.Point(352, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 22)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "組"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CmbUsrCls
        Me.CmbUsrCls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUsrCls.Location = New System.Drawing.Point(264, 80)
        Me.CmbUsrCls.Name = "CmbUsrCls"
        Me.CmbUsrCls.Size = New System.Drawing.Size(88, 23)
        Me.CmbUsrCls.TabIndex = 9
        'Label8
        Me.Label8.Location = New System.Drawing.Point(224, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 22)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "年"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'UsrCodeInMin
        Me.UsrCodeInMin.Location = New System.Drawing.Point(136, 32)
        Me.UsrCodeInMin.Name = "UsrCodeInMin"
        Me.UsrCodeInMin.Size = New System.Drawing.Size(112, 22)
        Me.UsrCodeInMin.TabIndex = 2
        Me.UsrCodeInMin.Text = ""
        'Label7
        Me.Label7.Location = New System.Drawing.Point(16, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 22)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "更新日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label6
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 22)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "登録日"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BtnClr
        Me.BtnClr.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClr.Location = New System.Drawing.Point(368, 184)
        Me.BtnClr.Name = "BtnClr"
        Me.BtnClr.Size = New System.Drawing.Size(64, 32)
        Me.BtnClr.TabIndex = 17
        Me.BtnClr.Text = "クリア"
        'BtnDel
        Me.BtnDel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDel.Location = New System.Drawing.Point(296, 184)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(64, 32)
        Me.BtnDel.TabIndex = 16
        Me.BtnDel.Text = "除外"
        'BtnAdd
        Me.BtnAdd.BackColor = System.Drawing.SystemColors.Control
        Me.BtnAdd.Location = New System.Drawing.Point(224, 184)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(64, 32)
        Me.BtnAdd.TabIndex = 15
        Me.BtnAdd.Text = "追加"
        'CmbUsrGrd
        Me.CmbUsrGrd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUsrGrd.Location = New System.Drawing.Point(136, 80)
        Me.CmbUsrGrd.Name = "CmbUsrGrd"
        Me.CmbUsrGrd.Size = New System.Drawing.Size(88, 23)
        Me.CmbUsrGrd.TabIndex = 8
        'CmbUsrGrp
        Me.CmbUsrGrp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUsrGrp.Location = New System.Drawing.Point(136, 56)
        Me.CmbUsrGrp.Name = "CmbUsrGrp"
        Me.CmbUsrGrp.Size = New System.Drawing.Size(128, 23)
        Me.CmbUsrGrp.TabIndex = 7
        'Label5
        Me.Label5.Location = New System.Drawing.Point(16, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 22)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "利用者グループ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label4
        Me.Label4.Location = New System.Drawing.Point(16, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 22)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "学年・組・番号"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label3
        Me.Label3.Location = New System.Drawing.Point(16, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "利用者番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'UsrCodeInMax
        Me.UsrCodeInMax.Location = New System.Drawing.Point(304, 32)
        Me.UsrCodeInMax.Name = "UsrCodeInMax"
        Me.UsrCodeInMax.Size = New System.Drawing.Size(112, 22)
        Me.UsrCodeInMax.TabIndex = 3
        Me.UsrCodeInMax.Text = ""
        'UsrMakeDayS
        Me.UsrMakeDayS.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrMakeDayS.Location = New System.Drawing.Point(136, 104)
        Me.UsrMakeDayS.Name = "UsrMakeDayS"
        Me.UsrMakeDayS.Size = New System.Drawing.Size(128, 22)
        Me.UsrMakeDayS.TabIndex = 62
        'UsrMakeDayE
        Me.UsrMakeDayE.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrMakeDayE.Location = New System.Drawing.Point(304, 104)
        Me.UsrMakeDayE.Name = "UsrMakeDayE"
        Me.UsrMakeDayE.Size = New System.Drawing.Size(128, 22)
        Me.UsrMakeDayE.TabIndex = 63
        'Label2
        Me.Label2.Location = New System.Drawing.Point(16, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 22)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "利用者番号入力"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BarCodeCtrl1
        Me.BarCodeCtrl1._Type = CType(9, AdvBarCodeCtrl.Types)
        Me.BarCodeCtrl1._Unit = CType(0, AdvBarCodeCtrl.Units)
        Me.BarCodeCtrl1.BackColor = System.Drawing.Color.White
        Me.BarCodeCtrl1.BarColor = System.Drawing.Color.Black
        Me.BarCodeCtrl1.BarHeight = 40.0!
        Me.BarCodeCtrl1.BarRatio = 2.0!
        Me.BarCodeCtrl1.BarWidth = 170.0!
        Me.BarCodeCtrl1.Bearer = False
        Me.BarCodeCtrl1.BlackRatio = UserDataNmaxW
        Me.BarCodeCtrl1.CharGap = 0.0!
        Me.BarCodeCtrl1.CheckCharMode = False
        Me.BarCodeCtrl1.CheckPattern = CType(0, AdvBarCodeCtrl.CheckPatterns)
        Me.BarCodeCtrl1.CodeSet = CType(0, AdvBarCodeCtrl.CodeSets)
        Me.BarCodeCtrl1.DpiX = 96.0!
        Me.BarCodeCtrl1.DpiY = 96.0!
        Me.BarCodeCtrl1.DrawMessage = False
        Me.BarCodeCtrl1.Element = 1.0!
        Me.BarCodeCtrl1.FlatHeight = True
        Me.BarCodeCtrl1.FontSize = 0.0!
        Me.BarCodeCtrl1.ForeColor = System.Drawing.Color.Black
        Me.BarCodeCtrl1.Location = New System.Drawing.Point(504, 40)
        Me.BarCodeCtrl1.Name = "BarCodeCtrl1"
        Me.BarCodeCtrl1.NativeValue = "*02007001*"
        Me.BarCodeCtrl1.PDFColumn = 0
        Me.BarCodeCtrl1.PDFInitialSymbol = False
        Me.BarCodeCtrl1.PDFLevel = 0
        Me.BarCodeCtrl1.PDFModel = CType(0, AdvBarCodeCtrl.PDFModels)
        Me.BarCodeCtrl1.PDFRatio = 7.5!
        Me.BarCodeCtrl1.PDFRow = 0
        Me.BarCodeCtrl1.Point = 8.1!
        Me.BarCodeCtrl1.QRConnect = CType(0, AdvBarCodeCtrl.QRConnects)
        Me.BarCodeCtrl1.QREscCode = CType(0, Byte)
        Me.BarCodeCtrl1.QRLevel = CType(1, AdvBarCodeCtrl.QRLevels)
        Me.BarCodeCtrl1.QRMask = CType(0, AdvBarCodeCtrl.QRMasks)
        Me.BarCodeCtrl1.QRModel = CType(1, AdvBarCodeCtrl.QRModels)
        Me.BarCodeCtrl1.QRSymbolNumber = 0
        Me.BarCodeCtrl1.QRType = CType(0, AdvBarCodeCtrl.QRTypes)
        Me.BarCodeCtrl1.Quiet = 0.0!
        Me.BarCodeCtrl1.Rotate = CType(0, AdvBarCodeCtrl.Rotates)
        Me.BarCodeCtrl1.Size = New System.Drawing.Size(160, 40)
        Me.BarCodeCtrl1.StartChar = "a"c
        Me.BarCodeCtrl1.StopChar = "a"c
        Me.BarCodeCtrl1.TabIndex = 18
        Me.BarCodeCtrl1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.BarCodeCtrl1.Type = CType(9, AdvBarCodeCtrl.Types)
        Me.BarCodeCtrl1.Unit = CType(0, AdvBarCodeCtrl.Units)
        Me.BarCodeCtrl1.Value = "02007001"
        Me.BarCodeCtrl1.ValueB = Nothing
        Me.BarCodeCtrl1.Visible = False
        Me.BarCodeCtrl1.Zoom = 50
        'UsrListCount
        Me.UsrListCount.Location = New System.Drawing.Point(136, 96)
        Me.UsrListCount.Name = "UsrListCount"
        Me.UsrListCount.Size = New System.Drawing.Size(120, 24)
        Me.UsrListCount.TabIndex = 40
        'Label25
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(368, 40)
        Me.Label25.TabIndex = 112
        Me.Label25.Text = "利用者バーコード印刷"
        'Sys500_06
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelUserList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Sys601Menu08)
        Me.Controls.Add(Me.UsrListCount)
        Me.Controls.Add(Me.BarCodeCtrl1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_06"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PanelUserList.ResumeLayout(False)
        Me.PanelUserData.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PrntLabel.ResumeLayout(False)
        Me.ImgWk.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

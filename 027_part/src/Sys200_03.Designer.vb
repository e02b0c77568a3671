Partial Class Sys200_03
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ReturnButton As System.Windows.Forms.Label
    Friend WithEvents PnlList As System.Windows.Forms.Panel
    Friend WithEvents LbT07 As System.Windows.Forms.Label
    Friend WithEvents LbT05 As System.Windows.Forms.Label
    Friend WithEvents LbT04 As System.Windows.Forms.Label
    Friend WithEvents PnlData As System.Windows.Forms.Panel
    Friend WithEvents VScrollBarData As System.Windows.Forms.VScrollBar
    Friend WithEvents Bt01 As System.Windows.Forms.Button
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents LbT03 As System.Windows.Forms.Label
    Friend WithEvents LbT02 As System.Windows.Forms.Label
    Friend WithEvents LbT06 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents l_m22_code As System.Windows.Forms.Label
    Friend WithEvents i_m22_code As System.Windows.Forms.TextBox
    Friend WithEvents Bt_SearchUser As System.Windows.Forms.Label
    Friend WithEvents d_MediaLend As System.Windows.Forms.Label
    Friend WithEvents d_msg As System.Windows.Forms.Label
    Friend WithEvents d_lend_sum As System.Windows.Forms.Label
    Friend WithEvents d_MediaLendBase As System.Windows.Forms.Label
    Friend WithEvents BtT01 As System.Windows.Forms.Label
    Friend WithEvents BtT02 As System.Windows.Forms.Label
    Friend WithEvents BtT03 As System.Windows.Forms.Label
    Friend WithEvents l_special_lend_message As System.Windows.Forms.Label
    Friend WithEvents bt02 As System.Windows.Forms.Label
    Friend WithEvents bt04 As System.Windows.Forms.Label
    Friend WithEvents bt03 As System.Windows.Forms.Label
    Friend WithEvents Btn_torikeshi As System.Windows.Forms.Label
    Friend WithEvents Btn_henkyaku As System.Windows.Forms.Label
    Friend WithEvents Btn_funshitsu As System.Windows.Forms.Label
    Friend WithEvents l_lendable_message As System.Windows.Forms.Label
    Friend WithEvents pnl_torioki As System.Windows.Forms.Panel
    Friend WithEvents pn_torioki As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_torioki1 As System.Windows.Forms.Label
    Friend WithEvents lb_torioki2 As System.Windows.Forms.Label
    Friend WithEvents lb_torioki3 As System.Windows.Forms.Label
    Friend WithEvents lb_torioki4 As System.Windows.Forms.Label
    Friend WithEvents lb_torioki_other As System.Windows.Forms.Label
    Friend WithEvents bt_torioki_close As System.Windows.Forms.Button
    Friend WithEvents TitleBar_Sys200_03 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_03))
        Me.ReturnButton = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_03 = New System.Windows.Forms.Label
        Me.PnlList = New System.Windows.Forms.Panel
        Me.BtT03 = New System.Windows.Forms.Label
        Me.BtT02 = New System.Windows.Forms.Label
        Me.BtT01 = New System.Windows.Forms.Label
        Me.LbT07 = New System.Windows.Forms.Label
        Me.LbT05 = New System.Windows.Forms.Label
        Me.LbT04 = New System.Windows.Forms.Label
        Me.PnlData = New System.Windows.Forms.Panel
        Me.Btn_funshitsu = New System.Windows.Forms.Label
        Me.Btn_henkyaku = New System.Windows.Forms.Label
        Me.Btn_torikeshi = New System.Windows.Forms.Label
        Me.Bt01 = New System.Windows.Forms.Button
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.LbT03 = New System.Windows.Forms.Label
        Me.LbT02 = New System.Windows.Forms.Label
        Me.LbT06 = New System.Windows.Forms.Label
        Me.VScrollBarData = New System.Windows.Forms.VScrollBar
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Bt_SearchUser = New System.Windows.Forms.Label
        Me.i_m22_code = New System.Windows.Forms.TextBox
        Me.d_msg = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.d_lend_sum = New System.Windows.Forms.Label
        Me.d_MediaLend = New System.Windows.Forms.Label
        Me.d_MediaLendBase = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_m22_name = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.l_m22_code = New System.Windows.Forms.Label
        Me.l_special_lend_message = New System.Windows.Forms.Label
        Me.bt02 = New System.Windows.Forms.Label
        Me.bt04 = New System.Windows.Forms.Label
        Me.bt03 = New System.Windows.Forms.Label
        Me.l_lendable_message = New System.Windows.Forms.Label
        Me.pnl_torioki = New System.Windows.Forms.Panel
        Me.pn_torioki = New System.Windows.Forms.Panel
        Me.bt_torioki_close = New System.Windows.Forms.Button
        Me.lb_torioki_other = New System.Windows.Forms.Label
        Me.lb_torioki4 = New System.Windows.Forms.Label
        Me.lb_torioki3 = New System.Windows.Forms.Label
        Me.lb_torioki2 = New System.Windows.Forms.Label
        Me.lb_torioki1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PnlList.SuspendLayout()
        Me.PnlData.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_torioki.SuspendLayout()
        Me.pn_torioki.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReturnButton
        '
        Me.ReturnButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReturnButton.Image = CType(resources.GetObject("ReturnButton.Image"), System.Drawing.Image)
        Me.ReturnButton.Location = New System.Drawing.Point(904, 48)
        Me.ReturnButton.Name = "ReturnButton"
        Me.ReturnButton.Size = New System.Drawing.Size(72, 24)
        Me.ReturnButton.TabIndex = 18
        Me.ReturnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TitleBar_Sys200_03
        '
        Me.TitleBar_Sys200_03.Image = CType(resources.GetObject("TitleBar_Sys200_03.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_03.Location = New System.Drawing.Point(0, 0)
        Me.TitleBar_Sys200_03.Name = "TitleBar_Sys200_03"
        Me.TitleBar_Sys200_03.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_03.TabIndex = 26
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.PnlList.Controls.Add(Me.BtT03)
        Me.PnlList.Controls.Add(Me.BtT02)
        Me.PnlList.Controls.Add(Me.BtT01)
        Me.PnlList.Controls.Add(Me.LbT07)
        Me.PnlList.Controls.Add(Me.LbT05)
        Me.PnlList.Controls.Add(Me.LbT04)
        Me.PnlList.Controls.Add(Me.PnlData)
        Me.PnlList.Controls.Add(Me.LbT03)
        Me.PnlList.Controls.Add(Me.LbT02)
        Me.PnlList.Controls.Add(Me.LbT06)
        Me.PnlList.Controls.Add(Me.VScrollBarData)
        Me.PnlList.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PnlList.Location = New System.Drawing.Point(16, 312)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(976, 352)
        Me.PnlList.TabIndex = 39
        '
        'BtT03
        '
        Me.BtT03.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.BtT03.Location = New System.Drawing.Point(88, 48)
        Me.BtT03.Name = "BtT03"
        Me.BtT03.Size = New System.Drawing.Size(39, 22)
        Me.BtT03.TabIndex = 44
        Me.BtT03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtT03.Visible = False
        '
        'BtT02
        '
        Me.BtT02.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.BtT02.Location = New System.Drawing.Point(48, 40)
        Me.BtT02.Name = "BtT02"
        Me.BtT02.Size = New System.Drawing.Size(39, 22)
        Me.BtT02.TabIndex = 43
        Me.BtT02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtT02.Visible = False
        '
        'BtT01
        '
        Me.BtT01.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.BtT01.Location = New System.Drawing.Point(8, 32)
        Me.BtT01.Name = "BtT01"
        Me.BtT01.Size = New System.Drawing.Size(39, 22)
        Me.BtT01.TabIndex = 42
        Me.BtT01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtT01.Visible = False
        '
        'LbT07
        '
        Me.LbT07.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT07.Location = New System.Drawing.Point(792, 8)
        Me.LbT07.Name = "LbT07"
        Me.LbT07.Size = New System.Drawing.Size(104, 22)
        Me.LbT07.TabIndex = 41
        Me.LbT07.Text = "長期延滞期限"
        Me.LbT07.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT05
        '
        Me.LbT05.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT05.Location = New System.Drawing.Point(520, 8)
        Me.LbT05.Name = "LbT05"
        Me.LbT05.Size = New System.Drawing.Size(104, 22)
        Me.LbT05.TabIndex = 40
        Me.LbT05.Text = "返却予定日"
        Me.LbT05.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT04
        '
        Me.LbT04.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT04.Location = New System.Drawing.Point(176, 0)
        Me.LbT04.Name = "LbT04"
        Me.LbT04.Size = New System.Drawing.Size(344, 22)
        Me.LbT04.TabIndex = 39
        Me.LbT04.Text = "蔵書名"
        Me.LbT04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlData
        '
        Me.PnlData.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.PnlData.Controls.Add(Me.Btn_funshitsu)
        Me.PnlData.Controls.Add(Me.Btn_henkyaku)
        Me.PnlData.Controls.Add(Me.Btn_torikeshi)
        Me.PnlData.Controls.Add(Me.Bt01)
        Me.PnlData.Controls.Add(Me.LblBk1)
        Me.PnlData.Controls.Add(Me.LblBk2)
        Me.PnlData.Location = New System.Drawing.Point(8, 120)
        Me.PnlData.Name = "PnlData"
        Me.PnlData.Size = New System.Drawing.Size(920, 208)
        Me.PnlData.TabIndex = 38
        '
        'Btn_funshitsu
        '
        Me.Btn_funshitsu.Image = CType(resources.GetObject("Btn_funshitsu.Image"), System.Drawing.Image)
        Me.Btn_funshitsu.Location = New System.Drawing.Point(128, 160)
        Me.Btn_funshitsu.Name = "Btn_funshitsu"
        Me.Btn_funshitsu.Size = New System.Drawing.Size(39, 43)
        Me.Btn_funshitsu.TabIndex = 40
        Me.Btn_funshitsu.Visible = False
        '
        'Btn_henkyaku
        '
        Me.Btn_henkyaku.Image = CType(resources.GetObject("Btn_henkyaku.Image"), System.Drawing.Image)
        Me.Btn_henkyaku.Location = New System.Drawing.Point(80, 160)
        Me.Btn_henkyaku.Name = "Btn_henkyaku"
        Me.Btn_henkyaku.Size = New System.Drawing.Size(39, 43)
        Me.Btn_henkyaku.TabIndex = 39
        Me.Btn_henkyaku.Visible = False
        '
        'Btn_torikeshi
        '
        Me.Btn_torikeshi.Image = CType(resources.GetObject("Btn_torikeshi.Image"), System.Drawing.Image)
        Me.Btn_torikeshi.Location = New System.Drawing.Point(32, 160)
        Me.Btn_torikeshi.Name = "Btn_torikeshi"
        Me.Btn_torikeshi.Size = New System.Drawing.Size(39, 43)
        Me.Btn_torikeshi.TabIndex = 38
        Me.Btn_torikeshi.Visible = False
        '
        'Bt01
        '
        Me.Bt01.BackColor = System.Drawing.SystemColors.Control
        Me.Bt01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt01.Location = New System.Drawing.Point(0, 8)
        Me.Bt01.Name = "Bt01"
        Me.Bt01.Size = New System.Drawing.Size(40, 22)
        Me.Bt01.TabIndex = 35
        Me.Bt01.Text = "取消"
        Me.Bt01.Visible = False
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.LblBk1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBk1.Location = New System.Drawing.Point(72, 8)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(112, 42)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.Text = "利用者コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
        Me.LblBk2.Location = New System.Drawing.Point(80, 56)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 22)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.Text = "利用者コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'LbT03
        '
        Me.LbT03.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT03.Location = New System.Drawing.Point(136, 8)
        Me.LbT03.Name = "LbT03"
        Me.LbT03.Size = New System.Drawing.Size(42, 22)
        Me.LbT03.TabIndex = 31
        Me.LbT03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT02
        '
        Me.LbT02.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT02.Location = New System.Drawing.Point(40, 1)
        Me.LbT02.Name = "LbT02"
        Me.LbT02.Size = New System.Drawing.Size(96, 22)
        Me.LbT02.TabIndex = 32
        Me.LbT02.Text = "蔵書コード"
        Me.LbT02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT06
        '
        Me.LbT06.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.LbT06.Location = New System.Drawing.Point(688, 0)
        Me.LbT06.Name = "LbT06"
        Me.LbT06.Size = New System.Drawing.Size(72, 22)
        Me.LbT06.TabIndex = 33
        Me.LbT06.Text = "延長回数"
        Me.LbT06.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrollBarData
        '
        Me.VScrollBarData.Location = New System.Drawing.Point(960, 40)
        Me.VScrollBarData.Name = "VScrollBarData"
        Me.VScrollBarData.Size = New System.Drawing.Size(16, 312)
        Me.VScrollBarData.TabIndex = 38
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel5.Controls.Add(Me.Bt_SearchUser)
        Me.Panel5.Controls.Add(Me.i_m22_code)
        Me.Panel5.Controls.Add(Me.d_msg)
        Me.Panel5.Location = New System.Drawing.Point(16, 216)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(980, 40)
        Me.Panel5.TabIndex = 38
        '
        'Bt_SearchUser
        '
        Me.Bt_SearchUser.BackColor = System.Drawing.Color.Gray
        Me.Bt_SearchUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Bt_SearchUser.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_SearchUser.ForeColor = System.Drawing.Color.White
        Me.Bt_SearchUser.Location = New System.Drawing.Point(848, 8)
        Me.Bt_SearchUser.Name = "Bt_SearchUser"
        Me.Bt_SearchUser.Size = New System.Drawing.Size(120, 24)
        Me.Bt_SearchUser.TabIndex = 2
        Me.Bt_SearchUser.Text = "利用者検索"
        Me.Bt_SearchUser.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m22_code
        '
        Me.i_m22_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m22_code.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.i_m22_code.Location = New System.Drawing.Point(664, 8)
        Me.i_m22_code.Name = "i_m22_code"
        Me.i_m22_code.Size = New System.Drawing.Size(168, 22)
        Me.i_m22_code.TabIndex = 0
        Me.i_m22_code.Text = ""
        '
        'd_msg
        '
        Me.d_msg.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_msg.Location = New System.Drawing.Point(0, 0)
        Me.d_msg.Name = "d_msg"
        Me.d_msg.Size = New System.Drawing.Size(528, 40)
        Me.d_msg.TabIndex = 0
        Me.d_msg.Text = "利用する人のバーコードを読みとらせてください"
        Me.d_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(16, 128)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(980, 76)
        Me.Panel2.TabIndex = 37
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Controls.Add(Me.d_lend_sum)
        Me.Panel4.Controls.Add(Me.d_MediaLend)
        Me.Panel4.Controls.Add(Me.d_MediaLendBase)
        Me.Panel4.Location = New System.Drawing.Point(616, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(360, 70)
        Me.Panel4.TabIndex = 1
        '
        'd_lend_sum
        '
        Me.d_lend_sum.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_lend_sum.Location = New System.Drawing.Point(24, 8)
        Me.d_lend_sum.Name = "d_lend_sum"
        Me.d_lend_sum.Size = New System.Drawing.Size(320, 23)
        Me.d_lend_sum.TabIndex = 4
        '
        'd_MediaLend
        '
        Me.d_MediaLend.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_MediaLend.Location = New System.Drawing.Point(124, 40)
        Me.d_MediaLend.Name = "d_MediaLend"
        Me.d_MediaLend.Size = New System.Drawing.Size(72, 34)
        Me.d_MediaLend.TabIndex = 3
        Me.d_MediaLend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.d_MediaLend.Visible = False
        '
        'd_MediaLendBase
        '
        Me.d_MediaLendBase.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_MediaLendBase.ForeColor = System.Drawing.Color.DimGray
        Me.d_MediaLendBase.Location = New System.Drawing.Point(16, 32)
        Me.d_MediaLendBase.Name = "d_MediaLendBase"
        Me.d_MediaLendBase.Size = New System.Drawing.Size(336, 32)
        Me.d_MediaLendBase.TabIndex = 2
        Me.d_MediaLendBase.Text = "図書はあと　　　点借りられます"
        Me.d_MediaLendBase.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.l_m22_name)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.l_m22_code)
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(614, 70)
        Me.Panel3.TabIndex = 0
        '
        'l_m22_name
        '
        Me.l_m22_name.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m22_name.ForeColor = System.Drawing.Color.Black
        Me.l_m22_name.Location = New System.Drawing.Point(192, 16)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(352, 48)
        Me.l_m22_name.TabIndex = 2
        Me.l_m22_name.Text = "さん"
        Me.l_m22_name.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DimGray
        Me.Label5.Location = New System.Drawing.Point(552, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 32)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "さん"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'l_m22_code
        '
        Me.l_m22_code.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m22_code.Location = New System.Drawing.Point(8, 8)
        Me.l_m22_code.Name = "l_m22_code"
        Me.l_m22_code.Size = New System.Drawing.Size(224, 24)
        Me.l_m22_code.TabIndex = 0
        '
        'l_special_lend_message
        '
        Me.l_special_lend_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_special_lend_message.Location = New System.Drawing.Point(224, 8)
        Me.l_special_lend_message.Name = "l_special_lend_message"
        Me.l_special_lend_message.Size = New System.Drawing.Size(600, 24)
        Me.l_special_lend_message.TabIndex = 44
        Me.l_special_lend_message.Text = "【通常期間】"
        Me.l_special_lend_message.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'bt02
        '
        Me.bt02.Image = CType(resources.GetObject("bt02.Image"), System.Drawing.Image)
        Me.bt02.Location = New System.Drawing.Point(24, 688)
        Me.bt02.Name = "bt02"
        Me.bt02.Size = New System.Drawing.Size(88, 32)
        Me.bt02.TabIndex = 45
        '
        'bt04
        '
        Me.bt04.Image = CType(resources.GetObject("bt04.Image"), System.Drawing.Image)
        Me.bt04.Location = New System.Drawing.Point(248, 688)
        Me.bt04.Name = "bt04"
        Me.bt04.Size = New System.Drawing.Size(88, 32)
        Me.bt04.TabIndex = 47
        '
        'bt03
        '
        Me.bt03.Image = CType(resources.GetObject("bt03.Image"), System.Drawing.Image)
        Me.bt03.Location = New System.Drawing.Point(136, 688)
        Me.bt03.Name = "bt03"
        Me.bt03.Size = New System.Drawing.Size(88, 32)
        Me.bt03.TabIndex = 46
        '
        'l_lendable_message
        '
        Me.l_lendable_message.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_lendable_message.ForeColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.l_lendable_message.Location = New System.Drawing.Point(368, 688)
        Me.l_lendable_message.Name = "l_lendable_message"
        Me.l_lendable_message.Size = New System.Drawing.Size(344, 32)
        Me.l_lendable_message.TabIndex = 48
        Me.l_lendable_message.Text = "【------】"
        Me.l_lendable_message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_torioki
        '
        Me.pnl_torioki.BackColor = System.Drawing.Color.Green
        Me.pnl_torioki.Controls.Add(Me.pn_torioki)
        Me.pnl_torioki.Location = New System.Drawing.Point(520, 520)
        Me.pnl_torioki.Name = "pnl_torioki"
        Me.pnl_torioki.Size = New System.Drawing.Size(448, 216)
        Me.pnl_torioki.TabIndex = 49
        Me.pnl_torioki.Visible = False
        '
        'pn_torioki
        '
        Me.pn_torioki.BackColor = System.Drawing.Color.FromArgb(CType(213, Byte), CType(237, Byte), CType(215, Byte))
        Me.pn_torioki.Controls.Add(Me.bt_torioki_close)
        Me.pn_torioki.Controls.Add(Me.lb_torioki_other)
        Me.pn_torioki.Controls.Add(Me.lb_torioki4)
        Me.pn_torioki.Controls.Add(Me.lb_torioki3)
        Me.pn_torioki.Controls.Add(Me.lb_torioki2)
        Me.pn_torioki.Controls.Add(Me.lb_torioki1)
        Me.pn_torioki.Controls.Add(Me.Label1)
        Me.pn_torioki.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pn_torioki.Location = New System.Drawing.Point(4, 4)
        Me.pn_torioki.Name = "pn_torioki"
        Me.pn_torioki.Size = New System.Drawing.Size(440, 208)
        Me.pn_torioki.TabIndex = 0
        '
        'bt_torioki_close
        '
        Me.bt_torioki_close.BackColor = System.Drawing.Color.Green
        Me.bt_torioki_close.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_torioki_close.ForeColor = System.Drawing.Color.White
        Me.bt_torioki_close.Location = New System.Drawing.Point(360, 168)
        Me.bt_torioki_close.Name = "bt_torioki_close"
        Me.bt_torioki_close.Size = New System.Drawing.Size(68, 28)
        Me.bt_torioki_close.TabIndex = 6
        Me.bt_torioki_close.Text = "閉じる"
        '
        'lb_torioki_other
        '
        Me.lb_torioki_other.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(64, Byte), CType(0, Byte))
        Me.lb_torioki_other.Location = New System.Drawing.Point(320, 168)
        Me.lb_torioki_other.Name = "lb_torioki_other"
        Me.lb_torioki_other.Size = New System.Drawing.Size(32, 24)
        Me.lb_torioki_other.TabIndex = 5
        Me.lb_torioki_other.Text = "他"
        Me.lb_torioki_other.Visible = False
        '
        'lb_torioki4
        '
        Me.lb_torioki4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_torioki4.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(64, Byte), CType(0, Byte))
        Me.lb_torioki4.Location = New System.Drawing.Point(32, 136)
        Me.lb_torioki4.Name = "lb_torioki4"
        Me.lb_torioki4.Size = New System.Drawing.Size(376, 32)
        Me.lb_torioki4.TabIndex = 4
        '
        'lb_torioki3
        '
        Me.lb_torioki3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_torioki3.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(64, Byte), CType(0, Byte))
        Me.lb_torioki3.Location = New System.Drawing.Point(32, 104)
        Me.lb_torioki3.Name = "lb_torioki3"
        Me.lb_torioki3.Size = New System.Drawing.Size(376, 32)
        Me.lb_torioki3.TabIndex = 3
        '
        'lb_torioki2
        '
        Me.lb_torioki2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_torioki2.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(64, Byte), CType(0, Byte))
        Me.lb_torioki2.Location = New System.Drawing.Point(32, 72)
        Me.lb_torioki2.Name = "lb_torioki2"
        Me.lb_torioki2.Size = New System.Drawing.Size(376, 32)
        Me.lb_torioki2.TabIndex = 2
        '
        'lb_torioki1
        '
        Me.lb_torioki1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_torioki1.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(64, Byte), CType(0, Byte))
        Me.lb_torioki1.Location = New System.Drawing.Point(32, 40)
        Me.lb_torioki1.Name = "lb_torioki1"
        Me.lb_torioki1.Size = New System.Drawing.Size(376, 32)
        Me.lb_torioki1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "取置本"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys200_03
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(233, Byte), CType(247, Byte), CType(225, Byte))
        Me.Controls.Add(Me.pnl_torioki)
        Me.Controls.Add(Me.l_lendable_message)
        Me.Controls.Add(Me.bt04)
        Me.Controls.Add(Me.bt03)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.l_special_lend_message)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ReturnButton)
        Me.Controls.Add(Me.TitleBar_Sys200_03)
        Me.Name = "Sys200_03"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PnlList.ResumeLayout(False)
        Me.PnlData.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_torioki.ResumeLayout(False)
        Me.pn_torioki.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

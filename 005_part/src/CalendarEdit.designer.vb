Partial Class CalendarEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents l_SetDayMsg As System.Windows.Forms.Label
    Friend WithEvents l_SetDay As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents l_Back11 As System.Windows.Forms.Label
    Friend WithEvents l_BackSP As System.Windows.Forms.Label
    Friend WithEvents l_Back10 As System.Windows.Forms.Label
    Friend WithEvents l_Back01 As System.Windows.Forms.Label
    Friend WithEvents l_Back00 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CalendarHead As System.Windows.Forms.Panel
    Friend WithEvents l_yyyymm As System.Windows.Forms.Label
    Friend WithEvents CalendarBaseBody As System.Windows.Forms.Panel
    Friend WithEvents lb_SP As System.Windows.Forms.Label
    Friend WithEvents lb_day As System.Windows.Forms.Label
    Friend WithEvents CalendarBaseHead As System.Windows.Forms.Panel
    Friend WithEvents lb_Week As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Bt_RemakeMonth As System.Windows.Forms.Button
    Friend WithEvents Bt_RemakeMonth1 As System.Windows.Forms.Button
    Friend WithEvents i_m13_sunflg2 As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_satflg2 As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_sunflg As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_satflg As System.Windows.Forms.CheckBox
    Friend WithEvents PnlMon2 As System.Windows.Forms.Panel
    Friend WithEvents PnlMon As System.Windows.Forms.Panel
    Friend WithEvents PnlNen As System.Windows.Forms.Panel
    Friend WithEvents l_CalendarBaseSel As System.Windows.Forms.Label
    Friend WithEvents l_CalendarBase As System.Windows.Forms.Label
    Friend WithEvents Bt_next As System.Windows.Forms.Button
    Friend WithEvents Bt_before As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PnlSP As System.Windows.Forms.Panel
    Friend WithEvents l_SP_dt_e As System.Windows.Forms.Label
    Friend WithEvents l_SP_dt_s As System.Windows.Forms.Label
    Friend WithEvents l_SP_name As System.Windows.Forms.Label
    Friend WithEvents l_SP_code As System.Windows.Forms.Label
    Friend WithEvents l_SP_prio As System.Windows.Forms.Label
    Friend WithEvents Bt_SP_New As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents l_SetDaySPN As System.Windows.Forms.Label
    Friend WithEvents l_SP_code_sel As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_SetDaySPN = New System.Windows.Forms.Label
        Me.l_SetDay = New System.Windows.Forms.Label
        Me.l_SetDayMsg = New System.Windows.Forms.Label
        Me.l_Back11 = New System.Windows.Forms.Label
        Me.l_BackSP = New System.Windows.Forms.Label
        Me.l_Back10 = New System.Windows.Forms.Label
        Me.l_Back01 = New System.Windows.Forms.Label
        Me.l_Back00 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CalendarHead = New System.Windows.Forms.Panel
        Me.l_yyyymm = New System.Windows.Forms.Label
        Me.CalendarBaseBody = New System.Windows.Forms.Panel
        Me.lb_SP = New System.Windows.Forms.Label
        Me.lb_day = New System.Windows.Forms.Label
        Me.CalendarBaseHead = New System.Windows.Forms.Panel
        Me.lb_Week = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Bt_RemakeMonth = New System.Windows.Forms.Button
        Me.Bt_RemakeMonth1 = New System.Windows.Forms.Button
        Me.i_m13_sunflg2 = New System.Windows.Forms.CheckBox
        Me.i_m13_satflg2 = New System.Windows.Forms.CheckBox
        Me.i_m13_sunflg = New System.Windows.Forms.CheckBox
        Me.i_m13_satflg = New System.Windows.Forms.CheckBox
        Me.PnlMon2 = New System.Windows.Forms.Panel
        Me.PnlMon = New System.Windows.Forms.Panel
        Me.PnlNen = New System.Windows.Forms.Panel
        Me.l_CalendarBaseSel = New System.Windows.Forms.Label
        Me.l_CalendarBase = New System.Windows.Forms.Label
        Me.Bt_next = New System.Windows.Forms.Button
        Me.Bt_before = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PnlSP = New System.Windows.Forms.Panel
        Me.l_SP_dt_e = New System.Windows.Forms.Label
        Me.l_SP_dt_s = New System.Windows.Forms.Label
        Me.l_SP_name = New System.Windows.Forms.Label
        Me.l_SP_code = New System.Windows.Forms.Label
        Me.l_SP_prio = New System.Windows.Forms.Label
        Me.Bt_SP_New = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_SP_code_sel = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.CalendarHead.SuspendLayout()
        Me.CalendarBaseBody.SuspendLayout()
        Me.CalendarBaseHead.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PnlNen.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PnlSP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.l_Back11)
        Me.Panel1.Controls.Add(Me.l_BackSP)
        Me.Panel1.Controls.Add(Me.l_Back10)
        Me.Panel1.Controls.Add(Me.l_Back01)
        Me.Panel1.Controls.Add(Me.l_Back00)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(704, 56)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 254)
        Me.Panel1.TabIndex = 51
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Location = New System.Drawing.Point(68, 2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(140, 250)
        Me.Panel4.TabIndex = 42
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 62)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "クリックした日は下記の設定になります"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Panel3.Controls.Add(Me.l_SetDaySPN)
        Me.Panel3.Controls.Add(Me.l_SetDay)
        Me.Panel3.Controls.Add(Me.l_SetDayMsg)
        Me.Panel3.Location = New System.Drawing.Point(8, 96)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(128, 144)
        Me.Panel3.TabIndex = 44
        '
        'l_SetDaySPN
        '
        Me.l_SetDaySPN.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SetDaySPN.Location = New System.Drawing.Point(32, 48)
        Me.l_SetDaySPN.Name = "l_SetDaySPN"
        Me.l_SetDaySPN.Size = New System.Drawing.Size(64, 16)
        Me.l_SetDaySPN.TabIndex = 46
        Me.l_SetDaySPN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_SetDay
        '
        Me.l_SetDay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_SetDay.Location = New System.Drawing.Point(32, 8)
        Me.l_SetDay.Name = "l_SetDay"
        Me.l_SetDay.Size = New System.Drawing.Size(64, 40)
        Me.l_SetDay.TabIndex = 44
        Me.l_SetDay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_SetDayMsg
        '
        Me.l_SetDayMsg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_SetDayMsg.Location = New System.Drawing.Point(8, 64)
        Me.l_SetDayMsg.Name = "l_SetDayMsg"
        Me.l_SetDayMsg.Size = New System.Drawing.Size(112, 32)
        Me.l_SetDayMsg.TabIndex = 45
        Me.l_SetDayMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'l_Back11
        '
        Me.l_Back11.BackColor = System.Drawing.Color.Maroon
        Me.l_Back11.Location = New System.Drawing.Point(2, 170)
        Me.l_Back11.Name = "l_Back11"
        Me.l_Back11.Size = New System.Drawing.Size(64, 40)
        Me.l_Back11.TabIndex = 4
        Me.l_Back11.Text = "閉館日(貸出否)"
        Me.l_Back11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_BackSP
        '
        Me.l_BackSP.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.l_BackSP.Location = New System.Drawing.Point(2, 212)
        Me.l_BackSP.Name = "l_BackSP"
        Me.l_BackSP.Size = New System.Drawing.Size(64, 40)
        Me.l_BackSP.TabIndex = 3
        Me.l_BackSP.Text = "特別    期間"
        Me.l_BackSP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_Back10
        '
        Me.l_Back10.BackColor = System.Drawing.Color.Silver
        Me.l_Back10.Location = New System.Drawing.Point(2, 128)
        Me.l_Back10.Name = "l_Back10"
        Me.l_Back10.Size = New System.Drawing.Size(64, 40)
        Me.l_Back10.TabIndex = 2
        Me.l_Back10.Text = "閉館日(貸出可)"
        Me.l_Back10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_Back01
        '
        Me.l_Back01.BackColor = System.Drawing.Color.FromArgb(255, 192, 192)
        Me.l_Back01.Location = New System.Drawing.Point(2, 86)
        Me.l_Back01.Name = "l_Back01"
        Me.l_Back01.Size = New System.Drawing.Size(64, 40)
        Me.l_Back01.TabIndex = 1
        Me.l_Back01.Text = "開館日(貸出否)"
        Me.l_Back01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_Back00
        '
        Me.l_Back00.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.l_Back00.Location = New System.Drawing.Point(2, 44)
        Me.l_Back00.Name = "l_Back00"
        Me.l_Back00.Size = New System.Drawing.Size(64, 40)
        Me.l_Back00.TabIndex = 0
        Me.l_Back00.Text = "開館日(貸出可)"
        Me.l_Back00.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 40)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "凡例"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CalendarHead)
        Me.Panel2.Controls.Add(Me.CalendarBaseBody)
        Me.Panel2.Controls.Add(Me.CalendarBaseHead)
        Me.Panel2.Location = New System.Drawing.Point(248, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(432, 328)
        Me.Panel2.TabIndex = 52
        '
        'CalendarHead
        '
        Me.CalendarHead.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.CalendarHead.Controls.Add(Me.l_yyyymm)
        Me.CalendarHead.Location = New System.Drawing.Point(0, 0)
        Me.CalendarHead.Name = "CalendarHead"
        Me.CalendarHead.Size = New System.Drawing.Size(432, 40)
        Me.CalendarHead.TabIndex = 42
        '
        'l_yyyymm
        '
        Me.l_yyyymm.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_yyyymm.Location = New System.Drawing.Point(64, 8)
        Me.l_yyyymm.Name = "l_yyyymm"
        Me.l_yyyymm.Size = New System.Drawing.Size(288, 24)
        Me.l_yyyymm.TabIndex = 0
        Me.l_yyyymm.Text = "年月"
        Me.l_yyyymm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CalendarBaseBody
        '
        Me.CalendarBaseBody.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.CalendarBaseBody.Controls.Add(Me.lb_SP)
        Me.CalendarBaseBody.Controls.Add(Me.lb_day)
        Me.CalendarBaseBody.Location = New System.Drawing.Point(0, 80)
        Me.CalendarBaseBody.Name = "CalendarBaseBody"
        Me.CalendarBaseBody.Size = New System.Drawing.Size(432, 240)
        Me.CalendarBaseBody.TabIndex = 3
        '
        'lb_SP
        '
        Me.lb_SP.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.lb_SP.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_SP.Location = New System.Drawing.Point(184, 100)
        Me.lb_SP.Name = "lb_SP"
        Me.lb_SP.Size = New System.Drawing.Size(64, 12)
        Me.lb_SP.TabIndex = 7
        Me.lb_SP.Text = "特別期間"
        Me.lb_SP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_SP.Visible = False
        '
        'lb_day
        '
        Me.lb_day.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lb_day.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_day.Location = New System.Drawing.Point(112, 16)
        Me.lb_day.Name = "lb_day"
        Me.lb_day.Size = New System.Drawing.Size(32, 24)
        Me.lb_day.TabIndex = 6
        Me.lb_day.Text = "1"
        Me.lb_day.Visible = False
        '
        'CalendarBaseHead
        '
        Me.CalendarBaseHead.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.CalendarBaseHead.Controls.Add(Me.lb_Week)
        Me.CalendarBaseHead.Location = New System.Drawing.Point(0, 40)
        Me.CalendarBaseHead.Name = "CalendarBaseHead"
        Me.CalendarBaseHead.Size = New System.Drawing.Size(432, 40)
        Me.CalendarBaseHead.TabIndex = 4
        '
        'lb_Week
        '
        Me.lb_Week.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lb_Week.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Week.Location = New System.Drawing.Point(112, 8)
        Me.lb_Week.Name = "lb_Week"
        Me.lb_Week.Size = New System.Drawing.Size(24, 24)
        Me.lb_Week.TabIndex = 5
        Me.lb_Week.Text = "火"
        Me.lb_Week.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Bt_RemakeMonth)
        Me.GroupBox2.Controls.Add(Me.Bt_RemakeMonth1)
        Me.GroupBox2.Controls.Add(Me.i_m13_sunflg2)
        Me.GroupBox2.Controls.Add(Me.i_m13_satflg2)
        Me.GroupBox2.Controls.Add(Me.i_m13_sunflg)
        Me.GroupBox2.Controls.Add(Me.i_m13_satflg)
        Me.GroupBox2.Location = New System.Drawing.Point(296, 392)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(600, 72)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "休館日設定"
        '
        'Bt_RemakeMonth
        '
        Me.Bt_RemakeMonth.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_RemakeMonth.Location = New System.Drawing.Point(456, 40)
        Me.Bt_RemakeMonth.Name = "Bt_RemakeMonth"
        Me.Bt_RemakeMonth.Size = New System.Drawing.Size(120, 24)
        Me.Bt_RemakeMonth.TabIndex = 37
        Me.Bt_RemakeMonth.Text = "表示月より適用"
        '
        'Bt_RemakeMonth1
        '
        Me.Bt_RemakeMonth1.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_RemakeMonth1.Location = New System.Drawing.Point(456, 16)
        Me.Bt_RemakeMonth1.Name = "Bt_RemakeMonth1"
        Me.Bt_RemakeMonth1.Size = New System.Drawing.Size(120, 24)
        Me.Bt_RemakeMonth1.TabIndex = 36
        Me.Bt_RemakeMonth1.Text = "表示月に適用"
        '
        'i_m13_sunflg2
        '
        Me.i_m13_sunflg2.Checked = True
        Me.i_m13_sunflg2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.i_m13_sunflg2.Location = New System.Drawing.Point(256, 40)
        Me.i_m13_sunflg2.Name = "i_m13_sunflg2"
        Me.i_m13_sunflg2.Size = New System.Drawing.Size(176, 22)
        Me.i_m13_sunflg2.TabIndex = 35
        Me.i_m13_sunflg2.Text = "日曜日に貸出をする"
        '
        'i_m13_satflg2
        '
        Me.i_m13_satflg2.Checked = True
        Me.i_m13_satflg2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.i_m13_satflg2.Location = New System.Drawing.Point(72, 40)
        Me.i_m13_satflg2.Name = "i_m13_satflg2"
        Me.i_m13_satflg2.Size = New System.Drawing.Size(160, 22)
        Me.i_m13_satflg2.TabIndex = 34
        Me.i_m13_satflg2.Text = "土曜日に貸出をする"
        '
        'i_m13_sunflg
        '
        Me.i_m13_sunflg.Checked = True
        Me.i_m13_sunflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.i_m13_sunflg.Location = New System.Drawing.Point(256, 16)
        Me.i_m13_sunflg.Name = "i_m13_sunflg"
        Me.i_m13_sunflg.Size = New System.Drawing.Size(168, 22)
        Me.i_m13_sunflg.TabIndex = 33
        Me.i_m13_sunflg.Text = "日曜日は休館"
        '
        'i_m13_satflg
        '
        Me.i_m13_satflg.Checked = True
        Me.i_m13_satflg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.i_m13_satflg.Location = New System.Drawing.Point(72, 16)
        Me.i_m13_satflg.Name = "i_m13_satflg"
        Me.i_m13_satflg.Size = New System.Drawing.Size(160, 22)
        Me.i_m13_satflg.TabIndex = 32
        Me.i_m13_satflg.Text = "土曜日は休館"
        '
        'PnlMon2
        '
        Me.PnlMon2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.PnlMon2.Location = New System.Drawing.Point(216, 488)
        Me.PnlMon2.Name = "PnlMon2"
        Me.PnlMon2.Size = New System.Drawing.Size(72, 88)
        Me.PnlMon2.TabIndex = 46
        '
        'PnlMon
        '
        Me.PnlMon.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.PnlMon.Location = New System.Drawing.Point(160, 48)
        Me.PnlMon.Name = "PnlMon"
        Me.PnlMon.Size = New System.Drawing.Size(72, 416)
        Me.PnlMon.TabIndex = 45
        '
        'PnlNen
        '
        Me.PnlNen.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.PnlNen.Controls.Add(Me.l_CalendarBaseSel)
        Me.PnlNen.Controls.Add(Me.l_CalendarBase)
        Me.PnlNen.Location = New System.Drawing.Point(24, 48)
        Me.PnlNen.Name = "PnlNen"
        Me.PnlNen.Size = New System.Drawing.Size(128, 416)
        Me.PnlNen.TabIndex = 44
        '
        'l_CalendarBaseSel
        '
        Me.l_CalendarBaseSel.BackColor = System.Drawing.Color.FromArgb(255, 128, 0)
        Me.l_CalendarBaseSel.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_CalendarBaseSel.Location = New System.Drawing.Point(16, 48)
        Me.l_CalendarBaseSel.Name = "l_CalendarBaseSel"
        Me.l_CalendarBaseSel.Size = New System.Drawing.Size(56, 24)
        Me.l_CalendarBaseSel.TabIndex = 1
        Me.l_CalendarBaseSel.Text = "Label2"
        Me.l_CalendarBaseSel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_CalendarBaseSel.Visible = False
        '
        'l_CalendarBase
        '
        Me.l_CalendarBase.BackColor = System.Drawing.Color.LightYellow
        Me.l_CalendarBase.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_CalendarBase.Location = New System.Drawing.Point(8, 8)
        Me.l_CalendarBase.Name = "l_CalendarBase"
        Me.l_CalendarBase.Size = New System.Drawing.Size(64, 24)
        Me.l_CalendarBase.TabIndex = 0
        Me.l_CalendarBase.Text = "Label2"
        Me.l_CalendarBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_CalendarBase.Visible = False
        '
        'Bt_next
        '
        Me.Bt_next.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_next.Location = New System.Drawing.Point(112, 536)
        Me.Bt_next.Name = "Bt_next"
        Me.Bt_next.Size = New System.Drawing.Size(72, 32)
        Me.Bt_next.TabIndex = 50
        Me.Bt_next.Text = "次月"
        '
        'Bt_before
        '
        Me.Bt_before.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_before.Location = New System.Drawing.Point(112, 504)
        Me.Bt_before.Name = "Bt_before"
        Me.Bt_before.Size = New System.Drawing.Size(72, 32)
        Me.Bt_before.TabIndex = 49
        Me.Bt_before.Text = "前月"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PnlSP)
        Me.GroupBox1.Location = New System.Drawing.Point(296, 472)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(600, 144)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "特別期間設定"
        '
        'PnlSP
        '
        Me.PnlSP.AutoScroll = True
        Me.PnlSP.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.PnlSP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlSP.Controls.Add(Me.l_SP_code_sel)
        Me.PnlSP.Controls.Add(Me.l_SP_dt_e)
        Me.PnlSP.Controls.Add(Me.l_SP_dt_s)
        Me.PnlSP.Controls.Add(Me.l_SP_name)
        Me.PnlSP.Controls.Add(Me.l_SP_code)
        Me.PnlSP.Controls.Add(Me.l_SP_prio)
        Me.PnlSP.Controls.Add(Me.Bt_SP_New)
        Me.PnlSP.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PnlSP.Location = New System.Drawing.Point(16, 24)
        Me.PnlSP.Name = "PnlSP"
        Me.PnlSP.Size = New System.Drawing.Size(576, 112)
        Me.PnlSP.TabIndex = 0
        '
        'l_SP_dt_e
        '
        Me.l_SP_dt_e.BackColor = System.Drawing.Color.White
        Me.l_SP_dt_e.Location = New System.Drawing.Point(456, 8)
        Me.l_SP_dt_e.Name = "l_SP_dt_e"
        Me.l_SP_dt_e.Size = New System.Drawing.Size(96, 24)
        Me.l_SP_dt_e.TabIndex = 5
        Me.l_SP_dt_e.Text = "終了"
        Me.l_SP_dt_e.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_dt_e.Visible = False
        '
        'l_SP_dt_s
        '
        Me.l_SP_dt_s.BackColor = System.Drawing.Color.White
        Me.l_SP_dt_s.Location = New System.Drawing.Point(352, 16)
        Me.l_SP_dt_s.Name = "l_SP_dt_s"
        Me.l_SP_dt_s.Size = New System.Drawing.Size(104, 24)
        Me.l_SP_dt_s.TabIndex = 4
        Me.l_SP_dt_s.Text = "開始"
        Me.l_SP_dt_s.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_dt_s.Visible = False
        '
        'l_SP_name
        '
        Me.l_SP_name.BackColor = System.Drawing.Color.White
        Me.l_SP_name.Location = New System.Drawing.Point(128, 56)
        Me.l_SP_name.Name = "l_SP_name"
        Me.l_SP_name.Size = New System.Drawing.Size(224, 24)
        Me.l_SP_name.TabIndex = 3
        Me.l_SP_name.Text = "期間名称"
        Me.l_SP_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_name.Visible = False
        '
        'l_SP_code
        '
        Me.l_SP_code.BackColor = System.Drawing.Color.White
        Me.l_SP_code.Location = New System.Drawing.Point(40, 8)
        Me.l_SP_code.Name = "l_SP_code"
        Me.l_SP_code.Size = New System.Drawing.Size(56, 24)
        Me.l_SP_code.TabIndex = 2
        Me.l_SP_code.Text = "コード"
        Me.l_SP_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_code.Visible = False
        '
        'l_SP_prio
        '
        Me.l_SP_prio.BackColor = System.Drawing.Color.White
        Me.l_SP_prio.Location = New System.Drawing.Point(96, 32)
        Me.l_SP_prio.Name = "l_SP_prio"
        Me.l_SP_prio.Size = New System.Drawing.Size(32, 24)
        Me.l_SP_prio.TabIndex = 1
        Me.l_SP_prio.Text = "優先"
        Me.l_SP_prio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_prio.Visible = False
        '
        'Bt_SP_New
        '
        Me.Bt_SP_New.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_SP_New.Location = New System.Drawing.Point(0, 96)
        Me.Bt_SP_New.Name = "Bt_SP_New"
        Me.Bt_SP_New.Size = New System.Drawing.Size(40, 20)
        Me.Bt_SP_New.TabIndex = 0
        Me.Bt_SP_New.Text = "新規"
        Me.Bt_SP_New.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 24)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "年　月"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_SP_code_sel
        '
        Me.l_SP_code_sel.BackColor = System.Drawing.Color.FromArgb(255, 192, 192)
        Me.l_SP_code_sel.Location = New System.Drawing.Point(40, 56)
        Me.l_SP_code_sel.Name = "l_SP_code_sel"
        Me.l_SP_code_sel.Size = New System.Drawing.Size(56, 24)
        Me.l_SP_code_sel.TabIndex = 6
        Me.l_SP_code_sel.Text = "コード"
        Me.l_SP_code_sel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_SP_code_sel.Visible = False
        '
        'CalendarEdit
        '
        Me.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PnlMon2)
        Me.Controls.Add(Me.PnlMon)
        Me.Controls.Add(Me.PnlNen)
        Me.Controls.Add(Me.Bt_next)
        Me.Controls.Add(Me.Bt_before)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "CalendarEdit"
        Me.Size = New System.Drawing.Size(1000, 672)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.CalendarHead.ResumeLayout(False)
        Me.CalendarBaseBody.ResumeLayout(False)
        Me.CalendarBaseHead.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PnlNen.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PnlSP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

Option Strict Off
Option Explicit On

Partial Class Sys700_02
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Component は コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys702Menu08 As System.Windows.Forms.Label
    Friend WithEvents Sys702Menu01 As System.Windows.Forms.Label
    Friend WithEvents Sys702Menu02 As System.Windows.Forms.Label
    Friend WithEvents Sys702Menu03 As System.Windows.Forms.Label
    Friend WithEvents UsrPnl As System.Windows.Forms.Panel
    Friend WithEvents UsrPnlCdTitle As System.Windows.Forms.Label
    Friend WithEvents UsrPnlNmTitle As System.Windows.Forms.Label
    Friend WithEvents UsrPnlWaku As System.Windows.Forms.Label
    Friend WithEvents UsrPnlCdData As System.Windows.Forms.Label
    Friend WithEvents UsrPnlNmData As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Guide1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UsrDataPnl As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents i_Code_ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents i_Code As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents OperationTab As System.Windows.Forms.TabPage
    Friend WithEvents lb_m18_menu As System.Windows.Forms.Label
    Friend WithEvents cb_m18_menu As System.Windows.Forms.CheckBox
    Friend WithEvents CounterTag As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents i_m18_name As System.Windows.Forms.TextBox
    Friend WithEvents i_m18_password As System.Windows.Forms.TextBox
    Friend WithEvents b_ChgPswd As System.Windows.Forms.Label
    Friend WithEvents CntPnl As System.Windows.Forms.Panel
    Friend WithEvents CntPnlTtl1 As System.Windows.Forms.Label
    Friend WithEvents CntPnlTtl2 As System.Windows.Forms.Label
    Friend WithEvents CntPnlWaku As System.Windows.Forms.Label
    Friend WithEvents CntPnlData1 As System.Windows.Forms.Label
    Friend WithEvents CntPnlData2 As System.Windows.Forms.Label
    Friend WithEvents SearchOption As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rb_m18_searchflg01_0 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m18_searchflg01_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_m18_counter31_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_m18_counter31_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_02))
        Me.Sys702Menu08 = New System.Windows.Forms.Label
        Me.Sys702Menu01 = New System.Windows.Forms.Label
        Me.Sys702Menu02 = New System.Windows.Forms.Label
        Me.Sys702Menu03 = New System.Windows.Forms.Label
        Me.UsrPnl = New System.Windows.Forms.Panel
        Me.UsrPnlNmData = New System.Windows.Forms.Label
        Me.UsrPnlCdData = New System.Windows.Forms.Label
        Me.UsrPnlWaku = New System.Windows.Forms.Label
        Me.UsrPnlNmTitle = New System.Windows.Forms.Label
        Me.UsrPnlCdTitle = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Guide1 = New System.Windows.Forms.Label
        Me.UsrDataPnl = New System.Windows.Forms.Panel
        Me.b_ChgPswd = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.CounterTag = New System.Windows.Forms.TabPage
        Me.CntPnl = New System.Windows.Forms.Panel
        Me.CntPnlData2 = New System.Windows.Forms.Label
        Me.CntPnlData1 = New System.Windows.Forms.Label
        Me.CntPnlWaku = New System.Windows.Forms.Label
        Me.CntPnlTtl2 = New System.Windows.Forms.Label
        Me.CntPnlTtl1 = New System.Windows.Forms.Label
        Me.OperationTab = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.lb_m18_menu = New System.Windows.Forms.Label
        Me.cb_m18_menu = New System.Windows.Forms.CheckBox
        Me.SearchOption = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_m18_counter31_1 = New System.Windows.Forms.RadioButton
        Me.rb_m18_counter31_0 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rb_m18_searchflg01_1 = New System.Windows.Forms.RadioButton
        Me.rb_m18_searchflg01_0 = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m18_name = New System.Windows.Forms.TextBox
        Me.i_Code = New System.Windows.Forms.Label
        Me.i_m18_password = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_Code_ComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.UsrPnl.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.UsrDataPnl.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.CounterTag.SuspendLayout()
        Me.CntPnl.SuspendLayout()
        Me.OperationTab.SuspendLayout()
        Me.SearchOption.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys702Menu08
        '
        Me.Sys702Menu08.Image = CType(resources.GetObject("Sys702Menu08.Image"), System.Drawing.Image)
        Me.Sys702Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys702Menu08.Name = "Sys702Menu08"
        Me.Sys702Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys702Menu08.TabIndex = 11
        '
        'Sys702Menu01
        '
        Me.Sys702Menu01.Image = CType(resources.GetObject("Sys702Menu01.Image"), System.Drawing.Image)
        Me.Sys702Menu01.Location = New System.Drawing.Point(16, 8)
        Me.Sys702Menu01.Name = "Sys702Menu01"
        Me.Sys702Menu01.Size = New System.Drawing.Size(120, 50)
        Me.Sys702Menu01.TabIndex = 12
        '
        'Sys702Menu02
        '
        Me.Sys702Menu02.Image = CType(resources.GetObject("Sys702Menu02.Image"), System.Drawing.Image)
        Me.Sys702Menu02.Location = New System.Drawing.Point(144, 8)
        Me.Sys702Menu02.Name = "Sys702Menu02"
        Me.Sys702Menu02.Size = New System.Drawing.Size(120, 50)
        Me.Sys702Menu02.TabIndex = 13
        '
        'Sys702Menu03
        '
        Me.Sys702Menu03.Image = CType(resources.GetObject("Sys702Menu03.Image"), System.Drawing.Image)
        Me.Sys702Menu03.Location = New System.Drawing.Point(272, 8)
        Me.Sys702Menu03.Name = "Sys702Menu03"
        Me.Sys702Menu03.Size = New System.Drawing.Size(120, 50)
        Me.Sys702Menu03.TabIndex = 14
        '
        'UsrPnl
        '
        Me.UsrPnl.Controls.Add(Me.UsrPnlNmData)
        Me.UsrPnl.Controls.Add(Me.UsrPnlCdData)
        Me.UsrPnl.Controls.Add(Me.UsrPnlWaku)
        Me.UsrPnl.Controls.Add(Me.UsrPnlNmTitle)
        Me.UsrPnl.Controls.Add(Me.UsrPnlCdTitle)
        Me.UsrPnl.Location = New System.Drawing.Point(8, 88)
        Me.UsrPnl.Name = "UsrPnl"
        Me.UsrPnl.Size = New System.Drawing.Size(168, 608)
        Me.UsrPnl.TabIndex = 15
        '
        'UsrPnlNmData
        '
        Me.UsrPnlNmData.BackColor = System.Drawing.Color.White
        Me.UsrPnlNmData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrPnlNmData.Location = New System.Drawing.Point(32, 88)
        Me.UsrPnlNmData.Name = "UsrPnlNmData"
        Me.UsrPnlNmData.Size = New System.Drawing.Size(128, 24)
        Me.UsrPnlNmData.TabIndex = 4
        Me.UsrPnlNmData.Text = "TEXT"
        Me.UsrPnlNmData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UsrPnlNmData.Visible = False
        '
        'UsrPnlCdData
        '
        Me.UsrPnlCdData.BackColor = System.Drawing.Color.White
        Me.UsrPnlCdData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrPnlCdData.Location = New System.Drawing.Point(8, 48)
        Me.UsrPnlCdData.Name = "UsrPnlCdData"
        Me.UsrPnlCdData.Size = New System.Drawing.Size(40, 16)
        Me.UsrPnlCdData.TabIndex = 3
        Me.UsrPnlCdData.Text = "1"
        Me.UsrPnlCdData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UsrPnlCdData.Visible = False
        '
        'UsrPnlWaku
        '
        Me.UsrPnlWaku.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.UsrPnlWaku.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrPnlWaku.Location = New System.Drawing.Point(64, 424)
        Me.UsrPnlWaku.Name = "UsrPnlWaku"
        Me.UsrPnlWaku.Size = New System.Drawing.Size(56, 24)
        Me.UsrPnlWaku.TabIndex = 2
        Me.UsrPnlWaku.Text = "Label1"
        Me.UsrPnlWaku.Visible = False
        '
        'UsrPnlNmTitle
        '
        Me.UsrPnlNmTitle.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.UsrPnlNmTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrPnlNmTitle.Location = New System.Drawing.Point(56, 16)
        Me.UsrPnlNmTitle.Name = "UsrPnlNmTitle"
        Me.UsrPnlNmTitle.Size = New System.Drawing.Size(96, 24)
        Me.UsrPnlNmTitle.TabIndex = 1
        Me.UsrPnlNmTitle.Text = "操作権限名"
        Me.UsrPnlNmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UsrPnlCdTitle
        '
        Me.UsrPnlCdTitle.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.UsrPnlCdTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrPnlCdTitle.Location = New System.Drawing.Point(0, 8)
        Me.UsrPnlCdTitle.Name = "UsrPnlCdTitle"
        Me.UsrPnlCdTitle.Size = New System.Drawing.Size(40, 16)
        Me.UsrPnlCdTitle.TabIndex = 0
        Me.UsrPnlCdTitle.Text = "コード"
        Me.UsrPnlCdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(64, Byte), CType(0, Byte))
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Guide1)
        Me.Panel1.Location = New System.Drawing.Point(352, 168)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(584, 448)
        Me.Panel1.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ガイド"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Guide1
        '
        Me.Guide1.BackColor = System.Drawing.Color.FromArgb(CType(243, Byte), CType(238, Byte), CType(218, Byte))
        Me.Guide1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Guide1.Location = New System.Drawing.Point(8, 8)
        Me.Guide1.Name = "Guide1"
        Me.Guide1.Size = New System.Drawing.Size(568, 432)
        Me.Guide1.TabIndex = 0
        Me.Guide1.Text = "解説"
        '
        'UsrDataPnl
        '
        Me.UsrDataPnl.Controls.Add(Me.b_ChgPswd)
        Me.UsrDataPnl.Controls.Add(Me.TabControl1)
        Me.UsrDataPnl.Controls.Add(Me.i_m18_name)
        Me.UsrDataPnl.Controls.Add(Me.i_Code)
        Me.UsrDataPnl.Controls.Add(Me.i_m18_password)
        Me.UsrDataPnl.Controls.Add(Me.Label5)
        Me.UsrDataPnl.Controls.Add(Me.Label4)
        Me.UsrDataPnl.Controls.Add(Me.i_Code_ComboBox)
        Me.UsrDataPnl.Controls.Add(Me.Label3)
        Me.UsrDataPnl.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UsrDataPnl.Location = New System.Drawing.Point(184, 88)
        Me.UsrDataPnl.Name = "UsrDataPnl"
        Me.UsrDataPnl.Size = New System.Drawing.Size(832, 608)
        Me.UsrDataPnl.TabIndex = 17
        Me.UsrDataPnl.Visible = False
        '
        'b_ChgPswd
        '
        Me.b_ChgPswd.Image = CType(resources.GetObject("b_ChgPswd.Image"), System.Drawing.Image)
        Me.b_ChgPswd.Location = New System.Drawing.Point(664, 8)
        Me.b_ChgPswd.Name = "b_ChgPswd"
        Me.b_ChgPswd.Size = New System.Drawing.Size(71, 28)
        Me.b_ChgPswd.TabIndex = 22
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.CounterTag)
        Me.TabControl1.Controls.Add(Me.OperationTab)
        Me.TabControl1.Controls.Add(Me.SearchOption)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Location = New System.Drawing.Point(8, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(808, 560)
        Me.TabControl1.TabIndex = 21
        Me.TabControl1.Visible = False
        '
        'CounterTag
        '
        Me.CounterTag.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.CounterTag.Controls.Add(Me.CntPnl)
        Me.CounterTag.Location = New System.Drawing.Point(4, 24)
        Me.CounterTag.Name = "CounterTag"
        Me.CounterTag.Size = New System.Drawing.Size(800, 532)
        Me.CounterTag.TabIndex = 1
        Me.CounterTag.Text = "貸出・返却　設定"
        Me.CounterTag.Visible = False
        '
        'CntPnl
        '
        Me.CntPnl.Controls.Add(Me.CntPnlData2)
        Me.CntPnl.Controls.Add(Me.CntPnlData1)
        Me.CntPnl.Controls.Add(Me.CntPnlWaku)
        Me.CntPnl.Controls.Add(Me.CntPnlTtl2)
        Me.CntPnl.Controls.Add(Me.CntPnlTtl1)
        Me.CntPnl.Location = New System.Drawing.Point(24, 8)
        Me.CntPnl.Name = "CntPnl"
        Me.CntPnl.Size = New System.Drawing.Size(752, 520)
        Me.CntPnl.TabIndex = 0
        '
        'CntPnlData2
        '
        Me.CntPnlData2.BackColor = System.Drawing.Color.LemonChiffon
        Me.CntPnlData2.Location = New System.Drawing.Point(168, 72)
        Me.CntPnlData2.Name = "CntPnlData2"
        Me.CntPnlData2.Size = New System.Drawing.Size(72, 40)
        Me.CntPnlData2.TabIndex = 4
        Me.CntPnlData2.Text = "Label6"
        Me.CntPnlData2.Visible = False
        '
        'CntPnlData1
        '
        Me.CntPnlData1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CntPnlData1.Location = New System.Drawing.Point(72, 72)
        Me.CntPnlData1.Name = "CntPnlData1"
        Me.CntPnlData1.Size = New System.Drawing.Size(72, 40)
        Me.CntPnlData1.TabIndex = 3
        Me.CntPnlData1.Text = "Label6"
        Me.CntPnlData1.Visible = False
        '
        'CntPnlWaku
        '
        Me.CntPnlWaku.BackColor = System.Drawing.Color.FromArgb(CType(64, Byte), CType(64, Byte), CType(64, Byte))
        Me.CntPnlWaku.Location = New System.Drawing.Point(56, 248)
        Me.CntPnlWaku.Name = "CntPnlWaku"
        Me.CntPnlWaku.Size = New System.Drawing.Size(56, 40)
        Me.CntPnlWaku.TabIndex = 2
        Me.CntPnlWaku.Text = "Label8"
        Me.CntPnlWaku.Visible = False
        '
        'CntPnlTtl2
        '
        Me.CntPnlTtl2.BackColor = System.Drawing.Color.Gainsboro
        Me.CntPnlTtl2.Location = New System.Drawing.Point(384, 224)
        Me.CntPnlTtl2.Name = "CntPnlTtl2"
        Me.CntPnlTtl2.Size = New System.Drawing.Size(336, 16)
        Me.CntPnlTtl2.TabIndex = 1
        Me.CntPnlTtl2.Text = "設定内容"
        Me.CntPnlTtl2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntPnlTtl1
        '
        Me.CntPnlTtl1.BackColor = System.Drawing.Color.Gainsboro
        Me.CntPnlTtl1.Location = New System.Drawing.Point(8, 16)
        Me.CntPnlTtl1.Name = "CntPnlTtl1"
        Me.CntPnlTtl1.Size = New System.Drawing.Size(424, 16)
        Me.CntPnlTtl1.TabIndex = 0
        Me.CntPnlTtl1.Text = "設定項目"
        Me.CntPnlTtl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OperationTab
        '
        Me.OperationTab.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.OperationTab.Controls.Add(Me.Label2)
        Me.OperationTab.Controls.Add(Me.lb_m18_menu)
        Me.OperationTab.Controls.Add(Me.cb_m18_menu)
        Me.OperationTab.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OperationTab.Location = New System.Drawing.Point(4, 24)
        Me.OperationTab.Name = "OperationTab"
        Me.OperationTab.Size = New System.Drawing.Size(800, 532)
        Me.OperationTab.TabIndex = 0
        Me.OperationTab.Text = "操作メニュー権限"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label2.Location = New System.Drawing.Point(176, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 32)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'lb_m18_menu
        '
        Me.lb_m18_menu.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.lb_m18_menu.Cursor = System.Windows.Forms.Cursors.Default
        Me.lb_m18_menu.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_m18_menu.Location = New System.Drawing.Point(224, 24)
        Me.lb_m18_menu.Name = "lb_m18_menu"
        Me.lb_m18_menu.Size = New System.Drawing.Size(56, 32)
        Me.lb_m18_menu.TabIndex = 2
        Me.lb_m18_menu.Visible = False
        '
        'cb_m18_menu
        '
        Me.cb_m18_menu.BackColor = System.Drawing.Color.FromArgb(CType(243, Byte), CType(220, Byte), CType(190, Byte))
        Me.cb_m18_menu.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_m18_menu.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_m18_menu.Location = New System.Drawing.Point(120, 96)
        Me.cb_m18_menu.Name = "cb_m18_menu"
        Me.cb_m18_menu.Size = New System.Drawing.Size(184, 24)
        Me.cb_m18_menu.TabIndex = 1
        Me.cb_m18_menu.Text = "CheckBox1"
        Me.cb_m18_menu.Visible = False
        '
        'SearchOption
        '
        Me.SearchOption.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.SearchOption.Controls.Add(Me.Panel3)
        Me.SearchOption.Controls.Add(Me.Panel2)
        Me.SearchOption.Location = New System.Drawing.Point(4, 24)
        Me.SearchOption.Name = "SearchOption"
        Me.SearchOption.Size = New System.Drawing.Size(800, 532)
        Me.SearchOption.TabIndex = 2
        Me.SearchOption.Text = "検索設定　　　　　"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_m18_counter31_1)
        Me.Panel3.Controls.Add(Me.rb_m18_counter31_0)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(16, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(648, 24)
        Me.Panel3.TabIndex = 6
        '
        'rb_m18_counter31_1
        '
        Me.rb_m18_counter31_1.Location = New System.Drawing.Point(464, 0)
        Me.rb_m18_counter31_1.Name = "rb_m18_counter31_1"
        Me.rb_m18_counter31_1.Size = New System.Drawing.Size(152, 24)
        Me.rb_m18_counter31_1.TabIndex = 6
        Me.rb_m18_counter31_1.Text = "貸出者を表示する"
        '
        'rb_m18_counter31_0
        '
        Me.rb_m18_counter31_0.Checked = True
        Me.rb_m18_counter31_0.Location = New System.Drawing.Point(264, 0)
        Me.rb_m18_counter31_0.Name = "rb_m18_counter31_0"
        Me.rb_m18_counter31_0.Size = New System.Drawing.Size(160, 24)
        Me.rb_m18_counter31_0.TabIndex = 5
        Me.rb_m18_counter31_0.TabStop = True
        Me.rb_m18_counter31_0.Text = "貸出者を表示しない"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(240, 24)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "蔵書の検索時に「貸出者」を表示する"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rb_m18_searchflg01_1)
        Me.Panel2.Controls.Add(Me.rb_m18_searchflg01_0)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Location = New System.Drawing.Point(16, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(648, 24)
        Me.Panel2.TabIndex = 5
        '
        'rb_m18_searchflg01_1
        '
        Me.rb_m18_searchflg01_1.Location = New System.Drawing.Point(464, 0)
        Me.rb_m18_searchflg01_1.Name = "rb_m18_searchflg01_1"
        Me.rb_m18_searchflg01_1.Size = New System.Drawing.Size(152, 24)
        Me.rb_m18_searchflg01_1.TabIndex = 6
        Me.rb_m18_searchflg01_1.Text = "不明本を除く"
        '
        'rb_m18_searchflg01_0
        '
        Me.rb_m18_searchflg01_0.Checked = True
        Me.rb_m18_searchflg01_0.Location = New System.Drawing.Point(264, 0)
        Me.rb_m18_searchflg01_0.Name = "rb_m18_searchflg01_0"
        Me.rb_m18_searchflg01_0.Size = New System.Drawing.Size(160, 24)
        Me.rb_m18_searchflg01_0.TabIndex = 5
        Me.rb_m18_searchflg01_0.TabStop = True
        Me.rb_m18_searchflg01_0.Text = "不明本を含める"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(240, 24)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "蔵書の検索に「不明本」を含める"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m18_name
        '
        Me.i_m18_name.Location = New System.Drawing.Point(208, 8)
        Me.i_m18_name.Name = "i_m18_name"
        Me.i_m18_name.Size = New System.Drawing.Size(232, 22)
        Me.i_m18_name.TabIndex = 9
        Me.i_m18_name.Text = ""
        '
        'i_Code
        '
        Me.i_Code.BackColor = System.Drawing.Color.LightGray
        Me.i_Code.Location = New System.Drawing.Point(64, 8)
        Me.i_Code.Name = "i_Code"
        Me.i_Code.Size = New System.Drawing.Size(48, 24)
        Me.i_Code.TabIndex = 8
        Me.i_Code.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.i_Code.Visible = False
        '
        'i_m18_password
        '
        Me.i_m18_password.BackColor = System.Drawing.Color.Gainsboro
        Me.i_m18_password.Location = New System.Drawing.Point(512, 8)
        Me.i_m18_password.Name = "i_m18_password"
        Me.i_m18_password.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.i_m18_password.ReadOnly = True
        Me.i_m18_password.Size = New System.Drawing.Size(136, 22)
        Me.i_m18_password.TabIndex = 6
        Me.i_m18_password.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(448, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "パスワード"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(120, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "操作権限名"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_Code_ComboBox
        '
        Me.i_Code_ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_Code_ComboBox.Location = New System.Drawing.Point(64, 8)
        Me.i_Code_ComboBox.Name = "i_Code_ComboBox"
        Me.i_Code_ComboBox.Size = New System.Drawing.Size(48, 23)
        Me.i_Code_ComboBox.TabIndex = 2
        Me.i_Code_ComboBox.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "コード"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys700_02
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.UsrDataPnl)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.UsrPnl)
        Me.Controls.Add(Me.Sys702Menu03)
        Me.Controls.Add(Me.Sys702Menu02)
        Me.Controls.Add(Me.Sys702Menu01)
        Me.Controls.Add(Me.Sys702Menu08)
        Me.Name = "Sys700_02"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.UsrPnl.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.UsrDataPnl.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.CounterTag.ResumeLayout(False)
        Me.CntPnl.ResumeLayout(False)
        Me.OperationTab.ResumeLayout(False)
        Me.SearchOption.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

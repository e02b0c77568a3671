Partial Class Sys400_08

    Friend WithEvents Sys408Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents bt_RankUserList As System.Windows.Forms.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_DataList1 As System.Windows.Forms.VScrollBar
    Friend WithEvents pnl_DataList1 As System.Windows.Forms.Panel
    Friend WithEvents l1_lend As System.Windows.Forms.Label
    Friend WithEvents l1_m22_number As System.Windows.Forms.Label
    Friend WithEvents l1_m02_code As System.Windows.Forms.Label
    Friend WithEvents l1_m01_code As System.Windows.Forms.Label
    Friend WithEvents l1_m22_name As System.Windows.Forms.Label
    Friend WithEvents l1_m22_code As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bt1_refresh As System.Windows.Forms.Button
    Friend WithEvents i1_CountE As System.Windows.Forms.TextBox
    Friend WithEvents i1_CountS As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cb1_class As System.Windows.Forms.ComboBox
    Friend WithEvents l1_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb1_Order_YCN As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb1_grade As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents l1_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents l1_wakudata As System.Windows.Forms.Label
    Friend WithEvents PatDt As System.Windows.Forms.Panel
    Friend WithEvents PatDtNone As System.Windows.Forms.Panel
    Friend WithEvents bt_SelImage As System.Windows.Forms.Button
    Friend WithEvents PatDt_f As System.Windows.Forms.Label
    Friend WithEvents PatDt_h As System.Windows.Forms.Label
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cb_With_m30_code As System.Windows.Forms.CheckBox
    Friend WithEvents bt_RankUserFileOut As System.Windows.Forms.Button

    'UserControl は、コンポーネント一覧をクリーンアップするために、dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_08))
        Me.Sys408Menu08 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.bt_RankUserList = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.VScrlBar_DataList1 = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList1 = New System.Windows.Forms.Panel
        Me.l1_lend = New System.Windows.Forms.Label
        Me.l1_m22_number = New System.Windows.Forms.Label
        Me.l1_m02_code = New System.Windows.Forms.Label
        Me.l1_m01_code = New System.Windows.Forms.Label
        Me.l1_m22_name = New System.Windows.Forms.Label
        Me.l1_m22_code = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt1_refresh = New System.Windows.Forms.Button
        Me.i1_CountE = New System.Windows.Forms.TextBox
        Me.i1_CountS = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.cb1_class = New System.Windows.Forms.ComboBox
        Me.l1_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.cb1_Order_YCN = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb1_grade = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l1_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cb_With_m30_code = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.l1_wakudata = New System.Windows.Forms.Label
        Me.PatDt = New System.Windows.Forms.Panel
        Me.PatDtNone = New System.Windows.Forms.Panel
        Me.PatDt_f = New System.Windows.Forms.Label
        Me.PatDt_h = New System.Windows.Forms.Label
        Me.bt_SelImage = New System.Windows.Forms.Button
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.bt_RankUserFileOut = New System.Windows.Forms.Button
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnl_DataList1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PatDt.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys408Menu08
        '
        Me.Sys408Menu08.Image = CType(resources.GetObject("Sys408Menu08.Image"), System.Drawing.Image)
        Me.Sys408Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys408Menu08.Name = "Sys408Menu08"
        Me.Sys408Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys408Menu08.TabIndex = 14
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(368, 40)
        Me.Label19.TabIndex = 115
        Me.Label19.Text = "読書記録"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.bt_RankUserFileOut)
        Me.Panel3.Controls.Add(Me.bt_RankUserList)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.VScrlBar_DataList1)
        Me.Panel3.Controls.Add(Me.pnl_DataList1)
        Me.Panel3.Location = New System.Drawing.Point(8, 208)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(648, 512)
        Me.Panel3.TabIndex = 114
        '
        'bt_RankUserList
        '
        Me.bt_RankUserList.BackColor = System.Drawing.SystemColors.Control
        Me.bt_RankUserList.Location = New System.Drawing.Point(16, 8)
        Me.bt_RankUserList.Name = "bt_RankUserList"
        Me.bt_RankUserList.Size = New System.Drawing.Size(112, 24)
        Me.bt_RankUserList.TabIndex = 9
        Me.bt_RankUserList.Text = "読書記録印刷"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Label11)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.Label14)
        Me.Panel5.Controls.Add(Me.Label15)
        Me.Panel5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel5.Location = New System.Drawing.Point(16, 40)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(608, 17)
        Me.Panel5.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(528, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 15)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "貸出数"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(128, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 15)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "番"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(64, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 15)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "組"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(1, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(62, 15)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "年"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(272, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(255, 15)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "利用者名"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(192, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 15)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "利用者番号"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrlBar_DataList1
        '
        Me.VScrlBar_DataList1.Location = New System.Drawing.Point(624, 56)
        Me.VScrlBar_DataList1.Name = "VScrlBar_DataList1"
        Me.VScrlBar_DataList1.Size = New System.Drawing.Size(16, 392)
        Me.VScrlBar_DataList1.TabIndex = 4
        '
        'pnl_DataList1
        '
        Me.pnl_DataList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList1.Controls.Add(Me.l1_lend)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_number)
        Me.pnl_DataList1.Controls.Add(Me.l1_m02_code)
        Me.pnl_DataList1.Controls.Add(Me.l1_m01_code)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_name)
        Me.pnl_DataList1.Controls.Add(Me.l1_m22_code)
        Me.pnl_DataList1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList1.Location = New System.Drawing.Point(16, 56)
        Me.pnl_DataList1.Name = "pnl_DataList1"
        Me.pnl_DataList1.Size = New System.Drawing.Size(608, 392)
        Me.pnl_DataList1.TabIndex = 3
        '
        'l1_lend
        '
        Me.l1_lend.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_lend.Location = New System.Drawing.Point(528, 8)
        Me.l1_lend.Name = "l1_lend"
        Me.l1_lend.Size = New System.Drawing.Size(79, 15)
        Me.l1_lend.TabIndex = 18
        Me.l1_lend.Text = "貸出数"
        Me.l1_lend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_lend.Visible = False
        '
        'l1_m22_number
        '
        Me.l1_m22_number.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_number.Location = New System.Drawing.Point(128, 8)
        Me.l1_m22_number.Name = "l1_m22_number"
        Me.l1_m22_number.Size = New System.Drawing.Size(63, 15)
        Me.l1_m22_number.TabIndex = 16
        Me.l1_m22_number.Text = "番"
        Me.l1_m22_number.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_number.Visible = False
        '
        'l1_m02_code
        '
        Me.l1_m02_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m02_code.Location = New System.Drawing.Point(64, 8)
        Me.l1_m02_code.Name = "l1_m02_code"
        Me.l1_m02_code.Size = New System.Drawing.Size(63, 15)
        Me.l1_m02_code.TabIndex = 15
        Me.l1_m02_code.Text = "組"
        Me.l1_m02_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m02_code.Visible = False
        '
        'l1_m01_code
        '
        Me.l1_m01_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m01_code.Location = New System.Drawing.Point(1, 8)
        Me.l1_m01_code.Name = "l1_m01_code"
        Me.l1_m01_code.Size = New System.Drawing.Size(62, 15)
        Me.l1_m01_code.TabIndex = 14
        Me.l1_m01_code.Text = "年"
        Me.l1_m01_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m01_code.Visible = False
        '
        'l1_m22_name
        '
        Me.l1_m22_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_name.Location = New System.Drawing.Point(272, 8)
        Me.l1_m22_name.Name = "l1_m22_name"
        Me.l1_m22_name.Size = New System.Drawing.Size(255, 15)
        Me.l1_m22_name.TabIndex = 3
        Me.l1_m22_name.Text = "利用者名"
        Me.l1_m22_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_name.Visible = False
        '
        'l1_m22_code
        '
        Me.l1_m22_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l1_m22_code.Location = New System.Drawing.Point(192, 8)
        Me.l1_m22_code.Name = "l1_m22_code"
        Me.l1_m22_code.Size = New System.Drawing.Size(79, 15)
        Me.l1_m22_code.TabIndex = 2
        Me.l1_m22_code.Text = "利用者番号"
        Me.l1_m22_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l1_m22_code.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt1_refresh)
        Me.Panel1.Controls.Add(Me.i1_CountE)
        Me.Panel1.Controls.Add(Me.i1_CountS)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.cb1_class)
        Me.Panel1.Controls.Add(Me.l1_DateTimeE)
        Me.Panel1.Controls.Add(Me.cb1_Order_YCN)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cb1_grade)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.l1_DateTimeS)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(56, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 128)
        Me.Panel1.TabIndex = 113
        '
        'bt1_refresh
        '
        Me.bt1_refresh.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_refresh.Enabled = False
        Me.bt1_refresh.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt1_refresh.Location = New System.Drawing.Point(120, 72)
        Me.bt1_refresh.Name = "bt1_refresh"
        Me.bt1_refresh.Size = New System.Drawing.Size(64, 24)
        Me.bt1_refresh.TabIndex = 26
        Me.bt1_refresh.Text = "表示更新"
        '
        'i1_CountE
        '
        Me.i1_CountE.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i1_CountE.Location = New System.Drawing.Point(304, 72)
        Me.i1_CountE.Name = "i1_CountE"
        Me.i1_CountE.Size = New System.Drawing.Size(56, 20)
        Me.i1_CountE.TabIndex = 25
        Me.i1_CountE.Text = ""
        '
        'i1_CountS
        '
        Me.i1_CountS.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i1_CountS.Location = New System.Drawing.Point(216, 72)
        Me.i1_CountS.Name = "i1_CountS"
        Me.i1_CountS.Size = New System.Drawing.Size(56, 20)
        Me.i1_CountS.TabIndex = 24
        Me.i1_CountS.Text = "1"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(280, 72)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 22)
        Me.Label32.TabIndex = 23
        Me.Label32.Text = "～"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Label33.Location = New System.Drawing.Point(40, 72)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(96, 22)
        Me.Label33.TabIndex = 22
        Me.Label33.Text = "貸出回数"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_class
        '
        Me.cb1_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_class.Location = New System.Drawing.Point(296, 40)
        Me.cb1_class.Name = "cb1_class"
        Me.cb1_class.Size = New System.Drawing.Size(144, 23)
        Me.cb1_class.TabIndex = 5
        '
        'l1_DateTimeE
        '
        Me.l1_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l1_DateTimeE.Name = "l1_DateTimeE"
        Me.l1_DateTimeE.Size = New System.Drawing.Size(144, 22)
        Me.l1_DateTimeE.TabIndex = 13
        Me.l1_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'cb1_Order_YCN
        '
        Me.cb1_Order_YCN.Location = New System.Drawing.Point(376, 72)
        Me.cb1_Order_YCN.Name = "cb1_Order_YCN"
        Me.cb1_Order_YCN.Size = New System.Drawing.Size(152, 22)
        Me.cb1_Order_YCN.TabIndex = 11
        Me.cb1_Order_YCN.Text = "年組番の順に表示"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(440, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 22)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(280, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "年"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_grade
        '
        Me.cb1_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb1_grade.Name = "cb1_grade"
        Me.cb1_grade.Size = New System.Drawing.Size(144, 23)
        Me.cb1_grade.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "学年・クラス"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l1_DateTimeS
        '
        Me.l1_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l1_DateTimeS.Name = "l1_DateTimeS"
        Me.l1_DateTimeS.Size = New System.Drawing.Size(144, 22)
        Me.l1_DateTimeS.TabIndex = 1
        Me.l1_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "貸出日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.l1_wakudata)
        Me.Panel2.Controls.Add(Me.PatDt)
        Me.Panel2.Controls.Add(Me.bt_SelImage)
        Me.Panel2.Location = New System.Drawing.Point(664, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(336, 648)
        Me.Panel2.TabIndex = 116
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cb_With_m30_code)
        Me.Panel4.Location = New System.Drawing.Point(48, 112)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(256, 184)
        Me.Panel4.TabIndex = 23
        '
        'cb_With_m30_code
        '
        Me.cb_With_m30_code.Location = New System.Drawing.Point(32, 152)
        Me.cb_With_m30_code.Name = "cb_With_m30_code"
        Me.cb_With_m30_code.Size = New System.Drawing.Size(192, 24)
        Me.cb_With_m30_code.TabIndex = 0
        Me.cb_With_m30_code.Text = "蔵書番号を印刷する"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(104, 624)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "枠ファイル名："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l1_wakudata
        '
        Me.l1_wakudata.Location = New System.Drawing.Point(176, 624)
        Me.l1_wakudata.Name = "l1_wakudata"
        Me.l1_wakudata.Size = New System.Drawing.Size(136, 16)
        Me.l1_wakudata.TabIndex = 21
        Me.l1_wakudata.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PatDt
        '
        Me.PatDt.BackColor = System.Drawing.Color.White
        Me.PatDt.Controls.Add(Me.PatDtNone)
        Me.PatDt.Controls.Add(Me.PatDt_f)
        Me.PatDt.Controls.Add(Me.PatDt_h)
        Me.PatDt.Location = New System.Drawing.Point(104, 320)
        Me.PatDt.Name = "PatDt"
        Me.PatDt.Size = New System.Drawing.Size(210, 306)
        Me.PatDt.TabIndex = 10
        '
        'PatDtNone
        '
        Me.PatDtNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PatDtNone.Location = New System.Drawing.Point(32, 64)
        Me.PatDtNone.Name = "PatDtNone"
        Me.PatDtNone.Size = New System.Drawing.Size(120, 160)
        Me.PatDtNone.TabIndex = 6
        Me.PatDtNone.Visible = False
        '
        'PatDt_f
        '
        Me.PatDt_f.Location = New System.Drawing.Point(0, 294)
        Me.PatDt_f.Name = "PatDt_f"
        Me.PatDt_f.Size = New System.Drawing.Size(210, 12)
        Me.PatDt_f.TabIndex = 7
        '
        'PatDt_h
        '
        Me.PatDt_h.Location = New System.Drawing.Point(0, 0)
        Me.PatDt_h.Name = "PatDt_h"
        Me.PatDt_h.Size = New System.Drawing.Size(210, 24)
        Me.PatDt_h.TabIndex = 0
        '
        'bt_SelImage
        '
        Me.bt_SelImage.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelImage.Location = New System.Drawing.Point(16, 312)
        Me.bt_SelImage.Name = "bt_SelImage"
        Me.bt_SelImage.Size = New System.Drawing.Size(72, 32)
        Me.bt_SelImage.TabIndex = 9
        Me.bt_SelImage.Text = "枠選択"
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.eNormal
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(672, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 117
        '
        'bt_RankUserFileOut
        '
        Me.bt_RankUserFileOut.BackColor = System.Drawing.SystemColors.Control
        Me.bt_RankUserFileOut.Location = New System.Drawing.Point(136, 8)
        Me.bt_RankUserFileOut.Name = "bt_RankUserFileOut"
        Me.bt_RankUserFileOut.Size = New System.Drawing.Size(160, 24)
        Me.bt_RankUserFileOut.TabIndex = 10
        Me.bt_RankUserFileOut.Text = "読書記録ファイル出力"
        '
        'Sys400_08
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys408Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys400_08"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.pnl_DataList1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PatDt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

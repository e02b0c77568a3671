Partial Class Sys400_09
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使って変更してください。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_09))
        Me.Sys409Menu08 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabClassNDC = New System.Windows.Forms.TabPage
        Me.bt1_ClassNDC = New System.Windows.Forms.Button
        Me.Pnl_Inp1 = New System.Windows.Forms.Panel
        Me.cb1_CountAll = New System.Windows.Forms.CheckBox
        Me.cb1_CountK = New System.Windows.Forms.CheckBox
        Me.cb1_CountE = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cb1_class = New System.Windows.Forms.ComboBox
        Me.l1_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb1_grade = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l1_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPersonNDC = New System.Windows.Forms.TabPage
        Me.bt2_PersonNDC = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cb2_PrintNotAll = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cb2_CountAll = New System.Windows.Forms.CheckBox
        Me.cb2_CountK = New System.Windows.Forms.CheckBox
        Me.cb2_CountE = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cb2_class = New System.Windows.Forms.ComboBox
        Me.l2_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb2_grade = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.l2_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabSexDay = New System.Windows.Forms.TabPage
        Me.bt3_SexDay = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cb3_NotDispZero = New System.Windows.Forms.CheckBox
        Me.cb3_CountAll = New System.Windows.Forms.CheckBox
        Me.cb3_CountK = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cb3_CountE = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cb3_class = New System.Windows.Forms.ComboBox
        Me.l3_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.cb3_grade = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.l3_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label19 = New System.Windows.Forms.Label
        Me.TabClassMonth = New System.Windows.Forms.TabPage
        Me.bt4_ClassMonth = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cb4_CountE = New System.Windows.Forms.CheckBox
        Me.cb4_NotDispZero = New System.Windows.Forms.CheckBox
        Me.cb4_CountAll = New System.Windows.Forms.CheckBox
        Me.cb4_CountK = New System.Windows.Forms.CheckBox
        Me.l4_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.cb4_class = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.cb4_grade = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.l4_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label24 = New System.Windows.Forms.Label
        Me.TabPersonMonth = New System.Windows.Forms.TabPage
        Me.bt5_PersonMonth = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cb5_CountE = New System.Windows.Forms.CheckBox
        Me.cb5_NotDispZero = New System.Windows.Forms.CheckBox
        Me.cb5_CountAll = New System.Windows.Forms.CheckBox
        Me.cb5_CountK = New System.Windows.Forms.CheckBox
        Me.cb5_class = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.cb5_grade = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.l5_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label28 = New System.Windows.Forms.Label
        Me.l5_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.Label29 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabClassNDC.SuspendLayout()
        Me.Pnl_Inp1.SuspendLayout()
        Me.TabPersonNDC.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabSexDay.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabClassMonth.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPersonMonth.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys409Menu08
        '
        Me.Sys409Menu08.Image = CType(resources.GetObject("Sys409Menu08.Image"), System.Drawing.Image)
        Me.Sys409Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys409Menu08.Name = "Sys409Menu08"
        Me.Sys409Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys409Menu08.TabIndex = 15
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabClassNDC)
        Me.TabControl1.Controls.Add(Me.TabPersonNDC)
        Me.TabControl1.Controls.Add(Me.TabSexDay)
        Me.TabControl1.Controls.Add(Me.TabClassMonth)
        Me.TabControl1.Controls.Add(Me.TabPersonMonth)
        Me.TabControl1.Location = New System.Drawing.Point(16, 80)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(944, 400)
        Me.TabControl1.TabIndex = 16
        '
        'TabClassNDC
        '
        Me.TabClassNDC.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.TabClassNDC.Controls.Add(Me.bt1_ClassNDC)
        Me.TabClassNDC.Controls.Add(Me.Pnl_Inp1)
        Me.TabClassNDC.Location = New System.Drawing.Point(4, 21)
        Me.TabClassNDC.Name = "TabClassNDC"
        Me.TabClassNDC.Size = New System.Drawing.Size(936, 375)
        Me.TabClassNDC.TabIndex = 0
        Me.TabClassNDC.Text = "クラス・分類別"
        '
        'bt1_ClassNDC
        '
        Me.bt1_ClassNDC.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_ClassNDC.Location = New System.Drawing.Point(496, 8)
        Me.bt1_ClassNDC.Name = "bt1_ClassNDC"
        Me.bt1_ClassNDC.Size = New System.Drawing.Size(112, 24)
        Me.bt1_ClassNDC.TabIndex = 18
        Me.bt1_ClassNDC.Text = "集計印刷"
        '
        'Pnl_Inp1
        '
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountAll)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountK)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountE)
        Me.Pnl_Inp1.Controls.Add(Me.Label8)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_class)
        Me.Pnl_Inp1.Controls.Add(Me.l1_DateTimeE)
        Me.Pnl_Inp1.Controls.Add(Me.Label5)
        Me.Pnl_Inp1.Controls.Add(Me.Label4)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_grade)
        Me.Pnl_Inp1.Controls.Add(Me.Label3)
        Me.Pnl_Inp1.Controls.Add(Me.Label2)
        Me.Pnl_Inp1.Controls.Add(Me.l1_DateTimeS)
        Me.Pnl_Inp1.Controls.Add(Me.Label1)
        Me.Pnl_Inp1.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_Inp1.Name = "Pnl_Inp1"
        Me.Pnl_Inp1.Size = New System.Drawing.Size(480, 152)
        Me.Pnl_Inp1.TabIndex = 17
        '
        'cb1_CountAll
        '
        Me.cb1_CountAll.Location = New System.Drawing.Point(144, 120)
        Me.cb1_CountAll.Name = "cb1_CountAll"
        Me.cb1_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb1_CountAll.TabIndex = 17
        Me.cb1_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        Me.cb1_CountAll.Visible = False
        '
        'cb1_CountK
        '
        Me.cb1_CountK.Checked = True
        Me.cb1_CountK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountK.Location = New System.Drawing.Point(144, 96)
        Me.cb1_CountK.Name = "cb1_CountK"
        Me.cb1_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountK.TabIndex = 16
        Me.cb1_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        '
        'cb1_CountE
        '
        Me.cb1_CountE.Checked = True
        Me.cb1_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountE.Location = New System.Drawing.Point(144, 72)
        Me.cb1_CountE.Name = "cb1_CountE"
        Me.cb1_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountE.TabIndex = 15
        Me.cb1_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 22)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "分類の選択"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_class
        '
        Me.cb1_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_class.Location = New System.Drawing.Point(296, 40)
        Me.cb1_class.Name = "cb1_class"
        Me.cb1_class.Size = New System.Drawing.Size(144, 20)
        Me.cb1_class.TabIndex = 5
        '
        'l1_DateTimeE
        '
        Me.l1_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l1_DateTimeE.Name = "l1_DateTimeE"
        Me.l1_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l1_DateTimeE.TabIndex = 13
        Me.l1_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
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
        Me.cb1_grade.Size = New System.Drawing.Size(144, 20)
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
        Me.l1_DateTimeS.Size = New System.Drawing.Size(144, 19)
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
        'TabPersonNDC
        '
        Me.TabPersonNDC.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.TabPersonNDC.Controls.Add(Me.bt2_PersonNDC)
        Me.TabPersonNDC.Controls.Add(Me.Panel1)
        Me.TabPersonNDC.Location = New System.Drawing.Point(4, 21)
        Me.TabPersonNDC.Name = "TabPersonNDC"
        Me.TabPersonNDC.Size = New System.Drawing.Size(936, 375)
        Me.TabPersonNDC.TabIndex = 1
        Me.TabPersonNDC.Text = "個人・分類別"
        '
        'bt2_PersonNDC
        '
        Me.bt2_PersonNDC.BackColor = System.Drawing.SystemColors.Control
        Me.bt2_PersonNDC.Location = New System.Drawing.Point(496, 8)
        Me.bt2_PersonNDC.Name = "bt2_PersonNDC"
        Me.bt2_PersonNDC.Size = New System.Drawing.Size(112, 24)
        Me.bt2_PersonNDC.TabIndex = 19
        Me.bt2_PersonNDC.Text = "集計印刷"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cb2_PrintNotAll)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.cb2_CountAll)
        Me.Panel1.Controls.Add(Me.cb2_CountK)
        Me.Panel1.Controls.Add(Me.cb2_CountE)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.cb2_class)
        Me.Panel1.Controls.Add(Me.l2_DateTimeE)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.cb2_grade)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.l2_DateTimeS)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(480, 232)
        Me.Panel1.TabIndex = 18
        '
        'cb2_PrintNotAll
        '
        Me.cb2_PrintNotAll.Location = New System.Drawing.Point(144, 72)
        Me.cb2_PrintNotAll.Name = "cb2_PrintNotAll"
        Me.cb2_PrintNotAll.Size = New System.Drawing.Size(192, 24)
        Me.cb2_PrintNotAll.TabIndex = 19
        Me.cb2_PrintNotAll.Text = "集計は０を印刷しない"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(40, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 22)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "出力の対象"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_CountAll
        '
        Me.cb2_CountAll.Location = New System.Drawing.Point(144, 152)
        Me.cb2_CountAll.Name = "cb2_CountAll"
        Me.cb2_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb2_CountAll.TabIndex = 17
        Me.cb2_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        Me.cb2_CountAll.Visible = False
        '
        'cb2_CountK
        '
        Me.cb2_CountK.Checked = True
        Me.cb2_CountK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2_CountK.Location = New System.Drawing.Point(144, 128)
        Me.cb2_CountK.Name = "cb2_CountK"
        Me.cb2_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb2_CountK.TabIndex = 16
        Me.cb2_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        '
        'cb2_CountE
        '
        Me.cb2_CountE.Checked = True
        Me.cb2_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb2_CountE.Location = New System.Drawing.Point(144, 104)
        Me.cb2_CountE.Name = "cb2_CountE"
        Me.cb2_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb2_CountE.TabIndex = 15
        Me.cb2_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(40, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 22)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "分類の選択"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_class
        '
        Me.cb2_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_class.Location = New System.Drawing.Point(296, 40)
        Me.cb2_class.Name = "cb2_class"
        Me.cb2_class.Size = New System.Drawing.Size(144, 20)
        Me.cb2_class.TabIndex = 5
        '
        'l2_DateTimeE
        '
        Me.l2_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l2_DateTimeE.Name = "l2_DateTimeE"
        Me.l2_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeE.TabIndex = 13
        Me.l2_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(440, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 22)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "組"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(280, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 22)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "年"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb2_grade
        '
        Me.cb2_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb2_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb2_grade.Name = "cb2_grade"
        Me.cb2_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb2_grade.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(40, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 22)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "学年・クラス"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(280, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 22)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "～"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l2_DateTimeS
        '
        Me.l2_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l2_DateTimeS.Name = "l2_DateTimeS"
        Me.l2_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l2_DateTimeS.TabIndex = 1
        Me.l2_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(40, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 22)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "貸出日"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabSexDay
        '
        Me.TabSexDay.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.TabSexDay.Controls.Add(Me.bt3_SexDay)
        Me.TabSexDay.Controls.Add(Me.Panel2)
        Me.TabSexDay.Location = New System.Drawing.Point(4, 21)
        Me.TabSexDay.Name = "TabSexDay"
        Me.TabSexDay.Size = New System.Drawing.Size(936, 375)
        Me.TabSexDay.TabIndex = 2
        Me.TabSexDay.Text = "性別・日別"
        '
        'bt3_SexDay
        '
        Me.bt3_SexDay.BackColor = System.Drawing.SystemColors.Control
        Me.bt3_SexDay.Location = New System.Drawing.Point(496, 8)
        Me.bt3_SexDay.Name = "bt3_SexDay"
        Me.bt3_SexDay.Size = New System.Drawing.Size(112, 24)
        Me.bt3_SexDay.TabIndex = 20
        Me.bt3_SexDay.Text = "集計印刷"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cb3_NotDispZero)
        Me.Panel2.Controls.Add(Me.cb3_CountAll)
        Me.Panel2.Controls.Add(Me.cb3_CountK)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.cb3_CountE)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.cb3_class)
        Me.Panel2.Controls.Add(Me.l3_DateTimeE)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.cb3_grade)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.l3_DateTimeS)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(480, 264)
        Me.Panel2.TabIndex = 19
        '
        'cb3_NotDispZero
        '
        Me.cb3_NotDispZero.Location = New System.Drawing.Point(144, 160)
        Me.cb3_NotDispZero.Name = "cb3_NotDispZero"
        Me.cb3_NotDispZero.Size = New System.Drawing.Size(192, 24)
        Me.cb3_NotDispZero.TabIndex = 20
        Me.cb3_NotDispZero.Text = "集計が「0」の時は表示しない"
        Me.cb3_NotDispZero.Visible = False
        '
        'cb3_CountAll
        '
        Me.cb3_CountAll.Location = New System.Drawing.Point(144, 208)
        Me.cb3_CountAll.Name = "cb3_CountAll"
        Me.cb3_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb3_CountAll.TabIndex = 19
        Me.cb3_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        Me.cb3_CountAll.Visible = False
        '
        'cb3_CountK
        '
        Me.cb3_CountK.Location = New System.Drawing.Point(144, 184)
        Me.cb3_CountK.Name = "cb3_CountK"
        Me.cb3_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb3_CountK.TabIndex = 18
        Me.cb3_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        Me.cb3_CountK.Visible = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(255, 192, 192)
        Me.Label20.Location = New System.Drawing.Point(32, 104)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(424, 32)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "性別が設定されていない場合（不明）の場合は合計のみ出力されます。"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cb3_CountE
        '
        Me.cb3_CountE.Checked = True
        Me.cb3_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb3_CountE.Location = New System.Drawing.Point(144, 72)
        Me.cb3_CountE.Name = "cb3_CountE"
        Me.cb3_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb3_CountE.TabIndex = 15
        Me.cb3_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(40, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 22)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "分類の選択"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb3_class
        '
        Me.cb3_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb3_class.Location = New System.Drawing.Point(296, 40)
        Me.cb3_class.Name = "cb3_class"
        Me.cb3_class.Size = New System.Drawing.Size(144, 20)
        Me.cb3_class.TabIndex = 5
        '
        'l3_DateTimeE
        '
        Me.l3_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l3_DateTimeE.Name = "l3_DateTimeE"
        Me.l3_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l3_DateTimeE.TabIndex = 13
        Me.l3_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(440, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 22)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "組"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(280, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 22)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "年"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb3_grade
        '
        Me.cb3_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb3_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb3_grade.Name = "cb3_grade"
        Me.cb3_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb3_grade.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(40, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 22)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "学年・クラス"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(280, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(16, 22)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "～"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l3_DateTimeS
        '
        Me.l3_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l3_DateTimeS.Name = "l3_DateTimeS"
        Me.l3_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l3_DateTimeS.TabIndex = 1
        Me.l3_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(40, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 22)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "貸出日"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabClassMonth
        '
        Me.TabClassMonth.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.TabClassMonth.Controls.Add(Me.bt4_ClassMonth)
        Me.TabClassMonth.Controls.Add(Me.Panel3)
        Me.TabClassMonth.Location = New System.Drawing.Point(4, 21)
        Me.TabClassMonth.Name = "TabClassMonth"
        Me.TabClassMonth.Size = New System.Drawing.Size(936, 375)
        Me.TabClassMonth.TabIndex = 3
        Me.TabClassMonth.Text = "クラス・月別"
        '
        'bt4_ClassMonth
        '
        Me.bt4_ClassMonth.BackColor = System.Drawing.SystemColors.Control
        Me.bt4_ClassMonth.Location = New System.Drawing.Point(496, 8)
        Me.bt4_ClassMonth.Name = "bt4_ClassMonth"
        Me.bt4_ClassMonth.Size = New System.Drawing.Size(112, 24)
        Me.bt4_ClassMonth.TabIndex = 22
        Me.bt4_ClassMonth.Text = "集計印刷"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cb4_CountE)
        Me.Panel3.Controls.Add(Me.cb4_NotDispZero)
        Me.Panel3.Controls.Add(Me.cb4_CountAll)
        Me.Panel3.Controls.Add(Me.cb4_CountK)
        Me.Panel3.Controls.Add(Me.l4_DateTimeE)
        Me.Panel3.Controls.Add(Me.cb4_class)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.cb4_grade)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.l4_DateTimeS)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Location = New System.Drawing.Point(8, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(480, 168)
        Me.Panel3.TabIndex = 21
        '
        'cb4_CountE
        '
        Me.cb4_CountE.Location = New System.Drawing.Point(144, 72)
        Me.cb4_CountE.Name = "cb4_CountE"
        Me.cb4_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb4_CountE.TabIndex = 31
        Me.cb4_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        Me.cb4_CountE.Visible = False
        '
        'cb4_NotDispZero
        '
        Me.cb4_NotDispZero.Location = New System.Drawing.Point(144, 96)
        Me.cb4_NotDispZero.Name = "cb4_NotDispZero"
        Me.cb4_NotDispZero.Size = New System.Drawing.Size(192, 24)
        Me.cb4_NotDispZero.TabIndex = 30
        Me.cb4_NotDispZero.Text = "集計が「0」の時は表示しない"
        Me.cb4_NotDispZero.Visible = False
        '
        'cb4_CountAll
        '
        Me.cb4_CountAll.Location = New System.Drawing.Point(144, 144)
        Me.cb4_CountAll.Name = "cb4_CountAll"
        Me.cb4_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb4_CountAll.TabIndex = 29
        Me.cb4_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        Me.cb4_CountAll.Visible = False
        '
        'cb4_CountK
        '
        Me.cb4_CountK.Location = New System.Drawing.Point(144, 120)
        Me.cb4_CountK.Name = "cb4_CountK"
        Me.cb4_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb4_CountK.TabIndex = 28
        Me.cb4_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        Me.cb4_CountK.Visible = False
        '
        'l4_DateTimeE
        '
        Me.l4_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l4_DateTimeE.Name = "l4_DateTimeE"
        Me.l4_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l4_DateTimeE.TabIndex = 14
        Me.l4_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        Me.l4_DateTimeE.Visible = False
        '
        'cb4_class
        '
        Me.cb4_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb4_class.Location = New System.Drawing.Point(296, 40)
        Me.cb4_class.Name = "cb4_class"
        Me.cb4_class.Size = New System.Drawing.Size(144, 20)
        Me.cb4_class.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(440, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 22)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "組"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(280, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 22)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "年"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb4_grade
        '
        Me.cb4_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb4_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb4_grade.Name = "cb4_grade"
        Me.cb4_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb4_grade.TabIndex = 4
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(40, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(96, 22)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "学年・クラス"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l4_DateTimeS
        '
        Me.l4_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l4_DateTimeS.Name = "l4_DateTimeS"
        Me.l4_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l4_DateTimeS.TabIndex = 1
        Me.l4_DateTimeS.Value = New Date(2006, 1, 1, 0, 0, 0, 0)
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(40, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(96, 22)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "貸出日"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPersonMonth
        '
        Me.TabPersonMonth.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.TabPersonMonth.Controls.Add(Me.bt5_PersonMonth)
        Me.TabPersonMonth.Controls.Add(Me.Panel4)
        Me.TabPersonMonth.Location = New System.Drawing.Point(4, 21)
        Me.TabPersonMonth.Name = "TabPersonMonth"
        Me.TabPersonMonth.Size = New System.Drawing.Size(936, 375)
        Me.TabPersonMonth.TabIndex = 4
        Me.TabPersonMonth.Text = "個人・月別"
        '
        'bt5_PersonMonth
        '
        Me.bt5_PersonMonth.BackColor = System.Drawing.SystemColors.Control
        Me.bt5_PersonMonth.Location = New System.Drawing.Point(496, 8)
        Me.bt5_PersonMonth.Name = "bt5_PersonMonth"
        Me.bt5_PersonMonth.Size = New System.Drawing.Size(112, 24)
        Me.bt5_PersonMonth.TabIndex = 26
        Me.bt5_PersonMonth.Text = "集計印刷"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cb5_CountE)
        Me.Panel4.Controls.Add(Me.cb5_NotDispZero)
        Me.Panel4.Controls.Add(Me.cb5_CountAll)
        Me.Panel4.Controls.Add(Me.cb5_CountK)
        Me.Panel4.Controls.Add(Me.cb5_class)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.cb5_grade)
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.l5_DateTimeS)
        Me.Panel4.Controls.Add(Me.Label28)
        Me.Panel4.Controls.Add(Me.l5_DateTimeE)
        Me.Panel4.Location = New System.Drawing.Point(8, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(480, 184)
        Me.Panel4.TabIndex = 25
        '
        'cb5_CountE
        '
        Me.cb5_CountE.Location = New System.Drawing.Point(136, 72)
        Me.cb5_CountE.Name = "cb5_CountE"
        Me.cb5_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb5_CountE.TabIndex = 31
        Me.cb5_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        Me.cb5_CountE.Visible = False
        '
        'cb5_NotDispZero
        '
        Me.cb5_NotDispZero.Location = New System.Drawing.Point(136, 96)
        Me.cb5_NotDispZero.Name = "cb5_NotDispZero"
        Me.cb5_NotDispZero.Size = New System.Drawing.Size(192, 24)
        Me.cb5_NotDispZero.TabIndex = 30
        Me.cb5_NotDispZero.Text = "集計が「0」の時は表示しない"
        Me.cb5_NotDispZero.Visible = False
        '
        'cb5_CountAll
        '
        Me.cb5_CountAll.Location = New System.Drawing.Point(136, 144)
        Me.cb5_CountAll.Name = "cb5_CountAll"
        Me.cb5_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb5_CountAll.TabIndex = 29
        Me.cb5_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        Me.cb5_CountAll.Visible = False
        '
        'cb5_CountK
        '
        Me.cb5_CountK.Location = New System.Drawing.Point(136, 120)
        Me.cb5_CountK.Name = "cb5_CountK"
        Me.cb5_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb5_CountK.TabIndex = 28
        Me.cb5_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        Me.cb5_CountK.Visible = False
        '
        'cb5_class
        '
        Me.cb5_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb5_class.Location = New System.Drawing.Point(296, 40)
        Me.cb5_class.Name = "cb5_class"
        Me.cb5_class.Size = New System.Drawing.Size(144, 20)
        Me.cb5_class.TabIndex = 5
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(440, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 22)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "組"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(280, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 22)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "年"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb5_grade
        '
        Me.cb5_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb5_grade.Location = New System.Drawing.Point(136, 40)
        Me.cb5_grade.Name = "cb5_grade"
        Me.cb5_grade.Size = New System.Drawing.Size(144, 20)
        Me.cb5_grade.TabIndex = 4
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(40, 40)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 22)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "学年・クラス"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l5_DateTimeS
        '
        Me.l5_DateTimeS.Location = New System.Drawing.Point(136, 8)
        Me.l5_DateTimeS.Name = "l5_DateTimeS"
        Me.l5_DateTimeS.Size = New System.Drawing.Size(144, 19)
        Me.l5_DateTimeS.TabIndex = 1
        Me.l5_DateTimeS.Value = New Date(2007, 1, 1, 0, 0, 0, 0)
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(40, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 22)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "貸出日"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l5_DateTimeE
        '
        Me.l5_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l5_DateTimeE.Name = "l5_DateTimeE"
        Me.l5_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l5_DateTimeE.TabIndex = 14
        Me.l5_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        Me.l5_DateTimeE.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(760, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 20
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(8, 8)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(368, 40)
        Me.Label29.TabIndex = 112
        Me.Label29.Text = "読者傾向一覧印刷"
        '
        'Sys400_09
        '
        Me.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Sys409Menu08)
        Me.Name = "Sys400_09"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.TabControl1.ResumeLayout(False)
        Me.TabClassNDC.ResumeLayout(False)
        Me.Pnl_Inp1.ResumeLayout(False)
        Me.TabPersonNDC.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabSexDay.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabClassMonth.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPersonMonth.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class Sys400_10
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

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
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys400_10))
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.Sys410Menu08 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt1_Toukei1 = New System.Windows.Forms.Button
        Me.Pnl_Inp1 = New System.Windows.Forms.Panel
        Me.cb1_m15_code = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cb1_m31_code = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cb1_m05_code = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cb1_m04_code_m37_code = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cb1_CountAll = New System.Windows.Forms.CheckBox
        Me.cb1_CountK = New System.Windows.Forms.CheckBox
        Me.cb1_CountE = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.l1_DateTimeE = New System.Windows.Forms.DateTimePicker
        Me.cb1_m03_code = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.l1_DateTimeS = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Pnl_Inp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = CType(0, VBReport.XlsReportCtrl.xlCtrlMode)
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(760, 16)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(88, 32)
        Me.XlsReportCtrlWrk.TabIndex = 22
        '
        'Sys410Menu08
        '
        Me.Sys410Menu08.Image = CType(resources.GetObject("Sys410Menu08.Image"), System.Drawing.Image)
        Me.Sys410Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys410Menu08.Name = "Sys410Menu08"
        Me.Sys410Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys410Menu08.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt1_Toukei1)
        Me.Panel1.Controls.Add(Me.Pnl_Inp1)
        Me.Panel1.Location = New System.Drawing.Point(40, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(848, 432)
        Me.Panel1.TabIndex = 23
        '
        'bt1_Toukei1
        '
        Me.bt1_Toukei1.BackColor = System.Drawing.SystemColors.Control
        Me.bt1_Toukei1.Location = New System.Drawing.Point(496, 16)
        Me.bt1_Toukei1.Name = "bt1_Toukei1"
        Me.bt1_Toukei1.Size = New System.Drawing.Size(112, 24)
        Me.bt1_Toukei1.TabIndex = 20
        Me.bt1_Toukei1.Text = "集計印刷"
        '
        'Pnl_Inp1
        '
        Me.Pnl_Inp1.Controls.Add(Me.cb1_m15_code)
        Me.Pnl_Inp1.Controls.Add(Me.Label7)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_m31_code)
        Me.Pnl_Inp1.Controls.Add(Me.Label6)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_m05_code)
        Me.Pnl_Inp1.Controls.Add(Me.Label5)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_m04_code_m37_code)
        Me.Pnl_Inp1.Controls.Add(Me.Label4)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountAll)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountK)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_CountE)
        Me.Pnl_Inp1.Controls.Add(Me.Label8)
        Me.Pnl_Inp1.Controls.Add(Me.l1_DateTimeE)
        Me.Pnl_Inp1.Controls.Add(Me.cb1_m03_code)
        Me.Pnl_Inp1.Controls.Add(Me.Label3)
        Me.Pnl_Inp1.Controls.Add(Me.Label2)
        Me.Pnl_Inp1.Controls.Add(Me.l1_DateTimeS)
        Me.Pnl_Inp1.Controls.Add(Me.Label1)
        Me.Pnl_Inp1.Location = New System.Drawing.Point(8, 16)
        Me.Pnl_Inp1.Name = "Pnl_Inp1"
        Me.Pnl_Inp1.Size = New System.Drawing.Size(480, 296)
        Me.Pnl_Inp1.TabIndex = 19
        '
        'cb1_m15_code
        '
        Me.cb1_m15_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m15_code.Location = New System.Drawing.Point(136, 168)
        Me.cb1_m15_code.Name = "cb1_m15_code"
        Me.cb1_m15_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m15_code.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(40, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 22)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "メディア"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_m31_code
        '
        Me.cb1_m31_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m31_code.Location = New System.Drawing.Point(136, 136)
        Me.cb1_m31_code.Name = "cb1_m31_code"
        Me.cb1_m31_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m31_code.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(40, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 22)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "排架場所"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_m05_code
        '
        Me.cb1_m05_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m05_code.Location = New System.Drawing.Point(136, 104)
        Me.cb1_m05_code.Name = "cb1_m05_code"
        Me.cb1_m05_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m05_code.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(40, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 22)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "場所"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_m04_code_m37_code
        '
        Me.cb1_m04_code_m37_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m04_code_m37_code.Location = New System.Drawing.Point(136, 72)
        Me.cb1_m04_code_m37_code.Name = "cb1_m04_code_m37_code"
        Me.cb1_m04_code_m37_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m04_code_m37_code.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 22)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "受入先・寄贈者"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_CountAll
        '
        Me.cb1_CountAll.Checked = True
        Me.cb1_CountAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountAll.Location = New System.Drawing.Point(144, 248)
        Me.cb1_CountAll.Name = "cb1_CountAll"
        Me.cb1_CountAll.Size = New System.Drawing.Size(312, 24)
        Me.cb1_CountAll.TabIndex = 11
        Me.cb1_CountAll.Text = "「Ａ」－「Ｚ」も分類する(集計が０のものは省略されます。)"
        '
        'cb1_CountK
        '
        Me.cb1_CountK.Checked = True
        Me.cb1_CountK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountK.Location = New System.Drawing.Point(144, 224)
        Me.cb1_CountK.Name = "cb1_CountK"
        Me.cb1_CountK.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountK.TabIndex = 10
        Me.cb1_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        '
        'cb1_CountE
        '
        Me.cb1_CountE.Checked = True
        Me.cb1_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountE.Location = New System.Drawing.Point(144, 200)
        Me.cb1_CountE.Name = "cb1_CountE"
        Me.cb1_CountE.Size = New System.Drawing.Size(192, 24)
        Me.cb1_CountE.TabIndex = 9
        Me.cb1_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 22)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "分類の選択"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l1_DateTimeE
        '
        Me.l1_DateTimeE.Location = New System.Drawing.Point(296, 8)
        Me.l1_DateTimeE.Name = "l1_DateTimeE"
        Me.l1_DateTimeE.Size = New System.Drawing.Size(144, 19)
        Me.l1_DateTimeE.TabIndex = 2
        Me.l1_DateTimeE.Value = New Date(2008, 1, 1, 0, 0, 0, 0)
        '
        'cb1_m03_code
        '
        Me.cb1_m03_code.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb1_m03_code.Location = New System.Drawing.Point(136, 40)
        Me.cb1_m03_code.Name = "cb1_m03_code"
        Me.cb1_m03_code.Size = New System.Drawing.Size(144, 20)
        Me.cb1_m03_code.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "財源"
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
        Me.Label1.Text = "集計期間"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(368, 40)
        Me.Label9.TabIndex = 112
        Me.Label9.Text = "分類別統計印刷"
        '
        'Sys400_10
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.Sys410Menu08)
        Me.Name = "Sys400_10"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Pnl_Inp1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl 'xlsレポートコントロール作業用
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Inp1 As System.Windows.Forms.Panel
    Friend WithEvents cb1_CountAll As System.Windows.Forms.CheckBox
    Friend WithEvents cb1_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents cb1_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents l1_DateTimeE As System.Windows.Forms.DateTimePicker
    Friend WithEvents cb1_m03_code As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents l1_DateTimeS As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb1_m04_code_m37_code As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb1_m05_code As System.Windows.Forms.ComboBox
    Friend WithEvents cb1_m31_code As System.Windows.Forms.ComboBox
    Friend WithEvents cb1_m15_code As System.Windows.Forms.ComboBox
    Friend WithEvents bt1_Toukei1 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Sys410Menu08 As System.Windows.Forms.Label
#End Region

End Class

Partial Class Sys300_04_selabel
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents cb_m As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_close As System.Windows.Forms.Button
    Friend WithEvents bt_print As System.Windows.Forms.Button
    Friend WithEvents cb_n As System.Windows.Forms.ComboBox
    Friend WithEvents l_ttl As System.Windows.Forms.Label
    Friend WithEvents XlsReportCtrlWrk As VBReport.XlsReportCtrl.XlsReportCtrl

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_04_selabel))
        Me.cb_m = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cb_n = New System.Windows.Forms.ComboBox
        Me.bt_close = New System.Windows.Forms.Button
        Me.bt_print = New System.Windows.Forms.Button
        Me.l_ttl = New System.Windows.Forms.Label
        Me.XlsReportCtrlWrk = New VBReport.XlsReportCtrl.XlsReportCtrl
        Me.SuspendLayout()
        '
        'cb_m
        '
        Me.cb_m.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"})
        Me.cb_m.Location = New System.Drawing.Point(24, 80)
        Me.cb_m.Name = "cb_m"
        Me.cb_m.Size = New System.Drawing.Size(48, 23)
        Me.cb_m.TabIndex = 0
        Me.cb_m.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(576, 56)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "空欄の背ラベルを印字します。マーク付が背ラベルパターンとして選択されている場合はマー" & _
            "ク付で印刷されます。マーク付でない場合はラベルの色で印刷します。必要枚数を選択し" & _
            "て下さい。一度に印刷できる枚数は１～２５枚です。（同じNDCを指定しする事も可能です" & _
            "。）"
        '
        'cb_n
        '
        Me.cb_n.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_n.Items.AddRange(New Object() {" 0", " 1", " 2", " 3", " 4", " 5", " 6", " 7", " 8", " 9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.cb_n.Location = New System.Drawing.Point(72, 80)
        Me.cb_n.Name = "cb_n"
        Me.cb_n.Size = New System.Drawing.Size(72, 23)
        Me.cb_n.TabIndex = 2
        Me.cb_n.Visible = False
        '
        'bt_close
        '
        Me.bt_close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_close.Location = New System.Drawing.Point(496, 224)
        Me.bt_close.Name = "bt_close"
        Me.bt_close.Size = New System.Drawing.Size(80, 32)
        Me.bt_close.TabIndex = 3
        Me.bt_close.Text = "閉じる"
        '
        'bt_print
        '
        Me.bt_print.BackColor = System.Drawing.SystemColors.Control
        Me.bt_print.Location = New System.Drawing.Point(400, 224)
        Me.bt_print.Name = "bt_print"
        Me.bt_print.Size = New System.Drawing.Size(80, 32)
        Me.bt_print.TabIndex = 4
        Me.bt_print.Text = "印刷"
        '
        'l_ttl
        '
        Me.l_ttl.Location = New System.Drawing.Point(24, 64)
        Me.l_ttl.Name = "l_ttl"
        Me.l_ttl.Size = New System.Drawing.Size(104, 16)
        Me.l_ttl.TabIndex = 5
        Me.l_ttl.Text = " マーク 　　枚数"
        Me.l_ttl.Visible = False
        '
        'XlsReportCtrlWrk
        '
        Me.XlsReportCtrlWrk.BackColor = System.Drawing.SystemColors.Window
        Me.XlsReportCtrlWrk.CtrlMode = VBReport.XlsReportCtrl.xlCtrlMode.xlNormal
        Me.XlsReportCtrlWrk.Location = New System.Drawing.Point(8, 216)
        Me.XlsReportCtrlWrk.Name = "XlsReportCtrlWrk"
        Me.XlsReportCtrlWrk.Size = New System.Drawing.Size(112, 48)
        Me.XlsReportCtrlWrk.TabIndex = 354
        Me.XlsReportCtrlWrk.Visible = False
        '
        'Sys300_04_selabel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(594, 271)
        Me.Controls.Add(Me.XlsReportCtrlWrk)
        Me.Controls.Add(Me.l_ttl)
        Me.Controls.Add(Me.bt_print)
        Me.Controls.Add(Me.bt_close)
        Me.Controls.Add(Me.cb_n)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cb_m)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys300_04_selabel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "背ラベルのみ印刷"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

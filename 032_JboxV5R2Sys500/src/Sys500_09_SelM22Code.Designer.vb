Option Strict Off
Option Explicit On

Partial Class Sys500_09_SelM22Code
#Region "Windows Form デザイナで生成されたコード "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'メモ : 以降の手順は、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して修正できます。  
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_09_SelM22Code))
        Me.pnl_Type0 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnl_Type1 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnl_Type2 = New System.Windows.Forms.Panel()
        Me.pnl_Type2_s1 = New System.Windows.Forms.Panel()
        Me.l_m22_name = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.l_2_m02 = New System.Windows.Forms.Label()
        Me.l_2_m01 = New System.Windows.Forms.Label()
        Me.l_2_m14 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.l_2_msg1 = New System.Windows.Forms.Label()
        Me.bt_2_can = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.i_srch_key = New System.Windows.Forms.TextBox()
        Me.bt_2_set = New System.Windows.Forms.Button()
        Me.bt_2_srch = New System.Windows.Forms.Button()
        Me.i_m22_code = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.bt_ok = New System.Windows.Forms.Button()
        Me.pnl_Type3 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnl_Type4 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnl_Type0.SuspendLayout()
        Me.pnl_Type1.SuspendLayout()
        Me.pnl_Type2.SuspendLayout()
        Me.pnl_Type2_s1.SuspendLayout()
        Me.pnl_Type3.SuspendLayout()
        Me.pnl_Type4.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_Type0
        '
        Me.pnl_Type0.Controls.Add(Me.Label3)
        Me.pnl_Type0.Controls.Add(Me.Label1)
        Me.pnl_Type0.Location = New System.Drawing.Point(8, 8)
        Me.pnl_Type0.Name = "pnl_Type0"
        Me.pnl_Type0.Size = New System.Drawing.Size(272, 72)
        Me.pnl_Type0.TabIndex = 1
        Me.pnl_Type0.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "このデータは問題ありません。"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Type0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'pnl_Type1
        '
        Me.pnl_Type1.Controls.Add(Me.Label4)
        Me.pnl_Type1.Controls.Add(Me.Label2)
        Me.pnl_Type1.Location = New System.Drawing.Point(312, 8)
        Me.pnl_Type1.Name = "pnl_Type1"
        Me.pnl_Type1.Size = New System.Drawing.Size(272, 72)
        Me.pnl_Type1.TabIndex = 2
        Me.pnl_Type1.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(256, 24)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "このデータは既に進級処理済です。"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Type1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label2.Visible = False
        '
        'pnl_Type2
        '
        Me.pnl_Type2.Controls.Add(Me.pnl_Type2_s1)
        Me.pnl_Type2.Controls.Add(Me.l_2_msg1)
        Me.pnl_Type2.Controls.Add(Me.bt_2_can)
        Me.pnl_Type2.Controls.Add(Me.Label8)
        Me.pnl_Type2.Controls.Add(Me.i_srch_key)
        Me.pnl_Type2.Controls.Add(Me.bt_2_set)
        Me.pnl_Type2.Controls.Add(Me.bt_2_srch)
        Me.pnl_Type2.Controls.Add(Me.i_m22_code)
        Me.pnl_Type2.Controls.Add(Me.Label7)
        Me.pnl_Type2.Controls.Add(Me.Label5)
        Me.pnl_Type2.Controls.Add(Me.Label6)
        Me.pnl_Type2.Location = New System.Drawing.Point(8, 88)
        Me.pnl_Type2.Name = "pnl_Type2"
        Me.pnl_Type2.Size = New System.Drawing.Size(488, 176)
        Me.pnl_Type2.TabIndex = 3
        Me.pnl_Type2.Visible = False
        '
        'pnl_Type2_s1
        '
        Me.pnl_Type2_s1.Controls.Add(Me.l_m22_name)
        Me.pnl_Type2_s1.Controls.Add(Me.Label16)
        Me.pnl_Type2_s1.Controls.Add(Me.Label15)
        Me.pnl_Type2_s1.Controls.Add(Me.l_2_m02)
        Me.pnl_Type2_s1.Controls.Add(Me.l_2_m01)
        Me.pnl_Type2_s1.Controls.Add(Me.l_2_m14)
        Me.pnl_Type2_s1.Controls.Add(Me.Label14)
        Me.pnl_Type2_s1.Controls.Add(Me.Label13)
        Me.pnl_Type2_s1.Controls.Add(Me.Label12)
        Me.pnl_Type2_s1.Controls.Add(Me.Label11)
        Me.pnl_Type2_s1.Controls.Add(Me.Label10)
        Me.pnl_Type2_s1.Controls.Add(Me.Label9)
        Me.pnl_Type2_s1.Location = New System.Drawing.Point(96, 96)
        Me.pnl_Type2_s1.Name = "pnl_Type2_s1"
        Me.pnl_Type2_s1.Size = New System.Drawing.Size(248, 72)
        Me.pnl_Type2_s1.TabIndex = 12
        Me.pnl_Type2_s1.Visible = False
        '
        'l_m22_name
        '
        Me.l_m22_name.Location = New System.Drawing.Point(96, 8)
        Me.l_m22_name.Name = "l_m22_name"
        Me.l_m22_name.Size = New System.Drawing.Size(144, 16)
        Me.l_m22_name.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(88, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "利用者名"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_2_m02
        '
        Me.l_2_m02.Location = New System.Drawing.Point(96, 56)
        Me.l_2_m02.Name = "l_2_m02"
        Me.l_2_m02.Size = New System.Drawing.Size(144, 16)
        Me.l_2_m02.TabIndex = 20
        Me.l_2_m02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_2_m01
        '
        Me.l_2_m01.Location = New System.Drawing.Point(96, 40)
        Me.l_2_m01.Name = "l_2_m01"
        Me.l_2_m01.Size = New System.Drawing.Size(144, 16)
        Me.l_2_m01.TabIndex = 19
        Me.l_2_m01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_2_m14
        '
        Me.l_2_m14.Location = New System.Drawing.Point(96, 24)
        Me.l_2_m14.Name = "l_2_m14"
        Me.l_2_m14.Size = New System.Drawing.Size(144, 16)
        Me.l_2_m14.TabIndex = 18
        Me.l_2_m14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(88, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 16)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(88, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 16)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "："
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 16)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "組"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(88, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 16)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "："
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "学年"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "利用者区分"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_2_msg1
        '
        Me.l_2_msg1.Location = New System.Drawing.Point(96, 96)
        Me.l_2_msg1.Name = "l_2_msg1"
        Me.l_2_msg1.Size = New System.Drawing.Size(200, 16)
        Me.l_2_msg1.TabIndex = 10
        Me.l_2_msg1.Text = "(検索でのみセットできます)"
        Me.l_2_msg1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_2_can
        '
        Me.bt_2_can.BackColor = System.Drawing.SystemColors.Control
        Me.bt_2_can.Location = New System.Drawing.Point(360, 104)
        Me.bt_2_can.Name = "bt_2_can"
        Me.bt_2_can.Size = New System.Drawing.Size(64, 24)
        Me.bt_2_can.TabIndex = 9
        Me.bt_2_can.Text = "中止"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 24)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "利用者検索キーワード"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_srch_key
        '
        Me.i_srch_key.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.i_srch_key.Location = New System.Drawing.Point(176, 40)
        Me.i_srch_key.Name = "i_srch_key"
        Me.i_srch_key.Size = New System.Drawing.Size(168, 22)
        Me.i_srch_key.TabIndex = 1
        Me.i_srch_key.Text = ""
        '
        'bt_2_set
        '
        Me.bt_2_set.BackColor = System.Drawing.SystemColors.Control
        Me.bt_2_set.Location = New System.Drawing.Point(360, 72)
        Me.bt_2_set.Name = "bt_2_set"
        Me.bt_2_set.Size = New System.Drawing.Size(64, 24)
        Me.bt_2_set.TabIndex = 6
        Me.bt_2_set.Text = "決定"
        Me.bt_2_set.Visible = False
        '
        'bt_2_srch
        '
        Me.bt_2_srch.BackColor = System.Drawing.SystemColors.Control
        Me.bt_2_srch.Location = New System.Drawing.Point(360, 40)
        Me.bt_2_srch.Name = "bt_2_srch"
        Me.bt_2_srch.Size = New System.Drawing.Size(64, 24)
        Me.bt_2_srch.TabIndex = 5
        Me.bt_2_srch.Text = "検索"
        '
        'i_m22_code
        '
        Me.i_m22_code.Location = New System.Drawing.Point(176, 72)
        Me.i_m22_code.Name = "i_m22_code"
        Me.i_m22_code.ReadOnly = True
        Me.i_m22_code.Size = New System.Drawing.Size(168, 22)
        Me.i_m22_code.TabIndex = 4
        Me.i_m22_code.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 24)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "割当てる利用者番号"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 24)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "該当する利用者番号がありません。検索して下さい。"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(8, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 24)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Type2"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label6.Visible = False
        '
        'bt_ok
        '
        Me.bt_ok.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ok.Location = New System.Drawing.Point(392, 352)
        Me.bt_ok.Name = "bt_ok"
        Me.bt_ok.Size = New System.Drawing.Size(80, 32)
        Me.bt_ok.TabIndex = 4
        Me.bt_ok.Text = "確認"
        Me.bt_ok.Visible = False
        '
        'pnl_Type3
        '
        Me.pnl_Type3.Controls.Add(Me.Label17)
        Me.pnl_Type3.Controls.Add(Me.Label18)
        Me.pnl_Type3.Location = New System.Drawing.Point(8, 272)
        Me.pnl_Type3.Name = "pnl_Type3"
        Me.pnl_Type3.Size = New System.Drawing.Size(272, 72)
        Me.pnl_Type3.TabIndex = 5
        Me.pnl_Type3.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(208, 24)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "選択リストから選んでください。"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(8, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 24)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Type3"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label18.Visible = False
        '
        'pnl_Type4
        '
        Me.pnl_Type4.Controls.Add(Me.Label19)
        Me.pnl_Type4.Controls.Add(Me.Label20)
        Me.pnl_Type4.Location = New System.Drawing.Point(304, 272)
        Me.pnl_Type4.Name = "pnl_Type4"
        Me.pnl_Type4.Size = New System.Drawing.Size(272, 72)
        Me.pnl_Type4.TabIndex = 6
        Me.pnl_Type4.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(208, 24)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "選択リストから選んでください。"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(8, 40)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 24)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Type4"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label20.Visible = False
        '
        'Sys500_09_SelM22Code
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(594, 415)
        Me.Controls.Add(Me.pnl_Type4)
        Me.Controls.Add(Me.pnl_Type3)
        Me.Controls.Add(Me.bt_ok)
        Me.Controls.Add(Me.pnl_Type2)
        Me.Controls.Add(Me.pnl_Type0)
        Me.Controls.Add(Me.pnl_Type1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_09_SelM22Code"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者番号選択"
        Me.pnl_Type0.ResumeLayout(False)
        Me.pnl_Type1.ResumeLayout(False)
        Me.pnl_Type2.ResumeLayout(False)
        Me.pnl_Type2_s1.ResumeLayout(False)
        Me.pnl_Type3.ResumeLayout(False)
        Me.pnl_Type4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnl_Type0 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnl_Type1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnl_Type2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents bt_2_srch As System.Windows.Forms.Button
    Friend WithEvents bt_2_set As System.Windows.Forms.Button
    Friend WithEvents bt_ok As System.Windows.Forms.Button
    Friend WithEvents i_srch_key As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents bt_2_can As System.Windows.Forms.Button
    Friend WithEvents l_2_msg1 As System.Windows.Forms.Label
    Friend WithEvents pnl_Type2_s1 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents l_2_m02 As System.Windows.Forms.Label
    Friend WithEvents l_2_m01 As System.Windows.Forms.Label
    Friend WithEvents l_2_m14 As System.Windows.Forms.Label
    Friend WithEvents i_m22_code As System.Windows.Forms.TextBox
    Friend WithEvents l_m22_name As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pnl_Type3 As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pnl_Type4 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
#End Region

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_01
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_01))
        Me.Sys701Menu01 = New System.Windows.Forms.Label
        Me.FuncName = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.i_m13_userflg03 = New System.Windows.Forms.ComboBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.i_m13_userflg02 = New System.Windows.Forms.ComboBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.i_m13_userflg01 = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.i_m13_comdn2 = New System.Windows.Forms.TextBox
        Me.i_m13_comup2 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.i_m13_comdn1 = New System.Windows.Forms.TextBox
        Me.i_m13_comup1 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.i_m13_takebook = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.i_m13_delayday = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.i_m13_newbook = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.b_EditCalender = New System.Windows.Forms.Button
        Me.i_m13_sunflg2 = New System.Windows.Forms.CheckBox
        Me.i_m13_satflg2 = New System.Windows.Forms.CheckBox
        Me.i_m13_sunflg = New System.Windows.Forms.CheckBox
        Me.i_m13_satflg = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.b_ChageColor = New System.Windows.Forms.Button
        Me.i_m13_equipflg11 = New System.Windows.Forms.Label
        Me.i_m13_equipflg11_waku = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.i_m13_equipflg13 = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.i_m13_equipflg12 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.i_m13_equipflg01 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.i_m13_keepmonth = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.i_m13_netflg = New System.Windows.Forms.CheckBox
        Me.i_m13_m12_seg_cd = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.i_m13_m12_code = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m13_libname = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m13_namey = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_m13_name = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m13_password = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.i_m13_code = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt_IDPW_Edit = New System.Windows.Forms.Button
        Me.Sys701Menu08 = New System.Windows.Forms.Label
        Me.ErrorMsg = New System.Windows.Forms.Label
        Me.ErrorMsgWaku = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys701Menu01
        '
        Me.Sys701Menu01.Enabled = False
        Me.Sys701Menu01.Image = CType(resources.GetObject("Sys701Menu01.Image"), System.Drawing.Image)
        Me.Sys701Menu01.Location = New System.Drawing.Point(26, 5)
        Me.Sys701Menu01.Name = "Sys701Menu01"
        Me.Sys701Menu01.Size = New System.Drawing.Size(120, 50)
        Me.Sys701Menu01.TabIndex = 0
        '
        'FuncName
        '
        Me.FuncName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FuncName.Location = New System.Drawing.Point(744, 60)
        Me.FuncName.Name = "FuncName"
        Me.FuncName.Size = New System.Drawing.Size(256, 18)
        Me.FuncName.TabIndex = 3
        Me.FuncName.Text = "図書館マスタメンテナンス"
        Me.FuncName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(32, 552)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(952, 72)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "利用者関連"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.i_m13_userflg03)
        Me.GroupBox8.Controls.Add(Me.Label29)
        Me.GroupBox8.Controls.Add(Me.i_m13_userflg02)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.i_m13_userflg01)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(904, 48)
        Me.GroupBox8.TabIndex = 23
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "利用者バーコード"
        '
        'i_m13_userflg03
        '
        Me.i_m13_userflg03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_userflg03.Items.AddRange(New Object() {"ハイフン表示なし", "ハイフン表示あり"})
        Me.i_m13_userflg03.Location = New System.Drawing.Point(648, 16)
        Me.i_m13_userflg03.Name = "i_m13_userflg03"
        Me.i_m13_userflg03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_userflg03.Size = New System.Drawing.Size(136, 23)
        Me.i_m13_userflg03.TabIndex = 28
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(520, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(168, 22)
        Me.Label29.TabIndex = 27
        Me.Label29.Text = "チェックデジット形式"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_userflg02
        '
        Me.i_m13_userflg02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_userflg02.Items.AddRange(New Object() {"なし", "モジュラス１０ウェイト２・１", "ウェイト１－８", "ウェイト２－９", "りいぶる", "その他"})
        Me.i_m13_userflg02.Location = New System.Drawing.Point(328, 16)
        Me.i_m13_userflg02.Name = "i_m13_userflg02"
        Me.i_m13_userflg02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_userflg02.Size = New System.Drawing.Size(184, 23)
        Me.i_m13_userflg02.TabIndex = 26
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(200, 16)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(168, 22)
        Me.Label30.TabIndex = 25
        Me.Label30.Text = "チェックデジット種類"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_userflg01
        '
        Me.i_m13_userflg01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_userflg01.Items.AddRange(New Object() {" 5", " 6", " 7", " 8", " 9", "10", "11", "12", "13"})
        Me.i_m13_userflg01.Location = New System.Drawing.Point(136, 16)
        Me.i_m13_userflg01.Name = "i_m13_userflg01"
        Me.i_m13_userflg01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_userflg01.Size = New System.Drawing.Size(48, 23)
        Me.i_m13_userflg01.TabIndex = 24
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(32, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 22)
        Me.Label31.TabIndex = 23
        Me.Label31.Text = "バーコード桁数"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox6)
        Me.GroupBox5.Controls.Add(Me.GroupBox2)
        Me.GroupBox5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(32, 216)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(952, 240)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "運営情報"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.i_m13_comdn2)
        Me.GroupBox6.Controls.Add(Me.i_m13_comup2)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.i_m13_comdn1)
        Me.GroupBox6.Controls.Add(Me.i_m13_comup1)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.i_m13_takebook)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.i_m13_delayday)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.i_m13_newbook)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(24, 72)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(904, 160)
        Me.GroupBox6.TabIndex = 36
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "貸出設定"
        '
        'i_m13_comdn2
        '
        Me.i_m13_comdn2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_comdn2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_comdn2.Location = New System.Drawing.Point(120, 128)
        Me.i_m13_comdn2.Name = "i_m13_comdn2"
        Me.i_m13_comdn2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_comdn2.Size = New System.Drawing.Size(776, 22)
        Me.i_m13_comdn2.TabIndex = 48
        Me.i_m13_comdn2.Text = ""
        '
        'i_m13_comup2
        '
        Me.i_m13_comup2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_comup2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_comup2.Location = New System.Drawing.Point(120, 104)
        Me.i_m13_comup2.Name = "i_m13_comup2"
        Me.i_m13_comup2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_comup2.Size = New System.Drawing.Size(776, 22)
        Me.i_m13_comup2.TabIndex = 47
        Me.i_m13_comup2.Text = ""
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 104)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(104, 22)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "延滞督促状"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_comdn1
        '
        Me.i_m13_comdn1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_comdn1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_comdn1.Location = New System.Drawing.Point(120, 72)
        Me.i_m13_comdn1.Name = "i_m13_comdn1"
        Me.i_m13_comdn1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_comdn1.Size = New System.Drawing.Size(776, 22)
        Me.i_m13_comdn1.TabIndex = 45
        Me.i_m13_comdn1.Text = ""
        '
        'i_m13_comup1
        '
        Me.i_m13_comup1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_comup1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_comup1.Location = New System.Drawing.Point(120, 48)
        Me.i_m13_comup1.Name = "i_m13_comup1"
        Me.i_m13_comup1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_comup1.Size = New System.Drawing.Size(776, 22)
        Me.i_m13_comup1.TabIndex = 44
        Me.i_m13_comup1.Text = ""
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 22)
        Me.Label20.TabIndex = 43
        Me.Label20.Text = "予約お知らせ状"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_takebook
        '
        Me.i_m13_takebook.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_takebook.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_takebook.Location = New System.Drawing.Point(544, 16)
        Me.i_m13_takebook.Name = "i_m13_takebook"
        Me.i_m13_takebook.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_takebook.Size = New System.Drawing.Size(40, 22)
        Me.i_m13_takebook.TabIndex = 41
        Me.i_m13_takebook.Text = ""
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(592, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 22)
        Me.Label17.TabIndex = 42
        Me.Label17.Text = "日"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(448, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 22)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "予約取置日数"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_delayday
        '
        Me.i_m13_delayday.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_delayday.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_delayday.Location = New System.Drawing.Point(320, 16)
        Me.i_m13_delayday.Name = "i_m13_delayday"
        Me.i_m13_delayday.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_delayday.Size = New System.Drawing.Size(40, 22)
        Me.i_m13_delayday.TabIndex = 38
        Me.i_m13_delayday.Text = ""
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(368, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 22)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "日"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(224, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 22)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "長期延滞日数"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_newbook
        '
        Me.i_m13_newbook.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_newbook.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_newbook.Location = New System.Drawing.Point(104, 16)
        Me.i_m13_newbook.Name = "i_m13_newbook"
        Me.i_m13_newbook.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_newbook.Size = New System.Drawing.Size(40, 22)
        Me.i_m13_newbook.TabIndex = 35
        Me.i_m13_newbook.Text = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(152, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 22)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "日"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 22)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "新着本期間"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.b_EditCalender)
        Me.GroupBox2.Controls.Add(Me.i_m13_sunflg2)
        Me.GroupBox2.Controls.Add(Me.i_m13_satflg2)
        Me.GroupBox2.Controls.Add(Me.i_m13_sunflg)
        Me.GroupBox2.Controls.Add(Me.i_m13_satflg)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(904, 56)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "休館日"
        '
        'b_EditCalender
        '
        Me.b_EditCalender.BackColor = System.Drawing.SystemColors.Control
        Me.b_EditCalender.Location = New System.Drawing.Point(552, 16)
        Me.b_EditCalender.Name = "b_EditCalender"
        Me.b_EditCalender.Size = New System.Drawing.Size(104, 32)
        Me.b_EditCalender.TabIndex = 37
        Me.b_EditCalender.Text = "カレンダー編集"
        '
        'i_m13_sunflg2
        '
        Me.i_m13_sunflg2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_sunflg2.Location = New System.Drawing.Point(296, 32)
        Me.i_m13_sunflg2.Name = "i_m13_sunflg2"
        Me.i_m13_sunflg2.Size = New System.Drawing.Size(208, 22)
        Me.i_m13_sunflg2.TabIndex = 35
        Me.i_m13_sunflg2.Text = "日曜日に貸出をする"
        '
        'i_m13_satflg2
        '
        Me.i_m13_satflg2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_satflg2.Location = New System.Drawing.Point(72, 32)
        Me.i_m13_satflg2.Name = "i_m13_satflg2"
        Me.i_m13_satflg2.Size = New System.Drawing.Size(208, 22)
        Me.i_m13_satflg2.TabIndex = 34
        Me.i_m13_satflg2.Text = "土曜日に貸出をする"
        '
        'i_m13_sunflg
        '
        Me.i_m13_sunflg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_sunflg.Location = New System.Drawing.Point(296, 8)
        Me.i_m13_sunflg.Name = "i_m13_sunflg"
        Me.i_m13_sunflg.Size = New System.Drawing.Size(200, 22)
        Me.i_m13_sunflg.TabIndex = 33
        Me.i_m13_sunflg.Text = "日曜日は休館"
        '
        'i_m13_satflg
        '
        Me.i_m13_satflg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_satflg.Location = New System.Drawing.Point(72, 8)
        Me.i_m13_satflg.Name = "i_m13_satflg"
        Me.i_m13_satflg.Size = New System.Drawing.Size(200, 22)
        Me.i_m13_satflg.TabIndex = 32
        Me.i_m13_satflg.Text = "土曜日は休館"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(32, 456)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(952, 96)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "装備関連"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.b_ChageColor)
        Me.GroupBox4.Controls.Add(Me.i_m13_equipflg11)
        Me.GroupBox4.Controls.Add(Me.i_m13_equipflg11_waku)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.i_m13_equipflg13)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.i_m13_equipflg12)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.i_m13_equipflg01)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(24, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(904, 72)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "蔵書バーコード"
        '
        'b_ChageColor
        '
        Me.b_ChageColor.BackColor = System.Drawing.SystemColors.Control
        Me.b_ChageColor.Location = New System.Drawing.Point(272, 40)
        Me.b_ChageColor.Name = "b_ChageColor"
        Me.b_ChageColor.Size = New System.Drawing.Size(48, 24)
        Me.b_ChageColor.TabIndex = 34
        Me.b_ChageColor.Text = "変更"
        '
        'i_m13_equipflg11
        '
        Me.i_m13_equipflg11.BackColor = System.Drawing.Color.White
        Me.i_m13_equipflg11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_equipflg11.Location = New System.Drawing.Point(136, 40)
        Me.i_m13_equipflg11.Name = "i_m13_equipflg11"
        Me.i_m13_equipflg11.Size = New System.Drawing.Size(120, 22)
        Me.i_m13_equipflg11.TabIndex = 32
        Me.i_m13_equipflg11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m13_equipflg11_waku
        '
        Me.i_m13_equipflg11_waku.BackColor = System.Drawing.Color.Black
        Me.i_m13_equipflg11_waku.Location = New System.Drawing.Point(134, 38)
        Me.i_m13_equipflg11_waku.Name = "i_m13_equipflg11_waku"
        Me.i_m13_equipflg11_waku.Size = New System.Drawing.Size(124, 26)
        Me.i_m13_equipflg11_waku.TabIndex = 31
        Me.i_m13_equipflg11_waku.Text = "Label22"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(32, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 22)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "バーコード帯色"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_equipflg13
        '
        Me.i_m13_equipflg13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_equipflg13.Items.AddRange(New Object() {"ハイフン表示なし", "ハイフン表示あり", "ハイフン情報を含む"})
        Me.i_m13_equipflg13.Location = New System.Drawing.Point(648, 16)
        Me.i_m13_equipflg13.Name = "i_m13_equipflg13"
        Me.i_m13_equipflg13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_equipflg13.Size = New System.Drawing.Size(136, 23)
        Me.i_m13_equipflg13.TabIndex = 28
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(520, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(168, 22)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "チェックデジット形式"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_equipflg12
        '
        Me.i_m13_equipflg12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_equipflg12.Items.AddRange(New Object() {"なし", "モジュラス１０ウェイト２・１", "ウェイト１－８", "ウェイト２－９", "りいぶる", "その他"})
        Me.i_m13_equipflg12.Location = New System.Drawing.Point(328, 16)
        Me.i_m13_equipflg12.Name = "i_m13_equipflg12"
        Me.i_m13_equipflg12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_equipflg12.Size = New System.Drawing.Size(184, 23)
        Me.i_m13_equipflg12.TabIndex = 26
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(200, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(168, 22)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "チェックデジット種類"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_equipflg01
        '
        Me.i_m13_equipflg01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m13_equipflg01.Items.AddRange(New Object() {" 5", " 6", " 7", " 8", " 9", "10", "11", "12", "13"})
        Me.i_m13_equipflg01.Location = New System.Drawing.Point(136, 16)
        Me.i_m13_equipflg01.Name = "i_m13_equipflg01"
        Me.i_m13_equipflg01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.i_m13_equipflg01.Size = New System.Drawing.Size(48, 23)
        Me.i_m13_equipflg01.TabIndex = 24
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(32, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 22)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "バーコード桁数"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.i_m13_keepmonth)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.i_m13_netflg)
        Me.GroupBox1.Controls.Add(Me.i_m13_m12_seg_cd)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.i_m13_m12_code)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.i_m13_libname)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.i_m13_namey)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.i_m13_name)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.i_m13_password)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.i_m13_code)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Bt_IDPW_Edit)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(32, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(952, 136)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "図書館設定"
        '
        'i_m13_keepmonth
        '
        Me.i_m13_keepmonth.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_keepmonth.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_keepmonth.Location = New System.Drawing.Point(800, 104)
        Me.i_m13_keepmonth.Name = "i_m13_keepmonth"
        Me.i_m13_keepmonth.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_keepmonth.Size = New System.Drawing.Size(128, 22)
        Me.i_m13_keepmonth.TabIndex = 33
        Me.i_m13_keepmonth.Text = "i_m13_keepmonth"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(696, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 22)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "データ保持月数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_netflg
        '
        Me.i_m13_netflg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_netflg.Location = New System.Drawing.Point(800, 80)
        Me.i_m13_netflg.Name = "i_m13_netflg"
        Me.i_m13_netflg.Size = New System.Drawing.Size(144, 22)
        Me.i_m13_netflg.TabIndex = 31
        Me.i_m13_netflg.Text = "インターネット接続"
        '
        'i_m13_m12_seg_cd
        '
        Me.i_m13_m12_seg_cd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_m12_seg_cd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_m12_seg_cd.Location = New System.Drawing.Point(800, 56)
        Me.i_m13_m12_seg_cd.Name = "i_m13_m12_seg_cd"
        Me.i_m13_m12_seg_cd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_m12_seg_cd.Size = New System.Drawing.Size(128, 22)
        Me.i_m13_m12_seg_cd.TabIndex = 30
        Me.i_m13_m12_seg_cd.Text = "i_m13_m12_seg_cd"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(696, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 22)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "地域分類"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_m12_code
        '
        Me.i_m13_m12_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_m12_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_m12_code.Location = New System.Drawing.Point(800, 32)
        Me.i_m13_m12_code.Name = "i_m13_m12_code"
        Me.i_m13_m12_code.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.i_m13_m12_code.Size = New System.Drawing.Size(128, 22)
        Me.i_m13_m12_code.TabIndex = 28
        Me.i_m13_m12_code.Text = "i_m13_m12_code"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(696, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 22)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "地域コード"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_libname
        '
        Me.i_m13_libname.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_libname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_libname.Location = New System.Drawing.Point(104, 104)
        Me.i_m13_libname.Name = "i_m13_libname"
        Me.i_m13_libname.Size = New System.Drawing.Size(480, 22)
        Me.i_m13_libname.TabIndex = 26
        Me.i_m13_libname.Text = "m13_libname"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 22)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "バーコード名"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_namey
        '
        Me.i_m13_namey.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_namey.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_namey.Location = New System.Drawing.Point(104, 80)
        Me.i_m13_namey.Name = "i_m13_namey"
        Me.i_m13_namey.Size = New System.Drawing.Size(480, 22)
        Me.i_m13_namey.TabIndex = 24
        Me.i_m13_namey.Text = "m13_namey"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 22)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "図書館ヨミ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_name
        '
        Me.i_m13_name.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_name.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m13_name.Location = New System.Drawing.Point(104, 56)
        Me.i_m13_name.Name = "i_m13_name"
        Me.i_m13_name.Size = New System.Drawing.Size(480, 22)
        Me.i_m13_name.TabIndex = 22
        Me.i_m13_name.Text = "m13_name"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "図書館名"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_password
        '
        Me.i_m13_password.BackColor = System.Drawing.Color.LightSkyBlue
        Me.i_m13_password.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_password.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_password.Location = New System.Drawing.Point(352, 32)
        Me.i_m13_password.Name = "i_m13_password"
        Me.i_m13_password.ReadOnly = True
        Me.i_m13_password.Size = New System.Drawing.Size(232, 22)
        Me.i_m13_password.TabIndex = 20
        Me.i_m13_password.Text = "m13_password"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(288, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 22)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "パスワード"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m13_code
        '
        Me.i_m13_code.BackColor = System.Drawing.Color.LightSkyBlue
        Me.i_m13_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m13_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m13_code.Location = New System.Drawing.Point(104, 32)
        Me.i_m13_code.Name = "i_m13_code"
        Me.i_m13_code.ReadOnly = True
        Me.i_m13_code.Size = New System.Drawing.Size(176, 22)
        Me.i_m13_code.TabIndex = 18
        Me.i_m13_code.Text = "m13_code"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 22)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "図書館コード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_IDPW_Edit
        '
        Me.Bt_IDPW_Edit.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_IDPW_Edit.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_IDPW_Edit.Location = New System.Drawing.Point(592, 16)
        Me.Bt_IDPW_Edit.Name = "Bt_IDPW_Edit"
        Me.Bt_IDPW_Edit.Size = New System.Drawing.Size(72, 48)
        Me.Bt_IDPW_Edit.TabIndex = 34
        Me.Bt_IDPW_Edit.Text = "図書館コード　パスワード　修正モード"
        '
        'Sys701Menu08
        '
        Me.Sys701Menu08.Image = CType(resources.GetObject("Sys701Menu08.Image"), System.Drawing.Image)
        Me.Sys701Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys701Menu08.Name = "Sys701Menu08"
        Me.Sys701Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys701Menu08.TabIndex = 10
        '
        'ErrorMsg
        '
        Me.ErrorMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ErrorMsg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ErrorMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ErrorMsg.Location = New System.Drawing.Point(32, 640)
        Me.ErrorMsg.Name = "ErrorMsg"
        Me.ErrorMsg.Size = New System.Drawing.Size(952, 80)
        Me.ErrorMsg.TabIndex = 11
        Me.ErrorMsg.Visible = False
        '
        'ErrorMsgWaku
        '
        Me.ErrorMsgWaku.BackColor = System.Drawing.Color.Red
        Me.ErrorMsgWaku.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ErrorMsgWaku.Location = New System.Drawing.Point(28, 636)
        Me.ErrorMsgWaku.Name = "ErrorMsgWaku"
        Me.ErrorMsgWaku.Size = New System.Drawing.Size(960, 88)
        Me.ErrorMsgWaku.TabIndex = 12
        Me.ErrorMsgWaku.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(416, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 48)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "メニュー追加"
        Me.Button1.Visible = False
        '
        'Sys700_01
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ErrorMsg)
        Me.Controls.Add(Me.ErrorMsgWaku)
        Me.Controls.Add(Me.Sys701Menu08)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FuncName)
        Me.Controls.Add(Me.Sys701Menu01)
        Me.Name = "Sys700_01"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents b_EditCalender As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents FuncName As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents i_m13_satflg As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_sunflg As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_satflg2 As System.Windows.Forms.CheckBox
    Friend WithEvents i_m13_sunflg2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Sys701Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Bt_IDPW_Edit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents b_ChageColor As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents i_m13_equipflg11_waku As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents i_m13_equipflg01 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m13_equipflg12 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m13_equipflg13 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m13_equipflg11 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents i_m13_userflg01 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m13_userflg02 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m13_userflg03 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents i_m13_newbook As System.Windows.Forms.TextBox
    Public WithEvents i_m13_delayday As System.Windows.Forms.TextBox
    Public WithEvents i_m13_takebook As System.Windows.Forms.TextBox
    Public WithEvents i_m13_comup1 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Sys701Menu01 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents i_m13_keepmonth As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents i_m13_netflg As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents i_m13_m12_seg_cd As System.Windows.Forms.TextBox
    Public WithEvents i_m13_m12_code As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents i_m13_libname As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents i_m13_namey As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents i_m13_name As System.Windows.Forms.TextBox
    Public WithEvents i_m13_password As System.Windows.Forms.TextBox
    Public WithEvents i_m13_code As System.Windows.Forms.TextBox
    Friend WithEvents ErrorMsg As System.Windows.Forms.Label
    Friend WithEvents ErrorMsgWaku As System.Windows.Forms.Label
    Public WithEvents i_m13_comdn2 As System.Windows.Forms.TextBox
    Public WithEvents i_m13_comup2 As System.Windows.Forms.TextBox
    Public WithEvents i_m13_comdn1 As System.Windows.Forms.TextBox
End Class

Partial Class Sys500_09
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
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys509Menu08 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_RdUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_RdSJIS As System.Windows.Forms.RadioButton
    Friend WithEvents Bt_SelUserfile As System.Windows.Forms.Button
    Friend WithEvents l_UserFile As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents VScrl As System.Windows.Forms.VScrollBar
    Friend WithEvents HScrl As System.Windows.Forms.HScrollBar
    Friend WithEvents Pnl_Rgh As System.Windows.Forms.Panel
    Friend WithEvents BcER As System.Windows.Forms.Label
    Friend WithEvents BcDL As System.Windows.Forms.Label
    Friend WithEvents BcNG As System.Windows.Forms.Label
    Friend WithEvents BcOK As System.Windows.Forms.Label
    Friend WithEvents Cmb_Dat As System.Windows.Forms.ComboBox
    Friend WithEvents Pnl_Lft As System.Windows.Forms.Panel
    Friend WithEvents Btn_Can As System.Windows.Forms.Button
    Friend WithEvents l_ReadDataDelete As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents l_ReadDataCount As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Ttl_Num As System.Windows.Forms.Label
    Friend WithEvents Ttl_Stt As System.Windows.Forms.Label
    Friend WithEvents lb_None As System.Windows.Forms.Label
    Friend WithEvents lb_Prcs As System.Windows.Forms.Label
    Friend WithEvents lb_Mlti As System.Windows.Forms.Label
    Friend WithEvents lb_good As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cb_UpdateDay As System.Windows.Forms.ComboBox
    Friend WithEvents bt_apply As System.Windows.Forms.Button
    Friend WithEvents Ttl_M22 As System.Windows.Forms.Label
    Friend WithEvents lb_PrMl As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents l_m22code_mult As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents HasErr As System.Windows.Forms.Label
    Friend WithEvents HasNoErr As System.Windows.Forms.Label
    Friend WithEvents lb_Slct1 As System.Windows.Forms.Label
    Friend WithEvents lb_Slct2 As System.Windows.Forms.Label
    Friend WithEvents l_m22code_error As System.Windows.Forms.Label
    Friend WithEvents l_m22code_color_Ng As System.Windows.Forms.Label
    Friend WithEvents l_m22code_color_Ok As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents l_ReadDataError As System.Windows.Forms.Label
    Friend WithEvents l_m22code_undef As System.Windows.Forms.Label
    Friend WithEvents cb_grade As System.Windows.Forms.ComboBox
    Friend WithEvents cb_auth As System.Windows.Forms.ComboBox
    Friend WithEvents cb_class As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_FileComment As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents l_FileComment As System.Windows.Forms.Label
    Friend WithEvents lb_Ydef As System.Windows.Forms.Label
    Friend WithEvents bt_Help As System.Windows.Forms.Button

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_09))
        Me.Sys509Menu08 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnl_FileComment = New System.Windows.Forms.Panel()
        Me.l_FileComment = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cb_class = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cb_grade = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cb_auth = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rb_RdUTF8 = New System.Windows.Forms.RadioButton()
        Me.rb_RdSJIS = New System.Windows.Forms.RadioButton()
        Me.Bt_SelUserfile = New System.Windows.Forms.Button()
        Me.l_UserFile = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_apply = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.VScrl = New System.Windows.Forms.VScrollBar()
        Me.HScrl = New System.Windows.Forms.HScrollBar()
        Me.Pnl_Rgh = New System.Windows.Forms.Panel()
        Me.BcER = New System.Windows.Forms.Label()
        Me.BcDL = New System.Windows.Forms.Label()
        Me.BcNG = New System.Windows.Forms.Label()
        Me.BcOK = New System.Windows.Forms.Label()
        Me.Cmb_Dat = New System.Windows.Forms.ComboBox()
        Me.Pnl_Lft = New System.Windows.Forms.Panel()
        Me.lb_Ydef = New System.Windows.Forms.Label()
        Me.lb_Slct2 = New System.Windows.Forms.Label()
        Me.lb_Slct1 = New System.Windows.Forms.Label()
        Me.HasErr = New System.Windows.Forms.Label()
        Me.HasNoErr = New System.Windows.Forms.Label()
        Me.lb_PrMl = New System.Windows.Forms.Label()
        Me.Ttl_M22 = New System.Windows.Forms.Label()
        Me.lb_good = New System.Windows.Forms.Label()
        Me.lb_Mlti = New System.Windows.Forms.Label()
        Me.lb_Prcs = New System.Windows.Forms.Label()
        Me.lb_None = New System.Windows.Forms.Label()
        Me.Ttl_Stt = New System.Windows.Forms.Label()
        Me.Btn_Can = New System.Windows.Forms.Button()
        Me.Ttl_Num = New System.Windows.Forms.Label()
        Me.l_ReadDataDelete = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.l_ReadDataCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cb_UpdateDay = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.l_ReadDataError = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.l_m22code_mult = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.l_m22code_undef = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.l_m22code_error = New System.Windows.Forms.Label()
        Me.l_m22code_color_Ng = New System.Windows.Forms.Label()
        Me.l_m22code_color_Ok = New System.Windows.Forms.Label()
        Me.bt_Help = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.pnl_FileComment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Pnl_Rgh.SuspendLayout()
        Me.Pnl_Lft.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys509Menu08
        '
        Me.Sys509Menu08.Image = CType(resources.GetObject("Sys509Menu08.Image"), System.Drawing.Image)
        Me.Sys509Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys509Menu08.Name = "Sys509Menu08"
        Me.Sys509Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys509Menu08.TabIndex = 29
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnl_FileComment)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cb_class)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.cb_grade)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.cb_auth)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Bt_SelUserfile)
        Me.Panel1.Controls.Add(Me.l_UserFile)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.bt_apply)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(64, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 104)
        Me.Panel1.TabIndex = 31
        '
        'pnl_FileComment
        '
        Me.pnl_FileComment.Controls.Add(Me.l_FileComment)
        Me.pnl_FileComment.Controls.Add(Me.Label14)
        Me.pnl_FileComment.Location = New System.Drawing.Point(368, 64)
        Me.pnl_FileComment.Name = "pnl_FileComment"
        Me.pnl_FileComment.Size = New System.Drawing.Size(392, 32)
        Me.pnl_FileComment.TabIndex = 115
        Me.pnl_FileComment.Visible = False
        '
        'l_FileComment
        '
        Me.l_FileComment.Location = New System.Drawing.Point(104, 8)
        Me.l_FileComment.Name = "l_FileComment"
        Me.l_FileComment.Size = New System.Drawing.Size(280, 16)
        Me.l_FileComment.TabIndex = 1
        Me.l_FileComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "ファイルコメント："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(328, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 22)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "組"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_class
        '
        Me.cb_class.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_class.Location = New System.Drawing.Point(240, 56)
        Me.cb_class.Name = "cb_class"
        Me.cb_class.Size = New System.Drawing.Size(88, 23)
        Me.cb_class.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(208, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 22)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "年"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_grade
        '
        Me.cb_grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_grade.Location = New System.Drawing.Point(112, 56)
        Me.cb_grade.Name = "cb_grade"
        Me.cb_grade.Size = New System.Drawing.Size(96, 23)
        Me.cb_grade.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 22)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "新学年・組"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_auth
        '
        Me.cb_auth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_auth.Location = New System.Drawing.Point(112, 80)
        Me.cb_auth.Name = "cb_auth"
        Me.cb_auth.Size = New System.Drawing.Size(96, 23)
        Me.cb_auth.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "利用者グループ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.rb_RdUTF8)
        Me.Panel3.Controls.Add(Me.rb_RdSJIS)
        Me.Panel3.Location = New System.Drawing.Point(120, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(312, 24)
        Me.Panel3.TabIndex = 18
        '
        'rb_RdUTF8
        '
        Me.rb_RdUTF8.Location = New System.Drawing.Point(128, 0)
        Me.rb_RdUTF8.Name = "rb_RdUTF8"
        Me.rb_RdUTF8.Size = New System.Drawing.Size(176, 24)
        Me.rb_RdUTF8.TabIndex = 1
        Me.rb_RdUTF8.Text = "UTF8(UNIコード)で読込"
        '
        'rb_RdSJIS
        '
        Me.rb_RdSJIS.Checked = True
        Me.rb_RdSJIS.Location = New System.Drawing.Point(0, 0)
        Me.rb_RdSJIS.Name = "rb_RdSJIS"
        Me.rb_RdSJIS.Size = New System.Drawing.Size(112, 24)
        Me.rb_RdSJIS.TabIndex = 0
        Me.rb_RdSJIS.TabStop = True
        Me.rb_RdSJIS.Text = "SJISで読込"
        '
        'Bt_SelUserfile
        '
        Me.Bt_SelUserfile.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_SelUserfile.Location = New System.Drawing.Point(648, 0)
        Me.Bt_SelUserfile.Name = "Bt_SelUserfile"
        Me.Bt_SelUserfile.Size = New System.Drawing.Size(112, 24)
        Me.Bt_SelUserfile.TabIndex = 17
        Me.Bt_SelUserfile.Text = "参照読込"
        '
        'l_UserFile
        '
        Me.l_UserFile.BackColor = System.Drawing.Color.White
        Me.l_UserFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_UserFile.Location = New System.Drawing.Point(112, 0)
        Me.l_UserFile.Name = "l_UserFile"
        Me.l_UserFile.Size = New System.Drawing.Size(528, 24)
        Me.l_UserFile.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "進級ファイル名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_apply
        '
        Me.bt_apply.BackColor = System.Drawing.SystemColors.Control
        Me.bt_apply.Location = New System.Drawing.Point(648, 32)
        Me.bt_apply.Name = "bt_apply"
        Me.bt_apply.Size = New System.Drawing.Size(112, 24)
        Me.bt_apply.TabIndex = 114
        Me.bt_apply.Text = "進級を反映する"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.VScrl)
        Me.Panel2.Controls.Add(Me.HScrl)
        Me.Panel2.Controls.Add(Me.Pnl_Rgh)
        Me.Panel2.Controls.Add(Me.Pnl_Lft)
        Me.Panel2.Location = New System.Drawing.Point(48, 224)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(952, 488)
        Me.Panel2.TabIndex = 32
        '
        'VScrl
        '
        Me.VScrl.Location = New System.Drawing.Point(920, 24)
        Me.VScrl.Name = "VScrl"
        Me.VScrl.Size = New System.Drawing.Size(16, 440)
        Me.VScrl.TabIndex = 3
        '
        'HScrl
        '
        Me.HScrl.Location = New System.Drawing.Point(184, 464)
        Me.HScrl.Name = "HScrl"
        Me.HScrl.Size = New System.Drawing.Size(736, 16)
        Me.HScrl.TabIndex = 2
        '
        'Pnl_Rgh
        '
        Me.Pnl_Rgh.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_Rgh.Controls.Add(Me.BcER)
        Me.Pnl_Rgh.Controls.Add(Me.BcDL)
        Me.Pnl_Rgh.Controls.Add(Me.BcNG)
        Me.Pnl_Rgh.Controls.Add(Me.BcOK)
        Me.Pnl_Rgh.Controls.Add(Me.Cmb_Dat)
        Me.Pnl_Rgh.Location = New System.Drawing.Point(272, 0)
        Me.Pnl_Rgh.Name = "Pnl_Rgh"
        Me.Pnl_Rgh.Size = New System.Drawing.Size(640, 464)
        Me.Pnl_Rgh.TabIndex = 1
        '
        'BcER
        '
        Me.BcER.BackColor = System.Drawing.Color.Red
        Me.BcER.Location = New System.Drawing.Point(216, 80)
        Me.BcER.Name = "BcER"
        Me.BcER.Size = New System.Drawing.Size(80, 24)
        Me.BcER.TabIndex = 4
        Me.BcER.Text = "DataER"
        Me.BcER.Visible = False
        '
        'BcDL
        '
        Me.BcDL.BackColor = System.Drawing.Color.Silver
        Me.BcDL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BcDL.Location = New System.Drawing.Point(128, 120)
        Me.BcDL.Name = "BcDL"
        Me.BcDL.Size = New System.Drawing.Size(80, 24)
        Me.BcDL.TabIndex = 3
        Me.BcDL.Text = "DataDL"
        Me.BcDL.Visible = False
        '
        'BcNG
        '
        Me.BcNG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BcNG.Location = New System.Drawing.Point(128, 80)
        Me.BcNG.Name = "BcNG"
        Me.BcNG.Size = New System.Drawing.Size(80, 24)
        Me.BcNG.TabIndex = 2
        Me.BcNG.Text = "DataNG"
        Me.BcNG.Visible = False
        '
        'BcOK
        '
        Me.BcOK.BackColor = System.Drawing.Color.White
        Me.BcOK.Location = New System.Drawing.Point(128, 48)
        Me.BcOK.Name = "BcOK"
        Me.BcOK.Size = New System.Drawing.Size(80, 24)
        Me.BcOK.TabIndex = 1
        Me.BcOK.Text = "DataOK"
        Me.BcOK.Visible = False
        '
        'Cmb_Dat
        '
        Me.Cmb_Dat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Dat.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cmb_Dat.Location = New System.Drawing.Point(0, 0)
        Me.Cmb_Dat.Name = "Cmb_Dat"
        Me.Cmb_Dat.Size = New System.Drawing.Size(96, 21)
        Me.Cmb_Dat.TabIndex = 0
        Me.Cmb_Dat.Visible = False
        '
        'Pnl_Lft
        '
        Me.Pnl_Lft.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_Lft.Controls.Add(Me.lb_Ydef)
        Me.Pnl_Lft.Controls.Add(Me.lb_Slct2)
        Me.Pnl_Lft.Controls.Add(Me.lb_Slct1)
        Me.Pnl_Lft.Controls.Add(Me.HasErr)
        Me.Pnl_Lft.Controls.Add(Me.HasNoErr)
        Me.Pnl_Lft.Controls.Add(Me.lb_PrMl)
        Me.Pnl_Lft.Controls.Add(Me.Ttl_M22)
        Me.Pnl_Lft.Controls.Add(Me.lb_good)
        Me.Pnl_Lft.Controls.Add(Me.lb_Mlti)
        Me.Pnl_Lft.Controls.Add(Me.lb_Prcs)
        Me.Pnl_Lft.Controls.Add(Me.lb_None)
        Me.Pnl_Lft.Controls.Add(Me.Ttl_Stt)
        Me.Pnl_Lft.Controls.Add(Me.Btn_Can)
        Me.Pnl_Lft.Controls.Add(Me.Ttl_Num)
        Me.Pnl_Lft.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_Lft.Name = "Pnl_Lft"
        Me.Pnl_Lft.Size = New System.Drawing.Size(272, 464)
        Me.Pnl_Lft.TabIndex = 0
        '
        'lb_Ydef
        '
        Me.lb_Ydef.BackColor = System.Drawing.Color.Red
        Me.lb_Ydef.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Ydef.Location = New System.Drawing.Point(40, 240)
        Me.lb_Ydef.Name = "lb_Ydef"
        Me.lb_Ydef.Size = New System.Drawing.Size(53, 21)
        Me.lb_Ydef.TabIndex = 13
        Me.lb_Ydef.Text = "年度違"
        Me.lb_Ydef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_Ydef.Visible = False
        '
        'lb_Slct2
        '
        Me.lb_Slct2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_Slct2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Slct2.Location = New System.Drawing.Point(40, 208)
        Me.lb_Slct2.Name = "lb_Slct2"
        Me.lb_Slct2.Size = New System.Drawing.Size(53, 21)
        Me.lb_Slct2.TabIndex = 12
        Me.lb_Slct2.Text = "選・進"
        Me.lb_Slct2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_Slct2.Visible = False
        '
        'lb_Slct1
        '
        Me.lb_Slct1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_Slct1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Slct1.Location = New System.Drawing.Point(40, 176)
        Me.lb_Slct1.Name = "lb_Slct1"
        Me.lb_Slct1.Size = New System.Drawing.Size(53, 21)
        Me.lb_Slct1.TabIndex = 11
        Me.lb_Slct1.Text = "選択済"
        Me.lb_Slct1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_Slct1.Visible = False
        '
        'HasErr
        '
        Me.HasErr.BackColor = System.Drawing.Color.Red
        Me.HasErr.Location = New System.Drawing.Point(112, 88)
        Me.HasErr.Name = "HasErr"
        Me.HasErr.Size = New System.Drawing.Size(80, 16)
        Me.HasErr.TabIndex = 10
        Me.HasErr.Text = "HasErr"
        Me.HasErr.Visible = False
        '
        'HasNoErr
        '
        Me.HasNoErr.BackColor = System.Drawing.Color.White
        Me.HasNoErr.Location = New System.Drawing.Point(112, 64)
        Me.HasNoErr.Name = "HasNoErr"
        Me.HasNoErr.Size = New System.Drawing.Size(80, 16)
        Me.HasNoErr.TabIndex = 9
        Me.HasNoErr.Text = "HasNoErr"
        Me.HasNoErr.Visible = False
        '
        'lb_PrMl
        '
        Me.lb_PrMl.BackColor = System.Drawing.Color.Magenta
        Me.lb_PrMl.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_PrMl.Location = New System.Drawing.Point(40, 144)
        Me.lb_PrMl.Name = "lb_PrMl"
        Me.lb_PrMl.Size = New System.Drawing.Size(53, 21)
        Me.lb_PrMl.TabIndex = 8
        Me.lb_PrMl.Text = "複・進"
        Me.lb_PrMl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_PrMl.Visible = False
        '
        'Ttl_M22
        '
        Me.Ttl_M22.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Ttl_M22.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ttl_M22.Location = New System.Drawing.Point(144, 1)
        Me.Ttl_M22.Name = "Ttl_M22"
        Me.Ttl_M22.Size = New System.Drawing.Size(128, 21)
        Me.Ttl_M22.TabIndex = 7
        Me.Ttl_M22.Text = "利用者番号"
        Me.Ttl_M22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_good
        '
        Me.lb_good.BackColor = System.Drawing.Color.White
        Me.lb_good.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_good.Location = New System.Drawing.Point(40, 280)
        Me.lb_good.Name = "lb_good"
        Me.lb_good.Size = New System.Drawing.Size(53, 21)
        Me.lb_good.TabIndex = 6
        Me.lb_good.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_good.Visible = False
        '
        'lb_Mlti
        '
        Me.lb_Mlti.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_Mlti.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Mlti.Location = New System.Drawing.Point(40, 112)
        Me.lb_Mlti.Name = "lb_Mlti"
        Me.lb_Mlti.Size = New System.Drawing.Size(53, 21)
        Me.lb_Mlti.TabIndex = 5
        Me.lb_Mlti.Text = "複数有"
        Me.lb_Mlti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_Mlti.Visible = False
        '
        'lb_Prcs
        '
        Me.lb_Prcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_Prcs.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Prcs.Location = New System.Drawing.Point(40, 80)
        Me.lb_Prcs.Name = "lb_Prcs"
        Me.lb_Prcs.Size = New System.Drawing.Size(53, 21)
        Me.lb_Prcs.TabIndex = 4
        Me.lb_Prcs.Text = "進級済"
        Me.lb_Prcs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_Prcs.Visible = False
        '
        'lb_None
        '
        Me.lb_None.BackColor = System.Drawing.Color.Red
        Me.lb_None.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_None.Location = New System.Drawing.Point(40, 48)
        Me.lb_None.Name = "lb_None"
        Me.lb_None.Size = New System.Drawing.Size(53, 21)
        Me.lb_None.TabIndex = 3
        Me.lb_None.Text = "該当無"
        Me.lb_None.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_None.Visible = False
        '
        'Ttl_Stt
        '
        Me.Ttl_Stt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Ttl_Stt.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ttl_Stt.Location = New System.Drawing.Point(90, 1)
        Me.Ttl_Stt.Name = "Ttl_Stt"
        Me.Ttl_Stt.Size = New System.Drawing.Size(53, 21)
        Me.Ttl_Stt.TabIndex = 2
        Me.Ttl_Stt.Text = "状態"
        Me.Ttl_Stt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Can
        '
        Me.Btn_Can.BackColor = System.Drawing.SystemColors.Control
        Me.Btn_Can.Location = New System.Drawing.Point(41, 1)
        Me.Btn_Can.Name = "Btn_Can"
        Me.Btn_Can.Size = New System.Drawing.Size(48, 22)
        Me.Btn_Can.TabIndex = 1
        Me.Btn_Can.Text = "削除"
        Me.Btn_Can.Visible = False
        '
        'Ttl_Num
        '
        Me.Ttl_Num.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Ttl_Num.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ttl_Num.Location = New System.Drawing.Point(1, 1)
        Me.Ttl_Num.Name = "Ttl_Num"
        Me.Ttl_Num.Size = New System.Drawing.Size(39, 21)
        Me.Ttl_Num.TabIndex = 0
        Me.Ttl_Num.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_ReadDataDelete
        '
        Me.l_ReadDataDelete.Location = New System.Drawing.Point(88, 48)
        Me.l_ReadDataDelete.Name = "l_ReadDataDelete"
        Me.l_ReadDataDelete.Size = New System.Drawing.Size(56, 16)
        Me.l_ReadDataDelete.TabIndex = 44
        Me.l_ReadDataDelete.Text = "0件"
        Me.l_ReadDataDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "削除件数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_ReadDataCount
        '
        Me.l_ReadDataCount.Location = New System.Drawing.Point(88, 0)
        Me.l_ReadDataCount.Name = "l_ReadDataCount"
        Me.l_ReadDataCount.Size = New System.Drawing.Size(56, 16)
        Me.l_ReadDataCount.TabIndex = 41
        Me.l_ReadDataCount.Text = "0件"
        Me.l_ReadDataCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(168, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 16)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "エラー件数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "読込件数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel5.Controls.Add(Me.Label10)
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.Label8)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Location = New System.Drawing.Point(368, 176)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(256, 48)
        Me.Panel5.TabIndex = 46
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(64, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "データ形式に問題があるもの"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(64, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 16)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "利用者コードが存在しないもの"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 5
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 112
        Me.Label13.Text = "進級処理（テキスト取込）"
        '
        'cb_UpdateDay
        '
        Me.cb_UpdateDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_UpdateDay.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_UpdateDay.Location = New System.Drawing.Point(384, 8)
        Me.cb_UpdateDay.Name = "cb_UpdateDay"
        Me.cb_UpdateDay.Size = New System.Drawing.Size(336, 32)
        Me.cb_UpdateDay.TabIndex = 113
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.l_ReadDataError)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.l_m22code_mult)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.l_m22code_undef)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.l_ReadDataCount)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.l_ReadDataDelete)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.l_m22code_error)
        Me.Panel4.Location = New System.Drawing.Point(648, 152)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(352, 72)
        Me.Panel4.TabIndex = 114
        '
        'l_ReadDataError
        '
        Me.l_ReadDataError.Location = New System.Drawing.Point(88, 24)
        Me.l_ReadDataError.Name = "l_ReadDataError"
        Me.l_ReadDataError.Size = New System.Drawing.Size(56, 16)
        Me.l_ReadDataError.TabIndex = 117
        Me.l_ReadDataError.Text = "0件"
        Me.l_ReadDataError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(0, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 16)
        Me.Label16.TabIndex = 116
        Me.Label16.Text = "読込エラー件数"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m22code_mult
        '
        Me.l_m22code_mult.Location = New System.Drawing.Point(272, 48)
        Me.l_m22code_mult.Name = "l_m22code_mult"
        Me.l_m22code_mult.Size = New System.Drawing.Size(56, 16)
        Me.l_m22code_mult.TabIndex = 48
        Me.l_m22code_mult.Text = "0件"
        Me.l_m22code_mult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(168, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 16)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "利用者番号複数"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m22code_undef
        '
        Me.l_m22code_undef.Location = New System.Drawing.Point(272, 24)
        Me.l_m22code_undef.Name = "l_m22code_undef"
        Me.l_m22code_undef.Size = New System.Drawing.Size(56, 16)
        Me.l_m22code_undef.TabIndex = 46
        Me.l_m22code_undef.Text = "0件"
        Me.l_m22code_undef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(168, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 16)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "利用者番号不明"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m22code_error
        '
        Me.l_m22code_error.Location = New System.Drawing.Point(272, 0)
        Me.l_m22code_error.Name = "l_m22code_error"
        Me.l_m22code_error.Size = New System.Drawing.Size(56, 16)
        Me.l_m22code_error.TabIndex = 115
        Me.l_m22code_error.Text = "0件"
        Me.l_m22code_error.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_m22code_color_Ng
        '
        Me.l_m22code_color_Ng.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m22code_color_Ng.ForeColor = System.Drawing.Color.Red
        Me.l_m22code_color_Ng.Location = New System.Drawing.Point(944, 120)
        Me.l_m22code_color_Ng.Name = "l_m22code_color_Ng"
        Me.l_m22code_color_Ng.Size = New System.Drawing.Size(56, 16)
        Me.l_m22code_color_Ng.TabIndex = 116
        Me.l_m22code_color_Ng.Text = "0件"
        Me.l_m22code_color_Ng.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_m22code_color_Ng.Visible = False
        '
        'l_m22code_color_Ok
        '
        Me.l_m22code_color_Ok.Location = New System.Drawing.Point(944, 96)
        Me.l_m22code_color_Ok.Name = "l_m22code_color_Ok"
        Me.l_m22code_color_Ok.Size = New System.Drawing.Size(56, 16)
        Me.l_m22code_color_Ok.TabIndex = 117
        Me.l_m22code_color_Ok.Text = "0件"
        Me.l_m22code_color_Ok.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_m22code_color_Ok.Visible = False
        '
        'bt_Help
        '
        Me.bt_Help.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bt_Help.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Help.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Help.Location = New System.Drawing.Point(840, 16)
        Me.bt_Help.Name = "bt_Help"
        Me.bt_Help.Size = New System.Drawing.Size(32, 32)
        Me.bt_Help.TabIndex = 141
        Me.bt_Help.Text = "?"
        '
        'Sys500_09
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_Help)
        Me.Controls.Add(Me.l_m22code_color_Ng)
        Me.Controls.Add(Me.l_m22code_color_Ok)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.cb_UpdateDay)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Sys509Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_09"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.pnl_FileComment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Pnl_Rgh.ResumeLayout(False)
        Me.Pnl_Lft.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

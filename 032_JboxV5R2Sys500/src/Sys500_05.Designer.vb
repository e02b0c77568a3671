Option Explicit On

Partial Class Sys500_05
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Call Fin2() ''メニュー追加用
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys505Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents l_UserFile As System.Windows.Forms.Label
    Friend WithEvents Bt_SelUserfile As System.Windows.Forms.Button
    Friend WithEvents Pnl_Lft As System.Windows.Forms.Panel
    Friend WithEvents Btn_Can As System.Windows.Forms.Button
    Friend WithEvents Pnl_Rgh As System.Windows.Forms.Panel
    Friend WithEvents Cmb_Dat As System.Windows.Forms.ComboBox
    Friend WithEvents HScrl As System.Windows.Forms.HScrollBar
    Friend WithEvents VScrl As System.Windows.Forms.VScrollBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents l_ReadDataCount As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rb_RdSJIS As System.Windows.Forms.RadioButton
    Friend WithEvents rb_RdUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_m14_name As System.Windows.Forms.ComboBox
    Friend WithEvents BcNG As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents bt_Recheck As System.Windows.Forms.Button
    Friend WithEvents BcDL As System.Windows.Forms.Label
    Friend WithEvents l_ReadDataDelete As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BcOK As System.Windows.Forms.Label
    Friend WithEvents BcER As System.Windows.Forms.Label
    Friend WithEvents bt_AddUserGo As System.Windows.Forms.Button
    Friend WithEvents rb_EntranceDay2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EntranceDay1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Ttl_Num As System.Windows.Forms.Label
    Friend WithEvents l_ReadDataError As System.Windows.Forms.Label
    Friend WithEvents Ttl_NumErr As System.Windows.Forms.Label
    Friend WithEvents cb_m22_code_With_Digit As System.Windows.Forms.CheckBox
    Friend WithEvents cb_m22_code_overwrite As System.Windows.Forms.CheckBox
    Friend WithEvents i_m22_code_overwrite As System.Windows.Forms.TextBox
    Friend WithEvents l_m22_code_overwrite As System.Windows.Forms.Label
    Friend WithEvents l2_m22_code_overwrite As System.Windows.Forms.Label
    Friend WithEvents l1_m22_code_overwrite As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bt_option As System.Windows.Forms.Button
    Friend WithEvents pnl_FileComment As System.Windows.Forms.Panel
    Friend WithEvents l_FileComment As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pnl_File As System.Windows.Forms.Panel
    Friend WithEvents pnl_ReadData As System.Windows.Forms.Panel
    Friend WithEvents pnl_TourokuNen As System.Windows.Forms.Panel
    Friend WithEvents pnl_ErrGuide As System.Windows.Forms.Panel

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_05))
        Me.Sys505Menu08 = New System.Windows.Forms.Label
        Me.pnl_File = New System.Windows.Forms.Panel
        Me.l_m22_code_overwrite = New System.Windows.Forms.Label
        Me.i_m22_code_overwrite = New System.Windows.Forms.TextBox
        Me.cb_m22_code_overwrite = New System.Windows.Forms.CheckBox
        Me.cb_m22_code_With_Digit = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cb_m14_name = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rb_RdUTF8 = New System.Windows.Forms.RadioButton
        Me.rb_RdSJIS = New System.Windows.Forms.RadioButton
        Me.Bt_SelUserfile = New System.Windows.Forms.Button
        Me.l_UserFile = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_ReadData = New System.Windows.Forms.Panel
        Me.VScrl = New System.Windows.Forms.VScrollBar
        Me.HScrl = New System.Windows.Forms.HScrollBar
        Me.Pnl_Rgh = New System.Windows.Forms.Panel
        Me.BcER = New System.Windows.Forms.Label
        Me.BcDL = New System.Windows.Forms.Label
        Me.BcNG = New System.Windows.Forms.Label
        Me.BcOK = New System.Windows.Forms.Label
        Me.Cmb_Dat = New System.Windows.Forms.ComboBox
        Me.Pnl_Lft = New System.Windows.Forms.Panel
        Me.Ttl_NumErr = New System.Windows.Forms.Label
        Me.Btn_Can = New System.Windows.Forms.Button
        Me.Ttl_Num = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_ReadDataCount = New System.Windows.Forms.Label
        Me.bt_Recheck = New System.Windows.Forms.Button
        Me.l_ReadDataDelete = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.bt_AddUserGo = New System.Windows.Forms.Button
        Me.rb_EntranceDay2 = New System.Windows.Forms.RadioButton
        Me.rb_EntranceDay1 = New System.Windows.Forms.RadioButton
        Me.pnl_TourokuNen = New System.Windows.Forms.Panel
        Me.pnl_ErrGuide = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.l2_m22_code_overwrite = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.l1_m22_code_overwrite = New System.Windows.Forms.Label
        Me.l_ReadDataError = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.bt_option = New System.Windows.Forms.Button
        Me.pnl_FileComment = New System.Windows.Forms.Panel
        Me.l_FileComment = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.pnl_File.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnl_ReadData.SuspendLayout()
        Me.Pnl_Rgh.SuspendLayout()
        Me.Pnl_Lft.SuspendLayout()
        Me.pnl_TourokuNen.SuspendLayout()
        Me.pnl_ErrGuide.SuspendLayout()
        Me.pnl_FileComment.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys505Menu08
        '
        Me.Sys505Menu08.Image = CType(resources.GetObject("Sys505Menu08.Image"), System.Drawing.Image)
        Me.Sys505Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys505Menu08.Name = "Sys505Menu08"
        Me.Sys505Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys505Menu08.TabIndex = 29
        '
        'pnl_File
        '
        Me.pnl_File.Controls.Add(Me.l_m22_code_overwrite)
        Me.pnl_File.Controls.Add(Me.i_m22_code_overwrite)
        Me.pnl_File.Controls.Add(Me.cb_m22_code_overwrite)
        Me.pnl_File.Controls.Add(Me.cb_m22_code_With_Digit)
        Me.pnl_File.Controls.Add(Me.Label5)
        Me.pnl_File.Controls.Add(Me.cb_m14_name)
        Me.pnl_File.Controls.Add(Me.Label4)
        Me.pnl_File.Controls.Add(Me.Panel3)
        Me.pnl_File.Controls.Add(Me.Bt_SelUserfile)
        Me.pnl_File.Controls.Add(Me.l_UserFile)
        Me.pnl_File.Controls.Add(Me.Label1)
        Me.pnl_File.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_File.Location = New System.Drawing.Point(80, 80)
        Me.pnl_File.Name = "pnl_File"
        Me.pnl_File.Size = New System.Drawing.Size(768, 96)
        Me.pnl_File.TabIndex = 30
        '
        'l_m22_code_overwrite
        '
        Me.l_m22_code_overwrite.Location = New System.Drawing.Point(288, 48)
        Me.l_m22_code_overwrite.Name = "l_m22_code_overwrite"
        Me.l_m22_code_overwrite.Size = New System.Drawing.Size(72, 20)
        Me.l_m22_code_overwrite.TabIndex = 25
        Me.l_m22_code_overwrite.Text = "確認番号"
        Me.l_m22_code_overwrite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_m22_code_overwrite.Visible = False
        '
        'i_m22_code_overwrite
        '
        Me.i_m22_code_overwrite.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m22_code_overwrite.Location = New System.Drawing.Point(360, 48)
        Me.i_m22_code_overwrite.Name = "i_m22_code_overwrite"
        Me.i_m22_code_overwrite.Size = New System.Drawing.Size(72, 20)
        Me.i_m22_code_overwrite.TabIndex = 24
        Me.i_m22_code_overwrite.Text = ""
        Me.i_m22_code_overwrite.Visible = False
        '
        'cb_m22_code_overwrite
        '
        Me.cb_m22_code_overwrite.Location = New System.Drawing.Point(440, 48)
        Me.cb_m22_code_overwrite.Name = "cb_m22_code_overwrite"
        Me.cb_m22_code_overwrite.Size = New System.Drawing.Size(288, 20)
        Me.cb_m22_code_overwrite.TabIndex = 23
        Me.cb_m22_code_overwrite.Text = "利用者番号の重複は上書きする"
        '
        'cb_m22_code_With_Digit
        '
        Me.cb_m22_code_With_Digit.Location = New System.Drawing.Point(440, 24)
        Me.cb_m22_code_With_Digit.Name = "cb_m22_code_With_Digit"
        Me.cb_m22_code_With_Digit.Size = New System.Drawing.Size(288, 24)
        Me.cb_m22_code_With_Digit.TabIndex = 22
        Me.cb_m22_code_With_Digit.Text = "利用者番号の末尾をチェックデジットとする"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(216, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(528, 24)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "（読込データに「利用者グループ」の指定がある場合は読み込みデータを優先します）"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb_m14_name
        '
        Me.cb_m14_name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_m14_name.Location = New System.Drawing.Point(112, 64)
        Me.cb_m14_name.Name = "cb_m14_name"
        Me.cb_m14_name.Size = New System.Drawing.Size(96, 23)
        Me.cb_m14_name.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 64)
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
        Me.Bt_SelUserfile.Size = New System.Drawing.Size(80, 24)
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
        Me.Label1.Text = "読込ファイル名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_ReadData
        '
        Me.pnl_ReadData.Controls.Add(Me.VScrl)
        Me.pnl_ReadData.Controls.Add(Me.HScrl)
        Me.pnl_ReadData.Controls.Add(Me.Pnl_Rgh)
        Me.pnl_ReadData.Controls.Add(Me.Pnl_Lft)
        Me.pnl_ReadData.Location = New System.Drawing.Point(48, 224)
        Me.pnl_ReadData.Name = "pnl_ReadData"
        Me.pnl_ReadData.Size = New System.Drawing.Size(952, 488)
        Me.pnl_ReadData.TabIndex = 31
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
        Me.HScrl.Location = New System.Drawing.Point(120, 464)
        Me.HScrl.Name = "HScrl"
        Me.HScrl.Size = New System.Drawing.Size(800, 16)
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
        Me.Pnl_Rgh.Location = New System.Drawing.Point(112, 0)
        Me.Pnl_Rgh.Name = "Pnl_Rgh"
        Me.Pnl_Rgh.Size = New System.Drawing.Size(800, 464)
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
        Me.Pnl_Lft.Controls.Add(Me.Ttl_NumErr)
        Me.Pnl_Lft.Controls.Add(Me.Btn_Can)
        Me.Pnl_Lft.Controls.Add(Me.Ttl_Num)
        Me.Pnl_Lft.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_Lft.Name = "Pnl_Lft"
        Me.Pnl_Lft.Size = New System.Drawing.Size(112, 464)
        Me.Pnl_Lft.TabIndex = 0
        '
        'Ttl_NumErr
        '
        Me.Ttl_NumErr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Ttl_NumErr.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ttl_NumErr.Location = New System.Drawing.Point(8, 40)
        Me.Ttl_NumErr.Name = "Ttl_NumErr"
        Me.Ttl_NumErr.Size = New System.Drawing.Size(39, 21)
        Me.Ttl_NumErr.TabIndex = 2
        Me.Ttl_NumErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Ttl_NumErr.Visible = False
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(864, 168)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 18)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "読込件数"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(864, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 18)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "エラー件数"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_ReadDataCount
        '
        Me.l_ReadDataCount.Location = New System.Drawing.Point(928, 168)
        Me.l_ReadDataCount.Name = "l_ReadDataCount"
        Me.l_ReadDataCount.Size = New System.Drawing.Size(56, 18)
        Me.l_ReadDataCount.TabIndex = 33
        Me.l_ReadDataCount.Text = "0件"
        Me.l_ReadDataCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bt_Recheck
        '
        Me.bt_Recheck.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Recheck.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_Recheck.Location = New System.Drawing.Point(888, 136)
        Me.bt_Recheck.Name = "bt_Recheck"
        Me.bt_Recheck.Size = New System.Drawing.Size(80, 32)
        Me.bt_Recheck.TabIndex = 36
        Me.bt_Recheck.Text = "再確認"
        '
        'l_ReadDataDelete
        '
        Me.l_ReadDataDelete.Location = New System.Drawing.Point(928, 200)
        Me.l_ReadDataDelete.Name = "l_ReadDataDelete"
        Me.l_ReadDataDelete.Size = New System.Drawing.Size(56, 18)
        Me.l_ReadDataDelete.TabIndex = 38
        Me.l_ReadDataDelete.Text = "0件"
        Me.l_ReadDataDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(864, 200)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 18)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "削除件数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_AddUserGo
        '
        Me.bt_AddUserGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_AddUserGo.Location = New System.Drawing.Point(192, 184)
        Me.bt_AddUserGo.Name = "bt_AddUserGo"
        Me.bt_AddUserGo.Size = New System.Drawing.Size(120, 32)
        Me.bt_AddUserGo.TabIndex = 39
        Me.bt_AddUserGo.Text = "利用者一括取込"
        '
        'rb_EntranceDay2
        '
        Me.rb_EntranceDay2.Checked = True
        Me.rb_EntranceDay2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay2.Location = New System.Drawing.Point(8, 24)
        Me.rb_EntranceDay2.Name = "rb_EntranceDay2"
        Me.rb_EntranceDay2.Size = New System.Drawing.Size(200, 24)
        Me.rb_EntranceDay2.TabIndex = 41
        Me.rb_EntranceDay2.TabStop = True
        Me.rb_EntranceDay2.Text = "登録年度はXXXX年XX月"
        Me.rb_EntranceDay2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'rb_EntranceDay1
        '
        Me.rb_EntranceDay1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_EntranceDay1.Location = New System.Drawing.Point(8, 0)
        Me.rb_EntranceDay1.Name = "rb_EntranceDay1"
        Me.rb_EntranceDay1.Size = New System.Drawing.Size(200, 24)
        Me.rb_EntranceDay1.TabIndex = 40
        Me.rb_EntranceDay1.Text = "登録年度はXXXX年XX月"
        Me.rb_EntranceDay1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnl_TourokuNen
        '
        Me.pnl_TourokuNen.Controls.Add(Me.rb_EntranceDay1)
        Me.pnl_TourokuNen.Controls.Add(Me.rb_EntranceDay2)
        Me.pnl_TourokuNen.Location = New System.Drawing.Point(344, 176)
        Me.pnl_TourokuNen.Name = "pnl_TourokuNen"
        Me.pnl_TourokuNen.Size = New System.Drawing.Size(240, 48)
        Me.pnl_TourokuNen.TabIndex = 42
        '
        'pnl_ErrGuide
        '
        Me.pnl_ErrGuide.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl_ErrGuide.Controls.Add(Me.Label10)
        Me.pnl_ErrGuide.Controls.Add(Me.l2_m22_code_overwrite)
        Me.pnl_ErrGuide.Controls.Add(Me.Label8)
        Me.pnl_ErrGuide.Controls.Add(Me.l1_m22_code_overwrite)
        Me.pnl_ErrGuide.Location = New System.Drawing.Point(592, 176)
        Me.pnl_ErrGuide.Name = "pnl_ErrGuide"
        Me.pnl_ErrGuide.Size = New System.Drawing.Size(256, 48)
        Me.pnl_ErrGuide.TabIndex = 43
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(64, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "データ形式に問題があるもの"
        '
        'l2_m22_code_overwrite
        '
        Me.l2_m22_code_overwrite.Location = New System.Drawing.Point(64, 8)
        Me.l2_m22_code_overwrite.Name = "l2_m22_code_overwrite"
        Me.l2_m22_code_overwrite.Size = New System.Drawing.Size(184, 16)
        Me.l2_m22_code_overwrite.TabIndex = 7
        Me.l2_m22_code_overwrite.Text = "利用者コードが既に存在するもの"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(8, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 6
        '
        'l1_m22_code_overwrite
        '
        Me.l1_m22_code_overwrite.BackColor = System.Drawing.Color.Red
        Me.l1_m22_code_overwrite.Location = New System.Drawing.Point(8, 8)
        Me.l1_m22_code_overwrite.Name = "l1_m22_code_overwrite"
        Me.l1_m22_code_overwrite.Size = New System.Drawing.Size(40, 16)
        Me.l1_m22_code_overwrite.TabIndex = 5
        '
        'l_ReadDataError
        '
        Me.l_ReadDataError.Location = New System.Drawing.Point(928, 184)
        Me.l_ReadDataError.Name = "l_ReadDataError"
        Me.l_ReadDataError.Size = New System.Drawing.Size(56, 18)
        Me.l_ReadDataError.TabIndex = 44
        Me.l_ReadDataError.Text = "0件"
        Me.l_ReadDataError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(368, 40)
        Me.Label6.TabIndex = 112
        Me.Label6.Text = "利用者取込（一括）"
        '
        'bt_option
        '
        Me.bt_option.BackColor = System.Drawing.SystemColors.Control
        Me.bt_option.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_option.Location = New System.Drawing.Point(888, 88)
        Me.bt_option.Name = "bt_option"
        Me.bt_option.Size = New System.Drawing.Size(80, 32)
        Me.bt_option.TabIndex = 113
        Me.bt_option.Text = "オプション"
        '
        'pnl_FileComment
        '
        Me.pnl_FileComment.Controls.Add(Me.l_FileComment)
        Me.pnl_FileComment.Controls.Add(Me.Label14)
        Me.pnl_FileComment.Location = New System.Drawing.Point(592, 712)
        Me.pnl_FileComment.Name = "pnl_FileComment"
        Me.pnl_FileComment.Size = New System.Drawing.Size(392, 32)
        Me.pnl_FileComment.TabIndex = 116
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
        'Sys500_05
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.bt_option)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.l_ReadDataError)
        Me.Controls.Add(Me.pnl_ErrGuide)
        Me.Controls.Add(Me.pnl_TourokuNen)
        Me.Controls.Add(Me.bt_AddUserGo)
        Me.Controls.Add(Me.l_ReadDataDelete)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.bt_Recheck)
        Me.Controls.Add(Me.l_ReadDataCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pnl_ReadData)
        Me.Controls.Add(Me.pnl_File)
        Me.Controls.Add(Me.Sys505Menu08)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnl_FileComment)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_05"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_File.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnl_ReadData.ResumeLayout(False)
        Me.Pnl_Rgh.ResumeLayout(False)
        Me.Pnl_Lft.ResumeLayout(False)
        Me.pnl_TourokuNen.ResumeLayout(False)
        Me.pnl_ErrGuide.ResumeLayout(False)
        Me.pnl_FileComment.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class EditBook_Item
    Inherits System.Windows.Forms.Form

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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bt_SelWriter5 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents bt_SelWriter4 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents bt_SelWriter3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bt_SelWriter2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bt_SelWriter1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents i_m27_m36_code5 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m27_wnamey5 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_wname5 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_m36_code4 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m27_wnamey4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_wname4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_m36_code3 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m27_wnamey3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_wname3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_m36_code2 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m27_wnamey2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_wname2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_m36_code1 As System.Windows.Forms.ComboBox
    Friend WithEvents i_m27_wnamey1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_wname1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bname1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bnamey1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fnamey1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fname1 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fnamey2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fname2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bnamey2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bname2 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fnamey3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fname3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bnamey3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bname3 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fnamey4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fname4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bnamey4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bname4 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fnamey5 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_fname5 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bnamey5 As System.Windows.Forms.TextBox
    Friend WithEvents i_m27_bname5 As System.Windows.Forms.TextBox
    Friend WithEvents bt_Cancel As System.Windows.Forms.Button
    Friend WithEvents bt_ItemMod As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_Item))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.i_m27_fnamey5 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.i_m27_fname5 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.i_m27_bnamey5 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.i_m27_bname5 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.i_m27_fnamey4 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.i_m27_fname4 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.i_m27_bnamey4 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.i_m27_bname4 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.i_m27_fnamey3 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.i_m27_fname3 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.i_m27_bnamey3 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.i_m27_bname3 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.i_m27_fnamey2 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.i_m27_fname2 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.i_m27_bnamey2 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.i_m27_bname2 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.i_m27_fnamey1 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.i_m27_fname1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.i_m27_bnamey1 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.i_m27_bname1 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.i_m27_m36_code5 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter5 = New System.Windows.Forms.Button
        Me.i_m27_wnamey5 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.i_m27_wname5 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.i_m27_m36_code4 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter4 = New System.Windows.Forms.Button
        Me.i_m27_wnamey4 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.i_m27_wname4 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.i_m27_m36_code3 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter3 = New System.Windows.Forms.Button
        Me.i_m27_wnamey3 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.i_m27_wname3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.i_m27_m36_code2 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter2 = New System.Windows.Forms.Button
        Me.i_m27_wnamey2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_m27_wname2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.i_m27_m36_code1 = New System.Windows.Forms.ComboBox
        Me.bt_SelWriter1 = New System.Windows.Forms.Button
        Me.i_m27_wnamey1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.i_m27_wname1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.bt_ItemMod = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.i_m27_fnamey5)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.i_m27_fname5)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.i_m27_bnamey5)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.i_m27_bname5)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.i_m27_fnamey4)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.i_m27_fname4)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.i_m27_bnamey4)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.i_m27_bname4)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.i_m27_fnamey3)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.i_m27_fname3)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.i_m27_bnamey3)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.i_m27_bname3)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.i_m27_fnamey2)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.i_m27_fname2)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.i_m27_bnamey2)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.i_m27_bname2)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.i_m27_fnamey1)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.i_m27_fname1)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.i_m27_bnamey1)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.i_m27_bname1)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.i_m27_m36_code5)
        Me.Panel1.Controls.Add(Me.bt_SelWriter5)
        Me.Panel1.Controls.Add(Me.i_m27_wnamey5)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.i_m27_wname5)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.i_m27_m36_code4)
        Me.Panel1.Controls.Add(Me.bt_SelWriter4)
        Me.Panel1.Controls.Add(Me.i_m27_wnamey4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.i_m27_wname4)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.i_m27_m36_code3)
        Me.Panel1.Controls.Add(Me.bt_SelWriter3)
        Me.Panel1.Controls.Add(Me.i_m27_wnamey3)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.i_m27_wname3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.i_m27_m36_code2)
        Me.Panel1.Controls.Add(Me.bt_SelWriter2)
        Me.Panel1.Controls.Add(Me.i_m27_wnamey2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.i_m27_wname2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.i_m27_m36_code1)
        Me.Panel1.Controls.Add(Me.bt_SelWriter1)
        Me.Panel1.Controls.Add(Me.i_m27_wnamey1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.i_m27_wname1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(24, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 648)
        Me.Panel1.TabIndex = 1
        '
        'i_m27_fnamey5
        '
        Me.i_m27_fnamey5.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_fnamey5.Location = New System.Drawing.Point(104, 592)
        Me.i_m27_fnamey5.Name = "i_m27_fnamey5"
        Me.i_m27_fnamey5.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fnamey5.TabIndex = 69
        Me.i_m27_fnamey5.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 592)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(96, 22)
        Me.Label27.TabIndex = 68
        Me.Label27.Text = "ヨミ"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fname5
        '
        Me.i_m27_fname5.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_fname5.Location = New System.Drawing.Point(104, 568)
        Me.i_m27_fname5.Name = "i_m27_fname5"
        Me.i_m27_fname5.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fname5.TabIndex = 67
        Me.i_m27_fname5.Text = ""
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 568)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 22)
        Me.Label28.TabIndex = 66
        Me.Label28.Text = "副書名"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bnamey5
        '
        Me.i_m27_bnamey5.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_bnamey5.Location = New System.Drawing.Point(104, 544)
        Me.i_m27_bnamey5.Name = "i_m27_bnamey5"
        Me.i_m27_bnamey5.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bnamey5.TabIndex = 65
        Me.i_m27_bnamey5.Text = ""
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 544)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(96, 22)
        Me.Label29.TabIndex = 64
        Me.Label29.Text = "ヨミ"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bname5
        '
        Me.i_m27_bname5.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_bname5.Location = New System.Drawing.Point(104, 520)
        Me.i_m27_bname5.Name = "i_m27_bname5"
        Me.i_m27_bname5.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bname5.TabIndex = 63
        Me.i_m27_bname5.Text = ""
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 520)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(96, 22)
        Me.Label30.TabIndex = 62
        Me.Label30.Text = "細目書名（5）"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fnamey4
        '
        Me.i_m27_fnamey4.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_fnamey4.Location = New System.Drawing.Point(104, 464)
        Me.i_m27_fnamey4.Name = "i_m27_fnamey4"
        Me.i_m27_fnamey4.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fnamey4.TabIndex = 61
        Me.i_m27_fnamey4.Text = ""
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 464)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(96, 22)
        Me.Label23.TabIndex = 60
        Me.Label23.Text = "ヨミ"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fname4
        '
        Me.i_m27_fname4.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_fname4.Location = New System.Drawing.Point(104, 440)
        Me.i_m27_fname4.Name = "i_m27_fname4"
        Me.i_m27_fname4.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fname4.TabIndex = 59
        Me.i_m27_fname4.Text = ""
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 440)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(96, 22)
        Me.Label24.TabIndex = 58
        Me.Label24.Text = "副書名"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bnamey4
        '
        Me.i_m27_bnamey4.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_bnamey4.Location = New System.Drawing.Point(104, 416)
        Me.i_m27_bnamey4.Name = "i_m27_bnamey4"
        Me.i_m27_bnamey4.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bnamey4.TabIndex = 57
        Me.i_m27_bnamey4.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 416)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(96, 22)
        Me.Label25.TabIndex = 56
        Me.Label25.Text = "ヨミ"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bname4
        '
        Me.i_m27_bname4.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_bname4.Location = New System.Drawing.Point(104, 392)
        Me.i_m27_bname4.Name = "i_m27_bname4"
        Me.i_m27_bname4.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bname4.TabIndex = 55
        Me.i_m27_bname4.Text = ""
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 392)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 22)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "細目書名（４）"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fnamey3
        '
        Me.i_m27_fnamey3.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_fnamey3.Location = New System.Drawing.Point(104, 336)
        Me.i_m27_fnamey3.Name = "i_m27_fnamey3"
        Me.i_m27_fnamey3.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fnamey3.TabIndex = 53
        Me.i_m27_fnamey3.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 336)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 22)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "ヨミ"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fname3
        '
        Me.i_m27_fname3.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_fname3.Location = New System.Drawing.Point(104, 312)
        Me.i_m27_fname3.Name = "i_m27_fname3"
        Me.i_m27_fname3.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fname3.TabIndex = 51
        Me.i_m27_fname3.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 312)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 22)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "副書名"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bnamey3
        '
        Me.i_m27_bnamey3.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_bnamey3.Location = New System.Drawing.Point(104, 288)
        Me.i_m27_bnamey3.Name = "i_m27_bnamey3"
        Me.i_m27_bnamey3.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bnamey3.TabIndex = 49
        Me.i_m27_bnamey3.Text = ""
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 288)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 22)
        Me.Label21.TabIndex = 48
        Me.Label21.Text = "ヨミ"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bname3
        '
        Me.i_m27_bname3.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_bname3.Location = New System.Drawing.Point(104, 264)
        Me.i_m27_bname3.Name = "i_m27_bname3"
        Me.i_m27_bname3.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bname3.TabIndex = 47
        Me.i_m27_bname3.Text = ""
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 264)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 22)
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "細目書名（３）"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fnamey2
        '
        Me.i_m27_fnamey2.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_fnamey2.Location = New System.Drawing.Point(104, 208)
        Me.i_m27_fnamey2.Name = "i_m27_fnamey2"
        Me.i_m27_fnamey2.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fnamey2.TabIndex = 45
        Me.i_m27_fnamey2.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 208)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 22)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "ヨミ"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fname2
        '
        Me.i_m27_fname2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_fname2.Location = New System.Drawing.Point(104, 184)
        Me.i_m27_fname2.Name = "i_m27_fname2"
        Me.i_m27_fname2.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fname2.TabIndex = 43
        Me.i_m27_fname2.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 22)
        Me.Label16.TabIndex = 42
        Me.Label16.Text = "副書名"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bnamey2
        '
        Me.i_m27_bnamey2.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_bnamey2.Location = New System.Drawing.Point(104, 160)
        Me.i_m27_bnamey2.Name = "i_m27_bnamey2"
        Me.i_m27_bnamey2.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bnamey2.TabIndex = 41
        Me.i_m27_bnamey2.Text = ""
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 160)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 22)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "ヨミ"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bname2
        '
        Me.i_m27_bname2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_bname2.Location = New System.Drawing.Point(104, 136)
        Me.i_m27_bname2.Name = "i_m27_bname2"
        Me.i_m27_bname2.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bname2.TabIndex = 39
        Me.i_m27_bname2.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 136)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 22)
        Me.Label18.TabIndex = 38
        Me.Label18.Text = "細目書名（２）"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fnamey1
        '
        Me.i_m27_fnamey1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_fnamey1.Location = New System.Drawing.Point(104, 80)
        Me.i_m27_fnamey1.Name = "i_m27_fnamey1"
        Me.i_m27_fnamey1.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fnamey1.TabIndex = 37
        Me.i_m27_fnamey1.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 22)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "ヨミ"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_fname1
        '
        Me.i_m27_fname1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_fname1.Location = New System.Drawing.Point(104, 56)
        Me.i_m27_fname1.Name = "i_m27_fname1"
        Me.i_m27_fname1.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_fname1.TabIndex = 35
        Me.i_m27_fname1.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 22)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "副書名"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bnamey1
        '
        Me.i_m27_bnamey1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_bnamey1.Location = New System.Drawing.Point(104, 32)
        Me.i_m27_bnamey1.Name = "i_m27_bnamey1"
        Me.i_m27_bnamey1.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bnamey1.TabIndex = 33
        Me.i_m27_bnamey1.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 22)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "ヨミ"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_bname1
        '
        Me.i_m27_bname1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_bname1.Location = New System.Drawing.Point(104, 8)
        Me.i_m27_bname1.Name = "i_m27_bname1"
        Me.i_m27_bname1.Size = New System.Drawing.Size(640, 22)
        Me.i_m27_bname1.TabIndex = 31
        Me.i_m27_bname1.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 22)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "細目書名（1）"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_m36_code5
        '
        Me.i_m27_m36_code5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m27_m36_code5.Location = New System.Drawing.Point(392, 616)
        Me.i_m27_m36_code5.Name = "i_m27_m36_code5"
        Me.i_m27_m36_code5.Size = New System.Drawing.Size(72, 23)
        Me.i_m27_m36_code5.TabIndex = 29
        '
        'bt_SelWriter5
        '
        Me.bt_SelWriter5.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter5.Location = New System.Drawing.Point(352, 616)
        Me.bt_SelWriter5.Name = "bt_SelWriter5"
        Me.bt_SelWriter5.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter5.TabIndex = 28
        Me.bt_SelWriter5.Text = "参照"
        '
        'i_m27_wnamey5
        '
        Me.i_m27_wnamey5.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_wnamey5.Location = New System.Drawing.Point(496, 616)
        Me.i_m27_wnamey5.Name = "i_m27_wnamey5"
        Me.i_m27_wnamey5.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wnamey5.TabIndex = 27
        Me.i_m27_wnamey5.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(464, 616)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 22)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "ヨミ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_wname5
        '
        Me.i_m27_wname5.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_wname5.Location = New System.Drawing.Point(104, 616)
        Me.i_m27_wname5.Name = "i_m27_wname5"
        Me.i_m27_wname5.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wname5.TabIndex = 25
        Me.i_m27_wname5.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 616)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 22)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "著者"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_m36_code4
        '
        Me.i_m27_m36_code4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m27_m36_code4.Location = New System.Drawing.Point(392, 488)
        Me.i_m27_m36_code4.Name = "i_m27_m36_code4"
        Me.i_m27_m36_code4.Size = New System.Drawing.Size(72, 23)
        Me.i_m27_m36_code4.TabIndex = 23
        '
        'bt_SelWriter4
        '
        Me.bt_SelWriter4.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter4.Location = New System.Drawing.Point(352, 488)
        Me.bt_SelWriter4.Name = "bt_SelWriter4"
        Me.bt_SelWriter4.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter4.TabIndex = 22
        Me.bt_SelWriter4.Text = "参照"
        '
        'i_m27_wnamey4
        '
        Me.i_m27_wnamey4.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_wnamey4.Location = New System.Drawing.Point(496, 488)
        Me.i_m27_wnamey4.Name = "i_m27_wnamey4"
        Me.i_m27_wnamey4.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wnamey4.TabIndex = 21
        Me.i_m27_wnamey4.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(464, 488)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 22)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "ヨミ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_wname4
        '
        Me.i_m27_wname4.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_wname4.Location = New System.Drawing.Point(104, 488)
        Me.i_m27_wname4.Name = "i_m27_wname4"
        Me.i_m27_wname4.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wname4.TabIndex = 19
        Me.i_m27_wname4.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 488)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 22)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "著者"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_m36_code3
        '
        Me.i_m27_m36_code3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m27_m36_code3.Location = New System.Drawing.Point(392, 360)
        Me.i_m27_m36_code3.Name = "i_m27_m36_code3"
        Me.i_m27_m36_code3.Size = New System.Drawing.Size(72, 23)
        Me.i_m27_m36_code3.TabIndex = 17
        '
        'bt_SelWriter3
        '
        Me.bt_SelWriter3.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter3.Location = New System.Drawing.Point(352, 360)
        Me.bt_SelWriter3.Name = "bt_SelWriter3"
        Me.bt_SelWriter3.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter3.TabIndex = 16
        Me.bt_SelWriter3.Text = "参照"
        '
        'i_m27_wnamey3
        '
        Me.i_m27_wnamey3.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_wnamey3.Location = New System.Drawing.Point(496, 360)
        Me.i_m27_wnamey3.Name = "i_m27_wnamey3"
        Me.i_m27_wnamey3.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wnamey3.TabIndex = 15
        Me.i_m27_wnamey3.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(464, 360)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 22)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "ヨミ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_wname3
        '
        Me.i_m27_wname3.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_wname3.Location = New System.Drawing.Point(104, 360)
        Me.i_m27_wname3.Name = "i_m27_wname3"
        Me.i_m27_wname3.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wname3.TabIndex = 13
        Me.i_m27_wname3.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 360)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 22)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "著者"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_m36_code2
        '
        Me.i_m27_m36_code2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m27_m36_code2.Location = New System.Drawing.Point(392, 232)
        Me.i_m27_m36_code2.Name = "i_m27_m36_code2"
        Me.i_m27_m36_code2.Size = New System.Drawing.Size(72, 23)
        Me.i_m27_m36_code2.TabIndex = 11
        '
        'bt_SelWriter2
        '
        Me.bt_SelWriter2.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter2.Location = New System.Drawing.Point(352, 232)
        Me.bt_SelWriter2.Name = "bt_SelWriter2"
        Me.bt_SelWriter2.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter2.TabIndex = 10
        Me.bt_SelWriter2.Text = "参照"
        '
        'i_m27_wnamey2
        '
        Me.i_m27_wnamey2.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_wnamey2.Location = New System.Drawing.Point(496, 232)
        Me.i_m27_wnamey2.Name = "i_m27_wnamey2"
        Me.i_m27_wnamey2.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wnamey2.TabIndex = 9
        Me.i_m27_wnamey2.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(464, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 22)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "ヨミ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_wname2
        '
        Me.i_m27_wname2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_wname2.Location = New System.Drawing.Point(104, 232)
        Me.i_m27_wname2.Name = "i_m27_wname2"
        Me.i_m27_wname2.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wname2.TabIndex = 7
        Me.i_m27_wname2.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 232)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "著者"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_m36_code1
        '
        Me.i_m27_m36_code1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.i_m27_m36_code1.Location = New System.Drawing.Point(392, 104)
        Me.i_m27_m36_code1.Name = "i_m27_m36_code1"
        Me.i_m27_m36_code1.Size = New System.Drawing.Size(72, 23)
        Me.i_m27_m36_code1.TabIndex = 5
        '
        'bt_SelWriter1
        '
        Me.bt_SelWriter1.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SelWriter1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_SelWriter1.Location = New System.Drawing.Point(352, 104)
        Me.bt_SelWriter1.Name = "bt_SelWriter1"
        Me.bt_SelWriter1.Size = New System.Drawing.Size(40, 22)
        Me.bt_SelWriter1.TabIndex = 4
        Me.bt_SelWriter1.Text = "参照"
        '
        'i_m27_wnamey1
        '
        Me.i_m27_wnamey1.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_m27_wnamey1.Location = New System.Drawing.Point(496, 104)
        Me.i_m27_wnamey1.Name = "i_m27_wnamey1"
        Me.i_m27_wnamey1.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wnamey1.TabIndex = 3
        Me.i_m27_wnamey1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(464, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ヨミ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_m27_wname1
        '
        Me.i_m27_wname1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_m27_wname1.Location = New System.Drawing.Point(104, 104)
        Me.i_m27_wname1.Name = "i_m27_wname1"
        Me.i_m27_wname1.Size = New System.Drawing.Size(248, 22)
        Me.i_m27_wname1.TabIndex = 1
        Me.i_m27_wname1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "著者"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_Cancel
        '
        Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Cancel.Location = New System.Drawing.Point(808, 16)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(80, 24)
        Me.bt_Cancel.TabIndex = 33
        Me.bt_Cancel.Text = "閉じる"
        '
        'bt_ItemMod
        '
        Me.bt_ItemMod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ItemMod.Location = New System.Drawing.Point(808, 48)
        Me.bt_ItemMod.Name = "bt_ItemMod"
        Me.bt_ItemMod.Size = New System.Drawing.Size(80, 24)
        Me.bt_ItemMod.TabIndex = 44
        Me.bt_ItemMod.Text = "修正"
        '
        'EditBook_Item
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(898, 698)
        Me.Controls.Add(Me.bt_ItemMod)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditBook_Item"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "書誌細目"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

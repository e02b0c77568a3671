Partial Class Sys100_02
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents TxKey5 As System.Windows.Forms.TextBox
    Friend WithEvents CbSmd5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbKnd1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbKnj1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxKey1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CbSmd1 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnd2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnj2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnd3 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnj3 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnd4 As System.Windows.Forms.ComboBox
    Friend WithEvents CbKnj4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CbSmd4 As System.Windows.Forms.ComboBox
    Friend WithEvents TxKey4 As System.Windows.Forms.TextBox
    Friend WithEvents CbSmd3 As System.Windows.Forms.ComboBox
    Friend WithEvents OpacMenu01 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CbKnd5 As System.Windows.Forms.ComboBox
    Friend WithEvents OpacMenu02 As System.Windows.Forms.Label
    Friend WithEvents CbKnj5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Bt_GoSearch As System.Windows.Forms.Button
    Friend WithEvents Bt_GoISBN As System.Windows.Forms.Button
    Friend WithEvents Sys102Menu08 As System.Windows.Forms.Label
    Friend WithEvents Bt_Clr As System.Windows.Forms.Button
    Friend WithEvents i_isbn As System.Windows.Forms.TextBox
    Friend WithEvents TxKey3 As System.Windows.Forms.TextBox
    Friend WithEvents CbSmd2 As System.Windows.Forms.ComboBox
    Friend WithEvents TxKey2 As System.Windows.Forms.TextBox

    'Form は、コンポーネント一覧をクリーンアップするために Dispose をオーバーライドします。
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys100_02))
        Me.Sys102Menu08 = New System.Windows.Forms.Label
        Me.OpacMenu02 = New System.Windows.Forms.Label
        Me.OpacMenu01 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.i_isbn = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Bt_GoISBN = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Bt_GoSearch = New System.Windows.Forms.Button
        Me.Bt_Clr = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.CbSmd5 = New System.Windows.Forms.ComboBox
        Me.TxKey5 = New System.Windows.Forms.TextBox
        Me.CbKnj5 = New System.Windows.Forms.ComboBox
        Me.CbKnd5 = New System.Windows.Forms.ComboBox
        Me.CbSmd4 = New System.Windows.Forms.ComboBox
        Me.TxKey4 = New System.Windows.Forms.TextBox
        Me.CbKnj4 = New System.Windows.Forms.ComboBox
        Me.CbKnd4 = New System.Windows.Forms.ComboBox
        Me.CbSmd3 = New System.Windows.Forms.ComboBox
        Me.TxKey3 = New System.Windows.Forms.TextBox
        Me.CbKnj3 = New System.Windows.Forms.ComboBox
        Me.CbKnd3 = New System.Windows.Forms.ComboBox
        Me.CbSmd2 = New System.Windows.Forms.ComboBox
        Me.TxKey2 = New System.Windows.Forms.TextBox
        Me.CbKnj2 = New System.Windows.Forms.ComboBox
        Me.CbKnd2 = New System.Windows.Forms.ComboBox
        Me.CbSmd1 = New System.Windows.Forms.ComboBox
        Me.TxKey1 = New System.Windows.Forms.TextBox
        Me.CbKnj1 = New System.Windows.Forms.ComboBox
        Me.CbKnd1 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys102Menu08
        '
        Me.Sys102Menu08.Image = CType(resources.GetObject("Sys102Menu08.Image"), System.Drawing.Image)
        Me.Sys102Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys102Menu08.Name = "Sys102Menu08"
        Me.Sys102Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys102Menu08.TabIndex = 33
        '
        'OpacMenu02
        '
        Me.OpacMenu02.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.OpacMenu02.Image = CType(resources.GetObject("OpacMenu02.Image"), System.Drawing.Image)
        Me.OpacMenu02.Location = New System.Drawing.Point(128, 8)
        Me.OpacMenu02.Name = "OpacMenu02"
        Me.OpacMenu02.Size = New System.Drawing.Size(120, 50)
        Me.OpacMenu02.TabIndex = 38
        '
        'OpacMenu01
        '
        Me.OpacMenu01.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.OpacMenu01.Image = CType(resources.GetObject("OpacMenu01.Image"), System.Drawing.Image)
        Me.OpacMenu01.Location = New System.Drawing.Point(8, 8)
        Me.OpacMenu01.Name = "OpacMenu01"
        Me.OpacMenu01.Size = New System.Drawing.Size(120, 50)
        Me.OpacMenu01.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(0, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1016, 18)
        Me.Label2.TabIndex = 39
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(744, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(256, 18)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "資料検索（くわしい）"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Location = New System.Drawing.Point(120, 112)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(792, 552)
        Me.Panel3.TabIndex = 44
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.i_isbn)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Bt_GoISBN)
        Me.Panel2.Location = New System.Drawing.Point(72, 408)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(648, 112)
        Me.Panel2.TabIndex = 45
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(64, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(384, 40)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "ＩＳＢＮを入力したときは、他の条件と無関係に検索します。"
        '
        'i_isbn
        '
        Me.i_isbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_isbn.Location = New System.Drawing.Point(96, 24)
        Me.i_isbn.Name = "i_isbn"
        Me.i_isbn.Size = New System.Drawing.Size(180, 23)
        Me.i_isbn.TabIndex = 22
        Me.i_isbn.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(40, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 24)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "ISBN"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_GoISBN
        '
        Me.Bt_GoISBN.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_GoISBN.Location = New System.Drawing.Point(504, 32)
        Me.Bt_GoISBN.Name = "Bt_GoISBN"
        Me.Bt_GoISBN.Size = New System.Drawing.Size(112, 40)
        Me.Bt_GoISBN.TabIndex = 46
        Me.Bt_GoISBN.Text = "検索"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Bt_GoSearch)
        Me.Panel1.Controls.Add(Me.Bt_Clr)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.CbSmd5)
        Me.Panel1.Controls.Add(Me.TxKey5)
        Me.Panel1.Controls.Add(Me.CbKnj5)
        Me.Panel1.Controls.Add(Me.CbKnd5)
        Me.Panel1.Controls.Add(Me.CbSmd4)
        Me.Panel1.Controls.Add(Me.TxKey4)
        Me.Panel1.Controls.Add(Me.CbKnj4)
        Me.Panel1.Controls.Add(Me.CbKnd4)
        Me.Panel1.Controls.Add(Me.CbSmd3)
        Me.Panel1.Controls.Add(Me.TxKey3)
        Me.Panel1.Controls.Add(Me.CbKnj3)
        Me.Panel1.Controls.Add(Me.CbKnd3)
        Me.Panel1.Controls.Add(Me.CbSmd2)
        Me.Panel1.Controls.Add(Me.TxKey2)
        Me.Panel1.Controls.Add(Me.CbKnj2)
        Me.Panel1.Controls.Add(Me.CbKnd2)
        Me.Panel1.Controls.Add(Me.CbSmd1)
        Me.Panel1.Controls.Add(Me.TxKey1)
        Me.Panel1.Controls.Add(Me.CbKnj1)
        Me.Panel1.Controls.Add(Me.CbKnd1)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(72, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 376)
        Me.Panel1.TabIndex = 44
        '
        'Bt_GoSearch
        '
        Me.Bt_GoSearch.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_GoSearch.Location = New System.Drawing.Point(504, 320)
        Me.Bt_GoSearch.Name = "Bt_GoSearch"
        Me.Bt_GoSearch.Size = New System.Drawing.Size(112, 40)
        Me.Bt_GoSearch.TabIndex = 47
        Me.Bt_GoSearch.Text = "検索"
        '
        'Bt_Clr
        '
        Me.Bt_Clr.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_Clr.Location = New System.Drawing.Point(488, 224)
        Me.Bt_Clr.Name = "Bt_Clr"
        Me.Bt_Clr.Size = New System.Drawing.Size(128, 32)
        Me.Bt_Clr.TabIndex = 28
        Me.Bt_Clr.Text = "検索条件クリア"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(32, 272)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(584, 40)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "項目でタイトルを選ぶと、「書名」「副書名」「シリーズ名」「各巻書名」などをまとめて検索します。複数の条件を入力した場合は、すべてＡＮＤで検索されます。"
        '
        'CbSmd5
        '
        Me.CbSmd5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSmd5.Items.AddRange(New Object() {"を含む", "で始まる"})
        Me.CbSmd5.Location = New System.Drawing.Point(528, 192)
        Me.CbSmd5.Name = "CbSmd5"
        Me.CbSmd5.Size = New System.Drawing.Size(88, 24)
        Me.CbSmd5.TabIndex = 26
        '
        'TxKey5
        '
        Me.TxKey5.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TxKey5.Location = New System.Drawing.Point(216, 192)
        Me.TxKey5.Name = "TxKey5"
        Me.TxKey5.Size = New System.Drawing.Size(304, 23)
        Me.TxKey5.TabIndex = 25
        Me.TxKey5.Text = ""
        '
        'CbKnj5
        '
        Me.CbKnj5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnj5.Items.AddRange(New Object() {"漢字", "ヨミ"})
        Me.CbKnj5.Location = New System.Drawing.Point(144, 192)
        Me.CbKnj5.Name = "CbKnj5"
        Me.CbKnj5.Size = New System.Drawing.Size(64, 24)
        Me.CbKnj5.TabIndex = 24
        '
        'CbKnd5
        '
        Me.CbKnd5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnd5.Items.AddRange(New Object() {"", "タイトル", "作者", "キーワード", "出版社"})
        Me.CbKnd5.Location = New System.Drawing.Point(48, 192)
        Me.CbKnd5.Name = "CbKnd5"
        Me.CbKnd5.Size = New System.Drawing.Size(88, 24)
        Me.CbKnd5.TabIndex = 23
        '
        'CbSmd4
        '
        Me.CbSmd4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSmd4.Items.AddRange(New Object() {"を含む", "で始まる"})
        Me.CbSmd4.Location = New System.Drawing.Point(528, 160)
        Me.CbSmd4.Name = "CbSmd4"
        Me.CbSmd4.Size = New System.Drawing.Size(88, 24)
        Me.CbSmd4.TabIndex = 22
        '
        'TxKey4
        '
        Me.TxKey4.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TxKey4.Location = New System.Drawing.Point(216, 160)
        Me.TxKey4.Name = "TxKey4"
        Me.TxKey4.Size = New System.Drawing.Size(304, 23)
        Me.TxKey4.TabIndex = 21
        Me.TxKey4.Text = ""
        '
        'CbKnj4
        '
        Me.CbKnj4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnj4.Items.AddRange(New Object() {"漢字", "ヨミ"})
        Me.CbKnj4.Location = New System.Drawing.Point(144, 160)
        Me.CbKnj4.Name = "CbKnj4"
        Me.CbKnj4.Size = New System.Drawing.Size(64, 24)
        Me.CbKnj4.TabIndex = 20
        '
        'CbKnd4
        '
        Me.CbKnd4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnd4.Items.AddRange(New Object() {"", "タイトル", "作者", "キーワード", "出版社"})
        Me.CbKnd4.Location = New System.Drawing.Point(48, 160)
        Me.CbKnd4.Name = "CbKnd4"
        Me.CbKnd4.Size = New System.Drawing.Size(88, 24)
        Me.CbKnd4.TabIndex = 19
        '
        'CbSmd3
        '
        Me.CbSmd3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSmd3.Items.AddRange(New Object() {"を含む", "で始まる"})
        Me.CbSmd3.Location = New System.Drawing.Point(528, 128)
        Me.CbSmd3.Name = "CbSmd3"
        Me.CbSmd3.Size = New System.Drawing.Size(88, 24)
        Me.CbSmd3.TabIndex = 18
        '
        'TxKey3
        '
        Me.TxKey3.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TxKey3.Location = New System.Drawing.Point(216, 128)
        Me.TxKey3.Name = "TxKey3"
        Me.TxKey3.Size = New System.Drawing.Size(304, 23)
        Me.TxKey3.TabIndex = 17
        Me.TxKey3.Text = ""
        '
        'CbKnj3
        '
        Me.CbKnj3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnj3.Items.AddRange(New Object() {"漢字", "ヨミ"})
        Me.CbKnj3.Location = New System.Drawing.Point(144, 128)
        Me.CbKnj3.Name = "CbKnj3"
        Me.CbKnj3.Size = New System.Drawing.Size(64, 24)
        Me.CbKnj3.TabIndex = 16
        '
        'CbKnd3
        '
        Me.CbKnd3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnd3.Items.AddRange(New Object() {"", "タイトル", "作者", "キーワード", "出版社"})
        Me.CbKnd3.Location = New System.Drawing.Point(48, 128)
        Me.CbKnd3.Name = "CbKnd3"
        Me.CbKnd3.Size = New System.Drawing.Size(88, 24)
        Me.CbKnd3.TabIndex = 15
        '
        'CbSmd2
        '
        Me.CbSmd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSmd2.Items.AddRange(New Object() {"を含む", "で始まる"})
        Me.CbSmd2.Location = New System.Drawing.Point(528, 96)
        Me.CbSmd2.Name = "CbSmd2"
        Me.CbSmd2.Size = New System.Drawing.Size(88, 24)
        Me.CbSmd2.TabIndex = 14
        '
        'TxKey2
        '
        Me.TxKey2.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TxKey2.Location = New System.Drawing.Point(216, 96)
        Me.TxKey2.Name = "TxKey2"
        Me.TxKey2.Size = New System.Drawing.Size(304, 23)
        Me.TxKey2.TabIndex = 13
        Me.TxKey2.Text = ""
        '
        'CbKnj2
        '
        Me.CbKnj2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnj2.Items.AddRange(New Object() {"漢字", "ヨミ"})
        Me.CbKnj2.Location = New System.Drawing.Point(144, 96)
        Me.CbKnj2.Name = "CbKnj2"
        Me.CbKnj2.Size = New System.Drawing.Size(64, 24)
        Me.CbKnj2.TabIndex = 12
        '
        'CbKnd2
        '
        Me.CbKnd2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnd2.Items.AddRange(New Object() {"", "タイトル", "作者", "キーワード", "出版社"})
        Me.CbKnd2.Location = New System.Drawing.Point(48, 96)
        Me.CbKnd2.Name = "CbKnd2"
        Me.CbKnd2.Size = New System.Drawing.Size(88, 24)
        Me.CbKnd2.TabIndex = 11
        '
        'CbSmd1
        '
        Me.CbSmd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSmd1.Items.AddRange(New Object() {"を含む", "で始まる"})
        Me.CbSmd1.Location = New System.Drawing.Point(528, 64)
        Me.CbSmd1.Name = "CbSmd1"
        Me.CbSmd1.Size = New System.Drawing.Size(88, 24)
        Me.CbSmd1.TabIndex = 10
        '
        'TxKey1
        '
        Me.TxKey1.ImeMode = System.Windows.Forms.ImeMode.On
        Me.TxKey1.Location = New System.Drawing.Point(216, 65)
        Me.TxKey1.Name = "TxKey1"
        Me.TxKey1.Size = New System.Drawing.Size(304, 23)
        Me.TxKey1.TabIndex = 9
        Me.TxKey1.Text = ""
        '
        'CbKnj1
        '
        Me.CbKnj1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnj1.Items.AddRange(New Object() {"漢字", "ヨミ"})
        Me.CbKnj1.Location = New System.Drawing.Point(144, 64)
        Me.CbKnj1.Name = "CbKnj1"
        Me.CbKnj1.Size = New System.Drawing.Size(64, 24)
        Me.CbKnj1.TabIndex = 8
        '
        'CbKnd1
        '
        Me.CbKnd1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbKnd1.Items.AddRange(New Object() {"", "タイトル", "作者", "キーワード", "出版社"})
        Me.CbKnd1.Location = New System.Drawing.Point(48, 64)
        Me.CbKnd1.Name = "CbKnd1"
        Me.CbKnd1.Size = New System.Drawing.Size(88, 24)
        Me.CbKnd1.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 24)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "5."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 24)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "4."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 24)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "3."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 24)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "2."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 24)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "1."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(216, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(400, 24)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "検索語"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(40, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "項目"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys100_02
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.OpacMenu02)
        Me.Controls.Add(Me.OpacMenu01)
        Me.Controls.Add(Me.Sys102Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys100_02"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

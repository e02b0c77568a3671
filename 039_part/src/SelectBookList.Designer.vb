Partial Class SelectBookList
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    'UserControl はコンポーネント クラスの dispose をオーバーライドしてクリーンアップを行います。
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

    Friend WithEvents VScrBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_DataList2 As System.Windows.Forms.Panel
    Friend WithEvents l_j23_m15_code As System.Windows.Forms.Label
    Friend WithEvents l_m20_namey As System.Windows.Forms.Label
    Friend WithEvents l_m20_name As System.Windows.Forms.Label
    Friend WithEvents l_j23_keywordy As System.Windows.Forms.Label
    Friend WithEvents l_j23_keyword As System.Windows.Forms.Label
    Friend WithEvents l_j23_cnotey As System.Windows.Forms.Label
    Friend WithEvents l_j23_fnamey As System.Windows.Forms.Label
    Friend WithEvents l_j23_note As System.Windows.Forms.Label
    Friend WithEvents l_j23_page As System.Windows.Forms.Label
    Friend WithEvents l_j23_size As System.Windows.Forms.Label
    Friend WithEvents l_j23_price As System.Windows.Forms.Label
    Friend WithEvents l_j23_pdate As System.Windows.Forms.Label
    Friend WithEvents l_j23_pnamey As System.Windows.Forms.Label
    Friend WithEvents l_j23_pname As System.Windows.Forms.Label
    Friend WithEvents l_m24_m25_namey As System.Windows.Forms.Label
    Friend WithEvents l_m24_m25_name As System.Windows.Forms.Label
    Friend WithEvents l_j23_isbn13 As System.Windows.Forms.Label
    Friend WithEvents l_m30_volmarc As System.Windows.Forms.Label
    Friend WithEvents l_m30_libmarc As System.Windows.Forms.Label
    Friend WithEvents l_dummy2 As System.Windows.Forms.Label
    Friend WithEvents l_j23_ndc As System.Windows.Forms.Label
    Friend WithEvents l_m30_stopflg As System.Windows.Forms.Label
    Friend WithEvents l_j23_bnamey As System.Windows.Forms.Label
    Friend WithEvents l_j23_ksno_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m31_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m05_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m03_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_m04_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents l_j23_cnote As System.Windows.Forms.Label
    Friend WithEvents l_j23_nname As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataList1 As System.Windows.Forms.Panel
    Friend WithEvents l_m30_code_Color_Error As System.Windows.Forms.Label
    Friend WithEvents l_LineNo_Color_Error As System.Windows.Forms.Label
    Friend WithEvents l_m30_code_Color As System.Windows.Forms.Label
    Friend WithEvents l_LineNo_Color As System.Windows.Forms.Label
    Friend WithEvents l_LineNo As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_j23_bname As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないで下さい。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.VScrBar1 = New System.Windows.Forms.VScrollBar
        Me.Pnl_DataList2 = New System.Windows.Forms.Panel
        Me.l_j23_m15_code = New System.Windows.Forms.Label
        Me.l_m20_namey = New System.Windows.Forms.Label
        Me.l_m20_name = New System.Windows.Forms.Label
        Me.l_j23_keywordy = New System.Windows.Forms.Label
        Me.l_j23_keyword = New System.Windows.Forms.Label
        Me.l_j23_cnotey = New System.Windows.Forms.Label
        Me.l_j23_fnamey = New System.Windows.Forms.Label
        Me.l_j23_note = New System.Windows.Forms.Label
        Me.l_j23_page = New System.Windows.Forms.Label
        Me.l_j23_size = New System.Windows.Forms.Label
        Me.l_j23_price = New System.Windows.Forms.Label
        Me.l_j23_pdate = New System.Windows.Forms.Label
        Me.l_j23_pnamey = New System.Windows.Forms.Label
        Me.l_j23_pname = New System.Windows.Forms.Label
        Me.l_m24_m25_namey = New System.Windows.Forms.Label
        Me.l_m24_m25_name = New System.Windows.Forms.Label
        Me.l_j23_isbn13 = New System.Windows.Forms.Label
        Me.l_m30_volmarc = New System.Windows.Forms.Label
        Me.l_m30_libmarc = New System.Windows.Forms.Label
        Me.l_dummy2 = New System.Windows.Forms.Label
        Me.l_j23_ndc = New System.Windows.Forms.Label
        Me.l_m30_stopflg = New System.Windows.Forms.Label
        Me.l_j23_bnamey = New System.Windows.Forms.Label
        Me.l_j23_ksno_code = New System.Windows.Forms.Label
        Me.l_m30_m31_code = New System.Windows.Forms.Label
        Me.l_m30_m05_code = New System.Windows.Forms.Label
        Me.l_m30_m03_code = New System.Windows.Forms.Label
        Me.l_m30_m04_code = New System.Windows.Forms.Label
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.l_j23_cnote = New System.Windows.Forms.Label
        Me.l_j23_nname = New System.Windows.Forms.Label
        Me.Pnl_DataList1 = New System.Windows.Forms.Panel
        Me.l_m30_code_Color_Error = New System.Windows.Forms.Label
        Me.l_LineNo_Color_Error = New System.Windows.Forms.Label
        Me.l_m30_code_Color = New System.Windows.Forms.Label
        Me.l_LineNo_Color = New System.Windows.Forms.Label
        Me.l_LineNo = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.l_j23_bname = New System.Windows.Forms.Label
        Me.Pnl_DataList2.SuspendLayout()
        Me.Pnl_DataList1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VScrBar1
        '
        Me.VScrBar1.Location = New System.Drawing.Point(912, 0)
        Me.VScrBar1.Name = "VScrBar1"
        Me.VScrBar1.Size = New System.Drawing.Size(16, 448)
        Me.VScrBar1.TabIndex = 27
        '
        'Pnl_DataList2
        '
        Me.Pnl_DataList2.AutoScroll = True
        Me.Pnl_DataList2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_m15_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m20_namey)
        Me.Pnl_DataList2.Controls.Add(Me.l_m20_name)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_keywordy)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_keyword)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_cnotey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_fnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_note)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_page)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_size)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_price)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pdate)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_pname)
        Me.Pnl_DataList2.Controls.Add(Me.l_m24_m25_namey)
        Me.Pnl_DataList2.Controls.Add(Me.l_m24_m25_name)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_isbn13)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_volmarc)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_libmarc)
        Me.Pnl_DataList2.Controls.Add(Me.l_dummy2)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_ndc)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_stopflg)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_bnamey)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_ksno_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m31_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m05_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m03_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_m04_code)
        Me.Pnl_DataList2.Controls.Add(Me.l_m30_receiveday)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_cnote)
        Me.Pnl_DataList2.Controls.Add(Me.l_j23_nname)
        Me.Pnl_DataList2.Location = New System.Drawing.Point(312, 24)
        Me.Pnl_DataList2.Name = "Pnl_DataList2"
        Me.Pnl_DataList2.Size = New System.Drawing.Size(588, 408)
        Me.Pnl_DataList2.TabIndex = 25
        '
        'l_j23_m15_code
        '
        Me.l_j23_m15_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_m15_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_m15_code.Location = New System.Drawing.Point(520, 224)
        Me.l_j23_m15_code.Name = "l_j23_m15_code"
        Me.l_j23_m15_code.Size = New System.Drawing.Size(328, 16)
        Me.l_j23_m15_code.TabIndex = 49
        Me.l_j23_m15_code.Text = "メディア区分"
        Me.l_j23_m15_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m20_namey
        '
        Me.l_m20_namey.BackColor = System.Drawing.SystemColors.Control
        Me.l_m20_namey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m20_namey.Location = New System.Drawing.Point(344, 232)
        Me.l_m20_namey.Name = "l_m20_namey"
        Me.l_m20_namey.Size = New System.Drawing.Size(128, 16)
        Me.l_m20_namey.TabIndex = 48
        Me.l_m20_namey.Text = "一般件名標目ヨミ"
        Me.l_m20_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m20_name
        '
        Me.l_m20_name.BackColor = System.Drawing.SystemColors.Control
        Me.l_m20_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m20_name.Location = New System.Drawing.Point(304, 216)
        Me.l_m20_name.Name = "l_m20_name"
        Me.l_m20_name.Size = New System.Drawing.Size(96, 16)
        Me.l_m20_name.TabIndex = 47
        Me.l_m20_name.Text = "一般件名標目"
        Me.l_m20_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_keywordy
        '
        Me.l_j23_keywordy.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_keywordy.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_keywordy.Location = New System.Drawing.Point(272, 200)
        Me.l_j23_keywordy.Name = "l_j23_keywordy"
        Me.l_j23_keywordy.Size = New System.Drawing.Size(128, 16)
        Me.l_j23_keywordy.TabIndex = 46
        Me.l_j23_keywordy.Text = "個人件名標目ヨミ"
        Me.l_j23_keywordy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_keyword
        '
        Me.l_j23_keyword.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_keyword.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_keyword.Location = New System.Drawing.Point(248, 184)
        Me.l_j23_keyword.Name = "l_j23_keyword"
        Me.l_j23_keyword.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_keyword.TabIndex = 45
        Me.l_j23_keyword.Text = "個人件名標目"
        Me.l_j23_keyword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_cnotey
        '
        Me.l_j23_cnotey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_cnotey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_cnotey.Location = New System.Drawing.Point(216, 168)
        Me.l_j23_cnotey.Name = "l_j23_cnotey"
        Me.l_j23_cnotey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_cnotey.TabIndex = 44
        Me.l_j23_cnotey.Text = "内容注記ヨミ"
        Me.l_j23_cnotey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_fnamey
        '
        Me.l_j23_fnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_fnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_fnamey.Location = New System.Drawing.Point(72, 192)
        Me.l_j23_fnamey.Name = "l_j23_fnamey"
        Me.l_j23_fnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_fnamey.TabIndex = 42
        Me.l_j23_fnamey.Text = "副書名ヨミ"
        Me.l_j23_fnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_note
        '
        Me.l_j23_note.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_note.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_note.Location = New System.Drawing.Point(48, 176)
        Me.l_j23_note.Name = "l_j23_note"
        Me.l_j23_note.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_note.TabIndex = 41
        Me.l_j23_note.Text = "補足"
        Me.l_j23_note.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_page
        '
        Me.l_j23_page.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_page.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_page.Location = New System.Drawing.Point(16, 160)
        Me.l_j23_page.Name = "l_j23_page"
        Me.l_j23_page.Size = New System.Drawing.Size(64, 16)
        Me.l_j23_page.TabIndex = 40
        Me.l_j23_page.Text = "ページ数"
        Me.l_j23_page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_size
        '
        Me.l_j23_size.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_size.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_size.Location = New System.Drawing.Point(424, 184)
        Me.l_j23_size.Name = "l_j23_size"
        Me.l_j23_size.Size = New System.Drawing.Size(56, 16)
        Me.l_j23_size.TabIndex = 39
        Me.l_j23_size.Text = "サイズ"
        Me.l_j23_size.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_price
        '
        Me.l_j23_price.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_price.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_price.Location = New System.Drawing.Point(392, 168)
        Me.l_j23_price.Name = "l_j23_price"
        Me.l_j23_price.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_price.TabIndex = 38
        Me.l_j23_price.Text = "定価"
        Me.l_j23_price.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pdate
        '
        Me.l_j23_pdate.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pdate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pdate.Location = New System.Drawing.Point(352, 152)
        Me.l_j23_pdate.Name = "l_j23_pdate"
        Me.l_j23_pdate.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pdate.TabIndex = 37
        Me.l_j23_pdate.Text = "出版年"
        Me.l_j23_pdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pnamey
        '
        Me.l_j23_pnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pnamey.Location = New System.Drawing.Point(320, 136)
        Me.l_j23_pnamey.Name = "l_j23_pnamey"
        Me.l_j23_pnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pnamey.TabIndex = 36
        Me.l_j23_pnamey.Text = "出版社ヨミ"
        Me.l_j23_pnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_pname
        '
        Me.l_j23_pname.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_pname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_pname.Location = New System.Drawing.Point(296, 120)
        Me.l_j23_pname.Name = "l_j23_pname"
        Me.l_j23_pname.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_pname.TabIndex = 35
        Me.l_j23_pname.Text = "出版社"
        Me.l_j23_pname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m24_m25_namey
        '
        Me.l_m24_m25_namey.BackColor = System.Drawing.SystemColors.Control
        Me.l_m24_m25_namey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m24_m25_namey.Location = New System.Drawing.Point(264, 104)
        Me.l_m24_m25_namey.Name = "l_m24_m25_namey"
        Me.l_m24_m25_namey.Size = New System.Drawing.Size(96, 16)
        Me.l_m24_m25_namey.TabIndex = 34
        Me.l_m24_m25_namey.Text = "著者ヨミ"
        Me.l_m24_m25_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m24_m25_name
        '
        Me.l_m24_m25_name.BackColor = System.Drawing.SystemColors.Control
        Me.l_m24_m25_name.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m24_m25_name.Location = New System.Drawing.Point(104, 136)
        Me.l_m24_m25_name.Name = "l_m24_m25_name"
        Me.l_m24_m25_name.Size = New System.Drawing.Size(96, 16)
        Me.l_m24_m25_name.TabIndex = 33
        Me.l_m24_m25_name.Text = "著者"
        Me.l_m24_m25_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_isbn13
        '
        Me.l_j23_isbn13.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_isbn13.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_isbn13.Location = New System.Drawing.Point(80, 120)
        Me.l_j23_isbn13.Name = "l_j23_isbn13"
        Me.l_j23_isbn13.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_isbn13.TabIndex = 32
        Me.l_j23_isbn13.Text = "ＩＳＢＮ"
        Me.l_j23_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_volmarc
        '
        Me.l_m30_volmarc.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_volmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_volmarc.Location = New System.Drawing.Point(56, 104)
        Me.l_m30_volmarc.Name = "l_m30_volmarc"
        Me.l_m30_volmarc.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_volmarc.TabIndex = 31
        Me.l_m30_volmarc.Text = "巻記号"
        Me.l_m30_volmarc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_libmarc
        '
        Me.l_m30_libmarc.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_libmarc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_libmarc.Location = New System.Drawing.Point(24, 88)
        Me.l_m30_libmarc.Name = "l_m30_libmarc"
        Me.l_m30_libmarc.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_libmarc.TabIndex = 30
        Me.l_m30_libmarc.Text = "図書記号"
        Me.l_m30_libmarc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_dummy2
        '
        Me.l_dummy2.Location = New System.Drawing.Point(584, 16)
        Me.l_dummy2.Name = "l_dummy2"
        Me.l_dummy2.Size = New System.Drawing.Size(1, 1)
        Me.l_dummy2.TabIndex = 29
        Me.l_dummy2.Text = "Label1"
        '
        'l_j23_ndc
        '
        Me.l_j23_ndc.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_ndc.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_ndc.Location = New System.Drawing.Point(424, 96)
        Me.l_j23_ndc.Name = "l_j23_ndc"
        Me.l_j23_ndc.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_ndc.TabIndex = 28
        Me.l_j23_ndc.Text = "NDC分類"
        Me.l_j23_ndc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_stopflg
        '
        Me.l_m30_stopflg.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_stopflg.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_stopflg.Location = New System.Drawing.Point(400, 80)
        Me.l_m30_stopflg.Name = "l_m30_stopflg"
        Me.l_m30_stopflg.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_stopflg.TabIndex = 27
        Me.l_m30_stopflg.Text = "禁帯出"
        Me.l_m30_stopflg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_bnamey
        '
        Me.l_j23_bnamey.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_bnamey.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_bnamey.Location = New System.Drawing.Point(376, 64)
        Me.l_j23_bnamey.Name = "l_j23_bnamey"
        Me.l_j23_bnamey.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_bnamey.TabIndex = 26
        Me.l_j23_bnamey.Text = "書名ヨミ"
        Me.l_j23_bnamey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_ksno_code
        '
        Me.l_j23_ksno_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_ksno_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_ksno_code.Location = New System.Drawing.Point(352, 48)
        Me.l_j23_ksno_code.Name = "l_j23_ksno_code"
        Me.l_j23_ksno_code.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_ksno_code.TabIndex = 25
        Me.l_j23_ksno_code.Text = "KSNO"
        Me.l_j23_ksno_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m31_code
        '
        Me.l_m30_m31_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m31_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m31_code.Location = New System.Drawing.Point(312, 32)
        Me.l_m30_m31_code.Name = "l_m30_m31_code"
        Me.l_m30_m31_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m31_code.TabIndex = 24
        Me.l_m30_m31_code.Text = "排架場所"
        Me.l_m30_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m05_code
        '
        Me.l_m30_m05_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m05_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m05_code.Location = New System.Drawing.Point(288, 16)
        Me.l_m30_m05_code.Name = "l_m30_m05_code"
        Me.l_m30_m05_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m05_code.TabIndex = 23
        Me.l_m30_m05_code.Text = "場所"
        Me.l_m30_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m03_code
        '
        Me.l_m30_m03_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m03_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m03_code.Location = New System.Drawing.Point(152, 72)
        Me.l_m30_m03_code.Name = "l_m30_m03_code"
        Me.l_m30_m03_code.Size = New System.Drawing.Size(56, 16)
        Me.l_m30_m03_code.TabIndex = 22
        Me.l_m30_m03_code.Text = "財源"
        Me.l_m30_m03_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_m04_code
        '
        Me.l_m30_m04_code.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_m04_code.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_m04_code.Location = New System.Drawing.Point(120, 56)
        Me.l_m30_m04_code.Name = "l_m30_m04_code"
        Me.l_m30_m04_code.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_m04_code.TabIndex = 21
        Me.l_m30_m04_code.Text = "受入先"
        Me.l_m30_m04_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.BackColor = System.Drawing.SystemColors.Control
        Me.l_m30_receiveday.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_receiveday.Location = New System.Drawing.Point(88, 40)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(96, 16)
        Me.l_m30_receiveday.TabIndex = 18
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_cnote
        '
        Me.l_j23_cnote.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_cnote.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_cnote.Location = New System.Drawing.Point(48, 24)
        Me.l_j23_cnote.Name = "l_j23_cnote"
        Me.l_j23_cnote.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_cnote.TabIndex = 17
        Me.l_j23_cnote.Text = "内容注記"
        Me.l_j23_cnote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_nname
        '
        Me.l_j23_nname.BackColor = System.Drawing.SystemColors.Control
        Me.l_j23_nname.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_nname.Location = New System.Drawing.Point(8, 8)
        Me.l_j23_nname.Name = "l_j23_nname"
        Me.l_j23_nname.Size = New System.Drawing.Size(96, 16)
        Me.l_j23_nname.TabIndex = 15
        Me.l_j23_nname.Text = "シリーズ名"
        Me.l_j23_nname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList1
        '
        Me.Pnl_DataList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code_Color_Error)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo_Color_Error)
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code_Color)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo_Color)
        Me.Pnl_DataList1.Controls.Add(Me.l_LineNo)
        Me.Pnl_DataList1.Controls.Add(Me.l_m30_code)
        Me.Pnl_DataList1.Controls.Add(Me.l_j23_bname)
        Me.Pnl_DataList1.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_DataList1.Name = "Pnl_DataList1"
        Me.Pnl_DataList1.Size = New System.Drawing.Size(296, 336)
        Me.Pnl_DataList1.TabIndex = 23
        '
        'l_m30_code_Color_Error
        '
        Me.l_m30_code_Color_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_m30_code_Color_Error.Location = New System.Drawing.Point(184, 128)
        Me.l_m30_code_Color_Error.Name = "l_m30_code_Color_Error"
        Me.l_m30_code_Color_Error.Size = New System.Drawing.Size(72, 40)
        Me.l_m30_code_Color_Error.TabIndex = 21
        Me.l_m30_code_Color_Error.Text = "蔵書番号表示色"
        Me.l_m30_code_Color_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_Color_Error.Visible = False
        '
        'l_LineNo_Color_Error
        '
        Me.l_LineNo_Color_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_LineNo_Color_Error.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo_Color_Error.ForeColor = System.Drawing.Color.White
        Me.l_LineNo_Color_Error.Location = New System.Drawing.Point(112, 280)
        Me.l_LineNo_Color_Error.Name = "l_LineNo_Color_Error"
        Me.l_LineNo_Color_Error.Size = New System.Drawing.Size(56, 36)
        Me.l_LineNo_Color_Error.TabIndex = 20
        Me.l_LineNo_Color_Error.Text = "行番号表示色"
        Me.l_LineNo_Color_Error.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LineNo_Color_Error.Visible = False
        '
        'l_m30_code_Color
        '
        Me.l_m30_code_Color.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_m30_code_Color.Location = New System.Drawing.Point(96, 128)
        Me.l_m30_code_Color.Name = "l_m30_code_Color"
        Me.l_m30_code_Color.Size = New System.Drawing.Size(72, 40)
        Me.l_m30_code_Color.TabIndex = 19
        Me.l_m30_code_Color.Text = "蔵書番号表示色"
        Me.l_m30_code_Color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_Color.Visible = False
        '
        'l_LineNo_Color
        '
        Me.l_LineNo_Color.BackColor = System.Drawing.SystemColors.ControlDark
        Me.l_LineNo_Color.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo_Color.ForeColor = System.Drawing.Color.White
        Me.l_LineNo_Color.Location = New System.Drawing.Point(120, 228)
        Me.l_LineNo_Color.Name = "l_LineNo_Color"
        Me.l_LineNo_Color.Size = New System.Drawing.Size(56, 36)
        Me.l_LineNo_Color.TabIndex = 18
        Me.l_LineNo_Color.Text = "行番号表示色"
        Me.l_LineNo_Color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_LineNo_Color.Visible = False
        '
        'l_LineNo
        '
        Me.l_LineNo.BackColor = System.Drawing.SystemColors.Control
        Me.l_LineNo.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_LineNo.Location = New System.Drawing.Point(8, 8)
        Me.l_LineNo.Name = "l_LineNo"
        Me.l_LineNo.Size = New System.Drawing.Size(56, 16)
        Me.l_LineNo.TabIndex = 15
        Me.l_LineNo.Text = "行番号"
        Me.l_LineNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_m30_code.Location = New System.Drawing.Point(64, 24)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(104, 16)
        Me.l_m30_code.TabIndex = 17
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_j23_bname
        '
        Me.l_j23_bname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.l_j23_bname.Location = New System.Drawing.Point(168, 40)
        Me.l_j23_bname.Name = "l_j23_bname"
        Me.l_j23_bname.Size = New System.Drawing.Size(120, 16)
        Me.l_j23_bname.TabIndex = 16
        Me.l_j23_bname.Text = "書名"
        Me.l_j23_bname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SelectBookList
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Controls.Add(Me.Pnl_DataList1)
        Me.Controls.Add(Me.Pnl_DataList2)
        Me.Controls.Add(Me.VScrBar1)
        Me.Name = "SelectBookList"
        Me.Size = New System.Drawing.Size(944, 448)
        Me.Pnl_DataList2.ResumeLayout(False)
        Me.Pnl_DataList1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

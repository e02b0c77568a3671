Partial Class EditBook_m23_ISBN
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナーで生成されたコード "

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents l_old_ISBN10 As System.Windows.Forms.Label
    Friend WithEvents l_old_ISBN13 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bt_exit As System.Windows.Forms.Button
    Friend WithEvents pnl_DataListTitle As System.Windows.Forms.Panel
    Friend WithEvents pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents l_status As System.Windows.Forms.Label
    Friend WithEvents l_m30_askmarc_str As System.Windows.Forms.Label
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents l_m30_isbn_chk As System.Windows.Forms.Label
    Friend WithEvents l_m30_isbn_inp As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents bt_ISBN_mod As System.Windows.Forms.Button
    Public WithEvents i_isbn10 As System.Windows.Forms.TextBox
    Public WithEvents i_isbn13 As System.Windows.Forms.TextBox
    Friend WithEvents bt_ISBN_del As System.Windows.Forms.Button
    '注: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタは使用しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_m23_ISBN))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.l_old_ISBN10 = New System.Windows.Forms.Label
        Me.l_old_ISBN13 = New System.Windows.Forms.Label
        Me.i_isbn10 = New System.Windows.Forms.TextBox
        Me.i_isbn13 = New System.Windows.Forms.TextBox
        Me.bt_exit = New System.Windows.Forms.Button
        Me.bt_ISBN_mod = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnl_DataListTitle = New System.Windows.Forms.Panel
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.pnl_DataList = New System.Windows.Forms.Panel
        Me.l_status = New System.Windows.Forms.Label
        Me.l_m30_askmarc_str = New System.Windows.Forms.Label
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.l_m30_isbn_chk = New System.Windows.Forms.Label
        Me.l_m30_isbn_inp = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.bt_ISBN_del = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(88, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 96)
        Me.Panel1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(32, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(464, 32)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "ＩＳＢＮ１０桁またはＩＳＢＮ１３桁の一方を入力してください。他方は自動計算されます。両方入っている場合は比較し一致しない場合は設定でき" & _
        "ません。"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(496, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "書誌のＩＳＢＮ番号を変更します。このデータが間違っていると蔵書の管理に支障をきたす事がありますので変更にはご注意下さい。"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(64, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ＩＳＢＮ １０桁"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(64, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 22)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ＩＳＢＮ １３桁"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_old_ISBN10
        '
        Me.l_old_ISBN10.Location = New System.Drawing.Point(344, 120)
        Me.l_old_ISBN10.Name = "l_old_ISBN10"
        Me.l_old_ISBN10.Size = New System.Drawing.Size(224, 22)
        Me.l_old_ISBN10.TabIndex = 3
        Me.l_old_ISBN10.Text = "l_old_ISBN10"
        Me.l_old_ISBN10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_old_ISBN13
        '
        Me.l_old_ISBN13.Location = New System.Drawing.Point(344, 144)
        Me.l_old_ISBN13.Name = "l_old_ISBN13"
        Me.l_old_ISBN13.Size = New System.Drawing.Size(224, 22)
        Me.l_old_ISBN13.TabIndex = 4
        Me.l_old_ISBN13.Text = "l_old_ISBN13"
        Me.l_old_ISBN13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_isbn10
        '
        Me.i_isbn10.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_isbn10.Location = New System.Drawing.Point(160, 120)
        Me.i_isbn10.Name = "i_isbn10"
        Me.i_isbn10.Size = New System.Drawing.Size(176, 22)
        Me.i_isbn10.TabIndex = 7
        Me.i_isbn10.Text = ""
        '
        'i_isbn13
        '
        Me.i_isbn13.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_isbn13.Location = New System.Drawing.Point(160, 144)
        Me.i_isbn13.Name = "i_isbn13"
        Me.i_isbn13.Size = New System.Drawing.Size(176, 22)
        Me.i_isbn13.TabIndex = 8
        Me.i_isbn13.Text = ""
        '
        'bt_exit
        '
        Me.bt_exit.BackColor = System.Drawing.SystemColors.Control
        Me.bt_exit.Location = New System.Drawing.Point(624, 24)
        Me.bt_exit.Name = "bt_exit"
        Me.bt_exit.Size = New System.Drawing.Size(80, 32)
        Me.bt_exit.TabIndex = 9
        Me.bt_exit.Text = "戻る"
        '
        'bt_ISBN_mod
        '
        Me.bt_ISBN_mod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ISBN_mod.Enabled = False
        Me.bt_ISBN_mod.Location = New System.Drawing.Point(624, 104)
        Me.bt_ISBN_mod.Name = "bt_ISBN_mod"
        Me.bt_ISBN_mod.Size = New System.Drawing.Size(80, 32)
        Me.bt_ISBN_mod.TabIndex = 10
        Me.bt_ISBN_mod.Text = "更新"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "同一書誌一覧"
        '
        'pnl_DataListTitle
        '
        Me.pnl_DataListTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataListTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataListTitle.Location = New System.Drawing.Point(16, 195)
        Me.pnl_DataListTitle.Name = "pnl_DataListTitle"
        Me.pnl_DataListTitle.Size = New System.Drawing.Size(592, 17)
        Me.pnl_DataListTitle.TabIndex = 16
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(608, 211)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 172)
        Me.VScrlBar_DataList.TabIndex = 15
        '
        'pnl_DataList
        '
        Me.pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnl_DataList.Controls.Add(Me.l_status)
        Me.pnl_DataList.Controls.Add(Me.l_m30_askmarc_str)
        Me.pnl_DataList.Controls.Add(Me.l_m30_receiveday)
        Me.pnl_DataList.Controls.Add(Me.l_m30_isbn_chk)
        Me.pnl_DataList.Controls.Add(Me.l_m30_isbn_inp)
        Me.pnl_DataList.Controls.Add(Me.l_m30_code)
        Me.pnl_DataList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnl_DataList.Location = New System.Drawing.Point(16, 211)
        Me.pnl_DataList.Name = "pnl_DataList"
        Me.pnl_DataList.Size = New System.Drawing.Size(592, 172)
        Me.pnl_DataList.TabIndex = 14
        '
        'l_status
        '
        Me.l_status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_status.Location = New System.Drawing.Point(288, 136)
        Me.l_status.Name = "l_status"
        Me.l_status.Size = New System.Drawing.Size(56, 15)
        Me.l_status.TabIndex = 16
        Me.l_status.Text = "状態"
        Me.l_status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_askmarc_str
        '
        Me.l_m30_askmarc_str.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_askmarc_str.Location = New System.Drawing.Point(232, 112)
        Me.l_m30_askmarc_str.Name = "l_m30_askmarc_str"
        Me.l_m30_askmarc_str.Size = New System.Drawing.Size(112, 15)
        Me.l_m30_askmarc_str.TabIndex = 15
        Me.l_m30_askmarc_str.Text = "請求記号"
        Me.l_m30_askmarc_str.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_receiveday.Location = New System.Drawing.Point(192, 88)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(80, 15)
        Me.l_m30_receiveday.TabIndex = 14
        Me.l_m30_receiveday.Text = "受入日"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_isbn_chk
        '
        Me.l_m30_isbn_chk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_isbn_chk.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_isbn_chk.Location = New System.Drawing.Point(128, 56)
        Me.l_m30_isbn_chk.Name = "l_m30_isbn_chk"
        Me.l_m30_isbn_chk.Size = New System.Drawing.Size(120, 15)
        Me.l_m30_isbn_chk.TabIndex = 13
        Me.l_m30_isbn_chk.Text = "点検ＩＳＢＮ"
        Me.l_m30_isbn_chk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_isbn_inp
        '
        Me.l_m30_isbn_inp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_isbn_inp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_isbn_inp.Location = New System.Drawing.Point(80, 32)
        Me.l_m30_isbn_inp.Name = "l_m30_isbn_inp"
        Me.l_m30_isbn_inp.Size = New System.Drawing.Size(128, 15)
        Me.l_m30_isbn_inp.TabIndex = 12
        Me.l_m30_isbn_inp.Text = "蔵書ＩＳＢＮ"
        Me.l_m30_isbn_inp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_m30_code.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_code.Location = New System.Drawing.Point(16, 8)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(128, 15)
        Me.l_m30_code.TabIndex = 10
        Me.l_m30_code.Text = "蔵書番号"
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ISBN_del
        '
        Me.bt_ISBN_del.BackColor = System.Drawing.SystemColors.Control
        Me.bt_ISBN_del.Location = New System.Drawing.Point(624, 144)
        Me.bt_ISBN_del.Name = "bt_ISBN_del"
        Me.bt_ISBN_del.Size = New System.Drawing.Size(80, 32)
        Me.bt_ISBN_del.TabIndex = 17
        Me.bt_ISBN_del.Text = "削除"
        '
        'EditBook_m23_ISBN
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(714, 402)
        Me.Controls.Add(Me.bt_ISBN_del)
        Me.Controls.Add(Me.pnl_DataListTitle)
        Me.Controls.Add(Me.VScrlBar_DataList)
        Me.Controls.Add(Me.pnl_DataList)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.bt_ISBN_mod)
        Me.Controls.Add(Me.bt_exit)
        Me.Controls.Add(Me.i_isbn13)
        Me.Controls.Add(Me.i_isbn10)
        Me.Controls.Add(Me.l_old_ISBN13)
        Me.Controls.Add(Me.l_old_ISBN10)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditBook_m23_ISBN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "書誌ISBN変更"
        Me.Panel1.ResumeLayout(False)
        Me.pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

Partial Class LOCAL_Search
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームは コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LOCAL_Search))
        Me.bt_Close = New System.Windows.Forms.Button()
        Me.Pnl_Lst = New System.Windows.Forms.Panel()
        Me.Pnl_Free = New System.Windows.Forms.Label()
        Me.lb_Back = New System.Windows.Forms.Label()
        Me.lb6 = New System.Windows.Forms.Label()
        Me.lb5 = New System.Windows.Forms.Label()
        Me.lb4 = New System.Windows.Forms.Label()
        Me.lb3 = New System.Windows.Forms.Label()
        Me.lb2 = New System.Windows.Forms.Label()
        Me.lb1 = New System.Windows.Forms.Label()
        Me.ScrlBar1 = New System.Windows.Forms.VScrollBar()
        Me.l_HitCount = New System.Windows.Forms.Label()
        Me.Bt_Search = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.i_m30_code = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.i_keyword = New System.Windows.Forms.TextBox()
        Me.i_writer = New System.Windows.Forms.TextBox()
        Me.i_bname = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.bt_Clear = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Pnl_Lst.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Close
        '
        Me.bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_Close.Location = New System.Drawing.Point(480, 72)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(64, 24)
        Me.bt_Close.TabIndex = 10
        Me.bt_Close.Text = "戻る"
        '
        'Pnl_Lst
        '
        Me.Pnl_Lst.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_Lst.Controls.Add(Me.Pnl_Free)
        Me.Pnl_Lst.Controls.Add(Me.lb_Back)
        Me.Pnl_Lst.Controls.Add(Me.lb6)
        Me.Pnl_Lst.Controls.Add(Me.lb5)
        Me.Pnl_Lst.Controls.Add(Me.lb4)
        Me.Pnl_Lst.Controls.Add(Me.lb3)
        Me.Pnl_Lst.Controls.Add(Me.lb2)
        Me.Pnl_Lst.Controls.Add(Me.lb1)
        Me.Pnl_Lst.Controls.Add(Me.ScrlBar1)
        Me.Pnl_Lst.Location = New System.Drawing.Point(24, 184)
        Me.Pnl_Lst.Name = "Pnl_Lst"
        Me.Pnl_Lst.Size = New System.Drawing.Size(840, 360)
        Me.Pnl_Lst.TabIndex = 9
        '
        'Pnl_Free
        '
        Me.Pnl_Free.BackColor = System.Drawing.Color.Gainsboro
        Me.Pnl_Free.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Pnl_Free.Location = New System.Drawing.Point(112, 200)
        Me.Pnl_Free.Name = "Pnl_Free"
        Me.Pnl_Free.Size = New System.Drawing.Size(208, 104)
        Me.Pnl_Free.TabIndex = 8
        Me.Pnl_Free.Text = "Label6"
        Me.Pnl_Free.Visible = False
        '
        'lb_Back
        '
        Me.lb_Back.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lb_Back.Location = New System.Drawing.Point(104, 160)
        Me.lb_Back.Name = "lb_Back"
        Me.lb_Back.Size = New System.Drawing.Size(48, 24)
        Me.lb_Back.TabIndex = 7
        Me.lb_Back.Text = "Label6"
        Me.lb_Back.Visible = False
        '
        'lb6
        '
        Me.lb6.BackColor = System.Drawing.Color.Silver
        Me.lb6.Location = New System.Drawing.Point(712, 112)
        Me.lb6.Name = "lb6"
        Me.lb6.Size = New System.Drawing.Size(80, 16)
        Me.lb6.TabIndex = 6
        Me.lb6.Text = "金額"
        Me.lb6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb5
        '
        Me.lb5.BackColor = System.Drawing.Color.Silver
        Me.lb5.Location = New System.Drawing.Point(608, 112)
        Me.lb5.Name = "lb5"
        Me.lb5.Size = New System.Drawing.Size(100, 16)
        Me.lb5.TabIndex = 5
        Me.lb5.Text = "出版年"
        Me.lb5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb4
        '
        Me.lb4.BackColor = System.Drawing.Color.Silver
        Me.lb4.Location = New System.Drawing.Point(560, 48)
        Me.lb4.Name = "lb4"
        Me.lb4.Size = New System.Drawing.Size(136, 16)
        Me.lb4.TabIndex = 4
        Me.lb4.Text = "出版社"
        Me.lb4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb3
        '
        Me.lb3.BackColor = System.Drawing.Color.Silver
        Me.lb3.Location = New System.Drawing.Point(408, 72)
        Me.lb3.Name = "lb3"
        Me.lb3.Size = New System.Drawing.Size(136, 16)
        Me.lb3.TabIndex = 3
        Me.lb3.Text = "著者名"
        Me.lb3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb2
        '
        Me.lb2.BackColor = System.Drawing.Color.Silver
        Me.lb2.Location = New System.Drawing.Point(224, 40)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(184, 16)
        Me.lb2.TabIndex = 2
        Me.lb2.Text = "副書名"
        Me.lb2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb1
        '
        Me.lb1.BackColor = System.Drawing.Color.Silver
        Me.lb1.Location = New System.Drawing.Point(8, 8)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(184, 16)
        Me.lb1.TabIndex = 1
        Me.lb1.Text = "書名"
        Me.lb1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScrlBar1
        '
        Me.ScrlBar1.Location = New System.Drawing.Point(792, 16)
        Me.ScrlBar1.Name = "ScrlBar1"
        Me.ScrlBar1.Size = New System.Drawing.Size(16, 296)
        Me.ScrlBar1.TabIndex = 0
        '
        'l_HitCount
        '
        Me.l_HitCount.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_HitCount.Location = New System.Drawing.Point(24, 160)
        Me.l_HitCount.Name = "l_HitCount"
        Me.l_HitCount.Size = New System.Drawing.Size(480, 24)
        Me.l_HitCount.TabIndex = 8
        Me.l_HitCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Search
        '
        Me.Bt_Search.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_Search.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Bt_Search.Location = New System.Drawing.Point(480, 8)
        Me.Bt_Search.Name = "Bt_Search"
        Me.Bt_Search.Size = New System.Drawing.Size(64, 24)
        Me.Bt_Search.TabIndex = 7
        Me.Bt_Search.Text = "検索"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel1.Controls.Add(Me.i_keyword)
        Me.Panel1.Controls.Add(Me.i_writer)
        Me.Panel1.Controls.Add(Me.i_bname)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Bt_Search)
        Me.Panel1.Controls.Add(Me.bt_Clear)
        Me.Panel1.Controls.Add(Me.bt_Close)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 104)
        Me.Panel1.TabIndex = 6
        '
        'i_m30_code
        '
        Me.i_m30_code.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code.Location = New System.Drawing.Point(120, 8)
        Me.i_m30_code.Name = "i_m30_code"
        Me.i_m30_code.Size = New System.Drawing.Size(360, 22)
        Me.i_m30_code.TabIndex = 1
        Me.i_m30_code.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 22)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "蔵書番号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_keyword
        '
        Me.i_keyword.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_keyword.Location = New System.Drawing.Point(120, 72)
        Me.i_keyword.Name = "i_keyword"
        Me.i_keyword.Size = New System.Drawing.Size(360, 22)
        Me.i_keyword.TabIndex = 5
        Me.i_keyword.Text = ""
        '
        'i_writer
        '
        Me.i_writer.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_writer.Location = New System.Drawing.Point(120, 40)
        Me.i_writer.Name = "i_writer"
        Me.i_writer.Size = New System.Drawing.Size(360, 22)
        Me.i_writer.TabIndex = 4
        Me.i_writer.Text = ""
        '
        'i_bname
        '
        Me.i_bname.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_bname.Location = New System.Drawing.Point(120, 8)
        Me.i_bname.Name = "i_bname"
        Me.i_bname.Size = New System.Drawing.Size(360, 22)
        Me.i_bname.TabIndex = 3
        Me.i_bname.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 22)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "キーワード（ヨミ）"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "著者名（ヨミ）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "書名（ヨミ）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Location = New System.Drawing.Point(576, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(296, 108)
        Me.Panel2.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(272, 96)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "蔵書検索は蔵書から情報を検索します。条件が複数ある場合は「空白」で区切ってください。ＡＮＤ検索します。　　　　　　　　　　　蔵書番号で検索す" & _
        "る時は入力後「改行」を入力してください。１件のみヒットすると選択して前の画面に戻ります。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_Clear
        '
        Me.bt_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Clear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_Clear.Location = New System.Drawing.Point(480, 40)
        Me.bt_Clear.Name = "bt_Clear"
        Me.bt_Clear.Size = New System.Drawing.Size(64, 24)
        Me.bt_Clear.TabIndex = 12
        Me.bt_Clear.Text = "クリア"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.i_m30_code)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel3.Location = New System.Drawing.Point(26, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(552, 32)
        Me.Panel3.TabIndex = 12
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Panel1)
        Me.Panel4.Location = New System.Drawing.Point(24, 48)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(556, 108)
        Me.Panel4.TabIndex = 13
        '
        'LOCAL_Search
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(890, 551)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Pnl_Lst)
        Me.Controls.Add(Me.l_HitCount)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LOCAL_Search"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "司書検索"
        Me.Pnl_Lst.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents Pnl_Lst As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Free As System.Windows.Forms.Label
    Friend WithEvents lb_Back As System.Windows.Forms.Label
    Friend WithEvents lb6 As System.Windows.Forms.Label
    Friend WithEvents lb5 As System.Windows.Forms.Label
    Friend WithEvents lb4 As System.Windows.Forms.Label
    Friend WithEvents lb3 As System.Windows.Forms.Label
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents ScrlBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents l_HitCount As System.Windows.Forms.Label
    Friend WithEvents Bt_Search As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents i_keyword As System.Windows.Forms.TextBox
    Public WithEvents i_writer As System.Windows.Forms.TextBox
    Public WithEvents i_bname As System.Windows.Forms.TextBox
    Friend WithEvents bt_Clear As System.Windows.Forms.Button
    Public WithEvents i_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel

#End Region

End Class

Partial Class MARC_Search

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

    Friend WithEvents lb4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lb1 As System.Windows.Forms.Label
    Friend WithEvents Pnl_Lst As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ScrlBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents lb5 As System.Windows.Forms.Label
    Friend WithEvents lb3 As System.Windows.Forms.Label
    Friend WithEvents lb6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_Back As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_msg As System.Windows.Forms.Label
    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents l_HitCount As System.Windows.Forms.Label
    Friend WithEvents bt_Clear As System.Windows.Forms.Button
    Friend WithEvents Bt_Search As System.Windows.Forms.Button
    Public WithEvents i_bname As System.Windows.Forms.TextBox
    Public WithEvents i_keyword As System.Windows.Forms.TextBox
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents Pnl_Free As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents i_writer As System.Windows.Forms.TextBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MARC_Search))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.i_keyword = New System.Windows.Forms.TextBox
        Me.i_writer = New System.Windows.Forms.TextBox
        Me.i_bname = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt_Search = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.l_msg = New System.Windows.Forms.Label
        Me.l_HitCount = New System.Windows.Forms.Label
        Me.Pnl_Lst = New System.Windows.Forms.Panel
        Me.Pnl_Free = New System.Windows.Forms.Label
        Me.lb_Back = New System.Windows.Forms.Label
        Me.lb6 = New System.Windows.Forms.Label
        Me.lb5 = New System.Windows.Forms.Label
        Me.lb4 = New System.Windows.Forms.Label
        Me.lb3 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.lb1 = New System.Windows.Forms.Label
        Me.ScrlBar1 = New System.Windows.Forms.VScrollBar
        Me.bt_Close = New System.Windows.Forms.Button
        Me.bt_Clear = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Pnl_Lst.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.i_keyword)
        Me.Panel1.Controls.Add(Me.i_writer)
        Me.Panel1.Controls.Add(Me.i_bname)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(24, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(488, 88)
        Me.Panel1.TabIndex = 0
        '
        'i_keyword
        '
        Me.i_keyword.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_keyword.Location = New System.Drawing.Point(120, 56)
        Me.i_keyword.Name = "i_keyword"
        Me.i_keyword.Size = New System.Drawing.Size(360, 22)
        Me.i_keyword.TabIndex = 5
        Me.i_keyword.Text = ""
        Me.i_keyword.Visible = False
        '
        'i_writer
        '
        Me.i_writer.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_writer.Location = New System.Drawing.Point(120, 32)
        Me.i_writer.Name = "i_writer"
        Me.i_writer.Size = New System.Drawing.Size(360, 22)
        Me.i_writer.TabIndex = 4
        Me.i_writer.Text = ""
        Me.i_writer.Visible = False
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
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 24)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "キーワード（ヨミ）"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "著者名（ヨミ）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "書名（ヨミ）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Bt_Search
        '
        Me.Bt_Search.BackColor = System.Drawing.SystemColors.Control
        Me.Bt_Search.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Bt_Search.Location = New System.Drawing.Point(512, 16)
        Me.Bt_Search.Name = "Bt_Search"
        Me.Bt_Search.Size = New System.Drawing.Size(64, 32)
        Me.Bt_Search.TabIndex = 1
        Me.Bt_Search.Text = "検索"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.l_msg)
        Me.Panel2.Location = New System.Drawing.Point(584, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(296, 120)
        Me.Panel2.TabIndex = 2
        '
        'l_msg
        '
        Me.l_msg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_msg.Location = New System.Drawing.Point(16, 16)
        Me.l_msg.Name = "l_msg"
        Me.l_msg.Size = New System.Drawing.Size(272, 96)
        Me.l_msg.TabIndex = 0
        Me.l_msg.Text = "ＭＡＲＣ検索はインターネットを通じで情報を検索します。条件が複数ある場合は「空白」で区切って" & _
        "ください。ＡＮＤ検索します。検索のヒット件数が多い場合は１００件まで表示します。"
        Me.l_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_HitCount
        '
        Me.l_HitCount.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_HitCount.Location = New System.Drawing.Point(24, 120)
        Me.l_HitCount.Name = "l_HitCount"
        Me.l_HitCount.Size = New System.Drawing.Size(480, 24)
        Me.l_HitCount.TabIndex = 3
        Me.l_HitCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Pnl_Lst.Location = New System.Drawing.Point(24, 144)
        Me.Pnl_Lst.Name = "Pnl_Lst"
        Me.Pnl_Lst.Size = New System.Drawing.Size(840, 360)
        Me.Pnl_Lst.TabIndex = 4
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
        'bt_Close
        '
        Me.bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_Close.Location = New System.Drawing.Point(512, 96)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(64, 32)
        Me.bt_Close.TabIndex = 5
        Me.bt_Close.Text = "戻る"
        '
        'bt_Clear
        '
        Me.bt_Clear.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Clear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_Clear.Location = New System.Drawing.Point(512, 56)
        Me.bt_Clear.Name = "bt_Clear"
        Me.bt_Clear.Size = New System.Drawing.Size(64, 32)
        Me.bt_Clear.TabIndex = 13
        Me.bt_Clear.Text = "クリア"
        '
        'MARC_Search
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(890, 511)
        Me.Controls.Add(Me.bt_Clear)
        Me.Controls.Add(Me.bt_Close)
        Me.Controls.Add(Me.Pnl_Lst)
        Me.Controls.Add(Me.l_HitCount)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Bt_Search)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MARC_Search"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MARC検索"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Pnl_Lst.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

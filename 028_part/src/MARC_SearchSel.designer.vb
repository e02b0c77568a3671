Partial Public Class MARC_SearchSel
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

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
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents l_msg As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents i_ISBN10 As System.Windows.Forms.TextBox
    Public WithEvents i_ISBN13 As System.Windows.Forms.TextBox
    Friend WithEvents l_ISBN10 As System.Windows.Forms.Label
    Friend WithEvents l_ISBN13 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないで下さい。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MARC_SearchSel))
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
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.l_msg = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.i_ISBN10 = New System.Windows.Forms.TextBox()
        Me.i_ISBN13 = New System.Windows.Forms.TextBox()
        Me.l_ISBN10 = New System.Windows.Forms.Label()
        Me.l_ISBN13 = New System.Windows.Forms.Label()
        Me.Pnl_Lst.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Close
        '
        Me.bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bt_Close.Location = New System.Drawing.Point(760, 80)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(112, 24)
        Me.bt_Close.TabIndex = 1
        Me.bt_Close.Text = "選択をしない"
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
        Me.Pnl_Lst.Location = New System.Drawing.Point(24, 112)
        Me.Pnl_Lst.Name = "Pnl_Lst"
        Me.Pnl_Lst.Size = New System.Drawing.Size(840, 360)
        Me.Pnl_Lst.TabIndex = 18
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
        Me.l_HitCount.Location = New System.Drawing.Point(24, 88)
        Me.l_HitCount.Name = "l_HitCount"
        Me.l_HitCount.Size = New System.Drawing.Size(480, 24)
        Me.l_HitCount.TabIndex = 17
        Me.l_HitCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel2.Controls.Add(Me.l_msg)
        Me.Panel2.Location = New System.Drawing.Point(416, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(456, 64)
        Me.Panel2.TabIndex = 16
        '
        'l_msg
        '
        Me.l_msg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_msg.Location = New System.Drawing.Point(8, 8)
        Me.l_msg.Name = "l_msg"
        Me.l_msg.Size = New System.Drawing.Size(448, 48)
        Me.l_msg.TabIndex = 0
        Me.l_msg.Text = "ISBN番号によるＭＡＲＣ検索で２冊以上ヒットしました。一致している本を選んでください。ISBNは出版社が別の本にも同一のISBN場合や改定版に同じ" & _
        "ISBNを使う事があります。この画面が出ても異常ではありませんのでご安心ください。"
        Me.l_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.i_ISBN10)
        Me.Panel1.Controls.Add(Me.i_ISBN13)
        Me.Panel1.Controls.Add(Me.l_ISBN10)
        Me.Panel1.Controls.Add(Me.l_ISBN13)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(24, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(376, 64)
        Me.Panel1.TabIndex = 14
        '
        'i_ISBN10
        '
        Me.i_ISBN10.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_ISBN10.Location = New System.Drawing.Point(128, 32)
        Me.i_ISBN10.Name = "i_ISBN10"
        Me.i_ISBN10.ReadOnly = True
        Me.i_ISBN10.Size = New System.Drawing.Size(232, 22)
        Me.i_ISBN10.TabIndex = 4
        Me.i_ISBN10.Text = ""
        Me.i_ISBN10.Visible = False
        '
        'i_ISBN13
        '
        Me.i_ISBN13.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_ISBN13.Location = New System.Drawing.Point(128, 8)
        Me.i_ISBN13.Name = "i_ISBN13"
        Me.i_ISBN13.ReadOnly = True
        Me.i_ISBN13.Size = New System.Drawing.Size(232, 22)
        Me.i_ISBN13.TabIndex = 3
        Me.i_ISBN13.Text = ""
        '
        'l_ISBN10
        '
        Me.l_ISBN10.Location = New System.Drawing.Point(8, 32)
        Me.l_ISBN10.Name = "l_ISBN10"
        Me.l_ISBN10.Size = New System.Drawing.Size(136, 24)
        Me.l_ISBN10.TabIndex = 1
        Me.l_ISBN10.Text = "ISBN番号（１0桁）"
        Me.l_ISBN10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.l_ISBN10.Visible = False
        '
        'l_ISBN13
        '
        Me.l_ISBN13.Location = New System.Drawing.Point(8, 8)
        Me.l_ISBN13.Name = "l_ISBN13"
        Me.l_ISBN13.Size = New System.Drawing.Size(136, 24)
        Me.l_ISBN13.TabIndex = 0
        Me.l_ISBN13.Text = "ISBN番号（１３桁）"
        Me.l_ISBN13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MARC_SearchSel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(888, 487)
        Me.Controls.Add(Me.bt_Close)
        Me.Controls.Add(Me.Pnl_Lst)
        Me.Controls.Add(Me.l_HitCount)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MARC_SearchSel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MARC同一ISBN"
        Me.Pnl_Lst.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

Partial Class EditBook_WriterSelect
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents l_namey As System.Windows.Forms.Label
    Friend WithEvents l_name As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
    Friend WithEvents t_name As System.Windows.Forms.Label
    Friend WithEvents t_namey As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents bt_SearchWriter As System.Windows.Forms.Button
    Friend WithEvents i_SearchWriter As System.Windows.Forms.TextBox
    Friend WithEvents bt_Cancel As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_WriterSelect))
        Me.Label1 = New System.Windows.Forms.Label
        Me.i_SearchWriter = New System.Windows.Forms.TextBox
        Me.bt_SearchWriter = New System.Windows.Forms.Button
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.l_namey = New System.Windows.Forms.Label
        Me.l_name = New System.Windows.Forms.Label
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_name = New System.Windows.Forms.Label
        Me.t_namey = New System.Windows.Forms.Label
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.Pnl_DataList.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索文字列"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_SearchWriter
        '
        Me.i_SearchWriter.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.i_SearchWriter.Location = New System.Drawing.Point(104, 24)
        Me.i_SearchWriter.Name = "i_SearchWriter"
        Me.i_SearchWriter.Size = New System.Drawing.Size(232, 22)
        Me.i_SearchWriter.TabIndex = 1
        Me.i_SearchWriter.Text = ""
        '
        'bt_SearchWriter
        '
        Me.bt_SearchWriter.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SearchWriter.Location = New System.Drawing.Point(344, 24)
        Me.bt_SearchWriter.Name = "bt_SearchWriter"
        Me.bt_SearchWriter.Size = New System.Drawing.Size(64, 24)
        Me.bt_SearchWriter.TabIndex = 2
        Me.bt_SearchWriter.Text = "検索"
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.l_namey)
        Me.Pnl_DataList.Controls.Add(Me.l_name)
        Me.Pnl_DataList.Location = New System.Drawing.Point(32, 88)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(464, 200)
        Me.Pnl_DataList.TabIndex = 3
        '
        'l_namey
        '
        Me.l_namey.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_namey.Location = New System.Drawing.Point(224, 8)
        Me.l_namey.Name = "l_namey"
        Me.l_namey.Size = New System.Drawing.Size(216, 16)
        Me.l_namey.TabIndex = 3
        Me.l_namey.Text = "著者名ヨミ"
        Me.l_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_namey.Visible = False
        '
        'l_name
        '
        Me.l_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_name.Location = New System.Drawing.Point(8, 16)
        Me.l_name.Name = "l_name"
        Me.l_name.Size = New System.Drawing.Size(216, 16)
        Me.l_name.TabIndex = 2
        Me.l_name.Text = "著者名"
        Me.l_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_name.Visible = False
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(496, 88)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 200)
        Me.VScrlBar_DataList.TabIndex = 28
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_name)
        Me.Pnl_DataTitle.Controls.Add(Me.t_namey)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(32, 64)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(464, 22)
        Me.Pnl_DataTitle.TabIndex = 29
        '
        't_name
        '
        Me.t_name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.t_name.Location = New System.Drawing.Point(8, 8)
        Me.t_name.Name = "t_name"
        Me.t_name.Size = New System.Drawing.Size(216, 15)
        Me.t_name.TabIndex = 2
        Me.t_name.Text = "著者名"
        Me.t_name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_name.Visible = False
        '
        't_namey
        '
        Me.t_namey.BackColor = System.Drawing.Color.WhiteSmoke
        Me.t_namey.Location = New System.Drawing.Point(240, 8)
        Me.t_namey.Name = "t_namey"
        Me.t_namey.Size = New System.Drawing.Size(216, 15)
        Me.t_namey.TabIndex = 3
        Me.t_namey.Text = "著者名ヨミ"
        Me.t_namey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.t_namey.Visible = False
        '
        'bt_Cancel
        '
        Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Cancel.Location = New System.Drawing.Point(448, 24)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.bt_Cancel.TabIndex = 30
        Me.bt_Cancel.Text = "戻る"
        '
        'EditBook_WriterSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(530, 314)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.Pnl_DataTitle)
        Me.Controls.Add(Me.Pnl_DataList)
        Me.Controls.Add(Me.bt_SearchWriter)
        Me.Controls.Add(Me.i_SearchWriter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VScrlBar_DataList)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditBook_WriterSelect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "著者選択入力"
        Me.Pnl_DataList.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class EditBook_Keyword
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

    Friend WithEvents bt_Cancel As System.Windows.Forms.Button
    Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
    Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents bt_SearchWriter As System.Windows.Forms.Button
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents t_keyword As System.Windows.Forms.Label
    Friend WithEvents t_keywordy As System.Windows.Forms.Label
    Friend WithEvents l_keywordy As System.Windows.Forms.Label
    Friend WithEvents l_keyword As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents i_SearchKeyword As System.Windows.Forms.TextBox
    Friend WithEvents i_SearchKeywordy As System.Windows.Forms.TextBox
    Friend WithEvents bt_KeydowrdAdd As System.Windows.Forms.Button
    Friend WithEvents bt_KeywordMod As System.Windows.Forms.Button
    Friend WithEvents bt_KeywordDel As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditBook_Keyword))
        Me.bt_Cancel = New System.Windows.Forms.Button
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_keyword = New System.Windows.Forms.Label
        Me.t_keywordy = New System.Windows.Forms.Label
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.l_keywordy = New System.Windows.Forms.Label
        Me.l_keyword = New System.Windows.Forms.Label
        Me.bt_SearchWriter = New System.Windows.Forms.Button
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.i_SearchKeyword = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.i_SearchKeywordy = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.bt_KeydowrdAdd = New System.Windows.Forms.Button
        Me.bt_KeywordMod = New System.Windows.Forms.Button
        Me.bt_KeywordDel = New System.Windows.Forms.Button
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Cancel
        '
        Me.bt_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Cancel.Location = New System.Drawing.Point(672, 16)
        Me.bt_Cancel.Name = "bt_Cancel"
        Me.bt_Cancel.Size = New System.Drawing.Size(64, 24)
        Me.bt_Cancel.TabIndex = 37
        Me.bt_Cancel.Text = "閉じる"
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_keyword)
        Me.Pnl_DataTitle.Controls.Add(Me.t_keywordy)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(40, 128)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(600, 22)
        Me.Pnl_DataTitle.TabIndex = 36
        '
        't_keyword
        '
        Me.t_keyword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.t_keyword.Location = New System.Drawing.Point(0, 8)
        Me.t_keyword.Name = "t_keyword"
        Me.t_keyword.Size = New System.Drawing.Size(288, 15)
        Me.t_keyword.TabIndex = 2
        Me.t_keyword.Text = "キーワード"
        Me.t_keyword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_keywordy
        '
        Me.t_keywordy.BackColor = System.Drawing.Color.WhiteSmoke
        Me.t_keywordy.Location = New System.Drawing.Point(296, 8)
        Me.t_keywordy.Name = "t_keywordy"
        Me.t_keywordy.Size = New System.Drawing.Size(224, 15)
        Me.t_keywordy.TabIndex = 3
        Me.t_keywordy.Text = "キーワードヨミ"
        Me.t_keywordy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.l_keywordy)
        Me.Pnl_DataList.Controls.Add(Me.l_keyword)
        Me.Pnl_DataList.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl_DataList.Location = New System.Drawing.Point(40, 152)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(600, 288)
        Me.Pnl_DataList.TabIndex = 34
        '
        'l_keywordy
        '
        Me.l_keywordy.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_keywordy.Location = New System.Drawing.Point(8, 40)
        Me.l_keywordy.Name = "l_keywordy"
        Me.l_keywordy.Size = New System.Drawing.Size(312, 15)
        Me.l_keywordy.TabIndex = 3
        Me.l_keywordy.Text = "著者名ヨミ"
        Me.l_keywordy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_keywordy.Visible = False
        '
        'l_keyword
        '
        Me.l_keyword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.l_keyword.Location = New System.Drawing.Point(8, 16)
        Me.l_keyword.Name = "l_keyword"
        Me.l_keyword.Size = New System.Drawing.Size(312, 15)
        Me.l_keyword.TabIndex = 2
        Me.l_keyword.Text = "著者名"
        Me.l_keyword.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_keyword.Visible = False
        '
        'bt_SearchWriter
        '
        Me.bt_SearchWriter.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SearchWriter.Location = New System.Drawing.Point(376, 64)
        Me.bt_SearchWriter.Name = "bt_SearchWriter"
        Me.bt_SearchWriter.Size = New System.Drawing.Size(64, 24)
        Me.bt_SearchWriter.TabIndex = 33
        Me.bt_SearchWriter.Text = "検索"
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(648, 152)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 248)
        Me.VScrlBar_DataList.TabIndex = 35
        '
        'i_SearchKeyword
        '
        Me.i_SearchKeyword.ImeMode = System.Windows.Forms.ImeMode.On
        Me.i_SearchKeyword.Location = New System.Drawing.Point(136, 64)
        Me.i_SearchKeyword.Name = "i_SearchKeyword"
        Me.i_SearchKeyword.Size = New System.Drawing.Size(232, 22)
        Me.i_SearchKeyword.TabIndex = 39
        Me.i_SearchKeyword.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 22)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "キーワード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_SearchKeywordy
        '
        Me.i_SearchKeywordy.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.i_SearchKeywordy.Location = New System.Drawing.Point(136, 88)
        Me.i_SearchKeywordy.Name = "i_SearchKeywordy"
        Me.i_SearchKeywordy.Size = New System.Drawing.Size(232, 22)
        Me.i_SearchKeywordy.TabIndex = 41
        Me.i_SearchKeywordy.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 22)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "キーワードヨミ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_KeydowrdAdd
        '
        Me.bt_KeydowrdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.bt_KeydowrdAdd.Location = New System.Drawing.Point(472, 64)
        Me.bt_KeydowrdAdd.Name = "bt_KeydowrdAdd"
        Me.bt_KeydowrdAdd.Size = New System.Drawing.Size(64, 24)
        Me.bt_KeydowrdAdd.TabIndex = 42
        Me.bt_KeydowrdAdd.Text = "追加"
        '
        'bt_KeywordMod
        '
        Me.bt_KeywordMod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_KeywordMod.Location = New System.Drawing.Point(376, 88)
        Me.bt_KeywordMod.Name = "bt_KeywordMod"
        Me.bt_KeywordMod.Size = New System.Drawing.Size(64, 24)
        Me.bt_KeywordMod.TabIndex = 43
        Me.bt_KeywordMod.Text = "修正"
        '
        'bt_KeywordDel
        '
        Me.bt_KeywordDel.BackColor = System.Drawing.SystemColors.Control
        Me.bt_KeywordDel.Location = New System.Drawing.Point(472, 88)
        Me.bt_KeywordDel.Name = "bt_KeywordDel"
        Me.bt_KeywordDel.Size = New System.Drawing.Size(64, 24)
        Me.bt_KeywordDel.TabIndex = 44
        Me.bt_KeywordDel.Text = "削除"
        '
        'EditBook_Keyword
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(754, 450)
        Me.Controls.Add(Me.bt_KeywordDel)
        Me.Controls.Add(Me.bt_KeywordMod)
        Me.Controls.Add(Me.bt_KeydowrdAdd)
        Me.Controls.Add(Me.i_SearchKeywordy)
        Me.Controls.Add(Me.i_SearchKeyword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_Cancel)
        Me.Controls.Add(Me.Pnl_DataTitle)
        Me.Controls.Add(Me.Pnl_DataList)
        Me.Controls.Add(Me.bt_SearchWriter)
        Me.Controls.Add(Me.VScrlBar_DataList)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditBook_Keyword"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "キーワード登録"
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class

Partial Class Sys500_08_Srch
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

    'Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SearchStr = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.bt_UsrCodeSearch = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Pnl_UserList = New System.Windows.Forms.Panel
        Me.BcBk1 = New System.Windows.Forms.Label
        Me.VScrll_UserData = New System.Windows.Forms.VScrollBar
        Me.Pnl_VScrll_UserData = New System.Windows.Forms.Panel
        Me.LblTiCd = New System.Windows.Forms.Label
        Me.LblTiNm = New System.Windows.Forms.Label
        Me.LblTiCl = New System.Windows.Forms.Label
        Me.Pnl_UserList.SuspendLayout()
        Me.SuspendLayout()
        '
        'SearchStr
        '
        Me.SearchStr.Location = New System.Drawing.Point(144, 24)
        Me.SearchStr.Name = "SearchStr"
        Me.SearchStr.Size = New System.Drawing.Size(160, 22)
        Me.SearchStr.TabIndex = 7
        Me.SearchStr.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "利用者名"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_UsrCodeSearch
        '
        Me.bt_UsrCodeSearch.BackColor = System.Drawing.SystemColors.Control
        Me.bt_UsrCodeSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_UsrCodeSearch.Location = New System.Drawing.Point(312, 24)
        Me.bt_UsrCodeSearch.Name = "bt_UsrCodeSearch"
        Me.bt_UsrCodeSearch.Size = New System.Drawing.Size(48, 22)
        Me.bt_UsrCodeSearch.TabIndex = 9
        Me.bt_UsrCodeSearch.Text = "検索"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(136, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 40)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "利用者名とヨミの一部が一致するものを検索します"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(544, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 32)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "閉じる"
        '
        'Pnl_UserList
        '
        Me.Pnl_UserList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_UserList.Controls.Add(Me.BcBk1)
        Me.Pnl_UserList.Controls.Add(Me.VScrll_UserData)
        Me.Pnl_UserList.Controls.Add(Me.Pnl_VScrll_UserData)
        Me.Pnl_UserList.Controls.Add(Me.LblTiCd)
        Me.Pnl_UserList.Controls.Add(Me.LblTiNm)
        Me.Pnl_UserList.Controls.Add(Me.LblTiCl)
        Me.Pnl_UserList.Location = New System.Drawing.Point(64, 104)
        Me.Pnl_UserList.Name = "Pnl_UserList"
        Me.Pnl_UserList.Size = New System.Drawing.Size(488, 240)
        Me.Pnl_UserList.TabIndex = 12
        '
        'BcBk1
        '
        Me.BcBk1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BcBk1.Location = New System.Drawing.Point(104, 136)
        Me.BcBk1.Name = "BcBk1"
        Me.BcBk1.Size = New System.Drawing.Size(88, 22)
        Me.BcBk1.TabIndex = 47
        Me.BcBk1.Text = "利用者コード"
        Me.BcBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BcBk1.Visible = False
        '
        'VScrll_UserData
        '
        Me.VScrll_UserData.Location = New System.Drawing.Point(360, 64)
        Me.VScrll_UserData.Name = "VScrll_UserData"
        Me.VScrll_UserData.Size = New System.Drawing.Size(16, 88)
        Me.VScrll_UserData.TabIndex = 45
        '
        'Pnl_VScrll_UserData
        '
        Me.Pnl_VScrll_UserData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Pnl_VScrll_UserData.Location = New System.Drawing.Point(392, 48)
        Me.Pnl_VScrll_UserData.Name = "Pnl_VScrll_UserData"
        Me.Pnl_VScrll_UserData.Size = New System.Drawing.Size(16, 96)
        Me.Pnl_VScrll_UserData.TabIndex = 46
        '
        'LblTiCd
        '
        Me.LblTiCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCd.Location = New System.Drawing.Point(0, 16)
        Me.LblTiCd.Name = "LblTiCd"
        Me.LblTiCd.Size = New System.Drawing.Size(88, 18)
        Me.LblTiCd.TabIndex = 35
        Me.LblTiCd.Text = "利用者コード"
        Me.LblTiCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiNm
        '
        Me.LblTiNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiNm.Location = New System.Drawing.Point(80, 8)
        Me.LblTiNm.Name = "LblTiNm"
        Me.LblTiNm.Size = New System.Drawing.Size(240, 22)
        Me.LblTiNm.TabIndex = 36
        Me.LblTiNm.Text = "利用者名"
        Me.LblTiNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblTiCl
        '
        Me.LblTiCl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblTiCl.Location = New System.Drawing.Point(328, 16)
        Me.LblTiCl.Name = "LblTiCl"
        Me.LblTiCl.Size = New System.Drawing.Size(152, 22)
        Me.LblTiCl.TabIndex = 37
        Me.LblTiCl.Text = "年組番号"
        Me.LblTiCl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys500_08_Srch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(624, 362)
        Me.Controls.Add(Me.Pnl_UserList)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_UsrCodeSearch)
        Me.Controls.Add(Me.SearchStr)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Sys500_08_Srch"
        Me.Text = "利用者番号検索"
        Me.Pnl_UserList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_UsrCodeSearch As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LblTiCd As System.Windows.Forms.Label
    Friend WithEvents LblTiNm As System.Windows.Forms.Label
    Friend WithEvents LblTiCl As System.Windows.Forms.Label
    Friend WithEvents VScrll_UserData As System.Windows.Forms.VScrollBar
    Friend WithEvents Pnl_VScrll_UserData As System.Windows.Forms.Panel
    Friend WithEvents BcBk1 As System.Windows.Forms.Label
    Friend WithEvents Pnl_UserList As System.Windows.Forms.Panel
    Friend WithEvents SearchStr As System.Windows.Forms.TextBox

End Class

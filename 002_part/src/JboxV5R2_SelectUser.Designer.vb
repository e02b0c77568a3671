Partial Class JboxV5R2_SelectUser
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

    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PnlList As System.Windows.Forms.Panel
    Friend WithEvents VScrollBarData As System.Windows.Forms.VScrollBar
    Friend WithEvents LbT03 As System.Windows.Forms.Label
    Friend WithEvents LbT02 As System.Windows.Forms.Label
    Friend WithEvents LbT01 As System.Windows.Forms.Label
    Friend WithEvents PnlData As System.Windows.Forms.Panel
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents ScrBlnk As System.Windows.Forms.Label
    Friend WithEvents i_SearchKey As System.Windows.Forms.TextBox
    Friend WithEvents bt_SearchKey As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_SelectUser))
        Me.bt_Close = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_SearchKey = New System.Windows.Forms.Button
        Me.i_SearchKey = New System.Windows.Forms.TextBox
        Me.PnlList = New System.Windows.Forms.Panel
        Me.ScrBlnk = New System.Windows.Forms.Label
        Me.LbT03 = New System.Windows.Forms.Label
        Me.LbT02 = New System.Windows.Forms.Label
        Me.LbT01 = New System.Windows.Forms.Label
        Me.VScrollBarData = New System.Windows.Forms.VScrollBar
        Me.PnlData = New System.Windows.Forms.Panel
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.PnlList.SuspendLayout()
        Me.PnlData.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Close
        '
        Me.bt_Close.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Close.Location = New System.Drawing.Point(504, 16)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(72, 24)
        Me.bt_Close.TabIndex = 2
        Me.bt_Close.Text = "閉じる"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "利用者ヨミ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_SearchKey)
        Me.Panel1.Controls.Add(Me.i_SearchKey)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(48, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 40)
        Me.Panel1.TabIndex = 2
        '
        'bt_SearchKey
        '
        Me.bt_SearchKey.BackColor = System.Drawing.SystemColors.Control
        Me.bt_SearchKey.Location = New System.Drawing.Point(336, 8)
        Me.bt_SearchKey.Name = "bt_SearchKey"
        Me.bt_SearchKey.Size = New System.Drawing.Size(64, 24)
        Me.bt_SearchKey.TabIndex = 1
        Me.bt_SearchKey.Text = "検索"
        '
        'i_SearchKey
        '
        Me.i_SearchKey.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.i_SearchKey.Location = New System.Drawing.Point(88, 8)
        Me.i_SearchKey.Name = "i_SearchKey"
        Me.i_SearchKey.Size = New System.Drawing.Size(224, 22)
        Me.i_SearchKey.TabIndex = 0
        Me.i_SearchKey.Text = ""
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlList.Controls.Add(Me.ScrBlnk)
        Me.PnlList.Controls.Add(Me.LbT03)
        Me.PnlList.Controls.Add(Me.LbT02)
        Me.PnlList.Controls.Add(Me.LbT01)
        Me.PnlList.Controls.Add(Me.VScrollBarData)
        Me.PnlList.Controls.Add(Me.PnlData)
        Me.PnlList.Location = New System.Drawing.Point(24, 56)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(560, 264)
        Me.PnlList.TabIndex = 3
        '
        'ScrBlnk
        '
        Me.ScrBlnk.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ScrBlnk.Location = New System.Drawing.Point(472, 128)
        Me.ScrBlnk.Name = "ScrBlnk"
        Me.ScrBlnk.Size = New System.Drawing.Size(24, 40)
        Me.ScrBlnk.TabIndex = 44
        '
        'LbT03
        '
        Me.LbT03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT03.Location = New System.Drawing.Point(352, 24)
        Me.LbT03.Name = "LbT03"
        Me.LbT03.Size = New System.Drawing.Size(184, 22)
        Me.LbT03.TabIndex = 42
        Me.LbT03.Text = "年組番"
        Me.LbT03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT02
        '
        Me.LbT02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT02.Location = New System.Drawing.Point(120, 24)
        Me.LbT02.Name = "LbT02"
        Me.LbT02.Size = New System.Drawing.Size(232, 22)
        Me.LbT02.TabIndex = 40
        Me.LbT02.Text = "利用者名"
        Me.LbT02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT01
        '
        Me.LbT01.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT01.Location = New System.Drawing.Point(8, 24)
        Me.LbT01.Name = "LbT01"
        Me.LbT01.Size = New System.Drawing.Size(112, 22)
        Me.LbT01.TabIndex = 41
        Me.LbT01.Text = "利用者番号"
        Me.LbT01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrollBarData
        '
        Me.VScrollBarData.Location = New System.Drawing.Point(536, 40)
        Me.VScrollBarData.Name = "VScrollBarData"
        Me.VScrollBarData.Size = New System.Drawing.Size(16, 200)
        Me.VScrollBarData.TabIndex = 39
        '
        'PnlData
        '
        Me.PnlData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PnlData.Controls.Add(Me.LblBk1)
        Me.PnlData.Controls.Add(Me.LblBk2)
        Me.PnlData.Location = New System.Drawing.Point(16, 72)
        Me.PnlData.Name = "PnlData"
        Me.PnlData.Size = New System.Drawing.Size(424, 152)
        Me.PnlData.TabIndex = 43
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Location = New System.Drawing.Point(16, 8)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(112, 16)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.Text = "利用者コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Location = New System.Drawing.Point(8, 48)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 22)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.Text = "利用者コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'JboxV5R2_SelectUser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(624, 330)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.bt_Close)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JboxV5R2_SelectUser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者検索"
        Me.Panel1.ResumeLayout(False)
        Me.PnlList.ResumeLayout(False)
        Me.PnlData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

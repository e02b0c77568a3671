Partial Class JboxV5R2_BookList
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '最初に必要です
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents l_select_n As System.Windows.Forms.Label
    Friend WithEvents l_p_list_title As System.Windows.Forms.Label
    Friend WithEvents p_list As System.Windows.Forms.Panel
    Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
    Friend WithEvents t_isbn13 As System.Windows.Forms.Label
    Friend WithEvents t_location As System.Windows.Forms.Label
    Friend WithEvents t_rname As System.Windows.Forms.Label
    Friend WithEvents t_isbn10 As System.Windows.Forms.Label
    Friend WithEvents t_m30_code As System.Windows.Forms.Label
    Friend WithEvents t_kintai As System.Windows.Forms.Label
    Friend WithEvents t_i_Can As System.Windows.Forms.Label
    Friend WithEvents t_u_date As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents l_isbn13 As System.Windows.Forms.Label
    Friend WithEvents l_location As System.Windows.Forms.Label
    Friend WithEvents l_rname As System.Windows.Forms.Label
    Friend WithEvents l_isbn10 As System.Windows.Forms.Label
    Friend WithEvents l_kintai As System.Windows.Forms.Label
    Friend WithEvents l_i_Can As System.Windows.Forms.Label
    Friend WithEvents l_u_date As System.Windows.Forms.Label
    Friend WithEvents RedrawFlag As System.Windows.Forms.TextBox
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents l_m30_code_valid1 As System.Windows.Forms.Label
    Friend WithEvents l_m30_code_valid0 As System.Windows.Forms.Label

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_select_n = New System.Windows.Forms.Label
        Me.l_p_list_title = New System.Windows.Forms.Label
        Me.p_list = New System.Windows.Forms.Panel
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel
        Me.t_isbn13 = New System.Windows.Forms.Label
        Me.t_location = New System.Windows.Forms.Label
        Me.t_rname = New System.Windows.Forms.Label
        Me.t_isbn10 = New System.Windows.Forms.Label
        Me.t_m30_code = New System.Windows.Forms.Label
        Me.t_kintai = New System.Windows.Forms.Label
        Me.t_i_Can = New System.Windows.Forms.Label
        Me.t_u_date = New System.Windows.Forms.Label
        Me.Pnl_DataList = New System.Windows.Forms.Panel
        Me.l_m30_code_valid1 = New System.Windows.Forms.Label
        Me.l_isbn13 = New System.Windows.Forms.Label
        Me.l_location = New System.Windows.Forms.Label
        Me.l_rname = New System.Windows.Forms.Label
        Me.l_isbn10 = New System.Windows.Forms.Label
        Me.l_m30_code_valid0 = New System.Windows.Forms.Label
        Me.l_kintai = New System.Windows.Forms.Label
        Me.l_i_Can = New System.Windows.Forms.Label
        Me.l_u_date = New System.Windows.Forms.Label
        Me.RedrawFlag = New System.Windows.Forms.TextBox
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar
        Me.Panel3.SuspendLayout()
        Me.p_list.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Pnl_DataList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.l_select_n)
        Me.Panel3.Controls.Add(Me.l_p_list_title)
        Me.Panel3.Controls.Add(Me.p_list)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(968, 240)
        Me.Panel3.TabIndex = 350
        '
        'l_select_n
        '
        Me.l_select_n.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_select_n.Location = New System.Drawing.Point(760, 1)
        Me.l_select_n.Name = "l_select_n"
        Me.l_select_n.Size = New System.Drawing.Size(192, 22)
        Me.l_select_n.TabIndex = 115
        Me.l_select_n.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'l_p_list_title
        '
        Me.l_p_list_title.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.l_p_list_title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.l_p_list_title.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_p_list_title.Location = New System.Drawing.Point(0, 0)
        Me.l_p_list_title.Name = "l_p_list_title"
        Me.l_p_list_title.Size = New System.Drawing.Size(968, 24)
        Me.l_p_list_title.TabIndex = 114
        Me.l_p_list_title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'p_list
        '
        Me.p_list.Controls.Add(Me.Pnl_DataTitle)
        Me.p_list.Controls.Add(Me.Pnl_DataList)
        Me.p_list.Controls.Add(Me.RedrawFlag)
        Me.p_list.Controls.Add(Me.VScrlBar_DataList)
        Me.p_list.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.p_list.Location = New System.Drawing.Point(0, 24)
        Me.p_list.Name = "p_list"
        Me.p_list.Size = New System.Drawing.Size(968, 208)
        Me.p_list.TabIndex = 113
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_isbn13)
        Me.Pnl_DataTitle.Controls.Add(Me.t_location)
        Me.Pnl_DataTitle.Controls.Add(Me.t_rname)
        Me.Pnl_DataTitle.Controls.Add(Me.t_isbn10)
        Me.Pnl_DataTitle.Controls.Add(Me.t_m30_code)
        Me.Pnl_DataTitle.Controls.Add(Me.t_kintai)
        Me.Pnl_DataTitle.Controls.Add(Me.t_i_Can)
        Me.Pnl_DataTitle.Controls.Add(Me.t_u_date)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(8, 8)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(944, 32)
        Me.Pnl_DataTitle.TabIndex = 24
        '
        't_isbn13
        '
        Me.t_isbn13.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_isbn13.Location = New System.Drawing.Point(320, 0)
        Me.t_isbn13.Name = "t_isbn13"
        Me.t_isbn13.Size = New System.Drawing.Size(72, 16)
        Me.t_isbn13.TabIndex = 21
        Me.t_isbn13.Text = "ISBN１３桁"
        Me.t_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_location
        '
        Me.t_location.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_location.Location = New System.Drawing.Point(704, 8)
        Me.t_location.Name = "t_location"
        Me.t_location.Size = New System.Drawing.Size(200, 16)
        Me.t_location.TabIndex = 20
        Me.t_location.Text = "場所"
        Me.t_location.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_rname
        '
        Me.t_rname.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_rname.Location = New System.Drawing.Point(392, 0)
        Me.t_rname.Name = "t_rname"
        Me.t_rname.Size = New System.Drawing.Size(312, 16)
        Me.t_rname.TabIndex = 19
        Me.t_rname.Text = "本のタイトル"
        Me.t_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_isbn10
        '
        Me.t_isbn10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_isbn10.Location = New System.Drawing.Point(216, 0)
        Me.t_isbn10.Name = "t_isbn10"
        Me.t_isbn10.Size = New System.Drawing.Size(96, 16)
        Me.t_isbn10.TabIndex = 16
        Me.t_isbn10.Text = "ISBN１０桁"
        Me.t_isbn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_m30_code
        '
        Me.t_m30_code.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_m30_code.Location = New System.Drawing.Point(120, 0)
        Me.t_m30_code.Name = "t_m30_code"
        Me.t_m30_code.Size = New System.Drawing.Size(96, 16)
        Me.t_m30_code.TabIndex = 17
        Me.t_m30_code.Text = "蔵書番号"
        Me.t_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_kintai
        '
        Me.t_kintai.BackColor = System.Drawing.SystemColors.ControlLight
        Me.t_kintai.Location = New System.Drawing.Point(80, 0)
        Me.t_kintai.Name = "t_kintai"
        Me.t_kintai.Size = New System.Drawing.Size(36, 16)
        Me.t_kintai.TabIndex = 18
        Me.t_kintai.Text = "禁帯"
        Me.t_kintai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_i_Can
        '
        Me.t_i_Can.BackColor = System.Drawing.SystemColors.Control
        Me.t_i_Can.Location = New System.Drawing.Point(1, 0)
        Me.t_i_Can.Name = "t_i_Can"
        Me.t_i_Can.Size = New System.Drawing.Size(40, 16)
        Me.t_i_Can.TabIndex = 15
        Me.t_i_Can.Text = "除外"
        Me.t_i_Can.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_u_date
        '
        Me.t_u_date.BackColor = System.Drawing.SystemColors.Control
        Me.t_u_date.Location = New System.Drawing.Point(41, 0)
        Me.t_u_date.Name = "t_u_date"
        Me.t_u_date.Size = New System.Drawing.Size(40, 16)
        Me.t_u_date.TabIndex = 14
        Me.t_u_date.Text = "受入"
        Me.t_u_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.l_m30_code_valid1)
        Me.Pnl_DataList.Controls.Add(Me.l_isbn13)
        Me.Pnl_DataList.Controls.Add(Me.l_location)
        Me.Pnl_DataList.Controls.Add(Me.l_rname)
        Me.Pnl_DataList.Controls.Add(Me.l_isbn10)
        Me.Pnl_DataList.Controls.Add(Me.l_m30_code_valid0)
        Me.Pnl_DataList.Controls.Add(Me.l_kintai)
        Me.Pnl_DataList.Controls.Add(Me.l_i_Can)
        Me.Pnl_DataList.Controls.Add(Me.l_u_date)
        Me.Pnl_DataList.Location = New System.Drawing.Point(8, 48)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(944, 72)
        Me.Pnl_DataList.TabIndex = 23
        '
        'l_m30_code_valid1
        '
        Me.l_m30_code_valid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.l_m30_code_valid1.Location = New System.Drawing.Point(160, 48)
        Me.l_m30_code_valid1.Name = "l_m30_code_valid1"
        Me.l_m30_code_valid1.Size = New System.Drawing.Size(106, 20)
        Me.l_m30_code_valid1.TabIndex = 15
        Me.l_m30_code_valid1.Text = "無効蔵書番号"
        Me.l_m30_code_valid1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_valid1.Visible = False
        '
        'l_isbn13
        '
        Me.l_isbn13.BackColor = System.Drawing.Color.White
        Me.l_isbn13.Location = New System.Drawing.Point(344, 24)
        Me.l_isbn13.Name = "l_isbn13"
        Me.l_isbn13.Size = New System.Drawing.Size(112, 20)
        Me.l_isbn13.TabIndex = 14
        Me.l_isbn13.Text = "ISBN１３桁"
        Me.l_isbn13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn13.Visible = False
        '
        'l_location
        '
        Me.l_location.BackColor = System.Drawing.Color.White
        Me.l_location.Location = New System.Drawing.Point(616, 16)
        Me.l_location.Name = "l_location"
        Me.l_location.Size = New System.Drawing.Size(104, 20)
        Me.l_location.TabIndex = 13
        Me.l_location.Text = "場所"
        Me.l_location.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_location.Visible = False
        '
        'l_rname
        '
        Me.l_rname.BackColor = System.Drawing.Color.White
        Me.l_rname.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_rname.Location = New System.Drawing.Point(448, 32)
        Me.l_rname.Name = "l_rname"
        Me.l_rname.Size = New System.Drawing.Size(324, 20)
        Me.l_rname.TabIndex = 11
        Me.l_rname.Text = "本のタイトル"
        Me.l_rname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_rname.Visible = False
        '
        'l_isbn10
        '
        Me.l_isbn10.BackColor = System.Drawing.Color.White
        Me.l_isbn10.Location = New System.Drawing.Point(256, 16)
        Me.l_isbn10.Name = "l_isbn10"
        Me.l_isbn10.Size = New System.Drawing.Size(92, 20)
        Me.l_isbn10.TabIndex = 5
        Me.l_isbn10.Text = "ISBN１０桁"
        Me.l_isbn10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_isbn10.Visible = False
        '
        'l_m30_code_valid0
        '
        Me.l_m30_code_valid0.BackColor = System.Drawing.Color.White
        Me.l_m30_code_valid0.Location = New System.Drawing.Point(160, 32)
        Me.l_m30_code_valid0.Name = "l_m30_code_valid0"
        Me.l_m30_code_valid0.Size = New System.Drawing.Size(106, 20)
        Me.l_m30_code_valid0.TabIndex = 7
        Me.l_m30_code_valid0.Text = "蔵書番号"
        Me.l_m30_code_valid0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_m30_code_valid0.Visible = False
        '
        'l_kintai
        '
        Me.l_kintai.BackColor = System.Drawing.Color.White
        Me.l_kintai.Location = New System.Drawing.Point(128, 16)
        Me.l_kintai.Name = "l_kintai"
        Me.l_kintai.Size = New System.Drawing.Size(36, 20)
        Me.l_kintai.TabIndex = 9
        Me.l_kintai.Text = "禁帯"
        Me.l_kintai.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_kintai.Visible = False
        '
        'l_i_Can
        '
        Me.l_i_Can.BackColor = System.Drawing.Color.White
        Me.l_i_Can.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_i_Can.Location = New System.Drawing.Point(0, 16)
        Me.l_i_Can.Name = "l_i_Can"
        Me.l_i_Can.Size = New System.Drawing.Size(36, 20)
        Me.l_i_Can.TabIndex = 1
        Me.l_i_Can.Text = "除外"
        Me.l_i_Can.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_i_Can.Visible = False
        '
        'l_u_date
        '
        Me.l_u_date.BackColor = System.Drawing.Color.White
        Me.l_u_date.Location = New System.Drawing.Point(40, 40)
        Me.l_u_date.Name = "l_u_date"
        Me.l_u_date.Size = New System.Drawing.Size(88, 20)
        Me.l_u_date.TabIndex = 0
        Me.l_u_date.Text = "受入"
        Me.l_u_date.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_u_date.Visible = False
        '
        'RedrawFlag
        '
        Me.RedrawFlag.Location = New System.Drawing.Point(8, 120)
        Me.RedrawFlag.Name = "RedrawFlag"
        Me.RedrawFlag.Size = New System.Drawing.Size(24, 22)
        Me.RedrawFlag.TabIndex = 112
        Me.RedrawFlag.Text = ""
        Me.RedrawFlag.Visible = False
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(952, 40)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 48)
        Me.VScrlBar_DataList.TabIndex = 22
        '
        'JboxV5R2_BookList
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel3)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "JboxV5R2_BookList"
        Me.Size = New System.Drawing.Size(968, 240)
        Me.Panel3.ResumeLayout(False)
        Me.p_list.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class Sys500_01
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys601Menu08 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    '        Windows フォーム デザイナを使用して変更できます。  
    '        コード エディタを使って変更しないでください。
    Friend WithEvents Pnl_DataList As System.Windows.Forms.Panel
    Friend WithEvents VScrlBar_DataList As System.Windows.Forms.VScrollBar
    Friend WithEvents l_Age As System.Windows.Forms.Label
    Friend WithEvents Pnl_DataTitle As System.Windows.Forms.Panel
    Friend WithEvents t_Age As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents l_Not As System.Windows.Forms.Label
    Friend WithEvents l_Kub As System.Windows.Forms.Label
    Friend WithEvents l_Nam As System.Windows.Forms.Label
    Friend WithEvents t_Not As System.Windows.Forms.Label
    Friend WithEvents t_Kub As System.Windows.Forms.Label
    Friend WithEvents t_Nam As System.Windows.Forms.Label
    Friend WithEvents l_Cnt As System.Windows.Forms.Label
    Friend WithEvents t_Cnt As System.Windows.Forms.Label
    Friend WithEvents l_Imp As System.Windows.Forms.Label
    Friend WithEvents t_Imp As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_01))
        Me.Sys601Menu08 = New System.Windows.Forms.Label()
        Me.Pnl_DataList = New System.Windows.Forms.Panel()
        Me.l_Imp = New System.Windows.Forms.Label()
        Me.l_Cnt = New System.Windows.Forms.Label()
        Me.l_Not = New System.Windows.Forms.Label()
        Me.l_Kub = New System.Windows.Forms.Label()
        Me.l_Nam = New System.Windows.Forms.Label()
        Me.l_Age = New System.Windows.Forms.Label()
        Me.VScrlBar_DataList = New System.Windows.Forms.VScrollBar()
        Me.Pnl_DataTitle = New System.Windows.Forms.Panel()
        Me.t_Imp = New System.Windows.Forms.Label()
        Me.t_Cnt = New System.Windows.Forms.Label()
        Me.t_Not = New System.Windows.Forms.Label()
        Me.t_Kub = New System.Windows.Forms.Label()
        Me.t_Nam = New System.Windows.Forms.Label()
        Me.t_Age = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Pnl_DataList.SuspendLayout()
        Me.Pnl_DataTitle.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys601Menu08
        '
        Me.Sys601Menu08.Image = CType(resources.GetObject("Sys601Menu08.Image"), System.Drawing.Image)
        Me.Sys601Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys601Menu08.Name = "Sys601Menu08"
        Me.Sys601Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys601Menu08.TabIndex = 24
        '
        'Pnl_DataList
        '
        Me.Pnl_DataList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataList.Controls.Add(Me.l_Imp)
        Me.Pnl_DataList.Controls.Add(Me.l_Cnt)
        Me.Pnl_DataList.Controls.Add(Me.l_Not)
        Me.Pnl_DataList.Controls.Add(Me.l_Kub)
        Me.Pnl_DataList.Controls.Add(Me.l_Nam)
        Me.Pnl_DataList.Controls.Add(Me.l_Age)
        Me.Pnl_DataList.Location = New System.Drawing.Point(48, 160)
        Me.Pnl_DataList.Name = "Pnl_DataList"
        Me.Pnl_DataList.Size = New System.Drawing.Size(656, 448)
        Me.Pnl_DataList.TabIndex = 26
        '
        'l_Imp
        '
        Me.l_Imp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Imp.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Imp.Location = New System.Drawing.Point(336, 232)
        Me.l_Imp.Name = "l_Imp"
        Me.l_Imp.Size = New System.Drawing.Size(56, 20)
        Me.l_Imp.TabIndex = 36
        Me.l_Imp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_Imp.Visible = False
        '
        'l_Cnt
        '
        Me.l_Cnt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Cnt.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Cnt.Location = New System.Drawing.Point(272, 216)
        Me.l_Cnt.Name = "l_Cnt"
        Me.l_Cnt.Size = New System.Drawing.Size(64, 20)
        Me.l_Cnt.TabIndex = 35
        Me.l_Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.l_Cnt.Visible = False
        '
        'l_Not
        '
        Me.l_Not.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Not.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Not.Location = New System.Drawing.Point(408, 184)
        Me.l_Not.Name = "l_Not"
        Me.l_Not.Size = New System.Drawing.Size(240, 20)
        Me.l_Not.TabIndex = 34
        Me.l_Not.Text = "備考"
        Me.l_Not.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Not.Visible = False
        '
        'l_Kub
        '
        Me.l_Kub.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Kub.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Kub.Location = New System.Drawing.Point(200, 184)
        Me.l_Kub.Name = "l_Kub"
        Me.l_Kub.Size = New System.Drawing.Size(72, 20)
        Me.l_Kub.TabIndex = 30
        Me.l_Kub.Text = "有効/無効"
        Me.l_Kub.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Kub.Visible = False
        '
        'l_Nam
        '
        Me.l_Nam.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Nam.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Nam.Location = New System.Drawing.Point(56, 184)
        Me.l_Nam.Name = "l_Nam"
        Me.l_Nam.Size = New System.Drawing.Size(141, 20)
        Me.l_Nam.TabIndex = 28
        Me.l_Nam.Text = "学年名称"
        Me.l_Nam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Nam.Visible = False
        '
        'l_Age
        '
        Me.l_Age.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.l_Age.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Age.Location = New System.Drawing.Point(3, 184)
        Me.l_Age.Name = "l_Age"
        Me.l_Age.Size = New System.Drawing.Size(53, 20)
        Me.l_Age.TabIndex = 27
        Me.l_Age.Text = "学齢"
        Me.l_Age.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_Age.Visible = False
        '
        'VScrlBar_DataList
        '
        Me.VScrlBar_DataList.Location = New System.Drawing.Point(704, 160)
        Me.VScrlBar_DataList.Name = "VScrlBar_DataList"
        Me.VScrlBar_DataList.Size = New System.Drawing.Size(16, 440)
        Me.VScrlBar_DataList.TabIndex = 27
        '
        'Pnl_DataTitle
        '
        Me.Pnl_DataTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl_DataTitle.Controls.Add(Me.t_Imp)
        Me.Pnl_DataTitle.Controls.Add(Me.t_Cnt)
        Me.Pnl_DataTitle.Controls.Add(Me.t_Not)
        Me.Pnl_DataTitle.Controls.Add(Me.t_Kub)
        Me.Pnl_DataTitle.Controls.Add(Me.t_Nam)
        Me.Pnl_DataTitle.Controls.Add(Me.t_Age)
        Me.Pnl_DataTitle.Location = New System.Drawing.Point(48, 136)
        Me.Pnl_DataTitle.Name = "Pnl_DataTitle"
        Me.Pnl_DataTitle.Size = New System.Drawing.Size(656, 22)
        Me.Pnl_DataTitle.TabIndex = 28
        '
        't_Imp
        '
        Me.t_Imp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Imp.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Imp.Location = New System.Drawing.Point(360, 0)
        Me.t_Imp.Name = "t_Imp"
        Me.t_Imp.Size = New System.Drawing.Size(56, 20)
        Me.t_Imp.TabIndex = 40
        Me.t_Imp.Text = "一括取込学年番号"
        Me.t_Imp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_Cnt
        '
        Me.t_Cnt.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Cnt.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Cnt.Location = New System.Drawing.Point(264, 2)
        Me.t_Cnt.Name = "t_Cnt"
        Me.t_Cnt.Size = New System.Drawing.Size(71, 20)
        Me.t_Cnt.TabIndex = 39
        Me.t_Cnt.Text = "現在籍数"
        Me.t_Cnt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_Not
        '
        Me.t_Not.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Not.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Not.Location = New System.Drawing.Point(424, 2)
        Me.t_Not.Name = "t_Not"
        Me.t_Not.Size = New System.Drawing.Size(224, 20)
        Me.t_Not.TabIndex = 38
        Me.t_Not.Text = "備考"
        Me.t_Not.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_Kub
        '
        Me.t_Kub.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Kub.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Kub.Location = New System.Drawing.Point(184, 2)
        Me.t_Kub.Name = "t_Kub"
        Me.t_Kub.Size = New System.Drawing.Size(71, 20)
        Me.t_Kub.TabIndex = 37
        Me.t_Kub.Text = "有効/無効"
        Me.t_Kub.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_Nam
        '
        Me.t_Nam.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Nam.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Nam.Location = New System.Drawing.Point(77, 2)
        Me.t_Nam.Name = "t_Nam"
        Me.t_Nam.Size = New System.Drawing.Size(99, 20)
        Me.t_Nam.TabIndex = 36
        Me.t_Nam.Text = "学年名称"
        Me.t_Nam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        't_Age
        '
        Me.t_Age.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.t_Age.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.t_Age.Location = New System.Drawing.Point(2, 2)
        Me.t_Age.Name = "t_Age"
        Me.t_Age.Size = New System.Drawing.Size(70, 20)
        Me.t_Age.TabIndex = 35
        Me.t_Age.Text = "学齢"
        Me.t_Age.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(664, 32)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "「学年名称」と「有効/無効」を設定してください。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(752, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 472)
        Me.Panel1.TabIndex = 30
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(224, 456)
        Me.Panel2.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 48)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "「備考」はこの画面以外での利用はできません。ご注意下さい。"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 64)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "「有効/無効」の部分をクリックするとデータの「有効無効の切り替え」「学年名称」「" & _
            "備考」の修正ができます。"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 96)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "その他は、「教職員」に使います。その他２～５は「PTA」や「他校貸出」等にご利用下さい。その他" & _
            "は集計の対象になりません。"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(368, 40)
        Me.Label5.TabIndex = 112
        Me.Label5.Text = "学年設定"
        '
        'Sys500_01
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pnl_DataTitle)
        Me.Controls.Add(Me.VScrlBar_DataList)
        Me.Controls.Add(Me.Pnl_DataList)
        Me.Controls.Add(Me.Sys601Menu08)
        Me.Name = "Sys500_01"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Pnl_DataList.ResumeLayout(False)
        Me.Pnl_DataTitle.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

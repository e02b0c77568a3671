Partial Class Sys600_07
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys607Menu08 As System.Windows.Forms.Label
    Friend WithEvents LbNdcCd As System.Windows.Forms.Label
    Friend WithEvents LbNdcNm As System.Windows.Forms.Label
    Friend WithEvents LbNdcCl As System.Windows.Forms.Label
    Friend WithEvents PanelNdcList As System.Windows.Forms.Panel
    Friend WithEvents PanelNdcData As System.Windows.Forms.Panel
    Friend WithEvents VScrollBarNdcData As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents InNdcNm As System.Windows.Forms.TextBox
    Friend WithEvents InNdcCd As System.Windows.Forms.Label
    Friend WithEvents InNdcCl As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NdcIdx As System.Windows.Forms.Label
    Friend WithEvents BtNdcMod As System.Windows.Forms.Button
    Friend WithEvents LbNdcCn As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents cb1_CountK As System.Windows.Forms.CheckBox
    Friend WithEvents cb1_CountE As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BtUpdateCn As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_07))
        Me.Sys607Menu08 = New System.Windows.Forms.Label
        Me.PanelNdcList = New System.Windows.Forms.Panel
        Me.LbNdcCn = New System.Windows.Forms.Label
        Me.PanelNdcData = New System.Windows.Forms.Panel
        Me.VScrollBarNdcData = New System.Windows.Forms.VScrollBar
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.LbNdcCd = New System.Windows.Forms.Label
        Me.LbNdcNm = New System.Windows.Forms.Label
        Me.LbNdcCl = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.NdcIdx = New System.Windows.Forms.Label
        Me.BtNdcMod = New System.Windows.Forms.Button
        Me.InNdcCd = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.InNdcCl = New System.Windows.Forms.ComboBox
        Me.InNdcNm = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cb1_CountK = New System.Windows.Forms.CheckBox
        Me.cb1_CountE = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.BtUpdateCn = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.PanelNdcList.SuspendLayout()
        Me.PanelNdcData.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys607Menu08
        '
        Me.Sys607Menu08.Image = CType(resources.GetObject("Sys607Menu08.Image"), System.Drawing.Image)
        Me.Sys607Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys607Menu08.Name = "Sys607Menu08"
        Me.Sys607Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys607Menu08.TabIndex = 25
        '
        'PanelNdcList
        '
        Me.PanelNdcList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PanelNdcList.Controls.Add(Me.LbNdcCn)
        Me.PanelNdcList.Controls.Add(Me.PanelNdcData)
        Me.PanelNdcList.Controls.Add(Me.LbNdcCd)
        Me.PanelNdcList.Controls.Add(Me.LbNdcNm)
        Me.PanelNdcList.Controls.Add(Me.LbNdcCl)
        Me.PanelNdcList.Location = New System.Drawing.Point(24, 88)
        Me.PanelNdcList.Name = "PanelNdcList"
        Me.PanelNdcList.Size = New System.Drawing.Size(407, 544)
        Me.PanelNdcList.TabIndex = 36
        '
        'LbNdcCn
        '
        Me.LbNdcCn.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbNdcCn.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbNdcCn.Location = New System.Drawing.Point(332, 1)
        Me.LbNdcCn.Name = "LbNdcCn"
        Me.LbNdcCn.Size = New System.Drawing.Size(74, 22)
        Me.LbNdcCn.TabIndex = 39
        Me.LbNdcCn.Text = "蔵書数"
        Me.LbNdcCn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelNdcData
        '
        Me.PanelNdcData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PanelNdcData.Controls.Add(Me.VScrollBarNdcData)
        Me.PanelNdcData.Controls.Add(Me.LblBk1)
        Me.PanelNdcData.Controls.Add(Me.LblBk2)
        Me.PanelNdcData.Location = New System.Drawing.Point(24, 48)
        Me.PanelNdcData.Name = "PanelNdcData"
        Me.PanelNdcData.Size = New System.Drawing.Size(368, 432)
        Me.PanelNdcData.TabIndex = 38
        '
        'VScrollBarNdcData
        '
        Me.VScrollBarNdcData.Location = New System.Drawing.Point(336, 8)
        Me.VScrollBarNdcData.Name = "VScrollBarNdcData"
        Me.VScrollBarNdcData.Size = New System.Drawing.Size(16, 416)
        Me.VScrollBarNdcData.TabIndex = 38
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBk1.Location = New System.Drawing.Point(152, 72)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(88, 22)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBk2.Location = New System.Drawing.Point(40, 72)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 22)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'LbNdcCd
        '
        Me.LbNdcCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbNdcCd.Location = New System.Drawing.Point(1, 1)
        Me.LbNdcCd.Name = "LbNdcCd"
        Me.LbNdcCd.Size = New System.Drawing.Size(62, 22)
        Me.LbNdcCd.TabIndex = 32
        Me.LbNdcCd.Text = "コード"
        Me.LbNdcCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbNdcNm
        '
        Me.LbNdcNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbNdcNm.Location = New System.Drawing.Point(64, 1)
        Me.LbNdcNm.Name = "LbNdcNm"
        Me.LbNdcNm.Size = New System.Drawing.Size(179, 22)
        Me.LbNdcNm.TabIndex = 33
        Me.LbNdcNm.Text = "NDC分類名称"
        Me.LbNdcNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbNdcCl
        '
        Me.LbNdcCl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbNdcCl.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbNdcCl.Location = New System.Drawing.Point(244, 1)
        Me.LbNdcCl.Name = "LbNdcCl"
        Me.LbNdcCl.Size = New System.Drawing.Size(87, 22)
        Me.LbNdcCl.TabIndex = 34
        Me.LbNdcCl.Text = "背ラベル色"
        Me.LbNdcCl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(464, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 608)
        Me.Panel1.TabIndex = 37
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.NdcIdx)
        Me.Panel2.Controls.Add(Me.BtNdcMod)
        Me.Panel2.Controls.Add(Me.InNdcCd)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.InNdcCl)
        Me.Panel2.Controls.Add(Me.InNdcNm)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(496, 112)
        Me.Panel2.TabIndex = 0
        '
        'NdcIdx
        '
        Me.NdcIdx.Location = New System.Drawing.Point(248, 8)
        Me.NdcIdx.Name = "NdcIdx"
        Me.NdcIdx.Size = New System.Drawing.Size(32, 24)
        Me.NdcIdx.TabIndex = 39
        Me.NdcIdx.Text = "-1"
        Me.NdcIdx.Visible = False
        '
        'BtNdcMod
        '
        Me.BtNdcMod.BackColor = System.Drawing.SystemColors.Control
        Me.BtNdcMod.Location = New System.Drawing.Point(368, 72)
        Me.BtNdcMod.Name = "BtNdcMod"
        Me.BtNdcMod.Size = New System.Drawing.Size(120, 32)
        Me.BtNdcMod.TabIndex = 38
        Me.BtNdcMod.Text = "分類を更新"
        Me.BtNdcMod.Visible = False
        '
        'InNdcCd
        '
        Me.InNdcCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.InNdcCd.Location = New System.Drawing.Point(144, 8)
        Me.InNdcCd.Name = "InNdcCd"
        Me.InNdcCd.Size = New System.Drawing.Size(63, 22)
        Me.InNdcCd.TabIndex = 8
        Me.InNdcCd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(143, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 24)
        Me.Label4.TabIndex = 37
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InNdcCl
        '
        Me.InNdcCl.BackColor = System.Drawing.SystemColors.Desktop
        Me.InNdcCl.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.InNdcCl.Location = New System.Drawing.Point(144, 69)
        Me.InNdcCl.Name = "InNdcCl"
        Me.InNdcCl.Size = New System.Drawing.Size(128, 23)
        Me.InNdcCl.TabIndex = 36
        '
        'InNdcNm
        '
        Me.InNdcNm.Location = New System.Drawing.Point(144, 40)
        Me.InNdcNm.Name = "InNdcNm"
        Me.InNdcNm.Size = New System.Drawing.Size(240, 22)
        Me.InNdcNm.TabIndex = 5
        Me.InNdcNm.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 22)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "背ラベル色"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 22)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "分類名称"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "分類番号先頭文字"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cb1_CountK
        '
        Me.cb1_CountK.Checked = True
        Me.cb1_CountK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountK.Location = New System.Drawing.Point(128, 680)
        Me.cb1_CountK.Name = "cb1_CountK"
        Me.cb1_CountK.Size = New System.Drawing.Size(228, 24)
        Me.cb1_CountK.TabIndex = 19
        Me.cb1_CountK.Text = "別置記号「Ｋ」をＫに分類する"
        '
        'cb1_CountE
        '
        Me.cb1_CountE.Checked = True
        Me.cb1_CountE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb1_CountE.Location = New System.Drawing.Point(128, 656)
        Me.cb1_CountE.Name = "cb1_CountE"
        Me.cb1_CountE.Size = New System.Drawing.Size(228, 24)
        Me.cb1_CountE.TabIndex = 18
        Me.cb1_CountE.Text = "別置記号「Ｅ」をＥに分類する"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 656)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 22)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "分類の選択"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtUpdateCn
        '
        Me.BtUpdateCn.BackColor = System.Drawing.SystemColors.Control
        Me.BtUpdateCn.Location = New System.Drawing.Point(368, 664)
        Me.BtUpdateCn.Name = "BtUpdateCn"
        Me.BtUpdateCn.Size = New System.Drawing.Size(56, 40)
        Me.BtUpdateCn.TabIndex = 38
        Me.BtUpdateCn.Text = "更新"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 114
        Me.Label13.Text = "ＮＤＣ大分類設定"
        '
        'Sys600_07
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BtUpdateCn)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelNdcList)
        Me.Controls.Add(Me.Sys607Menu08)
        Me.Controls.Add(Me.cb1_CountE)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cb1_CountK)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys600_07"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PanelNdcList.ResumeLayout(False)
        Me.PanelNdcData.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

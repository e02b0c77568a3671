Partial Public Class Sys600_05
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Sys605Menu08 As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Dsp_m05_name As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnMod As System.Windows.Forms.Button
    Friend WithEvents BtnDel As System.Windows.Forms.Button
    Friend WithEvents BtnImg As System.Windows.Forms.Button
    Friend WithEvents m31_name_Input As System.Windows.Forms.TextBox
    Friend WithEvents LbImageName As System.Windows.Forms.Label
    Friend WithEvents Dsp_m05_code As System.Windows.Forms.Label
    Friend WithEvents Dsp_m31_code As System.Windows.Forms.Label
    Friend WithEvents MapDt As System.Windows.Forms.Label
    Friend WithEvents MapDtNone As System.Windows.Forms.Label
    Friend WithEvents BtnImgClr As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_05))
        Me.Sys605Menu08 = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BtnImgClr = New System.Windows.Forms.Button
        Me.MapDtNone = New System.Windows.Forms.Label
        Me.MapDt = New System.Windows.Forms.Label
        Me.Dsp_m31_code = New System.Windows.Forms.Label
        Me.Dsp_m05_code = New System.Windows.Forms.Label
        Me.LbImageName = New System.Windows.Forms.Label
        Me.BtnImg = New System.Windows.Forms.Button
        Me.BtnDel = New System.Windows.Forms.Button
        Me.BtnMod = New System.Windows.Forms.Button
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.m31_name_Input = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Dsp_m05_name = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys605Menu08
        '
        Me.Sys605Menu08.Image = CType(resources.GetObject("Sys605Menu08.Image"), System.Drawing.Image)
        Me.Sys605Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys605Menu08.Name = "Sys605Menu08"
        Me.Sys605Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys605Menu08.TabIndex = 30
        '
        'TreeView1
        '
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(40, 184)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(456, 488)
        Me.TreeView1.TabIndex = 31
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnImgClr)
        Me.Panel1.Controls.Add(Me.MapDtNone)
        Me.Panel1.Controls.Add(Me.MapDt)
        Me.Panel1.Controls.Add(Me.Dsp_m31_code)
        Me.Panel1.Controls.Add(Me.Dsp_m05_code)
        Me.Panel1.Controls.Add(Me.LbImageName)
        Me.Panel1.Controls.Add(Me.BtnImg)
        Me.Panel1.Controls.Add(Me.BtnDel)
        Me.Panel1.Controls.Add(Me.BtnMod)
        Me.Panel1.Controls.Add(Me.BtnAdd)
        Me.Panel1.Controls.Add(Me.m31_name_Input)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Dsp_m05_name)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Location = New System.Drawing.Point(520, 184)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 320)
        Me.Panel1.TabIndex = 32
        '
        'BtnImgClr
        '
        Me.BtnImgClr.BackColor = System.Drawing.SystemColors.Control
        Me.BtnImgClr.Location = New System.Drawing.Point(8, 136)
        Me.BtnImgClr.Name = "BtnImgClr"
        Me.BtnImgClr.Size = New System.Drawing.Size(96, 32)
        Me.BtnImgClr.TabIndex = 25
        Me.BtnImgClr.Text = "画像削除"
        '
        'MapDtNone
        '
        Me.MapDtNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MapDtNone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapDtNone.Location = New System.Drawing.Point(120, 128)
        Me.MapDtNone.Name = "MapDtNone"
        Me.MapDtNone.Size = New System.Drawing.Size(216, 176)
        Me.MapDtNone.TabIndex = 24
        Me.MapDtNone.Text = "画像データがありません"
        Me.MapDtNone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MapDt
        '
        Me.MapDt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MapDt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapDt.Location = New System.Drawing.Point(120, 128)
        Me.MapDt.Name = "MapDt"
        Me.MapDt.Size = New System.Drawing.Size(216, 176)
        Me.MapDt.TabIndex = 23
        '
        'Dsp_m31_code
        '
        Me.Dsp_m31_code.Location = New System.Drawing.Point(416, 40)
        Me.Dsp_m31_code.Name = "Dsp_m31_code"
        Me.Dsp_m31_code.Size = New System.Drawing.Size(40, 22)
        Me.Dsp_m31_code.TabIndex = 22
        Me.Dsp_m31_code.Text = "場所"
        Me.Dsp_m31_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Dsp_m31_code.Visible = False
        '
        'Dsp_m05_code
        '
        Me.Dsp_m05_code.Location = New System.Drawing.Point(416, 8)
        Me.Dsp_m05_code.Name = "Dsp_m05_code"
        Me.Dsp_m05_code.Size = New System.Drawing.Size(40, 22)
        Me.Dsp_m05_code.TabIndex = 21
        Me.Dsp_m05_code.Text = "場所"
        Me.Dsp_m05_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Dsp_m05_code.Visible = False
        '
        'LbImageName
        '
        Me.LbImageName.Location = New System.Drawing.Point(112, 72)
        Me.LbImageName.Name = "LbImageName"
        Me.LbImageName.Size = New System.Drawing.Size(296, 44)
        Me.LbImageName.TabIndex = 20
        Me.LbImageName.Text = "dummy.gif"
        Me.LbImageName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnImg
        '
        Me.BtnImg.BackColor = System.Drawing.SystemColors.Control
        Me.BtnImg.Location = New System.Drawing.Point(8, 96)
        Me.BtnImg.Name = "BtnImg"
        Me.BtnImg.Size = New System.Drawing.Size(96, 32)
        Me.BtnImg.TabIndex = 19
        Me.BtnImg.Text = "画像選択"
        '
        'BtnDel
        '
        Me.BtnDel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDel.Location = New System.Drawing.Point(376, 128)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(64, 32)
        Me.BtnDel.TabIndex = 18
        Me.BtnDel.Text = "削除"
        Me.BtnDel.Visible = False
        '
        'BtnMod
        '
        Me.BtnMod.BackColor = System.Drawing.SystemColors.Control
        Me.BtnMod.Location = New System.Drawing.Point(344, 168)
        Me.BtnMod.Name = "BtnMod"
        Me.BtnMod.Size = New System.Drawing.Size(64, 32)
        Me.BtnMod.TabIndex = 17
        Me.BtnMod.Text = "変更"
        Me.BtnMod.Visible = False
        '
        'BtnAdd
        '
        Me.BtnAdd.BackColor = System.Drawing.SystemColors.Control
        Me.BtnAdd.Location = New System.Drawing.Point(344, 128)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(64, 32)
        Me.BtnAdd.TabIndex = 16
        Me.BtnAdd.Text = "追加"
        Me.BtnAdd.Visible = False
        '
        'm31_name_Input
        '
        Me.m31_name_Input.Location = New System.Drawing.Point(112, 40)
        Me.m31_name_Input.Name = "m31_name_Input"
        Me.m31_name_Input.Size = New System.Drawing.Size(296, 22)
        Me.m31_name_Input.TabIndex = 14
        Me.m31_name_Input.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 22)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "排架場所画像"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Dsp_m05_name
        '
        Me.Dsp_m05_name.Location = New System.Drawing.Point(112, 8)
        Me.Dsp_m05_name.Name = "Dsp_m05_name"
        Me.Dsp_m05_name.Size = New System.Drawing.Size(296, 22)
        Me.Dsp_m05_name.TabIndex = 11
        Me.Dsp_m05_name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 22)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "排架場所名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 22)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "場所"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 114
        Me.Label13.Text = "排架場所設定"
        '
        'Sys600_05
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Sys605Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys600_05"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class MenuTop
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys707Menu01 As System.Windows.Forms.Label
    Friend WithEvents Sys707Menu02 As System.Windows.Forms.Label
    Friend WithEvents ImgSelectOn As System.Windows.Forms.ImageList

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないで下さい。
    Friend WithEvents ImgSelectOut As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_1 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_2 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_3 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_4 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_5 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_6 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_7 As System.Windows.Forms.ImageList
    Friend WithEvents ImgMenu_8 As System.Windows.Forms.ImageList
    Friend WithEvents TMenu01Off As System.Windows.Forms.Label
    Friend WithEvents TMenu02Off As System.Windows.Forms.Label
    Friend WithEvents TMenu03Off As System.Windows.Forms.Label
    Friend WithEvents TMenu04Off As System.Windows.Forms.Label
    Friend WithEvents TMenu05Off As System.Windows.Forms.Label
    Friend WithEvents TMenu06Off As System.Windows.Forms.Label
    Friend WithEvents TMenu07Off As System.Windows.Forms.Label
    Friend WithEvents TMenu07On As System.Windows.Forms.Label
    Friend WithEvents TMenu05On As System.Windows.Forms.Label
    Friend WithEvents TMenu04On As System.Windows.Forms.Label
    Friend WithEvents TMenu03On As System.Windows.Forms.Label
    Friend WithEvents TMenu01On As System.Windows.Forms.Label
    Friend WithEvents TMenu02On As System.Windows.Forms.Label
    Friend WithEvents TMenu06On As System.Windows.Forms.Label
    Friend WithEvents TMenu01Top As System.Windows.Forms.Label
    Friend WithEvents TMenu02Top As System.Windows.Forms.Label
    Friend WithEvents TMenu03Top As System.Windows.Forms.Label
    Friend WithEvents TMenu04Top As System.Windows.Forms.Label
    Friend WithEvents TMenu05Top As System.Windows.Forms.Label
    Friend WithEvents TMenu06Top As System.Windows.Forms.Label
    Friend WithEvents TMenuXXTop As System.Windows.Forms.Label
    Friend WithEvents TMenu07Top As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents jbox_version As System.Windows.Forms.Label
    Friend WithEvents l_IdPwError As System.Windows.Forms.Label
    Friend WithEvents TimerTryDisp As System.Windows.Forms.Timer
    Friend WithEvents AutoLogoutFlag As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MenuTop))
        Me.Sys707Menu01 = New System.Windows.Forms.Label
        Me.Sys707Menu02 = New System.Windows.Forms.Label
        Me.ImgSelectOn = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgSelectOut = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_3 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_4 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_5 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_6 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_7 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgMenu_8 = New System.Windows.Forms.ImageList(Me.components)
        Me.TMenu01Off = New System.Windows.Forms.Label
        Me.TMenu02Off = New System.Windows.Forms.Label
        Me.TMenu03Off = New System.Windows.Forms.Label
        Me.TMenu04Off = New System.Windows.Forms.Label
        Me.TMenu05Off = New System.Windows.Forms.Label
        Me.TMenu06Off = New System.Windows.Forms.Label
        Me.TMenu07Off = New System.Windows.Forms.Label
        Me.TMenu07On = New System.Windows.Forms.Label
        Me.TMenu05On = New System.Windows.Forms.Label
        Me.TMenu04On = New System.Windows.Forms.Label
        Me.TMenu03On = New System.Windows.Forms.Label
        Me.TMenu01On = New System.Windows.Forms.Label
        Me.TMenu02On = New System.Windows.Forms.Label
        Me.TMenu06On = New System.Windows.Forms.Label
        Me.TMenu01Top = New System.Windows.Forms.Label
        Me.TMenu02Top = New System.Windows.Forms.Label
        Me.TMenu03Top = New System.Windows.Forms.Label
        Me.TMenu04Top = New System.Windows.Forms.Label
        Me.TMenu05Top = New System.Windows.Forms.Label
        Me.TMenu06Top = New System.Windows.Forms.Label
        Me.TMenu07Top = New System.Windows.Forms.Label
        Me.TMenuXXTop = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.jbox_version = New System.Windows.Forms.Label
        Me.l_IdPwError = New System.Windows.Forms.Label
        Me.TimerTryDisp = New System.Windows.Forms.Timer(Me.components)
        Me.AutoLogoutFlag = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys707Menu01
        '
        Me.Sys707Menu01.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Sys707Menu01.Image = CType(resources.GetObject("Sys707Menu01.Image"), System.Drawing.Image)
        Me.Sys707Menu01.Location = New System.Drawing.Point(16, 600)
        Me.Sys707Menu01.Name = "Sys707Menu01"
        Me.Sys707Menu01.Size = New System.Drawing.Size(120, 50)
        Me.Sys707Menu01.TabIndex = 18
        Me.Sys707Menu01.Visible = False
        '
        'Sys707Menu02
        '
        Me.Sys707Menu02.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Sys707Menu02.Image = CType(resources.GetObject("Sys707Menu02.Image"), System.Drawing.Image)
        Me.Sys707Menu02.Location = New System.Drawing.Point(144, 600)
        Me.Sys707Menu02.Name = "Sys707Menu02"
        Me.Sys707Menu02.Size = New System.Drawing.Size(120, 50)
        Me.Sys707Menu02.TabIndex = 19
        Me.Sys707Menu02.Visible = False
        '
        'ImgSelectOn
        '
        Me.ImgSelectOn.ImageSize = New System.Drawing.Size(140, 10)
        Me.ImgSelectOn.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgSelectOut
        '
        Me.ImgSelectOut.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImgSelectOut.ImageStream = CType(resources.GetObject("ImgSelectOut.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSelectOut.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_1
        '
        Me.ImgMenu_1.ImageSize = New System.Drawing.Size(144, 67)
        Me.ImgMenu_1.ImageStream = CType(resources.GetObject("ImgMenu_1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_2
        '
        Me.ImgMenu_2.ImageSize = New System.Drawing.Size(144, 67)
        Me.ImgMenu_2.ImageStream = CType(resources.GetObject("ImgMenu_2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_2.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_3
        '
        Me.ImgMenu_3.ImageSize = New System.Drawing.Size(122, 53)
        Me.ImgMenu_3.ImageStream = CType(resources.GetObject("ImgMenu_3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_3.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_4
        '
        Me.ImgMenu_4.ImageSize = New System.Drawing.Size(122, 53)
        Me.ImgMenu_4.ImageStream = CType(resources.GetObject("ImgMenu_4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_4.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_5
        '
        Me.ImgMenu_5.ImageSize = New System.Drawing.Size(122, 53)
        Me.ImgMenu_5.ImageStream = CType(resources.GetObject("ImgMenu_5.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_5.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_6
        '
        Me.ImgMenu_6.ImageSize = New System.Drawing.Size(122, 53)
        Me.ImgMenu_6.ImageStream = CType(resources.GetObject("ImgMenu_6.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_6.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_7
        '
        Me.ImgMenu_7.ImageSize = New System.Drawing.Size(122, 53)
        Me.ImgMenu_7.ImageStream = CType(resources.GetObject("ImgMenu_7.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_7.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgMenu_8
        '
        Me.ImgMenu_8.ImageSize = New System.Drawing.Size(75, 25)
        Me.ImgMenu_8.ImageStream = CType(resources.GetObject("ImgMenu_8.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgMenu_8.TransparentColor = System.Drawing.Color.Transparent
        '
        'TMenu01Off
        '
        Me.TMenu01Off.Image = CType(resources.GetObject("TMenu01Off.Image"), System.Drawing.Image)
        Me.TMenu01Off.Location = New System.Drawing.Point(56, 80)
        Me.TMenu01Off.Name = "TMenu01Off"
        Me.TMenu01Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu01Off.TabIndex = 20
        Me.TMenu01Off.Visible = False
        '
        'TMenu02Off
        '
        Me.TMenu02Off.Image = CType(resources.GetObject("TMenu02Off.Image"), System.Drawing.Image)
        Me.TMenu02Off.Location = New System.Drawing.Point(56, 152)
        Me.TMenu02Off.Name = "TMenu02Off"
        Me.TMenu02Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu02Off.TabIndex = 22
        Me.TMenu02Off.Visible = False
        '
        'TMenu03Off
        '
        Me.TMenu03Off.Image = CType(resources.GetObject("TMenu03Off.Image"), System.Drawing.Image)
        Me.TMenu03Off.Location = New System.Drawing.Point(56, 224)
        Me.TMenu03Off.Name = "TMenu03Off"
        Me.TMenu03Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu03Off.TabIndex = 23
        Me.TMenu03Off.Visible = False
        '
        'TMenu04Off
        '
        Me.TMenu04Off.Image = CType(resources.GetObject("TMenu04Off.Image"), System.Drawing.Image)
        Me.TMenu04Off.Location = New System.Drawing.Point(56, 296)
        Me.TMenu04Off.Name = "TMenu04Off"
        Me.TMenu04Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu04Off.TabIndex = 24
        Me.TMenu04Off.Visible = False
        '
        'TMenu05Off
        '
        Me.TMenu05Off.Image = CType(resources.GetObject("TMenu05Off.Image"), System.Drawing.Image)
        Me.TMenu05Off.Location = New System.Drawing.Point(56, 368)
        Me.TMenu05Off.Name = "TMenu05Off"
        Me.TMenu05Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu05Off.TabIndex = 25
        Me.TMenu05Off.Visible = False
        '
        'TMenu06Off
        '
        Me.TMenu06Off.Image = CType(resources.GetObject("TMenu06Off.Image"), System.Drawing.Image)
        Me.TMenu06Off.Location = New System.Drawing.Point(56, 440)
        Me.TMenu06Off.Name = "TMenu06Off"
        Me.TMenu06Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu06Off.TabIndex = 26
        Me.TMenu06Off.Visible = False
        '
        'TMenu07Off
        '
        Me.TMenu07Off.Image = CType(resources.GetObject("TMenu07Off.Image"), System.Drawing.Image)
        Me.TMenu07Off.Location = New System.Drawing.Point(56, 512)
        Me.TMenu07Off.Name = "TMenu07Off"
        Me.TMenu07Off.Size = New System.Drawing.Size(460, 69)
        Me.TMenu07Off.TabIndex = 27
        Me.TMenu07Off.Visible = False
        '
        'TMenu07On
        '
        Me.TMenu07On.Image = CType(resources.GetObject("TMenu07On.Image"), System.Drawing.Image)
        Me.TMenu07On.Location = New System.Drawing.Point(152, 512)
        Me.TMenu07On.Name = "TMenu07On"
        Me.TMenu07On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu07On.TabIndex = 34
        Me.TMenu07On.Visible = False
        '
        'TMenu05On
        '
        Me.TMenu05On.Image = CType(resources.GetObject("TMenu05On.Image"), System.Drawing.Image)
        Me.TMenu05On.Location = New System.Drawing.Point(152, 368)
        Me.TMenu05On.Name = "TMenu05On"
        Me.TMenu05On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu05On.TabIndex = 32
        Me.TMenu05On.Visible = False
        '
        'TMenu04On
        '
        Me.TMenu04On.Image = CType(resources.GetObject("TMenu04On.Image"), System.Drawing.Image)
        Me.TMenu04On.Location = New System.Drawing.Point(152, 296)
        Me.TMenu04On.Name = "TMenu04On"
        Me.TMenu04On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu04On.TabIndex = 31
        Me.TMenu04On.Visible = False
        '
        'TMenu03On
        '
        Me.TMenu03On.Image = CType(resources.GetObject("TMenu03On.Image"), System.Drawing.Image)
        Me.TMenu03On.Location = New System.Drawing.Point(152, 224)
        Me.TMenu03On.Name = "TMenu03On"
        Me.TMenu03On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu03On.TabIndex = 30
        Me.TMenu03On.Visible = False
        '
        'TMenu01On
        '
        Me.TMenu01On.Image = CType(resources.GetObject("TMenu01On.Image"), System.Drawing.Image)
        Me.TMenu01On.Location = New System.Drawing.Point(152, 80)
        Me.TMenu01On.Name = "TMenu01On"
        Me.TMenu01On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu01On.TabIndex = 28
        Me.TMenu01On.Visible = False
        '
        'TMenu02On
        '
        Me.TMenu02On.Image = CType(resources.GetObject("TMenu02On.Image"), System.Drawing.Image)
        Me.TMenu02On.Location = New System.Drawing.Point(152, 152)
        Me.TMenu02On.Name = "TMenu02On"
        Me.TMenu02On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu02On.TabIndex = 29
        Me.TMenu02On.Visible = False
        '
        'TMenu06On
        '
        Me.TMenu06On.Image = CType(resources.GetObject("TMenu06On.Image"), System.Drawing.Image)
        Me.TMenu06On.Location = New System.Drawing.Point(152, 440)
        Me.TMenu06On.Name = "TMenu06On"
        Me.TMenu06On.Size = New System.Drawing.Size(460, 69)
        Me.TMenu06On.TabIndex = 33
        Me.TMenu06On.Visible = False
        '
        'TMenu01Top
        '
        Me.TMenu01Top.Image = CType(resources.GetObject("TMenu01Top.Image"), System.Drawing.Image)
        Me.TMenu01Top.Location = New System.Drawing.Point(8, 104)
        Me.TMenu01Top.Name = "TMenu01Top"
        Me.TMenu01Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu01Top.TabIndex = 36
        Me.TMenu01Top.Visible = False
        '
        'TMenu02Top
        '
        Me.TMenu02Top.Image = CType(resources.GetObject("TMenu02Top.Image"), System.Drawing.Image)
        Me.TMenu02Top.Location = New System.Drawing.Point(8, 168)
        Me.TMenu02Top.Name = "TMenu02Top"
        Me.TMenu02Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu02Top.TabIndex = 37
        Me.TMenu02Top.Visible = False
        '
        'TMenu03Top
        '
        Me.TMenu03Top.Image = CType(resources.GetObject("TMenu03Top.Image"), System.Drawing.Image)
        Me.TMenu03Top.Location = New System.Drawing.Point(8, 240)
        Me.TMenu03Top.Name = "TMenu03Top"
        Me.TMenu03Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu03Top.TabIndex = 38
        Me.TMenu03Top.Visible = False
        '
        'TMenu04Top
        '
        Me.TMenu04Top.Image = CType(resources.GetObject("TMenu04Top.Image"), System.Drawing.Image)
        Me.TMenu04Top.Location = New System.Drawing.Point(8, 304)
        Me.TMenu04Top.Name = "TMenu04Top"
        Me.TMenu04Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu04Top.TabIndex = 39
        Me.TMenu04Top.Visible = False
        '
        'TMenu05Top
        '
        Me.TMenu05Top.Image = CType(resources.GetObject("TMenu05Top.Image"), System.Drawing.Image)
        Me.TMenu05Top.Location = New System.Drawing.Point(8, 376)
        Me.TMenu05Top.Name = "TMenu05Top"
        Me.TMenu05Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu05Top.TabIndex = 40
        Me.TMenu05Top.Visible = False
        '
        'TMenu06Top
        '
        Me.TMenu06Top.Image = CType(resources.GetObject("TMenu06Top.Image"), System.Drawing.Image)
        Me.TMenu06Top.Location = New System.Drawing.Point(8, 448)
        Me.TMenu06Top.Name = "TMenu06Top"
        Me.TMenu06Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu06Top.TabIndex = 41
        Me.TMenu06Top.Visible = False
        '
        'TMenu07Top
        '
        Me.TMenu07Top.Image = CType(resources.GetObject("TMenu07Top.Image"), System.Drawing.Image)
        Me.TMenu07Top.Location = New System.Drawing.Point(8, 528)
        Me.TMenu07Top.Name = "TMenu07Top"
        Me.TMenu07Top.Size = New System.Drawing.Size(1000, 40)
        Me.TMenu07Top.TabIndex = 42
        Me.TMenu07Top.Visible = False
        '
        'TMenuXXTop
        '
        Me.TMenuXXTop.Location = New System.Drawing.Point(8, 0)
        Me.TMenuXXTop.Name = "TMenuXXTop"
        Me.TMenuXXTop.Size = New System.Drawing.Size(1000, 40)
        Me.TMenuXXTop.TabIndex = 43
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel1.Controls.Add(Me.jbox_version)
        Me.Panel1.Location = New System.Drawing.Point(8, 704)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(152, 32)
        Me.Panel1.TabIndex = 44
        '
        'jbox_version
        '
        Me.jbox_version.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.jbox_version.Location = New System.Drawing.Point(8, 8)
        Me.jbox_version.Name = "jbox_version"
        Me.jbox_version.Size = New System.Drawing.Size(136, 16)
        Me.jbox_version.TabIndex = 0
        Me.jbox_version.Text = "情報BOX V5R2.01"
        Me.jbox_version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_IdPwError
        '
        Me.l_IdPwError.BackColor = System.Drawing.Color.Red
        Me.l_IdPwError.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_IdPwError.ForeColor = System.Drawing.Color.White
        Me.l_IdPwError.Location = New System.Drawing.Point(224, 712)
        Me.l_IdPwError.Name = "l_IdPwError"
        Me.l_IdPwError.Size = New System.Drawing.Size(600, 24)
        Me.l_IdPwError.TabIndex = 45
        Me.l_IdPwError.Text = "図書館コードのパスワードが正しくありません。2009年以降動作できなくなります。"
        Me.l_IdPwError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_IdPwError.Visible = False
        '
        'TimerTryDisp
        '
        Me.TimerTryDisp.Enabled = True
        Me.TimerTryDisp.Interval = 1000
        '
        'AutoLogoutFlag
        '
        Me.AutoLogoutFlag.Location = New System.Drawing.Point(872, 720)
        Me.AutoLogoutFlag.Name = "AutoLogoutFlag"
        Me.AutoLogoutFlag.Size = New System.Drawing.Size(24, 19)
        Me.AutoLogoutFlag.TabIndex = 46
        Me.AutoLogoutFlag.Text = ""
        Me.AutoLogoutFlag.Visible = False
        '
        'MenuTop
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.AutoLogoutFlag)
        Me.Controls.Add(Me.l_IdPwError)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TMenuXXTop)
        Me.Controls.Add(Me.TMenu07Top)
        Me.Controls.Add(Me.TMenu06Top)
        Me.Controls.Add(Me.TMenu05Top)
        Me.Controls.Add(Me.TMenu04Top)
        Me.Controls.Add(Me.TMenu03Top)
        Me.Controls.Add(Me.TMenu02Top)
        Me.Controls.Add(Me.TMenu01Top)
        Me.Controls.Add(Me.TMenu07On)
        Me.Controls.Add(Me.TMenu05On)
        Me.Controls.Add(Me.TMenu04On)
        Me.Controls.Add(Me.TMenu03On)
        Me.Controls.Add(Me.TMenu01On)
        Me.Controls.Add(Me.TMenu02On)
        Me.Controls.Add(Me.TMenu06On)
        Me.Controls.Add(Me.TMenu07Off)
        Me.Controls.Add(Me.TMenu05Off)
        Me.Controls.Add(Me.TMenu04Off)
        Me.Controls.Add(Me.TMenu03Off)
        Me.Controls.Add(Me.TMenu01Off)
        Me.Controls.Add(Me.Sys707Menu02)
        Me.Controls.Add(Me.Sys707Menu01)
        Me.Controls.Add(Me.TMenu02Off)
        Me.Controls.Add(Me.TMenu06Off)
        Me.Name = "MenuTop"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class LoginWin
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents OnMouseImages As System.Windows.Forms.ImageList
    Friend WithEvents OffMouseImages As System.Windows.Forms.ImageList
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label00 As System.Windows.Forms.Label
    Friend WithEvents Label01 As System.Windows.Forms.Label
    Friend WithEvents Label05 As System.Windows.Forms.Label
    Friend WithEvents Label02 As System.Windows.Forms.Label
    Friend WithEvents Label03 As System.Windows.Forms.Label
    Friend WithEvents Label04 As System.Windows.Forms.Label
    Friend WithEvents Label06 As System.Windows.Forms.Label
    Friend WithEvents Label07 As System.Windows.Forms.Label
    Friend WithEvents Label08 As System.Windows.Forms.Label
    Friend WithEvents Label09 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pw1 As System.Windows.Forms.Label
    Friend WithEvents pw2 As System.Windows.Forms.Label
    Friend WithEvents pw3 As System.Windows.Forms.Label
    Friend WithEvents pw4 As System.Windows.Forms.Label
    Friend WithEvents pw5 As System.Windows.Forms.Label
    Friend WithEvents pw6 As System.Windows.Forms.Label
    Friend WithEvents pw7 As System.Windows.Forms.Label
    Friend WithEvents pw8 As System.Windows.Forms.Label
    Friend WithEvents pwOn As System.Windows.Forms.Label
    Friend WithEvents pwOff As System.Windows.Forms.Label
    Friend WithEvents btOk As System.Windows.Forms.Label
    Friend WithEvents btCl As System.Windows.Forms.Label
    Friend WithEvents btEx As System.Windows.Forms.Label
    Friend WithEvents ImageOk As System.Windows.Forms.ImageList
    Friend WithEvents ImageCl As System.Windows.Forms.ImageList
    Friend WithEvents ImageEx As System.Windows.Forms.ImageList
    Friend WithEvents pw9 As System.Windows.Forms.Label
    Friend WithEvents NoPage As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents jbox_version As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents status_msg As System.Windows.Forms.Label
    Friend WithEvents pnl_ConvData As System.Windows.Forms.Panel
    Friend WithEvents l_TryBar As System.Windows.Forms.Label
    Friend WithEvents TimerTryDisp As System.Windows.Forms.Timer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        dispose_bt_l()

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LoginWin))
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label00 = New System.Windows.Forms.Label
        Me.Label01 = New System.Windows.Forms.Label
        Me.Label05 = New System.Windows.Forms.Label
        Me.Label02 = New System.Windows.Forms.Label
        Me.Label03 = New System.Windows.Forms.Label
        Me.Label04 = New System.Windows.Forms.Label
        Me.Label06 = New System.Windows.Forms.Label
        Me.Label07 = New System.Windows.Forms.Label
        Me.Label08 = New System.Windows.Forms.Label
        Me.Label09 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.OnMouseImages = New System.Windows.Forms.ImageList(Me.components)
        Me.OffMouseImages = New System.Windows.Forms.ImageList(Me.components)
        Me.pw1 = New System.Windows.Forms.Label
        Me.pw2 = New System.Windows.Forms.Label
        Me.pw3 = New System.Windows.Forms.Label
        Me.pw4 = New System.Windows.Forms.Label
        Me.pw5 = New System.Windows.Forms.Label
        Me.pw6 = New System.Windows.Forms.Label
        Me.pw7 = New System.Windows.Forms.Label
        Me.pw8 = New System.Windows.Forms.Label
        Me.pwOn = New System.Windows.Forms.Label
        Me.pwOff = New System.Windows.Forms.Label
        Me.btOk = New System.Windows.Forms.Label
        Me.btCl = New System.Windows.Forms.Label
        Me.btEx = New System.Windows.Forms.Label
        Me.ImageOk = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageCl = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageEx = New System.Windows.Forms.ImageList(Me.components)
        Me.pw9 = New System.Windows.Forms.Label
        Me.NoPage = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.jbox_version = New System.Windows.Forms.Label
        Me.pnl_ConvData = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.status_msg = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.l_TryBar = New System.Windows.Forms.Label
        Me.TimerTryDisp = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.pnl_ConvData.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Image = CType(resources.GetObject("Label11.Image"), System.Drawing.Image)
        Me.Label11.Location = New System.Drawing.Point(432, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(134, 154)
        Me.Label11.TabIndex = 0
        '
        'Label00
        '
        Me.Label00.BackColor = System.Drawing.Color.Transparent
        Me.Label00.Image = CType(resources.GetObject("Label00.Image"), System.Drawing.Image)
        Me.Label00.Location = New System.Drawing.Point(630, 46)
        Me.Label00.Name = "Label00"
        Me.Label00.Size = New System.Drawing.Size(134, 154)
        Me.Label00.TabIndex = 1
        '
        'Label01
        '
        Me.Label01.BackColor = System.Drawing.Color.Transparent
        Me.Label01.Image = CType(resources.GetObject("Label01.Image"), System.Drawing.Image)
        Me.Label01.Location = New System.Drawing.Point(774, 148)
        Me.Label01.Name = "Label01"
        Me.Label01.Size = New System.Drawing.Size(134, 154)
        Me.Label01.TabIndex = 2
        '
        'Label05
        '
        Me.Label05.BackColor = System.Drawing.Color.Transparent
        Me.Label05.Image = CType(resources.GetObject("Label05.Image"), System.Drawing.Image)
        Me.Label05.Location = New System.Drawing.Point(438, 560)
        Me.Label05.Name = "Label05"
        Me.Label05.Size = New System.Drawing.Size(134, 154)
        Me.Label05.TabIndex = 3
        '
        'Label02
        '
        Me.Label02.BackColor = System.Drawing.Color.Transparent
        Me.Label02.Image = CType(resources.GetObject("Label02.Image"), System.Drawing.Image)
        Me.Label02.Location = New System.Drawing.Point(826, 294)
        Me.Label02.Name = "Label02"
        Me.Label02.Size = New System.Drawing.Size(134, 154)
        Me.Label02.TabIndex = 3
        '
        'Label03
        '
        Me.Label03.BackColor = System.Drawing.Color.Transparent
        Me.Label03.Image = CType(resources.GetObject("Label03.Image"), System.Drawing.Image)
        Me.Label03.Location = New System.Drawing.Point(770, 436)
        Me.Label03.Name = "Label03"
        Me.Label03.Size = New System.Drawing.Size(134, 154)
        Me.Label03.TabIndex = 4
        '
        'Label04
        '
        Me.Label04.BackColor = System.Drawing.Color.Transparent
        Me.Label04.Image = CType(resources.GetObject("Label04.Image"), System.Drawing.Image)
        Me.Label04.Location = New System.Drawing.Point(630, 536)
        Me.Label04.Name = "Label04"
        Me.Label04.Size = New System.Drawing.Size(134, 154)
        Me.Label04.TabIndex = 5
        '
        'Label06
        '
        Me.Label06.BackColor = System.Drawing.Color.Transparent
        Me.Label06.Image = CType(resources.GetObject("Label06.Image"), System.Drawing.Image)
        Me.Label06.Location = New System.Drawing.Point(246, 538)
        Me.Label06.Name = "Label06"
        Me.Label06.Size = New System.Drawing.Size(134, 154)
        Me.Label06.TabIndex = 6
        '
        'Label07
        '
        Me.Label07.BackColor = System.Drawing.Color.Transparent
        Me.Label07.Image = CType(resources.GetObject("Label07.Image"), System.Drawing.Image)
        Me.Label07.Location = New System.Drawing.Point(110, 436)
        Me.Label07.Name = "Label07"
        Me.Label07.Size = New System.Drawing.Size(134, 154)
        Me.Label07.TabIndex = 7
        '
        'Label08
        '
        Me.Label08.BackColor = System.Drawing.Color.Transparent
        Me.Label08.Image = CType(resources.GetObject("Label08.Image"), System.Drawing.Image)
        Me.Label08.Location = New System.Drawing.Point(50, 284)
        Me.Label08.Name = "Label08"
        Me.Label08.Size = New System.Drawing.Size(134, 154)
        Me.Label08.TabIndex = 8
        '
        'Label09
        '
        Me.Label09.BackColor = System.Drawing.Color.Transparent
        Me.Label09.Image = CType(resources.GetObject("Label09.Image"), System.Drawing.Image)
        Me.Label09.Location = New System.Drawing.Point(102, 144)
        Me.Label09.Name = "Label09"
        Me.Label09.Size = New System.Drawing.Size(134, 154)
        Me.Label09.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Image = CType(resources.GetObject("Label10.Image"), System.Drawing.Image)
        Me.Label10.Location = New System.Drawing.Point(242, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 154)
        Me.Label10.TabIndex = 10
        '
        'OnMouseImages
        '
        Me.OnMouseImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.OnMouseImages.ImageSize = New System.Drawing.Size(134, 154)
        Me.OnMouseImages.ImageStream = CType(resources.GetObject("OnMouseImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.OnMouseImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'OffMouseImages
        '
        Me.OffMouseImages.ImageSize = New System.Drawing.Size(134, 154)
        Me.OffMouseImages.ImageStream = CType(resources.GetObject("OffMouseImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.OffMouseImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'pw1
        '
        Me.pw1.BackColor = System.Drawing.Color.Transparent
        Me.pw1.Image = CType(resources.GetObject("pw1.Image"), System.Drawing.Image)
        Me.pw1.Location = New System.Drawing.Point(344, 416)
        Me.pw1.Name = "pw1"
        Me.pw1.Size = New System.Drawing.Size(37, 37)
        Me.pw1.TabIndex = 15
        '
        'pw2
        '
        Me.pw2.BackColor = System.Drawing.Color.Transparent
        Me.pw2.Image = CType(resources.GetObject("pw2.Image"), System.Drawing.Image)
        Me.pw2.Location = New System.Drawing.Point(384, 416)
        Me.pw2.Name = "pw2"
        Me.pw2.Size = New System.Drawing.Size(37, 37)
        Me.pw2.TabIndex = 16
        '
        'pw3
        '
        Me.pw3.BackColor = System.Drawing.Color.Transparent
        Me.pw3.Image = CType(resources.GetObject("pw3.Image"), System.Drawing.Image)
        Me.pw3.Location = New System.Drawing.Point(424, 416)
        Me.pw3.Name = "pw3"
        Me.pw3.Size = New System.Drawing.Size(37, 37)
        Me.pw3.TabIndex = 17
        '
        'pw4
        '
        Me.pw4.BackColor = System.Drawing.Color.Transparent
        Me.pw4.Image = CType(resources.GetObject("pw4.Image"), System.Drawing.Image)
        Me.pw4.Location = New System.Drawing.Point(464, 416)
        Me.pw4.Name = "pw4"
        Me.pw4.Size = New System.Drawing.Size(37, 37)
        Me.pw4.TabIndex = 18
        '
        'pw5
        '
        Me.pw5.BackColor = System.Drawing.Color.Transparent
        Me.pw5.Image = CType(resources.GetObject("pw5.Image"), System.Drawing.Image)
        Me.pw5.Location = New System.Drawing.Point(504, 416)
        Me.pw5.Name = "pw5"
        Me.pw5.Size = New System.Drawing.Size(37, 37)
        Me.pw5.TabIndex = 19
        '
        'pw6
        '
        Me.pw6.BackColor = System.Drawing.Color.Transparent
        Me.pw6.Image = CType(resources.GetObject("pw6.Image"), System.Drawing.Image)
        Me.pw6.Location = New System.Drawing.Point(544, 416)
        Me.pw6.Name = "pw6"
        Me.pw6.Size = New System.Drawing.Size(37, 37)
        Me.pw6.TabIndex = 20
        '
        'pw7
        '
        Me.pw7.BackColor = System.Drawing.Color.Transparent
        Me.pw7.Image = CType(resources.GetObject("pw7.Image"), System.Drawing.Image)
        Me.pw7.Location = New System.Drawing.Point(584, 416)
        Me.pw7.Name = "pw7"
        Me.pw7.Size = New System.Drawing.Size(37, 37)
        Me.pw7.TabIndex = 21
        '
        'pw8
        '
        Me.pw8.BackColor = System.Drawing.Color.Transparent
        Me.pw8.Image = CType(resources.GetObject("pw8.Image"), System.Drawing.Image)
        Me.pw8.Location = New System.Drawing.Point(624, 416)
        Me.pw8.Name = "pw8"
        Me.pw8.Size = New System.Drawing.Size(37, 37)
        Me.pw8.TabIndex = 22
        '
        'pwOn
        '
        Me.pwOn.BackColor = System.Drawing.Color.Transparent
        Me.pwOn.Image = CType(resources.GetObject("pwOn.Image"), System.Drawing.Image)
        Me.pwOn.Location = New System.Drawing.Point(304, 416)
        Me.pwOn.Name = "pwOn"
        Me.pwOn.Size = New System.Drawing.Size(37, 37)
        Me.pwOn.TabIndex = 23
        Me.pwOn.Visible = False
        '
        'pwOff
        '
        Me.pwOff.BackColor = System.Drawing.Color.Transparent
        Me.pwOff.Image = CType(resources.GetObject("pwOff.Image"), System.Drawing.Image)
        Me.pwOff.Location = New System.Drawing.Point(264, 416)
        Me.pwOff.Name = "pwOff"
        Me.pwOff.Size = New System.Drawing.Size(37, 37)
        Me.pwOff.TabIndex = 24
        Me.pwOff.Visible = False
        '
        'btOk
        '
        Me.btOk.BackColor = System.Drawing.Color.Transparent
        Me.btOk.Image = CType(resources.GetObject("btOk.Image"), System.Drawing.Image)
        Me.btOk.Location = New System.Drawing.Point(288, 464)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(197, 90)
        Me.btOk.TabIndex = 26
        '
        'btCl
        '
        Me.btCl.BackColor = System.Drawing.Color.Transparent
        Me.btCl.Image = CType(resources.GetObject("btCl.Image"), System.Drawing.Image)
        Me.btCl.Location = New System.Drawing.Point(512, 464)
        Me.btCl.Name = "btCl"
        Me.btCl.Size = New System.Drawing.Size(200, 88)
        Me.btCl.TabIndex = 27
        '
        'btEx
        '
        Me.btEx.BackColor = System.Drawing.Color.Transparent
        Me.btEx.Image = CType(resources.GetObject("btEx.Image"), System.Drawing.Image)
        Me.btEx.Location = New System.Drawing.Point(764, 600)
        Me.btEx.Name = "btEx"
        Me.btEx.Size = New System.Drawing.Size(200, 88)
        Me.btEx.TabIndex = 28
        '
        'ImageOk
        '
        Me.ImageOk.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageOk.ImageSize = New System.Drawing.Size(197, 90)
        Me.ImageOk.ImageStream = CType(resources.GetObject("ImageOk.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageOk.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageCl
        '
        Me.ImageCl.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageCl.ImageSize = New System.Drawing.Size(200, 88)
        Me.ImageCl.ImageStream = CType(resources.GetObject("ImageCl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageCl.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageEx
        '
        Me.ImageEx.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageEx.ImageSize = New System.Drawing.Size(200, 88)
        Me.ImageEx.ImageStream = CType(resources.GetObject("ImageEx.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageEx.TransparentColor = System.Drawing.Color.Transparent
        '
        'pw9
        '
        Me.pw9.BackColor = System.Drawing.Color.Transparent
        Me.pw9.Image = CType(resources.GetObject("pw9.Image"), System.Drawing.Image)
        Me.pw9.Location = New System.Drawing.Point(664, 416)
        Me.pw9.Name = "pw9"
        Me.pw9.Size = New System.Drawing.Size(37, 37)
        Me.pw9.TabIndex = 34
        Me.pw9.Visible = False
        '
        'NoPage
        '
        Me.NoPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.NoPage.Location = New System.Drawing.Point(1024, -8)
        Me.NoPage.Name = "NoPage"
        Me.NoPage.Size = New System.Drawing.Size(1016, 741)
        Me.NoPage.TabIndex = 35
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Panel1.Controls.Add(Me.jbox_version)
        Me.Panel1.Location = New System.Drawing.Point(8, 704)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(160, 32)
        Me.Panel1.TabIndex = 37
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
        'pnl_ConvData
        '
        Me.pnl_ConvData.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl_ConvData.Controls.Add(Me.Panel3)
        Me.pnl_ConvData.Location = New System.Drawing.Point(200, 224)
        Me.pnl_ConvData.Name = "pnl_ConvData"
        Me.pnl_ConvData.Size = New System.Drawing.Size(616, 152)
        Me.pnl_ConvData.TabIndex = 38
        Me.pnl_ConvData.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel3.Controls.Add(Me.status_msg)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(2, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(612, 148)
        Me.Panel3.TabIndex = 0
        '
        'status_msg
        '
        Me.status_msg.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.status_msg.Location = New System.Drawing.Point(104, 96)
        Me.status_msg.Name = "status_msg"
        Me.status_msg.Size = New System.Drawing.Size(432, 32)
        Me.status_msg.TabIndex = 1
        Me.status_msg.Text = "更新中"
        Me.status_msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(528, 56)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "データベースの構造チェック中"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_TryBar
        '
        Me.l_TryBar.BackColor = System.Drawing.Color.Red
        Me.l_TryBar.Font = New System.Drawing.Font("MS UI Gothic", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_TryBar.ForeColor = System.Drawing.Color.White
        Me.l_TryBar.Location = New System.Drawing.Point(344, 208)
        Me.l_TryBar.Name = "l_TryBar"
        Me.l_TryBar.Size = New System.Drawing.Size(320, 136)
        Me.l_TryBar.TabIndex = 39
        Me.l_TryBar.Text = "練習モード"
        Me.l_TryBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.l_TryBar.Visible = False
        '
        'TimerTryDisp
        '
        Me.TimerTryDisp.Enabled = True
        Me.TimerTryDisp.Interval = 1000
        '
        'LoginWin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1016, 741)
        Me.Controls.Add(Me.l_TryBar)
        Me.Controls.Add(Me.pnl_ConvData)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.NoPage)
        Me.Controls.Add(Me.pw9)
        Me.Controls.Add(Me.btEx)
        Me.Controls.Add(Me.pwOff)
        Me.Controls.Add(Me.pwOn)
        Me.Controls.Add(Me.pw8)
        Me.Controls.Add(Me.pw7)
        Me.Controls.Add(Me.pw6)
        Me.Controls.Add(Me.pw5)
        Me.Controls.Add(Me.pw4)
        Me.Controls.Add(Me.pw3)
        Me.Controls.Add(Me.pw2)
        Me.Controls.Add(Me.pw1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label09)
        Me.Controls.Add(Me.Label08)
        Me.Controls.Add(Me.Label07)
        Me.Controls.Add(Me.Label06)
        Me.Controls.Add(Me.Label04)
        Me.Controls.Add(Me.Label03)
        Me.Controls.Add(Me.Label05)
        Me.Controls.Add(Me.Label01)
        Me.Controls.Add(Me.Label00)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label02)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btCl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "LoginWin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "情報BOX"
        Me.Panel1.ResumeLayout(False)
        Me.pnl_ConvData.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

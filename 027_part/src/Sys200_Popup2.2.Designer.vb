Partial Class Sys200_Popup2
    Inherits System.Windows.Forms.Form

    'フォームが Dispose されるときには、コンポーネントの一覧をクリーンアップするため
    'オーバーロードされます。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_Popup2))
        Me.Bt1 = New System.Windows.Forms.Label
        Me.Bt2 = New System.Windows.Forms.Label
        Me.Img = New System.Windows.Forms.Label
        Me.Msg = New System.Windows.Forms.Label
        Me.ic1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ic7 = New System.Windows.Forms.Label
        Me.ic6 = New System.Windows.Forms.Label
        Me.ic5 = New System.Windows.Forms.Label
        Me.ic4 = New System.Windows.Forms.Label
        Me.ic3 = New System.Windows.Forms.Label
        Me.ic2 = New System.Windows.Forms.Label
        Me.BookStatus = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.Keyin = New System.Windows.Forms.TextBox
        Me.key_guide = New System.Windows.Forms.Label
        Me.l_key_guide = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.BookStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bt1
        '
        Me.Bt1.Location = New System.Drawing.Point(448, 280)
        Me.Bt1.Name = "Bt1"
        Me.Bt1.Size = New System.Drawing.Size(122, 53)
        Me.Bt1.TabIndex = 0
        '
        'Bt2
        '
        Me.Bt2.Location = New System.Drawing.Point(296, 280)
        Me.Bt2.Name = "Bt2"
        Me.Bt2.Size = New System.Drawing.Size(122, 53)
        Me.Bt2.TabIndex = 1
        '
        'Img
        '
        Me.Img.Location = New System.Drawing.Point(24, 16)
        Me.Img.Name = "Img"
        Me.Img.Size = New System.Drawing.Size(190, 320)
        Me.Img.TabIndex = 2
        '
        'Msg
        '
        Me.Msg.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Msg.Location = New System.Drawing.Point(232, 16)
        Me.Msg.Name = "Msg"
        Me.Msg.Size = New System.Drawing.Size(344, 152)
        Me.Msg.TabIndex = 3
        Me.Msg.Text = "Msg"
        Me.Msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ic1
        '
        Me.ic1.Location = New System.Drawing.Point(0, 0)
        Me.ic1.Name = "ic1"
        Me.ic1.Size = New System.Drawing.Size(48, 48)
        Me.ic1.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ic7)
        Me.Panel1.Controls.Add(Me.ic6)
        Me.Panel1.Controls.Add(Me.ic5)
        Me.Panel1.Controls.Add(Me.ic4)
        Me.Panel1.Controls.Add(Me.ic3)
        Me.Panel1.Controls.Add(Me.ic2)
        Me.Panel1.Controls.Add(Me.ic1)
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 48)
        Me.Panel1.TabIndex = 5
        '
        'ic7
        '
        Me.ic7.Location = New System.Drawing.Point(288, 0)
        Me.ic7.Name = "ic7"
        Me.ic7.Size = New System.Drawing.Size(48, 48)
        Me.ic7.TabIndex = 10
        '
        'ic6
        '
        Me.ic6.Location = New System.Drawing.Point(240, 0)
        Me.ic6.Name = "ic6"
        Me.ic6.Size = New System.Drawing.Size(48, 48)
        Me.ic6.TabIndex = 9
        '
        'ic5
        '
        Me.ic5.Location = New System.Drawing.Point(192, 0)
        Me.ic5.Name = "ic5"
        Me.ic5.Size = New System.Drawing.Size(48, 48)
        Me.ic5.TabIndex = 8
        '
        'ic4
        '
        Me.ic4.Location = New System.Drawing.Point(144, 0)
        Me.ic4.Name = "ic4"
        Me.ic4.Size = New System.Drawing.Size(48, 48)
        Me.ic4.TabIndex = 7
        '
        'ic3
        '
        Me.ic3.Location = New System.Drawing.Point(96, 0)
        Me.ic3.Name = "ic3"
        Me.ic3.Size = New System.Drawing.Size(48, 48)
        Me.ic3.TabIndex = 6
        '
        'ic2
        '
        Me.ic2.Location = New System.Drawing.Point(48, 0)
        Me.ic2.Name = "ic2"
        Me.ic2.Size = New System.Drawing.Size(48, 48)
        Me.ic2.TabIndex = 5
        '
        'BookStatus
        '
        Me.BookStatus.Controls.Add(Me.Label12)
        Me.BookStatus.Controls.Add(Me.Panel1)
        Me.BookStatus.Location = New System.Drawing.Point(224, 184)
        Me.BookStatus.Name = "BookStatus"
        Me.BookStatus.Size = New System.Drawing.Size(360, 72)
        Me.BookStatus.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(0, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 16)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "本の状態"
        '
        'Keyin
        '
        Me.Keyin.Location = New System.Drawing.Point(232, 288)
        Me.Keyin.Name = "Keyin"
        Me.Keyin.Size = New System.Drawing.Size(0, 19)
        Me.Keyin.TabIndex = 7
        Me.Keyin.Text = ""
        '
        'key_guide
        '
        Me.key_guide.Location = New System.Drawing.Point(280, 336)
        Me.key_guide.Name = "key_guide"
        Me.key_guide.Size = New System.Drawing.Size(168, 16)
        Me.key_guide.TabIndex = 8
        Me.key_guide.Text = "Label1"
        '
        'l_key_guide
        '
        Me.l_key_guide.Location = New System.Drawing.Point(280, 336)
        Me.l_key_guide.Name = "l_key_guide"
        Me.l_key_guide.Size = New System.Drawing.Size(216, 16)
        Me.l_key_guide.TabIndex = 8
        Me.l_key_guide.Text = "「改行」「スペースキー」は「いいえ」になります"
        '
        'Sys200_Popup2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(594, 354)
        Me.ControlBox = False
        Me.Controls.Add(Me.l_key_guide)
        Me.Controls.Add(Me.Keyin)
        Me.Controls.Add(Me.BookStatus)
        Me.Controls.Add(Me.Msg)
        Me.Controls.Add(Me.Img)
        Me.Controls.Add(Me.Bt2)
        Me.Controls.Add(Me.Bt1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys200_Popup2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "239,235,222"
        Me.Panel1.ResumeLayout(False)
        Me.BookStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class CvSelectWakutop
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'フォームが dispose されるとき、指定されているコンポーネントをクリーンアップするために
    'Dispose() をオーバーライドします。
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

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ImgAll As System.Windows.Forms.Panel
    Friend WithEvents ImgWkX As System.Windows.Forms.Panel
    Friend WithEvents ImgNmX As System.Windows.Forms.Label
    Friend WithEvents ImgDtX As System.Windows.Forms.Label
    Friend WithEvents GuideMsg As System.Windows.Forms.Label
    'インスタンスの初期化と初期処理は InitializeComponent() 呼び出しの下で
    ' 行ってください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CvSelectWakutop))
        Me.Button1 = New System.Windows.Forms.Button
        Me.ImgAll = New System.Windows.Forms.Panel
        Me.ImgWkX = New System.Windows.Forms.Panel
        Me.ImgNmX = New System.Windows.Forms.Label
        Me.ImgDtX = New System.Windows.Forms.Label
        Me.GuideMsg = New System.Windows.Forms.Label
        Me.ImgAll.SuspendLayout()
        Me.ImgWkX.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(648, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 48)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "戻る"
        '
        'ImgAll
        '
        Me.ImgAll.AutoScroll = True
        Me.ImgAll.BackColor = System.Drawing.Color.Gainsboro
        Me.ImgAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ImgAll.Controls.Add(Me.ImgWkX)
        Me.ImgAll.Location = New System.Drawing.Point(8, 104)
        Me.ImgAll.Name = "ImgAll"
        Me.ImgAll.Size = New System.Drawing.Size(784, 488)
        Me.ImgAll.TabIndex = 6
        '
        'ImgWkX
        '
        Me.ImgWkX.BackColor = System.Drawing.Color.White
        Me.ImgWkX.Controls.Add(Me.ImgNmX)
        Me.ImgWkX.Controls.Add(Me.ImgDtX)
        Me.ImgWkX.Location = New System.Drawing.Point(8, 8)
        Me.ImgWkX.Name = "ImgWkX"
        Me.ImgWkX.Size = New System.Drawing.Size(189, 144)
        Me.ImgWkX.TabIndex = 2
        Me.ImgWkX.Visible = False
        '
        'ImgNmX
        '
        Me.ImgNmX.Location = New System.Drawing.Point(0, 96)
        Me.ImgNmX.Name = "ImgNmX"
        Me.ImgNmX.Size = New System.Drawing.Size(120, 24)
        Me.ImgNmX.TabIndex = 1
        Me.ImgNmX.Text = "Name"
        Me.ImgNmX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImgDtX
        '
        Me.ImgDtX.BackColor = System.Drawing.Color.Transparent
        Me.ImgDtX.Location = New System.Drawing.Point(0, 0)
        Me.ImgDtX.Name = "ImgDtX"
        Me.ImgDtX.Size = New System.Drawing.Size(120, 72)
        Me.ImgDtX.TabIndex = 0
        '
        'GuideMsg
        '
        Me.GuideMsg.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GuideMsg.Location = New System.Drawing.Point(56, 40)
        Me.GuideMsg.Name = "GuideMsg"
        Me.GuideMsg.Size = New System.Drawing.Size(528, 48)
        Me.GuideMsg.TabIndex = 7
        Me.GuideMsg.Text = "画像をダブルクリックして選んでください。"
        '
        'CvSelectWakutop
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(800, 607)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ImgAll)
        Me.Controls.Add(Me.GuideMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CvSelectWakutop"
        Me.Text = "CvSelectWakutop"
        Me.ImgAll.ResumeLayout(False)
        Me.ImgWkX.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

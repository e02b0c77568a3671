Partial Public Class CalendarBase
    Inherits System.Windows.Forms.UserControl

    'UserControl は開始タスクのディスポーズをオーバーライドして
    'コンポーネント一覧をクリーンアップします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    '
    ' コンポーネント デザイナで必要です。
    '
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CalendarBaseBody As System.Windows.Forms.Panel
    Friend WithEvents CalendarBaseHead As System.Windows.Forms.Panel
    Friend WithEvents CalendarBaseCap As System.Windows.Forms.Panel
    Friend WithEvents FocusCheck As System.Windows.Forms.TextBox

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MonthNx As System.Windows.Forms.Label
    Friend WithEvents MonthBk As System.Windows.Forms.Label
    Friend WithEvents LblYYYYMM As System.Windows.Forms.Label
    Public WithEvents CalenderPullDown As System.Windows.Forms.Label


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CalendarBase))
        Me.CalendarBaseBody = New System.Windows.Forms.Panel
        Me.CalendarBaseHead = New System.Windows.Forms.Panel
        Me.CalendarBaseCap = New System.Windows.Forms.Panel
        Me.FocusCheck = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.MonthNx = New System.Windows.Forms.Label
        Me.MonthBk = New System.Windows.Forms.Label
        Me.LblYYYYMM = New System.Windows.Forms.Label
        Me.CalenderPullDown = New System.Windows.Forms.Label
        Me.CalendarBaseCap.SuspendLayout()
        Me.SuspendLayout()
        '
        'CalendarBaseBody
        '
        Me.CalendarBaseBody.Location = New System.Drawing.Point(0, 52)
        Me.CalendarBaseBody.Name = "CalendarBaseBody"
        Me.CalendarBaseBody.Size = New System.Drawing.Size(176, 80)
        Me.CalendarBaseBody.TabIndex = 8
        '
        'CalendarBaseHead
        '
        Me.CalendarBaseHead.Location = New System.Drawing.Point(0, 28)
        Me.CalendarBaseHead.Name = "CalendarBaseHead"
        Me.CalendarBaseHead.Size = New System.Drawing.Size(176, 24)
        Me.CalendarBaseHead.TabIndex = 7
        '
        'CalendarBaseCap
        '
        Me.CalendarBaseCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.CalendarBaseCap.Controls.Add(Me.FocusCheck)
        Me.CalendarBaseCap.Controls.Add(Me.Label3)
        Me.CalendarBaseCap.Controls.Add(Me.MonthNx)
        Me.CalendarBaseCap.Controls.Add(Me.MonthBk)
        Me.CalendarBaseCap.Controls.Add(Me.LblYYYYMM)
        Me.CalendarBaseCap.Controls.Add(Me.CalenderPullDown)
        Me.CalendarBaseCap.Location = New System.Drawing.Point(0, 0)
        Me.CalendarBaseCap.Name = "CalendarBaseCap"
        Me.CalendarBaseCap.Size = New System.Drawing.Size(176, 24)
        Me.CalendarBaseCap.TabIndex = 6
        '
        'FocusCheck
        '
        Me.FocusCheck.Location = New System.Drawing.Point(120, 0)
        Me.FocusCheck.Name = "FocusCheck"
        Me.FocusCheck.Size = New System.Drawing.Size(0, 19)
        Me.FocusCheck.TabIndex = 4
        Me.FocusCheck.Text = "TextBox1"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(0, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 1)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        '
        'MonthNx
        '
        Me.MonthNx.Dock = System.Windows.Forms.DockStyle.Right
        Me.MonthNx.Image = CType(resources.GetObject("MonthNx.Image"), System.Drawing.Image)
        Me.MonthNx.Location = New System.Drawing.Point(152, 0)
        Me.MonthNx.Name = "MonthNx"
        Me.MonthNx.Size = New System.Drawing.Size(24, 24)
        Me.MonthNx.TabIndex = 3
        '
        'MonthBk
        '
        Me.MonthBk.Dock = System.Windows.Forms.DockStyle.Left
        Me.MonthBk.Image = CType(resources.GetObject("MonthBk.Image"), System.Drawing.Image)
        Me.MonthBk.Location = New System.Drawing.Point(0, 0)
        Me.MonthBk.Name = "MonthBk"
        Me.MonthBk.Size = New System.Drawing.Size(24, 24)
        Me.MonthBk.TabIndex = 2
        '
        'LblYYYYMM
        '
        Me.LblYYYYMM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblYYYYMM.Location = New System.Drawing.Point(0, 0)
        Me.LblYYYYMM.Name = "LblYYYYMM"
        Me.LblYYYYMM.Size = New System.Drawing.Size(176, 24)
        Me.LblYYYYMM.TabIndex = 0
        Me.LblYYYYMM.Text = "年月"
        Me.LblYYYYMM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CalenderPullDown
        '
        Me.CalenderPullDown.Image = CType(resources.GetObject("CalenderPullDown.Image"), System.Drawing.Image)
        Me.CalenderPullDown.Location = New System.Drawing.Point(112, 0)
        Me.CalenderPullDown.Name = "CalenderPullDown"
        Me.CalenderPullDown.Size = New System.Drawing.Size(16, 16)
        Me.CalenderPullDown.TabIndex = 0
        '
        'CalendarBase
        '
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.CalendarBaseBody)
        Me.Controls.Add(Me.CalendarBaseHead)
        Me.Controls.Add(Me.CalendarBaseCap)
        Me.Name = "CalendarBase"
        Me.Size = New System.Drawing.Size(176, 136)
        Me.CalendarBaseCap.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

'-------------------------------------------------------------------------------
'	Class	: Sys300_02_progress
'
'	Create	: 2004/03/25(Thu)
'-------------------------------------------------------------------------------
Partial Class Sys300_02_progress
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Bt_CAN As System.Windows.Forms.Button
    Friend WithEvents l_Title As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_02_progress))
        Me.Bt_CAN = New System.Windows.Forms.Button()
        Me.l_Title = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Bt_CAN
        '
        Me.Bt_CAN.Location = New System.Drawing.Point(192, 72)
        Me.Bt_CAN.Name = "Bt_CAN"
        Me.Bt_CAN.Size = New System.Drawing.Size(64, 24)
        Me.Bt_CAN.TabIndex = 5
        Me.Bt_CAN.Text = "中止"
        '
        'l_Title
        '
        Me.l_Title.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_Title.Location = New System.Drawing.Point(24, 8)
        Me.l_Title.Name = "l_Title"
        Me.l_Title.Size = New System.Drawing.Size(208, 32)
        Me.l_Title.TabIndex = 4
        Me.l_Title.Text = "テスト読み込み中"
        Me.l_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 48)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(240, 16)
        Me.ProgressBar1.TabIndex = 3
        '
        'Sys300_02_progress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(272, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.Bt_CAN)
        Me.Controls.Add(Me.l_Title)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys300_02_progress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "進捗状況"
        Me.ResumeLayout(False)

    End Sub

End Class

Option Strict On
Option Explicit On 
Partial Class CalendarEditCheck
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt_before As System.Windows.Forms.Button
    Friend WithEvents Bt_after As System.Windows.Forms.Button
    Friend WithEvents Bt_cancel As System.Windows.Forms.Button

    ' フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CalendarEditCheck))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Bt_before = New System.Windows.Forms.Button
        Me.Bt_after = New System.Windows.Forms.Button
        Me.Bt_cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "期間を縮小する方向を選んでください。"
        '
        'Bt_before
        '
        Me.Bt_before.Location = New System.Drawing.Point(64, 72)
        Me.Bt_before.Name = "Bt_before"
        Me.Bt_before.Size = New System.Drawing.Size(72, 32)
        Me.Bt_before.TabIndex = 1
        Me.Bt_before.Text = "前方向"
        '
        'Bt_after
        '
        Me.Bt_after.Location = New System.Drawing.Point(152, 72)
        Me.Bt_after.Name = "Bt_after"
        Me.Bt_after.Size = New System.Drawing.Size(72, 32)
        Me.Bt_after.TabIndex = 2
        Me.Bt_after.Text = "後方向"
        '
        'Bt_cancel
        '
        Me.Bt_cancel.Location = New System.Drawing.Point(248, 72)
        Me.Bt_cancel.Name = "Bt_cancel"
        Me.Bt_cancel.Size = New System.Drawing.Size(72, 32)
        Me.Bt_cancel.TabIndex = 3
        Me.Bt_cancel.Text = "中止"
        '
        'CalendarEditCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.ClientSize = New System.Drawing.Size(376, 127)
        Me.ControlBox = False
        Me.Controls.Add(Me.Bt_cancel)
        Me.Controls.Add(Me.Bt_after)
        Me.Controls.Add(Me.Bt_before)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CalendarEditCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "期間縮小"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

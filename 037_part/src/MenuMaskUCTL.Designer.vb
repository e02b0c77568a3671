Partial Class MenuMaskUCTL
    Inherits System.Windows.Forms.UserControl

    'UserControl がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'MenuMaskUCTL
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "MenuMaskUCTL"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class

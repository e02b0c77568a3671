<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys600_12
    Inherits System.Windows.Forms.UserControl

    'ユーザー コントロールがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Sys612Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使用して変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys600_12))
        Me.Sys612Menu08 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Sys612Menu08
        '
        Me.Sys612Menu08.Image = CType(resources.GetObject("Sys612Menu08.Image"), System.Drawing.Image)
        Me.Sys612Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys612Menu08.Name = "Sys612Menu08"
        Me.Sys612Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys612Menu08.TabIndex = 28
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 114
        Me.Label13.Text = "カレンダー設定"
        '
        'Sys600_12
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys612Menu08)
        Me.Name = "Sys600_12"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.ResumeLayout(False)

    End Sub

End Class

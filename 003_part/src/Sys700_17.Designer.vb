<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_17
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

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Sys717Menu08 As System.Windows.Forms.Label
    Friend WithEvents Pnl1 As System.Windows.Forms.Panel
    Friend WithEvents lt1 As System.Windows.Forms.Label
    Friend WithEvents lv1 As System.Windows.Forms.Label
    Friend WithEvents lt2 As System.Windows.Forms.Label
    Friend WithEvents lv2 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_17))
        Me.Sys717Menu08 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Pnl1 = New System.Windows.Forms.Panel
        Me.lt1 = New System.Windows.Forms.Label
        Me.lv1 = New System.Windows.Forms.Label
        Me.lt2 = New System.Windows.Forms.Label
        Me.lv2 = New System.Windows.Forms.Label
        Me.Pnl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys717Menu08
        '
        Me.Sys717Menu08.Image = CType(resources.GetObject("Sys717Menu08.Image"), System.Drawing.Image)
        Me.Sys717Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys717Menu08.Name = "Sys717Menu08"
        Me.Sys717Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys717Menu08.TabIndex = 117
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 118
        Me.Label13.Text = "システム情報"
        '
        'Pnl1
        '
        Me.Pnl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Pnl1.Controls.Add(Me.lv2)
        Me.Pnl1.Controls.Add(Me.lt2)
        Me.Pnl1.Controls.Add(Me.lv1)
        Me.Pnl1.Controls.Add(Me.lt1)
        Me.Pnl1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Pnl1.Location = New System.Drawing.Point(56, 88)
        Me.Pnl1.Name = "Pnl1"
        Me.Pnl1.Size = New System.Drawing.Size(896, 368)
        Me.Pnl1.TabIndex = 119
        '
        'lt1
        '
        Me.lt1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lt1.Location = New System.Drawing.Point(2, 2)
        Me.lt1.Name = "lt1"
        Me.lt1.Size = New System.Drawing.Size(135, 23)
        Me.lt1.TabIndex = 0
        Me.lt1.Text = "Windowsバージョン"
        Me.lt1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lv1
        '
        Me.lv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lv1.Location = New System.Drawing.Point(144, 0)
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(544, 23)
        Me.lv1.TabIndex = 1
        Me.lv1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lt2
        '
        Me.lt2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lt2.Location = New System.Drawing.Point(0, 24)
        Me.lt2.Name = "lt2"
        Me.lt2.Size = New System.Drawing.Size(135, 23)
        Me.lt2.TabIndex = 2
        Me.lt2.Text = "Frameworkバージョン"
        Me.lt2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lv2
        '
        Me.lv2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.lv2.Location = New System.Drawing.Point(144, 24)
        Me.lv2.Name = "lv2"
        Me.lv2.Size = New System.Drawing.Size(544, 23)
        Me.lv2.TabIndex = 3
        Me.lv2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys700_17
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Pnl1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys717Menu08)
        Me.Name = "Sys700_17"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Pnl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

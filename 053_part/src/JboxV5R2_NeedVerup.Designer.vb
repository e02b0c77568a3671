<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JboxV5R2_NeedVerup
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tm As System.Windows.Forms.Label
    Friend WithEvents l_VerText As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JboxV5R2_NeedVerup))
        Me.l_VerText = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tm = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'l_VerText
        '
        Me.l_VerText.Font = New System.Drawing.Font("MS UI Gothic", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_VerText.ForeColor = System.Drawing.Color.Maroon
        Me.l_VerText.Location = New System.Drawing.Point(80, 56)
        Me.l_VerText.Name = "l_VerText"
        Me.l_VerText.Size = New System.Drawing.Size(488, 104)
        Me.l_VerText.TabIndex = 0
        Me.l_VerText.Text = "情報ＢＯＸ V5R2.xx以降へのバージョンアップが必要です"
        Me.l_VerText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(48, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(576, 40)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "データベースに対するプログラムのバージョンが異なります。動作に問題が生じますので必ず" & _
            "バージョンアップをお願いします。"
        '
        'tm
        '
        Me.tm.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tm.Location = New System.Drawing.Point(616, 144)
        Me.tm.Name = "tm"
        Me.tm.Size = New System.Drawing.Size(56, 32)
        Me.tm.TabIndex = 2
        Me.tm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'JboxV5R2_NeedVerup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(680, 181)
        Me.Controls.Add(Me.tm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.l_VerText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JboxV5R2_NeedVerup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "情報BOXのバージョンアップが必要"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class

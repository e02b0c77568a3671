Public Partial Class Sys600_06_Pnl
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

    Friend WithEvents LabelCdData3 As System.Windows.Forms.Label
    Friend WithEvents LabelCdData2 As System.Windows.Forms.Label
    Friend WithEvents LabelKbTitle As System.Windows.Forms.Label
    Friend WithEvents LabelCdData1 As System.Windows.Forms.Label
    Friend WithEvents LabelNmTitle As System.Windows.Forms.Label
    Friend WithEvents LabelCdTitle As System.Windows.Forms.Label
    Friend WithEvents LabelSnTitle As System.Windows.Forms.Label
    Friend WithEvents LabelZnTitle As System.Windows.Forms.Label
    Friend WithEvents LabelJnTitle As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelCdData3 = New System.Windows.Forms.Label()
        Me.LabelCdData2 = New System.Windows.Forms.Label()
        Me.LabelKbTitle = New System.Windows.Forms.Label()
        Me.LabelCdData1 = New System.Windows.Forms.Label()
        Me.LabelNmTitle = New System.Windows.Forms.Label()
        Me.LabelCdTitle = New System.Windows.Forms.Label()
        Me.LabelSnTitle = New System.Windows.Forms.Label()
        Me.LabelZnTitle = New System.Windows.Forms.Label()
        Me.LabelJnTitle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelCdData3
        '
        Me.LabelCdData3.BackColor = System.Drawing.Color.DarkGray
        Me.LabelCdData3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData3.Location = New System.Drawing.Point(24, 112)
        Me.LabelCdData3.Name = "LabelCdData3"
        Me.LabelCdData3.Size = New System.Drawing.Size(32, 20)
        Me.LabelCdData3.TabIndex = 19
        Me.LabelCdData3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelCdData3.Visible = False
        '
        'LabelCdData2
        '
        Me.LabelCdData2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LabelCdData2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData2.Location = New System.Drawing.Point(16, 80)
        Me.LabelCdData2.Name = "LabelCdData2"
        Me.LabelCdData2.Size = New System.Drawing.Size(40, 20)
        Me.LabelCdData2.TabIndex = 18
        Me.LabelCdData2.Text = "1"
        Me.LabelCdData2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCdData2.Visible = False
        '
        'LabelKbTitle
        '
        Me.LabelKbTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelKbTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelKbTitle.Location = New System.Drawing.Point(320, 16)
        Me.LabelKbTitle.Name = "LabelKbTitle"
        Me.LabelKbTitle.Size = New System.Drawing.Size(72, 16)
        Me.LabelKbTitle.TabIndex = 17
        Me.LabelKbTitle.Text = "有効/無効"
        Me.LabelKbTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCdData1
        '
        Me.LabelCdData1.BackColor = System.Drawing.Color.White
        Me.LabelCdData1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData1.Location = New System.Drawing.Point(16, 48)
        Me.LabelCdData1.Name = "LabelCdData1"
        Me.LabelCdData1.Size = New System.Drawing.Size(40, 20)
        Me.LabelCdData1.TabIndex = 16
        Me.LabelCdData1.Text = "1"
        Me.LabelCdData1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCdData1.Visible = False
        '
        'LabelNmTitle
        '
        Me.LabelNmTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelNmTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelNmTitle.Location = New System.Drawing.Point(80, 32)
        Me.LabelNmTitle.Name = "LabelNmTitle"
        Me.LabelNmTitle.Size = New System.Drawing.Size(200, 16)
        Me.LabelNmTitle.TabIndex = 15
        Me.LabelNmTitle.Text = "メディア名称"
        Me.LabelNmTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelCdTitle
        '
        Me.LabelCdTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelCdTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdTitle.Location = New System.Drawing.Point(16, 16)
        Me.LabelCdTitle.Name = "LabelCdTitle"
        Me.LabelCdTitle.Size = New System.Drawing.Size(48, 16)
        Me.LabelCdTitle.TabIndex = 14
        Me.LabelCdTitle.Text = "コード"
        Me.LabelCdTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSnTitle
        '
        Me.LabelSnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelSnTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSnTitle.Location = New System.Drawing.Point(188, 110)
        Me.LabelSnTitle.Name = "LabelSnTitle"
        Me.LabelSnTitle.Size = New System.Drawing.Size(72, 16)
        Me.LabelSnTitle.TabIndex = 20
        Me.LabelSnTitle.Text = "書誌数"
        Me.LabelSnTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelZnTitle
        '
        Me.LabelZnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelZnTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelZnTitle.Location = New System.Drawing.Point(312, 112)
        Me.LabelZnTitle.Name = "LabelZnTitle"
        Me.LabelZnTitle.Size = New System.Drawing.Size(72, 16)
        Me.LabelZnTitle.TabIndex = 21
        Me.LabelZnTitle.Text = "蔵書数"
        Me.LabelZnTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelJnTitle
        '
        Me.LabelJnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelJnTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelJnTitle.Location = New System.Drawing.Point(360, 144)
        Me.LabelJnTitle.Name = "LabelJnTitle"
        Me.LabelJnTitle.Size = New System.Drawing.Size(72, 16)
        Me.LabelJnTitle.TabIndex = 22
        Me.LabelJnTitle.Text = "除籍数"
        Me.LabelJnTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys600_06_Pnl
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.LabelJnTitle)
        Me.Controls.Add(Me.LabelZnTitle)
        Me.Controls.Add(Me.LabelSnTitle)
        Me.Controls.Add(Me.LabelCdData3)
        Me.Controls.Add(Me.LabelCdData2)
        Me.Controls.Add(Me.LabelKbTitle)
        Me.Controls.Add(Me.LabelCdData1)
        Me.Controls.Add(Me.LabelNmTitle)
        Me.Controls.Add(Me.LabelCdTitle)
        Me.Name = "Sys600_06_Pnl"
        Me.Size = New System.Drawing.Size(448, 240)
        Me.ResumeLayout(False)

    End Sub

End Class

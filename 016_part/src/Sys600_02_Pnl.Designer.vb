Partial Class Sys600_02_Pnl
    Inherits System.Windows.Forms.UserControl

    'UserControl1 は、Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
    Friend WithEvents LabelCdData1 As System.Windows.Forms.Label
    Friend WithEvents LabelNmTitle As System.Windows.Forms.Label
    Friend WithEvents LabelCdTitle As System.Windows.Forms.Label
    Friend WithEvents LabelC2Title As System.Windows.Forms.Label
    Friend WithEvents LabelC1Title As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LabelCdData3 = New System.Windows.Forms.Label
        Me.LabelCdData2 = New System.Windows.Forms.Label
        Me.LabelCdData1 = New System.Windows.Forms.Label
        Me.LabelNmTitle = New System.Windows.Forms.Label
        Me.LabelCdTitle = New System.Windows.Forms.Label
        Me.LabelC2Title = New System.Windows.Forms.Label
        Me.LabelC1Title = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabelCdData3
        '
        Me.LabelCdData3.BackColor = System.Drawing.Color.DarkGray
        Me.LabelCdData3.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData3.Location = New System.Drawing.Point(24, 120)
        Me.LabelCdData3.Name = "LabelCdData3"
        Me.LabelCdData3.Size = New System.Drawing.Size(32, 20)
        Me.LabelCdData3.TabIndex = 18
        Me.LabelCdData3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelCdData3.Visible = False
        '
        'LabelCdData2
        '
        Me.LabelCdData2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LabelCdData2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData2.Location = New System.Drawing.Point(16, 88)
        Me.LabelCdData2.Name = "LabelCdData2"
        Me.LabelCdData2.Size = New System.Drawing.Size(40, 20)
        Me.LabelCdData2.TabIndex = 17
        Me.LabelCdData2.Text = "1"
        Me.LabelCdData2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCdData2.Visible = False
        '
        'LabelCdData1
        '
        Me.LabelCdData1.BackColor = System.Drawing.Color.White
        Me.LabelCdData1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCdData1.Location = New System.Drawing.Point(16, 56)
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
        Me.LabelNmTitle.Location = New System.Drawing.Point(80, 24)
        Me.LabelNmTitle.Name = "LabelNmTitle"
        Me.LabelNmTitle.Size = New System.Drawing.Size(200, 20)
        Me.LabelNmTitle.TabIndex = 15
        Me.LabelNmTitle.Text = "受入先名称"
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
        'LabelC2Title
        '
        Me.LabelC2Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelC2Title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelC2Title.Location = New System.Drawing.Point(208, 135)
        Me.LabelC2Title.Name = "LabelC2Title"
        Me.LabelC2Title.Size = New System.Drawing.Size(48, 20)
        Me.LabelC2Title.TabIndex = 20
        Me.LabelC2Title.Text = "除籍数"
        Me.LabelC2Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelC1Title
        '
        Me.LabelC1Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelC1Title.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelC1Title.Location = New System.Drawing.Point(192, 85)
        Me.LabelC1Title.Name = "LabelC1Title"
        Me.LabelC1Title.Size = New System.Drawing.Size(48, 20)
        Me.LabelC1Title.TabIndex = 19
        Me.LabelC1Title.Text = "蔵書数"
        Me.LabelC1Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Sys600_02_Pnl
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Controls.Add(Me.LabelC2Title)
        Me.Controls.Add(Me.LabelC1Title)
        Me.Controls.Add(Me.LabelCdData3)
        Me.Controls.Add(Me.LabelCdData2)
        Me.Controls.Add(Me.LabelCdData1)
        Me.Controls.Add(Me.LabelNmTitle)
        Me.Controls.Add(Me.LabelCdTitle)
        Me.Name = "Sys600_02_Pnl"
        Me.Size = New System.Drawing.Size(448, 240)
        Me.ResumeLayout(False)

    End Sub

End Class

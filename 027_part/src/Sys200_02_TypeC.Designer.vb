<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys200_02_TypeC
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DateM As System.Windows.Forms.TextBox
    Friend WithEvents DateD As System.Windows.Forms.TextBox
    Friend WithEvents pnl_act00 As System.Windows.Forms.Panel
    Friend WithEvents Sys200_02_TypeC_00 As System.Windows.Forms.Label
    Friend WithEvents pnl_act01 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnl_act02 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    'メモ: プロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Sys200_02_TypeC_00 = New System.Windows.Forms.Label
        Me.DateM = New System.Windows.Forms.TextBox
        Me.DateD = New System.Windows.Forms.TextBox
        Me.pnl_act00 = New System.Windows.Forms.Panel
        Me.pnl_act01 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnl_act02 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnl_act01.SuspendLayout()
        Me.pnl_act02.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys200_02_TypeC_00
        '
        Me.Sys200_02_TypeC_00.Location = New System.Drawing.Point(0, 0)
        Me.Sys200_02_TypeC_00.Name = "Sys200_02_TypeC_00"
        Me.Sys200_02_TypeC_00.Size = New System.Drawing.Size(1016, 741)
        Me.Sys200_02_TypeC_00.TabIndex = 0
        '
        'DateM
        '
        Me.DateM.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateM.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateM.Location = New System.Drawing.Point(816, 180)
        Me.DateM.Name = "DateM"
        Me.DateM.Size = New System.Drawing.Size(40, 27)
        Me.DateM.TabIndex = 1
        Me.DateM.Text = "MM"
        Me.DateM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DateD
        '
        Me.DateD.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DateD.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateD.Location = New System.Drawing.Point(880, 180)
        Me.DateD.Name = "DateD"
        Me.DateD.Size = New System.Drawing.Size(40, 27)
        Me.DateD.TabIndex = 2
        Me.DateD.Text = "DD"
        Me.DateD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnl_act00
        '
        Me.pnl_act00.BackColor = System.Drawing.Color.White
        Me.pnl_act00.Location = New System.Drawing.Point(376, 224)
        Me.pnl_act00.Name = "pnl_act00"
        Me.pnl_act00.Size = New System.Drawing.Size(600, 224)
        Me.pnl_act00.TabIndex = 3
        Me.pnl_act00.Visible = False
        '
        'pnl_act01
        '
        Me.pnl_act01.BackColor = System.Drawing.Color.White
        Me.pnl_act01.Controls.Add(Me.Label2)
        Me.pnl_act01.Controls.Add(Me.Label3)
        Me.pnl_act01.Controls.Add(Me.Label4)
        Me.pnl_act01.Location = New System.Drawing.Point(96, 280)
        Me.pnl_act01.Name = "pnl_act01"
        Me.pnl_act01.Size = New System.Drawing.Size(600, 224)
        Me.pnl_act01.TabIndex = 5
        Me.pnl_act01.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(576, 56)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "リーダーをあてましょう。"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(576, 56)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "本のバーコードに"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 32)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "ほん"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnl_act02
        '
        Me.pnl_act02.BackColor = System.Drawing.Color.White
        Me.pnl_act02.Controls.Add(Me.Label1)
        Me.pnl_act02.Controls.Add(Me.Label5)
        Me.pnl_act02.Controls.Add(Me.Label6)
        Me.pnl_act02.Controls.Add(Me.Label7)
        Me.pnl_act02.Location = New System.Drawing.Point(200, 384)
        Me.pnl_act02.Name = "pnl_act02"
        Me.pnl_act02.Size = New System.Drawing.Size(600, 176)
        Me.pnl_act02.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(616, 56)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "本の返却処理をしています。"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(208, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 32)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "しょり"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(112, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 32)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "へんきゃく"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 32)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "ほん"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Sys200_02_TypeC
        '
        Me.Controls.Add(Me.pnl_act02)
        Me.Controls.Add(Me.pnl_act01)
        Me.Controls.Add(Me.pnl_act00)
        Me.Controls.Add(Me.DateD)
        Me.Controls.Add(Me.DateM)
        Me.Controls.Add(Me.Sys200_02_TypeC_00)
        Me.Name = "Sys200_02_TypeC"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.pnl_act01.ResumeLayout(False)
        Me.pnl_act02.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

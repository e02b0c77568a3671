<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys300_01_ISBN_Select
    Inherits System.Windows.Forms.Form

    'Form は独自の置き換えリストをクリーンアップするためにオーバーライド Dispose を行います。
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Pnl_ISBN As System.Windows.Forms.Panel
    Friend WithEvents VScrB_ISBN As System.Windows.Forms.VScrollBar
    Friend WithEvents lb_bname As System.Windows.Forms.Label
    Friend WithEvents lb_fname As System.Windows.Forms.Label
    Friend WithEvents Lb_bnameBase As System.Windows.Forms.Label
    Friend WithEvents Lb_fnameBase As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lb_ClrSl As System.Windows.Forms.Label
    Friend WithEvents lb_Hitcount As System.Windows.Forms.Label
    'メモ : 以下のプロシージャは、Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_01_ISBN_Select))
        Me.lb_bname = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lb_fname = New System.Windows.Forms.Label
        Me.Pnl_ISBN = New System.Windows.Forms.Panel
        Me.lb_ClrSl = New System.Windows.Forms.Label
        Me.Lb_fnameBase = New System.Windows.Forms.Label
        Me.VScrB_ISBN = New System.Windows.Forms.VScrollBar
        Me.Lb_bnameBase = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.lb_Hitcount = New System.Windows.Forms.Label
        Me.Pnl_ISBN.SuspendLayout()
        Me.SuspendLayout()
        '
        'lb_bname
        '
        Me.lb_bname.BackColor = System.Drawing.Color.White
        Me.lb_bname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_bname.Location = New System.Drawing.Point(8, 32)
        Me.lb_bname.Name = "lb_bname"
        Me.lb_bname.Size = New System.Drawing.Size(369, 24)
        Me.lb_bname.TabIndex = 16
        Me.lb_bname.Text = "書名"
        Me.lb_bname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "該当する本を選んでください"
        '
        'lb_fname
        '
        Me.lb_fname.BackColor = System.Drawing.Color.White
        Me.lb_fname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_fname.Location = New System.Drawing.Point(376, 32)
        Me.lb_fname.Name = "lb_fname"
        Me.lb_fname.Size = New System.Drawing.Size(360, 24)
        Me.lb_fname.TabIndex = 17
        Me.lb_fname.Text = "副書名"
        Me.lb_fname.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pnl_ISBN
        '
        Me.Pnl_ISBN.AutoScroll = True
        Me.Pnl_ISBN.BackColor = System.Drawing.Color.White
        Me.Pnl_ISBN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pnl_ISBN.Controls.Add(Me.lb_ClrSl)
        Me.Pnl_ISBN.Controls.Add(Me.Lb_fnameBase)
        Me.Pnl_ISBN.Controls.Add(Me.VScrB_ISBN)
        Me.Pnl_ISBN.Controls.Add(Me.Lb_bnameBase)
        Me.Pnl_ISBN.Location = New System.Drawing.Point(8, 55)
        Me.Pnl_ISBN.Name = "Pnl_ISBN"
        Me.Pnl_ISBN.Size = New System.Drawing.Size(728, 225)
        Me.Pnl_ISBN.TabIndex = 2
        '
        'lb_ClrSl
        '
        Me.lb_ClrSl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_ClrSl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_ClrSl.Location = New System.Drawing.Point(64, 88)
        Me.lb_ClrSl.Name = "lb_ClrSl"
        Me.lb_ClrSl.Size = New System.Drawing.Size(176, 24)
        Me.lb_ClrSl.TabIndex = 5
        Me.lb_ClrSl.Text = "Label2"
        Me.lb_ClrSl.Visible = False
        '
        'Lb_fnameBase
        '
        Me.Lb_fnameBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lb_fnameBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lb_fnameBase.Location = New System.Drawing.Point(264, 40)
        Me.Lb_fnameBase.Name = "Lb_fnameBase"
        Me.Lb_fnameBase.Size = New System.Drawing.Size(176, 24)
        Me.Lb_fnameBase.TabIndex = 4
        Me.Lb_fnameBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lb_fnameBase.Visible = False
        '
        'VScrB_ISBN
        '
        Me.VScrB_ISBN.Enabled = False
        Me.VScrB_ISBN.LargeChange = 101
        Me.VScrB_ISBN.Location = New System.Drawing.Point(688, 24)
        Me.VScrB_ISBN.Name = "VScrB_ISBN"
        Me.VScrB_ISBN.Size = New System.Drawing.Size(16, 144)
        Me.VScrB_ISBN.SmallChange = 0
        Me.VScrB_ISBN.TabIndex = 3
        '
        'Lb_bnameBase
        '
        Me.Lb_bnameBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Lb_bnameBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lb_bnameBase.Location = New System.Drawing.Point(64, 40)
        Me.Lb_bnameBase.Name = "Lb_bnameBase"
        Me.Lb_bnameBase.Size = New System.Drawing.Size(176, 24)
        Me.Lb_bnameBase.TabIndex = 0
        Me.Lb_bnameBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lb_bnameBase.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(672, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "中止"
        '
        'lb_Hitcount
        '
        Me.lb_Hitcount.Location = New System.Drawing.Point(552, 8)
        Me.lb_Hitcount.Name = "lb_Hitcount"
        Me.lb_Hitcount.Size = New System.Drawing.Size(104, 24)
        Me.lb_Hitcount.TabIndex = 19
        Me.lb_Hitcount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Sys300_01_ISBN_Select
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(744, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.lb_Hitcount)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lb_fname)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Pnl_ISBN)
        Me.Controls.Add(Me.lb_bname)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Sys300_01_ISBN_Select"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ＩＳＢＮ選択"
        Me.Pnl_ISBN.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

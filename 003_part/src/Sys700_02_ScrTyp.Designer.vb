<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_02_ScrTyp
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
    Friend WithEvents ScrTyp2Pnl_l2 As System.Windows.Forms.Label
    Friend WithEvents ScrTyp2Pnl_l3 As System.Windows.Forms.Label
    Friend WithEvents ScrTyp1Pnl_l1 As System.Windows.Forms.Label
    Friend WithEvents ScrTyp2Pnl_l1 As System.Windows.Forms.Label

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_02_ScrTyp))
        Me.ScrTyp0Pnl = New System.Windows.Forms.Panel
        Me.ScrTyp0Pnl_i = New System.Windows.Forms.Panel
        Me.ScrTyp0Pnl_l1 = New System.Windows.Forms.Label
        Me.ScrTyp0Pnl_p = New System.Windows.Forms.Label
        Me.ScrTyp1Pnl = New System.Windows.Forms.Panel
        Me.ScrTyp1Pnl_i = New System.Windows.Forms.Panel
        Me.ScrTyp1Pnl_l1 = New System.Windows.Forms.Label
        Me.ScrTyp1Pnl_p = New System.Windows.Forms.Label
        Me.ScrTyp2Pnl = New System.Windows.Forms.Panel
        Me.ScrTyp2Pnl_i = New System.Windows.Forms.Panel
        Me.ScrTyp2Pnl_l1 = New System.Windows.Forms.Label
        Me.ScrTyp2Pnl_p = New System.Windows.Forms.Label
        Me.ScrTyp2Pnl_l2 = New System.Windows.Forms.Label
        Me.ScrTyp2Pnl_l3 = New System.Windows.Forms.Label
        Me.PnlSel = New System.Windows.Forms.Panel
        Me.PnlNsel = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.ScrTyp0Pnl.SuspendLayout()
        Me.ScrTyp0Pnl_i.SuspendLayout()
        Me.ScrTyp1Pnl.SuspendLayout()
        Me.ScrTyp1Pnl_i.SuspendLayout()
        Me.ScrTyp2Pnl.SuspendLayout()
        Me.ScrTyp2Pnl_i.SuspendLayout()
        Me.SuspendLayout()
        '
        'ScrTyp0Pnl
        '
        Me.ScrTyp0Pnl.Controls.Add(Me.ScrTyp0Pnl_i)
        Me.ScrTyp0Pnl.Location = New System.Drawing.Point(24, 40)
        Me.ScrTyp0Pnl.Name = "ScrTyp0Pnl"
        Me.ScrTyp0Pnl.Size = New System.Drawing.Size(704, 152)
        Me.ScrTyp0Pnl.TabIndex = 0
        '
        'ScrTyp0Pnl_i
        '
        Me.ScrTyp0Pnl_i.Controls.Add(Me.ScrTyp0Pnl_l1)
        Me.ScrTyp0Pnl_i.Controls.Add(Me.ScrTyp0Pnl_p)
        Me.ScrTyp0Pnl_i.Location = New System.Drawing.Point(8, 8)
        Me.ScrTyp0Pnl_i.Name = "ScrTyp0Pnl_i"
        Me.ScrTyp0Pnl_i.Size = New System.Drawing.Size(688, 136)
        Me.ScrTyp0Pnl_i.TabIndex = 1
        '
        'ScrTyp0Pnl_l1
        '
        Me.ScrTyp0Pnl_l1.Location = New System.Drawing.Point(408, 8)
        Me.ScrTyp0Pnl_l1.Name = "ScrTyp0Pnl_l1"
        Me.ScrTyp0Pnl_l1.Size = New System.Drawing.Size(264, 32)
        Me.ScrTyp0Pnl_l1.TabIndex = 1
        Me.ScrTyp0Pnl_l1.Text = "標準の画面"
        '
        'ScrTyp0Pnl_p
        '
        Me.ScrTyp0Pnl_p.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ScrTyp0Pnl_p.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScrTyp0Pnl_p.Image = CType(resources.GetObject("ScrTyp0Pnl_p.Image"), System.Drawing.Image)
        Me.ScrTyp0Pnl_p.Location = New System.Drawing.Point(0, 0)
        Me.ScrTyp0Pnl_p.Name = "ScrTyp0Pnl_p"
        Me.ScrTyp0Pnl_p.Size = New System.Drawing.Size(372, 136)
        Me.ScrTyp0Pnl_p.TabIndex = 0
        '
        'ScrTyp1Pnl
        '
        Me.ScrTyp1Pnl.Controls.Add(Me.ScrTyp1Pnl_i)
        Me.ScrTyp1Pnl.Location = New System.Drawing.Point(24, 192)
        Me.ScrTyp1Pnl.Name = "ScrTyp1Pnl"
        Me.ScrTyp1Pnl.Size = New System.Drawing.Size(704, 152)
        Me.ScrTyp1Pnl.TabIndex = 1
        '
        'ScrTyp1Pnl_i
        '
        Me.ScrTyp1Pnl_i.Controls.Add(Me.ScrTyp1Pnl_l1)
        Me.ScrTyp1Pnl_i.Controls.Add(Me.ScrTyp1Pnl_p)
        Me.ScrTyp1Pnl_i.Location = New System.Drawing.Point(8, 8)
        Me.ScrTyp1Pnl_i.Name = "ScrTyp1Pnl_i"
        Me.ScrTyp1Pnl_i.Size = New System.Drawing.Size(688, 136)
        Me.ScrTyp1Pnl_i.TabIndex = 2
        '
        'ScrTyp1Pnl_l1
        '
        Me.ScrTyp1Pnl_l1.Location = New System.Drawing.Point(400, 8)
        Me.ScrTyp1Pnl_l1.Name = "ScrTyp1Pnl_l1"
        Me.ScrTyp1Pnl_l1.Size = New System.Drawing.Size(264, 32)
        Me.ScrTyp1Pnl_l1.TabIndex = 2
        Me.ScrTyp1Pnl_l1.Text = "上部の帯がかわいい画面"
        '
        'ScrTyp1Pnl_p
        '
        Me.ScrTyp1Pnl_p.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ScrTyp1Pnl_p.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScrTyp1Pnl_p.Image = CType(resources.GetObject("ScrTyp1Pnl_p.Image"), System.Drawing.Image)
        Me.ScrTyp1Pnl_p.Location = New System.Drawing.Point(0, 0)
        Me.ScrTyp1Pnl_p.Name = "ScrTyp1Pnl_p"
        Me.ScrTyp1Pnl_p.Size = New System.Drawing.Size(372, 136)
        Me.ScrTyp1Pnl_p.TabIndex = 1
        '
        'ScrTyp2Pnl
        '
        Me.ScrTyp2Pnl.Controls.Add(Me.ScrTyp2Pnl_i)
        Me.ScrTyp2Pnl.Location = New System.Drawing.Point(24, 344)
        Me.ScrTyp2Pnl.Name = "ScrTyp2Pnl"
        Me.ScrTyp2Pnl.Size = New System.Drawing.Size(704, 152)
        Me.ScrTyp2Pnl.TabIndex = 2
        Me.ScrTyp2Pnl.Visible = False
        '
        'ScrTyp2Pnl_i
        '
        Me.ScrTyp2Pnl_i.Controls.Add(Me.ScrTyp2Pnl_l1)
        Me.ScrTyp2Pnl_i.Controls.Add(Me.ScrTyp2Pnl_p)
        Me.ScrTyp2Pnl_i.Controls.Add(Me.ScrTyp2Pnl_l2)
        Me.ScrTyp2Pnl_i.Controls.Add(Me.ScrTyp2Pnl_l3)
        Me.ScrTyp2Pnl_i.Location = New System.Drawing.Point(8, 8)
        Me.ScrTyp2Pnl_i.Name = "ScrTyp2Pnl_i"
        Me.ScrTyp2Pnl_i.Size = New System.Drawing.Size(688, 136)
        Me.ScrTyp2Pnl_i.TabIndex = 2
        '
        'ScrTyp2Pnl_l1
        '
        Me.ScrTyp2Pnl_l1.Location = New System.Drawing.Point(400, 12)
        Me.ScrTyp2Pnl_l1.Name = "ScrTyp2Pnl_l1"
        Me.ScrTyp2Pnl_l1.Size = New System.Drawing.Size(272, 20)
        Me.ScrTyp2Pnl_l1.TabIndex = 3
        Me.ScrTyp2Pnl_l1.Text = "かわいい画面(以下の機能が使えません)"
        '
        'ScrTyp2Pnl_p
        '
        Me.ScrTyp2Pnl_p.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ScrTyp2Pnl_p.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ScrTyp2Pnl_p.Location = New System.Drawing.Point(0, 0)
        Me.ScrTyp2Pnl_p.Name = "ScrTyp2Pnl_p"
        Me.ScrTyp2Pnl_p.Size = New System.Drawing.Size(372, 136)
        Me.ScrTyp2Pnl_p.TabIndex = 2
        '
        'ScrTyp2Pnl_l2
        '
        Me.ScrTyp2Pnl_l2.Location = New System.Drawing.Point(432, 32)
        Me.ScrTyp2Pnl_l2.Name = "ScrTyp2Pnl_l2"
        Me.ScrTyp2Pnl_l2.Size = New System.Drawing.Size(240, 24)
        Me.ScrTyp2Pnl_l2.TabIndex = 0
        Me.ScrTyp2Pnl_l2.Text = "・貸出、返却の履歴表示"
        '
        'ScrTyp2Pnl_l3
        '
        Me.ScrTyp2Pnl_l3.Location = New System.Drawing.Point(432, 56)
        Me.ScrTyp2Pnl_l3.Name = "ScrTyp2Pnl_l3"
        Me.ScrTyp2Pnl_l3.Size = New System.Drawing.Size(240, 24)
        Me.ScrTyp2Pnl_l3.TabIndex = 1
        Me.ScrTyp2Pnl_l3.Text = "・利用者の検索"
        '
        'PnlSel
        '
        Me.PnlSel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.PnlSel.Location = New System.Drawing.Point(120, 488)
        Me.PnlSel.Name = "PnlSel"
        Me.PnlSel.Size = New System.Drawing.Size(72, 32)
        Me.PnlSel.TabIndex = 3
        Me.PnlSel.Visible = False
        '
        'PnlNsel
        '
        Me.PnlNsel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PnlNsel.Location = New System.Drawing.Point(32, 488)
        Me.PnlNsel.Name = "PnlNsel"
        Me.PnlNsel.Size = New System.Drawing.Size(72, 32)
        Me.PnlNsel.TabIndex = 4
        Me.PnlNsel.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(296, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "画面を選択して下さい。"
        '
        'Sys700_02_ScrTyp
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.ScrTyp2Pnl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PnlNsel)
        Me.Controls.Add(Me.PnlSel)
        Me.Controls.Add(Me.ScrTyp1Pnl)
        Me.Controls.Add(Me.ScrTyp0Pnl)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys700_02_ScrTyp"
        Me.Size = New System.Drawing.Size(800, 532)
        Me.ScrTyp0Pnl.ResumeLayout(False)
        Me.ScrTyp0Pnl_i.ResumeLayout(False)
        Me.ScrTyp1Pnl.ResumeLayout(False)
        Me.ScrTyp1Pnl_i.ResumeLayout(False)
        Me.ScrTyp2Pnl.ResumeLayout(False)
        Me.ScrTyp2Pnl_i.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ScrTyp0Pnl As System.Windows.Forms.Panel
    Friend WithEvents ScrTyp1Pnl As System.Windows.Forms.Panel
    Friend WithEvents ScrTyp2Pnl As System.Windows.Forms.Panel
    Friend WithEvents ScrTyp0Pnl_i As System.Windows.Forms.Panel
    Friend WithEvents ScrTyp1Pnl_i As System.Windows.Forms.Panel
    Friend WithEvents ScrTyp2Pnl_i As System.Windows.Forms.Panel
    Friend WithEvents PnlSel As System.Windows.Forms.Panel
    Friend WithEvents PnlNsel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ScrTyp0Pnl_p As System.Windows.Forms.Label
    Friend WithEvents ScrTyp1Pnl_p As System.Windows.Forms.Label
    Friend WithEvents ScrTyp2Pnl_p As System.Windows.Forms.Label
    Friend WithEvents ScrTyp0Pnl_l1 As System.Windows.Forms.Label

End Class

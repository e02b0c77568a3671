<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys300_07
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents i_m30_code_old As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents i_m30_code_new As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_search As System.Windows.Forms.Button
    Friend WithEvents Bt_Trans As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Sys307Menu08 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys300_07))
        Me.Sys307Menu08 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Bt_Trans = New System.Windows.Forms.Button()
        Me.bt_search = New System.Windows.Forms.Button()
        Me.i_m30_code_new = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.i_m30_code_old = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys307Menu08
        '
        Me.Sys307Menu08.Image = CType(resources.GetObject("Sys307Menu08.Image"), System.Drawing.Image)
        Me.Sys307Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys307Menu08.Name = "Sys307Menu08"
        Me.Sys307Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys307Menu08.TabIndex = 27
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Bt_Trans)
        Me.GroupBox1.Controls.Add(Me.bt_search)
        Me.GroupBox1.Controls.Add(Me.i_m30_code_new)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.i_m30_code_old)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(816, 104)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "蔵書番号の引継ぎ"
        '
        'Bt_Trans
        '
        Me.Bt_Trans.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Bt_Trans.Location = New System.Drawing.Point(608, 32)
        Me.Bt_Trans.Name = "Bt_Trans"
        Me.Bt_Trans.Size = New System.Drawing.Size(88, 40)
        Me.Bt_Trans.TabIndex = 158
        Me.Bt_Trans.Text = "変更実行"
        '
        'bt_search
        '
        Me.bt_search.BackColor = System.Drawing.SystemColors.Control
        Me.bt_search.Location = New System.Drawing.Point(216, 72)
        Me.bt_search.Name = "bt_search"
        Me.bt_search.Size = New System.Drawing.Size(56, 24)
        Me.bt_search.TabIndex = 157
        Me.bt_search.Text = "検索"
        Me.bt_search.Visible = False
        '
        'i_m30_code_new
        '
        Me.i_m30_code_new.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_new.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code_new.Location = New System.Drawing.Point(424, 40)
        Me.i_m30_code_new.Name = "i_m30_code_new"
        Me.i_m30_code_new.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_code_new.TabIndex = 155
        Me.i_m30_code_new.Text = ""
        Me.i_m30_code_new.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(328, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 156
        Me.Label1.Text = "新蔵書番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_m30_code_old
        '
        Me.i_m30_code_old.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code_old.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.i_m30_code_old.Location = New System.Drawing.Point(136, 40)
        Me.i_m30_code_old.Name = "i_m30_code_old"
        Me.i_m30_code_old.Size = New System.Drawing.Size(136, 22)
        Me.i_m30_code_old.TabIndex = 153
        Me.i_m30_code_old.Text = ""
        Me.i_m30_code_old.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(40, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 24)
        Me.Label9.TabIndex = 154
        Me.Label9.Text = "旧蔵書番号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 40)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "蔵書番号の引継処理"
        '
        'Sys300_07
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys307Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys300_07"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

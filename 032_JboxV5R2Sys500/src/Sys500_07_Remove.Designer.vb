Partial Public Class Sys500_07_Remove
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ck_grad As System.Windows.Forms.CheckBox
    Friend WithEvents ck_lend As System.Windows.Forms.CheckBox
    Friend WithEvents ck_Valid As System.Windows.Forms.CheckBox
    Friend WithEvents bt_Ret As System.Windows.Forms.Button
    Friend WithEvents bt_RemoveGo As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_07_Remove))
        Me.bt_Ret = New System.Windows.Forms.Button
        Me.bt_RemoveGo = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ck_Valid = New System.Windows.Forms.CheckBox
        Me.ck_grad = New System.Windows.Forms.CheckBox
        Me.ck_lend = New System.Windows.Forms.CheckBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'bt_Ret
        '
        Me.bt_Ret.BackColor = System.Drawing.SystemColors.Control
        Me.bt_Ret.Location = New System.Drawing.Point(552, 232)
        Me.bt_Ret.Name = "bt_Ret"
        Me.bt_Ret.Size = New System.Drawing.Size(88, 32)
        Me.bt_Ret.TabIndex = 4
        Me.bt_Ret.Text = "戻る"
        '
        'bt_RemoveGo
        '
        Me.bt_RemoveGo.BackColor = System.Drawing.SystemColors.Control
        Me.bt_RemoveGo.Location = New System.Drawing.Point(392, 232)
        Me.bt_RemoveGo.Name = "bt_RemoveGo"
        Me.bt_RemoveGo.Size = New System.Drawing.Size(88, 32)
        Me.bt_RemoveGo.TabIndex = 3
        Me.bt_RemoveGo.Text = "削除実行"
        Me.bt_RemoveGo.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(344, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "有効でない利用者と貸出返却履歴を削除します"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.ForeColor = System.Drawing.Color.Maroon
        Me.TextBox1.Location = New System.Drawing.Point(32, 32)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(568, 64)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "利用者の削除と履歴の削除を行います。利用者を削除すると自動的に履歴も削除されますので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "統計データ" & _
        "が必要な場合は削除する前に資料の作成を行なってください。" & Global.Microsoft.VisualBasic.ChrW( _
        13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除機能はシステム内の該当データが完全に削除されます、事前にバックアップを取っておくことを" & Global.Microsoft.VisualBasic.ChrW( _
        13) & Global.Microsoft.VisualBasic.ChrW(10) & "お奨めします。"
        '
        'ck_Valid
        '
        Me.ck_Valid.Location = New System.Drawing.Point(72, 104)
        Me.ck_Valid.Name = "ck_Valid"
        Me.ck_Valid.Size = New System.Drawing.Size(488, 24)
        Me.ck_Valid.TabIndex = 7
        Me.ck_Valid.Text = "「卒業者と無効な利用者」の削除と「その利用者の履歴」を削除する"
        '
        'ck_grad
        '
        Me.ck_grad.Location = New System.Drawing.Point(72, 128)
        Me.ck_grad.Name = "ck_grad"
        Me.ck_grad.Size = New System.Drawing.Size(488, 24)
        Me.ck_grad.TabIndex = 8
        Me.ck_grad.Text = "「卒業者と転出者」の削除と「その利用者の履歴」を削除する"
        '
        'ck_lend
        '
        Me.ck_lend.Location = New System.Drawing.Point(72, 152)
        Me.ck_lend.Name = "ck_lend"
        Me.ck_lend.Size = New System.Drawing.Size(488, 24)
        Me.ck_lend.TabIndex = 9
        Me.ck_lend.Text = "「全ての利用者」「全ての履歴」「予約」を削除する"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(112, 170)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(368, 40)
        Me.TextBox2.TabIndex = 10
        Me.TextBox2.Text = "この機能を使う時は全ての蔵書が返却されている必要があります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "実行すると全ての貸出中の蔵書が返却されま" & _
        "す。"
        '
        'Sys500_07_Remove
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(648, 274)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.ck_lend)
        Me.Controls.Add(Me.ck_grad)
        Me.Controls.Add(Me.ck_Valid)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_Ret)
        Me.Controls.Add(Me.bt_RemoveGo)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys500_07_Remove"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "有効でない利用者と履歴の削除"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

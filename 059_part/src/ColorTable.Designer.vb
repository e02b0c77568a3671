Partial Class ColorTable
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents Opac100_res1_Title As System.Windows.Forms.Label
    Public WithEvents Opac100_res1_Back1 As System.Windows.Forms.Label
    Public WithEvents Opac100_res1_Back2 As System.Windows.Forms.Label
    Public WithEvents Opac100_forlend As System.Windows.Forms.Label
    Public WithEvents Opac100_lend As System.Windows.Forms.Label
    Public WithEvents Opac100_none As System.Windows.Forms.Label
    Public WithEvents Opac100_stop As System.Windows.Forms.Label
    Public WithEvents Opac100_stoplend As System.Windows.Forms.Label
    Friend WithEvents pnl_hanrei As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Opac100_new As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Opac100_res1_Title = New System.Windows.Forms.Label
        Me.Opac100_res1_Back1 = New System.Windows.Forms.Label
        Me.Opac100_res1_Back2 = New System.Windows.Forms.Label
        Me.Opac100_forlend = New System.Windows.Forms.Label
        Me.Opac100_lend = New System.Windows.Forms.Label
        Me.Opac100_none = New System.Windows.Forms.Label
        Me.Opac100_stop = New System.Windows.Forms.Label
        Me.Opac100_stoplend = New System.Windows.Forms.Label
        Me.pnl_hanrei = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Opac100_new = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnl_hanrei.SuspendLayout()
        Me.SuspendLayout()
        '
        'Opac100_res1_Title
        '
        Me.Opac100_res1_Title.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Opac100_res1_Title.ForeColor = System.Drawing.Color.White
        Me.Opac100_res1_Title.Location = New System.Drawing.Point(56, 32)
        Me.Opac100_res1_Title.Name = "Opac100_res1_Title"
        Me.Opac100_res1_Title.Size = New System.Drawing.Size(152, 23)
        Me.Opac100_res1_Title.TabIndex = 0
        Me.Opac100_res1_Title.Text = "Opac100_res1_Title"
        Me.Opac100_res1_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_res1_Back1
        '
        Me.Opac100_res1_Back1.BackColor = System.Drawing.Color.FromArgb(CType(216, Byte), CType(186, Byte), CType(126, Byte))
        Me.Opac100_res1_Back1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_res1_Back1.Location = New System.Drawing.Point(224, 32)
        Me.Opac100_res1_Back1.Name = "Opac100_res1_Back1"
        Me.Opac100_res1_Back1.Size = New System.Drawing.Size(152, 23)
        Me.Opac100_res1_Back1.TabIndex = 1
        Me.Opac100_res1_Back1.Text = "Opac100_res1_Back1"
        Me.Opac100_res1_Back1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_res1_Back2
        '
        Me.Opac100_res1_Back2.BackColor = System.Drawing.Color.White
        Me.Opac100_res1_Back2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_res1_Back2.Location = New System.Drawing.Point(384, 32)
        Me.Opac100_res1_Back2.Name = "Opac100_res1_Back2"
        Me.Opac100_res1_Back2.Size = New System.Drawing.Size(152, 23)
        Me.Opac100_res1_Back2.TabIndex = 2
        Me.Opac100_res1_Back2.Text = "Opac100_res1_Back2"
        Me.Opac100_res1_Back2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_forlend
        '
        Me.Opac100_forlend.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))
        Me.Opac100_forlend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_forlend.Location = New System.Drawing.Point(8, 8)
        Me.Opac100_forlend.Name = "Opac100_forlend"
        Me.Opac100_forlend.Size = New System.Drawing.Size(56, 22)
        Me.Opac100_forlend.TabIndex = 3
        Me.Opac100_forlend.Text = "貸出可"
        Me.Opac100_forlend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_lend
        '
        Me.Opac100_lend.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(128, Byte), CType(128, Byte))
        Me.Opac100_lend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_lend.Location = New System.Drawing.Point(8, 40)
        Me.Opac100_lend.Name = "Opac100_lend"
        Me.Opac100_lend.Size = New System.Drawing.Size(56, 22)
        Me.Opac100_lend.TabIndex = 4
        Me.Opac100_lend.Text = "貸出中"
        Me.Opac100_lend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_none
        '
        Me.Opac100_none.BackColor = System.Drawing.Color.Gray
        Me.Opac100_none.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_none.Location = New System.Drawing.Point(448, 8)
        Me.Opac100_none.Name = "Opac100_none"
        Me.Opac100_none.Size = New System.Drawing.Size(56, 22)
        Me.Opac100_none.TabIndex = 5
        Me.Opac100_none.Text = "閲覧不可"
        Me.Opac100_none.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_stop
        '
        Me.Opac100_stop.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(0, Byte), CType(0, Byte))
        Me.Opac100_stop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_stop.Location = New System.Drawing.Point(248, 8)
        Me.Opac100_stop.Name = "Opac100_stop"
        Me.Opac100_stop.Size = New System.Drawing.Size(56, 22)
        Me.Opac100_stop.TabIndex = 6
        Me.Opac100_stop.Text = "禁帯"
        Me.Opac100_stop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Opac100_stoplend
        '
        Me.Opac100_stoplend.BackColor = System.Drawing.Color.Maroon
        Me.Opac100_stoplend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opac100_stoplend.Location = New System.Drawing.Point(248, 40)
        Me.Opac100_stoplend.Name = "Opac100_stoplend"
        Me.Opac100_stoplend.Size = New System.Drawing.Size(56, 22)
        Me.Opac100_stoplend.TabIndex = 7
        Me.Opac100_stoplend.Text = "一時貸出"
        Me.Opac100_stoplend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl_hanrei
        '
        Me.pnl_hanrei.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.pnl_hanrei.Controls.Add(Me.Label2)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_lend)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_forlend)
        Me.pnl_hanrei.Controls.Add(Me.Label6)
        Me.pnl_hanrei.Controls.Add(Me.Label7)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_new)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_none)
        Me.pnl_hanrei.Controls.Add(Me.Label5)
        Me.pnl_hanrei.Controls.Add(Me.Label4)
        Me.pnl_hanrei.Controls.Add(Me.Label3)
        Me.pnl_hanrei.Controls.Add(Me.Label1)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_stop)
        Me.pnl_hanrei.Controls.Add(Me.Opac100_stoplend)
        Me.pnl_hanrei.Location = New System.Drawing.Point(56, 64)
        Me.pnl_hanrei.Name = "pnl_hanrei"
        Me.pnl_hanrei.Size = New System.Drawing.Size(656, 72)
        Me.pnl_hanrei.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(504, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 22)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "新着本"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Opac100_new
        '
        Me.Opac100_new.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.Opac100_new.Location = New System.Drawing.Point(480, 40)
        Me.Opac100_new.Name = "Opac100_new"
        Me.Opac100_new.Size = New System.Drawing.Size(24, 22)
        Me.Opac100_new.TabIndex = 13
        Me.Opac100_new.Text = "新"
        Me.Opac100_new.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(504, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 22)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "紛失で見つからない本"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(304, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 22)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "一時貸し出し中の本（禁帯）"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(304, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 22)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "禁帯出の本"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(64, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 22)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "貸出中・予約中で貸出できない本"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(64, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 22)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "貸出可能な本"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(64, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 16)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "(不明本の場合もあります)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ColorTable
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(223, Byte), CType(217, Byte), CType(203, Byte))
        Me.Controls.Add(Me.pnl_hanrei)
        Me.Controls.Add(Me.Opac100_res1_Back2)
        Me.Controls.Add(Me.Opac100_res1_Back1)
        Me.Controls.Add(Me.Opac100_res1_Title)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "ColorTable"
        Me.Size = New System.Drawing.Size(752, 176)
        Me.pnl_hanrei.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

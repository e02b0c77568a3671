Imports System.ComponentModel

Partial Class JboxV5R2_BookData1
    Inherits System.Windows.Forms.UserControl

    'UserControl は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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

    Friend WithEvents pnl_waku1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents l_m30_j23_ksno_code As System.Windows.Forms.Label
    Friend WithEvents l_j23_rname As System.Windows.Forms.Label
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents pnl_waku2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents l_fukuhon As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnl_waku1 = New System.Windows.Forms.Panel
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.l_j23_rname = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.l_m30_j23_ksno_code = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnl_waku2 = New System.Windows.Forms.Panel
        Me.l_fukuhon = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnl_waku1.SuspendLayout()
        Me.pnl_waku2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnl_waku1
        '
        Me.pnl_waku1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.pnl_waku1.Controls.Add(Me.l_m30_receiveday)
        Me.pnl_waku1.Controls.Add(Me.Label9)
        Me.pnl_waku1.Controls.Add(Me.l_j23_rname)
        Me.pnl_waku1.Controls.Add(Me.Label7)
        Me.pnl_waku1.Controls.Add(Me.l_m30_j23_ksno_code)
        Me.pnl_waku1.Controls.Add(Me.Label5)
        Me.pnl_waku1.Controls.Add(Me.l_m30_code)
        Me.pnl_waku1.Controls.Add(Me.Label2)
        Me.pnl_waku1.Controls.Add(Me.Label1)
        Me.pnl_waku1.Location = New System.Drawing.Point(0, 0)
        Me.pnl_waku1.Name = "pnl_waku1"
        Me.pnl_waku1.Size = New System.Drawing.Size(736, 74)
        Me.pnl_waku1.TabIndex = 355
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.l_m30_receiveday.Location = New System.Drawing.Point(608, 26)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(126, 22)
        Me.l_m30_receiveday.TabIndex = 8
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label9.Location = New System.Drawing.Point(528, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 22)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = " 受入日"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_j23_rname
        '
        Me.l_j23_rname.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.l_j23_rname.Location = New System.Drawing.Point(82, 50)
        Me.l_j23_rname.Name = "l_j23_rname"
        Me.l_j23_rname.Size = New System.Drawing.Size(652, 22)
        Me.l_j23_rname.TabIndex = 6
        Me.l_j23_rname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label7.Location = New System.Drawing.Point(2, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 22)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = " 書名"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_j23_ksno_code
        '
        Me.l_m30_j23_ksno_code.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.l_m30_j23_ksno_code.Location = New System.Drawing.Point(336, 26)
        Me.l_m30_j23_ksno_code.Name = "l_m30_j23_ksno_code"
        Me.l_m30_j23_ksno_code.Size = New System.Drawing.Size(190, 22)
        Me.l_m30_j23_ksno_code.TabIndex = 4
        Me.l_m30_j23_ksno_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label5.Location = New System.Drawing.Point(256, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 22)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = " ＫＳＮＯ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_code
        '
        Me.l_m30_code.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.l_m30_code.Location = New System.Drawing.Point(82, 26)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(172, 22)
        Me.l_m30_code.TabIndex = 2
        Me.l_m30_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label2.Location = New System.Drawing.Point(2, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = " 蔵書番号"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(732, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = " 蔵書情報"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnl_waku2
        '
        Me.pnl_waku2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.pnl_waku2.Controls.Add(Me.l_fukuhon)
        Me.pnl_waku2.Controls.Add(Me.Label4)
        Me.pnl_waku2.Location = New System.Drawing.Point(526, 0)
        Me.pnl_waku2.Name = "pnl_waku2"
        Me.pnl_waku2.Size = New System.Drawing.Size(210, 26)
        Me.pnl_waku2.TabIndex = 356
        Me.pnl_waku2.Visible = False
        '
        'l_fukuhon
        '
        Me.l_fukuhon.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.l_fukuhon.Location = New System.Drawing.Point(82, 2)
        Me.l_fukuhon.Name = "l_fukuhon"
        Me.l_fukuhon.Size = New System.Drawing.Size(126, 22)
        Me.l_fukuhon.TabIndex = 10
        Me.l_fukuhon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Label4.Location = New System.Drawing.Point(2, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 22)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = " 複本総数"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'JboxV5R2_BookData1
        '
        Me.BackColor = System.Drawing.Color.FromArgb(223, 217, 203)
        Me.Controls.Add(Me.pnl_waku2)
        Me.Controls.Add(Me.pnl_waku1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Location = New System.Drawing.Point(2, 2)
        Me.Name = "JboxV5R2_BookData1"
        Me.Size = New System.Drawing.Size(736, 74)
        Me.pnl_waku1.ResumeLayout(False)
        Me.pnl_waku2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

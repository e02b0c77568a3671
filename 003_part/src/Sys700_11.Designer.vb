<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_11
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Sys711Menu08 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents i_s_del_endday As Date_YYYYMMDD
    Friend WithEvents i_s_del_startday As Date_YYYYMMDD
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents l_m30_receiveday As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bt_del_Go As System.Windows.Forms.Button
    Friend WithEvents l_CheckNumber As System.Windows.Forms.Label
    Friend WithEvents i_CheckNum As System.Windows.Forms.TextBox
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_11))
        Me.Sys711Menu08 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bt_del_Go = New System.Windows.Forms.Button
        Me.l_CheckNumber = New System.Windows.Forms.Label
        Me.i_CheckNum = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.i_s_del_endday = New Date_YYYYMMDD
        Me.i_s_del_startday = New Date_YYYYMMDD
        Me.Label2 = New System.Windows.Forms.Label
        Me.l_m30_receiveday = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys711Menu08
        '
        Me.Sys711Menu08.Image = CType(resources.GetObject("Sys711Menu08.Image"), System.Drawing.Image)
        Me.Sys711Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys711Menu08.Name = "Sys711Menu08"
        Me.Sys711Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys711Menu08.TabIndex = 39
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 40)
        Me.Label13.TabIndex = 115
        Me.Label13.Text = "貸出・返却・予約の記録消去"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(704, 48)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "この操作は間違えた場合に元に戻せません。また、蔵書の取置がある場合は「取置き状態」を必ず確認して下さい。取置き状態が実際と異なると予約本の貸出等に問題を生じます。"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bt_del_Go)
        Me.Panel1.Controls.Add(Me.l_CheckNumber)
        Me.Panel1.Controls.Add(Me.i_CheckNum)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.i_s_del_endday)
        Me.Panel1.Controls.Add(Me.i_s_del_startday)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.l_m30_receiveday)
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(64, 160)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(744, 144)
        Me.Panel1.TabIndex = 117
        '
        'bt_del_Go
        '
        Me.bt_del_Go.BackColor = System.Drawing.SystemColors.Control
        Me.bt_del_Go.Location = New System.Drawing.Point(536, 88)
        Me.bt_del_Go.Name = "bt_del_Go"
        Me.bt_del_Go.Size = New System.Drawing.Size(64, 32)
        Me.bt_del_Go.TabIndex = 74
        Me.bt_del_Go.Text = "実行"
        '
        'l_CheckNumber
        '
        Me.l_CheckNumber.Location = New System.Drawing.Point(128, 80)
        Me.l_CheckNumber.Name = "l_CheckNumber"
        Me.l_CheckNumber.Size = New System.Drawing.Size(384, 48)
        Me.l_CheckNumber.TabIndex = 73
        Me.l_CheckNumber.Text = "本当に削除するときは確認番号「NNNN」を確認番号欄に入れて実行ボタンを押してください。"
        '
        'i_CheckNum
        '
        Me.i_CheckNum.Location = New System.Drawing.Point(120, 48)
        Me.i_CheckNum.Name = "i_CheckNum"
        Me.i_CheckNum.Size = New System.Drawing.Size(152, 23)
        Me.i_CheckNum.TabIndex = 72
        Me.i_CheckNum.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 22)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "確認番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'i_s_del_endday
        '
        Me.i_s_del_endday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_del_endday.Location = New System.Drawing.Point(304, 16)
        Me.i_s_del_endday.Name = "i_s_del_endday"
        Me.i_s_del_endday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_del_endday.TabIndex = 70
        '
        'i_s_del_startday
        '
        Me.i_s_del_startday.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_s_del_startday.Location = New System.Drawing.Point(120, 16)
        Me.i_s_del_startday.Name = "i_s_del_startday"
        Me.i_s_del_startday.Size = New System.Drawing.Size(152, 22)
        Me.i_s_del_startday.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 22)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'l_m30_receiveday
        '
        Me.l_m30_receiveday.Location = New System.Drawing.Point(8, 16)
        Me.l_m30_receiveday.Name = "l_m30_receiveday"
        Me.l_m30_receiveday.Size = New System.Drawing.Size(112, 22)
        Me.l_m30_receiveday.TabIndex = 67
        Me.l_m30_receiveday.Text = "削除期間"
        Me.l_m30_receiveday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(64, 64)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(744, 72)
        Me.Panel2.TabIndex = 118
        '
        'Sys700_11
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sys711Menu08)
        Me.Name = "Sys700_11"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

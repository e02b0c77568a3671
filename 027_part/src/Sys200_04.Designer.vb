Partial Class Sys200_04
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents PnlList As System.Windows.Forms.Panel
    Friend WithEvents PnlData As System.Windows.Forms.Panel
    Friend WithEvents Bt01 As System.Windows.Forms.Button
    Friend WithEvents LblBk1 As System.Windows.Forms.Label
    Friend WithEvents LblBk2 As System.Windows.Forms.Label
    Friend WithEvents VScrollBarData As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents d_msg As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents l_j23_rname As System.Windows.Forms.Label
    Friend WithEvents l_m30_code As System.Windows.Forms.Label
    Friend WithEvents i_m30_code As System.Windows.Forms.TextBox
    Friend WithEvents LbT09 As System.Windows.Forms.Label
    Friend WithEvents LbT07 As System.Windows.Forms.Label
    Friend WithEvents LbT03 As System.Windows.Forms.Label
    Friend WithEvents LbT02 As System.Windows.Forms.Label
    Friend WithEvents LbT01 As System.Windows.Forms.Label
    Friend WithEvents LbT08 As System.Windows.Forms.Label
    Friend WithEvents LbT04 As System.Windows.Forms.Label
    Friend WithEvents LbT06 As System.Windows.Forms.Label
    Friend WithEvents LbT05 As System.Windows.Forms.Label
    Friend WithEvents ReturnButton As System.Windows.Forms.Label
    Friend WithEvents l_special_lend_message As System.Windows.Forms.Label
    Friend WithEvents bt04 As System.Windows.Forms.Label
    Friend WithEvents bt03 As System.Windows.Forms.Label
    Friend WithEvents bt02 As System.Windows.Forms.Label
    Friend WithEvents l_lendable_message As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_04 As System.Windows.Forms.Label

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_04))
        Me.PnlList = New System.Windows.Forms.Panel
        Me.LbT05 = New System.Windows.Forms.Label
        Me.LbT06 = New System.Windows.Forms.Label
        Me.LbT04 = New System.Windows.Forms.Label
        Me.LbT09 = New System.Windows.Forms.Label
        Me.LbT07 = New System.Windows.Forms.Label
        Me.LbT03 = New System.Windows.Forms.Label
        Me.PnlData = New System.Windows.Forms.Panel
        Me.Bt01 = New System.Windows.Forms.Button
        Me.LblBk1 = New System.Windows.Forms.Label
        Me.LblBk2 = New System.Windows.Forms.Label
        Me.LbT02 = New System.Windows.Forms.Label
        Me.LbT01 = New System.Windows.Forms.Label
        Me.LbT08 = New System.Windows.Forms.Label
        Me.VScrollBarData = New System.Windows.Forms.VScrollBar
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.i_m30_code = New System.Windows.Forms.TextBox
        Me.d_msg = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.l_j23_rname = New System.Windows.Forms.Label
        Me.l_m30_code = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_04 = New System.Windows.Forms.Label
        Me.ReturnButton = New System.Windows.Forms.Label
        Me.l_special_lend_message = New System.Windows.Forms.Label
        Me.bt04 = New System.Windows.Forms.Label
        Me.bt03 = New System.Windows.Forms.Label
        Me.bt02 = New System.Windows.Forms.Label
        Me.l_lendable_message = New System.Windows.Forms.Label
        Me.PnlList.SuspendLayout()
        Me.PnlData.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlList
        '
        Me.PnlList.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PnlList.Controls.Add(Me.LbT05)
        Me.PnlList.Controls.Add(Me.LbT06)
        Me.PnlList.Controls.Add(Me.LbT04)
        Me.PnlList.Controls.Add(Me.LbT09)
        Me.PnlList.Controls.Add(Me.LbT07)
        Me.PnlList.Controls.Add(Me.LbT03)
        Me.PnlList.Controls.Add(Me.PnlData)
        Me.PnlList.Controls.Add(Me.LbT02)
        Me.PnlList.Controls.Add(Me.LbT01)
        Me.PnlList.Controls.Add(Me.LbT08)
        Me.PnlList.Controls.Add(Me.VScrollBarData)
        Me.PnlList.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PnlList.Location = New System.Drawing.Point(16, 312)
        Me.PnlList.Name = "PnlList"
        Me.PnlList.Size = New System.Drawing.Size(976, 352)
        Me.PnlList.TabIndex = 42
        '
        'LbT05
        '
        Me.LbT05.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT05.Location = New System.Drawing.Point(488, 24)
        Me.LbT05.Name = "LbT05"
        Me.LbT05.Size = New System.Drawing.Size(104, 22)
        Me.LbT05.TabIndex = 44
        Me.LbT05.Text = "年組番"
        Me.LbT05.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT06
        '
        Me.LbT06.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT06.Location = New System.Drawing.Point(560, 8)
        Me.LbT06.Name = "LbT06"
        Me.LbT06.Size = New System.Drawing.Size(104, 22)
        Me.LbT06.TabIndex = 43
        Me.LbT06.Text = "貸出日"
        Me.LbT06.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT04
        '
        Me.LbT04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT04.Location = New System.Drawing.Point(392, 32)
        Me.LbT04.Name = "LbT04"
        Me.LbT04.Size = New System.Drawing.Size(104, 22)
        Me.LbT04.TabIndex = 42
        Me.LbT04.Text = "利用者名"
        Me.LbT04.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT09
        '
        Me.LbT09.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT09.Location = New System.Drawing.Point(808, 8)
        Me.LbT09.Name = "LbT09"
        Me.LbT09.Size = New System.Drawing.Size(104, 22)
        Me.LbT09.TabIndex = 41
        Me.LbT09.Text = "長期延滞期限"
        Me.LbT09.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT07
        '
        Me.LbT07.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT07.Location = New System.Drawing.Point(648, 32)
        Me.LbT07.Name = "LbT07"
        Me.LbT07.Size = New System.Drawing.Size(104, 22)
        Me.LbT07.TabIndex = 40
        Me.LbT07.Text = "返却予定日"
        Me.LbT07.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT03
        '
        Me.LbT03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT03.Location = New System.Drawing.Point(136, 0)
        Me.LbT03.Name = "LbT03"
        Me.LbT03.Size = New System.Drawing.Size(256, 22)
        Me.LbT03.TabIndex = 39
        Me.LbT03.Text = "蔵書名"
        Me.LbT03.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PnlData
        '
        Me.PnlData.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.PnlData.Controls.Add(Me.Bt01)
        Me.PnlData.Controls.Add(Me.LblBk1)
        Me.PnlData.Controls.Add(Me.LblBk2)
        Me.PnlData.Location = New System.Drawing.Point(8, 64)
        Me.PnlData.Name = "PnlData"
        Me.PnlData.Size = New System.Drawing.Size(920, 208)
        Me.PnlData.TabIndex = 38
        '
        'Bt01
        '
        Me.Bt01.BackColor = System.Drawing.SystemColors.Control
        Me.Bt01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt01.Location = New System.Drawing.Point(0, 8)
        Me.Bt01.Name = "Bt01"
        Me.Bt01.Size = New System.Drawing.Size(40, 22)
        Me.Bt01.TabIndex = 35
        Me.Bt01.Text = "取消"
        Me.Bt01.Visible = False
        '
        'LblBk1
        '
        Me.LblBk1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LblBk1.Location = New System.Drawing.Point(72, 8)
        Me.LblBk1.Name = "LblBk1"
        Me.LblBk1.Size = New System.Drawing.Size(112, 42)
        Me.LblBk1.TabIndex = 36
        Me.LblBk1.Text = "利用者コード"
        Me.LblBk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk1.Visible = False
        '
        'LblBk2
        '
        Me.LblBk2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblBk2.Location = New System.Drawing.Point(80, 56)
        Me.LblBk2.Name = "LblBk2"
        Me.LblBk2.Size = New System.Drawing.Size(88, 22)
        Me.LblBk2.TabIndex = 37
        Me.LblBk2.Text = "利用者コード"
        Me.LblBk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblBk2.Visible = False
        '
        'LbT02
        '
        Me.LbT02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT02.Location = New System.Drawing.Point(96, 8)
        Me.LbT02.Name = "LbT02"
        Me.LbT02.Size = New System.Drawing.Size(42, 22)
        Me.LbT02.TabIndex = 31
        Me.LbT02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT01
        '
        Me.LbT01.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT01.Location = New System.Drawing.Point(0, 0)
        Me.LbT01.Name = "LbT01"
        Me.LbT01.Size = New System.Drawing.Size(96, 22)
        Me.LbT01.TabIndex = 32
        Me.LbT01.Text = "蔵書コード"
        Me.LbT01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbT08
        '
        Me.LbT08.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbT08.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LbT08.Location = New System.Drawing.Point(760, 24)
        Me.LbT08.Name = "LbT08"
        Me.LbT08.Size = New System.Drawing.Size(48, 22)
        Me.LbT08.TabIndex = 33
        Me.LbT08.Text = "延長    回数"
        Me.LbT08.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VScrollBarData
        '
        Me.VScrollBarData.Location = New System.Drawing.Point(960, 40)
        Me.VScrollBarData.Name = "VScrollBarData"
        Me.VScrollBarData.Size = New System.Drawing.Size(16, 312)
        Me.VScrollBarData.TabIndex = 38
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel5.Controls.Add(Me.i_m30_code)
        Me.Panel5.Controls.Add(Me.d_msg)
        Me.Panel5.Location = New System.Drawing.Point(16, 216)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(980, 40)
        Me.Panel5.TabIndex = 41
        '
        'i_m30_code
        '
        Me.i_m30_code.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.i_m30_code.Location = New System.Drawing.Point(664, 8)
        Me.i_m30_code.Name = "i_m30_code"
        Me.i_m30_code.Size = New System.Drawing.Size(280, 22)
        Me.i_m30_code.TabIndex = 0
        Me.i_m30_code.Text = ""
        '
        'd_msg
        '
        Me.d_msg.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.d_msg.Location = New System.Drawing.Point(0, 0)
        Me.d_msg.Name = "d_msg"
        Me.d_msg.Size = New System.Drawing.Size(528, 40)
        Me.d_msg.TabIndex = 0
        Me.d_msg.Text = "本のバーコードを読みとらせてください"
        Me.d_msg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(16, 128)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(980, 76)
        Me.Panel2.TabIndex = 40
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel4.Location = New System.Drawing.Point(616, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(360, 70)
        Me.Panel4.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.l_j23_rname)
        Me.Panel3.Controls.Add(Me.l_m30_code)
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(614, 70)
        Me.Panel3.TabIndex = 0
        '
        'l_j23_rname
        '
        Me.l_j23_rname.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_j23_rname.ForeColor = System.Drawing.Color.Black
        Me.l_j23_rname.Location = New System.Drawing.Point(56, 32)
        Me.l_j23_rname.Name = "l_j23_rname"
        Me.l_j23_rname.Size = New System.Drawing.Size(552, 32)
        Me.l_j23_rname.TabIndex = 2
        Me.l_j23_rname.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'l_m30_code
        '
        Me.l_m30_code.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_m30_code.Location = New System.Drawing.Point(8, 8)
        Me.l_m30_code.Name = "l_m30_code"
        Me.l_m30_code.Size = New System.Drawing.Size(224, 24)
        Me.l_m30_code.TabIndex = 0
        '
        'TitleBar_Sys200_04
        '
        Me.TitleBar_Sys200_04.Image = CType(resources.GetObject("TitleBar_Sys200_04.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_04.Location = New System.Drawing.Point(0, 0)
        Me.TitleBar_Sys200_04.Name = "TitleBar_Sys200_04"
        Me.TitleBar_Sys200_04.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_04.TabIndex = 43
        '
        'ReturnButton
        '
        Me.ReturnButton.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ReturnButton.Image = CType(resources.GetObject("ReturnButton.Image"), System.Drawing.Image)
        Me.ReturnButton.Location = New System.Drawing.Point(904, 48)
        Me.ReturnButton.Name = "ReturnButton"
        Me.ReturnButton.Size = New System.Drawing.Size(72, 24)
        Me.ReturnButton.TabIndex = 44
        Me.ReturnButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'l_special_lend_message
        '
        Me.l_special_lend_message.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_special_lend_message.Location = New System.Drawing.Point(224, 8)
        Me.l_special_lend_message.Name = "l_special_lend_message"
        Me.l_special_lend_message.Size = New System.Drawing.Size(600, 24)
        Me.l_special_lend_message.TabIndex = 45
        Me.l_special_lend_message.Text = "【通常期間】"
        Me.l_special_lend_message.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'bt04
        '
        Me.bt04.Image = CType(resources.GetObject("bt04.Image"), System.Drawing.Image)
        Me.bt04.Location = New System.Drawing.Point(248, 688)
        Me.bt04.Name = "bt04"
        Me.bt04.Size = New System.Drawing.Size(88, 32)
        Me.bt04.TabIndex = 50
        '
        'bt03
        '
        Me.bt03.Image = CType(resources.GetObject("bt03.Image"), System.Drawing.Image)
        Me.bt03.Location = New System.Drawing.Point(136, 688)
        Me.bt03.Name = "bt03"
        Me.bt03.Size = New System.Drawing.Size(88, 32)
        Me.bt03.TabIndex = 49
        '
        'bt02
        '
        Me.bt02.Image = CType(resources.GetObject("bt02.Image"), System.Drawing.Image)
        Me.bt02.Location = New System.Drawing.Point(24, 688)
        Me.bt02.Name = "bt02"
        Me.bt02.Size = New System.Drawing.Size(88, 32)
        Me.bt02.TabIndex = 48
        '
        'l_lendable_message
        '
        Me.l_lendable_message.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.l_lendable_message.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.l_lendable_message.Location = New System.Drawing.Point(368, 688)
        Me.l_lendable_message.Name = "l_lendable_message"
        Me.l_lendable_message.Size = New System.Drawing.Size(344, 32)
        Me.l_lendable_message.TabIndex = 51
        Me.l_lendable_message.Text = "【------】"
        Me.l_lendable_message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Sys200_04
        '
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.Controls.Add(Me.l_lendable_message)
        Me.Controls.Add(Me.bt04)
        Me.Controls.Add(Me.bt03)
        Me.Controls.Add(Me.bt02)
        Me.Controls.Add(Me.l_special_lend_message)
        Me.Controls.Add(Me.ReturnButton)
        Me.Controls.Add(Me.TitleBar_Sys200_04)
        Me.Controls.Add(Me.PnlList)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "Sys200_04"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.PnlList.ResumeLayout(False)
        Me.PnlData.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

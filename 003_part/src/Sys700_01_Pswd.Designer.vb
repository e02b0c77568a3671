<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys700_01_Pswd
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents b_num01 As System.Windows.Forms.Label
    Friend WithEvents b_num02 As System.Windows.Forms.Label
    Friend WithEvents b_num03 As System.Windows.Forms.Label
    Friend WithEvents b_num04 As System.Windows.Forms.Label
    Friend WithEvents b_num05 As System.Windows.Forms.Label
    Friend WithEvents b_num06 As System.Windows.Forms.Label
    Friend WithEvents b_num07 As System.Windows.Forms.Label
    Friend WithEvents b_num08 As System.Windows.Forms.Label
    Friend WithEvents b_num09 As System.Windows.Forms.Label
    Friend WithEvents b_num10 As System.Windows.Forms.Label
    Friend WithEvents b_num11 As System.Windows.Forms.Label
    Friend WithEvents b_num12 As System.Windows.Forms.Label
    Friend WithEvents i_pw1 As System.Windows.Forms.Label
    Friend WithEvents i_pw2 As System.Windows.Forms.Label
    Friend WithEvents i_pw3 As System.Windows.Forms.Label
    Friend WithEvents i_pw4 As System.Windows.Forms.Label
    Friend WithEvents i_pw5 As System.Windows.Forms.Label
    Friend WithEvents i_pw6 As System.Windows.Forms.Label
    Friend WithEvents i_pw7 As System.Windows.Forms.Label
    Friend WithEvents i_pw8 As System.Windows.Forms.Label
    Friend WithEvents b_Upd As System.Windows.Forms.Label
    Friend WithEvents b_Can As System.Windows.Forms.Label
    Friend WithEvents i_pwS As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys700_01_Pswd))
        Me.b_num01 = New System.Windows.Forms.Label
        Me.b_num02 = New System.Windows.Forms.Label
        Me.b_num03 = New System.Windows.Forms.Label
        Me.b_num04 = New System.Windows.Forms.Label
        Me.b_num05 = New System.Windows.Forms.Label
        Me.b_num06 = New System.Windows.Forms.Label
        Me.b_num07 = New System.Windows.Forms.Label
        Me.b_num08 = New System.Windows.Forms.Label
        Me.b_num09 = New System.Windows.Forms.Label
        Me.b_num10 = New System.Windows.Forms.Label
        Me.b_num11 = New System.Windows.Forms.Label
        Me.b_num12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.i_pw1 = New System.Windows.Forms.Label
        Me.i_pw2 = New System.Windows.Forms.Label
        Me.i_pw3 = New System.Windows.Forms.Label
        Me.i_pw4 = New System.Windows.Forms.Label
        Me.i_pw5 = New System.Windows.Forms.Label
        Me.i_pw6 = New System.Windows.Forms.Label
        Me.i_pw7 = New System.Windows.Forms.Label
        Me.i_pw8 = New System.Windows.Forms.Label
        Me.b_Upd = New System.Windows.Forms.Label
        Me.b_Can = New System.Windows.Forms.Label
        Me.i_pwS = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'b_num01
        '
        Me.b_num01.BackColor = System.Drawing.Color.Transparent
        Me.b_num01.Image = CType(resources.GetObject("b_num01.Image"), System.Drawing.Image)
        Me.b_num01.Location = New System.Drawing.Point(16, 24)
        Me.b_num01.Name = "b_num01"
        Me.b_num01.Size = New System.Drawing.Size(89, 103)
        Me.b_num01.TabIndex = 0
        '
        'b_num02
        '
        Me.b_num02.BackColor = System.Drawing.Color.Transparent
        Me.b_num02.Image = CType(resources.GetObject("b_num02.Image"), System.Drawing.Image)
        Me.b_num02.Location = New System.Drawing.Point(112, 24)
        Me.b_num02.Name = "b_num02"
        Me.b_num02.Size = New System.Drawing.Size(89, 103)
        Me.b_num02.TabIndex = 1
        '
        'b_num03
        '
        Me.b_num03.BackColor = System.Drawing.Color.Transparent
        Me.b_num03.Image = CType(resources.GetObject("b_num03.Image"), System.Drawing.Image)
        Me.b_num03.Location = New System.Drawing.Point(208, 24)
        Me.b_num03.Name = "b_num03"
        Me.b_num03.Size = New System.Drawing.Size(89, 103)
        Me.b_num03.TabIndex = 2
        '
        'b_num04
        '
        Me.b_num04.BackColor = System.Drawing.Color.Transparent
        Me.b_num04.Image = CType(resources.GetObject("b_num04.Image"), System.Drawing.Image)
        Me.b_num04.Location = New System.Drawing.Point(304, 24)
        Me.b_num04.Name = "b_num04"
        Me.b_num04.Size = New System.Drawing.Size(89, 103)
        Me.b_num04.TabIndex = 3
        '
        'b_num05
        '
        Me.b_num05.BackColor = System.Drawing.Color.Transparent
        Me.b_num05.Image = CType(resources.GetObject("b_num05.Image"), System.Drawing.Image)
        Me.b_num05.Location = New System.Drawing.Point(400, 24)
        Me.b_num05.Name = "b_num05"
        Me.b_num05.Size = New System.Drawing.Size(89, 103)
        Me.b_num05.TabIndex = 4
        '
        'b_num06
        '
        Me.b_num06.BackColor = System.Drawing.Color.Transparent
        Me.b_num06.Image = CType(resources.GetObject("b_num06.Image"), System.Drawing.Image)
        Me.b_num06.Location = New System.Drawing.Point(496, 24)
        Me.b_num06.Name = "b_num06"
        Me.b_num06.Size = New System.Drawing.Size(89, 103)
        Me.b_num06.TabIndex = 5
        '
        'b_num07
        '
        Me.b_num07.BackColor = System.Drawing.Color.Transparent
        Me.b_num07.Image = CType(resources.GetObject("b_num07.Image"), System.Drawing.Image)
        Me.b_num07.Location = New System.Drawing.Point(16, 128)
        Me.b_num07.Name = "b_num07"
        Me.b_num07.Size = New System.Drawing.Size(89, 103)
        Me.b_num07.TabIndex = 6
        '
        'b_num08
        '
        Me.b_num08.BackColor = System.Drawing.Color.Transparent
        Me.b_num08.Image = CType(resources.GetObject("b_num08.Image"), System.Drawing.Image)
        Me.b_num08.Location = New System.Drawing.Point(112, 128)
        Me.b_num08.Name = "b_num08"
        Me.b_num08.Size = New System.Drawing.Size(89, 103)
        Me.b_num08.TabIndex = 7
        '
        'b_num09
        '
        Me.b_num09.BackColor = System.Drawing.Color.Transparent
        Me.b_num09.Image = CType(resources.GetObject("b_num09.Image"), System.Drawing.Image)
        Me.b_num09.Location = New System.Drawing.Point(208, 128)
        Me.b_num09.Name = "b_num09"
        Me.b_num09.Size = New System.Drawing.Size(89, 103)
        Me.b_num09.TabIndex = 8
        '
        'b_num10
        '
        Me.b_num10.BackColor = System.Drawing.Color.Transparent
        Me.b_num10.Image = CType(resources.GetObject("b_num10.Image"), System.Drawing.Image)
        Me.b_num10.Location = New System.Drawing.Point(304, 128)
        Me.b_num10.Name = "b_num10"
        Me.b_num10.Size = New System.Drawing.Size(89, 103)
        Me.b_num10.TabIndex = 9
        '
        'b_num11
        '
        Me.b_num11.BackColor = System.Drawing.Color.Transparent
        Me.b_num11.Image = CType(resources.GetObject("b_num11.Image"), System.Drawing.Image)
        Me.b_num11.Location = New System.Drawing.Point(400, 128)
        Me.b_num11.Name = "b_num11"
        Me.b_num11.Size = New System.Drawing.Size(89, 103)
        Me.b_num11.TabIndex = 10
        '
        'b_num12
        '
        Me.b_num12.BackColor = System.Drawing.Color.Transparent
        Me.b_num12.Image = CType(resources.GetObject("b_num12.Image"), System.Drawing.Image)
        Me.b_num12.Location = New System.Drawing.Point(496, 128)
        Me.b_num12.Name = "b_num12"
        Me.b_num12.Size = New System.Drawing.Size(89, 103)
        Me.b_num12.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(104, 240)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(416, 40)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "パスワードを設定してください"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'i_pw1
        '
        Me.i_pw1.Image = CType(resources.GetObject("i_pw1.Image"), System.Drawing.Image)
        Me.i_pw1.Location = New System.Drawing.Point(152, 296)
        Me.i_pw1.Name = "i_pw1"
        Me.i_pw1.Size = New System.Drawing.Size(36, 36)
        Me.i_pw1.TabIndex = 13
        '
        'i_pw2
        '
        Me.i_pw2.Image = CType(resources.GetObject("i_pw2.Image"), System.Drawing.Image)
        Me.i_pw2.Location = New System.Drawing.Point(192, 296)
        Me.i_pw2.Name = "i_pw2"
        Me.i_pw2.Size = New System.Drawing.Size(36, 36)
        Me.i_pw2.TabIndex = 14
        '
        'i_pw3
        '
        Me.i_pw3.Image = CType(resources.GetObject("i_pw3.Image"), System.Drawing.Image)
        Me.i_pw3.Location = New System.Drawing.Point(232, 296)
        Me.i_pw3.Name = "i_pw3"
        Me.i_pw3.Size = New System.Drawing.Size(36, 36)
        Me.i_pw3.TabIndex = 15
        '
        'i_pw4
        '
        Me.i_pw4.Image = CType(resources.GetObject("i_pw4.Image"), System.Drawing.Image)
        Me.i_pw4.Location = New System.Drawing.Point(272, 296)
        Me.i_pw4.Name = "i_pw4"
        Me.i_pw4.Size = New System.Drawing.Size(36, 36)
        Me.i_pw4.TabIndex = 16
        '
        'i_pw5
        '
        Me.i_pw5.Image = CType(resources.GetObject("i_pw5.Image"), System.Drawing.Image)
        Me.i_pw5.Location = New System.Drawing.Point(312, 296)
        Me.i_pw5.Name = "i_pw5"
        Me.i_pw5.Size = New System.Drawing.Size(36, 36)
        Me.i_pw5.TabIndex = 17
        '
        'i_pw6
        '
        Me.i_pw6.Image = CType(resources.GetObject("i_pw6.Image"), System.Drawing.Image)
        Me.i_pw6.Location = New System.Drawing.Point(352, 296)
        Me.i_pw6.Name = "i_pw6"
        Me.i_pw6.Size = New System.Drawing.Size(36, 36)
        Me.i_pw6.TabIndex = 18
        '
        'i_pw7
        '
        Me.i_pw7.Image = CType(resources.GetObject("i_pw7.Image"), System.Drawing.Image)
        Me.i_pw7.Location = New System.Drawing.Point(392, 296)
        Me.i_pw7.Name = "i_pw7"
        Me.i_pw7.Size = New System.Drawing.Size(36, 36)
        Me.i_pw7.TabIndex = 19
        '
        'i_pw8
        '
        Me.i_pw8.Image = CType(resources.GetObject("i_pw8.Image"), System.Drawing.Image)
        Me.i_pw8.Location = New System.Drawing.Point(432, 296)
        Me.i_pw8.Name = "i_pw8"
        Me.i_pw8.Size = New System.Drawing.Size(36, 36)
        Me.i_pw8.TabIndex = 20
        '
        'b_Upd
        '
        Me.b_Upd.Enabled = False
        Me.b_Upd.Image = CType(resources.GetObject("b_Upd.Image"), System.Drawing.Image)
        Me.b_Upd.Location = New System.Drawing.Point(328, 360)
        Me.b_Upd.Name = "b_Upd"
        Me.b_Upd.Size = New System.Drawing.Size(99, 40)
        Me.b_Upd.TabIndex = 21
        '
        'b_Can
        '
        Me.b_Can.Image = CType(resources.GetObject("b_Can.Image"), System.Drawing.Image)
        Me.b_Can.Location = New System.Drawing.Point(448, 360)
        Me.b_Can.Name = "b_Can"
        Me.b_Can.Size = New System.Drawing.Size(99, 40)
        Me.b_Can.TabIndex = 22
        '
        'i_pwS
        '
        Me.i_pwS.Image = CType(resources.GetObject("i_pwS.Image"), System.Drawing.Image)
        Me.i_pwS.Location = New System.Drawing.Point(488, 296)
        Me.i_pwS.Name = "i_pwS"
        Me.i_pwS.Size = New System.Drawing.Size(36, 36)
        Me.i_pwS.TabIndex = 23
        Me.i_pwS.Visible = False
        '
        'Sys700_01_Pswd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(608, 421)
        Me.Controls.Add(Me.i_pwS)
        Me.Controls.Add(Me.b_Can)
        Me.Controls.Add(Me.b_Upd)
        Me.Controls.Add(Me.i_pw8)
        Me.Controls.Add(Me.i_pw7)
        Me.Controls.Add(Me.i_pw6)
        Me.Controls.Add(Me.i_pw5)
        Me.Controls.Add(Me.i_pw4)
        Me.Controls.Add(Me.i_pw3)
        Me.Controls.Add(Me.i_pw2)
        Me.Controls.Add(Me.i_pw1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.b_num12)
        Me.Controls.Add(Me.b_num11)
        Me.Controls.Add(Me.b_num10)
        Me.Controls.Add(Me.b_num09)
        Me.Controls.Add(Me.b_num08)
        Me.Controls.Add(Me.b_num07)
        Me.Controls.Add(Me.b_num06)
        Me.Controls.Add(Me.b_num05)
        Me.Controls.Add(Me.b_num04)
        Me.Controls.Add(Me.b_num03)
        Me.Controls.Add(Me.b_num02)
        Me.Controls.Add(Me.b_num01)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Sys700_01_Pswd"
        Me.ResumeLayout(False)

    End Sub
End Class

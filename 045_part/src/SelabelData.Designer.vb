Partial Class SelabelData
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_ As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_0 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_1 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_2 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_3 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_4 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_5 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_6 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_7 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_8 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_9 As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_A As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_B As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_C As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_D As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_E As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_F As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_G As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_H As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_I As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_J As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_T As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_S As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_R As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_Q As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_P As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_O As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_N As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_M As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_L As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_K As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_Z As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_Y As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_X As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_W As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_V As System.Windows.Forms.PictureBox
    Friend WithEvents Selebel_U As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SelabelData))
        Me.Selebel_ = New System.Windows.Forms.PictureBox()
        Me.Selebel_0 = New System.Windows.Forms.PictureBox()
        Me.Selebel_1 = New System.Windows.Forms.PictureBox()
        Me.Selebel_2 = New System.Windows.Forms.PictureBox()
        Me.Selebel_3 = New System.Windows.Forms.PictureBox()
        Me.Selebel_4 = New System.Windows.Forms.PictureBox()
        Me.Selebel_5 = New System.Windows.Forms.PictureBox()
        Me.Selebel_6 = New System.Windows.Forms.PictureBox()
        Me.Selebel_7 = New System.Windows.Forms.PictureBox()
        Me.Selebel_8 = New System.Windows.Forms.PictureBox()
        Me.Selebel_9 = New System.Windows.Forms.PictureBox()
        Me.Selebel_A = New System.Windows.Forms.PictureBox()
        Me.Selebel_B = New System.Windows.Forms.PictureBox()
        Me.Selebel_C = New System.Windows.Forms.PictureBox()
        Me.Selebel_D = New System.Windows.Forms.PictureBox()
        Me.Selebel_E = New System.Windows.Forms.PictureBox()
        Me.Selebel_F = New System.Windows.Forms.PictureBox()
        Me.Selebel_G = New System.Windows.Forms.PictureBox()
        Me.Selebel_H = New System.Windows.Forms.PictureBox()
        Me.Selebel_I = New System.Windows.Forms.PictureBox()
        Me.Selebel_J = New System.Windows.Forms.PictureBox()
        Me.Selebel_T = New System.Windows.Forms.PictureBox()
        Me.Selebel_S = New System.Windows.Forms.PictureBox()
        Me.Selebel_R = New System.Windows.Forms.PictureBox()
        Me.Selebel_Q = New System.Windows.Forms.PictureBox()
        Me.Selebel_P = New System.Windows.Forms.PictureBox()
        Me.Selebel_O = New System.Windows.Forms.PictureBox()
        Me.Selebel_N = New System.Windows.Forms.PictureBox()
        Me.Selebel_M = New System.Windows.Forms.PictureBox()
        Me.Selebel_L = New System.Windows.Forms.PictureBox()
        Me.Selebel_K = New System.Windows.Forms.PictureBox()
        Me.Selebel_Z = New System.Windows.Forms.PictureBox()
        Me.Selebel_Y = New System.Windows.Forms.PictureBox()
        Me.Selebel_X = New System.Windows.Forms.PictureBox()
        Me.Selebel_W = New System.Windows.Forms.PictureBox()
        Me.Selebel_V = New System.Windows.Forms.PictureBox()
        Me.Selebel_U = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'Selebel_
        '
        Me.Selebel_.Image = CType(resources.GetObject("Selebel_.Image"), System.Drawing.Image)
        Me.Selebel_.Location = New System.Drawing.Point(8, 8)
        Me.Selebel_.Name = "Selebel_"
        Me.Selebel_.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_.TabIndex = 0
        Me.Selebel_.TabStop = False
        '
        'Selebel_0
        '
        Me.Selebel_0.Image = CType(resources.GetObject("Selebel_0.Image"), System.Drawing.Image)
        Me.Selebel_0.Location = New System.Drawing.Point(0, 96)
        Me.Selebel_0.Name = "Selebel_0"
        Me.Selebel_0.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_0.TabIndex = 1
        Me.Selebel_0.TabStop = False
        '
        'Selebel_1
        '
        Me.Selebel_1.Image = CType(resources.GetObject("Selebel_1.Image"), System.Drawing.Image)
        Me.Selebel_1.Location = New System.Drawing.Point(120, 96)
        Me.Selebel_1.Name = "Selebel_1"
        Me.Selebel_1.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_1.TabIndex = 2
        Me.Selebel_1.TabStop = False
        '
        'Selebel_2
        '
        Me.Selebel_2.Image = CType(resources.GetObject("Selebel_2.Image"), System.Drawing.Image)
        Me.Selebel_2.Location = New System.Drawing.Point(240, 96)
        Me.Selebel_2.Name = "Selebel_2"
        Me.Selebel_2.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_2.TabIndex = 3
        Me.Selebel_2.TabStop = False
        '
        'Selebel_3
        '
        Me.Selebel_3.Image = CType(resources.GetObject("Selebel_3.Image"), System.Drawing.Image)
        Me.Selebel_3.Location = New System.Drawing.Point(360, 96)
        Me.Selebel_3.Name = "Selebel_3"
        Me.Selebel_3.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_3.TabIndex = 4
        Me.Selebel_3.TabStop = False
        '
        'Selebel_4
        '
        Me.Selebel_4.Image = CType(resources.GetObject("Selebel_4.Image"), System.Drawing.Image)
        Me.Selebel_4.Location = New System.Drawing.Point(480, 96)
        Me.Selebel_4.Name = "Selebel_4"
        Me.Selebel_4.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_4.TabIndex = 5
        Me.Selebel_4.TabStop = False
        '
        'Selebel_5
        '
        Me.Selebel_5.Image = CType(resources.GetObject("Selebel_5.Image"), System.Drawing.Image)
        Me.Selebel_5.Location = New System.Drawing.Point(600, 96)
        Me.Selebel_5.Name = "Selebel_5"
        Me.Selebel_5.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_5.TabIndex = 6
        Me.Selebel_5.TabStop = False
        '
        'Selebel_6
        '
        Me.Selebel_6.Image = CType(resources.GetObject("Selebel_6.Image"), System.Drawing.Image)
        Me.Selebel_6.Location = New System.Drawing.Point(720, 96)
        Me.Selebel_6.Name = "Selebel_6"
        Me.Selebel_6.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_6.TabIndex = 7
        Me.Selebel_6.TabStop = False
        '
        'Selebel_7
        '
        Me.Selebel_7.Image = CType(resources.GetObject("Selebel_7.Image"), System.Drawing.Image)
        Me.Selebel_7.Location = New System.Drawing.Point(840, 96)
        Me.Selebel_7.Name = "Selebel_7"
        Me.Selebel_7.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_7.TabIndex = 8
        Me.Selebel_7.TabStop = False
        '
        'Selebel_8
        '
        Me.Selebel_8.Image = CType(resources.GetObject("Selebel_8.Image"), System.Drawing.Image)
        Me.Selebel_8.Location = New System.Drawing.Point(960, 96)
        Me.Selebel_8.Name = "Selebel_8"
        Me.Selebel_8.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_8.TabIndex = 9
        Me.Selebel_8.TabStop = False
        '
        'Selebel_9
        '
        Me.Selebel_9.Image = CType(resources.GetObject("Selebel_9.Image"), System.Drawing.Image)
        Me.Selebel_9.Location = New System.Drawing.Point(1080, 96)
        Me.Selebel_9.Name = "Selebel_9"
        Me.Selebel_9.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_9.TabIndex = 10
        Me.Selebel_9.TabStop = False
        '
        'Selebel_A
        '
        Me.Selebel_A.Image = CType(resources.GetObject("Selebel_A.Image"), System.Drawing.Image)
        Me.Selebel_A.Location = New System.Drawing.Point(0, 408)
        Me.Selebel_A.Name = "Selebel_A"
        Me.Selebel_A.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_A.TabIndex = 11
        Me.Selebel_A.TabStop = False
        '
        'Selebel_B
        '
        Me.Selebel_B.Image = CType(resources.GetObject("Selebel_B.Image"), System.Drawing.Image)
        Me.Selebel_B.Location = New System.Drawing.Point(120, 408)
        Me.Selebel_B.Name = "Selebel_B"
        Me.Selebel_B.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_B.TabIndex = 12
        Me.Selebel_B.TabStop = False
        '
        'Selebel_C
        '
        Me.Selebel_C.Image = CType(resources.GetObject("Selebel_C.Image"), System.Drawing.Image)
        Me.Selebel_C.Location = New System.Drawing.Point(240, 408)
        Me.Selebel_C.Name = "Selebel_C"
        Me.Selebel_C.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_C.TabIndex = 13
        Me.Selebel_C.TabStop = False
        '
        'Selebel_D
        '
        Me.Selebel_D.Image = CType(resources.GetObject("Selebel_D.Image"), System.Drawing.Image)
        Me.Selebel_D.Location = New System.Drawing.Point(360, 408)
        Me.Selebel_D.Name = "Selebel_D"
        Me.Selebel_D.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_D.TabIndex = 14
        Me.Selebel_D.TabStop = False
        '
        'Selebel_E
        '
        Me.Selebel_E.Image = CType(resources.GetObject("Selebel_E.Image"), System.Drawing.Image)
        Me.Selebel_E.Location = New System.Drawing.Point(480, 408)
        Me.Selebel_E.Name = "Selebel_E"
        Me.Selebel_E.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_E.TabIndex = 15
        Me.Selebel_E.TabStop = False
        '
        'Selebel_F
        '
        Me.Selebel_F.Image = CType(resources.GetObject("Selebel_F.Image"), System.Drawing.Image)
        Me.Selebel_F.Location = New System.Drawing.Point(600, 408)
        Me.Selebel_F.Name = "Selebel_F"
        Me.Selebel_F.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_F.TabIndex = 16
        Me.Selebel_F.TabStop = False
        '
        'Selebel_G
        '
        Me.Selebel_G.Image = CType(resources.GetObject("Selebel_G.Image"), System.Drawing.Image)
        Me.Selebel_G.Location = New System.Drawing.Point(720, 408)
        Me.Selebel_G.Name = "Selebel_G"
        Me.Selebel_G.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_G.TabIndex = 17
        Me.Selebel_G.TabStop = False
        '
        'Selebel_H
        '
        Me.Selebel_H.Image = CType(resources.GetObject("Selebel_H.Image"), System.Drawing.Image)
        Me.Selebel_H.Location = New System.Drawing.Point(840, 408)
        Me.Selebel_H.Name = "Selebel_H"
        Me.Selebel_H.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_H.TabIndex = 18
        Me.Selebel_H.TabStop = False
        '
        'Selebel_I
        '
        Me.Selebel_I.Image = CType(resources.GetObject("Selebel_I.Image"), System.Drawing.Image)
        Me.Selebel_I.Location = New System.Drawing.Point(960, 408)
        Me.Selebel_I.Name = "Selebel_I"
        Me.Selebel_I.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_I.TabIndex = 19
        Me.Selebel_I.TabStop = False
        '
        'Selebel_J
        '
        Me.Selebel_J.Image = CType(resources.GetObject("Selebel_J.Image"), System.Drawing.Image)
        Me.Selebel_J.Location = New System.Drawing.Point(1080, 408)
        Me.Selebel_J.Name = "Selebel_J"
        Me.Selebel_J.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_J.TabIndex = 20
        Me.Selebel_J.TabStop = False
        '
        'Selebel_T
        '
        Me.Selebel_T.Image = CType(resources.GetObject("Selebel_T.Image"), System.Drawing.Image)
        Me.Selebel_T.Location = New System.Drawing.Point(1080, 728)
        Me.Selebel_T.Name = "Selebel_T"
        Me.Selebel_T.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_T.TabIndex = 30
        Me.Selebel_T.TabStop = False
        '
        'Selebel_S
        '
        Me.Selebel_S.Image = CType(resources.GetObject("Selebel_S.Image"), System.Drawing.Image)
        Me.Selebel_S.Location = New System.Drawing.Point(960, 728)
        Me.Selebel_S.Name = "Selebel_S"
        Me.Selebel_S.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_S.TabIndex = 29
        Me.Selebel_S.TabStop = False
        '
        'Selebel_R
        '
        Me.Selebel_R.Image = CType(resources.GetObject("Selebel_R.Image"), System.Drawing.Image)
        Me.Selebel_R.Location = New System.Drawing.Point(840, 728)
        Me.Selebel_R.Name = "Selebel_R"
        Me.Selebel_R.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_R.TabIndex = 28
        Me.Selebel_R.TabStop = False
        '
        'Selebel_Q
        '
        Me.Selebel_Q.Image = CType(resources.GetObject("Selebel_Q.Image"), System.Drawing.Image)
        Me.Selebel_Q.Location = New System.Drawing.Point(720, 728)
        Me.Selebel_Q.Name = "Selebel_Q"
        Me.Selebel_Q.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_Q.TabIndex = 27
        Me.Selebel_Q.TabStop = False
        '
        'Selebel_P
        '
        Me.Selebel_P.Image = CType(resources.GetObject("Selebel_P.Image"), System.Drawing.Image)
        Me.Selebel_P.Location = New System.Drawing.Point(600, 728)
        Me.Selebel_P.Name = "Selebel_P"
        Me.Selebel_P.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_P.TabIndex = 26
        Me.Selebel_P.TabStop = False
        '
        'Selebel_O
        '
        Me.Selebel_O.Image = CType(resources.GetObject("Selebel_O.Image"), System.Drawing.Image)
        Me.Selebel_O.Location = New System.Drawing.Point(480, 728)
        Me.Selebel_O.Name = "Selebel_O"
        Me.Selebel_O.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_O.TabIndex = 25
        Me.Selebel_O.TabStop = False
        '
        'Selebel_N
        '
        Me.Selebel_N.Image = CType(resources.GetObject("Selebel_N.Image"), System.Drawing.Image)
        Me.Selebel_N.Location = New System.Drawing.Point(360, 728)
        Me.Selebel_N.Name = "Selebel_N"
        Me.Selebel_N.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_N.TabIndex = 24
        Me.Selebel_N.TabStop = False
        '
        'Selebel_M
        '
        Me.Selebel_M.Image = CType(resources.GetObject("Selebel_M.Image"), System.Drawing.Image)
        Me.Selebel_M.Location = New System.Drawing.Point(240, 728)
        Me.Selebel_M.Name = "Selebel_M"
        Me.Selebel_M.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_M.TabIndex = 23
        Me.Selebel_M.TabStop = False
        '
        'Selebel_L
        '
        Me.Selebel_L.Image = CType(resources.GetObject("Selebel_L.Image"), System.Drawing.Image)
        Me.Selebel_L.Location = New System.Drawing.Point(120, 728)
        Me.Selebel_L.Name = "Selebel_L"
        Me.Selebel_L.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_L.TabIndex = 22
        Me.Selebel_L.TabStop = False
        '
        'Selebel_K
        '
        Me.Selebel_K.Image = CType(resources.GetObject("Selebel_K.Image"), System.Drawing.Image)
        Me.Selebel_K.Location = New System.Drawing.Point(0, 728)
        Me.Selebel_K.Name = "Selebel_K"
        Me.Selebel_K.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_K.TabIndex = 21
        Me.Selebel_K.TabStop = False
        '
        'Selebel_Z
        '
        Me.Selebel_Z.Image = CType(resources.GetObject("Selebel_Z.Image"), System.Drawing.Image)
        Me.Selebel_Z.Location = New System.Drawing.Point(600, 1056)
        Me.Selebel_Z.Name = "Selebel_Z"
        Me.Selebel_Z.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_Z.TabIndex = 36
        Me.Selebel_Z.TabStop = False
        '
        'Selebel_Y
        '
        Me.Selebel_Y.Image = CType(resources.GetObject("Selebel_Y.Image"), System.Drawing.Image)
        Me.Selebel_Y.Location = New System.Drawing.Point(480, 1056)
        Me.Selebel_Y.Name = "Selebel_Y"
        Me.Selebel_Y.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_Y.TabIndex = 35
        Me.Selebel_Y.TabStop = False
        '
        'Selebel_X
        '
        Me.Selebel_X.Image = CType(resources.GetObject("Selebel_X.Image"), System.Drawing.Image)
        Me.Selebel_X.Location = New System.Drawing.Point(360, 1056)
        Me.Selebel_X.Name = "Selebel_X"
        Me.Selebel_X.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_X.TabIndex = 34
        Me.Selebel_X.TabStop = False
        '
        'Selebel_W
        '
        Me.Selebel_W.Image = CType(resources.GetObject("Selebel_W.Image"), System.Drawing.Image)
        Me.Selebel_W.Location = New System.Drawing.Point(240, 1056)
        Me.Selebel_W.Name = "Selebel_W"
        Me.Selebel_W.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_W.TabIndex = 33
        Me.Selebel_W.TabStop = False
        '
        'Selebel_V
        '
        Me.Selebel_V.Image = CType(resources.GetObject("Selebel_V.Image"), System.Drawing.Image)
        Me.Selebel_V.Location = New System.Drawing.Point(120, 1056)
        Me.Selebel_V.Name = "Selebel_V"
        Me.Selebel_V.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_V.TabIndex = 32
        Me.Selebel_V.TabStop = False
        '
        'Selebel_U
        '
        Me.Selebel_U.Image = CType(resources.GetObject("Selebel_U.Image"), System.Drawing.Image)
        Me.Selebel_U.Location = New System.Drawing.Point(0, 1056)
        Me.Selebel_U.Name = "Selebel_U"
        Me.Selebel_U.Size = New System.Drawing.Size(400, 480)
        Me.Selebel_U.TabIndex = 31
        Me.Selebel_U.TabStop = False
        '
        'SelabelData
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Selebel_Z)
        Me.Controls.Add(Me.Selebel_Y)
        Me.Controls.Add(Me.Selebel_X)
        Me.Controls.Add(Me.Selebel_W)
        Me.Controls.Add(Me.Selebel_V)
        Me.Controls.Add(Me.Selebel_U)
        Me.Controls.Add(Me.Selebel_T)
        Me.Controls.Add(Me.Selebel_S)
        Me.Controls.Add(Me.Selebel_R)
        Me.Controls.Add(Me.Selebel_Q)
        Me.Controls.Add(Me.Selebel_P)
        Me.Controls.Add(Me.Selebel_O)
        Me.Controls.Add(Me.Selebel_N)
        Me.Controls.Add(Me.Selebel_M)
        Me.Controls.Add(Me.Selebel_L)
        Me.Controls.Add(Me.Selebel_K)
        Me.Controls.Add(Me.Selebel_J)
        Me.Controls.Add(Me.Selebel_I)
        Me.Controls.Add(Me.Selebel_H)
        Me.Controls.Add(Me.Selebel_G)
        Me.Controls.Add(Me.Selebel_F)
        Me.Controls.Add(Me.Selebel_E)
        Me.Controls.Add(Me.Selebel_D)
        Me.Controls.Add(Me.Selebel_C)
        Me.Controls.Add(Me.Selebel_B)
        Me.Controls.Add(Me.Selebel_A)
        Me.Controls.Add(Me.Selebel_9)
        Me.Controls.Add(Me.Selebel_8)
        Me.Controls.Add(Me.Selebel_7)
        Me.Controls.Add(Me.Selebel_6)
        Me.Controls.Add(Me.Selebel_5)
        Me.Controls.Add(Me.Selebel_4)
        Me.Controls.Add(Me.Selebel_3)
        Me.Controls.Add(Me.Selebel_2)
        Me.Controls.Add(Me.Selebel_1)
        Me.Controls.Add(Me.Selebel_0)
        Me.Controls.Add(Me.Selebel_)
        Me.Name = "SelabelData"
        Me.Size = New System.Drawing.Size(1528, 1800)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class

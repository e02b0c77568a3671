Partial Public Class Sys200_TitleData
    Inherits System.Windows.Forms.UserControl

    'UserControl では、Dispose を使ってコンポーネントの一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents TitleBar_Sys200_02_A As System.Windows.Forms.Label
    Public WithEvents TitleBar_Sys200_02_B As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_02_B_tb1 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt02_04 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt02_03 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt02_02 As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_03_A As System.Windows.Forms.Label
    Public WithEvents TitleBar_Sys200_03_B As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_03_B_tb1 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt03_04 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt03_03 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt03_02 As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_04_A As System.Windows.Forms.Label
    Friend WithEvents TitleBar_Sys200_04_B_tb1 As System.Windows.Forms.Label
    Public WithEvents TitleBar_Sys200_04_B As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt04_04 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt04_03 As System.Windows.Forms.Label
    Friend WithEvents Sys200_TitleData_bt04_02 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_TitleData))
        Me.TitleBar_Sys200_02_A = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_02_B = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_02_B_tb1 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt02_04 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt02_03 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt02_02 = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_03_A = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_03_B = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_03_B_tb1 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt03_04 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt03_03 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt03_02 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt04_04 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt04_03 = New System.Windows.Forms.Label
        Me.Sys200_TitleData_bt04_02 = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_04_B_tb1 = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_04_B = New System.Windows.Forms.Label
        Me.TitleBar_Sys200_04_A = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TitleBar_Sys200_02_A
        '
        Me.TitleBar_Sys200_02_A.Image = CType(resources.GetObject("TitleBar_Sys200_02_A.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_02_A.Location = New System.Drawing.Point(16, 24)
        Me.TitleBar_Sys200_02_A.Name = "TitleBar_Sys200_02_A"
        Me.TitleBar_Sys200_02_A.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_02_A.TabIndex = 38
        '
        'TitleBar_Sys200_02_B
        '
        Me.TitleBar_Sys200_02_B.Image = CType(resources.GetObject("TitleBar_Sys200_02_B.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_02_B.Location = New System.Drawing.Point(16, 152)
        Me.TitleBar_Sys200_02_B.Name = "TitleBar_Sys200_02_B"
        Me.TitleBar_Sys200_02_B.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_02_B.TabIndex = 39
        '
        'TitleBar_Sys200_02_B_tb1
        '
        Me.TitleBar_Sys200_02_B_tb1.Image = CType(resources.GetObject("TitleBar_Sys200_02_B_tb1.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_02_B_tb1.Location = New System.Drawing.Point(424, 272)
        Me.TitleBar_Sys200_02_B_tb1.Name = "TitleBar_Sys200_02_B_tb1"
        Me.TitleBar_Sys200_02_B_tb1.Size = New System.Drawing.Size(600, 24)
        Me.TitleBar_Sys200_02_B_tb1.TabIndex = 40
        '
        'Sys200_TitleData_bt02_04
        '
        Me.Sys200_TitleData_bt02_04.Image = CType(resources.GetObject("Sys200_TitleData_bt02_04.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt02_04.Location = New System.Drawing.Point(288, 280)
        Me.Sys200_TitleData_bt02_04.Name = "Sys200_TitleData_bt02_04"
        Me.Sys200_TitleData_bt02_04.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt02_04.TabIndex = 45
        '
        'Sys200_TitleData_bt02_03
        '
        Me.Sys200_TitleData_bt02_03.Image = CType(resources.GetObject("Sys200_TitleData_bt02_03.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt02_03.Location = New System.Drawing.Point(160, 280)
        Me.Sys200_TitleData_bt02_03.Name = "Sys200_TitleData_bt02_03"
        Me.Sys200_TitleData_bt02_03.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt02_03.TabIndex = 44
        '
        'Sys200_TitleData_bt02_02
        '
        Me.Sys200_TitleData_bt02_02.Image = CType(resources.GetObject("Sys200_TitleData_bt02_02.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt02_02.Location = New System.Drawing.Point(32, 280)
        Me.Sys200_TitleData_bt02_02.Name = "Sys200_TitleData_bt02_02"
        Me.Sys200_TitleData_bt02_02.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt02_02.TabIndex = 43
        '
        'TitleBar_Sys200_03_A
        '
        Me.TitleBar_Sys200_03_A.Image = CType(resources.GetObject("TitleBar_Sys200_03_A.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_03_A.Location = New System.Drawing.Point(16, 376)
        Me.TitleBar_Sys200_03_A.Name = "TitleBar_Sys200_03_A"
        Me.TitleBar_Sys200_03_A.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_03_A.TabIndex = 46
        '
        'TitleBar_Sys200_03_B
        '
        Me.TitleBar_Sys200_03_B.Image = CType(resources.GetObject("TitleBar_Sys200_03_B.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_03_B.Location = New System.Drawing.Point(16, 504)
        Me.TitleBar_Sys200_03_B.Name = "TitleBar_Sys200_03_B"
        Me.TitleBar_Sys200_03_B.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_03_B.TabIndex = 47
        '
        'TitleBar_Sys200_03_B_tb1
        '
        Me.TitleBar_Sys200_03_B_tb1.Image = CType(resources.GetObject("TitleBar_Sys200_03_B_tb1.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_03_B_tb1.Location = New System.Drawing.Point(424, 632)
        Me.TitleBar_Sys200_03_B_tb1.Name = "TitleBar_Sys200_03_B_tb1"
        Me.TitleBar_Sys200_03_B_tb1.Size = New System.Drawing.Size(600, 24)
        Me.TitleBar_Sys200_03_B_tb1.TabIndex = 48
        '
        'Sys200_TitleData_bt03_04
        '
        Me.Sys200_TitleData_bt03_04.Image = CType(resources.GetObject("Sys200_TitleData_bt03_04.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt03_04.Location = New System.Drawing.Point(288, 632)
        Me.Sys200_TitleData_bt03_04.Name = "Sys200_TitleData_bt03_04"
        Me.Sys200_TitleData_bt03_04.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt03_04.TabIndex = 51
        '
        'Sys200_TitleData_bt03_03
        '
        Me.Sys200_TitleData_bt03_03.Image = CType(resources.GetObject("Sys200_TitleData_bt03_03.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt03_03.Location = New System.Drawing.Point(160, 632)
        Me.Sys200_TitleData_bt03_03.Name = "Sys200_TitleData_bt03_03"
        Me.Sys200_TitleData_bt03_03.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt03_03.TabIndex = 50
        '
        'Sys200_TitleData_bt03_02
        '
        Me.Sys200_TitleData_bt03_02.Image = CType(resources.GetObject("Sys200_TitleData_bt03_02.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt03_02.Location = New System.Drawing.Point(32, 632)
        Me.Sys200_TitleData_bt03_02.Name = "Sys200_TitleData_bt03_02"
        Me.Sys200_TitleData_bt03_02.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt03_02.TabIndex = 49
        '
        'Sys200_TitleData_bt04_04
        '
        Me.Sys200_TitleData_bt04_04.Image = CType(resources.GetObject("Sys200_TitleData_bt04_04.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt04_04.Location = New System.Drawing.Point(296, 960)
        Me.Sys200_TitleData_bt04_04.Name = "Sys200_TitleData_bt04_04"
        Me.Sys200_TitleData_bt04_04.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt04_04.TabIndex = 57
        '
        'Sys200_TitleData_bt04_03
        '
        Me.Sys200_TitleData_bt04_03.Image = CType(resources.GetObject("Sys200_TitleData_bt04_03.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt04_03.Location = New System.Drawing.Point(168, 960)
        Me.Sys200_TitleData_bt04_03.Name = "Sys200_TitleData_bt04_03"
        Me.Sys200_TitleData_bt04_03.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt04_03.TabIndex = 56
        '
        'Sys200_TitleData_bt04_02
        '
        Me.Sys200_TitleData_bt04_02.Image = CType(resources.GetObject("Sys200_TitleData_bt04_02.Image"), System.Drawing.Image)
        Me.Sys200_TitleData_bt04_02.Location = New System.Drawing.Point(40, 960)
        Me.Sys200_TitleData_bt04_02.Name = "Sys200_TitleData_bt04_02"
        Me.Sys200_TitleData_bt04_02.Size = New System.Drawing.Size(122, 52)
        Me.Sys200_TitleData_bt04_02.TabIndex = 55
        '
        'TitleBar_Sys200_04_B_tb1
        '
        Me.TitleBar_Sys200_04_B_tb1.Image = CType(resources.GetObject("TitleBar_Sys200_04_B_tb1.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_04_B_tb1.Location = New System.Drawing.Point(432, 960)
        Me.TitleBar_Sys200_04_B_tb1.Name = "TitleBar_Sys200_04_B_tb1"
        Me.TitleBar_Sys200_04_B_tb1.Size = New System.Drawing.Size(600, 24)
        Me.TitleBar_Sys200_04_B_tb1.TabIndex = 54
        '
        'TitleBar_Sys200_04_B
        '
        Me.TitleBar_Sys200_04_B.Image = CType(resources.GetObject("TitleBar_Sys200_04_B.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_04_B.Location = New System.Drawing.Point(24, 832)
        Me.TitleBar_Sys200_04_B.Name = "TitleBar_Sys200_04_B"
        Me.TitleBar_Sys200_04_B.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_04_B.TabIndex = 53
        '
        'TitleBar_Sys200_04_A
        '
        Me.TitleBar_Sys200_04_A.Image = CType(resources.GetObject("TitleBar_Sys200_04_A.Image"), System.Drawing.Image)
        Me.TitleBar_Sys200_04_A.Location = New System.Drawing.Point(24, 712)
        Me.TitleBar_Sys200_04_A.Name = "TitleBar_Sys200_04_A"
        Me.TitleBar_Sys200_04_A.Size = New System.Drawing.Size(1016, 107)
        Me.TitleBar_Sys200_04_A.TabIndex = 58
        '
        'Sys200_TitleData
        '
        Me.Controls.Add(Me.TitleBar_Sys200_04_A)
        Me.Controls.Add(Me.Sys200_TitleData_bt04_04)
        Me.Controls.Add(Me.Sys200_TitleData_bt04_03)
        Me.Controls.Add(Me.Sys200_TitleData_bt04_02)
        Me.Controls.Add(Me.TitleBar_Sys200_04_B_tb1)
        Me.Controls.Add(Me.TitleBar_Sys200_04_B)
        Me.Controls.Add(Me.Sys200_TitleData_bt03_04)
        Me.Controls.Add(Me.Sys200_TitleData_bt03_03)
        Me.Controls.Add(Me.Sys200_TitleData_bt03_02)
        Me.Controls.Add(Me.TitleBar_Sys200_03_B_tb1)
        Me.Controls.Add(Me.TitleBar_Sys200_03_B)
        Me.Controls.Add(Me.TitleBar_Sys200_03_A)
        Me.Controls.Add(Me.Sys200_TitleData_bt02_04)
        Me.Controls.Add(Me.Sys200_TitleData_bt02_03)
        Me.Controls.Add(Me.Sys200_TitleData_bt02_02)
        Me.Controls.Add(Me.TitleBar_Sys200_02_B_tb1)
        Me.Controls.Add(Me.TitleBar_Sys200_02_B)
        Me.Controls.Add(Me.TitleBar_Sys200_02_A)
        Me.Name = "Sys200_TitleData"
        Me.Size = New System.Drawing.Size(1336, 1032)
        Me.ResumeLayout(False)

    End Sub

End Class

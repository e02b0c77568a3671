Partial Class Sys500_08
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Sys508Menu08 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UsrCodeOld As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bt_UsrCodeSearch As System.Windows.Forms.Button
    Friend WithEvents UsrCodeNew As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt_UsrCodeMod As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys500_08))
        Me.Sys508Menu08 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.bt_UsrCodeMod = New System.Windows.Forms.Button()
        Me.UsrCodeNew = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt_UsrCodeSearch = New System.Windows.Forms.Button()
        Me.UsrCodeOld = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sys508Menu08
        '
        Me.Sys508Menu08.Image = CType(resources.GetObject("Sys508Menu08.Image"), System.Drawing.Image)
        Me.Sys508Menu08.Location = New System.Drawing.Point(880, 8)
        Me.Sys508Menu08.Name = "Sys508Menu08"
        Me.Sys508Menu08.Size = New System.Drawing.Size(120, 50)
        Me.Sys508Menu08.TabIndex = 28
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_UsrCodeMod)
        Me.GroupBox1.Controls.Add(Me.UsrCodeNew)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.bt_UsrCodeSearch)
        Me.GroupBox1.Controls.Add(Me.UsrCodeOld)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(96, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(824, 160)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "利用者番号の引継"
        '
        'bt_UsrCodeMod
        '
        Me.bt_UsrCodeMod.BackColor = System.Drawing.SystemColors.Control
        Me.bt_UsrCodeMod.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_UsrCodeMod.Location = New System.Drawing.Point(584, 104)
        Me.bt_UsrCodeMod.Name = "bt_UsrCodeMod"
        Me.bt_UsrCodeMod.Size = New System.Drawing.Size(80, 32)
        Me.bt_UsrCodeMod.TabIndex = 10
        Me.bt_UsrCodeMod.Text = "引継"
        '
        'UsrCodeNew
        '
        Me.UsrCodeNew.Location = New System.Drawing.Point(536, 64)
        Me.UsrCodeNew.Name = "UsrCodeNew"
        Me.UsrCodeNew.Size = New System.Drawing.Size(128, 22)
        Me.UsrCodeNew.TabIndex = 8
        Me.UsrCodeNew.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(392, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 22)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "新しい利用者番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_UsrCodeSearch
        '
        Me.bt_UsrCodeSearch.BackColor = System.Drawing.SystemColors.Control
        Me.bt_UsrCodeSearch.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.bt_UsrCodeSearch.Location = New System.Drawing.Point(296, 64)
        Me.bt_UsrCodeSearch.Name = "bt_UsrCodeSearch"
        Me.bt_UsrCodeSearch.Size = New System.Drawing.Size(48, 22)
        Me.bt_UsrCodeSearch.TabIndex = 7
        Me.bt_UsrCodeSearch.Text = "検索"
        '
        'UsrCodeOld
        '
        Me.UsrCodeOld.Location = New System.Drawing.Point(152, 64)
        Me.UsrCodeOld.Name = "UsrCodeOld"
        Me.UsrCodeOld.Size = New System.Drawing.Size(128, 22)
        Me.UsrCodeOld.TabIndex = 5
        Me.UsrCodeOld.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 22)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "利用者番号"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 40)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "利用者番号の引継処理"
        '
        'Sys500_08
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sys508Menu08)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Sys500_08"
        Me.Size = New System.Drawing.Size(1016, 741)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

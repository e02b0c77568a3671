<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sys200_PopupImg
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Book01 As System.Windows.Forms.Label
    Friend WithEvents Book02 As System.Windows.Forms.Label
    Friend WithEvents Book03 As System.Windows.Forms.Label
    Friend WithEvents Book04 As System.Windows.Forms.Label
    Friend WithEvents Hai As System.Windows.Forms.Label
    Friend WithEvents Iie As System.Windows.Forms.Label
    Public WithEvents i01 As System.Windows.Forms.Label
    Public WithEvents i02 As System.Windows.Forms.Label
    Public WithEvents i03 As System.Windows.Forms.Label
    Public WithEvents i04 As System.Windows.Forms.Label
    Public WithEvents i05 As System.Windows.Forms.Label
    Public WithEvents i06 As System.Windows.Forms.Label
    Public WithEvents i07 As System.Windows.Forms.Label
    Public WithEvents i08 As System.Windows.Forms.Label
    Public WithEvents i09 As System.Windows.Forms.Label
    Public WithEvents i10 As System.Windows.Forms.Label
    Public WithEvents i11 As System.Windows.Forms.Label
    Public WithEvents i99 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sys200_PopupImg))
        Me.i01 = New System.Windows.Forms.Label()
        Me.i02 = New System.Windows.Forms.Label()
        Me.i03 = New System.Windows.Forms.Label()
        Me.i04 = New System.Windows.Forms.Label()
        Me.i05 = New System.Windows.Forms.Label()
        Me.i06 = New System.Windows.Forms.Label()
        Me.i07 = New System.Windows.Forms.Label()
        Me.i08 = New System.Windows.Forms.Label()
        Me.i09 = New System.Windows.Forms.Label()
        Me.i10 = New System.Windows.Forms.Label()
        Me.i11 = New System.Windows.Forms.Label()
        Me.i99 = New System.Windows.Forms.Label()
        Me.Book01 = New System.Windows.Forms.Label()
        Me.Book02 = New System.Windows.Forms.Label()
        Me.Book03 = New System.Windows.Forms.Label()
        Me.Book04 = New System.Windows.Forms.Label()
        Me.Hai = New System.Windows.Forms.Label()
        Me.Iie = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'i01
        '
        Me.i01.Image = CType(resources.GetObject("i01.Image"), System.Drawing.Image)
        Me.i01.Location = New System.Drawing.Point(8, 8)
        Me.i01.Name = "i01"
        Me.i01.Size = New System.Drawing.Size(42, 42)
        Me.i01.TabIndex = 0
        Me.i01.Text = "1"
        '
        'i02
        '
        Me.i02.Image = CType(resources.GetObject("i02.Image"), System.Drawing.Image)
        Me.i02.Location = New System.Drawing.Point(56, 8)
        Me.i02.Name = "i02"
        Me.i02.Size = New System.Drawing.Size(42, 42)
        Me.i02.TabIndex = 1
        Me.i02.Text = "2"
        '
        'i03
        '
        Me.i03.Image = CType(resources.GetObject("i03.Image"), System.Drawing.Image)
        Me.i03.Location = New System.Drawing.Point(104, 8)
        Me.i03.Name = "i03"
        Me.i03.Size = New System.Drawing.Size(42, 42)
        Me.i03.TabIndex = 2
        Me.i03.Text = "3"
        '
        'i04
        '
        Me.i04.Image = CType(resources.GetObject("i04.Image"), System.Drawing.Image)
        Me.i04.Location = New System.Drawing.Point(152, 8)
        Me.i04.Name = "i04"
        Me.i04.Size = New System.Drawing.Size(42, 42)
        Me.i04.TabIndex = 3
        Me.i04.Text = "4"
        '
        'i05
        '
        Me.i05.Image = CType(resources.GetObject("i05.Image"), System.Drawing.Image)
        Me.i05.Location = New System.Drawing.Point(200, 8)
        Me.i05.Name = "i05"
        Me.i05.Size = New System.Drawing.Size(42, 42)
        Me.i05.TabIndex = 4
        Me.i05.Text = "5"
        '
        'i06
        '
        Me.i06.Image = CType(resources.GetObject("i06.Image"), System.Drawing.Image)
        Me.i06.Location = New System.Drawing.Point(248, 8)
        Me.i06.Name = "i06"
        Me.i06.Size = New System.Drawing.Size(42, 42)
        Me.i06.TabIndex = 5
        Me.i06.Text = "6"
        '
        'i07
        '
        Me.i07.Image = CType(resources.GetObject("i07.Image"), System.Drawing.Image)
        Me.i07.Location = New System.Drawing.Point(296, 8)
        Me.i07.Name = "i07"
        Me.i07.Size = New System.Drawing.Size(42, 42)
        Me.i07.TabIndex = 6
        Me.i07.Text = "7"
        '
        'i08
        '
        Me.i08.Image = CType(resources.GetObject("i08.Image"), System.Drawing.Image)
        Me.i08.Location = New System.Drawing.Point(344, 8)
        Me.i08.Name = "i08"
        Me.i08.Size = New System.Drawing.Size(42, 42)
        Me.i08.TabIndex = 7
        Me.i08.Text = "8"
        '
        'i09
        '
        Me.i09.Image = CType(resources.GetObject("i09.Image"), System.Drawing.Image)
        Me.i09.Location = New System.Drawing.Point(392, 8)
        Me.i09.Name = "i09"
        Me.i09.Size = New System.Drawing.Size(42, 42)
        Me.i09.TabIndex = 8
        Me.i09.Text = "9"
        '
        'i10
        '
        Me.i10.Image = CType(resources.GetObject("i10.Image"), System.Drawing.Image)
        Me.i10.Location = New System.Drawing.Point(440, 8)
        Me.i10.Name = "i10"
        Me.i10.Size = New System.Drawing.Size(42, 42)
        Me.i10.TabIndex = 9
        Me.i10.Text = "10"
        '
        'i11
        '
        Me.i11.Image = CType(resources.GetObject("i11.Image"), System.Drawing.Image)
        Me.i11.Location = New System.Drawing.Point(488, 8)
        Me.i11.Name = "i11"
        Me.i11.Size = New System.Drawing.Size(42, 42)
        Me.i11.TabIndex = 10
        Me.i11.Text = "11"
        '
        'i99
        '
        Me.i99.Image = CType(resources.GetObject("i99.Image"), System.Drawing.Image)
        Me.i99.Location = New System.Drawing.Point(536, 8)
        Me.i99.Name = "i99"
        Me.i99.Size = New System.Drawing.Size(42, 42)
        Me.i99.TabIndex = 11
        Me.i99.Text = "99"
        '
        'Book01
        '
        Me.Book01.Image = CType(resources.GetObject("Book01.Image"), System.Drawing.Image)
        Me.Book01.Location = New System.Drawing.Point(8, 64)
        Me.Book01.Name = "Book01"
        Me.Book01.Size = New System.Drawing.Size(190, 320)
        Me.Book01.TabIndex = 12
        Me.Book01.Text = "Book01"
        '
        'Book02
        '
        Me.Book02.Image = CType(resources.GetObject("Book02.Image"), System.Drawing.Image)
        Me.Book02.Location = New System.Drawing.Point(208, 64)
        Me.Book02.Name = "Book02"
        Me.Book02.Size = New System.Drawing.Size(190, 320)
        Me.Book02.TabIndex = 13
        Me.Book02.Text = "Book02"
        '
        'Book03
        '
        Me.Book03.Image = CType(resources.GetObject("Book03.Image"), System.Drawing.Image)
        Me.Book03.Location = New System.Drawing.Point(408, 64)
        Me.Book03.Name = "Book03"
        Me.Book03.Size = New System.Drawing.Size(190, 320)
        Me.Book03.TabIndex = 14
        Me.Book03.Text = "Book03"
        '
        'Book04
        '
        Me.Book04.Image = CType(resources.GetObject("Book04.Image"), System.Drawing.Image)
        Me.Book04.Location = New System.Drawing.Point(608, 64)
        Me.Book04.Name = "Book04"
        Me.Book04.Size = New System.Drawing.Size(190, 320)
        Me.Book04.TabIndex = 15
        Me.Book04.Text = "Book04"
        '
        'Hai
        '
        Me.Hai.Image = CType(resources.GetObject("Hai.Image"), System.Drawing.Image)
        Me.Hai.Location = New System.Drawing.Point(816, 64)
        Me.Hai.Name = "Hai"
        Me.Hai.Size = New System.Drawing.Size(122, 53)
        Me.Hai.TabIndex = 16
        Me.Hai.Text = "Hai"
        '
        'Iie
        '
        Me.Iie.Image = CType(resources.GetObject("Iie.Image"), System.Drawing.Image)
        Me.Iie.Location = New System.Drawing.Point(816, 128)
        Me.Iie.Name = "Iie"
        Me.Iie.Size = New System.Drawing.Size(122, 53)
        Me.Iie.TabIndex = 17
        Me.Iie.Text = "Iie"
        '
        'Sys200_PopupImg
        '
        Me.Controls.Add(Me.Iie)
        Me.Controls.Add(Me.Hai)
        Me.Controls.Add(Me.Book04)
        Me.Controls.Add(Me.Book03)
        Me.Controls.Add(Me.Book02)
        Me.Controls.Add(Me.Book01)
        Me.Controls.Add(Me.i99)
        Me.Controls.Add(Me.i11)
        Me.Controls.Add(Me.i10)
        Me.Controls.Add(Me.i09)
        Me.Controls.Add(Me.i08)
        Me.Controls.Add(Me.i07)
        Me.Controls.Add(Me.i06)
        Me.Controls.Add(Me.i05)
        Me.Controls.Add(Me.i04)
        Me.Controls.Add(Me.i03)
        Me.Controls.Add(Me.i02)
        Me.Controls.Add(Me.i01)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Name = "Sys200_PopupImg"
        Me.Size = New System.Drawing.Size(1320, 864)
        Me.ResumeLayout(False)

    End Sub

End Class

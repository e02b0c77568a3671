''' <summary>
''' Cover shown by JboxLunch while it loads (Form1_Load makes it visible and hides it before the
''' main program is started).
''' </summary>
Public Class JboxV5R3_LuncherStart

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub
End Class

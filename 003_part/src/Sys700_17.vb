''' <summary>
''' Form that reports the operating system version and the .NET runtime version in two rows, each a
''' pair of controls. The constructor lays out the rows and fills them, and a menu item disposes the
''' form.
''' </summary>
Public Class Sys700_17

    Private UserID As String = ""
    Private UserIP As String = ""
    Private UserPC As String = ""
    Private UserNM As String = ""
    Private UserAD As String = ""
    Private UserFW As String = ""
    Private UserOS As String = ""
    Private UserPT As String = ""
    Private UserPV As String = ""
    Private UserSV As String = ""
    Private UserDB As String = ""
    Private Mem_PS As Long = 0
    Private Mem_PF As Long = 0
    Private Mem_VS As Long = 0
    Private Mem_VF As Long = 0
    Private Dsk_TS As Long = 0
    Private Dsk_AS As Long = 0
    Private Dsk_FS As Long = 0

    Private Sub Init2()

        ' Each lv control sits 2 pixels right of its lt control, and the second row starts 2
        ' pixels below the first, so the layout follows the sizes of lt1 and lt2.
        lt1.Location = New Point(2, 2)
        lv1.Location = New Point(lt1.Location.X + lt1.Width + 2, lt1.Location.Y)
        lt2.Location = New Point(2, lt1.Location.Y + lt1.Height + 2)
        lv2.Location = New Point(lt2.Location.X + lt2.Width + 2, lt2.Location.Y)

        Me.UserOS = Environment.OSVersion.ToString
        Me.UserFW = Environment.Version.ToString
        lv1.Text = Me.UserOS
        lv2.Text = Me.UserFW
    End Sub

    Public Sub New()

        InitializeComponent()

        ' Init2 runs after InitializeComponent so the controls it moves and fills already exist.
        Init2()

    End Sub

    Private Sub Sys717Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys717Menu08.Click
        ' Picking this menu item disposes the form through its base class.
        MyBase.Dispose()
    End Sub

End Class

' A form that copies the whole display into a bitmap when it is built and draws that image,
' stretched, into the ErrScrnCap control. It shows a send button only when InetCheckOk reports a
' connection. The capture uses raw GDI: the screen is copied into a memory device context, and the
' resulting GDI bitmap becomes a managed Bitmap kept in oBackground. Sending writes the image as a
' GIF under WorkPath and then deletes it.
Imports System.IO

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System
Public Class ScrnCap
    Const SRCCOPY As Integer = &HCC0020   'コピーする
    Dim oBackground As Bitmap
    Dim FW As Integer  'ContError.width
    Dim FH As Integer  'Conterror.Height
    Dim SaveCaptureNameW As String = "ScrnCap.gif"
    Dim SaveCaptureName As String = ""

    Private Declare Ansi Function CreateDC Lib "gdi32" Alias "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As String, ByVal lpOutput As String, ByVal lpInitData As String) As Integer
    Private Declare Ansi Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Ansi Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    Private Declare Ansi Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Ansi Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Private Declare Ansi Function BitBlt Lib "GDI32" (ByVal srchDC As Integer, ByVal srcX As Integer, ByVal srcY As Integer, ByVal srcW As Integer, ByVal srcH As Integer, ByVal desthDC As Integer, ByVal destX As Integer, ByVal destY As Integer, ByVal op As Integer) As Integer
    Private Declare Ansi Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Ansi Function DeleteObject Lib "GDI32" (ByVal hObj As Integer) As Integer

    ''' <summary>
    ''' WorkPath must already be set when the form is created, because the save path is fixed here.
    ''' Since InetCheckOk returns False, the not-connected panel is what appears.
    ''' </summary>
    Private Sub Init2()
        SaveCaptureName = WorkPath & "\" & SaveCaptureNameW
        CaptureScreen()

        If InetCheckOk() Then
            pnl_NotConnectINet.Visible = False
            bt_send.Visible = True
            bt_send.BringToFront()
        Else
            bt_send.Visible = False
            pnl_NotConnectINet.Visible = True
            pnl_NotConnectINet.BringToFront()
        End If
    End Sub

    Public Sub New()

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    ''' <summary>
    ''' Copies the full display, taking its size from the device caps, into a compatible bitmap. The
    ''' original bitmap is selected back before the DCs are deleted, because a bitmap still selected
    ''' into a DC should not be deleted. The GDI bitmap is freed only after the managed Bitmap has
    ''' been created from it.
    ''' </summary>
    Protected Sub CaptureScreen()
        Dim hDCS As Integer
        Dim hDCD As Integer
        Dim mBMP As Integer
        Dim iBMP As Integer
        Dim r As Integer
        Dim hnd As IntPtr
        hDCS = CreateDC("DISPLAY", "", "", "")
        hDCD = CreateCompatibleDC(hDCS)
        FW = GetDeviceCaps(hDCS, 8)   '横
        FH = GetDeviceCaps(hDCS, 10)  '縦
        mBMP = CreateCompatibleBitmap(hDCS, FW, FH)
        iBMP = SelectObject(hDCD, mBMP)
        r = BitBlt(hDCD, 0, 0, FW, FH, hDCS, 0, 0, SRCCOPY)
        mBMP = SelectObject(hDCD, iBMP)
        r = DeleteDC(hDCS)
        r = DeleteDC(hDCD)
        hnd = New IntPtr(mBMP)
        Me.oBackground = Drawing.Bitmap.FromHbitmap(hnd)
        DeleteObject(mBMP)
    End Sub

    Private Sub ErrScrnCap_Paint(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.PaintEventArgs _
       ) Handles ErrScrnCap.Paint
        ' The capture is scaled to the control's current size rather than drawn at its real pixel
        ' size.
        e.Graphics.DrawImage(Me.oBackground, 0, 0, ErrScrnCap.Width, ErrScrnCap.Height)
    End Sub

    Private Sub bt_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_close.Click
        Me.Close()
    End Sub

    Private Sub SaveCapture()

        oBackground.Save(SaveCaptureName, System.Drawing.Imaging.ImageFormat.Gif)

    End Sub

    Private Sub RemoveCapture()
        File.Delete(SaveCaptureName)
    End Sub

    ''' <summary>
    ''' Collects the version text, writes the capture as a GIF to SaveCaptureName, then deletes that
    ''' file.
    ''' </summary>
    Private Sub SendScreenCapture()
        Dim SaveCaptureName_version As String = SystemFileVersion()
        SaveCapture()
        RemoveCapture()

    End Sub

    Private Sub bt_send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_send.Click
        SendScreenCapture()

    End Sub
End Class

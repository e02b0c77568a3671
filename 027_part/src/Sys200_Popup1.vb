' Shows a small popup with up to three message lines and an optional background image, set up
' entirely by the constructor that takes arguments. That constructor builds the controls and
' passes its arguments to DispPopup, which picks a mode: not shown, shown without blocking and
' disposed after a delay, or shown modally with an OK button. DispImage loads the picture and
' scales it to the form's size.
Imports System.Windows.Forms
Imports Microsoft

Public Class Sys200_Popup1

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' The file is read fully into memory and decoded from a stream, so the image does not keep the
    ''' file open; a missing or unreadable file leaves the background unchanged.
    ''' </summary>
    Private Sub DispImage(ByVal imgF As String)
        '背景に画像を表示する
        If System.IO.File.Exists(imgF) Then
            Try
                Dim img As System.Drawing.Image
                img = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(imgF)))

                ' The picture is resized to the form's current Width and Height, so it is
                ' stretched to fill the form.
                Me.BackgroundImage = img.GetThumbnailImage( _
                                    Me.Width, _
                                    Me.Height, _
                                    New System.Drawing.Image.GetThumbnailImageAbort( _
                                            AddressOf GetThumbnailImageAbort), _
                                    System.IntPtr.Zero)

            Catch ex As Exception
                '画像が読み込めなかった時は、何もしない
            End Try
        Else
            '画像が存在しない時は、何もしない
        End If
    End Sub

    ''' <summary>
    ''' Callback that GetThumbnailImage requires; returning False means resizing is never cancelled.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function

    Private Sub DispPopup(ByVal md As Integer, ByVal tm As Integer, ByVal img As String, _
                ByVal msg1 As String, ByVal msg2 As String, ByVal msg3 As String)

        Select Case md
            ' Modes 0 and 1 leave the form built but never shown.
            Case 0, 1   '表示しない時

            Case 2  'タイマーカウント有り
                Me.BtOk.Visible = False
                Call DispImage(img)
                Me.LbMsg1.Text = msg1
                Me.LbMsg2.Text = msg2
                Me.LbMsg3.Text = msg3
                Me.TopMost = True
                Me.Show()

                '終了タイマの設定
                Dim ClockEnd As New Timer
                AddHandler ClockEnd.Tick, AddressOf MyClock
                ' tm counts tenths of a second, so tm = 30 gives 3000 ms; Interval must be
                ' positive, so tm must be at least 1.
                ClockEnd.Interval = tm * 100
                ClockEnd.Start()

            ' Mode 3 and every other unlisted mode behave the same: ShowDialog blocks until the
            ' form closes, then the form is disposed.
            Case 3
                Me.BtOk.Visible = True
                Call DispImage(img)
                Me.LbMsg1.Text = msg1
                Me.LbMsg2.Text = msg2
                Me.LbMsg3.Text = msg3
                Me.TopMost = True
                Me.ShowDialog()
                Me.Dispose()

            Case Else    'その他
                Me.BtOk.Visible = True
                Call DispImage(img)
                Me.LbMsg1.Text = msg1
                Me.LbMsg2.Text = msg2
                Me.LbMsg3.Text = msg3
                Me.TopMost = True
                Me.ShowDialog()
                Me.Dispose()

        End Select

    End Sub


    ''' <summary>
    ''' Disposing here closes the mode 2 popup when the delay ends.
    ''' </summary>
    Public Sub MyClock(ByVal sender As Object, ByVal e As System.EventArgs)   'タイマーイベント
        Me.Dispose()
    End Sub


    Sub New(ByVal md As Integer, ByVal tm As Integer, ByVal img As String, _
                ByVal msg1 As String, ByVal msg2 As String, ByVal msg3 As String)
        MyBase.New()
        InitializeComponent()
        Call DispPopup(md, tm, img, msg1, msg2, msg3)

    End Sub


    Sub New()
        MyBase.New()
        'Windows フォーム デザイナ サポートに必要です
        InitializeComponent()
    End Sub
#End Region


    ''' <summary>
    ''' Closing ends ShowDialog, so DispPopup can then dispose the form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click

        Me.Close()

    End Sub
End Class

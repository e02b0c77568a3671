''' <summary>
''' Shows a window for picking a header image: only files whose path matches the pattern "_h.gif" at
''' its end, ignoring case, are decoded and shown as wide thumbnails with their file names, two to a
''' row inside ImgAll. The constructor applies the title and background colour, then calls
''' DispFileList to build one panel and two labels per image. Both labels send a double-click to
''' lbl_Click. That handler copies the file name into SelectName and closes the form. The caller
''' then reads SelectName and SelecPath for the chosen file and its folder.
''' </summary>
Public Class CvSelectWakutop
#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region
    Private Const ThumW As Integer = 392    'サムネールの幅
    Private Const ThumH As Integer = 46
    Private Const ThumNH As Integer = 24    '名前の高さ
    Private Const ImgMax As Integer = 4096  '画像の数
    Private Const ImgYokoN As Integer = 2   '1行の画像数

    'サムネールを入れる領域
    Private ImgWk(ImgMax) As Panel
    'サムネールを入れる領域
    Private ImgDt(ImgMax) As Label
    Private ImgNm(ImgMax) As Label
    Private ImgN As Integer = 0      'サムネールを入れた個数

    'メンバー変数
    Public SelectName As String = ""
    Public SelecPath As String = ""
#Region "内部処理"
    Private Sub DispFileList(ByVal Pth As String, ByVal Msg As String)
        GuideMsg.Text = Msg

        ' Restarting the count keeps the array slots and the index tags aligned. If the folder is
        ' absent, nothing is listed and SelecPath keeps its earlier value.
        ImgN = 0
        If System.IO.Directory.Exists(Pth) = False Then Exit Sub
        SelecPath = Pth

        '名前の選択

        Dim f As String
        For Each f In System.IO.Directory.GetFiles(Pth)
            ' The regex is tested against the full path, not just the file name. Files that fail
            ' this test are skipped before any bytes are read.
            If System.Text.RegularExpressions.Regex.Match(f, "_h.gif$", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Success = False Then Continue For
            Dim img As Image
            Try
                ' A matching file that still fails to decode becomes Nothing and is passed over
                ' without any message.
                img = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(f)))
            Catch ex As Exception
                img = Nothing
            End Try

            If img Is Nothing = False Then
                ' Beyond ImgMax thumbnails, further matching images are loaded and disposed but
                ' not added.
                If ImgN < ImgMax Then

                    '配列生成
                    ImgWk(ImgN) = New Panel
                    ImgDt(ImgN) = New Label
                    ImgNm(ImgN) = New Label

                    'サイズ、位置
                    ImgWk(ImgN).Size = New Size(ThumW, (ThumH + ThumNH))
                    ' Column is ImgN Mod 2 and row is ImgN \ 2. For ImgN = 3 that gives column 1
                    ' and row 1, so x = 1 + 394 = 395 and y = 1 + (46 + 24 + 2) = 73.
                    ImgWk(ImgN).Location = New Point(1 + (ThumW + 2) * (ImgN Mod ImgYokoN), 1 + (ThumH + ThumNH + 2) * (ImgN \ ImgYokoN))
                    ImgWk(ImgN).BackColor = Color.White

                    ImgDt(ImgN).Size = New Size(ThumW, ThumH)
                    ImgDt(ImgN).Location = New Point(0, 0)

                    ImgNm(ImgN).Size = New Size(ThumW, ThumNH)
                    ImgNm(ImgN).Location = New Point(0, ThumH)
                    ImgNm(ImgN).TextAlign = ContentAlignment.MiddleCenter

                    ImgDt(ImgN).BackColor = Color.Transparent
                    ' The thumbnail is a new image scaled to exactly 392 by 46, whatever the
                    ' source proportions, which lets the source be disposed below.
                    ImgDt(ImgN).BackgroundImage = img.GetThumbnailImage(ThumW, ThumH, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
                    ImgNm(ImgN).Text = IO.Path.GetFileName(f)
                    ' Both labels carry the same index string, and lbl_Click parses it back to
                    ' reach the name label.
                    ImgDt(ImgN).Tag = ImgN.ToString
                    ImgNm(ImgN).Tag = ImgN.ToString

                    'コントロールに追加
                    ImgAll.Controls.Add(ImgWk(ImgN))
                    ImgWk(ImgN).Controls.Add(ImgDt(ImgN))
                    ImgWk(ImgN).Controls.Add(ImgNm(ImgN))
                    AddHandler ImgDt(ImgN).DoubleClick, AddressOf lbl_Click
                    AddHandler ImgNm(ImgN).DoubleClick, AddressOf lbl_Click

                    ImgN += 1
                End If
                img.Dispose()
            End If
        Next
    End Sub
    ''' <summary>
    ''' GetThumbnailImage requires this callback, and returning False means thumbnail creation never
    ''' aborts.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function

    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lb As Label = CType(sender, Label)
        '選んだ画像である印をつける
        Me.SelectName = ImgNm(CInt(lb.Tag)).Text
        Me.Close()

    End Sub

#End Region

    Public Sub New(ByRef Ttl As String, _
                    ByRef Bc As System.Drawing.Color, _
                    ByVal Pth As String, _
                    ByVal Msg As String)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加してください。
        MyBase.Name = Ttl
        MyBase.Text = Ttl
        MyBase.BackColor = Bc
        Me.DispFileList(Pth, Msg)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class

' Builds a scrollable grid of thumbnails for the images in a folder and returns the double-clicked
' file name. The user constructor sets title and colour, then DispFileList decodes each file and
' adds a panel holding an image label over a name label. The panel, image and name arrays stay
' aligned by index, with ImgN counting filled slots. A double-click on either label sets
' SelectName and closes the form.
Imports System.IO

Public Class CvSelectImage

	'クラス内共有定数
	Const ThumW As Integer = 189
	Const ThumH As Integer = 114
	Const ThumNH As Integer = 24

	Const ImgMax As Integer = 4096
	Const ImgYokoN As Integer = 4

	'クラス内共用変数
	Dim ImgWk(ImgMax) As System.Windows.Forms.Panel
	Dim ImgDt(ImgMax) As System.Windows.Forms.Label
	Dim ImgNm(ImgMax) As System.Windows.Forms.Label
	Dim ImgN As Integer = 0

	Public SelectName As String = ""
	Public SelecPath As String = ""

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	'Userコンストラクタ
	Sub New(ByRef Ttl As String, ByRef Bc As Color, ByVal Pth As String, ByVal Msg As String)
		MyBase.New()
		InitializeComponent()
		Me.Name = Ttl
		Me.Text = Ttl
		Me.BackColor = Bc
		DispFileList(Pth, Msg)
	End Sub


	'フォルダに存在するファイル名をボタンに登録
	Private Sub DispFileList(ByVal Pth As String, ByVal Msg As String)
		Dim inimg As System.Drawing.Image

		Me.GuideMsg.text = Msg
		ImgN = 0
		'指定フォルダが存在しないときは、設定なし
		If Not System.IO.Directory.Exists(Pth) Then
			Exit Sub
		End If
		SelecPath = Pth
		' GetFiles lists plain files only, without subfolders, and each one is tried as an image.
		For Each mfn As String In System.IO.Directory.GetFiles(Pth)
			Try
				inimg = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(mfn)))
			Catch ex As Exception
				inimg = Nothing
			End Try
			If Not inimg Is Nothing Then
				' Tiles stop at ImgMax, though later files are still read and decoded.
				If ImgN < ImgMax Then
					ImgWk(ImgN) = New Panel
					ImgDt(ImgN) = New Label
					ImgNm(ImgN) = New Label

					ImgWk(ImgN).Size = New Size(ThumW, (ThumH + ThumNH))
					' Column is ImgN Mod 4 and row is ImgN \ 4: index 9 lands at column 1, row 2,
					' so y = 1 + 2 * 140 = 281.
					ImgWk(ImgN).Location = New Point(1 + (ThumW + 2) * (ImgN Mod ImgYokoN), 1 + (ThumH + ThumNH + 2) * (ImgN \ ImgYokoN))
					ImgWk(ImgN).BackColor = System.Drawing.Color.White

					ImgDt(ImgN).Size = New Size(ThumW, ThumH)
					ImgDt(ImgN).Location = New Point(0, 0)
					ImgNm(ImgN).Size = New Size(ThumW, ThumNH)
					ImgNm(ImgN).Location = New Point(0, ThumH)
					ImgNm(ImgN).TextAlign = ContentAlignment.MiddleCenter

					ImgDt(ImgN).BackColor = Color.Transparent
					ImgDt(ImgN).BackgroundImage = inimg.GetThumbnailImage(ThumW, ThumH, AddressOf GetThumbnailImageAbort, IntPtr.Zero)
					ImgNm(ImgN).Text = System.IO.Path.GetFileName(mfn)
					' The index kept in Tag lets one handler serve every label.
					ImgDt(ImgN).Tag = ImgN.ToString()
					ImgNm(ImgN).Tag = ImgN.ToString()
					Me.ImgAll.Controls.Add(ImgWk(ImgN))
					ImgWk(ImgN).Controls.Add(ImgDt(ImgN))
					ImgWk(ImgN).Controls.Add(ImgNm(ImgN))

					AddHandler ImgDt(ImgN).DoubleClick, AddressOf lbl_Click
					AddHandler ImgNm(ImgN).DoubleClick, AddressOf lbl_Click

					ImgN += 1
				End If
				' The source image is released once its thumbnail has been made.
				inimg.Dispose()
			End If
		Next mfn
	End Sub

	Private Function GetThumbnailImageAbort() As Boolean
		Return False
	End Function


	Private Sub lbl_Click(sender As Object, e As EventArgs)
		Dim lbl As Label

		lbl = CType(sender, Label)

		' Either label's Tag leads back to the same name label, whose text is the file name
		' without its folder.
		SelectName = ImgNm(CInt(lbl.Tag)).Text

		Me.Close()

	End Sub

	''' <summary>
	''' Closes without a selection, so SelectName keeps its empty value.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Me.Close()
	End Sub


End Class

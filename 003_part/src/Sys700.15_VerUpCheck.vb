' Checks for a newer version package (a file named JboxV plus three digits and .cab) and copies
' one from user-chosen media into a local folder under the application path. At construction Init2
' calls a library stop routine, ensures the local folder exists, reads the installed version
' number and scans the local folder for the highest package, showing a panel if that package is
' newer. Later the start button runs VerupCopyGo, which scans the media root and its JboxV5R2Verup
' subfolder and copies the highest package found if it is newer. The err flag is shared between
' scans.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text.RegularExpressions

Public Class Sys700_15

#Region " Windows フォーム デザイナで生成されたコード "

    Private VerupDir As String = ""
    Private MediaPath As String = ""
    Private Sub Init2()
        Call JboxV5R2_Lib2.Stop_j23_book6_remaker()

        VerupDir = SystemVarStruct.ApplicationPath & "JboxV51"
        If MakeVerupDir() Then
            Call GetSystemVersion()
            ' svn starts at 0, so only a package numbered above 0 is recorded.
            Call GetVerupFileName(VerupDir, svn, svp, svf, True)

            ' svr is 0 when the version file is missing or unreadable, so any local package counts
            ' as newer. For example, svr 3 and JboxV005.cab give svn 5, and the panel is shown.
            If (svr < svn) Then
                pnl_start.Visible = False
                ' Turns the literal two-character sequence \n in the label text into real line
                ' breaks.
                lbl_verup3.Text = Replace(lbl_verup3.Text, "\n", vbCrLf)
                pnl_verup3.Location = pnl_start.Location
                pnl_verup3.Visible = True
            End If
        Else
            pnl_Select_JboxV1File.Visible = False

            lbl_error1.Text = Replace(lbl_error1.Text, "\n", vbCrLf)
            pnl_error1.Location = pnl_start.Location
            pnl_start.Visible = False
            pnl_error1.Visible = True
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

        Init2()
    End Sub

#End Region

    Private Sub SelDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim FBD As New System.Windows.Forms.FolderBrowserDialog

        FBD.Description = "バージョンアップメディアを選んで下さい。"
        FBD.SelectedPath = ""
        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            VerUpMedia.Text = FBD.SelectedPath
        End If
        FBD.Dispose()

        ' Runs even if the dialog is cancelled, so MediaPath keeps whatever text the box already
        ' held.
        MediaPath = VerUpMedia.Text
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on TextChanged. It shows the start button only while a
    ''' media path is entered.
    ''' </summary>
    Private Sub VerUpMedia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerUpMedia.TextChanged
        If VerUpMedia.Text.Length > 0 Then
            bt_ConvStart2.Visible = True
        Else
            bt_ConvStart2.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' vn, vp and vf carry the best match across calls and are replaced only by a strictly higher
    ''' number, so on a tie the first file found wins. erf only controls whether a failure shows a
    ''' message.
    ''' </summary>
    Private Sub GetVerupFileName(ByVal DirPath As String, ByRef vn As Integer, ByRef vp As String, ByRef vf As String, ByVal erf As Boolean)
        Dim vver As Integer = 0
        Try
            ' Once any scan has failed, later scans are skipped until err is reset.
            If err = False Then
                Dim dinfo As New DirectoryInfo(DirPath)
                Dim finfAry() As FileInfo = dinfo.GetFiles()
                Dim finfo As FileInfo
                Dim rgx As System.Text.RegularExpressions.Match
                For Each finfo In finfAry
                    rgx = Regex.Match(finfo.Name, "^JboxV(\d\d\d)\.cab$")
                    If rgx.Success = True Then
                        ' Mid is 1-based, so this takes the three digits after JboxV; for example,
                        ' JboxV012.cab yields 12.
                        vver = CInt(Mid(finfo.Name, 6, 3))
                        If vver > vn Then
                            vn = vver
                            vp = finfo.DirectoryName
                            vf = finfo.Name
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            If erf = True Then MsgBox("アクセスできません、メディアを確認して下さい。", MsgBoxStyle.OkOnly, "バージョンアップ")
            err = True
        End Try
    End Sub
    ''' <summary>
    ''' Creation errors are swallowed; the result reflects only whether the folder exists
    ''' afterwards.
    ''' </summary>
    Private Function MakeVerupDir() As Boolean
        Try
            If Directory.Exists(VerupDir) = False Then Directory.CreateDirectory(VerupDir)
        Catch ex As Exception
        End Try

        Return Directory.Exists(VerupDir)
    End Function
    Private err As Boolean = False
    Private svr As Integer = -1
    Private Sub GetSystemVersion()
        svr = 0
        If File.Exists(SystemVarStruct.ApplicationPath & "JboxV5_ver.txt") Then
            Try
                Dim sr As StreamReader
                Dim vr As String
                sr = File.OpenText(SystemVarStruct.ApplicationPath & "JboxV5_ver.txt")
                vr = sr.ReadLine()
                Try
                    svr = CInt(vr)
                Catch ex2 As Exception
                End Try
                sr.Close()
            Catch ex1 As Exception
            End Try
        End If
    End Sub
    Private mvn As Integer = 0
    Private mvp As String = ""
    Private mvf As String = ""
    Private Sub VerupCopyGo()

        ' Clears the flag and the best match so that an earlier failure or an earlier selection
        ' does not affect this run.
        err = False
        mvn = 0
        mvp = ""
        mvf = ""

        Call GetVerupFileName(MediaPath, mvn, mvp, mvf, True)
        ' Passes False so a missing subfolder raises no message; the subfolder is skipped entirely
        ' if the root scan already failed.
        Call GetVerupFileName(MediaPath & "\JboxV5R2Verup", mvn, mvp, mvf, False)

        ' mvn stays 0 when no matching file was found in either location.
        If mvn > 0 Then
            pnl_start.Visible = False
            pnl_verup3.Visible = False

            If svr < mvn Then
                Try
                    ' The True argument overwrites any existing package of the same name in the
                    ' local folder.
                    File.Copy(mvp & "\" & mvf, VerupDir & "\" & mvf, True)

                    lbl_verup1.Text = Replace(lbl_verup1.Text, "\n", vbCrLf)
                    pnl_verup1.Location = pnl_start.Location
                    pnl_verup1.Visible = True
                Catch ex3 As Exception
                    MsgBox("バージョンアップメディアコピー中にエラーが発生しました。", MsgBoxStyle.OkOnly, "バージョンアップ")
                End Try
            Else
                pnl_verup2.Location = pnl_start.Location
                pnl_verup2.Visible = True
            End If
        Else
            MsgBox("バージョンアップメディアではありません。", MsgBoxStyle.OkOnly, "バージョンアップ")
        End If
    End Sub


    Private Sub Sys715Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys715Menu08.Click
        Me.Dispose()
    End Sub

    Private svn As Integer = 0
    Private svp As String = ""
    Private svf As String = ""

    Private Sub bt_ConvStart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConvStart2.Click
        Call VerupCopyGo()
    End Sub
End Class

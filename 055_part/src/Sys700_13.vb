' A Windows Forms user control that converts data from an older-format backup archive into the
' current database on a local SQL Server. The constructor runs Init2, which shows the conversion
' panels only when the configured server is "(local)". ConvStart then picks the starting panel by
' whether the old database opens. ConvGo0 runs the conversion as a fixed chain: extract the
' archive, drop the old database, create it, restore it, compare IDs, convert. Each database step
' launches an external executable, waits for it, and reads the result the tool wrote to a .res
' file under RsPath.
Imports System
Imports System.Security.Cryptography
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlClient

Imports JboxV5R2_Lib.JboxV5R2_Lib2
Imports JboxV5R2_ConfigIO.JboxV5R2_ConfigIO

Imports JboxV5R2_Sys700.JboxV5R2_Sys700_Lib


Public Class Sys700_13
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' File extension used to build the open-dialog filter, so the dialog lists only "*.zip" files.
    ''' </summary>
    Private JboxV5R1_ExtName As String = "zip"
    ''' <summary>
    ''' Set to Application.StartupPath in Init2. Every .res and temp path below is built as RsPath
    ''' &amp; "\" &amp; name, so Init2 must run before any step does.
    ''' </summary>
    Private RsPath As String = ""
    ''' <summary>
    ''' Result files written by the external tools. For the first four, ConvGo0's helpers parse the
    ''' first line as an integer exit code, where 0 means success. RsFileId instead holds four lines
    ''' of ID and name.
    ''' </summary>
    Private RsFileRm As String = "JboxV1DbRm.res"
    Private RsFilemk As String = "JboxV1DbMk.res"
    Private RsFileLd As String = "JboxV1Temp.res"
    Private RsFileCv As String = "JboxV1Conv.res"
    Private RsFileId As String = "JboxV1V2Id.res"

#Region "データベース接続文字列"
    ''' <summary>
    ''' Only Sql_Cons_jboxv1_1 is read in this class, by Check_jboxv1. The 5-second connection
    ''' timeout keeps that probe from stalling the constructor for long.
    ''' </summary>
    Private Sql_Cons_jboxv1_1 As String = "user id=jbox;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jbox;connection timeout=5"
    Private Sql_Cons_jboxv2_1 As String = "user id=jboxv2;password=YOUR_PASSWORD;server=(local);Trusted_Connection=no;database=jboxv2;connection timeout=5"
    Private Sql_Cons_sa_jv2_1 As String = "user id=sa;password=YOUR_SA_PASSWORD;server=(local);database=master;Trusted_Connection=no;connection timeout=5"
#End Region
#Region "JBOXV1"

    ''' <summary>
    ''' Name of the file under RsPath that receives the extracted archive entry. FileMode.Create
    ''' overwrites it on each run.
    ''' </summary>
    Private JboxV1_tmpFile As String = "JboxV1Temp.dat"
    ''' <summary>
    ''' Assigned to ZipInputStream.Password so encrypted entries can be read.
    ''' </summary>
    Private JboxV1_PassWord As String = "YOUR_ZIP_PASSWORD"
    ''' <summary>
    ''' 10 MiB (10,485,760 bytes). ReDim SwTmp1(WorkBlockSize) sets the upper bound, so the buffer
    ''' actually has 10,485,761 elements.
    ''' </summary>
    Private WorkBlockSize As Integer = 1024 * 1024 * 10

#End Region
    ''' <summary>
    ''' Kept after each run so ConvGo0 can show the restore status in its message and tell converter
    ''' exit code 3 apart from other failures.
    ''' </summary>
    Private Restore_boxV1_ExitCode As Integer = 0
    Private Convert_boxV1_ExitCode As Integer = 0

    ''' <summary>
    ''' Must run after InitializeComponent because it moves and shows designer-created panels.
    ''' </summary>
    Private Sub Init2() ' 初期設定

        RsPath = Application.StartupPath

        ' The match is exact, so any other server string shows only pnl_NotLocalDB, placed where
        ' pnl_LocalDB would be, and offers no conversion controls.
        If ConfigVar.dbServer = "(local)" Then
            Stop_j23_book6_remaker()
            ConvStart()
        Else
            pnl_NotLocalDB.Location = pnl_LocalDB.Location
            pnl_NotLocalDB.Visible = True
        End If

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
        Init2()

    End Sub

#Region " JboxV1データベース変換 "

    Private Sub SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDir.Click

        Dim product As New System.Windows.Forms.OpenFileDialog()

        product.CheckFileExists = True 'ファイルが存在していなければ警告する(既存のファイル名を指定)
        product.CheckPathExists = True ' パスが存在していなければ警告する(パスが異なると読み込めない)
        product.InitialDirectory = ""  '最後に開いたディレクトリを再現するので普段指定しない
        product.Filter = "情報ＢＯＸ Ｖ５Ｒ１バックアップファイル (*." & JboxV5R1_ExtName & ")|*." & JboxV5R1_ExtName
        product.Title = "読み込むバックアップデータを選んで下さい。"
        If product.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' バックアップ設置ファイルが選択されたときの処理
            JboxV5R1_Filename.Text = product.FileName
        End If
        product.Dispose()

    End Sub

    ''' <summary>
    ''' Start button and label appear for any non-empty path and hide again when the text is
    ''' cleared.
    ''' </summary>
    Private Sub JboxV5R1_Filename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JboxV5R1_Filename.TextChanged
        If JboxV5R1_Filename.Text.Length > 0 Then
            bt_ConvStart2.Visible = True
            lb_ConvStart2.Visible = True
        Else
            bt_ConvStart2.Visible = False
            lb_ConvStart2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the file-selection panel and returns True unconditionally.
    ''' </summary>
    Private Function Select_JboxV1_File() As Boolean
        Dim b_return As Boolean = True
        pnl_Select_JboxV1File.Visible = True
        Return b_return
    End Function

    ''' <summary>
    ''' Either panel is placed at pnl_LocalDB's spot, and ConvOption goes directly beneath it: a
    ''' panel at (10,20) with height 100 puts ConvOption at (10,120).
    ''' </summary>
    Private Sub ConvStart()
        Dim loadmode As Boolean = False
        If Check_jboxv1() Then
            pnl_LocalDB.Visible = True
            ConvOption.Location = New Point(pnl_LocalDB.Location.X, pnl_LocalDB.Location.Y + pnl_LocalDB.Height)
            ConvOption.Visible = True
        Else
            pnl_Select_JboxV1File.Location = pnl_LocalDB.Location
            pnl_Select_JboxV1File.Visible = True
            ConvOption.Location = New Point(pnl_Select_JboxV1File.Location.X, pnl_Select_JboxV1File.Location.Y + pnl_Select_JboxV1File.Height)
            ConvOption.Visible = True
        End If
    End Sub

#Region "データベース確認"

    ''' <summary>
    ''' Returns True only if a connection with the old database's credentials opens. Any exception
    ''' yields False, and the connection is closed and disposed if it was created.
    ''' </summary>
    Private Function Check_jboxv1() As Boolean
        Dim b_return As Boolean = False
        Dim sqlCon_local As SqlConnection = Nothing
        Try
            sqlCon_local = New SqlConnection(Sql_Cons_jboxv1_1)
            sqlCon_local.Open()
            sqlCon_local.Close()
            sqlCon_local.Dispose()
            b_return = True
        Catch ex As Exception
            If Not (IsNothing(sqlCon_local)) Then
                sqlCon_local.Close()
                sqlCon_local.Dispose()
            End If
        End Try
        Return b_return
    End Function

#End Region

#Region "情報BOXV5R1バックアップファイルの復元"

    Private Function ReadJboxV1_BackupFile() As Boolean
        Dim b_return As Boolean = False
        Dim SwTmp1() As Byte
        ReDim SwTmp1(WorkBlockSize)
        Dim BackupFileStr As String = JboxV5R1_Filename.Text

        ' Opens the archive once with ZipFile purely as a validity check. A corrupt or missing
        ' file shows the exception text and returns False before any stream is opened.
        Try
            Dim ReadZipFile As New ICSharpCode.SharpZipLib.Zip.ZipFile(BackupFileStr)
            ReadZipFile.Close()
            ReadZipFile = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return b_return
        End Try

        ' Reads the archive a second time, sequentially, so entries can be streamed out with the
        ' password applied.
        Dim W_Fsi As New System.IO.FileStream(BackupFileStr, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim Z_Isi As New ZipInputStream(W_Fsi)

        'ZIPファイルのパスワードをセット
        Z_Isi.Password = JboxV1_PassWord
        Dim Vl_Zen As ZipEntry
        Dim F_Out As FileStream = Nothing
        Dim iresult As Integer

        Try
        ' Directory entries are skipped. The first file entry is copied to the temp file and the
        ' loop exits, so later entries are ignored. An archive with no file entries closes both
        ' streams and leaves the result False.
        Do
            'ZIPファイルの情報を取得
            Vl_Zen = Z_Isi.GetNextEntry()

            If Vl_Zen Is Nothing Then
                Z_Isi.Close()
                Z_Isi = Nothing
                W_Fsi.Close()
                W_Fsi = Nothing
                Exit Do
            End If
            If Vl_Zen.IsDirectory = False Then
                F_Out = New FileStream(RsPath & "\" + JboxV1_tmpFile, FileMode.Create, FileAccess.Write, FileShare.Write)
                ' Copies in buffer-sized chunks until Read returns 0 or less.
                Do
                    iresult = Z_Isi.Read(SwTmp1, 0, SwTmp1.Length)
                    If iresult <= 0 Then
                        Exit Do
                    End If
                    F_Out.Write(SwTmp1, 0, iresult)
                Loop
                F_Out.Close()
                F_Out = Nothing
                Z_Isi.Close()
                Z_Isi = Nothing
                W_Fsi.Close()
                W_Fsi = Nothing
                b_return = True
                Exit Do
            End If
        Loop
        Catch ex As Exception
            If Not (F_Out Is Nothing) Then
                F_Out.Close()
            End If
            If Not (Z_Isi Is Nothing) Then
                Z_Isi.Close()
            End If
            If Not (W_Fsi Is Nothing) Then
                W_Fsi.Close()
            End If
            b_return = False
        End Try
        Return b_return
    End Function
    ''' <summary>
    ''' ExitCode starts at -1, so a missing result file or an unparsable first line counts as
    ''' failure. Only a first line of "0" returns True.
    ''' </summary>
    Private Function JboxV1_RemoveV1DB() As Boolean
        Dim p As Process
        Dim SR As IO.StreamReader = Nothing
        Dim ExitCode As Integer = -1
        p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbRemover.exe", "JboxV5DbRemove")
        p.WaitForExit()
        Try
            SR = New StreamReader(RsPath & "\" & RsFileRm)
            ExitCode = CInt(SR.ReadLine)
        Catch ex As Exception
        Finally
            If Not (SR Is Nothing) Then
                SR.Close()
            End If
        End Try

        If ExitCode <> 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Same launch, wait and read pattern as JboxV1_RemoveV1DB, but with the creation tool and
    ''' RsFilemk.
    ''' </summary>
    Private Function JboxV1_CreateV1DB() As Boolean
        Dim p As Process
        Dim SR As IO.StreamReader = Nothing
        Dim ExitCode As Integer = -1
        p = Process.Start(SystemVarStruct.ApplicationPath & "IxreZo.exe", "JboxV5DbMake")
        p.WaitForExit()
        Try
            SR = New StreamReader(RsPath & "\" & RsFilemk)
            ExitCode = CInt(SR.ReadLine)
        Catch ex As Exception
        Finally
            If Not (SR Is Nothing) Then
                SR.Close()
            End If
        End Try

        If ExitCode <> 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' SQLversion2008 picks the loader variant. The code read from RsFileLd is also stored so
    ''' ConvGo0's case-4 message can show it.
    ''' </summary>
    Private Function JboxV1_ResoreV1DB() As Boolean
        Dim p As Process
        Dim SR As IO.StreamReader = Nothing
        Dim ExitCode As Integer = -1
        If SQLversion2008 Then
            p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbLoader_For_SQL2008.exe", "RestoreV5R1")
            p.WaitForExit()
        Else
            p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbLoader_For_SQL2000.exe", "RestoreV5R1")
            p.WaitForExit()
        End If
        Try
            SR = New StreamReader(RsPath & "\" & RsFileLd)
            ExitCode = CInt(SR.ReadLine)
        Catch ex As Exception
        Finally
            If Not (SR Is Nothing) Then
                SR.Close()
            End If
        End Try

        Restore_boxV1_ExitCode = ExitCode

        If ExitCode <> 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' The cb_WriterOnly checkbox selects the converter executable and its argument. The code is
    ''' stored because ConvGo0 treats 3 differently from other non-zero codes.
    ''' </summary>
    Private Function JboxV5DbConvR1() As Boolean
        Dim p As Process
        Dim SR As IO.StreamReader = Nothing
        Dim ExitCode As Integer = -1
        If cb_WriterOnly.Checked Then
            p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbConvR1w.exe", "ConvertV5R1w")
        Else
            p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbConvR1.exe", "ConvertV5R1")
        End If
        p.WaitForExit()
        Try
            SR = New StreamReader(RsPath & "\" & RsFileCv)
            ExitCode = CInt(SR.ReadLine)
        Catch ex As Exception
        Finally
            If Not (SR Is Nothing) Then
                SR.Close()
            End If
        End Try

        Convert_boxV1_ExitCode = ExitCode

        If ExitCode <> 0 Then
            Return False
        Else
            Return True
        End If
    End Function
#End Region

    ''' <summary>
    ''' RsFileId is read as old ID, old name, current ID, current name, in that order. If reading
    ''' throws, this returns False without asking. If the IDs match, it returns True without asking.
    ''' </summary>
    Private Function JboxV1V2_CheckId() As Boolean
        Dim b_return As Boolean = True
        Dim p As Process
        Dim SR As IO.StreamReader = Nothing
        Dim ExitCode As Integer = -1
        p = Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbCompId.exe")
        Dim res As System.Windows.Forms.DialogResult

        Dim V1schid As String = ""
        Dim V2schid As String = ""
        Dim V1schname As String = ""
        Dim V2schname As String = ""
        Dim msg As String

        p.WaitForExit()
        Try
            SR = New StreamReader(RsPath & "\" & RsFileId)
            V1schid = SR.ReadLine()
            V1schname = SR.ReadLine()
            V2schid = SR.ReadLine()
            V2schname = SR.ReadLine()
        Catch ex As Exception
            Return False
        Finally
            If Not (SR Is Nothing) Then
                SR.Close()
            End If
        End Try


        ' When the IDs differ, the user must confirm overwriting the current database with the
        ' other source's data. Answering No returns False, which ConvGo0 maps to errCode 6.
        If V2schid <> V1schid Then
            msg = "変換元のデータは「"
            msg += V1schid + "："
            msg += V1schname + "」です。"
            msg += vbCrLf
            msg += "現在のデータベース「"
            msg += V2schid + "："
            msg += V2schname + "」に上書き変換しますか？"
            res = MsgBox(msg, MsgBoxStyle.YesNo, "変換確認")
            If res = MsgBoxResult.No Then
                b_return = False
            End If
        End If

        Return b_return
    End Function

    ''' <summary>
    ''' The removal checkbox acts as a consent gate. Yes swaps pnl_LocalDB for the file-selection
    ''' panel at the same position; No unchecks the box. Clicking without the box checked shows a
    ''' warning that the old data will be deleted irreversibly.
    ''' </summary>
    Private Sub bt_ConvStart1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConvStart1.Click
        If cb_JboxV1_Remove.Checked Then
            Dim res As System.Windows.Forms.DialogResult
            res = MsgBox("本当に「情報BOXV5R1」のデータベースを削除していいですか？", MsgBoxStyle.YesNo, "データベース削除確認")
            If res = MsgBoxResult.Yes Then
                pnl_LocalDB.Visible = False
                pnl_Select_JboxV1File.Location = pnl_LocalDB.Location
                pnl_Select_JboxV1File.Visible = True
            Else
                cb_JboxV1_Remove.Checked = False
            End If
        Else
            MsgBox("「情報BOXV5R1のデータを削除してデータ変換を行う」をチェックしてボタンを押して下さい。" + vbCrLf + "ボタンを押して時点で「情報BOXV5R1」のデータは削除され元に戻せなくなります。", MsgBoxStyle.OKOnly, "データ削除確認")
        End If
    End Sub

    ''' <summary>
    ''' ConvGo0 shows its result message before returning. After that, the top menu form is hidden
    ''' and this control disposed, whatever the outcome.
    ''' </summary>
    Private Sub bt_ConvStart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConvStart2.Click
        ConvGo0()
        SystemVarStruct.MenuTopForm.Visible = False
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Disabling the control blocks input while the blocking tools run. Steps are nested so the
    ''' first failure sets errCode and skips the rest: 1 extract, 2 remove, 3 create, 4 restore, 6
    ''' ID check, 5 or 9 convert.
    ''' </summary>
    Private Sub ConvGo0()
        Dim errCode As Integer = 0

        Me.Enabled = False

        If Not ReadJboxV1_BackupFile() Then
            errCode = 1
        Else
            ' Pumps pending window messages around a 250 ms pause so the form repaints between
            ' external tools.
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(250)
            System.Windows.Forms.Application.DoEvents()
            If Not JboxV1_RemoveV1DB() Then
                errCode = 2
            Else
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(250)
                System.Windows.Forms.Application.DoEvents()
                If Not JboxV1_CreateV1DB() Then
                    errCode = 3
                Else
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(250)
                    System.Windows.Forms.Application.DoEvents()
                    If Not JboxV1_ResoreV1DB() Then
                        errCode = 4
                    Else
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250)
                        System.Windows.Forms.Application.DoEvents()
                        If Not JboxV1V2_CheckId() Then
                            ' &H6 and &H9 equal 6 and 9, matching the Case 6 and Case 9 messages
                            ' below.
                            errCode = &H6
                        Else
                            If Not JboxV5DbConvR1() Then
                                ' Example: the converter writes 3 to RsFileCv, so errCode becomes
                                ' 9 and the "conversion interrupted" message appears. Any other
                                ' non-zero code gives errCode 5.
                                If Convert_boxV1_ExitCode = 3 Then
                                    errCode = &H9
                                Else
                                    errCode = 5
                                End If
                            Else
                                System.Windows.Forms.Application.DoEvents()
                                System.Threading.Thread.Sleep(250)
                                System.Windows.Forms.Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Runs after every attempt, including one that failed at extraction, so the old database
        ' is dropped again either way. Its return value is not checked.
        JboxV1_RemoveV1DB()

        Me.Enabled = True

        ' errCode stays 0 only when all steps succeed, which falls through to Case Else and the
        ' completion message.
        Select Case errCode
            Case 1
                MsgBox("バックアップファイルの展開に失敗しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 2
                MsgBox("情報ＢＯＸＶ５Ｒ１データベース削除に失敗しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 3
                MsgBox("情報ＢＯＸＶ５Ｒ１データベース作成に失敗しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 4
                MsgBox("バックアップファイルの復元に失敗しました。[ステータス：" + Restore_boxV1_ExitCode.ToString + "]", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 5
                MsgBox("データ変換中にエラーが発生しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 6
                MsgBox("学校ＩＤ相違でデータ変換を中断しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 9
                MsgBox("データ変換を中断しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case Else
                MsgBox("データ変換か完了しました。", MsgBoxStyle.OKOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Disposes the control, leaving the screen without running a conversion.
    ''' </summary>
    Private Sub Sys713Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys713Menu08.Click
        Me.Dispose()
    End Sub

End Class

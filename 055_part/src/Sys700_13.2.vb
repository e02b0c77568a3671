' Imports a V5R1 backup archive into the current database by running a chain of external helper
' executables. On construction, a local server leads to a test connection to the jbox database.
' That test decides whether the user first confirms deleting the existing V1 database or goes
' straight to choosing a backup file; any other server only shows a notice panel. Once a zip file
' is chosen, the start button extracts the archive's first file to a temp file under DbPath and
' then runs the remove, create, restore, ID-check and convert steps in that order. Each helper
' leaves its result in a .res file under DbPath, which the wrapper methods read back. Any failing
' step jumps to a shared cleanup that drops the V1 database and shows a message for that step.
Imports JboxV5R2_Lib
Imports JboxV5R2_Lib2
Imports System.IO
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib


Public Class Sys700_13

    ''' <summary>
    ''' Set from GetJboxV5R2_DbPath in both Init2 and ConvStart; the temp data file and every .res
    ''' result file are written or read under this directory.
    ''' </summary>
    Private DbPath As String = ""

    Private JboxV5R1_ExtName As String = "zip"

    ''' <summary>
    ''' Result file names, one per helper. Each is read from DbPath and expected to hold an integer
    ''' status on its first line, except the ID file, which holds four lines.
    ''' </summary>
    Private RsFileRm As String = "JboxV1DbRm.res"
    Private RsFilemk As String = "JboxV1DbMk.res"
    Private RsFileLd As String = "JboxV1Temp.res"
    Private RsFileCv As String = "JboxV1Conv.res"
    Private RsFileId As String = "JboxV1V2Id.res"

    ''' <summary>
    ''' Used only by Check_jboxv1 to test whether a connection to the jbox database opens within the
    ''' 5 second timeout.
    ''' </summary>
    Private Sql_Cons_jboxv1_1 As String = _
            "user id=jbox;password=<JBOX_DB_PASSWORD>;server=(local);Trusted_Connection=no;" & _
            "database=jbox;connection reset = false;connection timeout=5"

    Private Sql_Cons_jboxv2_1 As String = _
            "user id=jboxv2;password=<JBOX_DB_PASSWORD>;server=(local);Trusted_Connection=no;" & _
            "database=jboxv2;connection reset = false;connection timeout=5"

    Private Sql_Cons_sa_jv2_1 As String = _
            "user id=sa;password=<SA_DB_PASSWORD>;server=(local);database=master;Trusted_Connection=no;" & _
            "connection reset = false;connection timeout=5"

    ''' <summary>
    ''' Receives the extracted archive entry under DbPath; FileMode.Create truncates any earlier
    ''' copy on each run.
    ''' </summary>
    Private JboxV1_tmpFile As String = "JboxV1Temp.dat"
    ''' <summary>
    ''' Assigned to the ZipInputStream so encrypted entries can be read.
    ''' </summary>
    Private JboxV1_PassWord As String = "<BACKUP_ZIP_PASSWORD>"

    ''' <summary>
    ''' 1024*1024*10 = 10,485,760; because Dim WorkBlock(WorkBlockSize) declares an upper bound, the
    ''' buffer holds 10,485,761 bytes.
    ''' </summary>
    Private WorkBlockSize As Integer = 1024 * 1024 * 10


    ''' <summary>
    ''' Statuses read from the load and convert .res files (-1 if unreadable), kept so ConvGo0 can
    ''' show the restore status and tell conversion status 3 apart from other failures.
    ''' </summary>
    Private Restore_boxV1_ExitCode As Integer = 0
    Private Convert_boxV1_ExitCode As Integer = 0


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    Private Sub Init2()

        DbPath = GetJboxV5R2_DbPath()

        ' A plain string comparison, so only the exact text "(local)" enables conversion; any
        ' other server name shows the not-local panel instead.
        If JboxV5R2_ConfigIO.ConfigVar.dbServer = "(local)" Then    'ローカルＤＢ処理
            Stop_j23_book6_remaker()
            [ConvStart]()
        Else
            ' Places the notice panel where the local panel sits so it takes its place on screen.
            Me.pnl_NotLocalDB.Location = Me.pnl_LocalDB.Location
            Me.pnl_NotLocalDB.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Limits the choice to .zip files; on OK the path goes into the text box, whose TextChanged
    ''' handler then reveals the start button. Cancel leaves the previous text unchanged.
    ''' </summary>
    Private Sub SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDir.Click

        Dim ofd1 As New OpenFileDialog

        With ofd1
            .CheckFileExists = True
            .CheckPathExists = True
            .InitialDirectory = ""

            'ファイルの種類を指定する場合
            .Filter = "情報ＢＯＸ Ｖ５Ｒ１バックアップファイル (*." & _
                            JboxV5R1_ExtName & _
                            ")|*." & _
                            JboxV5R1_ExtName


            '[ダイアログのタイトル]
            .Title = "読み込むバックアップデータを選んで下さい。"

            '[ダイアログを表示する]
            If .ShowDialog() = DialogResult.OK Then
                '[OK] ボタンがクリックされたとき -> 処理
                JboxV5R1_Filename.Text = .FileName
            End If

            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Shows the start button for any non-empty text; whether the file is a readable archive is
    ''' only checked later in ReadJboxV1_BackupFile.
    ''' </summary>
    Private Sub JboxV5R1_Filename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JboxV5R1_Filename.TextChanged
        If Me.JboxV5R1_Filename.Text.Length > 0 Then
            bt_ConvStart2.Visible = True
            lb_ConvStart2.Visible = True
        Else
            bt_ConvStart2.Visible = False
            lb_ConvStart2.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Always returns True after showing the file selection panel.
    ''' </summary>
    Private Function [Select_JboxV1_File]() As System.Boolean
        Dim b1 As Boolean = True

        '情報ＢＯＸＶ５Ｒ１のバックアップファイルを選択する

        Me.pnl_Select_JboxV1File.Visible = True

        Return b1
    End Function

    ''' <summary>
    ''' If the V1 database is reachable, the user must first confirm its deletion in pnl_LocalDB;
    ''' otherwise the file selection panel is shown at the same position.
    ''' </summary>
    Private Sub [ConvStart]()

        Dim Chk_JboxV1_Filename As Boolean = False          '情報ＢＯＸＶ５処理

        DbPath = GetJboxV5R2_DbPath()                       'Ｖ５データベースの検索

        '情報ＢＯＸＶ５Ｒ１データの読込
        If [Check_jboxv1]() Then
            Me.pnl_LocalDB.Visible = True
        Else
            Me.pnl_Select_JboxV1File.Location = Me.pnl_LocalDB.Location
            Me.pnl_Select_JboxV1File.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Runs no query; True only if Open succeeds, and any exception (server down, login rejected,
    ''' database missing, timeout) gives False.
    ''' </summary>
    Private Function [Check_jboxv1]() As System.Boolean
        'boxv1情報データベースの状態をチェックする
        'Ｖ１データベースがあればそのまま利用

        Dim b1 As Boolean = False
        Dim s1 As String
        Dim Sqlc4 As SqlClient.SqlConnection = Nothing
        Dim Sqlm4 As SqlClient.SqlCommand

        Try
            Sqlc4 = New SqlClient.SqlConnection([Sql_Cons_jboxv1_1])
            Sqlc4.Open()
            Sqlc4.Close()
            Sqlc4.Dispose()
            b1 = True
        Catch ex As Exception
            If Not IsNothing(Sqlc4) Then
                Sqlc4.Close()
                Sqlc4.Dispose()
            End If
        End Try

        Return b1
    End Function

    ''' <summary>
    ''' Works in two phases: it opens the path as a ZipFile only to validate it, then streams the
    ''' entries. Only the first non-directory entry is extracted to the temp file. An archive with
    ''' no file entries returns False and writes nothing. Read or decryption errors during the copy
    ''' also return False, possibly leaving a partly written temp file.
    ''' </summary>
    Private Function [ReadJboxV1_BackupFile]() As Boolean
        '情報ＢＯＸＶ１のバックアップファイルを読み込み，
        'jboxv1のディレクトリにファイルを作成する
        Dim WorkBlock(WorkBlockSize) As Byte
        Dim ReadLen As Integer
        Dim BackupFilename As String
        Dim FStream1 As FileStream = Nothing
        Dim ZStream1 As Zip.ZipInputStream = Nothing
        Dim ZFile1 As Zip.ZipFile
        Dim EtMeta1 As Zip.ZipEntry

        Dim ReturnB As Boolean = False              'デフォルトは失敗

        '既存のバックアップファイルではないときはエラー
        BackupFilename = Me.JboxV5R1_Filename.Text
        Try
            ' An unreadable or non-zip file fails here, before any file under DbPath is touched.
            ZFile1 = New Zip.ZipFile([BackupFilename])
            ZFile1.Close()
            ZFile1 = Nothing
        Catch ex As Exception
            Return ReturnB
        End Try

        Try
        FStream1 = New FileStream([BackupFilename], System.IO.FileMode.Open, _
                                 System.IO.FileAccess.Read, System.IO.FileShare.Read)
        ZStream1 = New Zip.ZipInputStream(FStream1)
        ZStream1.Password = JboxV1_PassWord

        Do
            EtMeta1 = ZStream1.GetNextEntry()
            ' End of entries without a file entry; the streams are closed and cleared so the
            ' Finally block does not close them again, and ReturnB stays False.
            If EtMeta1 Is Nothing Then
                ZStream1.Close()
                ZStream1 = Nothing
                FStream1.Close()
                FStream1 = Nothing
                Exit Do
            End If
            If Not EtMeta1.IsDirectory Then
                Dim FStreamOut1 As FileStream
                FStreamOut1 = New FileStream(Me.DbPath & "\" & JboxV1_tmpFile, FileMode.Create, _
                                    FileAccess.Write, FileShare.Write)
                Try
                Do
                    ' Read returns 0 at the end of the current entry's data, which ends the copy.
                    ReadLen = ZStream1.Read(WorkBlock, 0, WorkBlock.Length)
                    If ReadLen <= 0 Then Exit Do
                    FStreamOut1.Write(WorkBlock, 0, ReadLen)
                Loop
                Finally
                FStreamOut1.Close()
                End Try
                FStreamOut1 = Nothing
                ZStream1.Close()
                ZStream1 = Nothing
                FStream1.Close()
                FStream1 = Nothing

                ReturnB = True                              '成功
                ' Later entries are ignored once one file has been extracted.
                Exit Do
            End If
        Loop
        Catch ex As Exception
            ReturnB = False
        Finally
            ' Closes only the streams the loop left open, which happens after an exception.
            If ZStream1 IsNot Nothing Then ZStream1.Close()
            If FStream1 IsNot Nothing Then FStream1.Close()
        End Try

        Return ReturnB
    End Function

    ''' <summary>
    ''' Shared pattern of the four wrapper methods: start a helper with a mode argument, block until
    ''' it exits, then parse the first line of its .res file. Only the process's own exit code is
    ''' ignored. ExitCodeReadLine starts at -1, so a missing file or non-numeric text (CInt throws
    ''' and the exception is swallowed) counts as failure; only 0 returns True.
    ''' </summary>
    Private Function [JboxV1_RemoveV1DB]() As System.Boolean
        '既存のＪｂｏｘＶ１データベースを削除する
        Dim proc1 As System.Diagnostics.Process
        Dim SRead1 As StreamReader = Nothing
        Dim ExitCodeReadLine As Integer = -1            'パラメータエラー
        Dim ReadLine As String

        proc1 = System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbRemover.exe", "JboxV5DbRemove")
        ' Blocks the UI thread until the helper ends; ConvGo0 has already disabled the form.
        proc1.WaitForExit()
        proc1.Dispose()

        'resファイルからExitCodeを読みだす
        Try
            SRead1 = New StreamReader(Me.DbPath & "\" & RsFileRm)
            ReadLine = SRead1.ReadLine()
            ExitCodeReadLine = CInt(ReadLine)
        Catch ex As Exception

        Finally
            If SRead1 IsNot Nothing Then SRead1.Close()
        End Try

        If ExitCodeReadLine = 0 Then                    '正常終了
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern as JboxV1_RemoveV1DB, reading the status from RsFilemk.
    ''' </summary>
    Private Function [JboxV1_CreateV1DB]() As System.Boolean
        'ＪｂｏｘＶ１データベースを作成する
        Dim proc1 As System.Diagnostics.Process
        Dim SRead1 As StreamReader = Nothing
        Dim ExitCodeReadLine As Integer = -1            'パラメータエラー
        Dim ReadLine As String

        proc1 = System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "IxreZo.exe", "JboxV5DbMake")
        proc1.WaitForExit()
        proc1.Dispose()

        'resファイルからExitCodeを読みだす
        Try
            SRead1 = New StreamReader(Me.DbPath & "\" & RsFilemk)
            ReadLine = SRead1.ReadLine()
            ExitCodeReadLine = CInt(ReadLine)
        Catch ex As Exception

        Finally
            If SRead1 IsNot Nothing Then SRead1.Close()
        End Try

        If ExitCodeReadLine = 0 Then                    '正常終了
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern; the parsed status is also kept in Restore_boxV1_ExitCode for the failure
    ''' message.
    ''' </summary>
    Private Function JboxV1_ResoreV1DB() As System.Boolean

        Dim proc1 As System.Diagnostics.Process
        Dim SRead1 As StreamReader = Nothing
        Dim ExitCodeReadLine As Integer = -1            'パラメータエラー
        Dim ReadLine As String

        proc1 = System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbLoader.exe", "RestoreV5R1")
        proc1.WaitForExit()
        proc1.Dispose()

        'resファイルからExitCodeを読みだす
        Try
            SRead1 = New StreamReader(Me.DbPath & "\" & RsFileLd)
            ReadLine = SRead1.ReadLine()
            ExitCodeReadLine = CInt(ReadLine)
        Catch ex As Exception

        Finally
            If SRead1 IsNot Nothing Then SRead1.Close()
        End Try

        Restore_boxV1_ExitCode = ExitCodeReadLine

        If ExitCodeReadLine = 0 Then                    '正常終了
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same pattern; the status is kept in Convert_boxV1_ExitCode, where ConvGo0 treats 3
    ''' differently from other failures.
    ''' </summary>
    Private Function [JboxV5DbConvR1]() As System.Boolean

        Dim proc1 As System.Diagnostics.Process
        Dim SRead1 As StreamReader = Nothing
        Dim ExitCodeReadLine As Integer = -1            'パラメータエラー
        Dim ReadLine As String

        proc1 = System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbConvR1.exe", "ConvertV5R1")
        proc1.WaitForExit()
        proc1.Dispose()

        'resファイルからExitCodeを読みだす
        Try
            SRead1 = New StreamReader(Me.DbPath & "\" & RsFileCv)          'resファイルは変換exeからの返り値
            ReadLine = SRead1.ReadLine()
            ExitCodeReadLine = CInt(ReadLine)
        Catch ex As Exception

        Finally
            If SRead1 IsNot Nothing Then SRead1.Close()
        End Try

        Convert_boxV1_ExitCode = ExitCodeReadLine

        If ExitCodeReadLine = 0 Then                    '正常終了
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The helper takes no argument and writes four lines: the ID and name from the restored data,
    ''' then the ID and name from the current database. Equal IDs return True without a prompt, and
    ''' so does a file that cannot be opened, because all four values stay empty. Different IDs ask
    ''' the user, and No returns False.
    ''' </summary>
    Private Function [JboxV1V2_CheckId]() As System.Boolean
        Dim proc1 As System.Diagnostics.Process
        Dim SRead1 As StreamReader = Nothing
        Dim ExitCodeReadLine As Integer = -1            'パラメータエラー
        Dim idFromJbox As String = ""
        Dim nameFromJbox As String = ""
        Dim idFromSQL As String = ""
        Dim nameFromSQl As String = ""
        Dim msg1 As String
        Dim ReturnB As Boolean = True

        proc1 = System.Diagnostics.Process.Start(SystemVarStruct.ApplicationPath & "JboxV5DbCompId.exe")
        proc1.WaitForExit()
        proc1.Dispose()

        'JboxV1V2Id.resから学校Idと学校名を読みだす
        Try
            SRead1 = New StreamReader(Me.DbPath & "\" & RsFileId)
            idFromJbox = SRead1.ReadLine()
            nameFromJbox = SRead1.ReadLine()
            idFromSQL = SRead1.ReadLine()
            nameFromSQl = SRead1.ReadLine()
        Catch ex As Exception

        Finally
            If SRead1 IsNot Nothing Then SRead1.Close()
        End Try

        ' Only the IDs are compared; the names appear just in the prompt.
        If idFromJbox <> idFromSQL Then         'もしも違うids

            msg1 = "変換元のデータは「" & idFromJbox & "：" & nameFromJbox & "」です。" & vbCrLf & _
                    "現在のデータベース「" & idFromSQL & "：" & nameFromSQl & "」に上書き変換しますか？"
            If MsgBox(msg1, MsgBoxStyle.YesNo, "変換確認") = MsgBoxResult.No Then
                ReturnB = False
            End If
        End If

        Return ReturnB
    End Function


    ''' <summary>
    ''' Nothing is deleted here: on Yes it only swaps the delete confirmation panel for the file
    ''' selection panel. The actual removal happens later in ConvGo0. On No the checkbox is cleared,
    ''' so it must be ticked again.
    ''' </summary>
    Private Sub bt_ConvStart1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConvStart1.Click
        '現在のデータベースを削除してvver5r1を作成するに変更したとき

        'チェックされていないときエラー
        If Me.cb_JboxV1_Remove.Checked Then
            If MsgBox("本当に「情報BOXV5R1」のデータベースを削除していいですか？", MsgBoxStyle.YesNo, "データベース削除確認") = MsgBoxResult.Yes Then
                Me.pnl_LocalDB.Visible = False
                Me.pnl_Select_JboxV1File.Location = Me.pnl_LocalDB.Location
                Me.pnl_Select_JboxV1File.Visible = True
            Else
                Me.cb_JboxV1_Remove.Checked = False
            End If
        Else
            MsgBox("「情報BOXV5R1のデータを削除してデータ変換を行う」をチェックしてボタンを押して下さい。" & vbCrLf & _
                    "ボタンを押して時点で「情報BOXV5R1」のデータは削除され元に戻せなくなります。", , _
                    "データ削除確認")
        End If
    End Sub

    ''' <summary>
    ''' Runs whether ConvGo0 succeeded or not, then hides the top menu form and disposes this form.
    ''' </summary>
    Private Sub bt_ConvStart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ConvStart2.Click

        ConvGo0()

        SystemVarStruct.MenuTopForm.Visible = False             '戻った時
        Me.Dispose()                                            '戻った時
    End Sub

    ''' <summary>
    ''' Code 0 means success; each failing step sets its own code and jumps to ConvEnd3. Extraction
    ''' runs first, so a bad archive stops before any database step. The ID check runs before the
    ''' conversion helper, so the user can still abort at that point.
    ''' </summary>
    Private Sub ConvGo0()
        Dim Code As Integer = 0

        ' Disabling the form stops further clicks while the helpers run synchronously on the UI
        ' thread.
        Me.Enabled = False

        If Not [ReadJboxV1_BackupFile]() Then   '読み込み失敗ならエラー
            Code = 1
            GoTo ConvEnd3
        End If

        ' Lets pending UI messages run and waits 250 ms before the next helper starts.
        Application.DoEvents()
        System.Threading.Thread.Sleep(250)
        Application.DoEvents()

        If Not [JboxV1_RemoveV1DB]() Then   'データベース削除に失敗
            Code = 2
            GoTo ConvEnd3
        End If

        '既存のjboxv1データベースを削除してデータベースを作成し直す
        '既存のjboxv1データベース削除
        Application.DoEvents()
        System.Threading.Thread.Sleep(250)
        Application.DoEvents()

        If Not [JboxV1_CreateV1DB]() Then   'データベース作成に失敗
            Code = 3
            GoTo ConvEnd3
        End If

        '利用できるＪｂｏｘＶ１のバックアップファイルが選択されたときデータベースに読み込む
        Application.DoEvents()
        System.Threading.Thread.Sleep(250)
        Application.DoEvents()
        If Not [JboxV1_ResoreV1DB]() Then   '復元失敗
            Code = 4
            GoTo ConvEnd3
        End If

        ' 復元後に学校Ｆ名が一致するか確認
        Application.DoEvents()
        System.Threading.Thread.Sleep(250)
        Application.DoEvents()
        If Not [JboxV1V2_CheckId]() Then    '復元時に学校Ｆ名が相違
            Code = 6
            GoTo ConvEnd3
        End If

        'データベースを変換する
        'データベースが作成されている状態です

        If Not [JboxV5DbConvR1]() Then      '変換失敗

            ' For example, a convert .res holding "3" gives Code 9 and the interrupted message;
            ' any other failure, including an unreadable file, gives Code 5.
            If Me.Convert_boxV1_ExitCode = 3 Then   '学校Ｆ名が相違した
                Code = 9
                GoTo ConvEnd3
            End If

            Code = 5
            GoTo ConvEnd3
        End If

        Application.DoEvents()
        System.Threading.Thread.Sleep(250)
        Application.DoEvents()

' Reached on every path, including success, so the V1 database removal helper always runs here;
' its result is ignored.
ConvEnd3:
        JboxV1_RemoveV1DB()     'もし作成された場合にデータベースを削除

        Me.Enabled = True

        ' Case Else covers Code 0. For Code 4 the restore status is appended; for example, status
        ' 7 shows "[ステータス：7]".
        Select Case Code
            Case 1
                MsgBox("バックアップファイルの展開に失敗しました。", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 2
                MsgBox("情報ＢＯＸＶ５Ｒ１データベース削除に失敗しました。", , _
                         "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 3
                MsgBox("情報ＢＯＸＶ５Ｒ１データベース作成に失敗しました。", , _
                         "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 4
                MsgBox("バックアップファイルの復元に失敗しました。" & _
                            "[ステータス：" & Me.Restore_boxV1_ExitCode.ToString() & "]", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 5
                MsgBox("データ変換中にエラーが発生しました。", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 6
                MsgBox("学校ＩＤ相違でデータ変換を中断しました。", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
            Case 9
                MsgBox("データ変換を中断しました。", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
            Case Else
                MsgBox("データ変換か完了しました。", , _
                       "情報ＢＯＸＶ５Ｒ１データ変換")
        End Select

    End Sub

    ''' <summary>
    ''' Closes this form by disposing it, without changing the menu form's visibility.
    ''' </summary>
    Private Sub Sys713Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys713Menu08.Click
        Me.Dispose()
    End Sub

End Class

Imports System.Web.HttpUtility
Imports Microsoft.Win32
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading


Public Class ZenviVex

#Region " Windows フォーム デザイナで生成されたコード "

    Public Shared Sub Main()
        Application.Run(New ZenviVex)
    End Sub
    ''' <summary>
    ''' Init2 runs during construction and decides the run mode. Index 0 of GetCommandLineArgs is
    ''' the executable path, so a first real argument of "test" sets TestMode. Otherwise, unless
    ''' SyncMeCheckOff returns True, it tries to take a named mutex so that only one instance runs.
    ''' </summary>
    Private Sub Init2()

        Dim gotMutex2 As Boolean
        Dim param() As String

        param = Environment.GetCommandLineArgs

        If param.Length > 1 AndAlso param(1) = "test" Then
            TestMode = True
        Else
            If SyncMeCheckOff() = False Then
                ' Static keeps this mutex object alive with the form instance, so a held mutex
                ' stays owned. gotMutex2 comes back False when a mutex of that name already
                ' existed, and in that case this instance does not get ownership.
                Static myMutex2 As New Mutex(True, "JboxDBSync_XXXX", gotMutex2)
                If gotMutex2 = False Then
                    ' Form_Load reads exec_err later and skips DBSync_main. It still runs
                    ' DbSyncWaitOn and DbSyncWaitOff around that point.
                    exec_err = True
                    Exit Sub
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Init2 is called after InitializeComponent, so TestMode and exec_err are set before Form_Load
    ''' reads them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。
        Init2()

    End Sub

#End Region

    Dim bColseFlag As Boolean '画面終了フラグ

    ''' <summary>
    ''' Form_Load does the whole job once, then disposes the form unless test_on1 is True. The
    ''' buttons below can only be used when the form stays open.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        bColseFlag = False

        Try


            If TestMode Then

                ' VB's And does not short-circuit, so all six setup functions run even if an
                ' earlier one returns False. The test starts only when every one of them reports
                ' success.
                If MakeLogFile() And MakeStatusDir() And MakeTempDir() And GetServerName() And SetDbConnectionString() And GetNetParameter() Then

                    GoTest()

                Else

                    MsgBox("環境エラー")

                End If

            Else

                If SyncExec Then

                    If test_on6 Then

                        MsgBox("GetDbSyncSize() Go")

                    End If

                    ' GetDbSyncSize and CvStrConvCheck run before the environment setup below.
                    ' When test_on6 is set, a message box is shown before and after each stage as
                    ' a step trace.
                    GetDbSyncSize()


                    If test_on6 Then

                        MsgBox("CvStrConvCheck() Go")

                    End If

                    CvStrConvCheck()

                    If test_on6 Then

                        MsgBox("CvStrConvCheck() Fin")

                    End If


                    ' This uses the same non-short-circuit And as the test branch, so each setup
                    ' step runs and all must succeed.
                    If MakeLogFile() And MakeStatusDir() And MakeTempDir() And GetServerName() And SetDbConnectionString() And GetNetParameter() Then

                        If test_on6 Then

                            MsgBox("DbSyncWaitOn() go")

                        End If


                        ' DbSyncWaitOn must succeed before any sync. The matching DbSyncWaitOff
                        ' call is reached only on this path, and it is skipped by the test_run
                        ' exit and by any exception.
                        If DbSyncWaitOn() Then

                            If test_on5 Then

                                ' The backslash operator is integer division, so a count of 2550
                                ' becomes 25 and any count below 100 becomes 0.
                                SyncCount_d01_code = SyncCount_d01_code \ 100
                                SyncCount_m05_code = SyncCount_m05_code \ 100
                                SyncCount_j23_code = SyncCount_j23_code \ 100
                                SyncCount_m30_code = SyncCount_m30_code \ 100

                                SyncCount_d01_data = SyncCount_d01_data \ 100
                                SyncCount_m05_data = SyncCount_m05_data \ 100
                                SyncCount_m30_data = SyncCount_m30_data \ 100
                                SyncCount_m31_data = SyncCount_m31_data \ 100

                            End If

                            If test_on9 Then

                                TimeDBSync_d01 = TimeDBSync_d01 \ 100
                                TimeDBSync_m05 = TimeDBSync_m05 \ 100
                                TimeDBSync_m30 = TimeDBSync_m30 \ 100
                                TimeDBSync_m31 = TimeDBSync_m31 \ 100

                            End If



                            ' The j23 data count copies the m30 data count after any scaling
                            ' above, so it follows test_on5 as well.
                            SyncCount_j23_data = SyncCount_m30_data

                            ' Init_fin is set before the test_run check, so it is True even when
                            ' the sync itself is skipped.
                            Init_fin = True


                            If test_run Then

                                Exit Sub

                            End If

                            If exec_err Then

                                If test_on6 Then

                                    MsgBox("exec_err")

                                End If

                            Else

                                If test_on6 Then

                                    MsgBox("DBSync_main() go")

                                End If


                                DBSync_main()

                            End If

                            DbSyncWaitOff()

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            ' Any exception from the steps above lands here and is written to the trace listeners.
            ' Form_Load then still reaches the dispose step.
            System.Diagnostics.Trace.TraceError(ex.ToString())
            Dim match As Match = Regex.Match(ex.Message, "SyncStatus")
            If match.Success Then
            End If

        End Try

        If test_on1 = False Then Me.Dispose()

    End Sub

    ''' <summary>
    ''' DBSync_main syncs only when Get_Control_Flag leaves SyncFlag_m30 set. CheckNewDbSync returns
    ''' a code that picks a table and mode: 1/2 pick m05, 3/4 pick m31, 5/6 pick m30 and 7/8 pick
    ''' d01, each with mode 1 or 2. Codes 11/13/15/17 run the same four tables with mode 3. For
    ''' example, code 6 calls DBSync_m30(2).
    ''' </summary>
    Private Sub DBSync_main()
        Dim Ret3 As String
        Dim Ret2 As String


        Get_Control_Flag()

        'm30,d01 の同期の制御
        If SyncFlag_m30 Then
            'm30,d01 の同期は 表示されているDBを同期している時のみ同期を行う(1)
            If test_on6 Then
                MsgBox("Reset_m30_control_list_str() go")
            End If


            Reset_m30_control_list_str()

            If test_on6 Then
                MsgBox("CheckNewDbSync() go")
            End If

            Select Case CheckNewDbSync()

                Case 0

                    If test_on6 Then
                        MsgBox("Case 0")
                    End If

                    ' For code 0, CheckModDbSync names a table. Both "m05" and "m31" run
                    ' DBSync_m05 and then DBSync_m31 in mode 0. Any other name falls back to
                    ' CheckRRcv, which is dispatched the same way; if that also matches nothing,
                    ' no sync runs.
                    Ret2 = CheckModDbSync()
                    If Ret2 = "m05" Then
                        'm05 <-> m31

                        DBSync_m05(0)
                        DBSync_m31(0)


                    ElseIf Ret2 = "m31" Then
                        'm31 <-> m05
                        DBSync_m05(0)
                        DBSync_m31(0)
                    ElseIf Ret2 = "m30" Then
                        'm30 <-> d01, j23
                        DBSync_m30(0)
                    ElseIf Ret2 = "d01" Then
                        'd01 <-> m30, j23
                        DBSync_d01(0)
                    Else

                        Ret3 = CheckRRcv()
                        If Ret3 = "m05" Then
                            'm05 <-> m31
                            DBSync_m05(0)
                            DBSync_m31(0)
                        ElseIf Ret3 = "m31" Then
                            'm31 <-> m05
                            DBSync_m05(0)
                            DBSync_m31(0)
                        ElseIf Ret3 = "m30" Then
                            'm30 <-> d01, j23
                            DBSync_m30(0)
                        ElseIf Ret3 = "d01" Then
                            'd01 <-> m30, j23
                            DBSync_d01(0)
                        End If

                    End If
                Case 1
                    DBSync_m05(1)
                Case 2
                    DBSync_m05(2)
                Case 3
                    DBSync_m31(1)
                Case 4
                    DBSync_m31(2)
                Case 5
                    DBSync_m30(1)
                Case 6
                    DBSync_m30(2)
                Case 7
                    DBSync_d01(1)
                Case 8
                    DBSync_d01(2)
                Case 11
                    DBSync_m05(3)
                Case 13
                    DBSync_m31(3)
                Case 15
                    DBSync_m30(3)
                Case 17
                    DBSync_d01(3)

                ' A code not listed above, such as 9 or 12, calls SyncTimeSet instead of any sync.
                Case Else

                    SyncTimeSet()

            End Select

        End If


    End Sub


    ''' <summary>
    ''' These handlers run single stages by hand, with mode 0 for the Go buttons.
    ''' </summary>
    Private Sub bt_MakeDummy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_MakeDummy.Click

        MakeDummy()

    End Sub

    Private Sub bt_Go_m05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Go_m05.Click

        DBSync_m05(0)

    End Sub

    Private Sub bt_SyncOn_m05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SyncOn_m05.Click

        SyncOn_m05_FlagSet()

    End Sub

    Private Sub bt_Go_m30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Go_m30.Click

        DBSync_m30(0)

    End Sub

    Private Sub bt_SyncOn_m30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SyncOn_m30.Click

        SyncOn_m30_FlagSet()

    End Sub

    Private Sub bt_Init_m30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Init_m30.Click

        Reset_m30_control_list_str()

    End Sub

    Private Sub bt_Go_m31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Go_m31.Click

        DBSync_m31(0)

    End Sub

    Private Sub bt_SyncOn_m31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SyncOn_m31.Click

        SyncOn_m31_FlagSet()

    End Sub

    Private Sub bt_Go_d01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Go_d01.Click

        DBSync_d01(0)

    End Sub

    Private Sub bt_SyncOn_d01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SyncOn_d01.Click

        SyncOn_d01_FlagSet()

    End Sub

    ''' <summary>
    ''' This overwrites fn_step2 with "Non". fn_step2 is empty until GoTest sets the paths, so this
    ''' call must come after that assignment.
    ''' </summary>
    Public Sub xx_Status_d01_non()

        File.Delete(fn_step2)
        Dim fs As StreamWriter = File.CreateText(fn_step2)
        fs.WriteLine("Non")
        fs.Close()

    End Sub

    ''' <summary>
    ''' These status file paths are filled in by GoTest under the startup folder. dt_dummy holds the
    ''' downloaded test payload as text.
    ''' </summary>
    Dim fn_step1 As String = ""
    Dim fn_step2 As String = ""
    Dim fn_fnsh1 As String = ""
    Dim fn_dummy As String = ""
    Dim dt_dummy As String = ""
    Dim TestSyncDmmyUri As String = "http://d.sync-server.example/dbsync4/Dummy__512KB.txt"
    Dim TestSyncSendUri As String = "http://d.sync-server.example/dbsync4/dbsync4_m30_91.php"

    ''' <summary>
    ''' GoTest writes step1 "Start", downloads the payload, reads it, writes step2 "Start" and
    ''' sends. The result goes to fnsh1 as "Sync Ok" or an "Error 10/11/12" message, and the payload
    ''' file is deleted at the end in every case.
    ''' </summary>
    Private Sub GoTest()

        Dim ErCd As Integer = 0

        ' These repeat setup calls that Form_Load's test branch has already made.
        GetServerName()
        SetDbConnectionString()
        GetNetParameter()

        fn_step1 = Application.StartupPath & "\" & "DbSync4_test_step1.txt"
        fn_step2 = Application.StartupPath & "\" & "DbSync4_test_step2.txt"
        fn_fnsh1 = Application.StartupPath & "\" & "DbSync4_test_fnsh1.txt"
        fn_dummy = Application.StartupPath & "\" & "Dummy__512KB.txt"

        ' step2 is rewritten and then removed, so it only exists again after the payload has been
        ' read.
        xx_Status_d01_non()

        DeleteFile(fn_fnsh1)
        DeleteFile(fn_step2)

        ' MakeFile2 leaves an existing step1 file untouched, so its first "Start" content is kept
        ' across runs.
        MakeFile2(fn_step1, "Start")

        If GetTestData512k() Then

            If ReadTestData512k() Then

                MakeFile2(fn_step2, "Start")

                If TestSend_2MB(ErCd) Then

                    MakeFile(fn_fnsh1, "Sync Ok")

                Else

                    MsgBox("同期データの送信ができません。" & vbCrLf & "ネットワーク環境の確認をお願いします。", MsgBoxStyle.OKOnly, "同期テスト")
                    MakeFile(fn_fnsh1, "Error 12 同期データの送信ができません。ネットワーク環境の確認をお願いします。")

                End If

            Else

                MsgBox("テスト用データが読み込みできません。" & vbCrLf & "インストール環境の確認をお願いします。", MsgBoxStyle.OKOnly, "同期テスト")
                MakeFile(fn_fnsh1, "Error 11 テスト用データが読み込みできません。インストール環境の確認をお願いします。")

            End If

        Else

            ' GetTestData512k has already shown the message box, so only the status file is
            ' written here.
            MakeFile(fn_fnsh1, "Error 10 テスト用データがダウンロードできません。ネットワークの確認をお願いします。")

        End If

        DeleteFile(fn_dummy)

    End Sub

    ''' <summary>
    ''' The return value starts as True. Both the payload file and its "w"-suffixed twin are cleared
    ''' first. A False download result or any exception shows a message and returns False.
    ''' </summary>
    Private Function GetTestData512k() As Boolean

        GetTestData512k = True

        DeleteFile(fn_dummy)
        DeleteFile(fn_dummy & "w")

        Try

            If Server_IO_Download(TestSyncDmmyUri & "?" & "ID=" & db_m13_code, fn_dummy) = False Then
                MsgBox("テスト用データがダウンロードできません。" & vbCrLf & "ネットワークの確認をお願いします。", MsgBoxStyle.OKOnly, "同期テスト")
                Return False
            End If

        Catch ex As Exception

            MsgBox("テスト用データがダウンロードできません。" & vbCrLf & "ネットワークの確認をお願いします。", MsgBoxStyle.OKOnly, "同期テスト")
            Return False

        End Try


    End Function

    ''' <summary>
    ''' The whole payload file is read as UTF-8 into dt_dummy. Any failure, such as a missing file,
    ''' returns False.
    ''' </summary>
    Private Function ReadTestData512k() As Boolean
        Try
            '読み込むファイルのパスを指定する
            Dim fileName As String = fn_dummy
            'ファイルをすべて読み込み、閉じる
            Dim sr As New StreamReader(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
            dt_dummy = sr.ReadToEnd()
            sr.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The file is overwritten, not appended, with msg plus CRLF, and its creation time is set to
    ''' now. Any exception is ignored, so callers get no sign of failure.
    ''' </summary>
    Public Sub MakeFile(ByVal fn As String, ByVal msg As String)


        Try : Dim fs As New StreamWriter(fn, False)
            fs.Write(msg & vbCrLf)
            fs.Close()

            File.SetCreationTime(fn, Now())

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The file is written only when it does not exist, so an existing file keeps its earlier
    ''' content and timestamp.
    ''' </summary>
    Public Sub MakeFile2(ByVal fn As String, ByVal msg As String)

        If File.Exists(fn) = False Then
            MakeFile(fn, msg)
        End If

    End Sub

    ''' <summary>
    ''' A missing file is not an error, and exceptions during deletion are ignored.
    ''' </summary>
    Public Sub DeleteFile(ByVal fn As String)
        Try
            If File.Exists(fn) Then
                File.Delete(fn)
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' The request carries the account, server, database and client fields plus four copies of the
    ''' payload. A 512 KB file therefore gives about 2 MB of data.
    ''' </summary>
    Private Function TestSend_2MB(ByRef ErCd As Integer) As Boolean

        Dim ret As String = ""
        Dim send_str As String
        Dim match As Match

        ErCd = 0

        MakeFile2(fn_step2, "Start")

        send_str = "?ID=" & UrlEncode(db_m13_code) _
                    & "&PW=" & UrlEncode(db_m13_password) _
                    & "&SV=" & UrlEncode(DB_Server) _
                    & "&DB=" & UrlEncode(DB_Name) _
                    & "&PC=" & Cl_NAME _
                    & "&IP=" & UrlEncode(Cl_IP) _
                    & "&M30D=" & dt_dummy _
                    & "&M30E=" & dt_dummy _
                    & "&M30F=" & dt_dummy _
                    & "&M30G=" & dt_dummy


        ' send_str is passed as the second argument. The ID and IW values travel only in the URI.
        ret = Server_IO_application(TestSyncSendUri & "?ID=" & db_m13_code & "&IW=9999999999", send_str)

        ' The pattern skips whitespace after <BODY> and captures the rest of that line. For
        ' example, "<BODY>\r\n Sync Sm\r\n" yields "Sync Sm". With no <BODY> tag, the raw response
        ' is compared as is.
        match = Regex.Match(ret, "<BODY>[\r\n\s]*([^\r\n]*)")

        If match.Success Then ret = match.Groups(1).ToString

        ' "Sync Sm" is the only success reply. "Sync Ng" maps to 10, "Sync Er" to 11, and anything
        ' else to 12.
        If ret = "Sync Sm" Then
            ErCd = 0
            Return True
        ElseIf ret = "Sync Ng" Then
            ErCd = 10
            Return False
        ElseIf ret = "Sync Er" Then
            ErCd = 11
            Return False
        Else
            ErCd = 12
            Return False
        End If

    End Function

    Private Sub bt_Sync_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Sync.Click
        Me.Cursor = Cursors.Hand

        ' The hand cursor stays on while the full dispatch in DBSync_main runs.
        DBSync_main()
        Me.Cursor = Cursors.Default

    End Sub

    '同期サイズ確認ボタン
    Private Sub DbSyncSizeCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DbSyncSizeCheck.Click
        GetDbSyncSize()
        l_DbSyncSize.Text = "同期サイズ= " & SyncBolckSize.ToString
        ' DoEvents lets the label repaint right away after GetDbSyncSize sets SyncBolckSize.
        Application.DoEvents()
    End Sub
End Class

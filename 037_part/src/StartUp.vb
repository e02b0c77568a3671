' Starts the application. main uses a named mutex to allow only one instance, checks the run mode
' and loads the configuration. It then runs the StartUp splash form as a first message loop. The
' splash's Shown handler does the startup work: it moves sound files, reloads the configuration,
' builds the connection string, and checks the database server, its tables and the school ID and
' password. Any failure sets MainWinGo to False. Only when MainWinGo is still True does main run
' LoginWin as a second message loop.
Imports JboxV5R2_Recover
Imports JboxV5R2_Lib
Imports JboxV5R2_RunVar
Imports JboxV5R2_ConfigIO

''' <summary>起動準備 StartUp class
''' MainClass
''' </summary>
''' <remarks></remarks>
Public Class StartUp

    ''' <summary>起動 StartUp class</summary>
    Public Shared StartUpWin As StartUp

    ''' <summary>起動 Login window</summary>
    Public MainWin As LoginWin

    ''' <summary>起動 Login window go flag</summary>
    Public MainWinGo As Boolean = True
    ''' <summary>
    ''' Passed ByRef to CheckDB_SV, which sets it True before any test and hands it to the
    ''' ID/password check.
    ''' </summary>
    Public MainIdPwInput As Boolean = False
    ''' <summary>
    ''' Upper bound of the retry loop in CheckDB_SV. Counting starts at 2 because the first test
    ''' runs before the loop, so there are at most 29 further tests.
    ''' </summary>
    Private DbConnectRetry As Integer = 30

    Private Shared created_Jbox_XXXX As Boolean
    ''' <summary>
    ''' Asks for initial ownership of a named mutex. created_Jbox_XXXX is True only when this
    ''' process created it, and main uses that to refuse a second instance.
    ''' </summary>
    Private Shared _mutex As New System.Threading.Mutex(True, "Jbox_XXXX", created_Jbox_XXXX)

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() を呼び出した後で初期化を追加します。
    End Sub

#Region "StartUp"
    ''' <summary>起動 Subroutine
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()> _
    Public Shared Sub main()
        Dim CmsLineArgs() As String = System.Environment.GetCommandLineArgs()
        Dim ip As Integer = 1

        StartUpWin = New StartUp
        'ランモード検査
        If CheckRunMode(CmsLineArgs, CmsLineArgs.Length, created_Jbox_XXXX) = False Then Exit Sub
        If created_Jbox_XXXX = False Then
            MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Config.xml読み込みと変数初期位置設定
        ConfigVarInit()
        LoadConfig()

        SystemVarStruct.LoginUserFlagInit()

        ' Blocks until StartUp_Load closes the splash. MainWinGo then tells whether startup passed
        ' every check.
        Application.Run(StartUpWin)
        If StartUpWin.MainWinGo = False Then Exit Sub
        SqlLog.SQL_Con_Message("情報ＢＯＸ起動")

        StartUpWin.MainWin = New LoginWin
        ' MenuTopForm is assigned before LoginWin's message loop starts running.
        SystemVarStruct.MenuTopForm = StartUpWin.MainWin.MenuTopUc
        Application.Run(StartUpWin.MainWin)
    End Sub

#End Region

    ''' <summary>ファイル移動 </summary>
    Private Sub MoveSoundFile()
        Dim fi As IO.FileInfo
        Dim di As IO.DirectoryInfo
        Dim fis() As IO.FileInfo
        Dim exten As String
        Dim AppCompName As String
        Dim Sound_ph As String
        Dim Sound_ex As String
        ' Both folders sit next to the startup folder. For a startup folder X\exe, files move from
        ' X\bin to X\sound.
        Sound_ph = IO.Path.GetDirectoryName(Application.StartupPath) & "\sound"
        Sound_ex = IO.Path.GetDirectoryName(Application.StartupPath) & "\bin"

        ' Any error, such as a missing bin folder, ends the scan without a message, and startup
        ' continues.
        Try
            If Not IO.Directory.Exists(Sound_ph) Then
                MkDir(Sound_ph)
            End If
            di = New IO.DirectoryInfo(Sound_ex)
            fis = di.GetFiles

            For Each fi In fis
                ' Only .wav and .mid files are moved, with the extension compared in lower case.
                ' Names of four characters or fewer are skipped.
                If fi.Name.Length > 4 Then
                    AppCompName = IO.Path.GetFileNameWithoutExtension(fi.Name)
                    exten = IO.Path.GetExtension(fi.Name).ToLower
                    Select Case exten
                        Case ".wav"
                            '通常のデータ
                            MoveSoundFile1(Sound_ex, Sound_ph, fi.Name)

                        Case ".mid"
                            '通常のデータ
                            MoveSoundFile1(Sound_ex, Sound_ph, fi.Name)

                    End Select
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>ファイル移動１ </summary>
    Private Sub MoveSoundFile1(ByVal Sound_ex As String, ByVal Sound_ph As String, ByVal FileName As String)
        Try
            ' An existing file of the same name is deleted first because File.Move fails when the
            ' destination exists. An error on one file is swallowed, and the remaining files are
            ' still tried.
            If IO.File.Exists(Sound_ph & "\" & FileName) Then
                IO.File.Delete(Sound_ph & "\" & FileName)
            End If
            IO.File.Move(Sound_ex & "\" & FileName, Sound_ph & "\" & FileName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>クライアントの日付チェック</summary>
    Private Function CheckCliebtDate() As Boolean
        Dim Now86400 As Date
        Dim db_accessDay_no As Date
        Dim db_accessDay_kokyuu As Date

        Now86400 = Now
        ' Fetches the two access dates. The function returns True on every path, so StartUp_Load
        ' never stops at this check.
        MSDE_DBIO.Get_db_accessDay(db_accessDay_no, db_accessDay_kokyuu)
        Return True
    End Function

#Region " メッセージ・起動チェック "
    ''' <summary>StartUp Load </summary>
    Private Sub StartUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim JboxV5R2_BootErr_DB As JboxV5R2_BootErr_DB
        Dim err_v2toR2 As Boolean = False

        ' Runs once the splash is on screen, so it stays up while all the work runs inside this
        ' handler (under Mono a form is not mapped until its Load handler returns).
        StartUpWin.Visible = True
        '文字変換準備
        CvIMEv1.CvStrConvCheck()
        ' Problems with sound files never stop startup, because MoveSoundFile swallows its errors.
        MoveSoundFile()

        'config.xmlのチェック
        StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（設定ファイル読込中）"
        Application.DoEvents()
        ' main already called LoadConfig; it is read again here, and a False result abandons
        ' startup.
        If LoadConfig() = False Then
            ' MainWinGo set to False makes main skip LoginWin after the splash's message loop
            ' returns.
            MainWinGo = False
            Application.Exit()
        Else

            '接続文字列作成
            DB_Sql_Cons = DbConnectionString()

            'DB接続チェック
            StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（データベース確認中）"
            Application.DoEvents()
            ' CheckDB_SV writes retry progress into StartMsg and may show dialogs before
            ' returning.
            If CheckDB_SV(MainIdPwInput, StartUpWin.StartMsg) = False Then
                MainWinGo = False
                Application.Exit()
            Else

                '接続チェック後の作業 データベーステーブル類の追加更新
                StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（データベース更新中）"

                Application.DoEvents()
                'm15修復　ないものは作る
                JboxV5R2_Recover.Remake_m15(err_v2toR2)
                If IO.File.Exists(Application.StartupPath & "\DbConnectErr.txt") Then
                    err_v2toR2 = True
                End If
                If err_v2toR2 Then
                    ' The boot-error dialog runs modally with the current connection string, and
                    ' startup is abandoned whatever the user does in it.
                    JboxV5R2_BootErr_DB = New JboxV5R2_BootErr_DB(DB_Sql_Cons)
                    JboxV5R2_BootErr_DB.ShowDialog()
                    JboxV5R2_BootErr_DB.Dispose()
                    MainWinGo = False
                    Application.Exit()
                ElseIf CheckCliebtDate() = False Then
                    MainWinGo = False
                    Application.Exit()
                End If
            End If
        End If

        ' Reached on every path. Application.Exit does not leave this handler, so the remaining
        ' lines still run. Closing the splash ends the first Application.Run.
        ' No DoEvents between hiding and closing: under Mono it would take the quit message that
        ' Application.Exit posted, and this Application.Run would then never return.
        StartUpWin.Visible = False
        StartUpWin.Close()
    End Sub

#End Region

    ''' <summary>
    ''' サーバーは応答するがデータベースにテーブルがない（SqlSetup01 直後）ときは、起動時データベース
    ''' エラーの初期化（テーブル作成と空データの復元）を開いて True を返す。起動はそこで終える。
    ''' </summary>
    Private Function NewDbBootErr() As Boolean
        ' The string is rebuilt from the current configuration because DbSelect may have changed
        ' the settings between calls.
        DB_Sql_Cons = DbConnectionString()
        Using SqlCon As New SqlClient.SqlConnection(DB_Sql_Cons)
            Try
                SqlCon.Open()
                ' Any user table, or any error while opening or querying, returns False so that
                ' the normal checks continue. Only a server that answers and has zero user tables
                ' reaches the dialog.
                If CInt(New SqlClient.SqlCommand("SELECT COUNT(*) FROM sysobjects WHERE xtype='U'", SqlCon).ExecuteScalar()) > 0 Then Return False
            Catch ex As Exception
                Return False
            End Try
        End Using
        ' The dialog is always followed by True, which CheckDB_SV turns into an abandoned startup.
        Using w As New JboxV5R2_BootErr_DB(DB_Sql_Cons) : w.ShowDialog() : End Using
        Return True
    End Function

    ''' <summary>サーバーの存在チェック </summary>
    Private Function CheckDB_SV(ByRef MainIdPwInput As Boolean, ByRef msg As Label) As Boolean
        Dim idx As Integer = 0
        Dim i As Integer
        Dim hint_kokyuu As String = ""
        Dim JboxChkSVCan As JboxChkSVCan
        Dim DbCnTstRes As SystemVarStruct.DbCnTstRes
        Dim w_msg As String

        '2互換、２モードでない場合exeの学校コードチェックはスレーブの時
        MainIdPwInput = True
        '設定ファイルのサーバー文字列
        Dim DbServer_key As String = ConfigVar.dbServer
        ' The original splash text is kept so that each retry shows only the current count, for
        ' example (リトライ3回目), instead of piling up suffixes.
        w_msg = msg.Text

        ' An empty server string skips the retries and is treated as CanntConnect.
        If DbServer_key.Length > 0 Then
            'DBサーバーアドレスが入力されている場合はDB接続チェック 
            If NewDbBootErr() Then Return False
            DbCnTstRes = MSDE_DBIO.DbConnectionTest()
            ' Only a CanntConnect result from the first test opens the cancel dialog and
            ' retries. Any other result skips the loop.
            If DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect Then
                JboxChkSVCan = New JboxChkSVCan
                JboxChkSVCan.StartPosition = FormStartPosition.CenterParent
                ' Shown modeless so this loop keeps running. The DoEvents calls below let its
                ' cancel button be clicked.
                JboxChkSVCan.Visible = True
                ' With DbConnectRetry at 30, idx runs from 2 to 30. Each pass makes one test and
                ' then waits about ten seconds, so a full run lasts close to five minutes before
                ' it falls through with CanntConnect.
                For idx = 2 To DbConnectRetry
                    '中断命令を受けたかどうかチェック
                    Application.DoEvents()
                    If JboxChkSVCan.CanFlag Then Exit For

                    DbCnTstRes = MSDE_DBIO.DbConnectionTest()

                    If DbCnTstRes = SystemVarStruct.DbCnTstRes.OK Then Exit For

                    '中断命令を受けたかどうかチェック
                    Application.DoEvents()
                    If JboxChkSVCan.CanFlag Then Exit For

                    msg.Text = w_msg & vbCrLf & " (リトライ" & idx.ToString & "回目)"
                    Application.DoEvents()
                    If JboxChkSVCan.CanFlag Then Exit For

                    '1秒程度停止
                    'CPU負荷軽減対応
                    For i = 1 To 10
                        Threading.Thread.Sleep(1000) 'SLEEP
                        Application.DoEvents()
                        If JboxChkSVCan.CanFlag Then
                            Exit For
                        End If
                    Next i

                Next
                ' The dialog is hidden and disposed however the retry loop ended.
                JboxChkSVCan.Visible = False
                JboxChkSVCan.Dispose()
            End If
        Else
            'データベースサーバーが未指定ならデータベースチェックでエラー処理へ
            DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect
        End If

        '設定フォルダにデータが入っているときの判定
        If DbCnTstRes <> SystemVarStruct.DbCnTstRes.OK Then
            ' Also reached after a cancel, because cancelling leaves DbCnTstRes unchanged. The
            ' loop ends only on a CanntConnect from DbSelect or an OK from the test.
            Do
                ' MSDE　TO　SqlServer対応
                ' データベース有無の判定
                If MSDE_DBIO.DbSelect(msg) = SystemVarStruct.DbCnTstRes.CanntConnect Then
                    DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect
                    Exit Do
                End If
                ' Checked on every pass, so a server that answers but has no user tables opens
                ' initialization and aborts startup.
                If NewDbBootErr() Then Return False
                '設定フォルダにデータがある状態でDB接続チェック
                DbCnTstRes = MSDE_DBIO.DbConnectionTest()

                If DbCnTstRes = SystemVarStruct.DbCnTstRes.OK Then
                    '接続成功
                    DB_Sql_Cons = DbConnectionString()
                    Exit Do
                End If
            Loop
        End If

        '要求した結果がだめな場合
        If DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect Then
            ' In try mode the user may clear TryMode, save the configuration and restart. Both
            ' answers return False and end this startup.
            If TryModeFlag Then
                If MsgBox("練習モードのデータベースが見つかりません。" &
                    vbCrLf & "練習モードを解除して再起動しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "情報ＢＯＸ起動") = MsgBoxResult.Yes Then

                    ConfigVar.TryMode = ""
                    SaveConfig()
                    JboxV5R2_Restart("")
                    '起動中止
                    Return False
                Else
                    MsgBox("データベース接続がキャンセルたれたため、" &
                        "情報ＢＯＸが起動できません。", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")
                    '起動中止
                    Return False
                End If
            Else
                MsgBox("データベース接続がキャンセルたれたため、" &
                    "情報ＢＯＸが起動できません。", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")
                '起動中止
                Return False
            End If
        End If

        '学校名、パスワードを指定する必要のないシステムの場合、以降の学校ID、学校パスワードのチェックは無視する。
        '今のところ「病院システム」のみ該当
        '指定する必要の無いシステムIDをコレクション配列に追加していく
        '病院の場合学校ＩＤを持たない

        If MSDE_DBIO.in_gakkouid.Length > 0 Then
            ' Runs only when a school ID is set, and repeats until the ID/password test gives
            ' something other than CanntConnect.
            Do
                DbCnTstRes = MSDE_DBIO.DbConnectionTestIDPW(MSDE_DBIO.in_gakkouid, MSDE_DBIO.in_gakkoupw, hint_kokyuu, MainIdPwInput)
                If DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect Then
                    ' The hint shows only the last three characters of hint_kokyuu, as filled in
                    ' by DbConnectionTestIDPW.
                    MsgBox("データベースに設定されている「学校コード」または「パスワード」と異なるため、" &
                        "情報ＢＯＸが起動できません。" &
                         vbCrLf &
                         "　　　学校コードヒント「" &
                            Strings.Right(hint_kokyuu, 3) & "」", MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")

                    ' A CanntConnect result aborts startup. Any other result repeats the ID and
                    ' password test.
                    If MSDE_DBIO.DbIdPw() = SystemVarStruct.DbCnTstRes.CanntConnect Then
                        DbCnTstRes = SystemVarStruct.DbCnTstRes.CanntConnect
                        Return False
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If

        'id,Pw正常
        SystemVarStruct.DB_ServerConnectable = True


        'データベースチェック完了後の後始末が必要な場合

        If DbServer_key <> ConfigVar.dbServer Then
            'MSDE　TO　SqlServer対応
            Return CreateConfig()
        End If

        ' Reached when the server setting is unchanged. If the checks above changed
        ' ConfigVar.dbServer, CreateConfig's result is returned instead.
        Return True
    End Function

End Class

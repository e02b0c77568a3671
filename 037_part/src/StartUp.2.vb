' Starts the application. main allows a single running instance through a named mutex, loads
' settings and runs StartUp as a splash window whose Load handler does all the startup checks and
' then closes it. If those checks leave MainWinGo True, main then runs LoginWin as a second
' message loop. CheckDB_SV decides whether startup may continue. It retries the connection behind
' a cancellable JboxChkSVCan window, falls back to an interactive server selection loop, then
' checks the school ID and password. If the server setting changed, it rewrites the configuration.
Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports JboxV5R2_BootErr
Imports JboxV5R2_DBSelect
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_ConfigIO.JboxV5R2_MsgBox_YesNo
Imports JboxV5R2_ConfigIO.JboxV5R2_DownLoadDialog
Imports JboxV5R2_ConfigIO.JboxV5R2_TryMode_Mark
Imports JboxV5R2_Lib
Imports JboxV5R2_DB
Imports JboxV5R2_DBIO
Imports JboxV5R2_Recover



Public Class StartUp

    Public Shared StartUpWin As StartUp

    Shared created_Jbox_XXXX As Boolean
    ''' <summary>
    ''' Initial ownership is requested. created_Jbox_XXXX comes back False when the named mutex
    ''' already exists, and main uses that flag to refuse a second launch.
    ''' </summary>
    Shared _mutex As New System.Threading.Mutex(True,
         "Jbox_XXXX", created_Jbox_XXXX)

    '//プロセスのエントリーポイント
    <STAThread()> _
    Public Shared Sub main()
        '//プログラムを起動

        '//起動時引数取得
        Dim bufargv As String() = System.Environment.GetCommandLineArgs()

        Dim argc As Integer = 1

        StartUpWin = New StartUp

        ' The mutex creation flag is passed along too, and startup is attempted only when
        ' CheckRunMode returns True.
        If JboxV5R2_RunVar.CheckRunMode(bufargv, bufargv.Length, created_Jbox_XXXX) = True Then

            '多重起動防止
            If created_Jbox_XXXX = False Then
                '二重起動の場合はエラーメッセージを表示して修了
                MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", "多重起動エラー", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            Else
                '初期設定
                ConfigVarInit()
                ' The result is not checked here. StartUp_Load calls LoadConfig again and aborts
                ' startup if it fails.
                LoadConfig()

                Call SystemVarStruct.LoginUserFlagInit()

                ' Run blocks until the splash window closes. Every failure path in StartUp_Load
                ' sets MainWinGo to False first, so the login window is not opened after a failed
                ' check.
                System.Windows.Forms.Application.Run(StartUpWin)
                If StartUpWin.MainWinGo = True Then
                    StartUpWin.MainWin = New LoginWin
                    ' MenuTopForm is assigned before the login window's message loop starts, so
                    ' code running under that loop can reach it.
                    SystemVarStruct.MenuTopForm = StartUpWin.MainWin.MenuTopUc
                    System.Windows.Forms.Application.Run(StartUpWin.MainWin)
                End If

            End If
        End If

    End Sub

    Private Sub Init2()
        '初期設定

    End Sub

    Private Sub Fin2()
        '終了処理

    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    '== データベースの更新状況をチェック =======

    Private Function CheckCliebtDate() As Boolean
        Dim jdDate As Date
        Dim FirstSvcDay As Date
        Dim MachineDate As Date

        MachineDate = Now

        Call MSDE_DBIO.Get_db_accessDay(jdDate, FirstSvcDay)

        CheckCliebtDate = True
    End Function

    '== 開始画面を表示 ========================

    Public MainWin As LoginWin
    ''' <summary>
    ''' Starts True and is cleared by each abort path in StartUp_Load. main reads it after the
    ''' splash loop ends.
    ''' </summary>
    Public MainWinGo As Boolean = True
    ''' <summary>
    ''' Passed by reference to CheckDB_SV, which sets it True before the ID and password check can
    ''' change it.
    ''' </summary>
    Public MainIdPwInput As Boolean = False

    Private Sub StartUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rc As Boolean
        Dim StartUpErrBox As JboxV5R2_BootErr_DB
        Dim updateMode As Boolean = False

        StartUpWin.Visible = True
        StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（設定ファイル読込中）"
        ' Lets the progress text repaint before the blocking configuration and database work
        ' begins.
        Application.DoEvents()

        '== 設定情報の読み込み

        '一般設定読込
        If LoadConfig() = False Then
            MainWinGo = False
            Call Application.Exit()
        Else

            '接続文字列
            DB_Sql_Cons = JboxV5R2_Lib.DbConnectionString()

            '== データベース確認

            StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（データベース確認中）"
            Application.DoEvents()

            ' May show dialogs, wait up to about 90 seconds for the server, or restart the
            ' program. False means startup must stop.
            rc = CheckDB_SV(MainIdPwInput, StartUpWin.StartMsg)

            If rc = False Then
                MainWinGo = False
                Call Application.Exit()
            Else

                '== データベース更新

                StartUpWin.StartMsg.Text = "起動中" & vbCrLf & "（データベース更新中）"
                Application.DoEvents()

                '保護者ID４桁手動変更があるため、起動時にも更新判定を入れる。
                'db_todoke[m15]データはエクスポートされるため処理継続。

                'Recover可能かどうかの判定
                JboxV5R2_Recover.Remake_m15(updateMode)
                ' Remake_m15 reports through updateMode. When it is True, the database error
                ' dialog is shown and startup ends without opening the login window.
                If updateMode = True Then
                    StartUpErrBox = New JboxV5R2_BootErr_DB(DB_Sql_Cons)
                    StartUpErrBox.ShowDialog()
                    MainWinGo = False
                    Call Application.Exit()
                ElseIf CheckCliebtDate() = False Then
                    MainWinGo = False
                    Call Application.Exit()
                End If
            End If
        End If

        ' Closing the form ends the Run call in main on every path, so main then decides whether
        ' to open LoginWin.
        StartUpWin.Visible = False
        Application.DoEvents()

        '起動中ウィンドウクローズ
        StartUpWin.Close()
    End Sub

    ''' <summary>
    ''' Retry attempts run with the counter from 2 to this value: with 10 that is 9 attempts after
    ''' the first test, each followed by up to ten one-second waits.
    ''' </summary>
    Private DbConnectRetry As Integer = 10

    Private Function CheckDB_SV(ByRef MainIdPwInput As Boolean, ByRef msg As Label) As Boolean
        Dim CanChkSV As JboxChkSVCan
        Dim ChkIdPwCount As Integer
        Dim Loopcount As Integer = 0
        Dim dbServer_Old As String
        Dim msgOld As String

        Dim MemoHint As String = ""

        MainIdPwInput = True

        dbServer_Old = JboxV5R2_ConfigIO.ConfigVar.dbServer
        msgOld = msg.Text

        Dim ls_ret As SystemVarStruct.DbCnTstRes

        ' An empty server setting skips the automatic test and is treated as NoData, which leads
        ' straight to the manual selection loop.
        If dbServer_Old.Length > 0 Then

            ls_ret = MSDE_DBIO.DbConnectionTest()
            ' Only a NoData result starts the cancellable retries. Any other non-success result
            ' goes directly to manual selection.
            If ls_ret = SystemVarStruct.DbCnTstRes.NoData Then

                CanChkSV = New JboxChkSVCan

                CanChkSV.StartPosition = FormStartPosition.CenterParent
                CanChkSV.Visible = True

                For Loopcount = 2 To DbConnectRetry

                    Application.DoEvents()
                    ' CanFlag is checked between every step, so a cancel click takes effect within
                    ' about one second.
                    If CanChkSV.CanFlag = True Then
                        Exit For
                    End If

                    ls_ret = MSDE_DBIO.DbConnectionTest()
                    If ls_ret = SystemVarStruct.DbCnTstRes.Success Then
                        Exit For
                    End If

                    Application.DoEvents()
                    If CanChkSV.CanFlag = True Then
                        Exit For
                    End If
                    ' Example: on the third pass Loopcount is 3, so the message shows the old text
                    ' followed by " (リトライ3回目)".
                    msg.Text = msgOld + vbCrLf + " (リトライ" + Loopcount.ToString + "回目)"

                    Application.DoEvents()
                    If CanChkSV.CanFlag = True Then
                        Exit For
                    End If

                    ' Sleeping in one-second slices with DoEvents keeps the cancel button
                    ' responsive during the wait between attempts.
                    For ChkIdPwCount = 1 To 10
                        System.Threading.Thread.Sleep(1000)
                        Application.DoEvents()
                        If CanChkSV.CanFlag = True Then
                            Exit For
                        End If
                    Next

                Next

                CanChkSV.Visible = False
                CanChkSV.Dispose()

            End If
        Else
            ls_ret = SystemVarStruct.DbCnTstRes.NoData

        End If

        ' Repeats until the connection test succeeds or DbSelect returns NoData, which is taken as
        ' the user giving up. After a success the connection string is rebuilt from the updated
        ' settings.
        If ls_ret <> SystemVarStruct.DbCnTstRes.Success Then
            Do While True
                If MSDE_DBIO.DbSelect(msg) = SystemVarStruct.DbCnTstRes.NoData Then
                    ls_ret = SystemVarStruct.DbCnTstRes.NoData
                    Exit Do
                End If
                ls_ret = MSDE_DBIO.DbConnectionTest()
                If ls_ret = SystemVarStruct.DbCnTstRes.Success Then
                    DB_Sql_Cons = JboxV5R2_Lib.DbConnectionString()
                    Exit Do
                End If
            Loop

        End If

        ' NoData at this point means the connection was abandoned. In trial mode the user may
        ' clear TryMode, save it and restart instead.
        If ls_ret = SystemVarStruct.DbCnTstRes.NoData Then
            If TryModeFlag Then
                If MsgBox("練習モードのデータベースが見つかりません。" & vbCrLf & "練習モードを解除して再起動しますか？", _
                    MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "情報ＢＯＸ起動") = MsgBoxResult.Yes Then

                    ConfigVar.TryMode = ""
                    '練習モード解除
                    Call SaveConfig()

                    JboxV5R2_Restart("")
                    Return False

                Else
                    MsgBox("データベース接続がキャンセルたれたため、情報ＢＯＸが起動できません。", _
                    MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")
                    Return False
                End If
            Else
                MsgBox("データベース接続がキャンセルたれたため、情報ＢＯＸが起動できません。", _
                 MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")
                Return False
            End If
        End If

        ' The ID and password check runs only when a school ID is held. On a mismatch it shows the
        ' last three characters of MemoHint as a hint and asks again through DbIdPw, and NoData
        ' from that ends startup.
        If MSDE_DBIO.in_gakkouid.Length > 0 Then
            Do While True
                ls_ret = MSDE_DBIO.DbConnectionTestIDPW(MSDE_DBIO.in_gakkouid, MSDE_DBIO.in_gakkoupw, MemoHint, MainIdPwInput)

                If ls_ret = SystemVarStruct.DbCnTstRes.NoData Then

                    MsgBox("データベースに設定されている「学校コード」または「パスワード」と異なるため、情報ＢＯＸが起動できません。" + vbCrLf + "　　　" + "学校コードヒント「" + Microsoft.VisualBasic.Right(MemoHint, 3) + "」", _
                    MsgBoxStyle.OkOnly, "情報ＢＯＸ起動")

                    If MSDE_DBIO.DbIdPw() = SystemVarStruct.DbCnTstRes.NoData Then
                        ls_ret = SystemVarStruct.DbCnTstRes.NoData
                        Return False
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If

        ' Set only after both the connection and the ID check have passed.
        SystemVarStruct.DB_ServerConnectable = True

        ' The configuration file is rewritten only when server selection changed dbServer from the
        ' value read at entry.
        If dbServer_Old <> JboxV5R2_ConfigIO.ConfigVar.dbServer Then

            JboxV5R2_ConfigIO.CreateConfig()

        End If

        Return True

    End Function

End Class

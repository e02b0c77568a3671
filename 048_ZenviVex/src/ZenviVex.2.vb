' Runs a one-shot database synchronization on startup and then disposes the form. The constructor
' calls Init2, which uses a named mutex to detect another running instance and records that in
' exec_err. Form_Load prepares the log, status and temp directories, the server name, the
' connection string and network parameters, optionally scales counts and times down for test
' modes, and calls DBSync_main unless test_run or exec_err is set. DBSync_main reads control flags
' and dispatches to one of the per-table DBSync_ routines, which the buttons also call directly.
Imports ZenviVex.ZenviVex_Lib3_d01
Imports ZenviVex.ZenviVex_Lib3_m05
Imports ZenviVex.ZenviVex_Lib3_m30
Imports ZenviVex.ZenviVex_Lib3_m31

Public Class ZenviVex
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub

    Private Sub Init2()
        Dim createdNew As Boolean

        ' When SyncMeCheckOff returns True, the mutex is never created, so exec_err stays
        ' unchanged and the duplicate-instance check is skipped.
        If SyncMeCheckOff() = True Then
            Exit Sub
        End If
        ' A Static local keeps the mutex referenced for the life of this instance, so ownership
        ' taken here is held. createdNew comes back False when another process already created the
        ' same name.
        Static mutex As Threading.Mutex = New Threading.Mutex(True, "JboxDBSync_XXXX", _
              createdNew)

        ' Setting exec_err does not stop Form_Load's setup. It only blocks DBSync_main just before
        ' it would run.
        If createdNew = False Then
            exec_err = True
        End If
    End Sub

    Private bColseFlag As Boolean

    Private Sub Form_Load(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles MyBase.Load

        bColseFlag = False

        ' When SyncExec is False, the form is disposed before any files, directories or connection
        ' settings are prepared.
        If SyncExec = False Then
            Me.Dispose()
            Exit Sub
        End If

        ' The non-short-circuit And makes all six setup functions run even if an earlier one
        ' fails. The whole expression is False if any one of them returns False.
        If (MakeLogFile() And MakeStatusDir() And MakeTempDir() And GetServerName() _
            And SetDbConnectionString() And GetNetParameter()) = False Then
            Me.Dispose()
            Exit Sub
        End If

        ' Integer division by 100 shrinks each count for test runs. For example, 2500 becomes 25
        ' and 99 becomes 0.
        If test_on5 = True Then
            SyncCount_d01_code = SyncCount_d01_code \ 100
            SyncCount_m05_code = SyncCount_m05_code \ 100
            SyncCount_j23_code = SyncCount_j23_code \ 100
            SyncCount_m30_code = SyncCount_m30_code \ 100

            SyncCount_d01_data = SyncCount_d01_data \ 100
            SyncCount_m05_data = SyncCount_m05_data \ 100
            SyncCount_m30_data = SyncCount_m30_data \ 100
            SyncCount_m31_data = SyncCount_m31_data \ 100

        End If
        If test_on9 = True Then
            TimeDBSync_d01 = TimeDBSync_d01 \ 100
            TimeDBSync_m05 = TimeDBSync_m05 \ 100
            TimeDBSync_m30 = TimeDBSync_m30 \ 100
            TimeDBSync_m31 = TimeDBSync_m31 \ 100
        End If
        ' The j23 data count is copied after any scaling, so it always equals the m30 data count.
        SyncCount_j23_data = SyncCount_m30_data
        Init_fin = True

        ' Returning here skips Dispose, so the form stays open and the buttons can drive each sync
        ' by hand.
        If test_run = True Then
            Exit Sub
        End If
        If exec_err Then
            Me.Dispose()
            Exit Sub
        End If
        DBSync_main()

        Me.Dispose()

    End Sub

    Private Sub DBSync_main()
        Dim fname As String
        Dim ret As String

        Get_Control_Flag()

        If SyncFlag_m30 Then

            'DB更新チェックを先行するか判断しています。
            Reset_m30_control_list_str()
            ' A result of 0 defers to CheckModDbSync and then CheckRRcv. Results 1 to 8 call the
            ' per-table routines with argument 1 or 2, and 11, 13, 15 and 17 call them with 3. Any
            ' other value only calls SyncTimeSet.
            Dim rslt As Int16 = CheckNewDbSync()


            Select Case rslt
                Case 0
                    fname = CheckModDbSync()
                    ' A result of "m05" or "m31" runs both tables in the same order, m05 first and
                    ' then m31.
                    If fname = "m05" Then
                        DBSync_m05(0)
                        DBSync_m31(0)
                    ElseIf fname = "m31" Then
                        DBSync_m05(0)
                        DBSync_m31(0)
                    ElseIf fname = "m30" Then
                        DBSync_m30(0)
                    ElseIf fname = "d01" Then
                        DBSync_d01(0)
                    Else
                        ' CheckRRcv is consulted only when CheckModDbSync names none of the four
                        ' tables. If it names none either, no sync runs.
                        ret = CheckRRcv()
                        If ret = "m05" Then
                            DBSync_m05(0)
                            DBSync_m31(0)
                        ElseIf ret = "m31" Then
                            DBSync_m05(0)
                            DBSync_m31(0)
                        ElseIf ret = "m30" Then
                            DBSync_m30(0)
                        ElseIf ret = "d01" Then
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
                Case Else
                    SyncTimeSet()
            End Select
        End If

        Return

    End Sub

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

    Private Sub bt_DeleteSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_DeleteSync.Click
    End Sub

    Private Sub bt_CheckNewDb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_CheckNewDb.Click
    End Sub

    Private Sub bt_Sync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Sync.Click

        ' The Finally block restores the default cursor even if DBSync_main throws.
        Me.Cursor = Cursors.WaitCursor

        Try
            DBSync_main()
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class

' Prepares database rows and installed files while the application initialises. The two update
' routines each show a caller-supplied message in a status label and pump the message loop. They
' then run fixed UPDATE statements over an open SqlConnection and finally set the label to "更新中".
' The move routines rename staged files next to the executable into data folders through
' InstallMove, which replaces any existing target. A 100 ms timer shows a JboxV5R2_InitCan window
' only after a message has stayed unchanged for MsgControl_Time ticks; SkipFrm_Init must run
' before SkipFrm_SetMessage, and SkipFrm_Fin stops the timer and disposes the window.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.IO

Partial Public Module JboxV5R2_Init
    '/********************************************************************************************/
    '/* 関数名称 : mod_01701_m09_color()                                                         */
    '/* 機能説明 : m09_colorテーブル　ＩＮＩＴ処理                                              */
    '/* 返り値　 : なし                                                                          */
    '/********************************************************************************************/
    Private Sub mod_01701_m09_color(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)
        ' Fills in RGB values for named rows of m09_color. Every statement matches only rows whose
        ' three components are all still 0, so a colour that has already been set is left alone
        ' and running the routine again changes nothing. Names not listed keep their values.
        Dim SqlCom As SqlCommand
        Dim command As String


        ' The label is set before DoEvents so the form repaints the message before the blocking
        ' SQL calls start.
        ststus_msg.Text = msg
        Application.DoEvents()

        ' An exception in any statement ends the remaining updates and is reported in a message
        ' box. Statements already run stay applied, because no transaction is used.
        Try
            ' Example: a row named 赤 holding 0,0,0 becomes 237,28,36, while a 赤 row holding any
            ' non-zero component is not matched. Each command is disposed after it runs, and a new
            ' one is created for the next statement.
            command = "UPDATE m09_color SET m09_rvalue=237,m09_gvalue= 28,m09_bvalue= 36 WHERE m09_name='赤'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=242,m09_gvalue=101,m09_bvalue= 34 WHERE m09_name='橙'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=102,m09_gvalue=  0,m09_bvalue= 51 WHERE m09_name='えんじ' AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=158,m09_gvalue= 17,m09_bvalue=101 WHERE m09_name='牡丹'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=240,m09_gvalue=110,m09_bvalue=170 WHERE m09_name='桃'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()
            command = "UPDATE m09_color SET m09_rvalue=246,m09_gvalue=150,m09_bvalue=121 WHERE m09_name='桜'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=255,m09_gvalue=242,m09_bvalue=  0 WHERE m09_name='黄'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=102,m09_gvalue= 45,m09_bvalue=145 WHERE m09_name='紫'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue= 29,m09_gvalue= 30,m09_bvalue= 85 WHERE m09_name='紺'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue= 46,m09_gvalue= 49,m09_bvalue=146 WHERE m09_name='群青'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=  0,m09_gvalue=114,m09_bvalue=188 WHERE m09_name='青'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=  0,m09_gvalue=174,m09_bvalue=239 WHERE m09_name='空'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=  0,m09_gvalue=136,m09_bvalue=109 WHERE m09_name='若葉'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=  0,m09_gvalue=166,m09_bvalue= 81 WHERE m09_name='緑'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=141,m09_gvalue=198,m09_bvalue= 63 WHERE m09_name='黄緑'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=140,m09_gvalue= 98,m09_bvalue= 57 WHERE m09_name='茶'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=115,m09_gvalue= 99,m09_bvalue= 87 WHERE m09_name='焦茶'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=129,m09_gvalue=129,m09_bvalue=129 WHERE m09_name='灰色'   AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m09_color SET m09_rvalue=255,m09_gvalue=255,m09_bvalue=255 WHERE m09_name='白'     AND  m09_rvalue = 0 AND m09_gvalue = 0 AND m09_bvalue = 0"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

        Catch ex As Exception
            ' The exception is not rethrown, so the caller goes on to its next step just as after
            ' success.
            MsgBox(ex.Message)
        End Try
        ' Replaces the step-specific message with a general in-progress text once the step ends,
        ' whether it succeeded or not.
        ststus_msg.Text = "更新中"

    End Sub
    '/********************************************************************************************/
    '/* 関数名称 : mod_01801_m18_authoperate()                                                   */
    '/* 機能説明 : m18_authoperateテーブル　ＩＮＩＴ処理                                        */
    '/* 返り値　 : なし                                                                          */
    '/********************************************************************************************/
    Private Sub mod_01801_m18_authoperate(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)
        ' Moves m18_counter36 onto a fixed set of steps with strict range bounds, so exact values
        ' 1, 5, 10, 20, 50, 100, 500 and 1000 are never matched and stay as they are. A value
        ' strictly inside a range is moved to that range's target; for example 37 lies in 20 < x <
        ' 50 and becomes 20, and 3000 becomes 1000.
        Dim SqlCom As SqlCommand
        Dim command As String


        ststus_msg.Text = msg
        Application.DoEvents()

        Try
            ' This runs first and turns values below 1 into 20. No later range includes 20 itself,
            ' and every later target sits outside the ranges that follow it, so no value is moved
            ' twice whatever the order of execution after this line.
            command = "UPDATE m18_authoperate SET m18_counter36=   20 WHERE                          m18_counter36 <    1"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' Values 2, 3 and 4 are raised to 5 rather than lowered, unlike the ranges below,
            ' which all move values down to their lower bound.
            command = "UPDATE m18_authoperate SET m18_counter36=    5 WHERE    1 < m18_counter36 AND m18_counter36 <    5"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=    5 WHERE    5 < m18_counter36 AND m18_counter36 <   10"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=   10 WHERE   10 < m18_counter36 AND m18_counter36 <   20"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=   20 WHERE   20 < m18_counter36 AND m18_counter36 <   50"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=   50 WHERE   50 < m18_counter36 AND m18_counter36 <  100"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=  100 WHERE  100 < m18_counter36 AND m18_counter36 <  500"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            command = "UPDATE m18_authoperate SET m18_counter36=  500 WHERE  500 < m18_counter36 AND m18_counter36 < 1000"
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

            ' The range is open-ended, so every value above 1000 is capped at 1000.
            command = "UPDATE m18_authoperate SET m18_counter36= 1000 WHERE 1000 < m18_counter36                         "
            SqlCom = New SqlCommand(command, SQL_Con)
            SqlCom.ExecuteNonQuery()
            SqlCom.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ststus_msg.Text = "更新中"

    End Sub

    Public Sub move_XLS()

        Dim di_in As IO.DirectoryInfo
        Dim fiCs As IO.FileInfo() '取得ファイル一覧 
        Dim Extension As String
        Dim WFileName As String
        Dim foldering As String = "" '動作フォルダ（実行モジュールが有る場所）
        Dim out_folder As String = "" '出力フォルダ

        ' Paths are built relative to the executable folder, so the data folder is a sibling of
        ' it.
        foldering = Application.StartupPath
        out_folder = foldering + "\..\Data\Xls"
        di_in = New DirectoryInfo(foldering) '操作対象 
        fiCs = di_in.GetFiles()
        ' Only the top level of the startup folder is scanned. Names of five characters or fewer
        ' are skipped, so "a.xls" stays while "ab.xls" is moved.
        For Each fiC As IO.FileInfo In fiCs
            If fiC.Name.Length > 5 Then
                WFileName = Path.GetFileNameWithoutExtension(fiC.Name)
                Extension = Path.GetExtension(fiC.Name)
                ' The extension test uses =, which is case-sensitive under the default binary
                ' comparison, so ".XLS" is not matched. Both .xl_ and .xls are moved and saved
                ' with a .xls extension, so a staged "book.xl_" replaces any "book.xls" already in
                ' the Xls folder.
                If Extension = ".xl_" Or Extension = ".xls" Then
                    ' File.Move throws if the Xls folder does not exist, and nothing in this
                    ' routine catches it.
                    InstallMove(foldering + "\" + fiC.Name, out_folder + "\" + WFileName + ".xls")
                End If
            End If
        Next
    End Sub
    Public Sub move_Image001()

        Dim di_in As IO.DirectoryInfo
        Dim fiCs As IO.FileInfo() '取得ファイル一覧 
        Dim Extension As String
        Dim WFileName As String
        Dim foldering As String = "" '動作フォルダ（実行モジュールが有る場所）
        Dim out_folder As String = "" '出力フォルダ

        foldering = Application.StartupPath
        ' Works like move_XLS, but moves only .gi_ files and saves them with a .gif extension. A
        ' .gif file lying in the startup folder is left where it is.
        out_folder = foldering + "\..\Data\Image001"

        di_in = New DirectoryInfo(foldering) '操作対象 
        fiCs = di_in.GetFiles()
        For Each fiC As IO.FileInfo In fiCs
            If fiC.Name.Length > 5 Then
                WFileName = Path.GetFileNameWithoutExtension(fiC.Name)
                Extension = Path.GetExtension(fiC.Name)
                If Extension = ".gi_" Then
                    InstallMove(foldering + "\" + fiC.Name, out_folder + "\" + WFileName + ".gif")
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' File.Move throws when the destination exists, so an existing target is deleted first to give
    ''' overwrite behaviour. A missing source file still makes the move throw.
    ''' </summary>
    Public Sub InstallMove(ByVal in_file As String, ByVal ot_file As String)

        If File.Exists(ot_file) Then
            File.Delete(ot_file)
        End If

        File.Move(in_file, ot_file)
    End Sub

    Public Sub move_JboxStartupExe()
        ' JboxStartup stages its own update as JboxStartup.eee; the launcher installs JboxStartup.es_.
        If File.Exists(Application.StartupPath + "\JboxStartup.eee") Then
            ' Any JboxStartup.es_ already present is replaced.
            InstallMove(Application.StartupPath + "\JboxStartup.eee", Application.StartupPath + "\JboxStartup.es_")
        End If
    End Sub
    ''' <summary>
    ''' Creates pn + dn when it is absent. The parts are joined without a separator, so pn must end
    ''' with a backslash or dn must start with one.
    ''' </summary>
    Private Sub mkdir_Jbox(ByVal pn As String, ByVal dn As String)

        If System.IO.Directory.Exists(pn + dn) = False Then
            MkDir(pn + dn)
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the first m42_opemenu row for the given m18 code with m40 code 5 and
    ''' m41 code 3 holds m42_validflg = 1. No row, or any other value, gives False. GetSqlInt16
    ''' requires a smallint column, and .Value on a NULL flag throws.
    ''' </summary>
    Public Function Check_m18_m17_speciallend(ByRef SQL_Con As SqlConnection, ByVal w_m18_code As Integer) As Boolean

        Dim SqlCom As SqlCommand
        Dim SqlDR As SqlDataReader
        Dim command As String
        Dim flg As Boolean

        flg = False
        ' The m18 code is bound as a parameter instead of being concatenated into the SQL text.
        command = "SELECT m42_validflg FROM m42_opemenu WHERE m42_m18_code=@m18_code AND m42_m40_code=5 AND m42_m41_code=3"
        SqlCom = New SqlCommand(command, SQL_Con)
        SqlCom.Parameters.AddWithValue("@m18_code", w_m18_code)

        SqlDR = SqlCom.ExecuteReader()
        If SqlDR.Read Then
            If SqlDR.GetSqlInt16(0).Value = 1 Then
                flg = True
            End If
        End If
        SqlDR.Close()
        SqlCom.Dispose()
        Check_m18_m17_speciallend = flg

    End Function

    'Msg表示まとめ
    Dim SkipFrm As JboxV5R2_InitCan
    ''' <summary>
    ''' MsgControl_Time is the tick count at which the window is shown. MsgControl_Count counts
    ''' ticks since the last message, and MsgControl_Work enables that counting.
    ''' </summary>
    Dim MsgControl_Time As Integer
    Dim MsgControl_Count As Integer
    Dim MsgControl_Work As Boolean
    ''' <summary>
    ''' The label is handed to the window's constructor in SkipFrm_Init and cleared there first.
    ''' </summary>
    Dim SkipFrmLb As New Label

    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread and only while messages are pumped, for
    ''' example through the DoEvents calls in the update routines.
    ''' </summary>
    Dim MsgTimer As New Timer
    ''' <summary>
    ''' Work stays False until SkipFrm_SetMessage runs, so ticks do nothing before then. Calling
    ''' this twice would attach a second handler, and each tick would then count twice.
    ''' </summary>
    Private Sub SkipFrm_Init()
        SkipFrmLb.Text = ""
        MsgControl_Count = 0
        AddHandler MsgTimer.Tick, AddressOf MsgTimerTick
        SkipFrm = New JboxV5R2_InitCan(SkipFrmLb)
        MsgTimer.Interval = 100
        MsgTimer.Enabled = True
        MsgTimer.Start()
    End Sub

    Private Sub SkipFrm_Fin()
        ' Clearing the flag first makes any tick already queued do nothing. The Tick handler stays
        ' attached after the timer stops.
        MsgControl_Work = False
        MsgTimer.Stop()
        SkipFrm.Close()
        SkipFrm.Dispose()
    End Sub

    ''' <summary>
    ''' Example with the 100 ms interval: if MsgControl_Time is 30, the window appears on the 30th
    ''' tick, about 3 s after the last message. Counting stops at MsgControl_Time + 100, so the
    ''' count stays bounded and the equality test shows the window only once per message.
    ''' </summary>
    Public Sub MsgTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        If MsgControl_Work Then
            If MsgControl_Count < MsgControl_Time + 100 Then
                MsgControl_Count = MsgControl_Count + 1
                If MsgControl_Count = MsgControl_Time Then
                    SkipFrm.Show()
                    SkipFrm.TopMost = True

                End If
            End If
        End If
    End Sub

    Private Sub SkipFrm_SetMessage(ByVal Msg As String)
        ' Restarting the count and hiding the window makes every new message wait the full delay
        ' again.
        MsgControl_Count = 0
        ' The window is hidden before its text changes, so a new message is not visible until its
        ' own delay has passed.
        SkipFrm.Hide()
        SkipFrm.InitCanSetMessage(Msg)
        MsgControl_Work = True
    End Sub


End Module

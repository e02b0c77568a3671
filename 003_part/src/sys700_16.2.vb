' Lets the user build or reset a practice-mode copy of the database on the current server, and
' switch the application between practice and normal mode. The constructor calls Init2, which
' shows the label and button that match the current mode and records the server name in NowServer.
' Every later database call uses that stored server. CheckTryDb looks up whether the practice
' database exists, and that answer decides each button's path. The two build buttons either drop
' and recreate the tables of an existing practice database or create a new one first, and then
' fill it. The mode buttons save the new mode and restart the application.
Imports System.Data.OleDb
Imports JboxV5R2_Sys700_Calendar

Public Class Sys700_16
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Captured once in Init2, so a server change made after this control opens does not affect its
    ''' database calls.
    ''' </summary>
    Dim NowServer As String = ""

    Private Sub Init2()
        Me.BringToFront()
        ' Each label pair and each button pair is stacked on one spot, so whichever one is made
        ' visible below appears in the same place.
        l_TryMode.Location = l_NormalMode.Location
        bt_NormalMode.Location = bt_TryMode.Location

        ' 練習モードラベル表示
        If TryModeFlag Then
            l_TryMode.Visible = True
            bt_NormalMode.Visible = True
        Else
            l_NormalMode.Visible = True
            bt_TryMode.Visible = True
        End If

        NowServer = JboxV5R2_ConfigIO.ConfigVar.dbServer

    End Sub

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub


#End Region

    Private Sub Sys716Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys716Menu08.Click
        ' Configuration is reloaded before the control disposes itself.
        LoadConfig()
        Me.Dispose()

    End Sub

    ' 練習モードデータベースあるか？
    Private TryModeFlagW As Boolean = False
    Private Function CheckTryDb(ByVal nsv As String, ByVal Id As String) As Boolean
        Dim con As SqlClient.SqlConnection = Nothing
        Dim com As SqlClient.SqlCommand = Nothing
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim FlgRet As Boolean = False
        Dim bw As System.Windows.Forms.Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        Me.Enabled = False

        ' Builds the name to look for, in upper case: an empty Id gives "JBOXV2_TRY", and Id "A1"
        ' gives "JBOXV2_A1_TRY".
        Dim dbName As String = "jboxv2"
        If Id.Length > 0 Then dbName &= "_" & Id
        dbName &= "_Try"
        dbName = dbName.ToUpper

        Try
            ' The connection opens against "jboxv2" only so that sp_databases can list every
            ' database on the server nsv.
            con = New SqlClient.SqlConnection(DbConnectionStringServerSa1_Exec(nsv, 5, "jboxv2")) : con.Open()
            com = New SqlClient.SqlCommand("sp_databases", con)
            dr = com.ExecuteReader()
            Do While dr.Read()
                ' Each listed name is trimmed and upper-cased before the comparison, so case and
                ' padding differences still match.
                If dr.GetSqlString(dr.GetOrdinal("database_name")).Value.Trim.ToUpper = dbName Then FlgRet = True
            Loop
            dr.Close() : dr = Nothing : com.Dispose() : com = Nothing
            con.Close() : con.Dispose() : con = Nothing

        Catch ex As Exception
            If dr Is Nothing = False Then dr.Close()
            If com Is Nothing = False Then com.Dispose()
            If con Is Nothing = False Then con.Close()
        End Try
        Cursor.Current = bw
        Me.Enabled = True
        Return FlgRet
    End Function
    ' DB初期化
    Private Sub DbRestoreTryNewData(ByVal Sql_Cons_in As String)
        Dim strPathName As String = Application.StartupPath + "\jboxV5R2_R2.29_NullDB.jzp"
        Dim TmpS As String, Lbl As Label = New Label, X As Label = New Label, p As Panel = New Panel, l As Label = New Label
        ' The global connection string is swapped so that the restore and init routines act on the
        ' practice database. It is put back afterwards.
        TmpS = JboxV5R2_ConfigIO.DB_Sql_Cons : JboxV5R2_ConfigIO.DB_Sql_Cons = Sql_Cons_in
        ' The throwaway labels and panel exist only to satisfy the parameters of the restore and
        ' init routines. They are never shown.
        If JboxV5R2_Backup.DbRestoreData(strPathName, Lbl, X) = True Then
            JboxV5R2_Init.JboxV5R2_InitSub(p, l)
            MsgBox("初期化が完了しました", MsgBoxStyle.OkOnly, "練習モードＤＢ初期化")
        End If
        JboxV5R2_ConfigIO.DB_Sql_Cons = TmpS
    End Sub
    ' 練習モードDB作成 初期化
    Private Sub bt_TryDB_make1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryDB_make1.Click
        Dim bw As Cursor = Cursor.Current
        ' The two connection strings differ only in the Boolean argument. The second is the target
        ' passed to every drop, make and restore call.
        Dim normalDb As String = JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", False, 5)
        Dim Sql_Cons_in As String = JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", True, 5)
        If CheckTryDb(NowServer, "") Then
            ' 既に練習モードDBあり
            If MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") = MsgBoxResult.Yes Then
                Cursor.Current = Cursors.WaitCursor
                Me.Enabled = False
                ' Tables are dropped before being recreated from TblSqlDef, so the following
                ' restore starts from empty tables.
                JboxV5R2_DropTableDB(Sql_Cons_in, TblSqlDef)
                JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)
                DbRestoreTryNewData(Sql_Cons_in)
                DbRestoreCopyRealData_m13(normalDb, Sql_Cons_in)
            End If
        Else
            ' 練習モードDB新規作成
            Cursor.Current = Cursors.WaitCursor
            Me.Enabled = False
            ' The database itself is created only on this branch. The make, restore and copy steps
            ' then run the same as when replacing an existing one.
            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)
            JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)
            DbRestoreTryNewData(Sql_Cons_in)
            DbRestoreCopyRealData_m13(normalDb, Sql_Cons_in)
        End If
        Cursor.Current = bw
        Me.Enabled = True
    End Sub
    ' 練習モードDB作成 本番の複製
    Private Sub bt_TryDB_make2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryDB_make2.Click
        Dim bw As Cursor = Cursor.Current
        Dim normalDb As String = JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", False, 5)
        Dim Sql_Cons_in As String = JboxV5R2_Lib.DbConnectionStringServer(NowServer, "", True, 5)

        If CheckTryDb(NowServer, "") Then
            ' 既に練習モードDBあり
            If MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") = MsgBoxResult.Yes Then
                Cursor.Current = Cursors.WaitCursor
                Me.Enabled = False
                ' Drop・Create
                JboxV5R2_DropTableDB(Sql_Cons_in, TblSqlDef)
                JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)
                ' Unlike the first button, no empty-database restore runs here. The tables are
                ' filled only by copying from the normal database.
                DbRestoreCopyRealData(normalDb, Sql_Cons_in, TblSqlDef)
            End If
        Else
            ' 新規作成
            Cursor.Current = Cursors.WaitCursor
            Me.Enabled = False
            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)
            JboxV5R2_MakeTableDB(Sql_Cons_in, TblSqlDef)
            DbRestoreCopyRealData(normalDb, Sql_Cons_in, TblSqlDef)
        End If
        Cursor.Current = bw
        Me.Enabled = True
    End Sub
    ' モード変更、元の通常モードに変更
    Private Sub bt_NormalMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_NormalMode.Click
        If MsgBox("本番モードに移行しますか。" & vbCrLf & "情報ＢＯＸの再起動が必要になります。", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "モード変更確認") = MsgBoxResult.Yes Then
            ' An empty TryMode means normal mode. The change only takes effect after the restart
            ' that follows the save.
            ConfigVar.TryMode = ""
            SaveConfig2()
            ' ソフトウエア再起動
            JboxV5R2_ConfigIO.JboxV5R2_Restart("")
        End If
    End Sub
    ' モード変更、練習モードに変更
    Private Sub bt_TryMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryMode.Click
        ' 練習モードデータベースあるか？
        If CheckTryDb(NowServer, "") = False Then
            ' Switching is refused until a practice database exists, so the restart never comes up
            ' in practice mode without its database.
            MsgBox("練習モードのＤＢが見つかりません。先に練習モードＤＢを作成して下さい。", MsgBoxStyle.OkOnly, "練習モード指定")
            Exit Sub
        End If
        If MsgBox("練習モードに移行しますか。" & vbCrLf & "情報ＢＯＸの再起動が必要になります。", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "モード変更確認") = MsgBoxResult.Yes Then
            ' This value is saved before the restart, so the restarted application starts in
            ' practice mode.
            ConfigVar.TryMode = "Try"
            SaveConfig2()
            ' ソフトウエア再起動
            JboxV5R2_ConfigIO.JboxV5R2_Restart("")
        End If
    End Sub
End Class

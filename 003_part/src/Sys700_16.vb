' Switches the application between production and practice ("Try") mode and builds the practice
' database on the configured server. The constructor shows the controls for the current mode. The
' mode buttons first check for the practice database through CheckTryDbMsg, which calls
' CheckTryDb. They then write the mode to the config and restart. The two build buttons either
' drop and recreate the practice tables, or create the database and its tables. They then fill it
' either from an empty archive plus master data or with a copy of production data. CheckTryDb
' shows a wait cursor and disables the control while it runs, and it puts both back before it
' returns or rethrows.
Imports System.Data.SqlClient

''
''練習・本番モード変更
''
Public Class Sys700_16
    Inherits System.Windows.Forms.UserControl

    Private Sub Init2()
        Me.BringToFront()   ''最前面に移動
        ' Each label and button pair is stacked at one position, so whichever one of the pair is
        ' made visible below appears in the same place.
        Me.l_TryMode.Location = Me.l_NormalMode.Location
        Me.bt_NormalMode.Location = Me.bt_TryMode.Location
        ' The server is read once, at construction, and every later existence check and connection
        ' string uses this copy.
        NowServer = ConfigVar.dbServer
        Panel2.Focus()      ''フォーカスセット

        ' In practice mode the panel with the database build buttons is hidden, so rebuilding is
        ' offered only in production mode.
        If TryModeFlag Then
            l_TryMode.Visible = True
            bt_NormalMode.Visible = True
            pnl_ModDB.Visible = False
            bt_NormalMode.Focus() ''フォーカスセット
        Else
            l_NormalMode.Visible = True
            bt_TryMode.Visible = True
            pnl_ModDB.Visible = True
            l_NormalMode.Focus() ''フォーカスセット
        End If
        ' This focus call runs last, so it overrides the earlier Focus calls in both branches.
        Me.TextBoxDummy.Focus() ''フォーカスセット

    End Sub

    Public Sub New()
        InitializeComponent()
        Init2()
    End Sub
    Private TryModeFlagW As Boolean = False
    Private NowServer As String = ""

    Private Sub Sys716Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys716Menu08.Click
        LoadConfig()            ''起動前戻す（Configファイルを読む
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the expected database name and looks for it in the sp_databases listing. For example,
    ''' Id "" gives "JBOXV2_TRY" and Id "A1" gives "JBOXV2_A1_TRY". Each listed name is trimmed and
    ''' upper-cased before the comparison, so case does not matter.
    ''' </summary>
    Private Function CheckTryDb(ByVal nsv As String, ByVal Id As String) As Boolean
        Dim SqlConnection1 As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing

        Dim dr As SqlDataReader = Nothing   ''SqlDataReaderオブジェクトの宣言
        Dim rtn As Boolean = False
        Dim DbName As String
        Dim defCursor As Cursor
        defCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor '// カーソルを待機中にする
        Me.Enabled = False
        DbName = "jboxv2"
        If Id.Length > 0 Then
            DbName += "_" & Id
        End If
        DbName += "_Try"
        DbName = DbName.ToUpper

        Try
            SqlConnection1 = New SqlConnection(DbConnectionStringServerSa1_Exec(nsv, 10, "jboxv2"))
            SqlConnection1.Open()
            cmd = New SqlCommand("sp_databases", SqlConnection1)
            dr = cmd.ExecuteReader()

            ' The loop does not stop at a match; it reads every row, and the result is True if any
            ' row matched.
            Do While dr.Read()
                ''REC存在
                If (dr.GetSqlString(dr.GetOrdinal("database_name")).Value.Trim.ToUpper = DbName) Then
                    rtn = True
                End If

            Loop
            dr.Close()
            dr = Nothing
            cmd.Dispose()
            cmd = Nothing
            SqlConnection1.Close()
            SqlConnection1.Dispose()
            SqlConnection1 = Nothing
        Catch ex As Exception
            If Not dr Is Nothing Then
                dr.Close()
            End If
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            If Not SqlConnection1 Is Nothing Then
                SqlConnection1.Close()
            End If
            Cursor.Current = defCursor '// カーソルをもとにもどす
            Me.Enabled = True
            Throw
        End Try
        Cursor.Current = defCursor '// カーソルをもとにもどす
        Me.Enabled = True
        Return rtn
    End Function
    ''' <summary>
    ''' CheckTryDb for the buttons: an error of the check is shown, and Nothing returned, so the
    ''' caller stops instead of taking the practice database as missing.
    ''' </summary>
    Private Function CheckTryDbMsg(ByVal title As String) As Boolean?
        Try
            Return CheckTryDb(NowServer, "")
        Catch ex As Exception
            MsgBox("練習モードＤＢを確認できませんでした。" & ControlChars.CrLf & ex.Message, MsgBoxStyle.OkOnly, title)
            Return Nothing
        End Try
    End Function
    Private Sub DbRestoreTryNewData(ByVal Sql_Cons_in As String)
        Dim ErrLabel1 As New Label
        Dim ErrLabel2 As New Label
        Dim PanelEnable As New Panel
        Dim Sql_Cons As String
        Dim NowSysLabel As New Label

        ' The global DB_Sql_Cons is pointed at the target connection while the restore and
        ' database check run, then set back to its previous value. The labels and panel are
        ' throwaway arguments that are never placed on the form.
        Sql_Cons = DB_Sql_Cons
        DB_Sql_Cons = Sql_Cons_in

        ' The archive is read from the application's startup folder; if the restore returns False,
        ' no check runs and no message is shown.
        If DbRestoreData(Application.StartupPath & "\jboxV5R2_R2.29_NullDB.jzp", ErrLabel1, ErrLabel2) Then
            JboxV5R2_InitSub(PanelEnable, NowSysLabel)     ''データベースチェック
            MsgBox("初期化が完了しました", MsgBoxStyle.OkOnly, "練習モードＤＢ初期化")
        End If
        DB_Sql_Cons = Sql_Cons
    End Sub


    ''
    ''　JBOXV2用
    ''　ＤＢを削除してから初期化
    ''　マスタをコピー
    ''
    Private Sub bt_TryDB_make1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryDB_make1.Click
        Dim Sql_Cons1 As String
        Dim Sql_Cons2 As String
        Dim defCursor As Cursor

        defCursor = Cursor.Current

        ' Sql_Cons2 is the connection the tables are dropped, created and filled on, and Sql_Cons1
        ' is passed first to the copy.
        Sql_Cons1 = DbConnectionStringServer(NowServer, "", False, 10)   ''Master
        Sql_Cons2 = DbConnectionStringServer(NowServer, "", True, 10)   ''Master

        ' Nothing means the check failed and its message has already been shown, so nothing is
        ' changed.
        Dim TryDbExists As Boolean? = CheckTryDbMsg("練習モードＤＢ初期化")
        If Not TryDbExists.HasValue Then Exit Sub
        If TryDbExists.Value Then  ''存在する場合
            ' DefaultButton2 makes No the default, so pressing Enter does not delete existing
            ' practice data.
            If MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor '// カーソルを待機中にする
            Me.Enabled = False
            JboxV5R2_DropTableDB(Sql_Cons2, TblSqlDef)  ''ＤＢ＋テーブル作成では新しいテーブルが作成できない為一度削除
            JboxV5R2_MakeTableDB(Sql_Cons2, TblSqlDef)
            ' The empty data set is restored first, and the master data is then copied on top of
            ' it.
            DbRestoreTryNewData(Sql_Cons2)       ''初期化
            DbRestoreCopyRealData_m13(Sql_Cons1, Sql_Cons2)  ''マスタをコピー

        Else
            Cursor.Current = Cursors.WaitCursor '// カーソルを待機中にする
            Me.Enabled = False

            ' When the database is absent, it has to be created before its tables can be made.
            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)    ''ＤＢ作成
            JboxV5R2_MakeTableDB(Sql_Cons2, TblSqlDef)    ''テーブル作成
            DbRestoreTryNewData(Sql_Cons2)       ''初期化
            DbRestoreCopyRealData_m13(Sql_Cons1, Sql_Cons2)  ''マスタをコピー

        End If

        Cursor.Current = defCursor '// カーソルをもとにもどす
        Me.Enabled = True         ''操作可能

    End Sub
    ''
    ''　JBOXV++用
    ''　本番データをコピー
    ''
    Private Sub bt_TryDB_make2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryDB_make2.Click
        Dim Sql_Cons1 As String
        Dim Sql_Cons2 As String
        Dim defCursor As Cursor

        defCursor = Cursor.Current      ''カーソル退避
        Sql_Cons1 = DbConnectionStringServer(NowServer, "", False, 10)   ''Master
        Sql_Cons2 = DbConnectionStringServer(NowServer, "", True, 10)   ''Master

        Dim TryDbExists As Boolean? = CheckTryDbMsg("練習モードＤＢ初期化")
        If Not TryDbExists.HasValue Then Exit Sub
        If TryDbExists.Value Then  ''存在する場合
            If MsgBox("既に「練習モードＤＢ」が存在します。実行すると以前の練習データが削除されます、実行しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "練習モードＤＢ初期化") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor '// カーソルを待機中にする
            Me.Enabled = False
            JboxV5R2_DropTableDB(Sql_Cons2, TblSqlDef)   ''ＤＢ＋テーブル作成では新しいテーブルが作成できない為一度削除
            JboxV5R2_MakeTableDB(Sql_Cons2, TblSqlDef)
            ' Unlike the other build button, this copies the production data in place of restoring
            ' the empty archive.
            DbRestoreCopyRealData(Sql_Cons1, Sql_Cons2, TblSqlDef)  ''本番データをコピー

        Else
            Cursor.Current = Cursors.WaitCursor '// カーソルを待機中にする
            Me.Enabled = False

            JboxV5R2_CreateTryDB(NowServer, "", TblSqlDef)    ''ＤＢ作成
            JboxV5R2_MakeTableDB(Sql_Cons2, TblSqlDef)    ''テーブル作成
            DbRestoreCopyRealData(Sql_Cons1, Sql_Cons2, TblSqlDef)  ''本番データをコピー

        End If

        Cursor.Current = defCursor '// カーソルをもとにもどす
        Me.Enabled = True         ''操作可能
    End Sub

    Private Sub bt_NormalMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_NormalMode.Click
        If MsgBox("本番モードに移行しますか。" & ControlChars.CrLf & "情報ＢＯＸの再起動が必要になります。", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "モード変更確認") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        ' An empty TryMode means production and "Try" means practice. The setting is saved before
        ' the restart, so the new mode applies on the next start.
        ConfigVar.TryMode = ""      ''本番モードに切り替えをセット
        SaveConfig2()
        JboxV5R2_Restart("")
    End Sub

    Private Sub bt_TryMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TryMode.Click

        ' Entering practice mode requires the practice database to exist, while returning to
        ' production mode makes no such check.
        Dim TryDbExists As Boolean? = CheckTryDbMsg("練習モード指定")
        If Not TryDbExists.HasValue Then Exit Sub
        If TryDbExists.Value = False Then
            MsgBox("練習モードのＤＢが見つかりません。先に練習モードＤＢを作成して下さい。", MsgBoxStyle.OkOnly, "練習モード指定")
            Exit Sub
        End If

        If MsgBox("練習モードに移行しますか。" & ControlChars.CrLf & "情報ＢＯＸの再起動が必要になります。", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "モード変更確認") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        ConfigVar.TryMode = "Try"   ''練習
        SaveConfig2()
        JboxV5R2_Restart("")
    End Sub

End Class

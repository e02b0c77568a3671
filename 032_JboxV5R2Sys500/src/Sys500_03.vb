' Builds a form with one tab per user-group row and edits each group's settings in a lazily
' created Sys500_03_User panel. The constructor reads three master tables over one connection into
' fixed arrays indexed from 1 (media from 0), then creates and names the tabs and builds only the
' first panel. Other panels are built the first time their tab is selected. When the parent calls
' ModDb, each group is saved or checked against the database, and the form then disposes itself.
Option Strict On

Imports JboxV5R2_ConfigIO

Public Class Sys500_03

#Region "コントロール開放"

    '利用者パネルレコードコントロール開放
    Private Const TabPageNN As Integer = 12
    ''' <summary>
    ''' Element 0 of this and the other page arrays is unused; pages occupy 1 to tb_m14_code_N, at
    ''' most TabPageNN.
    ''' </summary>
    Private TabPageN(TabPageNN) As TabPage
    ''' <summary>
    ''' Stays Nothing until TabPageN_Make builds that page's panel.
    ''' </summary>
    Private TabPageND(TabPageNN) As Sys500_03_User
    Friend TabPageNM(TabPageNN) As Boolean
    ''' <summary>
    ''' True once a page's panel exists, so each panel is built at most once.
    ''' </summary>
    Private TabPageN_Def(TabPageNN) As Boolean

#End Region

#Region "DB->利用者グループ設定NameSpace->tb_m14_user(Array)"

    'm14_authuser
    Private tb_m14_code(TabPageNN) As Integer
    Private tb_m14_name(TabPageNN) As String
    Private tb_m14_groupflg(TabPageNN) As Integer
    Private tb_m14_sumflg(TabPageNN) As Integer '集計グループ
    ''' <summary>
    ''' Number of group rows loaded, which is also the number of tabs and the upper bound of every
    ''' page loop.
    ''' </summary>
    Friend tb_m14_code_N As Integer = 0

    'm11_special
    Private Const m11_code_MAX As Integer = 100
    Private tb_m11_code(m11_code_MAX) As Integer
    Private tb_m11_name(m11_code_MAX) As String
    Private tb_m11_code_N As Integer = 0

    'm15_media
    Private Const m15_code_MAX As Integer = 64
    Private tb_m15_code(m15_code_MAX) As Integer
    Private tb_m15_name(m15_code_MAX) As String
    Private tb_m15_code_N As Integer = 0


    Private Sub ReadData_m15_media_type(ByVal SQL_Con As SqlClient.SqlConnection)
        Dim i As Integer
        Dim sql_reader As SqlClient.SqlDataReader
        ' Only resets slots up to the count left by an earlier load; on the first call that is
        ' slot 0 alone.
        For i = 0 To tb_m15_code_N
            tb_m15_code(i) = -1
            tb_m15_name(i) = ""
        Next i
        Dim sql_temp As String = "SELECT m15_code,m15_name" _
        & " FROM m15_media" _
        & " WHERE m15_invalidflg=0" _
        & " ORDER BY m15_code"

        Dim sql_command As New SqlClient.SqlCommand(sql_temp, SQL_Con)
        sql_reader = sql_command.ExecuteReader
        tb_m15_code_N = 0
        ' Slot 0 is a fixed 総計 entry with code 0, so database rows start at 1. With 3 rows the
        ' count ends at 3 and the arrays hold 4 entries.
        tb_m15_code(tb_m15_code_N) = 0
        tb_m15_name(tb_m15_code_N) = "総計"
        Do While sql_reader.Read
            ' Rows beyond the cap are still read but dropped.
            If tb_m15_code_N < m15_code_MAX Then
                tb_m15_code_N = tb_m15_code_N + 1
                ' GetSqlInt16 requires a smallint column, and .Value throws on a NULL code or
                ' name.
                tb_m15_code(tb_m15_code_N) = sql_reader.GetSqlInt16(0).Value
                tb_m15_name(tb_m15_code_N) = sql_reader.GetSqlString(1).Value
            End If
        Loop
        sql_reader.Close()
        sql_command.Dispose()
    End Sub


    Private Sub ReadData_m11_special(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim i As Integer
        ' Index 0 is never filled; rows go to 1 to tb_m11_code_N.
        For i = 1 To m11_code_MAX
            tb_m11_code(i) = -1
            tb_m11_name(i) = ""
        Next i

        Dim sql_temp As String = "SELECT m11_code,m11_name" _
        & " FROM m11_special" _
        & " ORDER BY m11_code"

        Dim sql_command As New SqlClient.SqlCommand(sql_temp, SQL_Con)
        Dim sql_reader As SqlClient.SqlDataReader
        sql_reader = sql_command.ExecuteReader
        tb_m11_code_N = 0
        Do While sql_reader.Read
            If tb_m11_code_N < m11_code_MAX Then
                tb_m11_code_N = tb_m11_code_N + 1
                tb_m11_code(tb_m11_code_N) = sql_reader.GetSqlInt32(0).Value
                tb_m11_name(tb_m11_code_N) = sql_reader.GetSqlString(1).Value
            End If
        Loop
        sql_reader.Close()
        sql_command.Dispose()
    End Sub


    Private Sub ReadData_m14_authuser(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim i As Integer
        ' Placeholders for slots with no database row; code -1 is what Set_TabName skips.
        For i = 1 To TabPageNN
            tb_m14_code(i) = -1
            tb_m14_name(i) = "未定義"
            tb_m14_groupflg(i) = 0
            tb_m14_sumflg(i) = 0
        Next

        Dim sql_temp As String = "SELECT m14_code,m14_name,m14_groupflg,m14_sumflg " _
        & "FROM m14_authuser ORDER BY m14_code"

        Dim sql_command As New SqlClient.SqlCommand(sql_temp, SQL_Con)
        Dim sql_reader As SqlClient.SqlDataReader
        sql_reader = sql_command.ExecuteReader
        tb_m14_code_N = 0
        Do While sql_reader.Read
            ' Only the first 12 groups in code order get a tab; any further rows are ignored.
            If tb_m14_code_N < TabPageNN Then
                tb_m14_code_N = tb_m14_code_N + 1
                tb_m14_code(tb_m14_code_N) = sql_reader.GetSqlInt16(0).Value
                tb_m14_name(tb_m14_code_N) = sql_reader.GetSqlString(1).Value
                tb_m14_groupflg(tb_m14_code_N) = sql_reader.GetSqlInt16(2).Value
                tb_m14_sumflg(tb_m14_code_N) = sql_reader.GetSqlInt16(3).Value
            End If
        Loop
        sql_reader.Close()
        sql_command.Dispose()
    End Sub

    Private Sub ReadTables()
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        Try
            ' All three tables must be loaded before any panel is built, because TabPageN_Make
            ' hands the filled arrays to each panel.
            SQL_Con.Open()
            '利用者グループ設定
            ReadData_m14_authuser(SQL_Con)
            '特別区分
            ReadData_m11_special(SQL_Con)
            'メディア
            ReadData_m15_media_type(SQL_Con)
        Finally
            ' Runs even when a read throws; the exception still reaches the constructor.
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
    End Sub

#End Region

#Region "生成"

    Private Sub TabPageN_Make(ByVal Pg As Integer)
        ' Passes this group's code and flags, the shared special and media arrays with their
        ' counts, the page index and this form.
        Dim UserPanel As New Sys500_03_User(TabPageN(Pg), tb_m14_code(Pg), tb_m14_groupflg(Pg), tb_m14_sumflg(Pg), _
                                           tb_m11_code, tb_m11_name, tb_m11_code_N, _
                                           tb_m15_code, tb_m15_name, tb_m15_code_N, _
                                           Pg, Me)
        '利用者グループID
        UserPanel.d_m14_code.Text = tb_m14_code(Pg).ToString
        UserPanel.d_m14_name.Text = tb_m14_name(Pg)
        TabPageN(Pg).Controls.Add(UserPanel)
        TabPageND(Pg) = UserPanel
        TabPageN_Def(Pg) = True
    End Sub

    Private Sub Set_TabName()
        Dim i As Integer
        For i = 1 To tb_m14_code_N
            ' Negative codes keep the 未定義 text set in New_CreateTabPage.
            If tb_m14_code(i) >= 0 Then
                TabPageN(i).Text = tb_m14_name(i) & "(" & tb_m14_code(i).ToString & ")"
            End If
        Next
    End Sub

    Private Sub New_CreateTabPage()
        Dim i As Integer
        For i = 1 To tb_m14_code_N
            TabPageN_Def(i) = False
            TabPageNM(i) = False

            ' Page 1 reuses the designer's TabPage1, already inside the tab control, so it is not
            ' added again below. With no groups, TabPage1 keeps its designer text.
            If i = 1 Then
                TabPageN(i) = TabPage1
            Else
                TabPageN(i) = New TabPage
            End If
            TabPageN(i).Location = TabPage1.Location
            TabPageN(i).Size = TabPage1.Size
            TabPageN(i).Name = "TabPage" & i.ToString
            TabPageN(i).Text = "未定義"
            TabPageN(i).Location = TabPage1.Location

            If i <> 1 Then
                TabControl_UserGroup.Controls.Add(TabPageN(i))
            End If

            ' The tag records the array index that the page's slots use.
            TabPageN(i).Tag = i
        Next
    End Sub

    Public Sub New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Tables, then tabs, then names; tabs need tb_m14_code_N and names need the created pages.
        ReadTables()
        New_CreateTabPage()
        Set_TabName()
        '初期値
        If tb_m14_code_N > 0 Then
            ' Building page 1 here means TabPageND(1) exists whenever there is at least one group,
            ' which ModDb relies on.
            TabControl_UserGroup_Disp(1)
        End If
    End Sub

#End Region

    Private Sub Sys503Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys503Menu08.Click
        Me.Dispose()
    End Sub


#Region "ページ利用者表示&変更検知"

    Private Sub TabControl_UserGroup_Disp(ByVal Pg As Integer)
        '未生成なら作る
        If TabPageN_Def(Pg) = False Then
            TabPageN_Make(Pg)
        End If
    End Sub

    Private Sub TabControl_UserGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl_UserGroup.SelectedIndexChanged
        ' SelectedIndex is zero-based while page arrays start at 1, so tab 0 maps to slot 1.
        TabControl_UserGroup_Disp(TabControl_UserGroup.SelectedIndex + 1)
    End Sub

#End Region

#Region "->DB"
    '(親から呼ばれる)変更されてから開かれていないページが実際のDBとの変更点の確認
    Friend Sub ModDb()
        Dim i As Integer
        ' A page whose panel was built and whose Bt_Mod button is enabled is saved by its own
        ' panel.
        For i = 1 To tb_m14_code_N
            If TabPageN_Def(i) Then '表示されたページは処理する
                If TabPageND(i).Bt_Mod.Enabled Then
                    TabPageND(i).ModDb()
                Else
                    ' Pages that were never opened or have Bt_Mod disabled are checked by code
                    ' through page 1's panel instead.
                    TabPageND(1).ModDbTest(tb_m14_code(i)) '別のページを一度表示させておく必要あり
                End If
            Else
                TabPageND(1).ModDbTest(tb_m14_code(i)) '別のページを一度表示させておく必要あり
            End If
        Next
        ' The form closes itself after every group has been handled.
        Me.Dispose()
    End Sub

#End Region

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F12 Then
            ' Returning True marks F12 as handled, so it is not processed further.
            Me.Dispose()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub Sys500_03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds the shared version display control from JboxV5R2_ConfigIO to this form.
        Me.Controls.Add(JboxV5R2_ConfigIO.DebugVerDisp)
    End Sub
End Class

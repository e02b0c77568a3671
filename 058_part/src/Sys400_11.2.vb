' Builds a working list of books and opens a lending-history dialog for any book in it. Books
' reach the list in two ways: a number typed into i_1_m30_code, or a command word that SelectBook
' writes into i_cmd, with the SQL it uses in i_sql. A clicked row in BookList2_1 puts its book
' code into i_m30_code_disp, and that box's TextChanged handler opens Sys400_11_rireki. The text
' boxes act as message channels. Each handler clears its box when done, so the same value can fire
' again.
Imports System.Data.SqlClient


Public Class Sys400_11
    Inherits System.Windows.Forms.UserControl

    Dim WinTitle As String = "蔵書貸出履歴／除籍処理"


    Private Sub Init2()
        ' This must run after InitializeComponent, because it hands BookList2_1 and SelectBook the
        ' text boxes they write into. Without it, clicks and commands would never reach this
        ' control's handlers.
        Me.BookList2_1.Init1("選択した蔵書一覧　行をクリックするとその本の貸出履歴を参照できます。", Me.i_m30_code_disp)

        Me.SelectBook.Init1()
        Me.SelectBook.Set_i_cmd(Me.i_cmd, Me.i_sql)
    End Sub

    Public Sub New()

        MyBase.New()

        '    この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '    InitializeComponent() 呼び出しの後で初期化を追加します
        Init2()

    End Sub

    Private Sub Sys411Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys411Menu08.Click
        Me.Dispose()
    End Sub

    Public Sub test()
    End Sub

    ''' <summary>
    ''' An entry such as "-123" is taken literally as code "123". Any other entry goes through
    ''' cal_Zousyono, and a False result means "not a book number". In both branches the code must
    ''' pass m30_code_exist_all_0, which also accepts withdrawn books, before it is appended and the
    ''' list is redrawn.
    ''' </summary>
    Private Sub m30_list_add_1(ByVal w_m30_code_text As TextBox)
        Dim SqlCon As SqlConnection
        Dim st As String = w_m30_code_text.Text

        Dim m30_code As String

        ' A lone "-" has length 1, so it skips this branch and is handled by cal_Zousyono.
        If st.Length > 1 AndAlso Mid(st, 1, 1) = "-" Then
            '蔵書番号が入力された場合
            m30_code = Mid(st, 2)

            '接続文字列とコネクションオブジェクト生成
            SqlCon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

            Try
                SqlCon.Open()

                '一覧表示・検索対象が除籍済の時に対応
                If JboxV5R2_Lib.m30_code_exist_all_0(SqlCon, m30_code) Then
                    Me.BookList2_1.zousyo_modlist_add(m30_code)
                    Me.BookList2_1.DispDataList()
                Else
                    MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, Me.WinTitle)
                End If
            Finally
                ' The Finally block closes the connection even when the existence check throws.
                SqlCon.Close()
                SqlCon.Dispose()
            End Try


        ElseIf JboxV5R2_Lib.cal_Zousyono(st, m30_code, True) Then
            '接続文字列とコネクションオブジェクト生成
            SqlCon = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

            Try
                SqlCon.Open()

                '一覧表示・検索対象が除籍済の時に対応
                If JboxV5R2_Lib.m30_code_exist_all_0(SqlCon, m30_code) Then
                    Me.BookList2_1.zousyo_modlist_add(m30_code)
                    Me.BookList2_1.DispDataList()
                Else
                    MsgBox("利用されていない蔵書番号です。", MsgBoxStyle.OkOnly, Me.WinTitle)
                End If
            Finally
                SqlCon.Close()
                SqlCon.Dispose()
            End Try

        Else
            MsgBox("蔵書番号ではありません。", MsgBoxStyle.OkOnly, Me.WinTitle)
        End If

    End Sub

    Private Sub i_1_m30_code_exec()
        Me.m30_list_add_1(Me.i_1_m30_code)
        ' Clearing the box and refocusing it lets the next number be typed straight away.
        Me.i_1_m30_code.Text = ""
        Me.i_1_m30_code.Focus()
    End Sub

    Private Sub i_1_m30_code_KeyPress(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles i_1_m30_code.KeyPress
        '蔵書番号がキーインされたとき
        If ex.KeyChar = vbCr Then
            ' Marking the key as handled stops the Enter key from being processed further by the
            ' text box.
            ex.Handled = True

            i_1_m30_code_exec()
        End If
    End Sub

    Private Sub bt_tuika_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_tuika_1.Click
        i_1_m30_code_exec()
    End Sub

    Private Sub m30_list_clear()
        ' Only DataCountN is reset before the redraw, and no database access takes place.
        Me.BookList2_1.DataCountN = 0
        Me.BookList2_1.DispDataList()
    End Sub

    ''' <summary>
    ''' Runs the SQL text exactly as received and appends the first column of every row. That column
    ''' must be a non-null character value, because GetSqlString(0).Value is read. The list is
    ''' redrawn once, after the connection is released.
    ''' </summary>
    Private Sub m30_list_add(ByVal sql As String)
        'データベースコネクション生成・オープン
        Dim SqlCon As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SqlCmd As SqlCommand = Nothing
        Dim SqlRd As SqlDataReader = Nothing

        Try
            SqlCon.Open()


            'SQLコマンド生成
            SqlCmd = New SqlCommand(sql, SqlCon)

            '検索実行・データリーダー生成
            SqlRd = SqlCmd.ExecuteReader

            '---------------------------------------------------------------------------
            '   データリーダー入出力処理
            '---------------------------------------------------------------------------
            While SqlRd.Read

                '蔵書リストに加える
                Me.BookList2_1.zousyo_modlist_add(SqlRd.GetSqlString(0).Value)
            End While
        Finally
            If SqlRd IsNot Nothing Then SqlRd.Close()
            If SqlCmd IsNot Nothing Then SqlCmd.Dispose()

            '接続解除・オブジェクト開放
            SqlCon.Close()
            SqlCon.Dispose()
        End Try

        Me.BookList2_1.DispDataList()
    End Sub

    ''' <summary>
    ''' Mirrors m30_list_add, but removes each returned code from the list instead of adding it.
    ''' </summary>
    Private Sub m30_list_del(ByVal sql As String)
        'データベースコネクション生成・オープン
        Dim SqlCon As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Dim SqlCmd As SqlCommand = Nothing
        Dim SqlRd As SqlDataReader = Nothing

        Try
            SqlCon.Open()


            'SQLコマンド生成
            SqlCmd = New SqlCommand(sql, SqlCon)

            '検索実行・データリーダー生成
            SqlRd = SqlCmd.ExecuteReader

            '---------------------------------------------------------------------------
            '   データリーダー入出力処理
            '---------------------------------------------------------------------------
            While SqlRd.Read
                Me.BookList2_1.zousyo_modlist_del(SqlRd.GetSqlString(0).Value)
            End While
        Finally
            If SqlRd IsNot Nothing Then SqlRd.Close()
            If SqlCmd IsNot Nothing Then SqlCmd.Dispose()

            '接続解除・オブジェクト開放
            SqlCon.Close()
            SqlCon.Dispose()
        End Try

        Me.BookList2_1.DispDataList()
    End Sub

    Private Sub i_cmd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_cmd.TextChanged

        'ブッククラス用のイベントをここで捕捉する

        'テキストの長さが0ならば何もイベント処理をしない
        If Me.i_cmd.Text.Length <= 0 Then
            Exit Sub

        End If

        'ボタンを押せないようにする。
        Me.Cursor = Cursors.WaitCursor
        ' Disabling the whole control blocks other input while the query runs. An unknown command
        ' word does nothing except get cleared.
        Me.Enabled = False

        Try
            '蔵書データの取得
            Select Case Me.i_cmd.Text
                Case "CLR"
                    m30_list_clear()

                Case "ADD"
                    m30_list_add(Me.i_sql.Text)

                Case "DEL"
                    m30_list_del(Me.i_sql.Text)

            End Select
        Finally
            'ボタンを押せるようにする
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Clearing the box allows the same command, such as "ADD" twice in a row, to raise
            ' TextChanged again.
            Me.i_cmd.Text = ""
        End Try

    End Sub

    '
    ' 蔵書一覧の行がクリックされた時の処理
    '
    ' ポイント
    ' ・多重処理防止のため、クリックされたらボタンを押せなくする
    ' ・蔵書番号を貸出履歴フォームに渡してフォームを表示し、処理が終わると閉じる。
    '
    Private Sub i_m30_code_disp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i_m30_code_disp.TextChanged
        '蔵書一覧の行がクリックされたときの処理

        '押し間違いなので、何もせず、復帰
        If i_m30_code_disp.Text.Length <= 0 Then
            Exit Sub

        End If

        '多重処理防止のため、クリックされたらボタンを押せなくする
        Me.Enabled = False

        ' The book code and the cb_disp_bt_jyoseki checkbox are passed to the dialog. ShowDialog
        ' blocks until the dialog closes, and the list is then redrawn to reflect anything done
        ' there.
        Dim ff As New Sys400_11_rireki(Me.i_m30_code_disp.Text, Me.cb_disp_bt_jyoseki)
        ff.ShowDialog()
        ff.Dispose()
        Me.BookList2_1.DispDataList()

        ' This also re-raises TextChanged, which the length check at the top ends at once.
        Me.i_m30_code_disp.Text = ""

        'ボタンを押せるようにする
        Me.Enabled = True
    End Sub
End Class

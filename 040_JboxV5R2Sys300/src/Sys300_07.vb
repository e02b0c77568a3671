''' <summary>
''' Renumbers a library item: it takes an old and a new item code from two text boxes and moves the
''' old code's rows in the lending, return, reservation, check-log and item tables to the new code.
''' On construction it reads system constants once over a short-lived connection. The transfer
''' button passes both texts to TransGo, which opens one connection, checks the old code's
''' characters and whether it is in m30_collection, and retries with a code from
''' JboxV5R2_Lib.cal_Zousyono when the typed text is not found. TransGo2 derives the new code the
''' same way, refuses it if it is already registered, and calls TransGo3 for the transactional
''' updates before clearing the inputs. Every check and update reuses the connection that TransGo
''' opened.
''' </summary>
Public Class Sys300_07
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        new2()
    End Sub
    ''' <summary>
    ''' Runs after InitializeComponent, so system values are loaded before the user can act. The
    ''' connection is used only for Read_SystemValue, and an exception from Open or the read
    ''' propagates out of the constructor.
    ''' </summary>
    Private Sub new2()
        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()
        ' システム定数の取り出し

        Call JboxV5R2_Lib.Read_SystemValue(SQL_Con)


        SQL_Con.Close()

        SQL_Con.Dispose()
    End Sub

    Dim InitFin As Boolean = False

    '
    '   蔵書番号(新）資料はDBに登録済みか？
    '
    Private Function check_m30_code_InDB(ByRef SQL_Con As System.Data.SqlClient.SqlConnection,
                                         ByVal w_m30_code As String) As Boolean


        Dim is_m30_code_InDB As Boolean = False

        ' COUNT always yields one row, so Read succeeds whenever the query runs. The result is
        ' True when at least one row has this exact code, for example a count of 2 gives 2 > 0,
        ' which is True.
        Dim SQL_str = "SELECT COUNT(m30_code) FROM m30_collection " &
                      "WHERE m30_code=@m30_code"
        Dim SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con)
        SQL_Com.Parameters.AddWithValue("@m30_code", w_m30_code)
        Dim SQL_Rd As System.Data.SqlClient.SqlDataReader

        SQL_Rd = SQL_Com.ExecuteReader

        '資料存在？(m30_collection）
        If SQL_Rd.Read Then
            If SQL_Rd.GetSqlInt32(0).Value > 0 Then
                '蔵書あり
                is_m30_code_InDB = True
            End If
        End If


        ' The reader must be closed before the shared connection runs another command, because a
        ' SqlConnection allows only one open reader unless multiple active result sets are
        ' enabled.
        SQL_Rd.Close()

        SQL_Com.Dispose()

        Return (is_m30_code_InDB)


    End Function
    '
    '   蔵書番号の引継
    '
    Private Sub TransGo3(ByRef SQL_Con As System.Data.SqlClient.SqlConnection,
                         ByVal wi_m30_code As String,
                         ByVal wo_m30_code As String)
        'update
        Dim SQL_str As String

        ' The transaction is started on the caller's open connection. Each command below is given
        ' SQL_Tr because SqlClient rejects commands on a connection that has a pending local
        ' transaction unless they enlist in it.
        Dim SQL_Tr As System.Data.SqlClient.SqlTransaction = SQL_Con.BeginTransaction()
        Try
        SQL_str = "UPDATE d01_lend     SET d01_m30_code=@wo_m30_code " &
                  "WHERE d01_m30_code=@wi_m30_code"
        Dim SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con, SQL_Tr)
        SQL_Com.Parameters.AddWithValue("@wo_m30_code", wo_m30_code)
        SQL_Com.Parameters.AddWithValue("@wi_m30_code", wi_m30_code)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_str = "UPDATE d02_return   SET d02_m30_code=@wo_m30_code " &
                  "WHERE d02_m30_code=@wi_m30_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con, SQL_Tr)
        SQL_Com.Parameters.AddWithValue("@wo_m30_code", wo_m30_code)
        SQL_Com.Parameters.AddWithValue("@wi_m30_code", wi_m30_code)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_str = "UPDATE d03_reserve  SET d03_m30_code=@wo_m30_code " &
                  "WHERE d03_m30_code=@wi_m30_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con, SQL_Tr)
        SQL_Com.Parameters.AddWithValue("@wo_m30_code", wo_m30_code)
        SQL_Com.Parameters.AddWithValue("@wi_m30_code", wi_m30_code)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_str = "UPDATE d30_checklog SET d30_m30_code=@wo_m30_code " &
                  "WHERE d30_m30_code=@wi_m30_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con, SQL_Tr)
        SQL_Com.Parameters.AddWithValue("@wo_m30_code", wo_m30_code)
        SQL_Com.Parameters.AddWithValue("@wi_m30_code", wi_m30_code)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' The item row is moved last, after the lending, return, reservation and check-log rows;
        ' each UPDATE runs as its own statement in one transaction on the open connection, so a
        ' failure part way leaves every table as it was.
        SQL_str = "UPDATE m30_collection SET m30_code    =@wo_m30_code " &
                   "WHERE m30_code    =@wi_m30_code"
        SQL_Com = New System.Data.SqlClient.SqlCommand(SQL_str, SQL_Con, SQL_Tr)
        SQL_Com.Parameters.AddWithValue("@wo_m30_code", wo_m30_code)
        SQL_Com.Parameters.AddWithValue("@wi_m30_code", wi_m30_code)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQL_Tr.Commit()
        Catch
            ' Any failure rolls back all five updates and rethrows to TransGo2, so its success
            ' message and field clearing do not run.
            SQL_Tr.Rollback()
            Throw
        End Try

    End Sub
    '
    '   蔵書番号の引継
    '
    Private Sub TransGo2(ByRef SQL_Con As System.Data.SqlClient.SqlConnection,
                         ByVal wi_m30_code As String,
                         ByVal ot_m30_code As String)
        ' The caller passes an already normalized new code, but it is derived again here through
        ' cal_Zousyono. wo_m30_code is checked and used only when that call returns True.
        Dim wo_m30_code = ""

        'cal_Zousyono起動
        If JboxV5R2_Lib.cal_Zousyono(ot_m30_code, wo_m30_code, True) Then
            ' Refusing a code that is already registered keeps the m30_collection update from
            ' creating a duplicate m30_code.
            If check_m30_code_InDB(SQL_Con, wo_m30_code) Then
                'Error
                MsgBox("新蔵書番号は既に使われています。", , "蔵書番号引継")
            Else
                'データ更新
                Call TransGo3(SQL_Con, wi_m30_code, wo_m30_code)
                MsgBox("引継処理を完了しました。", , "蔵書番号引継")
                ' Both boxes are cleared and focus returns to the old-code box only after a
                ' committed transfer.
                i_m30_code_old.Text = ""
                i_m30_code_new.Text = ""
                i_m30_code_old.Focus()
            End If
        Else
            MsgBox("新蔵書番号にとして不適当です。", , "蔵書番号引継")
        End If

    End Sub
    '
    '   蔵書番号の引継
    '
    Private Sub TransGo(ByVal in_m30_code As String,
                        ByVal ot_m30_code As String)
        Dim wi_m30_code = ""
        Dim wo_m30_code = ""

        Dim SQL_Con As New System.Data.SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

        SQL_Con.Open()
        '
        '   入力された蔵書番号文字列の処理
        '
        wi_m30_code = JboxV5R2_Lib.Str_m30_code(in_m30_code)
        wo_m30_code = JboxV5R2_Lib.Str_m30_code(ot_m30_code)

        ' Str_m30_code acts as a filter here: if it changes the typed old code at all, the text is
        ' rejected with the invalid-character message.
        If wi_m30_code = in_m30_code Then
            '正常文字列
            '
            '   蔵書の存在チェック
            '
            If check_m30_code_InDB(SQL_Con, wi_m30_code) Then
                '!!!蔵書番号引継
                TransGo2(SQL_Con, wi_m30_code, wo_m30_code)
            Else
                'cal_Zousyono起動
                If JboxV5R2_Lib.cal_Zousyono(in_m30_code, wi_m30_code, True) Then
                    If check_m30_code_InDB(SQL_Con, wi_m30_code) Then
                        '!!!蔵書番号引継
                        TransGo2(SQL_Con, wi_m30_code, wo_m30_code)
                    Else
                        MsgBox("登録されていない旧蔵書番号です。", , "蔵書番号引継")
                    End If
                Else
                    MsgBox("登録されていない旧蔵書番号です。", , "蔵書番号引継")
                End If
            End If
        Else
            MsgBox("旧蔵書番号に不適切な文字があります。", , "蔵書番号引継")
        End If

        ' The connection is released here after every message path, but an exception from TransGo3
        ' leaves before Close and Dispose.
        SQL_Con.Close()

        SQL_Con.Dispose()
    End Sub

    Private Sub Sys307Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys307Menu08.Click
        ' Disposing the control also removes it from its parent container.
        Me.Dispose()
    End Sub

    Private Sub bt_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_search.Click

    End Sub

    Private Sub Bt_Trans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Trans.Click

        ' Only the old code is checked for being empty here. An empty new code is left to
        ' Str_m30_code and cal_Zousyono.
        If Len(i_m30_code_old.Text) > 0 Then
            '蔵書番号引継処理へ
            Call TransGo(i_m30_code_old.Text, i_m30_code_new.Text)
        Else
            MsgBox("資料番号がありません。", , "蔵書番号引継")
        End If


    End Sub
End Class

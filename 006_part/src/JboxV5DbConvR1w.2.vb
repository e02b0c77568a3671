' Copies a set of master tables from one SQL Server database to another for this conversion form.
' ConvGo_InitDB opens its own connection from Sql_Cons_jboxv2 and deletes the rows of those
' tables, plus the s00_version rows whose k starts with "PT". Each ConvGo_mNN method takes two
' connections that are already open. It reads one table from SqlConR in key order and issues one
' INSERT per row into the table of the same name on SqlConW. ConvGo_m08 also builds m07b_ndcmid
' from m08_ndc, then stamps it with colour codes taken from m07_ndcbig, so ConvGo_m07 has to run
' before it on the same write database. No method has a Catch: each returns True when it finishes,
' and any SQL error reaches the caller as an exception.
Option Strict Off
Option Explicit On
Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

    '新DB初期化
    Private Function ConvGo_InitDB() As Boolean

        Dim SqlConW As SqlClient.SqlConnection = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing

        Dim Sql_W As String

        SqlComW = Nothing

        ' The connection is built here and not taken from the caller. Every DELETE below runs on
        ' this one connection, one statement at a time.
        SqlConW = New SqlClient.SqlConnection(Sql_Cons_jboxv2)
        ' This Try has a Finally but no Catch, so the connection is closed whether or not a
        ' statement fails, and the exception still reaches the caller; the function never returns
        ' False.
        Try
        SqlConW.Open()

        '個人用データ
        Sql_W = "DELETE FROM d01_lend"
        ' No transaction wraps these statements, so each DELETE commits on its own. If, say, the
        ' tenth table fails, the first nine are already empty and the rest keep their rows. A
        ' fresh command is built and disposed for every statement.
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM d02_return"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM d03_reserve"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM d30_checklog"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM d99_log"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        '個人用マスタ
        Sql_W = "DELETE FROM m01_grade"
        ' Every target table that the ConvGo_m01 to ConvGo_m09 methods insert into is emptied in
        ' this list. Any table added to those copies also needs a DELETE here, or a second run
        ' inserts on top of the previous run's rows.
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m02_class"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m03_resource"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m04_receive"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m05_location"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m06_cause"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m07_ndcbig"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m07b_ndcmid"
        ' m07b_ndcmid has to start empty because ConvGo_m08 adds a middle-level row only when no
        ' row with the same key pair exists yet; a leftover row would be kept as it is and not
        ' refreshed.
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m08_ndc"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m09_color"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m10_calendar"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m11b_special"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m14_authuser"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m15_media"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m16_lend"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m17_speciallend"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m19_commend"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m20_keyword"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m21_subject"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m22_user"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        '新着マスタ
        Sql_W = "DELETE FROM j23_book1"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM j23_book2"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM j23_book3"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM j23_book4"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM j23_book5"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM j23_book6"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m24_bookwriter"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m25_writer"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m26_publishing"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m27_item"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        '保存検索用マスタ
        Sql_W = "DELETE FROM m29_searchuser"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        '特集マスタ
        Sql_W = "DELETE FROM m30_collection"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m31_bookshelf"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m36_writerdiv"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m37_present"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m38_label"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m39_askmarc"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM m54_award"
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Sql_W = "DELETE FROM s00_version WHERE k LIKE 'PT%'"
        ' Only version rows whose k begins with the two letters PT are removed; every other row in
        ' s00_version survives the reset.
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        Finally
        ' Close sits in Finally, so the connection is released even when one of the DELETEs throws
        ' partway through the list.
        SqlConW.Close()
        End Try

        ' Reached only when every DELETE has succeeded, because a failure leaves through the
        ' Finally without reaching this assignment.
        ConvGo_InitDB = True

    End Function

    '新DB=>旧DB 個人用マスタ m01_grade
    Private Function ConvGo_m01(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m01_grade row by row. The reader stays open on SqlConR for the whole loop while
        ' the INSERTs run on SqlConW; running both on one connection would fail unless multiple
        ' active result sets were enabled. Both connections must already be open, because
        ' ExecuteReader on a closed connection throws.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        ' These are Integer but are filled through GetSqlInt16, so the source columns must be
        ' smallint; any other SQL type makes GetSqlInt16 throw InvalidCastException.
        Dim m01_code, m01_impnum As Integer
        Dim m01_agename, m01_name As String
        Dim m01_validflg As String

        Dim m01_instime As Date
        Dim m01_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        ' Setting the labels and then calling DoEvents lets the form repaint the step name before
        ' the blocking loop starts. ProgData is only ever reset to "-" in these methods, never
        ' given a count.
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m01_code,ISNULL(m01_age,''),ISNULL(m01_name,''),ISNULL(m01_validflg,0)," & _
                                 "m01_impnum,m01_instime,m01_updtime FROM m01_grade" & _
                                 " ORDER BY m01_code"

        ' ISNULL keeps the type of its first argument, so validflg still arrives as text and
        ' GetSqlString(3) fits; a null flag comes back as '0'. Code, impnum and both timestamps
        ' are not guarded, and a null in any of them makes .Value throw SqlNullValueException,
        ' which ends the copy.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        ' Read returns False straight away for an empty source table, so nothing is inserted and
        ' the function still returns True.
        Do Until SqlDrR.Read = False

            m01_code = SqlDrR.GetSqlInt16(0).Value
            ' The source column m01_age is written to the target column m01_agename. Both text
            ' values pass through StrToZenkakuL with 38, whereas ConvGo_m07 and ConvGo_m08 pass 28
            ' for their names.
            m01_agename = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            m01_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(2).Value, 38)
            m01_validflg = SqlDrR.GetSqlString(3).Value
            m01_impnum = SqlDrR.GetSqlInt16(4).Value
            m01_instime = SqlDrR.GetSqlDateTime(5).Value
            ' Only whole seconds survive the copy: the timestamps are turned into text with the
            ' pattern below, so a time of 12:34:56.789 is written as 12:34:56.
            m01_updtime = SqlDrR.GetSqlDateTime(6).Value

            'レコード追加
            Sql_W = "INSERT INTO m01_grade (" & _
                                    "m01_code,m01_agename,m01_name,m01_validflg," & _
                                    "m01_impnum,m01_instime,m01_updtime" & _
                                    ") VALUES (" & _
                                     m01_code.ToString & "," & _
                                     "@agename,@name,@validflg," & _
                                     m01_impnum.ToString & ",'" & _
                                     m01_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m01_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"


            ' Text columns go in as parameters, while the numbers and timestamps are spliced into
            ' the SQL text. In the timestamp pattern the "/" is the current culture's date
            ' separator, so the literal's exact form depends on the culture of the machine running
            ' the conversion.
            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@agename", m01_agename)
            SqlComW.Parameters.AddWithValue("@name", m01_name)
            SqlComW.Parameters.AddWithValue("@validflg", m01_validflg)
            SqlComW.ExecuteNonQuery()
            ' A new command is created for every row, so the same parameter names can be added
            ' again each time without clashing with the previous row's values.
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        ' This sits outside the Try, so it runs only after a loop with no error. The reader, by
        ' contrast, is closed in Finally either way, which frees SqlConR for the next ConvGo_
        ' call.
        SqlComR.Dispose()

        ' Rows inserted before a failing row remain in the target, since no transaction spans the
        ' loop.
        ConvGo_m01 = True

    End Function

    '新DB=>旧DB 個人用マスタ m02_class
    Private Function ConvGo_m02(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Same read-then-insert shape as ConvGo_m01, applied to m02_class: the code, name and
        ' timestamps are copied, and only the name is sent as a parameter.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m02_code As Integer
        Dim m02_name As String

        Dim m02_instime As Date
        Dim m02_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m02_code,ISNULL(m02_name,''),m02_instime,m02_updtime FROM m02_class" & _
                                 " ORDER BY m02_code"

        ' Only the name is guarded by ISNULL; a null m02_code or timestamp throws on .Value and
        ' stops the copy.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m02_code = SqlDrR.GetSqlInt16(0).Value
            ' With ORDER BY m02_code, rows reach the target in ascending code order, which makes
            ' it easy to spot where a failed run stopped by looking at the highest code copied.
            m02_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            m02_instime = SqlDrR.GetSqlDateTime(2).Value
            m02_updtime = SqlDrR.GetSqlDateTime(3).Value

            'レコード追加
            Sql_W = "INSERT INTO m02_class (" & _
                                    "m02_code,m02_name," & _
                                    "m02_instime,m02_updtime" & _
                                    ") VALUES (" & _
                                     m02_code.ToString & "," & _
                                     "@name,'" & _
                                     m02_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m02_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m02_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m02 = True

    End Function


    '新DB=>旧DB 個人用マスタ m03_resource
    Private Function ConvGo_m03(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m03_resource. The column m03_presentflag keeps its name on both sides; only the
        ' local variable is spelt presentflg.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m03_code As Integer
        Dim m03_name, m03_presentflg As String

        Dim m03_instime As Date
        Dim m03_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m03_code,ISNULL(m03_name,''),ISNULL(m03_presentflag,'0')," & _
                                 "m03_instime,m03_updtime FROM m03_resource" & _
                                 " ORDER BY m03_code"

        ' A null presentflag becomes the text '0', so the flag always reaches the INSERT as a
        ' string, never as a null.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m03_code = SqlDrR.GetSqlInt16(0).Value
            m03_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            ' GetSqlString requires this column to be of a character type; a numeric flag column
            ' would throw InvalidCastException here.
            m03_presentflg = SqlDrR.GetSqlString(2).Value
            m03_instime = SqlDrR.GetSqlDateTime(3).Value
            m03_updtime = SqlDrR.GetSqlDateTime(4).Value

            'レコード追加
            Sql_W = "INSERT INTO m03_resource (" & _
                                    "m03_code,m03_name,m03_presentflag," & _
                                    "m03_instime,m03_updtime" & _
                                    ") VALUES (" & _
                                     m03_code.ToString & "," & _
                                     "@name,@presentflag,'" & _
                                     m03_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m03_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m03_name)
            SqlComW.Parameters.AddWithValue("@presentflag", m03_presentflg)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m03 = True

    End Function


    '新DB=>旧DB 個人用マスタ m04_receive
    Private Function ConvGo_m04(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m04_receive using exactly the code, name and two-timestamp layout of ConvGo_m02.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m04_code As Integer
        Dim m04_name As String

        Dim m04_instime As Date
        Dim m04_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m04_code,ISNULL(m04_name,''),m04_instime,m04_updtime FROM m04_receive" & _
                                 " ORDER BY m04_code"

        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m04_code = SqlDrR.GetSqlInt16(0).Value
            ' The name goes through StrToZenkakuL with 38 before being sent as @name; the code is
            ' spliced in as digits.
            m04_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            m04_instime = SqlDrR.GetSqlDateTime(2).Value
            m04_updtime = SqlDrR.GetSqlDateTime(3).Value

            'レコード追加
            Sql_W = "INSERT INTO m04_receive (" & _
                                    "m04_code,m04_name," & _
                                    "m04_instime,m04_updtime" & _
                                    ") VALUES (" & _
                                     m04_code.ToString & "," & _
                                     "@name,'" & _
                                     m04_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m04_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m04_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m04 = True

    End Function


    '新DB=>旧DB 個人用マスタ m05_location
    Private Function ConvGo_m05(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m05_location with the same code, name and timestamps layout and the same null
        ' rules as ConvGo_m02.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m05_code As Integer
        Dim m05_name As String

        Dim m05_instime As Date
        Dim m05_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m05_code,ISNULL(m05_name,''),m05_instime,m05_updtime FROM m05_location" & _
                                 " ORDER BY m05_code"

        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m05_code = SqlDrR.GetSqlInt16(0).Value
            m05_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            m05_instime = SqlDrR.GetSqlDateTime(2).Value
            m05_updtime = SqlDrR.GetSqlDateTime(3).Value

            'レコード追加
            Sql_W = "INSERT INTO m05_location (" & _
                                    "m05_code,m05_name," & _
                                    "m05_instime,m05_updtime" & _
                                    ") VALUES (" & _
                                     m05_code.ToString & "," & _
                                     "@name,'" & _
                                     m05_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m05_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            ' Only @name is a parameter here; the code and the formatted timestamps are already
            ' part of Sql_W.
            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m05_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m05 = True

    End Function


    '新DB=>旧DB 個人用マスタ m06_cause
    Private Function ConvGo_m06(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m06_cause; the layout and the null handling match ConvGo_m02 column for column.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m06_code As Integer
        Dim m06_name As String

        Dim m06_instime As Date
        Dim m06_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m06_code,ISNULL(m06_name,''),m06_instime,m06_updtime FROM m06_cause" & _
                                 " ORDER BY m06_code"

        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m06_code = SqlDrR.GetSqlInt16(0).Value
            m06_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            m06_instime = SqlDrR.GetSqlDateTime(2).Value
            m06_updtime = SqlDrR.GetSqlDateTime(3).Value

            'レコード追加
            Sql_W = "INSERT INTO m06_cause (" & _
                                    "m06_code,m06_name," & _
                                    "m06_instime,m06_updtime" & _
                                    ") VALUES (" & _
                                     m06_code.ToString & "," & _
                                     "@name,'" & _
                                     m06_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m06_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            ' One INSERT per source row; a key clash in the target raises an exception, and rows
            ' already copied stay in place.
            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m06_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m06 = True

    End Function


    '新DB=>旧DB 個人用マスタ m07_ndcbig
    Private Function ConvGo_m07(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m07_ndcbig. Here the code is text, read with GetSqlString, so it travels as the
        ' @code parameter and is not spliced into the SQL.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m07_code As String
        Dim m07_m09_code As Integer
        Dim m07_name As String

        Dim m07_instime As Date
        Dim m07_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m07_code,ISNULL(m07_name,''),ISNULL(m07_m09_code,0)," & _
                                 "m07_instime,m07_updtime FROM m07_ndcbig" & _
                                 " ORDER BY m07_code"

        ' A null m07_m09_code is stored as 0, and ISNULL keeps the smallint type, so
        ' GetSqlInt16(2) still fits. ConvGo_m08 later reads this column to stamp m07b_ndcmid.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m07_code = SqlDrR.GetSqlString(0).Value
            ' Names in this table are passed through StrToZenkakuL with 28 instead of the 38 used
            ' for the other masters.
            m07_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 28)
            m07_m09_code = SqlDrR.GetSqlInt16(2).Value
            m07_instime = SqlDrR.GetSqlDateTime(3).Value
            m07_updtime = SqlDrR.GetSqlDateTime(4).Value

            'レコード追加
            Sql_W = "INSERT INTO m07_ndcbig (" & _
                                    "m07_code,m07_name,m07_m09_code," & _
                                    "m07_instime,m07_updtime" & _
                                    ") VALUES(" & _
                                     "@code,@name," & _
                                     m07_m09_code.ToString & ",'" & _
                                     m07_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m07_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@code", m07_code)
            SqlComW.Parameters.AddWithValue("@name", m07_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m07 = True

    End Function


    '新DB=>旧DB 個人用マスタ m08_ndc,m07b_ndcmid
    Private Function ConvGo_m08(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean


        ' Copies m08_ndc row by row and, for qualifying codes, also creates the matching
        ' m07b_ndcmid row. After the loop it fills m07b_m09_code from m07_ndcbig. That last step
        ' gives meaningful values only when ConvGo_m07 has already filled m07_ndcbig on the same
        ' write connection.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader
        Dim SqlDrR2 As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m08_code, m08_ndckey1, m08_ndckey2 As String
        Dim m08_name As String

        Dim m08_instime As Date
        Dim m08_updtime As Date

        ' Holds the number of m07b_ndcmid rows already present for the current ndckey1 and ndckey2
        ' pair.
        Dim m07b_cnt As Integer

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT ISNULL(m08_code,' '),ISNULL(m08_ndckey1,' '),ISNULL(m08_ndckey2,' '),ISNULL(m08_name,''),m08_instime,m08_updtime FROM m08_ndc ORDER BY m08_code"

        ' Null code and keys become a single space, so they never reach .Value as null; only the
        ' two timestamps can still throw. Ordering by m08_code decides which row creates each
        ' middle-level entry.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'NDC件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m08_code = SqlDrR.GetSqlString(0).Value
            m08_ndckey1 = SqlDrR.GetSqlString(1).Value
            m08_ndckey2 = SqlDrR.GetSqlString(2).Value
            ' The NDC name uses StrToZenkakuL with 28, like m07_ndcbig, and the same shortened
            ' value is also used for the m07b_ndcmid name.
            m08_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(3).Value, 28)
            m08_instime = SqlDrR.GetSqlDateTime(4).Value
            m08_updtime = SqlDrR.GetSqlDateTime(5).Value

            'レコード追加
            Sql_W = "INSERT INTO m08_ndc (" & _
                                    "m08_code,m08_ndckey1,m08_ndckey2,m08_name," & _
                                    "m08_instime,m08_updtime" & _
                                    ") VALUES(" & _
                                     "@code,@ndckey1,@ndckey2,@name,'" & _
                                     m08_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m08_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            ' The m08_ndc row is inserted unconditionally. The middle-level handling that follows
            ' depends only on the code's third character.
            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@code", m08_code)
            SqlComW.Parameters.AddWithValue("@ndckey1", m08_ndckey1)
            SqlComW.Parameters.AddWithValue("@ndckey2", m08_ndckey2)
            SqlComW.Parameters.AddWithValue("@name", m08_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

            'レコード追加
            If Mid(m08_code & "000", 3, 1) = "0" Then
                ' The test is on the third character of the code after "000" is appended. For
                ' example, "120" gives "120000", whose third character is "0", so it qualifies;
                ' "12" gives "12000" and qualifies; "123" gives "3" and is skipped; a null code,
                ' read as " ", gives " 000" and qualifies.
                Sql_W = "SELECT COUNT(m07b_m07_code) FROM m07b_ndcmid WHERE m07b_m07_code=" & _
                                    "@ndckey1 AND m07b_code=" & _
                                    "@ndckey2"

                ' This count runs on SqlConW while SqlDrR is still open on SqlConR, which is
                ' allowed because they are separate connections. SqlDrR2 must be closed before the
                ' next command on SqlConW, since a connection without multiple active result sets
                ' allows only one open reader.
                SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
                SqlComW.Parameters.AddWithValue("@ndckey1", m08_ndckey1)
                SqlComW.Parameters.AddWithValue("@ndckey2", m08_ndckey2)
                SqlDrR2 = SqlComW.ExecuteReader

                ' COUNT without GROUP BY always returns exactly one row, so the result of Read is
                ' not checked; COUNT yields int, which matches GetSqlInt32.
                SqlDrR2.Read()
                m07b_cnt = SqlDrR2.GetSqlInt32(0).Value

                SqlDrR2.Close()
                SqlComW.Dispose()

                ' Only the first qualifying m08 row, in m08_code order, creates the middle-level
                ' entry for a given key pair. Later rows with the same pair leave that entry's
                ' name and timestamps as the first row set them.
                If m07b_cnt = 0 Then

                    Sql_W = "INSERT INTO m07b_ndcmid (" & _
                                        "m07b_m07_code,m07b_code,m07b_name," & _
                                        "m07b_instime,m07b_updtime" & _
                                        ") VALUES(" & _
                                         "@ndckey1,@ndckey2,@name,'" & _
                                         m08_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                         m08_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

                    SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
                    SqlComW.Parameters.AddWithValue("@ndckey1", m08_ndckey1)
                    SqlComW.Parameters.AddWithValue("@ndckey2", m08_ndckey2)
                    SqlComW.Parameters.AddWithValue("@name", m08_name)
                    SqlComW.ExecuteNonQuery()
                    SqlComW.Dispose()

                End If

            End If

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        ' SqlComR is disposed only when the loop ends without an error; the reader itself was
        ' already closed in Finally.
        SqlComR.Dispose()


        'm07b_ndcmidにフラグをセット
        Sql_W = "UPDATE m07b_ndcmid " & _
                "SET m07b_m09_code=(SELECT ISNULL(m07_m09_code,0) FROM m07_ndcbig WHERE m07_code=m07b_m07_code)"

        ' This single UPDATE covers every m07b_ndcmid row and runs only after the whole loop
        ' succeeds. If no m07_ndcbig row matches, the subquery returns no row and the column
        ' becomes NULL, because ISNULL applies only inside a returned row. If more than one row
        ' matches, SQL Server raises an error.
        SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
        SqlComW.ExecuteNonQuery()
        SqlComW.Dispose()

        ' False is never returned; a failure in the loop or in the UPDATE reaches the caller as an
        ' exception.
        ConvGo_m08 = True

    End Function

    '新DB=>旧DB 個人用マスタ m09_color
    Private Function ConvGo_m09(ByRef SqlConR As SqlClient.SqlConnection, _
                                    ByRef SqlConW As SqlClient.SqlConnection, _
                                    ByVal msg As String) As Boolean

        ' Copies m09_color. The code and the three colour components are spliced in as digits; the
        ' name and the two flags are parameters.
        Dim SqlComR As SqlClient.SqlCommand = Nothing
        Dim SqlComW As SqlClient.SqlCommand = Nothing
        Dim SqlDrR As SqlClient.SqlDataReader

        Dim Sql_R, Sql_W As String

        Dim m09_code, m09_rvalue, m09_gvalue, m09_bvalue As Integer
        Dim m09_name As String
        Dim m09_colorflg1, m09_colorflg2 As String

        Dim m09_instime As Date
        Dim m09_updtime As Date

        '画面にメッセージ表示
        Me.ProgPnl_lb_ProgFile.Text = msg
        Me.ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        'レコード取得
        Sql_R = "SELECT m09_code,ISNULL(m09_name,''),m09_rvalue,m09_gvalue,m09_bvalue," & _
                                 "ISNULL(m09_colorflg1,'0'),ISNULL(m09_colorflg2,'0'),m09_instime," & _
                                 "m09_updtime FROM m09_color" & _
                                 " ORDER BY m09_code"

        ' The RGB components have no ISNULL, so a null in any of them makes GetSqlInt16(...).Value
        ' throw. Null flags fall back to the text '0'.
        SqlComR = New SqlClient.SqlCommand(Sql_R, SqlConR)
        SqlDrR = SqlComR.ExecuteReader

        'レコード件数分繰り返し
        Try
        Do Until SqlDrR.Read = False

            m09_code = SqlDrR.GetSqlInt16(0).Value
            m09_name = Me.StrToZenkakuL(SqlDrR.GetSqlString(1).Value, 38)
            ' The components are read as smallint and widened to Integer, so any stored value, for
            ' example 255, is written back exactly as its digits.
            m09_rvalue = SqlDrR.GetSqlInt16(2).Value
            m09_gvalue = SqlDrR.GetSqlInt16(3).Value
            m09_bvalue = SqlDrR.GetSqlInt16(4).Value
            m09_colorflg1 = SqlDrR.GetSqlString(5).Value
            m09_colorflg2 = SqlDrR.GetSqlString(6).Value
            m09_instime = SqlDrR.GetSqlDateTime(7).Value
            m09_updtime = SqlDrR.GetSqlDateTime(8).Value

            'レコード追加
            Sql_W = "INSERT INTO m09_color (" & _
                                    "m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1," & _
                                    "m09_colorflg2,m09_instime,m09_updtime" & _
                                    ") VALUES (" & _
                                     m09_code.ToString & "," & _
                                     "@name," & _
                                     m09_rvalue.ToString & "," & _
                                     m09_gvalue.ToString & "," & _
                                     m09_bvalue.ToString & "," & _
                                     "@colorflg1,@colorflg2,'" & _
                                     m09_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                                     m09_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            SqlComW = New SqlClient.SqlCommand(Sql_W, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", m09_name)
            ' Both flags are read with GetSqlString, so their source columns must be character
            ' types for this copy to work.
            SqlComW.Parameters.AddWithValue("@colorflg1", m09_colorflg1)
            SqlComW.Parameters.AddWithValue("@colorflg2", m09_colorflg2)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

        Loop

        Finally
        'リーダー閉じる
        SqlDrR.Close()
        End Try

        SqlComR.Dispose()

        ConvGo_m09 = True

    End Function


End Class

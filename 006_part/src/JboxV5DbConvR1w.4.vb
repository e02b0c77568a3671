' Copies the special lending, recommended book, keyword, catalogue subject and user master tables
' from the database behind SqlConR into same-named tables through SqlConW, reshaping columns on
' the way. Every ConvGo function follows one pattern: it reads all source rows with a
' SqlDataReader, holds each row's fields in locals, then runs one INSERT per row on the write
' connection, so the reader keeps SqlConR busy while SqlConW does the writing. The keyword,
' subject and user conversions show a running count in ProgPnl_lb_ProgData and stop early,
' returning False, when ProgPnl_Break is set. None of the functions opens or closes either
' connection, so the caller must pass both already open.
Imports System.Data.SqlClient

Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

#Region " プログレスバー処理 "
#End Region

    '***************************************************************
    '　機能：特殊貸出マスタの変換処理
    '　引数：I/Oﾕ ｼｽﾞラメーター　SqlConR   : DB接続文字列（読取り用）
    '　　　：I/Oﾕ ｼｽﾞラメーター　SqlConW   : DB接続文字列（書込み用）
    '　戻値：True/False
    '***************************************************************
    Private Function ConvGo_m17(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        '-----------------------------------------------
        ' ガイダンス　表示
        '-----------------------------------------------
        ProgPnl_lb_ProgFile.Text = msg
        ' The dash replaces any count left in the data label by a previous conversion.
        ProgPnl_lb_ProgData.Text = "-"
        ' DoEvents pumps pending window messages so the new labels are painted before the read
        ' blocks the UI thread.
        Application.DoEvents()

        '一時保存領域と変数宣言
        Dim SqlCom As SqlCommand
        Dim SqlCom_i As SqlCommand
        Dim ErrSqlCom As SqlCommand
        Dim U As Integer
        Dim DelFlg As Integer
        Dim LogFlg As Integer
        'LommandLine用変数宣言
        Dim Sql As String
        'レコード情報格納場所用変数宣言
        Dim sv_m17_m14_code As Integer
        Dim sv_m17_m15_code As Integer
        Dim sv_m17_m11_code As Integer
        Dim sv_m17_normal1 As Integer
        Dim sv_m17_normalnew As Integer
        Dim sv_m17_normal2 As Integer
        Dim sv_m17_temporary1 As Integer
        Dim sv_m17_temporary2 As Integer
        Dim sv_m17_extension As Integer
        Dim sv_m17_instime As System.DateTime
        Dim sv_m17_updtime As System.DateTime

        Dim SqlDr As SqlDataReader

        '　特殊貸出マスタテーブルからデータ取得
        Dim BAT_SELECT As String = "SELECT m17_m14_code,m17_m15_code,m17_m11_code,m17_normal1,m17_normalnew,m17_normal2,m17_temporary1,m17_temporary2,m17_extension,m17_instime,m17_updtime FROM m17_speciallend"
        ' The source table is read in full with no ORDER BY, so target rows are inserted in
        ' whatever order the server returns them.
        SqlCom = New SqlCommand(BAT_SELECT, SqlConR)
        SqlDr = SqlCom.ExecuteReader()

        ' This loop has no progress update or break check, so once started it runs to the last
        ' row.
        While SqlDr.Read()

            ' Each GetSqlInt16(...).Value throws SqlNullValueException on a NULL column, so every
            ' selected column must be non-null in the source.
            sv_m17_m14_code = SqlDr.GetSqlInt16(0).Value
            sv_m17_m15_code = SqlDr.GetSqlInt16(1).Value
            ' The third column is read as a 64-bit value and narrowed with CInt, which raises
            ' OverflowException for values outside the Integer range.
            sv_m17_m11_code = CInt(SqlDr.GetSqlInt64(2).Value)
            sv_m17_normal1 = SqlDr.GetSqlInt16(3).Value
            sv_m17_normalnew = SqlDr.GetSqlInt16(4).Value
            sv_m17_normal2 = SqlDr.GetSqlInt16(5).Value
            sv_m17_temporary1 = SqlDr.GetSqlInt16(6).Value
            sv_m17_temporary2 = SqlDr.GetSqlInt16(7).Value
            sv_m17_extension = SqlDr.GetSqlInt16(8).Value
            ' Both timestamps are read as DateTime so they can be reformatted into the statement
            ' text below.
            sv_m17_instime = SqlDr.GetSqlDateTime(9).Value
            sv_m17_updtime = SqlDr.GetSqlDateTime(10).Value

            'マスタへの登録
            Sql = "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_day,m17_normal_max,m17_normal_ext,m17_normal_res,m17_normalnew_day,m17_normalnew_max,m17_normalnew_ext,m17_normalnew_res,m17_temporary_day,m17_temporary_max,m17_temporary_ext,m17_temporary_res,m17_instime,m17_updtime) VALUES(" & sv_m17_m14_code.ToString & "," & sv_m17_m15_code.ToString & "," & sv_m17_m11_code.ToString & "," & sv_m17_normal2.ToString & "," & sv_m17_normal1.ToString & "," & sv_m17_extension.ToString & "," & 1.ToString & "," & sv_m17_normalnew.ToString & "," & sv_m17_normal1.ToString & "," & 0.ToString & "," & 0.ToString & "," & sv_m17_temporary2.ToString & "," & sv_m17_temporary1.ToString & "," & 0.ToString & "," & 0.ToString & ",'" + sv_m17_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + sv_m17_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"

            ' Column mapping in Sql: old normal2 goes to m17_normal_day, normal1 to both
            ' m17_normal_max and m17_normalnew_max, extension to m17_normal_ext, normalnew to
            ' m17_normalnew_day, and temporary2 and temporary1 to the temporary day and max
            ' columns. m17_normal_res is fixed at 1 and the other ext and res columns at 0. For
            ' example normal1=5, normal2=14, extension=2 gives normal_day 14, normal_max 5,
            ' normal_ext 2, normal_res 1.
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            ' Timestamps are embedded as quoted text in yyyy/MM/dd HH:mm:ss form, so the server
            ' must convert that text into its date columns.
            SqlCom_i.ExecuteNonQuery()
            SqlCom_i.Dispose()
        End While

        ' The reader is closed only after the loop, so SqlConR stays occupied for the whole
        ' conversion.
        SqlDr.Close()
        SqlCom.Dispose()

        ' Returns True whenever the loop finishes; failures surface as exceptions from the SQL
        ' calls.
        Return True

    End Function
    '***************************************************************
    '　機能：推薦図書マスタの変換処理
    '　引数：I/Oﾕ ｼｽﾞラメーター　SqlConR   : DB接続文字列（読取り用）
    '　　　：I/Oﾕ ｼｽﾞラメーター　SqlConW   : DB接続文字列（書込み用）
    '　戻値：True/False
    '***************************************************************
    Private Function ConvGo_m19(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        '一時保存領域と変数宣言
        Dim SqlCom As SqlCommand
        Dim SqlCom_i As SqlCommand
        Dim sv_m19_code As Integer
        Dim sv_m19_lend As Integer
        Dim sv_m19_name As String
        Dim sv_name2 As String
        Dim sv_name3 As String
        Dim sv_m19_image As String
        Dim sv_m19_commendflg As String
        Dim sv_m19_instime As System.DateTime
        Dim sv_m19_updtime As System.DateTime
        Dim SqlDr As SqlDataReader
        Dim Sql As String

        'LommandLine用変数宣言
        Dim U As Integer
        'レコード情報格納場所用変数宣言
        Dim DelFlg As Integer
        Dim LogFlg As Integer

        '　推薦図書マスタテーブルからデータ取得
        Dim BAT_SELECT As String = "SELECT m19_code,m19_lend,ISNULL(m19_name,''),ISNULL(m19_name2,''),ISNULL(m19_name3,''),ISNULL(m19_image,''),m19_commendflg,m19_instime,m19_updtime FROM m19_commend"
        ' ISNULL turns missing names and image into empty strings so GetSqlString(...).Value does
        ' not throw. Code, lend, commendflg and both timestamps are not wrapped and must be
        ' non-null.
        SqlCom = New SqlCommand(BAT_SELECT, SqlConR)
        SqlDr = SqlCom.ExecuteReader()

        While SqlDr.Read()

            sv_m19_code = SqlDr.GetSqlInt16(0).Value
            ' m19_lend is read as 32-bit while m19_code is 16-bit; each getter must match the
            ' source column type or the call throws InvalidCastException.
            sv_m19_lend = SqlDr.GetSqlInt32(1).Value
            ' All three names pass through StrToZenkakuL with 27 as the second argument, and the
            ' source column m19_name lands in the target's m19_name1.
            sv_m19_name = StrToZenkakuL(SqlDr.GetSqlString(2).Value, 27)
            sv_name2 = StrToZenkakuL(SqlDr.GetSqlString(3).Value, 27)
            sv_name3 = StrToZenkakuL(SqlDr.GetSqlString(4).Value, 27)
            ' The image and the flag are copied unchanged.
            sv_m19_image = SqlDr.GetSqlString(5).Value
            sv_m19_commendflg = SqlDr.GetSqlString(6).Value
            sv_m19_instime = SqlDr.GetSqlDateTime(7).Value
            sv_m19_updtime = SqlDr.GetSqlDateTime(8).Value

            'マスタへの登録
            Sql = "INSERT INTO m19_commend (m19_code,m19_lend,m19_name1,m19_name2,m19_name3,m19_image,m19_commendflg,m19_instime,m19_updtime) VALUES (" & sv_m19_code.ToString & "," & sv_m19_lend.ToString & ",@name1,@name2,@name3,@image,@commendflg,'" & sv_m19_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & sv_m19_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            ' The text fields go in as parameters, while code, lend and the timestamps are
            ' concatenated into the statement.
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            SqlCom_i.Parameters.AddWithValue("@name1", sv_m19_name)
            SqlCom_i.Parameters.AddWithValue("@name2", sv_name2)
            SqlCom_i.Parameters.AddWithValue("@name3", sv_name3)
            SqlCom_i.Parameters.AddWithValue("@image", sv_m19_image)
            SqlCom_i.Parameters.AddWithValue("@commendflg", sv_m19_commendflg)
            SqlCom_i.ExecuteNonQuery()
            ' A new command is built and disposed for each row, so parameters never carry over
            ' between rows.
            SqlCom_i.Dispose()

        End While

        SqlDr.Close()
        SqlCom.Dispose()

        Return True

    End Function
    '***************************************************************
    '　機能：キーワードマスタの変換処理
    '　引数：I/Oﾕ ｼｽﾞラメーター　SqlConR   : DB接続文字列（読取り用）
    '　　　：I/Oﾕ ｼｽﾞラメーター　SqlConW   : DB接続文字列（書込み用）
    '　戻値：True/False
    '***************************************************************
    Private Function ConvGo_m20(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        '一時保存領域と変数宣言
        Dim SqlCom As SqlCommand
        Dim SqlCom_i As SqlCommand
        Dim sv_j23_code As String
        Dim sv_name As String
        Dim sv_namey As String
        Dim sv_namekey As String
        Dim sv_nameykey As String
        Dim sv_entryflg1 As String
        Dim sv_entryflg2 As String
        Dim sv_instime As System.DateTime
        Dim sv_updtime As System.DateTime
        Dim Sql As String

        'レコード情報格納場所用変数宣言
        Dim c As Integer
        Dim SqlDr As SqlDataReader
        Dim SqlDr_i As SqlDataReader

        '制御用変数宣言
        Dim ret As Boolean = True
        ' ret stays True unless the user breaks the loop.
        Dim cnt As Integer
        Dim AllCnt As Integer
        Dim RecCnt As Integer

        'ガイダンス　表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()


        'キーワードマスタテーブルからデータ件数を取得
        Sql = "SELECT COUNT(*)  FROM m20_keyword"

        ' The total is read first only for the current/total display; it does not bound the loop.
        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()
        SqlDr.Read()

        AllCnt = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCom.Dispose()

        'キーワードマスタテーブルからデータ取得
        Sql = "SELECT m20_code,ISNULL(m20_name,''),ISNULL(m20_namey,''),ISNULL(m20_entryflg1,'0'),ISNULL(m20_entryflg2,'0'),m20_instime,m20_updtime FROM m20_keyword ORDER BY m20_instime"
        ' Rows are processed oldest first by m20_instime, which decides whose timestamps are kept
        ' when several source rows collapse into one target row.
        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()

        '件数取得
        RecCnt = 0
        While SqlDr.Read()
            RecCnt = RecCnt + 1
            'プログレスバー処理
            If (RecCnt Mod 100) = 1 Then
                ' RecCnt Mod 100 = 1 refreshes the label on records 1, 101, 201 and so on, for
                ' example 101/2500, and ProgPnl_Break is checked only at those points, so a break
                ' can take effect up to 99 rows later.
                ProgPnl_lb_ProgData.Text = RecCnt.ToString & "/" & AllCnt.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    ' Leaving the loop still runs the reader cleanup below and hands False back to
                    ' the caller.
                    ret = False
                    Exit While
                End If
            End If

            ' The string m20_code is not copied to the target; it is used below as the
            ' j23_ksno_code that finds the book row.
            sv_j23_code = SqlDr.GetSqlString(0).Value
            ' Name and reading pass through StrToZenkakuL with 90 as the second argument.
            sv_name = StrToZenkakuL(SqlDr.GetSqlString(1).Value, 90)
            sv_namey = StrToZenkakuL(SqlDr.GetSqlString(2).Value, 90)
            sv_entryflg1 = SqlDr.GetSqlString(3).Value
            sv_entryflg2 = SqlDr.GetSqlString(4).Value
            sv_instime = SqlDr.GetSqlDateTime(5).Value
            sv_updtime = SqlDr.GetSqlDateTime(6).Value

            'キーワードマスキーテーブルチェック

            '一致キーワード登録キー比較
            sv_namekey = CnvSrchKeyL(sv_name, 90)              '一致キーワード登録キー変換
            ' The search keys are built from the already converted name and reading, so each
            ' stored key is derived from the text stored beside it.
            sv_nameykey = CnvSrchKeyL(sv_namey, 90)            'よみ一致キーワード登録キー変換

            Sql = "SELECT j23_code FROM j23_book1 WHERE j23_ksno_code=@ksno_code"


            ' This lookup runs on SqlConW, so it finds book rows in the write database, not the
            ' source.
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            SqlCom_i.Parameters.AddWithValue("@ksno_code", sv_j23_code)
            SqlDr_i = SqlCom_i.ExecuteReader()
            ' Only the first matching book row is used; with no match c stays 0 and the keyword is
            ' not written at all.
            If SqlDr_i.Read() Then
                c = SqlDr_i.GetSqlInt32(0).Value
            Else
                c = 0
            End If
            SqlDr_i.Close()
            SqlCom_i.Dispose()


            'キーワードマスキーテーブルチェック
            If c > 0 Then
                'キーワードマスタテーブル
                Sql = "SELECT COUNT(m20_j23_code) FROM m20_keyword WHERE m20_j23_code=" & c.ToString & " AND m20_name=@name AND m20_namey=@namey"
                ' The duplicate check also reads the target through SqlConW, so rows inserted
                ' earlier in this loop count. Two source rows with the same book, name and reading
                ' give one target row, carrying the timestamps of the one with the older
                ' m20_instime.
                SqlCom_i = New SqlCommand(Sql, SqlConW)
                SqlCom_i.Parameters.AddWithValue("@name", sv_name)
                SqlCom_i.Parameters.AddWithValue("@namey", sv_namey)
                SqlDr_i = SqlCom_i.ExecuteReader()
                If SqlDr_i.Read() Then
                    cnt = SqlDr_i.GetSqlInt32(0).Value
                Else
                    cnt = 0
                End If
                SqlDr_i.Close()
                SqlCom_i.Dispose()

                ' Inserts only when no identical keyword exists for this book; otherwise the row
                ' is skipped without notice.
                If cnt = 0 Then
                    'キーワードマスタテーブルへの登録
                    Sql = "INSERT INTO m20_keyword (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,"
                    Sql = Sql & "m20_instime,m20_updtime) VALUES ("
                    Sql = Sql & c.ToString & ",@name,@namey,@namekey,@nameykey,"
                    Sql = Sql & "'" & sv_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & sv_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
                    SqlCom_i = New SqlCommand(Sql, SqlConW)
                    SqlCom_i.Parameters.AddWithValue("@name", sv_name)
                    SqlCom_i.Parameters.AddWithValue("@namey", sv_namey)
                    SqlCom_i.Parameters.AddWithValue("@namekey", sv_namekey)
                    SqlCom_i.Parameters.AddWithValue("@nameykey", sv_nameykey)
                    SqlCom_i.ExecuteNonQuery()
                    SqlCom_i.Dispose()
                End If
            End If
        End While

        SqlDr.Close()
        SqlCom.Dispose()

        ' False only after a break; otherwise every source row has been considered.
        Return ret

    End Function
    '***************************************************************
    '　機能：目録件名マスタの変換処理
    '　引数：I/Oﾕ ｼｽﾞラメーター　SqlConR   : DB接続文字列（読取り用）
    '　　　：I/Oﾕ ｼｽﾞラメーター　SqlConW   : DB接続文字列（書込み用）
    '　戻値：True/False
    '***************************************************************
    Private Function ConvGo_m21(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        '一時保存領域と変数宣言
        Dim SqlCom As SqlCommand
        Dim SqlCom_i As SqlCommand
        Dim sv_name As String
        Dim sv_namey As String
        Dim sv_instime As System.DateTime
        Dim sv_updtime As System.DateTime
        Dim Sql As String
        Dim SqlDr As SqlDataReader

        '制御用変数宣言
        Dim ret As Boolean = True
        Dim cnt As Integer
        Dim RecCnt As Integer

        'ガイダンス　表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '目録件名マスタテーブルからデータ件数を取得
        Sql = "SELECT COUNT(*) FROM m21_subject"
        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()
        SqlDr.Read()
        ' cnt is the source row count, used only in the progress label.
        cnt = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCom.Dispose()

        '目録件名マスタテーブルからデータ取得
        Sql = "SELECT ISNULL(m21_name,''),ISNULL(m21_namey,''),m21_instime,m21_updtime FROM m21_subject ORDER BY m21_name"
        ' Rows arrive ordered by name; ISNULL makes missing names and readings empty strings,
        ' which then match each other in the delete below.
        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()

        '件数取得
        RecCnt = 0
        While SqlDr.Read()
            RecCnt = RecCnt + 1
            'プログレスバー処理
            If (RecCnt Mod 100) = 1 Then
                ' Same display and break rule as the keyword loop: refresh on records 1, 101, 201
                ' and so on, with the break checked only then.
                ProgPnl_lb_ProgData.Text = RecCnt.ToString & "/" & cnt.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    ret = False
                    Exit While
                End If
            End If

            ' Name and reading pass through StrToZenkakuL with 99 as the second argument.
            sv_name = StrToZenkakuL(SqlDr.GetSqlString(0).Value, 99)
            sv_namey = StrToZenkakuL(SqlDr.GetSqlString(1).Value, 99)
            sv_instime = SqlDr.GetSqlDateTime(2).Value
            sv_updtime = SqlDr.GetSqlDateTime(3).Value

            '目録件名マスタテーブルへの登録（すでに存在していることがあるためいったん削除する）
            Sql = "DELETE FROM m21_subject WHERE m21_name=@name AND m21_namey=@namey"
            ' Deleting first keeps one target row per name and reading pair, whether the pair
            ' already existed or the source repeats it; the surviving row carries the timestamps
            ' of the last source row read for that pair.
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            SqlCom_i.Parameters.AddWithValue("@name", sv_name)
            SqlCom_i.Parameters.AddWithValue("@namey", sv_namey)
            SqlCom_i.ExecuteNonQuery()
            SqlCom_i.Dispose()
            ' The insert must follow the delete; reversing them would remove the row just written.
            Sql = "INSERT INTO m21_subject (m21_name,m21_namey,m21_instime,m21_updtime) VALUES (@name,@namey," & "'" & sv_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & sv_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            SqlCom_i.Parameters.AddWithValue("@name", sv_name)
            SqlCom_i.Parameters.AddWithValue("@namey", sv_namey)
            SqlCom_i.ExecuteNonQuery()
            SqlCom_i.Dispose()

        End While

        SqlDr.Close()
        SqlCom.Dispose()

        ' False only after a break, in which case later source rows were not copied.
        Return ret

    End Function

    '***************************************************************
    '　機能：利用者マスタの変換処理
    '　引数：I/Oﾕ ｼｽﾞラメーター　SqlConR   : DB接続文字列（読取り用）
    '　　　：I/Oﾕ ｼｽﾞラメーター　SqlConW   : DB接続文字列（書込み用）
    '　戻値：True/False
    '***************************************************************
    Private Function ConvGo_m22(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        '一時保存領域と変数宣言
        Dim SqlCom As SqlCommand
        Dim SqlCom_i As SqlCommand
        Dim sv_m22_code As String
        Dim sv_m22_m04_code As Integer
        Dim sv_m22_m05_code As Integer
        Dim sv_m22_m06_code As Integer
        Dim sv_m22_number As Integer
        Dim sv_m22_sex As String
        Dim sv_m22_name As String
        Dim sv_m22_namey As String
        Dim sv_m22_validflg As String
        Dim sv_m22_graduationflg As String
        Dim sv_m22_info As String
        Dim sv_m22_instime As System.DateTime
        Dim sv_m22_updtime As System.DateTime
        Dim now_nen As String

        'レコード情報格納場所用変数宣言
        Dim DelFlg As Integer
        Dim LogFlg As Integer
        Dim SqlDr As SqlDataReader
        Dim SqlDr_i As SqlDataReader
        Dim Successful As Boolean

        '制御用変数宣言
        Dim Sql As String
        Dim errtxt As String
        Dim errcnt As Integer
        Dim ret As Boolean = True
        Dim cnt As Integer
        Dim RecCnt As Integer

        'ガイダンス　表示
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' now_nen is April 1 of the year counted from April: in months 1 to 3 of year Y it gives
        ' (Y-1)/04/01, and from month 4 on it gives Y/04/01. The same string goes into m22_update
        ' for every row.
        now_nen = If((Today.Month < 4), (Today.Year - 1).ToString & "/04/01", Today.Year.ToString & "/04/01")


        '利用者マスタテーブルからデータ件数を取得
        Sql = "SELECT COUNT(*) FROM m22_user"

        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()
        SqlDr.Read()

        cnt = SqlDr.GetSqlInt32(0).Value
        SqlDr.Close()
        SqlCom.Dispose()

        '利用者マスタテーブルからデータ取得
        Sql = "SELECT m22_code,m22_m14_code,m22_m01_code,m22_m02_code,ISNULL(m22_number,0),m22_sex,ISNULL(m22_name,''),ISNULL(m22_namey,''),m22_validflg,m22_graduationflg,ISNULL(m22_info,''),m22_instime,m22_updtime FROM m22_user ORDER BY m22_code"

        ' Ordered by m22_code; ISNULL maps a missing number to 0 and missing name, reading and
        ' info to empty strings, while code, sex, flags and the three other codes must be
        ' non-null.
        SqlCom = New SqlCommand(Sql, SqlConR)
        SqlDr = SqlCom.ExecuteReader()

        '件数取得
        While SqlDr.Read()
            ' RecCnt has no explicit start value here; it relies on a local Integer starting at 0.
            RecCnt = RecCnt + 1
            'プログレスバー処理
            If (RecCnt Mod 100) = 1 Then
                ' Same refresh and break rule as the other counted loops, every 100 records
                ' starting at the first.
                ProgPnl_lb_ProgData.Text = RecCnt.ToString & "/" & cnt.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    ret = False
                    Exit While
                End If
            End If

            sv_m22_code = SqlDr.GetSqlString(0).Value
            ' Despite the local names, the source m22_m14_code, m22_m01_code and m22_m02_code go
            ' to target columns of the same names, each read as a 16-bit value.
            sv_m22_m04_code = SqlDr.GetSqlInt16(1).Value
            sv_m22_m05_code = SqlDr.GetSqlInt16(2).Value
            sv_m22_m06_code = SqlDr.GetSqlInt16(3).Value
            ' A source NULL number arrives here as 0 because of the ISNULL in the select.
            sv_m22_number = SqlDr.GetSqlInt16(4).Value
            sv_m22_sex = SqlDr.GetSqlString(5).Value
            ' Name and reading use 38 as the second argument to StrToZenkakuL, and info below uses
            ' 180.
            sv_m22_name = StrToZenkakuL(SqlDr.GetSqlString(6).Value, 38)
            sv_m22_namey = StrToZenkakuL(SqlDr.GetSqlString(7).Value, 38)
            sv_m22_validflg = SqlDr.GetSqlString(8).Value
            sv_m22_graduationflg = SqlDr.GetSqlString(9).Value
            sv_m22_info = StrToZenkakuL(SqlDr.GetSqlString(10).Value, 180)
            sv_m22_instime = SqlDr.GetSqlDateTime(11).Value
            sv_m22_updtime = SqlDr.GetSqlDateTime(12).Value

            'マスタへの登録
            Sql = "INSERT INTO m22_user (m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,m22_namey,m22_validflg,m22_graduationflg,m22_info,m22_update,m22_instime,m22_updtime) VALUES (@code," & sv_m22_m04_code.ToString & "," & sv_m22_m05_code.ToString & "," & sv_m22_m06_code.ToString & "," & sv_m22_number.ToString & ",@sex,@name,@namey,@validflg,@graduationflg,@info,'" & now_nen & "','" & sv_m22_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & sv_m22_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            ' User code, sex, names, flags and info go in as parameters; the numeric codes,
            ' number, now_nen and timestamps are concatenated into the statement.
            SqlCom_i = New SqlCommand(Sql, SqlConW)
            SqlCom_i.Parameters.AddWithValue("@code", sv_m22_code)
            SqlCom_i.Parameters.AddWithValue("@sex", sv_m22_sex)
            SqlCom_i.Parameters.AddWithValue("@name", sv_m22_name)
            SqlCom_i.Parameters.AddWithValue("@namey", sv_m22_namey)
            SqlCom_i.Parameters.AddWithValue("@validflg", sv_m22_validflg)
            SqlCom_i.Parameters.AddWithValue("@graduationflg", sv_m22_graduationflg)
            SqlCom_i.Parameters.AddWithValue("@info", sv_m22_info)
            SqlCom_i.ExecuteNonQuery()
            SqlCom_i.Dispose()

        End While

        SqlDr.Close()
        SqlCom.Dispose()

        ' False only after a break; otherwise every source user row has been inserted.
        Return ret

    End Function

End Class

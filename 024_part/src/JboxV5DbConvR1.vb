Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports CvIME

''' <summary>
''' A form that copies the old jbox database into jboxv2 in one pass at load time. It shows
''' progress, can be cancelled, and reports the outcome through the exit code and a result file.
''' </summary>
Public Class JboxV5DbConvR1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the launch check result, then the conversion result; Init2 and ConvertV5R1 set the
    ''' values.
    ''' </summary>
    Dim ExecCode As Integer = 0
    ''' <summary>
    ''' Connection string for the old jbox database, built once by Init2 before anything connects.
    ''' ConvGo opens SqlConR with it. Every command sent on SqlConR in this form is a SELECT, so the
    ''' conversion reads the old database and does not write to it.
    ''' </summary>
    Dim Sql_Cons_jboxv1 As String = ""
    ''' <summary>
    ''' Connection string for jboxv2, also built by Init2. It is used three ways: by
    ''' GetJboxV5R2_DbPath at startup, by ConvGo_InitDB on a connection of its own, and by ConvGo
    ''' for SqlConW. SqlConW carries every INSERT, UPDATE and DELETE, and every nested lookup made
    ''' while an old reader is open.
    ''' </summary>
    Dim Sql_Cons_jboxv2 As String = ""
    ''' <summary>
    ''' Folder of the jboxv2 data file, as resolved by GetJboxV5R2_DbPath during Init2. It stays
    ''' empty when that lookup finds no row or the connection fails.
    ''' </summary>
    Dim DbPath As String = ""
    '================================================================================================
    'ＤＢの読み係るプロパティ設定
    'を行ってください。
    '================================================================================================
    Dim DbName As String = "jbox"       'ローカルDBのときの物理名
    '================================================================================================
    Dim RsFileCv As String = "JboxV1Conv.res"    '戻り値ファイル
    ''' <summary>
    ''' Set by the cancel button and polled by the steps and by ConvGo between steps. It is never
    ''' reset.
    ''' </summary>
    Dim ProgPnl_Break As Boolean = False

    ''' <summary>
    ''' Construction decides whether a conversion will run at all. Init2 runs here rather than in
    ''' Load, so ExecCode already holds 0, -1, -2 or the passed-through number when
    ''' JboxV5DbConvR1_Load tests it. Any argument message box therefore appears before the form is
    ''' shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Init2 comes after InitializeComponent, so the form's controls exist before Init2 opens a
        ' connection or shows a message box.
        Init2()
    End Sub

    ''' <summary>
    ''' Reads the launch arguments into ExecCode. 0 runs the conversion, -1 marks wrong or missing
    ''' arguments, and -2 marks a non-numeric third argument. Any other number given as the third
    ''' argument skips the conversion and is passed straight back as the result. Example:
    ''' "ConvertV5R1 5" converts nothing and reports 5.
    ''' </summary>
    Private Sub Init2()
        Dim args() As String
        ' GetCommandLineArgs puts the program path at index 0, so the checks below start at
        ' args(1). Example: launching with the two arguments ConvertV5R1 and 0 gives three
        ' elements, which are the path, ConvertV5R1 and 0.
        args = Environment.GetCommandLineArgs
        ' The connection strings must be set before GetJboxV5R2_DbPath, which connects with
        ' Sql_Cons_jboxv2. The path is resolved even for bad arguments, so the result file can
        ' still be written.
        Sql_Cons_jboxv1 = DbConnectionStringLocalServerJboxv1()
        Sql_Cons_jboxv2 = DbConnectionStringLocalServerJboxv2()
        ' When the connection fails, GetJboxV5R2_DbPath shows the exception text and returns an
        ' empty string. Init2 then carries on and still sets ExecCode from the arguments, so a
        ' database problem here does not by itself change the result code.
        DbPath = GetJboxV5R2_DbPath()

        ' args(0) is the program path, so a length of 2 means one argument.
        If args.Length = 2 Then
            ' Only the keyword ConvertV5R1 allows a run. Any other single argument counts as a
            ' wrong launch: it shows a message and records -1, which Load writes out without
            ' converting anything.
            If args(1) = "ConvertV5R1" Then
                ExecCode = 0
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", , "データベース変換")
            End If
        ElseIf args.Length = 3 Then
            ' With two arguments the keyword is checked the same way first. A wrong keyword gives
            ' -1 even when the second argument is a valid number, and the number is then never
            ' parsed.
            If args(1) = "ConvertV5R1" Then
                Try
                    ' A non-numeric argument makes CInt throw InvalidCastException, which is
                    ' caught below. "0" runs a normal conversion.
                    ExecCode = CInt(args(2))
                Catch ex As Exception
                    ' -2 is set without a message box, unlike the -1 cases, so a non-numeric code
                    ' is reported only through the exit code and the result file.
                    ExecCode = -2
                End Try
            Else
                ExecCode = -1
                MsgBox("プログラムの起動パラメータが違います。", , "データベース変換")
            End If
        Else
            ' No arguments at all, or three or more, land here. The program refuses to run on its
            ' own, shows a message and records -1, so Load skips the conversion.
            ExecCode = -1
            MsgBox("このプログラムは単体で起動できません。", , "データベース変換")
        End If
    End Sub

    ''' <summary>
    ''' This asks SQL Server where the data file with the logical name jboxv2 lives, then strips
    ''' "\jboxv2.mdf" to get its folder. If there is no such file or the connection fails, the path
    ''' stays empty. Replace compares case-sensitively, so a file name in different case is left whole.
    ''' </summary>
    Private Function GetJboxV5R2_DbPath() As String
        Dim reader As SqlDataReader
        Dim cmd As SqlCommand
        Dim dbpath As String = ""
        Dim sql As String

        'SQL-ServerからDB定義ファイルパスを読込む
        Dim cn As SqlConnection = Nothing
        Try
            ' This connection is separate from the ones ConvGo opens later and serves only this
            ' one query. It is closed and disposed on success, and disposed in the Catch on
            ' failure.
            cn = New SqlConnection(Sql_Cons_jboxv2)
            cn.Open()
            ' Given a logical file name, sp_helpfile returns that file's row, and the filename
            ' column holds the full physical path. The procedure runs in the database named by
            ' Sql_Cons_jboxv2, which is jboxv2.
            sql = "sp_helpfile jboxv2"
            cmd = New SqlCommand(sql, cn)
            reader = cmd.ExecuteReader()
            If reader.Read Then
                ' Example: a filename such as X:\db\jboxv2.mdf with trailing spaces is first
                ' trimmed, then loses the suffix, leaving X:\db with no trailing backslash. Only
                ' the first row from sp_helpfile is looked at.
                dbpath = Replace(reader.GetSqlString(reader.GetOrdinal("filename")).Value.Trim, "\jboxv2.mdf", "")
            End If
            reader.Close()
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            ' The error is shown but not rethrown, so startup continues with an empty path.
            MsgBox(ex.Message)
            ' cn is Nothing only when the SqlConnection constructor itself threw, which is why
            ' Dispose is guarded. An exception from Open or from the query still leaves an object
            ' to dispose.
            If Not cn Is Nothing Then cn.Dispose()
        End Try
        Return dbpath
    End Function

#Region "<DB接続文字列>"
    ''' <summary>
    ''' Old database: the jbox login and database on the local default instance. The 5-second
    ''' timeout covers only connecting; statements keep SqlCommand's default command timeout,
    ''' including the whole-table UPDATEs.
    ''' </summary>
    Function DbConnectionStringLocalServerJboxv1() As String
        ''localのデータベースに接続する場合の文字列を返却
        Return _
                "user id=jbox;" & _
                "password=<password>;" & _
                "server=(local);" & _
                "Trusted_Connection=no;" & _
                "database=jbox;" & _
                "connection timeout=5"
    End Function
    ''' <summary>
    ''' New database: the jboxv2 login and database on the same instance.
    ''' </summary>
    Function DbConnectionStringLocalServerJboxv2() As String
        ''localのデータベースに接続する場合の文字列を返却
        Return _
                "user id=jboxv2;" & _
                "password=<password>;" & _
                "server=(local);" & _
                "Trusted_Connection=no;" & _
                "database=jboxv2;" & _
                "connection timeout=5"
    End Function

#End Region

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted T-SQL literal; for example,
    ''' it's becomes it''s. Values spliced without quotes, such as the flag strings, do not pass
    ''' through here and must already be numeric literals.
    ''' </summary>
    Private Function SqlStr(ByVal value As String) As String
        'SQL文字列リテラル用に単一引用符をエスケープする
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Empties every table this tool refills, plus d30_checklog and d99_log, which no step refills.
    ''' m13_library and m57_uri are left in place because their steps update existing rows rather
    ''' than insert new ones. There is no transaction around the conversion, so a failure in a later
    ''' step leaves the new database partly filled; a rerun starts by emptying it again here.
    ''' Exceptions propagate to the caller, and the function never returns False.
    ''' </summary>
    Private Function ConvGo_InitDB() As Boolean
        Dim sql As String
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing

        ' This connection is separate from ConvGo's SqlConW. It is closed in the Finally below,
        ' before ConvGo opens its two step connections, so every delete here has finished before
        ' the first step reads or writes.
        cn = New SqlConnection(Sql_Cons_jboxv2)
        Try
        ' Open sits inside the Try, so a failed open still reaches the Finally, which closes and
        ' disposes cn. The exception then continues up to ConvGo and on to ConvertV5R1, which
        ' reports 3.
        cn.Open()

        'データを削除する
        sql = "DELETE FROM d01_lend"
        ' Each DELETE is a separate statement committed on its own. If one fails, the tables
        ' emptied before it stay empty, the tables after it keep their old rows, and the remaining
        ' deletes are skipped as the exception leaves the method.
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM d02_return"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM d03_reserve"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM d30_checklog"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM d99_log"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        ' Master tables are emptied after the three data tables and the two log tables. Nothing
        ' here disables constraints, so each DELETE must be accepted by the schema in the state
        ' left by the statements before it.
        sql = "DELETE FROM m01_grade"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m02_class"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m03_resource"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m04_receive"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m05_location"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m06_cause"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m07_ndcbig"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m07b_ndcmid"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m08_ndc"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m09_color"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m10_calendar"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m11b_special"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m14_authuser"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m15_media"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m16_lend"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m17_speciallend"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m19_commend"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' m20_keyword must start empty. ConvGo_m20 skips a keyword when the new table already
        ' holds one with the same j23_code, name and reading, so rows left over from a previous
        ' run could block keywords from being inserted.
        sql = "DELETE FROM m20_keyword"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m21_subject"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m22_user"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' All six book tables are cleared. ConvGo_m23 picks each new j23_code as MAX(j23_code)+1
        ' over j23_book1, so emptying j23_book1 here makes book numbering restart at 1 on every
        ' run.
        sql = "DELETE FROM j23_book1"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM j23_book2"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM j23_book3"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM j23_book4"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM j23_book5"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM j23_book6"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m24_bookwriter"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m25_writer"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m26_publishing"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m27_item"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m29_searchuser"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m30_collection"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m31_bookshelf"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' m36_writerdiv is emptied here and refilled by ConvGo_m36. ConvGo_m24 later counts and
        ' loads this table as its filter, so the filter reflects only divisions copied in this
        ' run.
        sql = "DELETE FROM m36_writerdiv"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m37_present"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m38_label"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m39_askmarc"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sql = "DELETE FROM m54_award"
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        'バージョンを削除する
        sql = "DELETE FROM s00_version WHERE k LIKE 'PT%'"
        ' Only version rows whose k starts with "PT" are removed; all other s00_version rows
        ' survive.
        cmd = New SqlCommand(sql, cn)
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Finally
        ' Close and Dispose run on both the success path and the exception path. There is no
        ' Catch, so an exception is not handled here and travels on to ConvGo.
        cn.Close()
        cn.Dispose()
        End Try
        ConvGo_InitDB = True
    End Function
    ''' <summary>
    ''' This is the pattern shared by the plain master steps: read every old row on SqlConR, convert
    ''' the text, and insert one row per statement on SqlConW. It returns True unless an exception
    ''' escapes.
    ''' </summary>
    Private Function ConvGo_m01(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        '学年マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m01_code As Integer
        Dim m01_age As String
        Dim m01_name As String
        Dim m01_validflg As String
        Dim m01_impnum As Integer
        Dim m01_instime As Date
        Dim m01_updtime As Date

        ' The caption names the step, and the counter shows "-" because this step counts no rows.
        ' DoEvents repaints and lets a cancel click through, but ConvGo_m01 does not test
        ' ProgPnl_Break itself. ConvGo checks the flag after the step returns.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The valid flag is spliced into the INSERT unquoted, so it must hold a numeric literal.
        ' The old m01_age is written into the renamed column m01_agename.
        sql = "SELECT m01_code,ISNULL(m01_age,''),ISNULL(m01_name,''),ISNULL(m01_validflg,0),m01_impnum,m01_instime,m01_updtime FROM m01_grade " & _
              "ORDER BY m01_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        ' ORDER BY m01_code makes the inserts follow the old code order. There is no transaction,
        ' so an exception partway through leaves the lower codes already committed in the new
        ' table.
        reader = cmd1.ExecuteReader()

        While reader.Read
            ' Each typed getter must match the old column type exactly; for example, GetSqlInt16
            ' on an int column throws InvalidCastException. Calling .Value on a NULL throws
            ' SqlNullValueException. That is why nullable columns are wrapped in ISNULL in the
            ' SELECT, and every other selected column must be non-null in the old data.
            m01_code = reader.GetSqlInt16(0).Value
            ' The text passes through CvIMEv1.StrToZenkakuL before SqlStr is applied in the
            ' INSERT. The quote doubling therefore applies to the converted text, not to the old
            ' value.
            m01_age = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m01_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(2).Value, 38)
            ' ISNULL returns the type of its first argument. A NULL m01_validflg therefore comes
            ' back in the column's own string type holding 0, which GetSqlString can read.
            ' Example: NULL becomes "0", and the INSERT receives ,0, in that position.
            m01_validflg = reader.GetSqlString(3).Value
            ' m01_impnum has no ISNULL. A NULL there makes .Value throw, which ends the whole
            ' conversion with code 3.
            m01_impnum = reader.GetSqlInt16(4).Value
            m01_instime = reader.GetSqlDateTime(5).Value
            m01_updtime = reader.GetSqlDateTime(6).Value

            ' In a .NET custom format, "/" and ":" stand for the current culture's date and time
            ' separators. So the text SQL Server receives follows the machine's regional settings.
            ' Every timestamp in this form uses the same format string.
            sql = "INSERT INTO m01_grade " & _
                  "(m01_code,m01_agename,m01_name,m01_validflg,m01_impnum,m01_instime,m01_updtime) VALUES (" & _
                  m01_code.ToString & ",'" & _
                  SqlStr(m01_age) & "','" & _
                  SqlStr(m01_name) & "'," & _
                  m01_validflg & "," & _
                  m01_impnum.ToString & ",'" & _
                  m01_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m01_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            ' Each INSERT is committed as soon as it runs. Later steps that query the new database
            ' see these rows without waiting for the step to finish.
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m01 = True
    End Function
    Private Function ConvGo_m02(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' クラス名マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m02_code As Integer
        Dim m02_name As String
        Dim m02_instime As Date
        Dim m02_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Same shape as ConvGo_m01, with only code, name and two timestamps. Rows go in m02_code
        ' order. Only the name has an ISNULL default, so a NULL timestamp would throw at .Value.
        sql = "SELECT m02_code,ISNULL(m02_name,''),m02_instime,m02_updtime FROM m02_class " & _
              "ORDER BY m02_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m02_code = reader.GetSqlInt16(0).Value
            ' The limit argument is 38, as in the grade step. The converted name is what gets
            ' stored, not the old text.
            m02_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m02_instime = reader.GetSqlDateTime(2).Value
            m02_updtime = reader.GetSqlDateTime(3).Value

            sql = "INSERT INTO m02_class " & _
                  "(m02_code,m02_name,m02_instime,m02_updtime) VALUES (" & _
                  m02_code.ToString & ",'" & _
                  SqlStr(m02_name) & "','" & _
                  m02_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m02_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m02 = True
    End Function
    Private Function ConvGo_m03(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        '財源マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m03_code As Integer
        Dim m03_name As String
        Dim m03_presentflag As String
        Dim m03_instime As Date
        Dim m03_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' This uses a quoted '0' as the ISNULL default, where ConvGo_m01 uses an unquoted 0.
        ' Either way the result takes the column's string type, so GetSqlString reads it.
        sql = "SELECT m03_code,ISNULL(m03_name,''),ISNULL(m03_presentflag,'0'),m03_instime,m03_updtime FROM m03_resource " & _
              "ORDER BY m03_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m03_code = reader.GetSqlInt16(0).Value
            m03_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m03_presentflag = reader.GetSqlString(2).Value
            m03_instime = reader.GetSqlDateTime(3).Value
            m03_updtime = reader.GetSqlDateTime(4).Value

            ' The present flag defaults to '0' and is spliced unquoted.
            sql = "INSERT INTO m03_resource " & _
                  "(m03_code,m03_name,m03_presentflag,m03_instime,m03_updtime) VALUES (" & _
                  m03_code.ToString & ",'" & _
                  SqlStr(m03_name) & "'," & _
                  m03_presentflag & ",'" & _
                  m03_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m03_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m03 = True
    End Function
    Private Function ConvGo_m04(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        '受入先マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m04_code As Integer
        Dim m04_name As String
        Dim m04_instime As Date
        Dim m04_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' A copy of the class-name pattern for the receive master: code, name and timestamps in
        ' code order, one INSERT per row on SqlConW. The holdings step later carries m04 codes
        ' that refer to these rows.
        sql = "SELECT m04_code,ISNULL(m04_name,''),m04_instime,m04_updtime FROM m04_receive " & _
              "ORDER BY m04_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m04_code = reader.GetSqlInt16(0).Value
            m04_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m04_instime = reader.GetSqlDateTime(2).Value
            m04_updtime = reader.GetSqlDateTime(3).Value

            sql = "INSERT INTO m04_receive " & _
                  "(m04_code,m04_name,m04_instime,m04_updtime) VALUES (" & _
                  m04_code.ToString & ",'" & _
                  SqlStr(m04_name) & "','" & _
                  m04_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m04_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m04 = True
    End Function
    Private Function ConvGo_m05(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 場所マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m05_code As Integer
        Dim m05_name As String
        Dim m05_instime As Date
        Dim m05_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Location codes are copied in code order. ConvGo_m31 and the holdings step both carry
        ' location codes, and ConvGo runs this step (5) before both of them.
        sql = "SELECT m05_code,ISNULL(m05_name,''),m05_instime,m05_updtime FROM m05_location " & _
              "ORDER BY m05_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m05_code = reader.GetSqlInt16(0).Value
            m05_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m05_instime = reader.GetSqlDateTime(2).Value
            m05_updtime = reader.GetSqlDateTime(3).Value

            sql = "INSERT INTO m05_location " & _
                  "(m05_code,m05_name,m05_instime,m05_updtime) VALUES (" & _
                  m05_code.ToString & ",'" & _
                  SqlStr(m05_name) & "','" & _
                  m05_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m05_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m05 = True
    End Function
    Private Function ConvGo_m06(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 事由マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m06_code As Integer
        Dim m06_name As String
        Dim m06_instime As Date
        Dim m06_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Cause master, copied row for row in code order. Nothing is filtered or merged, so when
        ' the step completes the new table holds one row per old row.
        sql = "SELECT m06_code,ISNULL(m06_name,''),m06_instime,m06_updtime FROM m06_cause " & _
              "ORDER BY m06_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m06_code = reader.GetSqlInt16(0).Value
            m06_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            m06_instime = reader.GetSqlDateTime(2).Value
            m06_updtime = reader.GetSqlDateTime(3).Value

            sql = "INSERT INTO m06_cause " & _
                  "(m06_code,m06_name,m06_instime,m06_updtime) VALUES (" & _
                  m06_code.ToString & ",'" & _
                  SqlStr(m06_name) & "','" & _
                  m06_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m06_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m06 = True
    End Function
    Private Function ConvGo_m07(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        'ＮＤＣ大分類マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m07_code As String
        Dim m07_name As String
        Dim m07_color As Integer
        Dim m07_instime As Date
        Dim m07_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' A NULL colour code becomes 0 through ISNULL. The name uses a limit of 28 here, not the
        ' 38 of the simpler masters.
        sql = "SELECT m07_code,ISNULL(m07_name,''),ISNULL(m07_m09_code,0),m07_instime,m07_updtime FROM m07_ndcbig " & _
              "ORDER BY m07_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            ' m07_code is text, read with GetSqlString and sorted as text. In ORDER BY m07_code,
            ' "10" therefore comes before "2".
            m07_code = reader.GetSqlString(0).Value
            m07_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 28)
            m07_color = reader.GetSqlInt16(2).Value
            m07_instime = reader.GetSqlDateTime(3).Value
            m07_updtime = reader.GetSqlDateTime(4).Value

            ' NDC big-class codes are strings, so they go in quotes. m07_m09_code keeps the old
            ' colour code, with 0 for NULL.
            sql = "INSERT INTO m07_ndcbig " & _
                  "(m07_code,m07_name,m07_m09_code,m07_instime,m07_updtime) VALUES('" & _
                  SqlStr(m07_code) & "','" & _
                  SqlStr(m07_name) & "'," & _
                  m07_color.ToString & ",'" & _
                  m07_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m07_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m07 = True
    End Function
    Private Function ConvGo_m08(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' The progress labels are set before the declarations in this step. The effect matches the
        ' other steps, because the declarations that follow do no work at run time.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        ' ＮＤＣ分類マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim reader2 As SqlDataReader
        Dim m08_code As String
        Dim m08_ndckey1 As String
        Dim m08_ndckey2 As String
        Dim m08_name As String
        Dim m08_instime As Date
        Dim m08_updtime As Date
        Dim tcmp As Integer

        ' Code and both keys default to a single space rather than an empty string. A missing
        ' ndckey1 or ndckey2 is therefore both stored and compared as ' ', in m08_ndc and in the
        ' m07b_ndcmid pair check below.
        sql = "SELECT ISNULL(m08_code,' '),ISNULL(m08_ndckey1,' '),ISNULL(m08_ndckey2,' '),ISNULL(m08_name,''),m08_instime,m08_updtime FROM m08_ndc " & _
              "ORDER BY m08_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        While reader.Read
            m08_code = reader.GetSqlString(0).Value
            m08_ndckey1 = reader.GetSqlString(1).Value
            m08_ndckey2 = reader.GetSqlString(2).Value
            ' The name uses a limit of 28. When this row creates a mid class, the same converted
            ' name becomes that mid class's name.
            m08_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(3).Value, 28)
            m08_instime = reader.GetSqlDateTime(4).Value
            m08_updtime = reader.GetSqlDateTime(5).Value
            sql = "INSERT INTO m08_ndc " & _
                  "(m08_code,m08_ndckey1,m08_ndckey2,m08_name,m08_instime,m08_updtime) VALUES('" & _
                  SqlStr(m08_code) & "','" & _
                  SqlStr(m08_ndckey1) & "','" & _
                  SqlStr(m08_ndckey2) & "','" & _
                  SqlStr(m08_name) & "','" & _
                  m08_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m08_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            ' Appending "000" makes short codes long enough for Mid. A code whose third character
            ' is "0" also defines an NDC mid class. Example: "120" becomes "120000", whose third
            ' character is "0", so it is recorded; "123" gives "3" and is not. Codes of one or two
            ' characters, such as "1" or "12", always qualify. So does the single-space default
            ' from ISNULL.
            If Mid(m08_code & "000", 3, 1) = "0" Then
                ' The count checks whether the key pair is already in the new m07b_ndcmid.
                ' ConvGo_InitDB emptied that table, so at this point it holds only the rows
                ' inserted earlier in this same loop.
                sql = "SELECT COUNT(m07b_m07_code) " & _
                      "FROM m07b_ndcmid " & _
                      "WHERE m07b_m07_code='" & SqlStr(m08_ndckey1) & "' AND " & _
                      "m07b_code='" & SqlStr(m08_ndckey2) & "'"
                ' This count runs on SqlConW because SqlConR is busy with the outer reader.
                ' reader2 must be closed before the INSERT below runs on the same connection.
                cmd2 = New SqlCommand(sql, SqlConW)
                reader2 = cmd2.ExecuteReader()
                reader2.Read()
                ' COUNT returns int, hence GetSqlInt32. An aggregate without GROUP BY returns
                ' exactly one row, so the unchecked Read always finds a value.
                tcmp = reader2.GetSqlInt32(0).Value
                reader2.Close()
                cmd2.Dispose()

                ' Only the first row seen for a given ndckey1 and ndckey2 pair creates the mid
                ' class. With ORDER BY m08_code, that is the lowest code of the pair, and its name
                ' and timestamps are the ones kept.
                If tcmp = 0 Then
                    sql = "INSERT INTO m07b_ndcmid " & _
                          "(m07b_m07_code,m07b_code,m07b_name,m07b_instime,m07b_updtime) VALUES('" & _
                          SqlStr(m08_ndckey1) & "','" & _
                          SqlStr(m08_ndckey2) & "','" & _
                          SqlStr(m08_name) & "','" & _
                          m08_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                          m08_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
                    cmd2 = New SqlCommand(sql, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End If

        End While
        reader.Close()
        cmd1.Dispose()
        'ＮＤＣ中分類マスタの色コードを更新
        sql = "UPDATE m07b_ndcmid SET m07b_m09_code=(SELECT ISNULL(m07_m09_code,0) FROM m07_ndcbig WHERE m07_code=m07b_m07_code)"
        ' Sets each mid class's colour from its big class. This depends on m07_ndcbig having been
        ' converted first, which ConvGo does as step 8, before this step 9.
        cmd2 = New SqlCommand(sql, SqlConW)
        ' The subquery is evaluated for each mid-class row. If no m07_ndcbig row matches
        ' m07b_m07_code, the subquery yields NULL and m07b_m09_code becomes NULL, because the
        ' inner ISNULL applies only to a row that was found. If two rows matched, the UPDATE would
        ' raise an error.
        cmd2.ExecuteNonQuery()
        cmd2.Dispose()
        ConvGo_m08 = True
    End Function
    Private Function ConvGo_m09(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' カラーマスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader

        Dim m09_code As Integer
        Dim m09_name As String
        Dim m09_rvalue As Integer
        Dim m09_gvalue As Integer
        Dim m09_bvalue As Integer
        Dim m09_colorflg1 As String
        Dim m09_colorflg2 As String
        Dim m09_instime As Date
        Dim m09_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The colour flags default to '0', but the r, g and b columns have no ISNULL. Each old
        ' colour must therefore have all three components set, or .Value throws.
        sql = "SELECT m09_code,ISNULL(m09_name,''),m09_rvalue,m09_gvalue,m09_bvalue,ISNULL(m09_colorflg1,'0'),ISNULL(m09_colorflg2,'0'),m09_instime,m09_updtime FROM m09_color " & _
              "ORDER BY m09_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m09_code = reader.GetSqlInt16(0).Value
            m09_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 38)
            ' The components are read as smallint and written as plain numbers with no range
            ' check, so they are copied exactly as stored.
            m09_rvalue = reader.GetSqlInt16(2).Value
            m09_gvalue = reader.GetSqlInt16(3).Value
            m09_bvalue = reader.GetSqlInt16(4).Value
            m09_colorflg1 = reader.GetSqlString(5).Value
            m09_colorflg2 = reader.GetSqlString(6).Value
            m09_instime = reader.GetSqlDateTime(7).Value
            m09_updtime = reader.GetSqlDateTime(8).Value

            ' The two colour flags are spliced unquoted and must hold numeric literals.
            sql = "INSERT INTO m09_color " & _
                  "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_instime,m09_updtime) VALUES (" & _
                  m09_code.ToString & ",'" & _
                  SqlStr(m09_name) & "'," & _
                  m09_rvalue.ToString & "," & _
                  m09_gvalue.ToString & "," & _
                  m09_bvalue.ToString & "," & _
                  m09_colorflg1 & "," & _
                  m09_colorflg2 & ",'" & _
                  m09_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m09_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ConvGo_m09 = True
    End Function
    Private Function ConvGo_m13(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 図書館マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader

        Dim m13_code As String
        Dim m13_m12_code As Integer
        Dim m13_m12_seg_cd As Integer
        Dim m13_password As String
        Dim m13_post As String
        Dim m13_address As String
        Dim m13_tell1 As String
        Dim m13_email As String
        Dim m13_name As String
        Dim m13_namey As String
        Dim m13_libname As String
        Dim m13_cal_flg As Integer
        Dim m13_dateflg As Integer
        Dim m13_keepmonth As Integer
        Dim m13_delayday As Integer
        Dim m13_newbook As Integer
        Dim m13_takebook As Integer
        Dim m13_m38_code As Integer
        Dim m13_m39_code As Integer
        Dim m13_equipflg01 As Integer
        Dim m13_equipflg02 As Integer
        Dim m13_equipflg03 As Integer
        Dim m13_equipflg04 As Integer
        Dim m13_equipflg05 As Integer
        Dim m13_equipflg06 As Integer
        Dim m13_equipflg07 As Integer
        Dim m13_equipflg08 As Integer
        Dim m13_equipflg09 As Integer
        Dim m13_equipflg10 As Integer
        Dim m13_equipflg11 As Integer
        Dim m13_equipflg12 As Integer
        Dim m13_equipflg13 As Integer
        Dim m13_equipflg14 As Integer
        Dim m13_equipflg15 As Integer
        Dim m13_equipflg16 As Integer
        Dim m13_equipflg17 As Integer
        Dim m13_equipflg18 As Integer
        Dim m13_equipflg19 As Integer
        Dim m13_equipflg20 As Integer
        Dim m13_userflg01 As Integer
        Dim m13_userflg02 As Integer
        Dim m13_userflg03 As Integer
        Dim m13_userflg04 As Integer
        Dim m13_userflg05 As Integer
        Dim m13_userflg06 As Integer
        Dim m13_userflg07 As Integer
        Dim m13_userflg08 As Integer
        Dim m13_userflg09 As Integer
        Dim m13_userflg10 As Integer
        Dim m13_lftmargin01 As Integer
        Dim m13_lftmargin02 As Integer
        Dim m13_lftmargin03 As Integer
        Dim m13_lftmargin04 As Integer
        Dim m13_lftmargin05 As Integer
        Dim m13_lftmargin06 As Integer
        Dim m13_lftmargin07 As Integer
        Dim m13_lftmargin08 As Integer
        Dim m13_lftmargin09 As Integer
        Dim m13_lftmargin10 As Integer
        Dim m13_topmargin01 As Integer
        Dim m13_topmargin02 As Integer
        Dim m13_topmargin03 As Integer
        Dim m13_topmargin04 As Integer
        Dim m13_topmargin05 As Integer
        Dim m13_topmargin06 As Integer
        Dim m13_topmargin07 As Integer
        Dim m13_topmargin08 As Integer
        Dim m13_topmargin09 As Integer
        Dim m13_topmargin10 As Integer
        Dim m13_comup1 As String
        Dim m13_comdn1 As String
        Dim m13_comup2 As String
        Dim m13_comdn2 As String
        Dim m13_default1 As String
        Dim m13_default2 As String
        Dim m13_default3 As String
        Dim m13_satflg As Integer
        Dim m13_satflg2 As Integer
        Dim m13_sunflg As Integer
        Dim m13_sunflg2 As Integer
        Dim m13_backupdir As String
        Dim m13_url As String
        Dim m13_instime As Date
        Dim m13_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        'ユーティリティが更新済みの場合１件ヒットする
        sql = "SELECT ISNULL(m13_code,''),ISNULL(m13_m12_code,0),ISNULL(m13_m12_segmentcode,0)," & _
              "ISNULL(m13_password,''),ISNULL(m13_post,''),ISNULL(m13_address,''),ISNULL(m13_tell1,''),ISNULL(m13_email,'')," & _
              "ISNULL(m13_name,''),ISNULL(m13_namey,''),ISNULL(m13_libname,'')," & _
            "ISNULL(m13_calculateflg,'0'),ISNULL(m13_dateflg,'0'),ISNULL(m13_keepmonth,72),m13_delayday,m13_newbook,m13_takebokk,m13_m38_code,m13_m39_code," & _
            "m13_equipflg01,m13_equipflg02,m13_equipflg03,m13_equipflg04,m13_equipflg05,m13_equipflg06,m13_equipflg07,m13_equipflg08,m13_equipflg09,m13_equipflg10," & _
            "m13_equipflg11,m13_equipflg12,m13_equipflg13,m13_equipflg14,m13_equipflg15,m13_equipflg16,m13_equipflg17,m13_equipflg18,m13_equipflg19,m13_equipflg20," & _
            "m13_userflg1,m13_userfflg2,m13_userfflg3,m13_userfflg4,m13_userfflg5,m13_userfflg6,m13_userfflg7,m13_userfflg8,m13_userfflg9,m13_userfflg10," & _
            "m13_leftmargin01,m13_topmargin01,m13_leftmargin02,m13_topmargin02,m13_leftmargin03,m13_topmargin03,m13_leftmargin04,m13_topmargin04," & _
            "m13_leftmargin05,m13_topmargin05,m13_leftmargin06,m13_topmargin06,m13_leftmargin07,m13_topmargin07,m13_leftmargin08,m13_topmargin08," & _
            "m13_leftmargin09,m13_topmargin09,m13_leftmargin10,m13_topmargin10," & _
            "ISNULL(m13_comup1,''),ISNULL(m13_comdown1,''),ISNULL(m13_comup2,''),ISNULL(m13_comdown2,''),ISNULL(m13_default1,''),ISNULL(m13_default2,''),ISNULL(m13_default3,'')," & _
            "ISNULL(m13_satflg,'0'),ISNULL(m13_sunflg,'0'),ISNULL(m13_backupdir,''),ISNULL(m13_url,''),m13_instime,m13_updtime  FROM m13_library ORDER BY m13_seq"
        ' The SELECT uses some old column names as they stand, such as m13_takebokk and
        ' m13_userfflg2 to m13_userfflg10. The UPDATE writes to renamed columns, for example
        ' m13_m12_segmentcode to m13_m12_seg_cd, m13_calculateflg to m13_cal_flg, m13_comdown1 to
        ' m13_comdn1 and m13_leftmarginNN to m13_lftmarginNN.
        cmd1 = New SqlCommand(sql, SqlConR)
        ' ConvGo runs this step last (34), after all the data steps. The library settings
        ' therefore change only when everything before them converted without a cancel or a
        ' failure.
        reader = cmd1.ExecuteReader()
        ' Only the first old row in m13_seq order is read. If the old table is empty, the new
        ' m13_library is left as it was.
        If reader.Read Then
            ' Indexes 0 to 81 below must match the SELECT list one for one. Adding or removing a
            ' selected column shifts every later index, and a shifted index usually lands on a
            ' different type and throws.
            m13_code = reader.GetSqlString(0).Value
            ' The two m12 codes are int and are read with GetSqlInt32, unlike most codes in this
            ' form, which are smallint.
            m13_m12_code = reader.GetSqlInt32(1).Value
            m13_m12_seg_cd = reader.GetSqlInt32(2).Value
            m13_password = reader.GetSqlString(3).Value
            ' The postcode, phone and e-mail go through CvIMEv1.StrToHankakuL with limits 8, 18
            ' and 98. The address and names go through StrToZenkakuL instead.
            m13_post = CvIMEv1.StrToHankakuL(reader.GetSqlString(4).Value, 8)
            m13_address = CvIMEv1.StrToZenkakuL(reader.GetSqlString(5).Value, 60)
            m13_tell1 = CvIMEv1.StrToHankakuL(reader.GetSqlString(6).Value, 18)
            m13_email = CvIMEv1.StrToHankakuL(reader.GetSqlString(7).Value, 98)
            m13_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(8).Value, 38)
            m13_namey = CvIMEv1.StrToZenkakuL(reader.GetSqlString(9).Value, 38)
            m13_libname = CvIMEv1.StrToZenkakuL(reader.GetSqlString(10).Value, 38)
            ' The calculate and date flags come back as strings, '0' when NULL.
            ' CvIMEv1.StrToInteger turns them into integers so they can be written unquoted.
            m13_cal_flg = CvIMEv1.StrToInteger(reader.GetSqlString(11).Value)
            m13_dateflg = CvIMEv1.StrToInteger(reader.GetSqlString(12).Value)
            ' keepmonth is defaulted to 72 by ISNULL and cannot be NULL here. The next five
            ' columns, delayday to m39_code, have no default and must be set in the old row.
            m13_keepmonth = reader.GetSqlInt16(13).Value
            m13_delayday = reader.GetSqlInt16(14).Value
            m13_newbook = reader.GetSqlInt16(15).Value
            m13_takebook = reader.GetSqlInt16(16).Value
            m13_m38_code = reader.GetSqlInt16(17).Value
            m13_m39_code = reader.GetSqlInt16(18).Value
            ' The old flag columns are not all one type. equipflg01, equipflg11 and userflg1 are
            ' read as smallint, and the other flags as strings through CvIMEv1.StrToInteger. Any
            ' change to a getter here must follow the old column type.
            m13_equipflg01 = reader.GetSqlInt16(19).Value
            m13_equipflg02 = CvIMEv1.StrToInteger(reader.GetSqlString(20).Value)
            m13_equipflg03 = CvIMEv1.StrToInteger(reader.GetSqlString(21).Value)
            m13_equipflg04 = CvIMEv1.StrToInteger(reader.GetSqlString(22).Value)
            m13_equipflg05 = CvIMEv1.StrToInteger(reader.GetSqlString(23).Value)
            m13_equipflg06 = CvIMEv1.StrToInteger(reader.GetSqlString(24).Value)
            m13_equipflg07 = CvIMEv1.StrToInteger(reader.GetSqlString(25).Value)
            m13_equipflg08 = CvIMEv1.StrToInteger(reader.GetSqlString(26).Value)
            m13_equipflg09 = CvIMEv1.StrToInteger(reader.GetSqlString(27).Value)
            m13_equipflg10 = CvIMEv1.StrToInteger(reader.GetSqlString(28).Value)
            m13_equipflg11 = reader.GetSqlInt16(29).Value
            m13_equipflg12 = CvIMEv1.StrToInteger(reader.GetSqlString(30).Value)
            m13_equipflg13 = CvIMEv1.StrToInteger(reader.GetSqlString(31).Value)
            m13_equipflg14 = CvIMEv1.StrToInteger(reader.GetSqlString(32).Value)
            m13_equipflg15 = CvIMEv1.StrToInteger(reader.GetSqlString(33).Value)
            m13_equipflg16 = CvIMEv1.StrToInteger(reader.GetSqlString(34).Value)
            m13_equipflg17 = CvIMEv1.StrToInteger(reader.GetSqlString(35).Value)
            m13_equipflg18 = CvIMEv1.StrToInteger(reader.GetSqlString(36).Value)
            m13_equipflg19 = CvIMEv1.StrToInteger(reader.GetSqlString(37).Value)
            m13_equipflg20 = CvIMEv1.StrToInteger(reader.GetSqlString(38).Value)
            m13_userflg01 = reader.GetSqlInt16(39).Value
            m13_userflg02 = CvIMEv1.StrToInteger(reader.GetSqlString(40).Value)
            m13_userflg03 = CvIMEv1.StrToInteger(reader.GetSqlString(41).Value)
            m13_userflg04 = CvIMEv1.StrToInteger(reader.GetSqlString(42).Value)
            m13_userflg05 = CvIMEv1.StrToInteger(reader.GetSqlString(43).Value)
            m13_userflg06 = CvIMEv1.StrToInteger(reader.GetSqlString(44).Value)
            m13_userflg07 = CvIMEv1.StrToInteger(reader.GetSqlString(45).Value)
            m13_userflg08 = CvIMEv1.StrToInteger(reader.GetSqlString(46).Value)
            m13_userflg09 = CvIMEv1.StrToInteger(reader.GetSqlString(47).Value)
            m13_userflg10 = CvIMEv1.StrToInteger(reader.GetSqlString(48).Value)
            ' Margins are read in the SELECT's interleaved order, left then top for each of 01 to
            ' 10 (columns 49 to 68). Each passes through CvIMEv1.MnyToInt100 before being stored
            ' as an integer.
            m13_lftmargin01 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(49).Value)
            m13_topmargin01 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(50).Value)
            m13_lftmargin02 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(51).Value)
            m13_topmargin02 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(52).Value)
            m13_lftmargin03 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(53).Value)
            m13_topmargin03 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(54).Value)
            m13_lftmargin04 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(55).Value)
            m13_topmargin04 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(56).Value)
            m13_lftmargin05 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(57).Value)
            m13_topmargin05 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(58).Value)
            m13_lftmargin06 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(59).Value)
            m13_topmargin06 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(60).Value)
            m13_lftmargin07 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(61).Value)
            m13_topmargin07 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(62).Value)
            m13_lftmargin08 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(63).Value)
            m13_topmargin08 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(64).Value)
            m13_lftmargin09 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(65).Value)
            m13_topmargin09 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(66).Value)
            m13_lftmargin10 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(67).Value)
            m13_topmargin10 = CvIMEv1.MnyToInt100(reader.GetSqlMoney(68).Value)
            m13_comup1 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(69).Value, 100)
            m13_comdn1 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(70).Value, 100)
            m13_comup2 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(71).Value, 100)
            m13_comdn2 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(72).Value, 100)
            ' The three defaults, the backup folder and the URL are copied without any CvIMEv1
            ' conversion. They are only escaped by SqlStr in the UPDATE.
            m13_default1 = reader.GetSqlString(73).Value
            m13_default2 = reader.GetSqlString(74).Value
            m13_default3 = reader.GetSqlString(75).Value
            ' satflg is read from column 76 and sunflg from column 77. Each second flag of the
            ' pair is copied from its first flag right after it is read.
            m13_satflg = CvIMEv1.StrToInteger(reader.GetSqlString(76).Value)
            ' The old table has only one Saturday flag and one Sunday flag, so satflg2 and sunflg2
            ' are seeded with the same values as satflg and sunflg.
            m13_satflg2 = m13_satflg
            m13_sunflg = CvIMEv1.StrToInteger(reader.GetSqlString(77).Value)
            m13_sunflg2 = m13_sunflg
            m13_backupdir = reader.GetSqlString(78).Value
            m13_url = reader.GetSqlString(79).Value
            m13_instime = reader.GetSqlDateTime(80).Value
            m13_updtime = reader.GetSqlDateTime(81).Value
            ' There is no WHERE clause, so every row in the new m13_library receives these
            ' settings. Because ConvGo_InitDB does not empty that table, a row must already exist
            ' for anything to change. m13_instime and m13_updtime are read but not written, so the
            ' new rows keep their own timestamps.
            sql = "UPDATE m13_library " &
                  "SET m13_code='" & SqlStr(m13_code) & "'" & _
                  ",m13_m12_code=" & m13_m12_code.ToString & _
                  ",m13_m12_seg_cd=" & m13_m12_seg_cd.ToString & _
                  ",m13_password='" & SqlStr(m13_password) & "'" & _
                  ",m13_post='" & SqlStr(m13_post) & "'" & _
                  ",m13_address='" & SqlStr(m13_address) & "'" & _
                  ",m13_tell1='" & SqlStr(m13_tell1) & "'" & _
                  ",m13_email='" & SqlStr(m13_email) & "'" & _
                  ",m13_name='" & SqlStr(m13_name) & "'" & _
                  ",m13_namey='" & SqlStr(m13_namey) & "'" & _
                  ",m13_libname='" & SqlStr(m13_libname) & "'" & _
                  ",m13_cal_flg=" & m13_cal_flg.ToString & _
                  ",m13_dateflg=" & m13_dateflg.ToString & _
                  ",m13_keepmonth=" & m13_keepmonth.ToString & _
                  ",m13_delayday=" & m13_delayday.ToString & _
                  ",m13_newbook=" & m13_newbook.ToString & _
                  ",m13_takebook=" & m13_takebook.ToString & _
                  ",m13_m38_code=" & m13_m38_code.ToString & _
                  ",m13_m39_code=" & m13_m39_code.ToString & _
                  ",m13_equipflg01=" & m13_equipflg01.ToString & _
                  ",m13_equipflg02=" & m13_equipflg02.ToString & _
                  ",m13_equipflg03=" & m13_equipflg03.ToString & _
                  ",m13_equipflg04=" & m13_equipflg04.ToString & _
                  ",m13_equipflg05=" & m13_equipflg05.ToString & _
                  ",m13_equipflg06=" & m13_equipflg06.ToString & _
                  ",m13_equipflg07=" & m13_equipflg07.ToString & _
                  ",m13_equipflg08=" & m13_equipflg08.ToString & _
                  ",m13_equipflg09=" & m13_equipflg09.ToString & _
                  ",m13_equipflg10=" & m13_equipflg10.ToString & _
                  ",m13_equipflg11=" & m13_equipflg11.ToString & _
                  ",m13_equipflg12=" & m13_equipflg12.ToString & _
                  ",m13_equipflg13=" & m13_equipflg13.ToString & _
                  ",m13_equipflg14=" & m13_equipflg14.ToString & _
                  ",m13_equipflg15=" & m13_equipflg15.ToString & _
                  ",m13_equipflg16=" & m13_equipflg16.ToString & _
                  ",m13_equipflg17=" & m13_equipflg17.ToString & _
                  ",m13_equipflg18=" & m13_equipflg18.ToString & _
                  ",m13_equipflg19=" & m13_equipflg19.ToString & _
                  ",m13_equipflg20=" & m13_equipflg20.ToString & _
                  ",m13_userflg01=" & m13_userflg01.ToString & _
                  ",m13_userflg02=" & m13_userflg02.ToString & _
                  ",m13_userflg03=" & m13_userflg03.ToString & _
                  ",m13_userflg04=" & m13_userflg04.ToString & _
                  ",m13_userflg05=" & m13_userflg05.ToString & _
                  ",m13_userflg06=" & m13_userflg06.ToString & _
                  ",m13_userflg07=" & m13_userflg07.ToString & _
                  ",m13_userflg08=" & m13_userflg08.ToString & _
                  ",m13_userflg09=" & m13_userflg09.ToString & _
                  ",m13_userflg10=" & m13_userflg10.ToString & _
                  ",m13_lftmargin01=" & m13_lftmargin01.ToString & _
                  ",m13_topmargin01=" & m13_topmargin01.ToString & _
                  ",m13_lftmargin02=" & m13_lftmargin02.ToString & _
                  ",m13_topmargin02=" & m13_topmargin02.ToString & _
                  ",m13_lftmargin03=" & m13_lftmargin03.ToString & _
                  ",m13_topmargin03=" & m13_topmargin03.ToString & _
                  ",m13_lftmargin04=" & m13_lftmargin04.ToString & _
                  ",m13_topmargin04=" & m13_topmargin04.ToString & _
                  ",m13_lftmargin05=" & m13_lftmargin05.ToString & _
                  ",m13_topmargin05=" & m13_topmargin05.ToString & _
                  ",m13_lftmargin06=" & m13_lftmargin06.ToString & _
                  ",m13_topmargin06=" & m13_topmargin06.ToString & _
                  ",m13_lftmargin07=" & m13_lftmargin07.ToString & _
                  ",m13_topmargin07=" & m13_topmargin07.ToString & _
                  ",m13_lftmargin08=" & m13_lftmargin08.ToString & _
                  ",m13_topmargin08=" & m13_topmargin08.ToString & _
                  ",m13_lftmargin09=" & m13_lftmargin09.ToString & _
                  ",m13_topmargin09=" & m13_topmargin09.ToString & _
                  ",m13_lftmargin10=" & m13_lftmargin10.ToString & _
                  ",m13_topmargin10=" & m13_topmargin10.ToString & _
                  ",m13_comup1='" & SqlStr(m13_comup1) & "'" & _
                  ",m13_comdn1='" & SqlStr(m13_comdn1) & "'" & _
                  ",m13_comup2='" & SqlStr(m13_comup2) & "'" & _
                  ",m13_comdn2='" & SqlStr(m13_comdn2) & "'" & _
                  ",m13_default1='" & SqlStr(m13_default1) & "'" & _
                  ",m13_default2='" & SqlStr(m13_default2) & "'" & _
                  ",m13_default3='" & SqlStr(m13_default3) & "'" & _
                  ",m13_satflg=" & m13_satflg.ToString & _
                  ",m13_satflg2=" & m13_satflg2.ToString & _
                  ",m13_sunflg=" & m13_sunflg.ToString & _
                  ",m13_sunflg2=" & m13_sunflg2.ToString & _
                  ",m13_backupdir='" & SqlStr(m13_backupdir) & "'" & _
                  ",m13_url='" & SqlStr(m13_url) & "'" & _
                  ""
            ' A single UPDATE writes all the settings at once. If it fails, the step throws and
            ' ConvGo reports failure, even though every other table has already been converted and
            ' committed.
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If
        reader.Close()
        cmd1.Dispose()
        ConvGo_m13 = True
    End Function

    Private Function ConvGo_m14(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        '利用者権限マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m14_code As Integer
        Dim m14_name As String
        Dim m14_groupflg As String
        Dim m14_sumflg As String
        Dim m14_updateflg As String
        Dim m14_updateflg2 As String
        Dim m14_instime As Date
        Dim m14_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' There is no ORDER BY, and no ISNULL on either flag. Rows arrive in whatever order the
        ' server returns, and each old row must have both flags set.
        sql = "SELECT m14_code,ISNULL(m14_name,''),m14_groupflg,m14_sumflg,m14_instime,m14_updtime FROM m14_authuser"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m14_code = reader.GetSqlInt16(0).Value
            ' The name limit here is 19.
            m14_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 19)
            m14_groupflg = reader.GetSqlString(2).Value
            m14_sumflg = reader.GetSqlString(3).Value
            m14_instime = reader.GetSqlDateTime(4).Value
            m14_updtime = reader.GetSqlDateTime(5).Value

            '登録処理等および登録部数制限の設定をしない場合のみコピー機能を使用可とする
            If m14_groupflg = "0" And m14_sumflg = "0" Then
                m14_updateflg = "0"
                m14_updateflg2 = "0"
            Else
                m14_updateflg = "1"
                m14_updateflg2 = "1"
            End If

            ' Both computed flags are written, with m14_updateflg2 going into m14_m19_commendflg.
            ' Both are 0 only when groupflg and sumflg are both "0"; any other combination gives
            ' 1. The flag strings are spliced unquoted.
            sql = "INSERT INTO m14_authuser " & _
                  "(m14_code,m14_name,m14_groupflg,m14_sumflg,m14_updateflg,m14_m19_commendflg,m14_instime,m14_updtime) VALUES (" & _
                  m14_code.ToString & ",'" & _
                  SqlStr(m14_name) & "'," & _
                  m14_groupflg & "," & _
                  m14_sumflg & "," & _
                  m14_updateflg & "," & _
                  m14_updateflg2 & ",'" & _
                  m14_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m14_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            ' ConvGo_d01 later reads m14_code and m14_sumflg back from this new table, through
            ' each user's m22_m14_code. The flags written here as bare numbers are what lendings
            ' receive as d01_sumflg.
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m14 = True
    End Function
    Private Function ConvGo_m15(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' メディアマスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m15_code As Integer
        Dim m15_name As String
        Dim m15_invalidflg As String
        Dim m15_instime As Date
        Dim m15_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Media names use a limit of 9. m15_invalidflg has no ISNULL and goes into the INSERT
        ' unquoted, so each old row needs a numeric value there.
        sql = "SELECT m15_code,ISNULL(m15_name,''),m15_invalidflg,m15_instime,m15_updtime FROM m15_media " & _
              "ORDER BY m15_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m15_code = reader.GetSqlInt16(0).Value
            m15_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 9)
            m15_invalidflg = reader.GetSqlString(2).Value
            m15_instime = reader.GetSqlDateTime(3).Value
            m15_updtime = reader.GetSqlDateTime(4).Value

            sql = "INSERT INTO m15_media " & _
                  "(m15_code,m15_name,m15_invalidflg,m15_instime,m15_updtime) VALUES (" & _
                  m15_code.ToString & ",'" & _
                  SqlStr(m15_name) & "'," & _
                  m15_invalidflg & ",'" & _
                  m15_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m15_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m15 = True
    End Function
    Private Function ConvGo_m16(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 利用者メディア別権限
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m16_m14_code As Integer
        Dim m16_m15_code As Integer
        Dim m16_day1 As Integer
        Dim m16_day2 As Integer
        Dim m16_day3 As Integer
        Dim m16_day4 As Integer
        Dim m16_day5 As Integer
        Dim m16_day6 As Integer
        Dim m16_instime As Date
        Dim m16_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' There is no ISNULL and no ORDER BY. All six limits and both timestamps must be non-null
        ' in every old row, and the inserts follow the server's order.
        sql = "SELECT m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension,m16_instime,m16_updtime FROM m16_lend"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m16_m14_code = reader.GetSqlInt16(0).Value
            ' Each row pairs an authority code from m14 with a media code from m15. ConvGo
            ' converts those masters as steps 10 and 11, ahead of this step 12.
            m16_m15_code = reader.GetSqlInt16(1).Value
            ' The day numbering does not follow column order. Column 3 (m16_normalnew) goes into
            ' m16_day3 and column 4 (m16_normal2) into m16_day2. The INSERT lists them in the same
            ' crossed order, so each value lands in the column of the same name.
            m16_day1 = reader.GetSqlInt16(2).Value
            m16_day3 = reader.GetSqlInt16(3).Value
            m16_day2 = reader.GetSqlInt16(4).Value
            m16_day4 = reader.GetSqlInt16(5).Value
            m16_day5 = reader.GetSqlInt16(6).Value
            m16_day6 = reader.GetSqlInt16(7).Value
            m16_instime = reader.GetSqlDateTime(8).Value
            m16_updtime = reader.GetSqlDateTime(9).Value

            sql = "INSERT INTO m16_lend " & _
                  "(m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension,m16_instime,m16_updtime) VALUES (" & _
                  m16_m14_code.ToString & "," & _
                  m16_m15_code.ToString & "," & _
                  m16_day1.ToString & "," & _
                  m16_day3.ToString & "," & _
                  m16_day2.ToString & "," & _
                  m16_day4.ToString & "," & _
                  m16_day5.ToString & "," & _
                  m16_day6.ToString & ",'" & _
                  m16_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m16_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ConvGo_m16 = True
    End Function
    Private Function ConvGo_m17(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 特別期間制限マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m17_m14_code As Integer
        Dim m17_m15_code As Integer
        Dim m17_m11_code As Integer
        Dim m17_day0 As Integer
        Dim m17_day1 As Integer
        Dim m17_day2 As Integer
        Dim m17_day3 As Integer
        Dim m17_day4 As Integer
        Dim m17_day5 As Integer
        Dim m17_instime As Date
        Dim m17_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The SELECT lists the six old limits in the order normal1, normalnew, normal2,
        ' temporary1, temporary2, extension. They are read into m17_day0 to m17_day5 in that same
        ' order.
        sql = "SELECT m17_m14_code,m17_m15_code,m17_m11_code,m17_normal1,m17_normalnew,m17_normal2,m17_temporary1,m17_temporary2,m17_extension,m17_instime,m17_updtime FROM m17_speciallend"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            'm17_m11_code 特別休暇ＩＤ日付のため不整合対応必要
            m17_m14_code = reader.GetSqlInt16(0).Value
            m17_m15_code = reader.GetSqlInt16(1).Value
            ' The old value is read as bigint and narrowed with CInt. A value outside the Int32
            ' range throws OverflowException, which stops the whole conversion.
            m17_m11_code = CInt(reader.GetSqlInt64(2).Value)
            ' Example: take an old row with normal1 5, normalnew 14, normal2 7, temporary1 3,
            ' temporary2 10 and extension 2. It is written as normal_day 7, normal_max 5,
            ' normal_ext 2, normal_res 1, normalnew_day 14, normalnew_max 5, temporary_day 10 and
            ' temporary_max 3, with the other ext and res columns at 0.
            m17_day0 = reader.GetSqlInt16(3).Value
            m17_day1 = reader.GetSqlInt16(4).Value
            m17_day2 = reader.GetSqlInt16(5).Value
            m17_day3 = reader.GetSqlInt16(6).Value
            m17_day4 = reader.GetSqlInt16(7).Value
            m17_day5 = reader.GetSqlInt16(8).Value
            m17_instime = reader.GetSqlDateTime(9).Value
            m17_updtime = reader.GetSqlDateTime(10).Value

            ' The six old limits are spread over the twelve new columns. m17_normal1 (day0) fills
            ' both normal_max and normalnew_max. m17_normal2 (day2) fills normal_day,
            ' m17_normalnew (day1) normalnew_day and m17_extension (day5) normal_ext.
            ' m17_temporary2 (day4) fills temporary_day and m17_temporary1 (day3) temporary_max.
            ' normal_res is fixed at 1, and the other ext and res columns at 0.
            sql = "INSERT INTO m17_speciallend " & _
                  "(m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_day,m17_normal_max,m17_normal_ext,m17_normal_res,m17_normalnew_day,m17_normalnew_max,m17_normalnew_ext,m17_normalnew_res,m17_temporary_day,m17_temporary_max,m17_temporary_ext,m17_temporary_res,m17_instime,m17_updtime) VALUES(" & _
                  m17_m14_code.ToString & "," & _
                  m17_m15_code.ToString & "," & _
                  m17_m11_code.ToString & "," & _
                  m17_day2.ToString & "," & _
                  m17_day0.ToString & "," & _
                  m17_day5.ToString & "," & _
                  1.ToString & "," & _
                  m17_day1.ToString & "," & _
                  m17_day0.ToString & "," & _
                  0.ToString & "," & _
                  0.ToString & "," & _
                  m17_day4.ToString & "," & _
                  m17_day3.ToString & "," & _
                  0.ToString & "," & _
                  0.ToString & ",'" & _
                  m17_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m17_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"

            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While

        reader.Close()
        cmd1.Dispose()

        ConvGo_m17 = True
    End Function
    ''' <summary>
    ''' This step does not update the progress labels, so the previous step's caption stays on
    ''' screen while it runs.
    ''' </summary>
    Private Function ConvGo_m19(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 貸出表彰マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m19_code As Integer
        Dim m19_lend As Integer
        Dim m19_name As String
        Dim m19_name2 As String
        Dim m19_name3 As String
        Dim m19_image As String
        Dim m19_commendflg As String
        Dim m19_instime As Date
        Dim m19_updtime As Date

        ' There is no ORDER BY and no cancel check inside the loop. The three names use a limit of
        ' 27, and the image text is copied as read.
        sql = "SELECT m19_code,m19_lend,ISNULL(m19_name,''),ISNULL(m19_name2,''),ISNULL(m19_name3,''),ISNULL(m19_image,''),m19_commendflg,m19_instime,m19_updtime FROM m19_commend"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m19_code = reader.GetSqlInt16(0).Value
            ' m19_lend is int, unlike the smallint code, so the two are read with different
            ' getters.
            m19_lend = reader.GetSqlInt32(1).Value
            m19_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(2).Value, 27)
            m19_name2 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(3).Value, 27)
            m19_name3 = CvIMEv1.StrToZenkakuL(reader.GetSqlString(4).Value, 27)
            m19_image = reader.GetSqlString(5).Value
            ' m19_commendflg has no ISNULL and goes into the INSERT unquoted, so a NULL throws at
            ' .Value and a non-numeric value makes the INSERT fail.
            m19_commendflg = reader.GetSqlString(6).Value
            m19_instime = reader.GetSqlDateTime(7).Value
            m19_updtime = reader.GetSqlDateTime(8).Value

            ' The old m19_name goes into the new m19_name1.
            sql = "INSERT INTO m19_commend " & _
                  "(m19_code,m19_lend,m19_name1,m19_name2,m19_name3,m19_image,m19_commendflg,m19_instime,m19_updtime) VALUES (" & _
                  m19_code.ToString & "," & _
                  m19_lend.ToString & ",'" & _
                  SqlStr(m19_name) & "','" & _
                  SqlStr(m19_name2) & "','" & _
                  SqlStr(m19_name3) & "','" & _
                  SqlStr(m19_image) & "'," & _
                  m19_commendflg & ",'" & _
                  m19_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m19_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m19 = True
    End Function

    ''' <summary>
    ''' Old keywords were keyed by the book's ksno code (m20_code); new ones are keyed by j23_code
    ''' and carry search keys built here. The two entry flags are read but not written.
    ''' </summary>
    Private Function ConvGo_m20(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' キーワードマスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader
        Dim m20_code As String
        Dim m20_name As String
        Dim m20_namey As String
        Dim m20_nameflg As String
        Dim m20_nameyflg As String
        Dim m20_instime As Date
        Dim m20_updtime As Date
        Dim m20_namekey As String
        Dim m20_nameykey As String
        Dim m20_j23_code As Integer
        Dim m20_count As Integer

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Rows are read oldest first. That order decides which duplicate survives in the check
        ' below.
        sql = "SELECT m20_code,ISNULL(m20_name,''),ISNULL(m20_namey,''),ISNULL(m20_entryflg1,'0'),ISNULL(m20_entryflg2,'0')," & _
              "m20_instime,m20_updtime FROM m20_keyword ORDER BY m20_instime"

        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        While reader1.Read
            m20_code = reader1.GetSqlString(0).Value
            m20_name = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(1).Value, 90)
            m20_namey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(2).Value, 90)
            m20_nameflg = reader1.GetSqlString(3).Value
            m20_nameyflg = reader1.GetSqlString(4).Value
            m20_instime = reader1.GetSqlDateTime(5).Value
            m20_updtime = reader1.GetSqlDateTime(6).Value
            ' The search keys are built from the converted name and reading, not from the old
            ' text, with the same limit of 90, through CvIMEv1.CnvSrchKeyL.
            m20_namekey = CvIMEv1.CnvSrchKeyL(m20_name, 90)
            m20_nameykey = CvIMEv1.CnvSrchKeyL(m20_namey, 90)

            ' This is the same ksno-to-j23_code lookup as in ConvGo_m24. Keywords of books that
            ' were not converted are dropped, so this step must run after ConvGo_m23.
            sql = "SELECT j23_code FROM j23_book1 WHERE j23_ksno_code='" & SqlStr(m20_code) & "'"
            ' When several books share one ksno code, Read takes whichever row the server returns
            ' first, so the keyword attaches to only one of them.
            cmd2 = New SqlCommand(sql, SqlConW)
            reader2 = cmd2.ExecuteReader()
            If reader2.Read() Then
                m20_j23_code = reader2.GetSqlInt32(0).Value
            Else
                ' 0 marks an unknown book. Book numbers from ConvGo_m23 start at 1 (MAX over an
                ' empty table plus one), so 0 cannot match a real book.
                m20_j23_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            If m20_j23_code > 0 Then
                ' This skips a keyword already stored for the same book with the same converted
                ' name and reading. Old rows come in m20_instime order, so the earliest copy is
                ' the one kept. Two old keywords that differed only before conversion also
                ' collapse into one here.
                sql = "SELECT COUNT(m20_j23_code) FROM m20_keyword WHERE m20_j23_code=" + m20_j23_code.ToString + " AND m20_name='" + SqlStr(m20_name) + "' AND m20_namey='" + SqlStr(m20_namey) + "'"
                ' The count also sees keywords inserted earlier in this same loop, because each
                ' INSERT on SqlConW is committed before the next lookup runs.
                cmd2 = New SqlCommand(sql, SqlConW)
                reader2 = cmd2.ExecuteReader()
                If reader2.Read() Then
                    m20_count = reader2.GetSqlInt32(0).Value
                Else
                    m20_count = 0
                End If
                reader2.Close()
                cmd2.Dispose()
                If m20_count = 0 Then
                    sql = "INSERT INTO m20_keyword" + _
                          " (m20_j23_code,m20_name,m20_namey,m20_namekey,m20_nameykey,m20_instime,m20_updtime) VALUES (" +
                          m20_j23_code.ToString + ",'" + _
                          SqlStr(m20_name) + "','" + _
                          SqlStr(m20_namey) + "','" + _
                          SqlStr(m20_namekey) + "','" + _
                          SqlStr(m20_nameykey) + "'" + ",'" + _
                          m20_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                          m20_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                    cmd2 = New SqlCommand(sql, SqlConW)
                    cmd2.ExecuteNonQuery()
                    cmd2.Dispose()
                End If
            End If
        End While
        reader1.Close()
        cmd1.Dispose()

        ConvGo_m20 = True
    End Function
    Private Function ConvGo_m21(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 件名標目表マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m21_name As String
        Dim m21_namey As String
        Dim m21_instime As Date
        Dim m21_updtime As Date
        Dim num1 As Integer
        Dim num2 As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The total comes from a separate COUNT before the main query and is used only for the
        ' label. If the old table changed between the two queries, the counter and the total would
        ' not agree.
        sql = "SELECT COUNT(*) FROM m21_subject"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        reader.Read()
        num1 = reader.GetSqlInt32(0).Value
        reader.Close()
        cmd1.Dispose()

        sql = "SELECT ISNULL(m21_name,''),ISNULL(m21_namey,''),m21_instime,m21_updtime FROM m21_subject ORDER BY m21_name"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        num2 = 0
        While reader.Read
            num2 = num2 + 1

            ' Progress and the cancel flag are checked only on rows 1, 101, 201 and so on. After a
            ' cancel click, up to 99 more rows may still be written, and the row that sees the
            ' flag is not written. Every step that shows a row counter follows this same pattern.
            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            ' The DELETE compares with = in SQL, so whether two converted names count as equal
            ' follows the database collation, including how it treats case and trailing spaces.
            ' Both fields use a limit of 99.
            m21_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(0).Value, 99)
            m21_namey = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 99)
            m21_instime = reader.GetSqlDateTime(2).Value
            m21_updtime = reader.GetSqlDateTime(3).Value
            ' Deleting the pair before inserting leaves one row per converted name and reading.
            ' Two old headings whose converted text matches end up as a single row. That row
            ' carries the timestamps of whichever comes later in m21_name order.
            sql = "DELETE FROM m21_subject WHERE m21_name='" + SqlStr(m21_name) + "' AND m21_namey='" + SqlStr(m21_namey) + "'"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            sql = "INSERT INTO m21_subject" + _
                    " (m21_name,m21_namey,m21_instime,m21_updtime) VALUES ('" + _
                        SqlStr(m21_name) + "','" + _
                        SqlStr(m21_namey) + "','" + _
                        m21_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        m21_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ' This returns False only after a cancel, and ConvGo then stops before step 16. The
        ' headings inserted before the cancel stay in the new table.
        ConvGo_m21 = Stype
    End Function

    Private Function ConvGo_m22(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        '利用者マスタⅡ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m22_code As String
        Dim m22_m14_code As Integer
        Dim m22_m01_code As Integer
        Dim m22_m02_code As Integer
        Dim m22_number As Integer
        Dim m22_name As String
        Dim m22_namey As String
        Dim m22_info As String
        Dim m22_instime As Date
        Dim m22_updtime As Date
        Dim m22_validflg As String
        Dim m22_graduationflg As String
        Dim m22_sex As String
        Dim num1 As Integer
        Dim num2 As Integer

        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        Dim m22_save As String
        ' m22_update gets the first day of the school year that contains today. From January to
        ' March it is April 1 of the previous year; from April on it is April 1 of the current
        ' year. Example: a run in February of year Y writes (Y-1)/04/01. This text is built by
        ' concatenation, so it does not depend on regional settings.
        If Today.Month < 4 Then
            m22_save = (Today.Year - 1).ToString + "/04/01"
        Else
            m22_save = (Today.Year).ToString + "/04/01"
        End If

        sql = "SELECT COUNT(*) FROM m22_user"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        reader.Read()
        num1 = reader.GetSqlInt32(0).Value
        reader.Close()
        cmd1.Dispose()

        ' The authority, grade and class codes have no ISNULL and are read as smallint, while
        ' number defaults to 0. Rows come in m22_code order.
        sql = "SELECT m22_code,m22_m14_code,m22_m01_code,m22_m02_code,ISNULL(m22_number,0)," & _
              "m22_sex,ISNULL(m22_name,''),ISNULL(m22_namey,''),m22_validflg,m22_graduationflg,ISNULL(m22_info,''),m22_instime,m22_updtime FROM m22_user " & _
              "ORDER BY m22_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        num2 = 0
        While reader.Read
            num2 = num2 + 1

            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            ' m22_code is text and is written quoted. ConvGo_d01 later finds each borrower by this
            ' same code to look up their authority.
            m22_code = reader.GetSqlString(0).Value
            m22_m14_code = reader.GetSqlInt16(1).Value
            m22_m01_code = reader.GetSqlInt16(2).Value
            m22_m02_code = reader.GetSqlInt16(3).Value
            m22_number = reader.GetSqlInt16(4).Value
            m22_sex = reader.GetSqlString(5).Value
            m22_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(6).Value, 38)
            m22_namey = CvIMEv1.StrToZenkakuL(reader.GetSqlString(7).Value, 38)
            m22_validflg = reader.GetSqlString(8).Value
            m22_graduationflg = reader.GetSqlString(9).Value
            ' info uses a limit of 180 and the names use 38.
            m22_info = CvIMEv1.StrToZenkakuL(reader.GetSqlString(10).Value, 180)
            m22_instime = reader.GetSqlDateTime(11).Value
            m22_updtime = reader.GetSqlDateTime(12).Value

            ' The sex, valid and graduation flags are spliced unquoted and have no ISNULL default.
            ' The old rows must hold numeric values in them.
            sql = "INSERT INTO m22_user" + _
                     " (m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_sex,m22_name,m22_namey,m22_validflg,m22_graduationflg,m22_info,m22_update,m22_instime,m22_updtime) VALUES ('" + _
                        SqlStr(m22_code) + "'," + _
                        m22_m14_code.ToString + "," + _
                        m22_m01_code.ToString + "," + _
                        m22_m02_code.ToString + "," + _
                        m22_number.ToString + "," + _
                        m22_sex + ",'" + _
                        SqlStr(m22_name) + "','" + _
                        SqlStr(m22_namey) + "'," + _
                        m22_validflg.ToString + "," + _
                        m22_graduationflg.ToString + ",'" + _
                        SqlStr(m22_info) + "','" + m22_save + "','" + _
                        m22_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        m22_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ' This is False only after a cancel. The new m22_user then holds the users inserted before
        ' the cancel was seen, and ConvGo skips every later step.
        ConvGo_m22 = Stype
    End Function
    ''' <summary>
    ''' Each old book becomes one row in each of j23_book1 to j23_book5, filled in two stages. First
    ''' a batch allocates the number and inserts stubs, then one UPDATE per table fills them.
    ''' j23_book6 is emptied by ConvGo_InitDB but not refilled here.
    ''' </summary>
    Private Function ConvGo_m23(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 書誌マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader

        '【j23_book1】
        Dim j23_code As Integer
        Dim j23_ksno_code As String
        Dim j23_isbn As String
        Dim j23_isbn10 As String
        Dim j23_isbn13 As String

        '【j23_book2】
        Dim j23_bname As String
        Dim j23_bnamey As String
        Dim j23_bnamey2 As String
        Dim j23_fname As String
        Dim j23_fnamey As String
        Dim j23_nname As String
        Dim j23_nnamey As String
        Dim j23_nname2 As String
        Dim j23_nnamey2 As String
        Dim j23_nname3 As String
        Dim j23_nnamey3 As String
        Dim j23_cnote As String
        Dim j23_cnotey As String
        Dim j23_keyword As String
        Dim j23_keywordy As String
        Dim j23_onamey As String
        Dim j23_note As String
        Dim j23_pname As String
        Dim j23_pnamey As String
        Dim j23_sname As String
        Dim j23_snamey As String
        Dim j23_pdate As String
        Dim j23_page As String
        Dim j23_size As String
        Dim j23_volume As String
        Dim j23_version As String
        Dim j23_ndc As String
        Dim j23_price As String
        Dim j23_instime As Date
        Dim j23_updtime As Date

        '【j23_book5】
        Dim j23_rname As String
        Dim j23_rnamey As String
        Dim j23_rpage As Integer

        '【m30_collection】
        Dim m30_m15_code As Integer

        '【m23_book】
        Dim m23_year As Integer
        Dim m23_pymd As Date
        Dim m23_year_str As String
        Dim m23_pymd_str As String

        Dim num1 As Integer
        Dim cntBk As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM m23_book"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' The inner JOIN drops any book without an m23_book2 row. The total in the progress label
        ' counts m23_book alone, so the counter can end short of that total. Rows come in
        ' m23_instime order, so new j23_code values follow the old insertion order.
        sql = "SELECT m23_book.m23_code,ISNULL(m23_isbn,'')," & _
        "ISNULL(m23_bname,''),ISNULL(m23_bnamey,''),ISNULL(m23_bnamey2,'')," & _
        "ISNULL(m23_fname,''),ISNULL(m23_fnamey,''),ISNULL(m23_nname,'')," & _
        "ISNULL(m23_nnamey,''),ISNULL(m23_nname2,''),ISNULL(m23_nnamey2,'')," & _
        "ISNULL(m23_nname3,''),ISNULL(m23_nnamey3,''),ISNULL(m23_cnote,'')," & _
        "ISNULL(m23_cnotey,''),ISNULL(m23_keyword,''),ISNULL(m23_keywordy,'')," & _
        "ISNULL(m23_onamey,''),ISNULL(m23_note,'')," & _
        "ISNULL(m23_pname,''),ISNULL(m23_pnamey,'')," & _
        "ISNULL(m23_sname,''),ISNULL(m23_snamey,'')," & _
        "ISNULL(m23_pdate,''),ISNULL(m23_page,'')," & _
        "ISNULL(m23_size,''),ISNULL(m23_volume,'')," & _
        "ISNULL(m23_version,''),ISNULL(m23_ndc,'')," & _
        "ISNULL(m23_price,''),m23_book.m23_instime,m23_book.m23_updtime," & _
        "ISNULL(m23_rname,''),ISNULL(m23_rnamey,''),ISNULL(m23_rpage,0)," & _
        "m23_m15_code,ISNULL(m23_year,-1),ISNULL(m23_pymd,'1799/01/01')" & _
        " FROM m23_book" & _
        " JOIN m23_book2" & _
        " ON m23_book.m23_code=m23_book2.m23_code" & _
        " ORDER BY m23_book.m23_instime"

        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        cntBk = 0
        While reader1.Read

            cntBk = cntBk + 1
            If cntBk Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = cntBk.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            ' Column 0 is m23_book.m23_code, the old book code, which is kept as the ksno code.
            ' Every later step finds the new book by matching j23_ksno_code against this value.
            j23_ksno_code = reader1.GetSqlString(0).Value
            j23_isbn = reader1.GetSqlString(1).Value
            j23_bname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(2).Value, 180)
            j23_bnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(3).Value, 180)
            j23_bnamey2 = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(4).Value, 180)
            j23_fname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(5).Value, 180)
            j23_fnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(6).Value, 180)
            ' The limits differ by field (180, 140, 90, 280, 190 and 22). Each value is converted
            ' once here, and that converted text feeds both the stored column and its search key.
            j23_nname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(7).Value, 140)
            j23_nnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(8).Value, 140)
            j23_nname2 = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(9).Value, 90)
            j23_nnamey2 = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(10).Value, 90)
            j23_nname3 = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(11).Value, 90)
            j23_nnamey3 = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(12).Value, 90)
            j23_cnote = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(13).Value, 280)
            j23_cnotey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(14).Value, 280)
            j23_keyword = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(15).Value, 190)
            j23_keywordy = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(16).Value, 190)
            j23_onamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(17).Value, 190)
            j23_note = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(18).Value, 190)
            j23_pname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(19).Value, 90)
            j23_pnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(20).Value, 90)
            j23_sname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(21).Value, 90)
            j23_snamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(22).Value, 90)
            j23_pdate = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(23).Value, 22)
            j23_page = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(24).Value, 22)
            j23_size = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(25).Value, 22)
            j23_volume = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(26).Value, 22)
            j23_version = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(27).Value, 22)
            j23_ndc = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(28).Value, 22)
            j23_price = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(29).Value, 22)
            j23_instime = reader1.GetSqlDateTime(30).Value
            j23_updtime = reader1.GetSqlDateTime(31).Value
            j23_rname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(32).Value, 180)
            j23_rnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(33).Value, 180)
            ' rpage defaults to 0 through ISNULL and is read as int. The media code at index 35
            ' has no default and is read as smallint.
            j23_rpage = reader1.GetSqlInt32(34).Value
            m30_m15_code = reader1.GetSqlInt16(35).Value
            m23_year = reader1.GetSqlInt32(36).Value
            m23_pymd = reader1.GetSqlDateTime(37).Value

            ' ISNULL turns a missing year into -1, which is written as an empty string.
            If m23_year < 0 Then
                m23_year_str = ""
            Else
                m23_year_str = m23_year.ToString
            End If
            ' A missing publication date arrives as 1799/01/01 and is written as an empty string.
            ' Real dates are written as yyyy/MM/dd.
            If m23_pymd < #1/1/1800# Then
                m23_pymd_str = ""
            Else
                ' Example: a date in year Y, month 3, day 9 gives Y/03/09, using the culture's
                ' date separator. The time of day is dropped because the format has no time part.
                m23_pymd_str = m23_pymd.ToString("yyyy/MM/dd")
            End If

            '最初にISBN-13に変換
            CvIMEv1.cal_isbn(j23_isbn, j23_isbn10, j23_isbn13)

            '書誌番号の取得
            sql = "DECLARE @j23_code_w  INTEGER" + vbCrLf +
                "DECLARE j23_code_cursor CURSOR FOR" + vbCrLf +
                "SELECT ISNULL(MAX(j23_code),0)+1 FROM j23_book1" + vbCrLf +
                "OPEN j23_code_cursor " + vbCrLf +
                "FETCH NEXT FROM j23_code_cursor" + vbCrLf +
                "INTO @j23_code_w" + vbCrLf +
                "IF @@FETCH_STATUS <> 0" + vbCrLf +
                "SET @j23_code_w =1" + vbCrLf +
                "DEALLOCATE j23_code_cursor " + vbCrLf +
                "DELETE FROM j23_book1 WHERE j23_code=@j23_code_w" + vbCrLf +
                "DELETE FROM j23_book2 WHERE j23_code=@j23_code_w" + vbCrLf +
                "DELETE FROM j23_book3 WHERE j23_code=@j23_code_w" + vbCrLf +
                "DELETE FROM j23_book4 WHERE j23_code=@j23_code_w" + vbCrLf +
                "DELETE FROM j23_book5 WHERE j23_code=@j23_code_w" + vbCrLf +
                "INSERT INTO j23_book1 (j23_code)VALUES(@j23_code_w)" + vbCrLf +
                "INSERT INTO j23_book2 (j23_code)VALUES(@j23_code_w)" + vbCrLf +
                "INSERT INTO j23_book3 (j23_code)VALUES(@j23_code_w)" + vbCrLf +
                "INSERT INTO j23_book4 (j23_code)VALUES(@j23_code_w)" + vbCrLf +
                "INSERT INTO j23_book5 (j23_code)VALUES(@j23_code_w)" + vbCrLf +
                "SELECT @j23_code_w"

            ' This batch picks the next book number as MAX(j23_code)+1. When j23_book1 is empty it
            ' picks 1, since ISNULL gives 0 and 0+1=1. It then deletes any rows that already hold
            ' that number in j23_book1 to j23_book5. Next it inserts a stub row holding only
            ' j23_code into each of those five tables, and finally selects the number. Example:
            ' with 250 books already converted, the next book gets 251. Nothing locks the number
            ' between the MAX and the INSERTs, so this relies on the loop being the only writer to
            ' the new database. The UPDATEs below fill in the stubs.
            cmd2 = New SqlCommand(sql, SqlConW)
            ' ExecuteReader runs the whole batch. The DELETE and INSERT statements produce no
            ' result set, so the first row the reader can see is the one from the final SELECT
            ' @j23_code_w.
            reader2 = cmd2.ExecuteReader()
            If reader2.Read() Then
                j23_code = reader2.GetSqlInt32(0).Value
            Else
                ' If the batch returns no row, j23_code stays 0. The UPDATEs below then match
                ' nothing and the book is left out.
                j23_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            ' j23_code_local is seeded with the same ksno code as j23_ksno_code.
            sql = "UPDATE j23_book1" + _
                " SET " + _
                " j23_ksno_code='" + SqlStr(j23_ksno_code) + "'" + _
                ",j23_code_local='" + SqlStr(j23_ksno_code) + "'" + _
                ",j23_isbn10='" + SqlStr(j23_isbn10) + "'" + _
                ",j23_isbn13='" + SqlStr(j23_isbn13) + "'" + _
                ",j23_bname='" + SqlStr(j23_bname) + "'" + _
                ",j23_bnamey='" + SqlStr(j23_bnamey) + "'" + _
                ",j23_bnamey2='" + SqlStr(j23_bnamey2) + "'" + _
                ",j23_rname='" + SqlStr(j23_rname) + "'" + _
                ",j23_rnamey='" + SqlStr(j23_rnamey) + "'" + _
                ",j23_fname='" + SqlStr(j23_fname) + "'" + _
                ",j23_fnamey='" + SqlStr(j23_fnamey) + "'" + _
                ",j23_nname='" + SqlStr(j23_nname) + "'" + _
                ",j23_nnamey='" + SqlStr(j23_nnamey) + "'" + _
                ",j23_nname2='" + SqlStr(j23_nname2) + "'" + _
                ",j23_nnamey2='" + SqlStr(j23_nnamey2) + "'" + _
                ",j23_nname3='" + SqlStr(j23_nname3) + "'" + _
                ",j23_nnamey3='" + SqlStr(j23_nnamey3) + "'" + _
                ",j23_cnote='" + SqlStr(j23_cnote) + "'" + _
                ",j23_cnotey='" + SqlStr(j23_cnotey) + "'" + _
                ",j23_instime='" + j23_instime.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                ",j23_updtime='" + j23_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                " WHERE j23_code=" + j23_code.ToString
            ' j23_book1 receives the identity, the ISBNs, the titles, the names and the
            ' timestamps. The ISBNs are the values that CvIMEv1.cal_isbn left in j23_isbn10 and
            ' j23_isbn13. ConvGo_m30 later reads them back to fill m30_isbn_inp.
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            ' Several fields go through two conversions: first StrToZenkakuL with limit 22 above,
            ' then StrToHankaku2L with limit 45 here. j23_ndc also seeds j23_MARC_ndc.
            ' j23_m15_code takes the old m23_m15_code, which ConvGo_m30 later copies into each
            ' holding.
            sql = "UPDATE j23_book2" + _
                " SET " + _
                " j23_keyword='" + SqlStr(j23_keyword) + "'" + _
                ",j23_keywordy='" + SqlStr(j23_keywordy) + "'" + _
                ",j23_onamey='" + SqlStr(j23_onamey) + "'" + _
                ",j23_note='" + SqlStr(j23_note) + "'" + _
                ",j23_pname='" + SqlStr(j23_pname) + "'" + _
                ",j23_pnamey='" + SqlStr(j23_pnamey) + "'" + _
                ",j23_sname='" + SqlStr(j23_sname) + "'" + _
                ",j23_snamey='" + SqlStr(j23_snamey) + "'" + _
                ",j23_pdate='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_pdate, 45)) + "'" + _
                ",j23_m15_code=" + m30_m15_code.ToString + _
                ",j23_page='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_page, 45)) + "'" + _
                ",j23_size='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_size, 45)) + "'" + _
                ",j23_volume='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_volume, 45)) + "'" + _
                ",j23_version='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_version, 45)) + "'" + _
                ",j23_ndc='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_ndc, 45)) + "'" + _
                ",j23_MARC_ndc='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_ndc, 45)) + "'" + _
                ",j23_price='" + SqlStr(CvIMEv1.StrToHankaku2L(j23_price, 45)) + "'" + _
                " WHERE j23_code=" + j23_code.ToString
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            ' Search keys are built from the already converted text, so they match what was stored
            ' in j23_book1 and j23_book2.
            sql = "UPDATE j23_book3" + _
                " SET " + _
                " j23_bnamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_bname, 190)) + "'" + _
                ",j23_bnameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_bnamey, 240)) + "'" + _
                ",j23_bnamey2key='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_bnamey2, 190)) + "'" + _
                ",j23_rnamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_rname, 190)) + "'" + _
                ",j23_rnameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_rnamey, 240)) + "'" + _
                ",j23_fnamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_fname, 190)) + "'" + _
                ",j23_fnameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_fnamey, 190)) + "'" + _
                ",j23_nnamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nname, 140)) + "'" + _
                ",j23_nnameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nnamey, 140)) + "'" + _
                ",j23_nname2key='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nname2, 90)) + "'" + _
                ",j23_nnamey2key='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nnamey2, 90)) + "'" + _
                ",j23_cnotekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_cnote, 290)) + "'" + _
                ",j23_cnoteykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_cnotey, 290)) + "'" + _
                ",j23_keywordkey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_keyword, 190)) + "'" + _
                ",j23_keywordykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_keywordy, 190)) + "'" + _
                ",j23_notekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_note, 190)) + "'" + _
                " WHERE j23_code=" + j23_code.ToString
            ' The search-key limits do not always match the text limits. For example, bnamey is
            ' stored with a limit of 180 but keyed with 240, and cnote is stored with 280 but
            ' keyed with 290.
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            sql = "UPDATE j23_book4" + _
                " SET " + _
                " j23_nname3key='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nname3, 90)) + "'" + _
                ",j23_nnamey3key='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_nnamey3, 90)) + "'" + _
                ",j23_onameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_onamey, 190)) + "'" + _
                ",j23_pnamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_pname, 90)) + "'" + _
                ",j23_pnameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_pnamey, 90)) + "'" + _
                ",j23_snamekey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_sname, 90)) + "'" + _
                ",j23_snameykey='" + SqlStr(CvIMEv1.CnvSrchKeyL(j23_snamey, 90)) + "'" + _
                ",j23_year='" + m23_year_str + "'" + _
                ",j23_pymd='" + m23_pymd_str + "'" + _
                ",j23_rpage=" + j23_rpage.ToString + _
                " WHERE j23_code=" + j23_code.ToString
            ' j23_year and j23_pymd go into quotes without SqlStr. They hold only the text built
            ' above, which is digits, date separators or nothing.
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader1.Close()
        cmd1.Dispose()
        ' This is False only after a cancel. The books inserted before the cancel stay in all five
        ' tables, each with its stubs already filled.
        ConvGo_m23 = Stype
    End Function

    Private Function ConvGo_m24(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 著者マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader

        Dim m23_code As Integer
        Dim ksno_code As String
        Dim line As Integer
        Dim m25_name As String
        Dim m25_namey As String
        Dim m36_code As Integer
        Dim m24_instime As Date
        Dim m24_updtime As Date

        Dim num1 As Integer
        Dim num2 As Integer
        Dim num3 As Integer
        Dim cntAu As Integer
        Dim wrdiv_tbl() As Integer
        Dim stBuf As Boolean

        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        num1 = 0
        sql = "SELECT COUNT(m36_code) FROM m36_writerdiv"
        cmd2 = New SqlCommand(sql, SqlConW)
        reader2 = cmd2.ExecuteReader()
        If reader2.Read() Then
            num1 = reader2.GetSqlInt32(0).Value
        End If
        reader2.Close()
        cmd2.Dispose()

        ' The division table is read from the new database, so ConvGo_m36 must already have run;
        ' it is step 20 in ConvGo.
        If num1 > 0 Then
            ' ReDim with num1 gives num1+1 slots, indexed 0 to num1, and num1 then becomes the
            ' last index that is filled. Example: 5 divisions give ReDim (5), which is 6 slots;
            ' num1 becomes 4 and the codes fill 0 to 4.
            ReDim wrdiv_tbl(num1)
            num1 = num1 - 1
            num2 = 0
            sql = "SELECT m36_code FROM m36_writerdiv"
            cmd2 = New SqlCommand(sql, SqlConW)
            reader2 = cmd2.ExecuteReader()
            While reader2.Read
                ' The codes are read as smallint. wrdiv_tbl holds them in the order the server
                ' returns them, and the search below does not depend on that order.
                wrdiv_tbl(num2) = reader2.GetSqlInt16(0).Value
                num2 = num2 + 1
                ' The clamp keeps num2 inside the array if more rows arrive than were counted. Any
                ' extra code overwrites the last slot instead of raising an index error.
                If num2 > num1 Then
                    num2 = num1
                End If
            End While
            reader2.Close()
            cmd2.Dispose()

            ' num3 counts the old author rows and is used only for the progress label. Rows
            ' dropped below still count toward it.
            sql = "SELECT COUNT(*) FROM m24_bookwriter"
            cmd1 = New SqlCommand(sql, SqlConR)
            reader1 = cmd1.ExecuteReader()
            reader1.Read()
            num3 = reader1.GetSqlInt32(0).Value
            reader1.Close()
            cmd1.Dispose()

            ' Old authors come oldest first by m24_instime, and m24_line is copied unchanged into
            ' the new row.
            sql = "SELECT m24_code,m24_line,ISNULL(m24_m25_name,''),ISNULL(m24_m25_namey,'')," & _
            "m24_m36_code,m24_instime,m24_updtime FROM m24_bookwriter ORDER BY m24_instime"
            cmd1 = New SqlCommand(sql, SqlConR)
            reader1 = cmd1.ExecuteReader()

            cntAu = 0
            While reader1.Read

                cntAu = cntAu + 1
                If cntAu Mod 100 = 1 Then
                    ProgPnl_lb_ProgData.Text = cntAu.ToString & "/" & num3.ToString
                    Application.DoEvents()
                    If ProgPnl_Break Then
                        Stype = False
                        Exit While
                    End If
                End If

                ksno_code = reader1.GetSqlString(0).Value
                line = reader1.GetSqlInt16(1).Value
                m25_name = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(2).Value, 190)
                m25_namey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(3).Value, 190)
                ' m24_m36_code has no ISNULL. A NULL division code in the old data throws here and
                ' fails the conversion with code 3.
                m36_code = reader1.GetSqlInt16(4).Value
                m24_instime = reader1.GetSqlDateTime(5).Value
                m24_updtime = reader1.GetSqlDateTime(6).Value

                ' stBuf records whether the division was found. It is reset for each row before
                ' the search.
                stBuf = False
                ' A linear search over the division codes. An author whose m24_m36_code is not in
                ' the new m36_writerdiv is dropped.
                For num2 = 0 To num1
                    ' Example: with divisions 1, 2 and 3 loaded, an old row with code 4 matches no
                    ' slot. stBuf stays False, and the row is skipped before any book lookup is
                    ' made.
                    If wrdiv_tbl(num2) = m36_code Then
                        stBuf = True
                        Exit For
                    End If
                Next

                If stBuf = True Then

                    ' The old author row refers to its book by ksno code, but the new row needs
                    ' j23_code, which only exists after ConvGo_m23. Only the first row is read, so
                    ' a ksno code shared by several books links to one of them in no set order.
                    sql = "SELECT ISNULL(j23_code,0) FROM j23_book1 WHERE j23_ksno_code='" + SqlStr(ksno_code) + "'"
                    cmd2 = New SqlCommand(sql, SqlConW)

                    reader2 = cmd2.ExecuteReader()
                    If reader2.Read Then
                        m23_code = reader2.GetSqlInt32(0).Value
                    Else
                        m23_code = 0
                    End If
                    reader2.Close()
                    cmd2.Dispose()

                    ' Authors whose book was not converted are dropped without any message.
                    If m23_code > 0 Then
                        ' The names are stored as converted above. Their search keys are built
                        ' from those converted names with a limit of 190.
                        sql = "INSERT INTO m24_bookwriter" + _
                             " (m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code," + _
                             "m24_m25_namekey,m24_m25_nameykey,m24_instime,m24_updtime)" + _
                             " VALUES (" + _
                                m23_code.ToString + "," + _
                                line.ToString + ",'" + _
                                SqlStr(m25_name) + "','" + _
                                SqlStr(m25_namey) + "'," + _
                                m36_code.ToString + ",'" + _
                                SqlStr(CvIMEv1.CnvSrchKeyL(m25_name, 190)) + "','" + _
                                SqlStr(CvIMEv1.CnvSrchKeyL(m25_namey, 190)) + "'" + ",'" + _
                                m24_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                                m24_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                        cmd2 = New SqlCommand(sql, SqlConW)
                        cmd2.ExecuteNonQuery()
                        cmd2.Dispose()
                    End If
                End If

            End While
            reader1.Close()
            cmd1.Dispose()
        Else
            ' With no divisions, the whole conversion stops here. ConvertV5R1 reports this as 3
            ' (failure), not 9 (cancel).
            Return False
        End If
        ConvGo_m24 = Stype
    End Function
    ''' <summary>
    ''' Uses the same delete-then-insert per converted name and reading as ConvGo_m21.
    ''' </summary>
    Private Function ConvGo_m25(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 著者名マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m25_name As String
        Dim m25_namey As String
        Dim m25_instime As Date
        Dim m25_updtime As Date
        Dim num1 As Integer
        Dim num2 As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM m25_writer"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        reader.Read()
        num1 = reader.GetSqlInt32(0).Value
        reader.Close()
        cmd1.Dispose()

        ' Ordering by m25_name decides which old row survives a collision. The last one in name
        ' order deletes the earlier row and inserts its own name, reading and timestamps.
        sql = "SELECT ISNULL(m25_name,''),ISNULL(m25_namey,''),m25_instime,m25_updtime FROM m25_writer ORDER BY m25_name"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        num2 = 0
        While reader.Read
            num2 = num2 + 1

            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            m25_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(0).Value, 180)
            m25_namey = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 180)
            m25_instime = reader.GetSqlDateTime(2).Value
            m25_updtime = reader.GetSqlDateTime(3).Value
            sql = "DELETE FROM m25_writer WHERE m25_name='" + SqlStr(m25_name) + "' AND m25_namey='" + SqlStr(m25_namey) + "'"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            sql = "INSERT INTO m25_writer" + _
                    " (m25_name,m25_namey,m25_instime,m25_updtime) VALUES ('" + _
                        SqlStr(m25_name) + "','" + _
                        SqlStr(m25_namey) + "','" + _
                        m25_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        m25_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ' This is False only after a cancel, and ConvGo then skips the remaining steps.
        ConvGo_m25 = Stype
    End Function
    ''' <summary>
    ''' Uses the same delete-then-insert per converted name and reading as ConvGo_m21.
    ''' </summary>
    Private Function ConvGo_m26(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 出版社マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m26_name As String
        Dim m26_namey As String
        Dim m26_instime As Date
        Dim m26_updtime As Date
        Dim num1 As Integer
        Dim num2 As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM m26_publishing"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        reader.Read()
        num1 = reader.GetSqlInt32(0).Value
        reader.Close()
        cmd1.Dispose()

        ' Ordering by m26_name means the last old publisher in name order supplies the timestamps
        ' of each converted name and reading that is kept.
        sql = "SELECT ISNULL(m26_name,''),ISNULL(m26_namey,''),m26_instime,m26_updtime FROM m26_publishing ORDER BY m26_name"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        num2 = 0
        While reader.Read
            num2 = num2 + 1

            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            m26_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(0).Value, 180)
            m26_namey = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 180)
            m26_instime = reader.GetSqlDateTime(2).Value
            m26_updtime = reader.GetSqlDateTime(3).Value
            sql = "DELETE FROM m26_publishing WHERE m26_name='" + SqlStr(m26_name) + "' AND m26_namey='" + SqlStr(m26_namey) + "'"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

            sql = "INSERT INTO m26_publishing" + _
                    " (m26_name,m26_namey,m26_instime,m26_updtime) VALUES ('" + _
                        SqlStr(m26_name) + "','" + _
                        SqlStr(m26_namey) + "','" + _
                        m26_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        m26_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ' This is False only after a cancel, and ConvGo then skips the remaining steps.
        ConvGo_m26 = Stype
    End Function

    ''' <summary>
    ''' Follows the same pattern as ConvGo_m24: resolve the ksno code to j23_code, drop items of
    ''' books that were not converted, and store search keys for the three readings. The old column
    ''' m27_fbnamey feeds fnamey.
    ''' </summary>
    Private Function ConvGo_m27(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 内容細目マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader

        Dim j23_ksno_code As String
        Dim j23_code As Integer
        Dim line As Integer
        Dim bname As String
        Dim bnamey As String
        Dim bnamey_key As String
        Dim fname As String
        Dim fnamey As String
        Dim fnamey_key As String
        Dim wname As String
        Dim wnamey As String
        Dim wnamey_key As String
        Dim instime As Date
        Dim updtime As Date
        Dim num1 As Integer
        Dim num2 As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM m27_item"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' Rows come in m27_code order, so the items of one book arrive together. The name and
        ' reading texts use a limit of 190.
        sql = "SELECT m27_code,m27_line,ISNULL(m27_bname,''),ISNULL(m27_bnamey,''),ISNULL(m27_fname,''),ISNULL(m27_fbnamey,''),ISNULL(m27_wname,'')," & _
        "ISNULL(m27_wnamey,''),m27_instime,m27_updtime FROM m27_item ORDER BY m27_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        num2 = 0
        While reader1.Read

            num2 = num2 + 1
            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            j23_ksno_code = reader1.GetSqlString(0).Value
            line = reader1.GetSqlInt16(1).Value
            bname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(2).Value, 190)
            bnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(3).Value, 190)
            fname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(4).Value, 190)
            fnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(5).Value, 190)
            wname = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(6).Value, 190)
            wnamey = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(7).Value, 190)
            instime = reader1.GetSqlDateTime(8).Value
            updtime = reader1.GetSqlDateTime(9).Value

            bnamey_key = CvIMEv1.CnvSrchKeyL(bnamey, 190)
            fnamey_key = CvIMEv1.CnvSrchKeyL(fnamey, 190)
            wnamey_key = CvIMEv1.CnvSrchKeyL(wnamey, 190)

            sql = "SELECT ISNULL(j23_code,0) FROM j23_book1 WHERE j23_ksno_code='" + SqlStr(j23_ksno_code) + "'"
            cmd2 = New SqlCommand(sql, SqlConW)
            reader2 = cmd2.ExecuteReader()
            If reader2.Read Then
                j23_code = reader2.GetSqlInt32(0).Value
            Else
                j23_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            If j23_code > 0 Then

                ' Each kept item is inserted with the new j23_code in place of the old ksno code.
                ' m27_line is written as read.
                sql = "INSERT INTO m27_item" + _
                    " (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_bnameykey" + _
                    ",m27_fname,m27_fnamey,m27_fnameykey,m27_wname,m27_wnamey,m27_wnameykey" + _
                    ",m27_instime,m27_updtime) VALUES (" + _
                    j23_code.ToString + "," + _
                    line.ToString + " ,'" + _
                    SqlStr(bname) + "','" + _
                    SqlStr(bnamey) + "','" + _
                    SqlStr(bnamey_key) + "','" + _
                    SqlStr(fname) + "','" + _
                    SqlStr(fnamey) + "','" + _
                    SqlStr(fnamey_key) + "','" + _
                    SqlStr(wname) + "','" + _
                    SqlStr(wnamey) + "','" + _
                    SqlStr(wnamey_key) + "','" + _
                    instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                    updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                cmd2 = New SqlCommand(sql, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
            End If
        End While
        reader1.Close()
        cmd1.Dispose()
        ' This is False only after a cancel. The items inserted before it remain.
        ConvGo_m27 = Stype
    End Function
    Private Function ConvGo_m30(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 蔵書マスタ
        Dim sql As String
        Dim Sql2 As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader

        Dim j23_code As Integer
        Dim j23_ksno_code As String
        Dim j23_isbn As String
        Dim j23_isbn10 As String
        Dim j23_isbn13 As String
        Dim m30_code As String
        Dim m30_ownflg As String
        Dim m30_closeflg As String
        Dim m30_stopflg As String
        Dim m30_furnishingsflg As String
        Dim m30_taxflg As String
        Dim m30_m05_code As Integer
        Dim m30_m31_code As Integer
        Dim m30_ndc As String
        Dim m30_ndc1 As String
        Dim m30_pricew As Integer
        Dim m30_receiveday As Date
        Dim m30_m03_code As Integer
        Dim m30_m04_code As Integer
        Dim m30_m37_code As Integer
        Dim m30_price As Integer
        Dim m30_price2 As Integer
        Dim m30_furnishings As String
        Dim m30_pdate As String
        Dim m30_version As String
        Dim m30_another As String
        Dim m30_writermarc As String
        Dim m30_libmarc As String
        Dim m30_volmarc As String
        Dim m30_info As String
        Dim m30_status As Integer
        Dim m30_lendflg As Integer
        Dim m30_lendingflg As Integer
        Dim m30_repairflg As String
        Dim m30_exhibitionflg As String
        Dim m30_exhibit_m05_cd As Integer
        Dim m30_exhibit_m31_cd As Integer
        Dim m30_valid As String
        Dim m30_newbookday As Date
        Dim m30_unknownflg As String
        Dim m30_unknownday As Date
        Dim m30_lossflg As Integer
        Dim m30_lossday As Date
        Dim m30_m22_code As String
        Dim m30_remove As Integer
        Dim m30_removeday As Date
        Dim m30_askmarc As String
        Dim m30_instime As Date
        Dim m30_updtime As Date
        Dim num1 As Integer
        Dim cntCol As Integer
        Dim Stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' A cancel that arrived before this step started returns at once and leaves m30_collection
        ' empty.
        If ProgPnl_Break = True Then
            Return False
        End If

        sql = "SELECT COUNT(*) FROM m30_collection"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' The defaults are 0 for codes, '' for texts, -1 for price and remove, and 1799/01/01 for
        ' dates. The flag columns and m30_status have no ISNULL, so every old holding must carry
        ' them.
        sql = "SELECT m30_code,m30_m23_code,m30_ownflg,m30_closeflg,m30_stopflg,m30_furnishingsflg,m30_taxflg," +
        "ISNULL(m30_m05_code,0),ISNULL(m30_m31_code,0),ISNULL(m30_ndc,''),ISNULL(m30_receiveday,'1799/01/01')," +
        "ISNULL(m30_m03_code,0),ISNULL(m30_m04_code,0),ISNULL(m30_m37_code,0)," +
        "ISNULL(m30_price,-1),ISNULL(m30_furnishings,''),ISNULL(m30_pdate,'')," +
        "ISNULL(m30_version,''),ISNULL(m30_another,'')," +
        "ISNULL(m30_writermarc,'')," +
        "ISNULL(m30_libmarc,'')," +
        "ISNULL(m30_volmarc,'')," +
        "ISNULL(m30_info,'')," +
        "m30_status,m30_repairflg,m30_exhibitionflg,ISNULL(m30_exhibition1,0),ISNULL(m30_exhibition2,0)," +
        "m30_valid,ISNULL(m30_newbookday,'1799/01/01'),m30_unknownflg,ISNULL(m30_unknownday,'1799/01/01'),ISNULL(m30_lossday,'1799/01/01')," +
        "ISNULL(m30_m22_code,''),ISNULL(m30_remove,-1),ISNULL(m30_removeday,'1799/01/01'),ISNULL(m30_askmarc,'')," +
        "m30_instime,m30_updtime FROM m30_collection ORDER BY m30_code"

        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        cntCol = 0
        While reader1.Read

            cntCol = cntCol + 1
            If cntCol Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = cntCol.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    Stype = False
                    Exit While
                End If
            End If

            m30_code = reader1.GetSqlString(0).Value
            ' Column 1 is the holding's old book code. It becomes j23_ksno_code for the book
            ' lookup below and is written as m30_j23_ksno_code.
            j23_ksno_code = reader1.GetSqlString(1).Value
            m30_ownflg = reader1.GetSqlString(2).Value
            m30_closeflg = reader1.GetSqlString(3).Value
            m30_stopflg = reader1.GetSqlString(4).Value
            m30_furnishingsflg = reader1.GetSqlString(5).Value
            m30_taxflg = reader1.GetSqlString(6).Value
            m30_m05_code = reader1.GetSqlInt16(7).Value
            m30_m31_code = reader1.GetSqlInt16(8).Value
            m30_ndc = reader1.GetSqlString(9).Value
            m30_receiveday = reader1.GetSqlDateTime(10).Value
            m30_m03_code = reader1.GetSqlInt16(11).Value
            m30_m04_code = reader1.GetSqlInt16(12).Value
            m30_m37_code = reader1.GetSqlInt16(13).Value
            m30_price = reader1.GetSqlInt32(14).Value
            ' These three fields go through CvIMEv1.StrL with limits 20, 10 and 48, rather than
            ' StrToZenkakuL. pdate and version then pass through StrToHankaku2L again when they
            ' are written.
            m30_furnishings = CvIMEv1.StrL(reader1.GetSqlString(15).Value, 20)
            m30_pdate = CvIMEv1.StrL(reader1.GetSqlString(16).Value, 10)
            m30_version = CvIMEv1.StrL(reader1.GetSqlString(17).Value, 48)
            m30_another = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(18).Value, 4)
            m30_writermarc = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(19).Value, 9)
            m30_libmarc = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(20).Value, 9)
            m30_volmarc = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(21).Value, 9)
            m30_info = CvIMEv1.StrToZenkakuL(reader1.GetSqlString(22).Value, 180)
            m30_status = reader1.GetSqlInt16(23).Value
            m30_repairflg = reader1.GetSqlString(24).Value
            m30_exhibitionflg = reader1.GetSqlString(25).Value
            m30_exhibit_m05_cd = reader1.GetSqlInt16(26).Value
            m30_exhibit_m31_cd = reader1.GetSqlInt16(27).Value
            m30_valid = reader1.GetSqlString(28).Value
            m30_newbookday = reader1.GetSqlDateTime(29).Value
            m30_unknownflg = reader1.GetSqlString(30).Value
            m30_unknownday = reader1.GetSqlDateTime(31).Value
            m30_lossday = reader1.GetSqlDateTime(32).Value
            m30_m22_code = reader1.GetSqlString(33).Value
            ' A missing remove value arrives as -1 and is written as -1. Unlike the price, nothing
            ' maps it to 0.
            m30_remove = reader1.GetSqlInt16(34).Value
            m30_removeday = reader1.GetSqlDateTime(35).Value
            m30_askmarc = reader1.GetSqlString(36).Value
            m30_instime = reader1.GetSqlDateTime(37).Value
            m30_updtime = reader1.GetSqlDateTime(38).Value

            ' m30_ndc1 is derived from m30_ndc with a limit of 1. ConvGo_d01 later copies it into
            ' d01_NDC1.
            m30_ndc1 = CvIMEv1.StrToHankakuL(m30_ndc, 1)
            ' ISNULL turns a missing price into -1. m30_pricew and m30_price2 then become 0, while
            ' m30_price itself is written as -1.
            If m30_price < 0 Then
                m30_pricew = 0
                m30_price2 = 0
            Else
                m30_pricew = m30_price
                ' The flag is compared as the string "0". A value such as "00" or " 0" therefore
                ' takes the Else branch and copies the price unchanged.
                If m30_taxflg = "0" Then
                    ' With tax flag "0", the price is divided by 1.05 and rounded by CInt.
                    ' Example: 1050 becomes 1000, and 2000 becomes 1905 from 1904.76. Any other
                    ' tax flag copies the price unchanged.
                    m30_price2 = CInt(m30_price / 1.05)
                Else
                    m30_price2 = m30_price
                End If
            End If

            m30_lendflg = 0
            m30_lendingflg = 0
            ' Status codes map to (lendflg, lendingflg) as follows: 32 to (0,0), 33 to (0,1), 34
            ' to (0,2) and 99 to (1,0). Any other status keeps the (0,0) set just above.
            Select Case m30_status
                ' Example: status 33 writes lendflg 0 and lendingflg 1, while a status such as 40
                ' matches no Case and keeps 0 and 0.
                Case 32
                    m30_lendflg = 0
                    m30_lendingflg = 0
                Case 33
                    m30_lendflg = 0
                    m30_lendingflg = 1
                Case 34
                    m30_lendflg = 0
                    m30_lendingflg = 2
                Case 99
                    m30_lendflg = 1
                    m30_lendingflg = 0
            End Select

            ' The 1799/01/01 default from ISNULL means there is no loss date. Any date from 1800
            ' on marks the holding as lost. The sentinel date is still written into m30_lossday,
            ' just as the other 1799/01/01 defaults are written into their date columns.
            If m30_lossday >= #1/1/1800# Then
                m30_lossflg = 1
            Else
                m30_lossflg = 0
            End If

            ' This resolves the holding's ksno code to the new j23_code and ISBNs, so ConvGo_m23
            ' must run first. Holdings whose book is missing are dropped at the If below.
            Sql2 = "SELECT ISNULL(j23_code,0),j23_isbn10,j23_isbn13 " & _
                "FROM j23_book1 WHERE j23_ksno_code='" + SqlStr(j23_ksno_code) + "'"
            ' j23_isbn10 and j23_isbn13 are read with GetSqlString and no ISNULL, so both must be
            ' non-null in j23_book1. ConvGo_m23 writes both columns for every book it converts.
            cmd2 = New SqlCommand(Sql2, SqlConW)
            reader2 = cmd2.ExecuteReader()
            If reader2.Read Then
                j23_code = reader2.GetSqlInt32(0).Value
                j23_isbn10 = reader2.GetSqlString(1).Value
                j23_isbn13 = reader2.GetSqlString(2).Value
                ' The stored input ISBN uses the 10-digit form and falls back to the 13-digit form
                ' only when the 10-digit value is empty.
                If j23_isbn10.Length > 0 Then
                    j23_isbn = j23_isbn10
                Else
                    j23_isbn = j23_isbn13
                End If
            Else
                j23_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            ' m30_code, the ksno code and the ISBN are quoted and escaped. ndc and ndc1 pass
            ' through StrToHankaku2L with a limit of 9 at write time, so m30_ndc1 is stored after
            ' two conversions.
            If j23_code > 0 Then
                ' m30_inputday takes m30_instime, and m30_m38_code and m30_m39_code start at 0.
                ' Flag strings such as m30_ownflg and m30_valid are spliced unquoted, so they must
                ' hold numeric literals.
                Sql2 = "INSERT INTO m30_collection" + _
                    " (m30_code,m30_j23_ksno_code,m30_j23_code,m30_isbn_inp,m30_ownflg,m30_closeflg,m30_stopflg,m30_furnishingsflg,m30_taxflg" + _
                    ",m30_m05_code,m30_m31_code,m30_ndc,m30_ndc1,m30_pricew,m30_inputday,m30_receiveday,m30_m03_code,m30_m04_code,m30_m37_code" + _
                    ",m30_m38_code,m30_m39_code,m30_price,m30_price2,m30_furnishings,m30_pdate,m30_version,m30_another" + _
                    ",m30_writermarc,m30_libmarc,m30_volmarc,m30_info,m30_lendflg,m30_lendingflg,m30_repairflg,m30_exhibitionflg" + _
                    ",m30_exhibit_m05_cd,m30_exhibit_m31_cd,m30_valid,m30_newbookday,m30_unknownflg,m30_unknownday" + _
                    ",m30_lossflg,m30_lossday,m30_m22_code,m30_remove,m30_removeday,m30_askmarc_str,m30_instime,m30_updtime) VALUES('" + _
                    SqlStr(m30_code) + "','" + _
                    SqlStr(j23_ksno_code) + "'," + _
                    j23_code.ToString + ",'" + _
                    SqlStr(j23_isbn) + "'" + _
                    "," + m30_ownflg + _
                    "," + m30_closeflg + _
                    "," + m30_stopflg + _
                    "," + m30_furnishingsflg + _
                    "," + m30_taxflg + _
                    "," + m30_m05_code.ToString + _
                    "," + m30_m31_code.ToString + _
                    ",'" + SqlStr(CvIMEv1.StrToHankaku2L(m30_ndc, 9)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_ndc1, 9)) + _
                    "'," + m30_pricew.ToString + _
                    ",'" + m30_instime.ToString("yyyy/MM/dd HH:mm:ss") + _
                    "','" + m30_receiveday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    "," + m30_m03_code.ToString + _
                    "," + m30_m04_code.ToString + _
                    "," + m30_m37_code.ToString + _
                    "," + 0.ToString + _
                    "," + 0.ToString + _
                    "," + m30_price.ToString + _
                    "," + m30_price2.ToString + _
                    ",'" + SqlStr(m30_furnishings) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_pdate, 10)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_version, 45)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_another, 4)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_writermarc, 18)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_libmarc, 18)) + _
                    "','" + SqlStr(CvIMEv1.StrToHankaku2L(m30_volmarc, 18)) + _
                    "','" + SqlStr(m30_info) + "'" + _
                    "," + m30_lendflg.ToString + _
                    "," + m30_lendingflg.ToString + _
                    "," + m30_repairflg + _
                    "," + m30_exhibitionflg + _
                    "," + m30_exhibit_m05_cd.ToString + _
                    "," + m30_exhibit_m31_cd.ToString + _
                    "," + m30_valid + _
                    ",'" + m30_newbookday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    "," + m30_unknownflg + _
                    ",'" + m30_unknownday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    "," + m30_lossflg.ToString + _
                    ",'" + m30_lossday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    ",'" + SqlStr(m30_m22_code) + "'" + _
                    "," + m30_remove.ToString + _
                    ",'" + m30_removeday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    ",'" + SqlStr(m30_askmarc) + "'" + _
                    ",'" + m30_instime.ToString("yyyy/MM/dd HH:mm:ss") + _
                    "','" + m30_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"

                cmd2 = New SqlCommand(Sql2, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()

            End If

        End While
        ' The label switches to a checking message only when the loop completed. After a cancel,
        ' it keeps the last row counter.
        If Stype Then
            ProgPnl_lb_ProgData.Text = "整合性チェック中"
            Application.DoEvents()
        End If

        If Stype Then
            ' Once all holdings are in, the media code is copied from the book's j23_m15_code,
            ' which ConvGo_m23 set from m23_m15_code. This runs only when the loop finished
            ' without a cancel.
            Sql2 = "UPDATE m30_collection" &
    " SET m30_m15_code=(SELECT ISNULL(j23_m15_code,0) FROM j23_book2 WHERE j23_code=m30_j23_code)"
        End If
        If Stype Then
            cmd2 = New SqlCommand(Sql2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        ' reader1 is closed only after the final UPDATE. That works because the UPDATE runs on
        ' SqlConW while reader1 holds SqlConR.
        reader1.Close()
        cmd1.Dispose()
        Return Stype

    End Function
    Private Function ConvGo_m31(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 排架場所マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m31_number As Integer
        Dim m31_image As String
        Dim m31_instime As Date
        Dim m31_updtime As Date
        Dim m31_m05_code As Integer
        Dim m31_name As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' There is no ORDER BY. Each shelf keeps its location code, so shelf codes stay paired
        ' with the locations converted in step 5.
        sql = "SELECT m31_m05_code,m31_code,ISNULL(m31_name,''),ISNULL(m31_image,''),m31_instime,m31_updtime FROM m31_bookshelf"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m31_m05_code = reader.GetSqlInt16(0).Value
            ' The old m31_code is held in m31_number and written back to m31_code.
            m31_number = reader.GetSqlInt16(1).Value
            ' The name uses a limit of 28, and the image text is copied as read.
            m31_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(2).Value, 28)
            m31_image = reader.GetSqlString(3).Value
            m31_instime = reader.GetSqlDateTime(4).Value
            m31_updtime = reader.GetSqlDateTime(5).Value

            sql = "INSERT INTO m31_bookshelf " & _
                  "(m31_m05_code,m31_code,m31_name,m31_image,m31_instime,m31_updtime) VALUES (" & _
                    m31_m05_code.ToString & "," & _
                    m31_number.ToString & ",'" & _
                    SqlStr(m31_name) & "','" & _
                    SqlStr(m31_image) & "','" & _
                    m31_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                    m31_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m31 = True
    End Function
    ''' <summary>
    ''' Copies the author divisions. ConvGo_m24 reads this table back from the new database as its
    ''' filter, so this step must come first.
    ''' </summary>
    Private Function ConvGo_m36(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 著者区分マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader

        Dim m36_code As Integer
        Dim m36_name As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Only code and name are copied. This step writes no timestamps to the new rows.
        sql = "SELECT m36_code,ISNULL(m36_name,'') FROM m36_writerdiv"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            m36_code = reader.GetSqlInt16(0).Value
            ' The division name uses a limit of 9.
            m36_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 9)

            sql = "INSERT INTO m36_writerdiv " & _
                 "(m36_code,m36_name) VALUES (" & _
                  m36_code.ToString & ",'" & _
                  SqlStr(m36_name) & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ConvGo_m36 = True
    End Function
    Private Function ConvGo_m37(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 寄贈者マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m37_code As Integer
        Dim m37_name As String
        Dim m37_instime As Date
        Dim m37_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Presenters are copied without ORDER BY, and the name uses a limit of 9.
        sql = "SELECT m37_code,ISNULL(m37_name,''),m37_instime,m37_updtime FROM m37_present"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        While reader.Read
            m37_code = reader.GetSqlInt16(0).Value
            m37_name = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 9)
            m37_instime = reader.GetSqlDateTime(2).Value
            m37_updtime = reader.GetSqlDateTime(3).Value

            sql = "INSERT INTO m37_present " & _
                 "(m37_code,m37_name,m37_instime,m37_updtime) VALUES (" & _
                  m37_code.ToString & ",'" & _
                  SqlStr(m37_name) & "','" & _
                  m37_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m37_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m37 = True
    End Function
    Private Function ConvGo_m38(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' ラベルパターンマスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m38_code As Integer
        Dim m38_1factorleft As Integer
        Dim m38_1factorright As Integer
        Dim m38_2factorleft As Integer
        Dim m38_2factorright As Integer
        Dim m38_3factorleft As Integer
        Dim m38_3factorright As Integer
        Dim m38_1stop As Integer
        Dim m38_2stop As Integer
        Dim m38_3stop As Integer
        Dim m38_step As Integer
        Dim m38_instime As Date
        Dim m38_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' The SELECT and the INSERT both list each group's stop value between its left and right
        ' factors. The getter indexes 1 to 10 follow that interleaved order, so reordering the
        ' SELECT alone would swap values between columns.
        sql = "SELECT m38_code,m38_1factorleft,m38_1stop,m38_1factorright,m38_2factorleft,m38_2stop,m38_2factorright,m38_3factorleft,m38_3stop,m38_3factorright,m38_step,m38_instime,m38_updtime FROM m38_label" & _
              " ORDER BY m38_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        While reader.Read
            m38_code = reader.GetSqlInt16(0).Value
            m38_1factorleft = reader.GetSqlInt16(1).Value
            m38_1stop = reader.GetSqlInt16(2).Value
            m38_1factorright = reader.GetSqlInt16(3).Value
            m38_2factorleft = reader.GetSqlInt16(4).Value
            m38_2stop = reader.GetSqlInt16(5).Value
            m38_2factorright = reader.GetSqlInt16(6).Value
            m38_3factorleft = reader.GetSqlInt16(7).Value
            m38_3stop = reader.GetSqlInt16(8).Value
            m38_3factorright = reader.GetSqlInt16(9).Value
            m38_step = reader.GetSqlInt16(10).Value
            m38_instime = reader.GetSqlDateTime(11).Value
            m38_updtime = reader.GetSqlDateTime(12).Value

            sql = "INSERT INTO m38_label " & _
                  "(m38_code,m38_1factorleft,m38_1stop,m38_1factorright,m38_2factorleft,m38_2stop,m38_2factorright,m38_3factorleft,m38_3stop,m38_3factorright,m38_step,m38_instime,m38_updtime) VALUES(" & _
                  m38_code.ToString & "," & _
                  m38_1factorleft.ToString & "," & _
                  m38_1stop.ToString & "," & _
                  m38_1factorright.ToString & "," & _
                  m38_2factorleft.ToString & "," & _
                  m38_2stop.ToString & "," & _
                  m38_2factorright.ToString & "," & _
                  m38_3factorleft.ToString & "," & _
                  m38_3stop.ToString & "," & _
                  m38_3factorright.ToString & "," & _
                  m38_step.ToString & ",'" & _
                  m38_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m38_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m38 = True
    End Function
    Private Function ConvGo_m39(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 請求記号パターンマスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim m39_code As Integer
        Dim m39_factor1 As Integer
        Dim m39_factor2 As Integer
        Dim m39_factor3 As Integer
        Dim m39_factor4 As Integer
        Dim m39_factor5 As Integer

        Dim m39_stop1 As Integer
        Dim m39_stop2 As Integer
        Dim m39_stop3 As Integer
        Dim m39_stop4 As Integer
        Dim m39_instime As Date
        Dim m39_updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' Four stops sit between five factors, and the list alternates factor and stop, ending
        ' with factor5. Indexes 1 to 9 follow that order.
        sql = "SELECT m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3,m39_stop3,m39_factor4,m39_stop4,m39_factor5,m39_instime,m39_updtime FROM m39_askmarc " & _
              "ORDER BY m39_code"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()
        While reader.Read
            m39_code = reader.GetSqlInt16(0).Value
            m39_factor1 = reader.GetSqlInt16(1).Value
            m39_stop1 = reader.GetSqlInt16(2).Value
            m39_factor2 = reader.GetSqlInt16(3).Value
            m39_stop2 = reader.GetSqlInt16(4).Value
            m39_factor3 = reader.GetSqlInt16(5).Value
            m39_stop3 = reader.GetSqlInt16(6).Value
            m39_factor4 = reader.GetSqlInt16(7).Value
            m39_stop4 = reader.GetSqlInt16(8).Value
            m39_factor5 = reader.GetSqlInt16(9).Value

            m39_instime = reader.GetSqlDateTime(10).Value
            m39_updtime = reader.GetSqlDateTime(11).Value

            sql = "INSERT INTO m39_askmarc " & _
                  "(m39_code,m39_factor1,m39_stop1,m39_factor2,m39_stop2,m39_factor3,m39_stop3,m39_factor4,m39_stop4,m39_factor5,m39_instime,m39_updtime) VALUES(" & _
                  m39_code.ToString & "," & _
                  m39_factor1.ToString & "," & _
                  m39_stop1.ToString & "," & _
                  m39_factor2.ToString & "," & _
                  m39_stop2.ToString & "," & _
                  m39_factor3.ToString & "," & _
                  m39_stop3.ToString & "," & _
                  m39_factor4.ToString & "," & _
                  m39_stop4.ToString & "," & _
                  m39_factor5.ToString & "," & _
                  "'" &
                  m39_instime.ToString("yyyy/MM/dd HH:mm:ss") & "','" & _
                  m39_updtime.ToString("yyyy/MM/dd HH:mm:ss") & "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()

        End While
        reader.Close()
        cmd1.Dispose()
        ConvGo_m39 = True
    End Function
    Private Function ConvGo_m54(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 多読賞状マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim word As String
        Dim sentense As String
        Dim instime As Date
        Dim updtime As Date

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        ' There is no ORDER BY. word uses a limit of 38 and sentense a limit of 28.
        sql = "SELECT ISNULL(m54_word,''),ISNULL(m54_sentense,''),m54_instime,m54_updtime FROM m54_award"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        While reader.Read
            word = CvIMEv1.StrToZenkakuL(reader.GetSqlString(0).Value, 38)
            sentense = CvIMEv1.StrToZenkakuL(reader.GetSqlString(1).Value, 28)
            instime = reader.GetSqlDateTime(2).Value
            updtime = reader.GetSqlDateTime(3).Value

            ' The old word fills both m54_title and m54_word.
            sql = "INSERT INTO m54_award" + _
                " (m54_title,m54_word,m54_sentense,m54_instime,m54_updtime) VALUES ('" + _
                     SqlStr(word) + "','" + _
                     SqlStr(word) + "','" + _
                     SqlStr(sentense) + "','" + _
                     instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                     updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ConvGo_m54 = True
    End Function
    Private Function ConvGo_m57(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        'ネットワーク環境マスタ
        Dim sql As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader As SqlDataReader
        Dim proxy_addr As String
        Dim proxy_port As String

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '1ヶ所目
        sql = "SELECT ISNULL(m57_proxy_addr,''),ISNULL(m57_proxy_port,'') FROM m57_uri"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader = cmd1.ExecuteReader()

        ' Each old row runs an UPDATE without WHERE on the new m57_uri. Every new row therefore
        ' ends with the values of the last old row read, and nothing changes if either table is
        ' empty. ConvGo_InitDB does not empty m57_uri. Mid keeps at most 490 characters of each
        ' value.
        While reader.Read
            ' Example: a 600-character address keeps characters 1 to 490. A shorter value, or an
            ' empty one, passes through unchanged.
            proxy_addr = Mid(reader.GetSqlString(0).Value, 1, 490)
            proxy_port = Mid(reader.GetSqlString(1).Value, 1, 490)
            sql = "UPDATE m57_uri" +
                " SET m57_proxy_addr='" + SqlStr(proxy_addr) + "',m57_proxy_port='" + SqlStr(proxy_port) + "'"

            cmd2 = New SqlCommand(sql, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End While
        reader.Close()
        cmd1.Dispose()

        ConvGo_m57 = True
    End Function
    Private Function ConvGo_d01(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 貸出ファイル
        Dim sql As String
        Dim Sql2 As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader
        Dim d01_code As Long
        Dim d01_m22_code As String
        Dim d01_m30_code As String
        Dim d01_lendday As Date
        Dim d01_planday As Date
        Dim d01_delayday As Date
        Dim d01_lendflg As String
        Dim d01_d03_cd As Long
        Dim d01_d02_cd As Long
        Dim d01_extension As Integer
        Dim d01_m01_code As Integer
        Dim d01_m02_code As Integer
        Dim d01_sex As String
        Dim d01_instime As Date
        Dim d01_updtime As Date

        Dim m23_cd As Long
        Dim m30_stopflg As Integer
        Dim m14_code As Integer
        Dim m14_sumflg As Integer
        Dim m15_code As Integer
        Dim m30_ndc1 As String
        Dim m30_m05_code As Integer
        Dim j23_ksno_code As String
        Dim num1 As Integer
        Dim num2 As Integer
        Dim stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM d01_lend"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' Lendings come without ORDER BY. The reservation and return links default to 0 when NULL,
        ' and every other selected column must be set in the old row.
        sql = "SELECT d01_code,ISNULL(d01_m22_code,''),d01_m30_code,d01_lendday,d01_planday," + _
            "d01_delayday,d01_lendflg,ISNULL(d01_d03_code,0),ISNULL(d01_d02_code,0)," + _
            "d01_extension,d01_m01_code,d01_m02_code,d01_sex,d01_instime,d01_updtime FROM d01_lend"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()

        num2 = 0
        While reader1.Read

            num2 = num2 + 1
            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    stype = False
                    Exit While
                End If
            End If

            ' Lending codes are bigint, read into Long, and written back as plain numbers.
            d01_code = reader1.GetSqlInt64(0).Value
            d01_m22_code = reader1.GetSqlString(1).Value
            d01_m30_code = reader1.GetSqlString(2).Value
            d01_lendday = reader1.GetSqlDateTime(3).Value
            d01_planday = reader1.GetSqlDateTime(4).Value
            d01_delayday = reader1.GetSqlDateTime(5).Value
            d01_lendflg = reader1.GetSqlString(6).Value
            d01_d03_cd = reader1.GetSqlInt64(7).Value
            d01_d02_cd = reader1.GetSqlInt64(8).Value
            d01_extension = reader1.GetSqlInt16(9).Value
            d01_m01_code = reader1.GetSqlInt16(10).Value
            d01_m02_code = reader1.GetSqlInt16(11).Value
            d01_sex = reader1.GetSqlString(12).Value
            d01_instime = reader1.GetSqlDateTime(13).Value
            d01_updtime = reader1.GetSqlDateTime(14).Value

            ' The holding is looked up in the new m30_collection, which supplies book, media, stop
            ' flag, NDC and location. ConvGo_m30 must therefore run first. A lending whose holding
            ' was not converted gets m23_cd 0 and is dropped at the If below.
            Sql2 = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_stopflg,m30_ndc1,m30_m05_code FROM m30_collection WHERE m30_code='" + SqlStr(d01_m30_code) + "'"
            cmd2 = New SqlCommand(Sql2, SqlConW)
            reader2 = cmd2.ExecuteReader
            If reader2.Read Then
                j23_ksno_code = reader2.GetSqlString(0).Value
                ' m30_j23_code is int in the new table and is held here in a Long. It stays 0 when
                ' the holding lookup finds nothing.
                m23_cd = reader2.GetSqlInt32(1).Value
                m15_code = reader2.GetSqlInt16(2).Value
                m30_stopflg = reader2.GetSqlInt16(3).Value
                m30_ndc1 = reader2.GetSqlString(4).Value
                m30_m05_code = reader2.GetSqlInt16(5).Value
            Else
                j23_ksno_code = ""
                m23_cd = 0
                m15_code = 0
                m30_stopflg = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            ' Finds the borrower's authority through the new m22_user and m14_authuser. An unknown
            ' user gives code 0 and sumflg 0, and the lending is still copied. The new tables hold
            ' these values as smallint, so GetSqlInt16 is used here, unlike the string flags read
            ' from the old tables.
            Sql2 = "SELECT m14_code,m14_sumflg FROM m14_authuser WHERE m14_code = (SELECT m22_m14_code FROM m22_user WHERE m22_code='" & SqlStr(d01_m22_code) & "')"
            cmd2 = New SqlCommand(Sql2, SqlConW)
            reader2 = cmd2.ExecuteReader
            If reader2.Read Then
                m14_code = reader2.GetSqlInt16(0).Value
                m14_sumflg = reader2.GetSqlInt16(1).Value
            Else
                m14_code = 0
                m14_sumflg = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            ' d01_code is carried over from the old row. That keeps d02_d01_code and d03_d01_code
            ' pointing at the right lending after conversion.
            If m23_cd > 0 Then

                Dim sqls(50) As String
                ' d01_m23_code receives the ksno code string and d01_j23_code the new book number.
                ' The lend date is written twice, into d01_lenddaytime and d01_lendday.
                sqls(0) = "INSERT INTO d01_lend" + _
                    " (d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m30_stopflg,d01_NDC1,d01_m05_code,d01_m14_code,d01_sumflg" + _
                        ",d01_lenddaytime,d01_lendday,d01_planday" + _
                        ",d01_delayday,d01_lendflg" + _
                        ",d01_d03_code,d01_d02_code,d01_extension" + _
                        ",d01_m01_code,d01_m02_code,d01_sex,d01_instime,d01_updtime) VALUES (" + _
                        d01_code.ToString() + ",'" + _
                        SqlStr(d01_m22_code) + "','" + _
                        SqlStr(d01_m30_code) + "','" + _
                        SqlStr(j23_ksno_code) + "'," + _
                        m23_cd.ToString + "," + _
                        m15_code.ToString + "," + _
                        m30_stopflg.ToString + ",'" + _
                        SqlStr(m30_ndc1) + "'," + _
                        m30_m05_code.ToString + "," + _
                        m14_code.ToString + "," + _
                        m14_sumflg.ToString + ",'" + _
                        d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        d01_lendday.ToString("yyyy/MM/dd HH:mm:ss") + "'"
                ' The second piece continues the VALUES list exactly where sqls(0) stops, after
                ' the second lend date. The column list in sqls(0) must line up with values spread
                ' over both pieces.
                sqls(1) = ",'" + _
                        d01_planday.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        d01_delayday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                        "," + _
                        d01_lendflg + "," + _
                        d01_d03_cd.ToString + "," + _
                        d01_d02_cd.ToString + "," + _
                        d01_extension.ToString + "," + _
                        d01_m01_code.ToString + "," + _
                        d01_m02_code.ToString + "," + _
                        d01_sex + ",'" + _
                        d01_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                        d01_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                ' String.Concat over the array treats the unused Nothing slots as empty strings,
                ' so only sqls(0) and sqls(1) contribute.
                Sql2 = String.Concat(sqls)

                ' One INSERT is run per converted lending, each committed on its own. A failure
                ' here throws out of the loop and ends the conversion with code 3.
                cmd2 = New SqlCommand(Sql2, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()

            End If

        End While
        reader1.Close()
        cmd1.Dispose()

        ConvGo_d01 = stype
    End Function

    Private Function ConvGo_d02(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 返却ファイル
        Dim sql As String
        Dim sql2 As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader
        Dim d02_code As Long
        Dim d02_m22_code As String
        Dim d02_m30_code As String
        Dim d02_returnday As Date

        Dim d02_returnflg As String
        Dim d02_d01_code As Long
        Dim d02_d03_code As Long
        Dim d02_instime As Date
        Dim d02_updtime As Date

        Dim m23_cd As Long
        Dim m15_code As Integer
        Dim m30_stopflg As Integer
        Dim m30_ndc1 As String
        Dim m30_m05_code As Integer
        Dim j23_ksno_code As String
        Dim num1 As Integer
        Dim num2 As Integer
        Dim stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM d02_return"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' Returns default their lending and reservation links to 0. The new row keeps d02_d01_code
        ' so that the UPDATE after the loop can find the lending.
        sql = "SELECT d02_code,ISNULL(d02_m22_code,''),d02_m30_code," + _
            "d02_returnday,d02_returnflg,ISNULL(d02_d01_code,0),ISNULL(d02_d03_code,0),d02_instime,d02_updtime" + _
            " FROM d02_return"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()

        num2 = 0
        While reader1.Read

            num2 = num2 + 1

            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    stype = False
                    Exit While
                End If
            End If

            d02_code = reader1.GetSqlInt64(0).Value
            d02_m22_code = reader1.GetSqlString(1).Value
            d02_m30_code = reader1.GetSqlString(2).Value
            d02_returnday = reader1.GetSqlDateTime(3).Value

            d02_returnflg = reader1.GetSqlString(4).Value
            d02_d01_code = reader1.GetSqlInt64(5).Value
            d02_d03_code = reader1.GetSqlInt64(6).Value
            d02_instime = reader1.GetSqlDateTime(7).Value
            d02_updtime = reader1.GetSqlDateTime(8).Value

            ' This is the same holding lookup as in ConvGo_d01, so returns whose holding was
            ' dropped are dropped too. d02_d03_code is read but not written.
            sql2 = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_stopflg,m30_ndc1,m30_m05_code FROM m30_collection WHERE m30_code='" + SqlStr(d02_m30_code) + "'"
            cmd2 = New SqlCommand(sql2, SqlConW)
            reader2 = cmd2.ExecuteReader
            If reader2.Read Then
                j23_ksno_code = reader2.GetSqlString(0).Value
                m23_cd = reader2.GetSqlInt32(1).Value
                m15_code = reader2.GetSqlInt16(2).Value
                m30_stopflg = reader2.GetSqlInt16(3).Value
                m30_ndc1 = reader2.GetSqlString(4).Value
                m30_m05_code = reader2.GetSqlInt16(5).Value
            Else
                j23_ksno_code = ""
                m23_cd = 0
                m15_code = 0
                m30_stopflg = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            ' A return whose holding code is missing from the new m30_collection gets m23_cd 0 and
            ' is skipped without any message.
            If m23_cd > 0 Then

                ' Only sqls(0) of the 26 slots is filled, so String.Concat yields that single
                ' statement.
                Dim sqls(25) As String
                sqls(0) = "INSERT INTO d02_return" + _
                        " (d02_code,d02_m22_code,d02_m30_code,d02_m23_code,d02_j23_code,d02_m15_code,d02_m05_code,d02_returnday,d02_d01_code,d02_returnflg,d02_instime,d02_updtime) VALUES(" + _
                        d02_code.ToString + ",'" + _
                        SqlStr(d02_m22_code) + "','" + _
                        SqlStr(d02_m30_code) + "','" + _
                        SqlStr(j23_ksno_code) + "'," + _
                        m23_cd.ToString + "," + _
                        m15_code.ToString + "," + _
                        m30_m05_code.ToString + ",'" + _
                        d02_returnday.ToString("yyyy/MM/dd HH:mm:ss") + "'" + _
                    "," + _
                    d02_d01_code.ToString + "," + _
                    d02_returnflg + ",'" + _
                    d02_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                    d02_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                sql2 = String.Concat(sqls)

                cmd2 = New SqlCommand(sql2, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()
            End If

        End While
        reader1.Close()
        cmd1.Dispose()

        If stype Then
            ' This label replaces the row counter while the final UPDATE runs over the whole
            ' d02_return table.
            ProgPnl_lb_ProgData.Text = "学年・クラス処理中"
            Application.DoEvents()
            '学年及クラス
            sql2 = "UPDATE d02_return SET " + _
             "d02_m01_code   =ISNULL((SELECT ISNULL(d01_m01_code,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " + _
             "d02_m02_code   =ISNULL((SELECT ISNULL(d01_m02_code,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " + _
             "d02_sex        =ISNULL((SELECT ISNULL(d01_sex     ,0)            FROM d01_lend WHERE d01_code=d02_d01_code),0), " + _
             "d02_d01_lendday=ISNULL((SELECT ISNULL(d01_lendday ,'1799/01/01') FROM d01_lend WHERE d01_code=d02_d01_code),'1799/01/01')"
            ' Copies grade, class, sex and lend date from the converted lending through
            ' d02_d01_code, so ConvGo_d01 must have run first. When that lending is absent, the
            ' outer ISNULL gives 0, or 1799/01/01 for the date. This update is skipped after a
            ' cancel.
            cmd2 = New SqlCommand(sql2, SqlConW)
            cmd2.ExecuteNonQuery()
            cmd2.Dispose()
        End If

        ConvGo_d02 = stype
    End Function


    Private Function ConvGo_d03(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ' 予約ファイル
        Dim sql As String
        Dim sql2 As String
        Dim cmd1 As SqlCommand
        Dim cmd2 As SqlCommand
        Dim reader1 As SqlDataReader
        Dim reader2 As SqlDataReader
        Dim d03_code As Long
        Dim d03_m22_code As String
        Dim d03_m23_code As String
        Dim d03_lendday As Date
        Dim d03_returnday2 As Date
        Dim d03_validday As Date
        Dim d03_m30_code As String
        Dim d03_d02_code As Long
        Dim d03_d01_code As Long
        Dim d03_order As Integer
        Dim d03_instime As Date
        Dim d03_updtime As Date
        Dim m23_cd As Long
        Dim m15_code As Integer
        Dim m30_stopflg As Integer
        Dim m30_ndc1 As String
        Dim m30_m05_code As Integer
        Dim j23_ksno_code As String
        Dim num1 As Integer
        Dim num2 As Integer
        Dim stype As Boolean = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        sql = "SELECT COUNT(*) FROM d03_reserve"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()
        reader1.Read()
        num1 = reader1.GetSqlInt32(0).Value
        reader1.Close()
        cmd1.Dispose()

        ' The order defaults to 1 and the return date to 1799/01/01. The reservation date, the
        ' valid date and the book code have no default.
        sql = "SELECT d03_code,ISNULL(d03_m22_code,''),d03_m23_code,d03_reserveday," + _
            "ISNULL(d03_returnday,'1799/01/01'),d03_validday,ISNULL(d03_m30_code,''),ISNULL(d03_d02_code,0),ISNULL(d03_d01_code,0)," + _
            "ISNULL(d03_order,1),d03_instime,d03_updtime FROM d03_reserve"
        cmd1 = New SqlCommand(sql, SqlConR)
        reader1 = cmd1.ExecuteReader()

        num2 = 0
        While reader1.Read
            num2 = num2 + 1

            If num2 Mod 100 = 1 Then
                ProgPnl_lb_ProgData.Text = num2.ToString & "/" & num1.ToString
                Application.DoEvents()
                If ProgPnl_Break Then
                    stype = False
                    Exit While
                End If
            End If

            d03_code = reader1.GetSqlInt64(0).Value
            d03_m22_code = reader1.GetSqlString(1).Value
            ' d03_m23_code is the old book code as text. The lookup below matches it against each
            ' holding's ksno code.
            d03_m23_code = reader1.GetSqlString(2).Value
            d03_lendday = reader1.GetSqlDateTime(3).Value
            d03_returnday2 = reader1.GetSqlDateTime(4).Value
            d03_validday = reader1.GetSqlDateTime(5).Value
            d03_m30_code = reader1.GetSqlString(6).Value
            d03_d02_code = reader1.GetSqlInt64(7).Value
            d03_d01_code = reader1.GetSqlInt64(8).Value
            ' ISNULL(d03_order,1) keeps the column's type, and the value is read here as int, so
            ' d03_order must be an int column.
            d03_order = reader1.GetSqlInt32(9).Value
            d03_instime = reader1.GetSqlDateTime(10).Value
            d03_updtime = reader1.GetSqlDateTime(11).Value

            ' A reservation is matched by book through m30_j23_ksno_code, not by holding. The
            ' first holding found supplies j23_code, media and location, and no order is set among
            ' several holdings of one book. If the reserved book has no converted holding, the
            ' reservation is dropped.
            sql2 = "SELECT m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_stopflg,m30_ndc1,m30_m05_code FROM m30_collection WHERE m30_j23_ksno_code='" + SqlStr(d03_m23_code) + "'"
            cmd2 = New SqlCommand(sql2, SqlConW)
            reader2 = cmd2.ExecuteReader
            If reader2.Read Then
                j23_ksno_code = reader2.GetSqlString(0).Value
                m23_cd = reader2.GetSqlInt32(1).Value
                m15_code = reader2.GetSqlInt16(2).Value
                m30_stopflg = reader2.GetSqlInt16(3).Value
                m30_ndc1 = reader2.GetSqlString(4).Value
                m30_m05_code = reader2.GetSqlInt16(5).Value
            Else
                j23_ksno_code = ""
                m23_cd = 0
                m15_code = 0
                m30_stopflg = 0
                m30_ndc1 = ""
                m30_m05_code = 0
            End If
            reader2.Close()
            cmd2.Dispose()

            If m23_cd > 0 Then

                ' Only sqls(0) of the 30 slots is filled.
                Dim sqls(29) As String
                ' d03_reserveday takes the old d03_reserveday, which was read into d03_lendday.
                ' The return date read into d03_returnday2 is not written.
                sqls(0) = "INSERT INTO d03_reserve" + _
                    " (d03_code,d03_m22_code,d03_m23_code,d03_j23_code,d03_m15_code,d03_m05_code" + _
                    ",d03_reserveday,d03_validday,d03_m30_code,d03_d02_code,d03_d01_code,d03_order," + _
                    "d03_instime,d03_updtime) VALUES(" + _
                    d03_code.ToString + ",'" + _
                    SqlStr(d03_m22_code) + "','" + _
                    SqlStr(j23_ksno_code) + "'," + _
                    m23_cd.ToString + "," + _
                    m15_code.ToString + "," + _
                    m30_m05_code.ToString + ",'" + _
                    d03_lendday.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                    d03_validday.ToString("yyyy/MM/dd HH:mm:ss") + _
                    "','" + SqlStr(d03_m30_code) + "'" + _
                    "," + _
                    d03_d02_code.ToString + "," + _
                    d03_d01_code.ToString + "," + _
                    d03_order.ToString + ",'" + _
                    d03_instime.ToString("yyyy/MM/dd HH:mm:ss") + "','" + _
                    d03_updtime.ToString("yyyy/MM/dd HH:mm:ss") + "')"
                sql2 = String.Concat(sqls)

                cmd2 = New SqlCommand(sql2, SqlConW)
                cmd2.ExecuteNonQuery()
                cmd2.Dispose()

            End If

        End While
        reader1.Close()
        cmd1.Dispose()

        If stype Then
        End If

        ConvGo_d03 = stype
    End Function

    ''' <summary>
    ''' Runs the steps in dependency order. Plain masters come first, then books (step 26).
    ''' Keywords, authors, contents and holdings follow, since they look up j23_code. Lendings,
    ''' returns and reservations come next, since they look up holdings. The library settings come
    ''' last. Each step runs only while every earlier step returned True and no cancel has been
    ''' requested.
    ''' </summary>
    Private Function ConvGo() As Boolean
        Dim cmd1, cmd2 As SqlCommand
        Dim reader1, reader2 As SqlDataReader
        Dim SqlConR As SqlConnection = Nothing
        Dim SqlConW As SqlConnection = Nothing
        ' Stype carries the outcome from one step to the next. Each If below runs its step only
        ' while Stype is True.
        Dim Stype As Boolean = False

        SqlConR = Nothing
        cmd1 = Nothing
        reader1 = Nothing
        SqlConW = Nothing
        cmd2 = Nothing
        reader2 = Nothing

        ' The Try has no Catch. An exception from ConvGo_InitDB, from opening a connection or from
        ' any step passes through the Finally, which closes both connections, and then reaches
        ' ConvertV5R1.
        Try
        '初期化
        Stype = ConvGo_InitDB()

        'SQL-ServerのDBをオープン
        SqlConR = New SqlConnection(Sql_Cons_jboxv1)
        ' Reads stay on SqlConR (the old jbox database) and writes go through SqlConW (jboxv2).
        ' Neither connection string enables MARS, so each connection carries only one open reader
        ' at a time. The outer reader holds SqlConR for a whole step. Every nested lookup
        ' therefore goes through SqlConW and must be closed before the next command on it.
        SqlConR.Open()
        ' SqlConW is opened after SqlConR. If SqlConR fails to open, SqlConW is still Nothing, and
        ' the Finally skips it.
        SqlConW = New SqlConnection(Sql_Cons_jboxv2)
        SqlConW.Open()

        ' Stype is set to True regardless of what ConvGo_InitDB returned. A failure there reaches
        ' this code only as an exception.
        Stype = True

        If Stype = True Then
            Stype = ConvGo_m01(SqlConR, SqlConW, "学年マスタ　　　　      1/36")
            ' A step that does not check the flag inside its loop, such as ConvGo_m01, still stops
            ' the chain here when the cancel was clicked during one of its DoEvents calls.
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m02(SqlConR, SqlConW, "クラス名マスタ　　      2/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m03(SqlConR, SqlConW, "財源マスタ　　　　      3/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m04(SqlConR, SqlConW, "受入先マスタ　　　      4/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m05(SqlConR, SqlConW, "場所マスタ 　　　　     5/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m06(SqlConR, SqlConW, "事由マスタ 　　　　     6/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            ' Colours are converted before the NDC steps, whose m07_m09_code and m07b_m09_code
            ' hold colour codes.
            Stype = ConvGo_m09(SqlConR, SqlConW, "カラーマスタ 　　　     7/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m07(SqlConR, SqlConW, "ＮＤＣ大分類マスタ      8/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m08(SqlConR, SqlConW, "ＮＤＣ分類マスタ     　 9/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m14(SqlConR, SqlConW, "利用者権限マスタ       10/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m15(SqlConR, SqlConW, "メディアマスタ         11/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m16(SqlConR, SqlConW, "利用者メディア別権限   12/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m17(SqlConR, SqlConW, "特別期間制限マスタ     13/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m19(SqlConR, SqlConW, "貸出表彰マスタ         14/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m21(SqlConR, SqlConW, "件名標目表マスタ       15/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m22(SqlConR, SqlConW, "利用者マスタ           16/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m25(SqlConR, SqlConW, "著者名マスタ           17/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m26(SqlConR, SqlConW, "出版社マスタ           18/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m31(SqlConR, SqlConW, "排架場所マスタ         19/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m36(SqlConR, SqlConW, "著者区分マスタ         20/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m37(SqlConR, SqlConW, "寄贈者マスタ           21/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m38(SqlConR, SqlConW, "ラベルパターンマスタ   22/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m39(SqlConR, SqlConW, "請求記号パターンマスタ 23/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m54(SqlConR, SqlConW, "多読賞状マスタ         24/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m57(SqlConR, SqlConW, "ネットワーク環境マスタ 25/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            ' Every later step up to ConvGo_d03 looks up books by ksno code in j23_book1, so this
            ' step has to stay ahead of them.
            Stype = ConvGo_m23(SqlConR, SqlConW, "書誌マスタ             26/36")
            ' If the book step is cancelled, the chain stops here. No keywords, authors, items,
            ' holdings or lendings are converted, and those tables stay as ConvGo_InitDB left
            ' them.
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m20(SqlConR, SqlConW, "キーワードマスタ       27/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m24(SqlConR, SqlConW, "著者マスタ             28/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m27(SqlConR, SqlConW, "内容細目マスタ         29/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_m30(SqlConR, SqlConW, "蔵書マスタ             30/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            ' Lendings need converted holdings, users and authorities. Returns need lendings, and
            ' reservations need holdings.
            Stype = ConvGo_d01(SqlConR, SqlConW, "貸出履歴マスタ         31/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_d02(SqlConR, SqlConW, "返却履歴マスタ         32/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            Stype = ConvGo_d03(SqlConR, SqlConW, "予約履歴マスタ         33/36")
            If ProgPnl_Break Then Stype = False
        End If
        If Stype = True Then
            ' The library settings are copied only after every earlier step has finished.
            Stype = ConvGo_m13(SqlConR, SqlConW, "図書館マスタ           34/36")
            If ProgPnl_Break Then Stype = False
        End If

        Finally
        ' The write connection is closed before the read connection. Each close is guarded because
        ' an early exception can leave either one as Nothing.
        If Not IsNothing(SqlConW) Then
            SqlConW.Close()
            SqlConW.Dispose()
        End If

        If Not IsNothing(SqlConR) Then
            SqlConR.Close()
            SqlConR.Dispose()
        End If
        End Try
        ' When an exception escapes, this Return is not reached. ConvertV5R1's Catch turns the
        ' exception into code 3.
        Return Stype
    End Function

    ''' <summary>
    ''' Result codes: 0 means finished, 9 means stopped by the user, and 3 means failed, which
    ''' includes ConvGo_m24 finding no author divisions.
    ''' </summary>
    Private Function ConvertV5R1() As Integer
        ' The result starts at 0 and changes only when ConvGo returns False or throws.
        ConvertV5R1 = 0

        ProgPnl_lb_ProgFile.Text = "変換準備中"
        ProgPnl_lb_ProgData.Text = "-"
        ' The progress panel is shown before any database work and hidden at the end on every
        ' path, since the Catch handles any exception.
        ProgPnl.Visible = True
        Application.DoEvents()
        Try
        If ConvGo() = False Then
            ' The break flag decides between 9 and 3. A step that failed for its own reason after
            ' the button was pressed is therefore still reported as a cancel.
            If ProgPnl_Break Then
                ConvertV5R1 = 9
            Else
                ConvertV5R1 = 3
            End If
        End If
        Catch ex As Exception
            ' An exception gives 3 without a message box, so the reason is not shown.
            ConvertV5R1 = 3
        End Try
        Application.DoEvents()
        ProgPnl.Visible = False
    End Function

    ''' <summary>
    ''' Dispose in Load does not raise this event, so this handler runs only when a close is
    ''' requested while the form is still open.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'データ変換を閉じる前の処理
        If ExecCode = 0 Then
            ' The steps call DoEvents, so a close request can arrive in the middle of a
            ' conversion. ExecCode is 0 both while converting and after a successful run, so
            ' closing is refused in both states.
            MsgBox("データベース読込中は中断できません。", MsgBoxStyle.OkOnly, "データベース変換")
            e.Cancel = True
        Else
            ' Any other state is recorded as 3 before closing. This replaces whatever code Load
            ' may already have written.
            ExecCode = 3
            ' The file is written here before the form closes, so the caller still finds a result
            ' code.
            WriteResFile()

        End If
    End Sub

    ''' <summary>
    ''' The result file sits in the program folder (Application.StartupPath) under the name held in
    ''' RsFileCv. Any error opening it goes to the caller.
    ''' </summary>
    Private Sub WriteResFile()
        ' Append is False, so each write replaces the file with a single line holding the code.
        Dim sw As New StreamWriter(Application.StartupPath & "\" & RsFileCv, False)
        sw.WriteLine(ExecCode.ToString)
        sw.Close()
    End Sub

    ''' <summary>
    ''' The conversion runs on the UI thread inside Load. Show and DoEvents make the window appear
    ''' before the work starts, and the DoEvents calls in each step keep the cancel button
    ''' responsive.
    ''' </summary>
    Private Sub JboxV5DbConvR1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True '前面に表示固定
        Me.Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Me.Show()
        ' This lets the window paint before the long call below. From then on the loop runs only
        ' when a step calls DoEvents.
        Application.DoEvents()

        ' A nonzero code from Init2 skips the conversion and is reported unchanged.
        If ExecCode = 0 Then
            ' ConvertV5R1 returns 0, 3 or 9, which replaces the 0 that allowed the run.
            ExecCode = ConvertV5R1()
        End If
        ' The same code goes to both the process exit code and the result file, so the calling
        ' setup program can read either one.
        Environment.ExitCode = ExecCode

        ' The file is written after ExitCode is set and before Dispose ends the form.
        WriteResFile()

        Me.TopMost = False
        ' Dispose ends the form from inside Load. Dispose does not raise the Closing event, so
        ' Form_Closing's refusal and its overwrite to 3 are not reached on this path.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Only sets the flag. The running step sees it at its next progress check, or ConvGo sees it
    ''' when the step returns. Hiding the button prevents a second click.
    ''' </summary>
    Private Sub ProgPnl_bt_can_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgPnl_bt_can.Click
        ' After one click, every later check sees True. ConvertV5R1 then reports 9 when ConvGo
        ' returns False.
        ProgPnl_Break = True
        ' The cancel label takes the button's place, so the user sees the request was accepted
        ' while the current step runs on to its next check.
        ProgPnl_lb_cancel.Visible = True
        ProgPnl_bt_can.Visible = False
    End Sub
End Class

' Runs one-time schema and data upgrades against the SQL Server database, each as a private step
' of the JboxV5R2_Init module on an open connection the caller supplies. Most data steps are
' guarded by a marker row in s00_version. Each counts rows with its own key k, does its work only
' when the count is 0, and inserts that key afterwards so later runs skip it. Column steps instead
' probe by selecting the column and add it when the select fails, and index steps create an index
' only when sysindexes has no index of that name. The longer steps put a message in a status Label
' and call DoEvents so the form repaints. Some also watch a second Label, lbf, whose non-empty
' text stops them.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Module JboxV5R2_Init

    ''' <summary>
    ''' Cleans the writer list columns of j23_book6 in place. It has no s00_version marker, so it
    ''' runs on every call, but each statement only touches rows its WHERE clause still matches. The
    ''' status label is set and DoEvents pumped first, so the message shows before the updates
    ''' start.
    ''' </summary>
    Private Sub mod_00601_mod_j23_book6(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        ' Any exception ends the sequence: the statements after the failing one are skipped and
        ' the error is discarded without reaching the caller.
        Try
            Dim SQL_cmd As SqlCommand

            Dim SQL_ALT As String

            '語頭の「,」を取る
            SQL_ALT = "UPDATE j23_book6 SET j23_writerlist    =STUFF( j23_writerlist     , 1 , 1 , '') WHERE j23_writerlist     LIKE ',%'"
            ' STUFF(x,1,1,'') removes exactly the first character, so ',A,B' becomes 'A,B', but
            ' ',,A' only becomes ',A' and keeps its second comma until the next call. The comma in
            ' LIKE ',%' is literal, so only values that begin with a comma are touched.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            ' The same strip is applied to each of the four list columns in turn; an empty or NULL
            ' value fails the LIKE and is left as it is.
            SQL_ALT = "UPDATE j23_book6 SET j23_writerylist   =STUFF( j23_writerylist    , 1 , 1 , '') WHERE j23_writerylist    LIKE ',%'"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "UPDATE j23_book6 SET j23_writerkeylist =STUFF( j23_writerkeylist  , 1 , 1 , '') WHERE j23_writerkeylist  LIKE ',%'"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "UPDATE j23_book6 SET j23_writerykeylist=STUFF( j23_writerykeylist , 1 , 1 , '') WHERE j23_writerykeylist LIKE ',%'"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            '著者リストに残っている「【】」を削除する
            SQL_ALT = "UPDATE j23_book6 SET j23_writerlist    =REPLACE( j23_writerlist     , '【】' , '') WHERE j23_writerlist     LIKE '%【】%'"
            ' The 【】 removal covers only j23_writerlist and j23_writerkeylist and runs after the
            ' comma strip, so '【】,A' ends this call as ',A' with its leading comma still in place.
            ' REPLACE removes every occurrence in the value, not only the first.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
            SQL_ALT = "UPDATE j23_book6 SET j23_writerkeylist =REPLACE( j23_writerkeylist  , '【】' , '') WHERE j23_writerkeylist  LIKE '%【】%'"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

        Catch er As Exception
        End Try

    End Sub

    Private Sub mod_00701_m31_bookshelf(ByRef SQL_Con As SqlConnection)


    End Sub

    ''' <summary>
    ''' Converts s00_version.k to CHAR(20) NOT NULL under the primary key I_s00_version_P, using the
    ''' marker PT0000000000 in that same table so it runs once. The count query runs before the
    ''' alteration, so column k must already exist.
    ''' </summary>
    Private Sub mod_00801_s00_version(ByRef SQL_Con As SqlConnection)

        Dim SQL_ver As String = "PT0000000000"
        Dim SQL_cnt As Integer

        ' The key is compared with =, and SQL Server ignores trailing spaces in that comparison,
        ' so a marker stored space-padded in the CHAR(20) column still counts.
        Dim SQL_WHERE As String = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
        Dim SQL_cmd As New SqlCommand(SQL_WHERE, SQL_Con)
        Dim SQL_dr As SqlDataReader = SQL_cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_cnt = SQL_dr.GetSqlInt32(0).Value
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If SQL_cnt = 0 Then
            Try
                ' Drop, alter and re-add go out as one batch because the primary key has to be
                ' removed before the column type can change and restored afterwards; the marker
                ' insert comes last. If the batch raises an error it is discarded here, and
                ' whether the marker row got written decides if the batch is tried again next run.
                Dim SQL_ALT As String = "ALTER TABLE s00_version DROP CONSTRAINT I_s00_version_P" & vbNewLine & _
                    "ALTER TABLE s00_version ALTER COLUMN k CHAR(20) NOT NULL" & vbNewLine & _
                    "ALTER TABLE s00_version ADD CONSTRAINT I_s00_version_P PRIMARY KEY (k)" & vbNewLine & _
                    "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
                SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()
            Catch er As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Adds m13_library.m13_equipflg23 when it is missing. The SELECT is only a probe: the reader
    ''' is closed unread, and it is the failing select on a missing column that sends control to the
    ''' Catch. A failure of the ALTER itself is not caught and reaches the caller. mod_00903 sets
    ''' this column, so this step has to run before it.
    ''' </summary>
    Private Sub mod_00901_m13_library(ByRef SQL_Con As SqlConnection)

        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader
        Dim SQL_ALT As String

        Try
            'チェック
            SQL_ALT = "SELECT m13_equipflg23 FROM m13_library"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader
            SQL_dr.Close()
            SQL_cmd.Dispose()
        Catch er As Exception
            '変更
            SQL_ALT = "ALTER TABLE m13_library ADD m13_equipflg23 SMALLINT NOT NULL DEFAULT 0"
            ' NOT NULL with DEFAULT 0 fills every existing row with 0 as the column is added, so
            ' no row is left without a value.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Marker-guarded one-time data change under key PT0000000902. The UPDATE and the marker insert
    ''' are not in a Try, so an error in either reaches the caller. An error in the UPDATE also
    ''' leaves the marker unwritten, so the change is tried again next run.
    ''' </summary>
    Private Sub mod_00902_m13_library(ByRef SQL_Con As SqlConnection)

        Dim SQL_ver As String = "PT0000000902"
        Dim SQL_cnt As Integer

        Dim SQL_WHERE As String
        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader

        'チェック
        SQL_WHERE = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
        SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
        SQL_dr = SQL_cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_cnt = SQL_dr.GetSqlInt32(0).Value
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If SQL_cnt = 0 Then
            Dim SQL_ALT As String

            '和図書を移動 無条件で実行
            SQL_ALT = "UPDATE m13_library SET m13_equipflg12=5 WHERE m13_equipflg01=10 AND m13_equipflg12=0 AND " & _
            " m13_code IN ('0427550022','0462510214','0427466681','0427775800','0427464644','0427460811','0427422418','0427732715','0427751700','0427738700','0427508500','0427561210','0427610811','0427631801','0427626121','0427553119','0427735131','0427611271','0427563010','0427468877','0427485813','0427590377','0427783326','0427489151','0427460621','0427532286','0427554841','0427557011','0427620170','0427612627','0427441439','0462512329','0427423674','0427435250','0427422674','0427546000','0427439870','0427546310','0427522044','0427532285','0427720536','0427612611','0427712351','0427780259','0427620024','0427530727','0427548712','0427423226','0427530600','0427457193','0462532004','0427455611','0427521309','0427731671')"

            ' Only rows whose m13_equipflg01 is 10 and whose m13_equipflg12 is still 0 are set to
            ' 5, so a row already holding another value there keeps it. A listed code with no
            ' matching row is simply not updated.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            ' Writing the marker only after the UPDATE completes is what makes the step run once:
            ' a later call finds a count of 1 and skips both statements.
            SQL_ALT = "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Marker-guarded under key PT0000000903, it sets m13_equipflg23 to 1 for the same code list
    ''' wherever m13_equipflg01 is 10, whatever m13_equipflg12 holds. It needs the column mod_00901
    ''' adds. Without that column the UPDATE fails and the exception reaches the caller with the
    ''' marker unwritten.
    ''' </summary>
    Private Sub mod_00903_m13_library(ByRef SQL_Con As SqlConnection)

        Dim SQL_ver As String = "PT0000000903"
        Dim SQL_cnt As Integer

        Dim SQL_WHERE As String
        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader

        'チェック
        SQL_WHERE = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
        SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
        SQL_dr = SQL_cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_cnt = SQL_dr.GetSqlInt32(0).Value
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If SQL_cnt = 0 Then
            Dim SQL_ALT As String

            '和図書に除籍済印 無条件で実行
            SQL_ALT = "UPDATE m13_library SET m13_equipflg23=1 WHERE m13_equipflg01=10 AND " & _
            " m13_code IN ('0427550022','0462510214','0427466681','0427775800','0427464644','0427460811','0427422418','0427732715','0427751700','0427738700','0427508500','0427561210','0427610811','0427631801','0427626121','0427553119','0427735131','0427611271','0427563010','0427468877','0427485813','0427590377','0427783326','0427489151','0427460621','0427532286','0427554841','0427557011','0427620170','0427612627','0427441439','0462512329','0427423674','0427435250','0427422674','0427546000','0427439870','0427546310','0427522044','0427532285','0427720536','0427612611','0427712351','0427780259','0427620024','0427530727','0427548712','0427423226','0427530600','0427457193','0462532004','0427455611','0427521309','0427731671')"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Adds two columns to m57_uri with the same probe-then-alter pattern as mod_00901. A select of
    ''' each column that fails sends control to its own Catch, which adds that column. The two
    ''' checks are independent, so one column can be added while the other already exists.
    ''' </summary>
    Private Sub mod_01001_m57_uri(ByRef SQL_Con As SqlConnection)

        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader
        Dim SQL_ALT As String

        Try
            'チェック
            SQL_ALT = "SELECT m57_sync3_uri FROM m57_uri"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader
            SQL_dr.Close()
            SQL_cmd.Dispose()
        Catch er As Exception
            '変更
            SQL_ALT = "ALTER TABLE m57_uri ADD m57_sync3_uri  VARCHAR(500)    NOT NULL DEFAULT 'http://sync.example/dbsync3/dbsync3.php'"
            ' Because the column is NOT NULL with a default, existing rows receive the fixed
            ' default address text in m57_sync3_uri.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End Try

        Try
            'チェック
            SQL_ALT = "SELECT m57_sync3_flag FROM m57_uri"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader
            SQL_dr.Close()
            SQL_cmd.Dispose()
        Catch er As Exception
            '変更
            SQL_ALT = "ALTER TABLE m57_uri ADD m57_sync3_flag SMALLINT        NOT NULL DEFAULT 0"
            ' m57_sync3_flag starts at 0 in every existing row.
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Creates up to five single-column indexes on d01_lend, each only when no index of that name
    ''' exists. The guard looks the name up in sysindexes without regard to table, so a same-named
    ''' index on another table also skips creation. An exception stops the method at that statement,
    ''' skipping the remaining indexes, and is discarded. Because of the guards, a later call
    ''' creates whichever indexes are still missing.
    ''' </summary>
    Private Sub mod_01091_d01_lend_CreateIndex(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        Try
            '追加インデックス
            Dim SQL_ALT As String
            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d01_lend_K1')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d01_lend_K1 ON d01_lend ( d01_m30_code )" & vbNewLine &
                      "END"
            Dim SQL_cmd As New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d01_lend_K2')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d01_lend_K2 ON d01_lend ( d01_m23_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d01_lend_K3')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d01_lend_K3 ON d01_lend ( d01_j23_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d01_lend_K4')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d01_lend_K4 ON d01_lend ( d01_d02_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d01_lend_K5')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d01_lend_K5 ON d01_lend ( d01_m22_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

        Catch er As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Uses the same name-guarded index creation as the d01_lend step, applied to five code columns
    ''' of d02_return. An error skips the indexes after it without reaching the caller.
    ''' </summary>
    Private Sub mod_01092_d02_return_CreateIndex(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        Try
            '追加インデックス
            Dim SQL_ALT As String
            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d02_return_K1')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d02_return_K1 ON d02_return ( d02_m30_code )" & vbNewLine &
                      "END"
            Dim SQL_cmd As New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d02_return_K2')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d02_return_K2 ON d02_return ( d02_m23_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d02_return_K3')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d02_return_K3 ON d02_return ( d02_j23_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d02_return_K4')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d02_return_K4 ON d02_return ( d02_d01_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_d02_return_K5')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_d02_return_K5 ON d02_return ( d02_m22_code )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

        Catch er As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Creates the two m30_collection indexes with the same name guard; if the first CREATE fails,
    ''' the second is not attempted in that call.
    ''' </summary>
    Private Sub mod_01093_m30_collection_CreateIndex(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String)

        ststus_msg.Text = msg
        System.Windows.Forms.Application.DoEvents()

        Try
            '追加インデックス
            Dim SQL_ALT As String
            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_m30_collection_K1')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_m30_collection_K1 ON m30_collection ( m30_j23_ksno_code )" & vbNewLine &
                      "END"
            Dim SQL_cmd As New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            SQL_ALT = "IF NOT EXISTS( SELECT name from sysindexes where name = 'I_m30_collection_K2')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "CREATE INDEX I_m30_collection_K2 ON m30_collection ( m30_j23_code      )" & vbNewLine &
                      "END"
            SQL_cmd = New SqlCommand(SQL_ALT, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

        Catch er As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites d01_lend code columns that contain certain full-width characters, once per database
    ''' under marker PT0000001101. The status message is set only after the marker check, so nothing
    ''' shows when the step is already done. An exception from a pass goes through the Finally,
    ''' which still closes SQL_Con2, and reaches the caller without the marker being written.
    ''' </summary>
    Private Sub mod_01101_d01_lend_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String, ByRef lbf As Label)

        Dim SQL_ver As String = "PT0000001101"
        Dim SQL_cnt As Integer

        Dim SQL_WHERE As String
        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader

        'チェック
        SQL_WHERE = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
        SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
        SQL_dr = SQL_cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_cnt = SQL_dr.GetSqlInt32(0).Value
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If SQL_cnt = 0 Then

            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            ' Each pass keeps a data reader open on SQL_Con while it updates rows, and a
            ' connection normally cannot run another command while its reader is open. The updates
            ' therefore go through this separate connection.
            Dim SQL_Con2 As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

            SQL_Con2.Open()

            ' The fifteen passes, one per full-width character, run in a fixed order. A row
            ' holding several of these characters is picked up by the first pass whose character
            ' it contains. Later passes see it again only if its rewritten value still contains
            ' their character.
            Try
            '0から9,:,-,/,;,+に半角をあてはめる
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "０", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "１", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "２", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "３", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "４", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "５", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "６", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "７", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "８", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "９", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "：", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "－", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "／", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "；", lbf)
            mod_01101_d01_lend_hankaku_2(SQL_Con, SQL_Con2, "＋", lbf)

            Finally
            SQL_Con2.Close()
            SQL_Con2.Dispose()
            End Try

            ' A non-empty lbf means the conversion was stopped partway. Returning here leaves the
            ' marker unwritten, so the next run repeats all fifteen passes over whatever rows
            ' still match.
            If lbf.Text <> "" Then
                Exit Sub
            End If

            Try
                ' SQL_ver is reused to hold the INSERT text, with the marker value concatenated in
                ' before it is overwritten. A failed insert is discarded, and the count stays 0,
                ' so the conversion runs again on a later call.
                SQL_ver = "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
                SQL_cmd = New SqlCommand(SQL_ver, SQL_Con)
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()
            Catch er As Exception
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Runs two passes over d01_lend for one character Wch, first on d01_m30_code and then on
    ''' d01_m22_code. Each pass reads every row whose column contains Wch and writes back the whole
    ''' value as returned by CvIMEv1.StrToHankaku, keyed by d01_code, through SQL_Con2. lbf is
    ''' checked before the passes and before each row, and DoEvents lets the form change it, so a
    ''' stop takes effect within one row.
    ''' </summary>
    Private Sub mod_01101_d01_lend_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String, ByRef lbf As Label)

        System.Windows.Forms.Application.DoEvents()

        If lbf.Text = "" Then '中止
            ' The Japanese_CS_AS_KS_WS collation is width-sensitive, so LIKE '%０%' matches only
            ' the full-width character and not an ordinary 0. The LIKE also excludes NULL values,
            ' so GetSqlString(1).Value below never reads a null.
            Dim SQL_WHERE As String = "SELECT d01_code,d01_m30_code FROM d01_lend WHERE d01_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
            Dim SQL_UPDATE As String
            Dim SQL_cmd As New SqlCommand(SQL_WHERE, SQL_Con)
            Dim SQL_cmd2 As SqlCommand
            Dim SQL_dr As SqlDataReader = SQL_cmd.ExecuteReader()
            While SQL_dr.Read() = True
                System.Windows.Forms.Application.DoEvents()
                If lbf.Text <> "" Then
                    Exit While
                End If
                ' d01_code is read as a 64-bit integer and concatenated as digits; only the new
                ' code value goes through the @code parameter.
                SQL_UPDATE = "UPDATE d01_lend SET d01_m30_code=@code WHERE d01_code=" & SQL_dr.GetSqlInt64(0).ToString
                SQL_cmd2 = New SqlCommand(SQL_UPDATE, SQL_Con2)
                SQL_cmd2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_dr.GetSqlString(1).Value))
                SQL_cmd2.ExecuteNonQuery()
                SQL_cmd2.Dispose()
            End While
            SQL_dr.Close()
            SQL_cmd.Dispose()

            ' This pass still runs when the first one was stopped through lbf, but then its loop
            ' exits at the first row without updating anything.
            SQL_WHERE = "SELECT d01_code,d01_m22_code FROM d01_lend WHERE d01_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
            SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader()
            While SQL_dr.Read() = True
                System.Windows.Forms.Application.DoEvents()
                If lbf.Text <> "" Then
                    Exit While
                End If
                SQL_UPDATE = "UPDATE d01_lend SET d01_m22_code=@code WHERE d01_code=" & SQL_dr.GetSqlInt64(0).ToString
                SQL_cmd2 = New SqlCommand(SQL_UPDATE, SQL_Con2)
                SQL_cmd2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_dr.GetSqlString(1).Value))
                SQL_cmd2.ExecuteNonQuery()
                SQL_cmd2.Dispose()
            End While
            SQL_dr.Close()
            SQL_cmd.Dispose()
            SQL_cmd.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Tidies d02_return once under marker PT0000120101, and does nothing when lbf is already
    ''' non-empty. The DELETE and UPDATE are not in a Try, so an error in either reaches the caller
    ''' before the marker is written, and the whole step runs again next time.
    ''' </summary>
    Private Sub mod_01201_d02_return_returnday(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String, ByRef lbf As Label)

        'JBOX360制限
        Dim SQL_ver As String = "PT0000120101"
        Dim SQL_cnt As Integer
        Dim SQL_WHERE As String
        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader

        If lbf.Text = "" Then '中止

            'チェック
            SQL_WHERE = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
            SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader()
            SQL_dr.Read()
            SQL_cnt = SQL_dr.GetSqlInt32(0).Value
            SQL_dr.Close()
            SQL_cmd.Dispose()
            If SQL_cnt <> 0 Then
                Exit Sub
            End If

            '処理開始
            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            '操作時なしをJBOX管理から除外
            SQL_WHERE = "DELETE FROM d02_return WHERE d02_returnday = '1799/01/01 00:00:00'"
            ' Rows whose d02_returnday equals the fixed sentinel timestamp are removed outright.
            ' This delete runs before the time fill, so those rows never reach that update.
            SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            '貸出の時刻をセットする
            SQL_WHERE = "UPDATE d02_return SET d02_returnday = d02_instime WHERE " &
                        "DATEPART( hour , d02_returnday ) = 0 AND DATEPART( minute , d02_returnday ) = 0 AND DATEPART( second , d02_returnday ) = 0  " &
                        " AND YEAR( d02_returnday ) = YEAR( d02_instime ) AND MONTH( d02_returnday ) = MONTH( d02_instime ) AND DAY( d02_returnday ) = DAY( d02_instime )"
            ' Only a d02_returnday at exactly midnight on the same calendar day as d02_instime
            ' takes d02_instime's value. For example, a return stamped 00:00:00 with an instime of
            ' 14:05:30 that day becomes 14:05:30. A midnight return on a different day from its
            ' instime, or one with a non-zero time part, is left alone.
            SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
            SQL_cmd.ExecuteNonQuery()
            SQL_cmd.Dispose()

            '登録成功
            Try
                SQL_ver = "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
                SQL_cmd = New SqlCommand(SQL_ver, SQL_Con)
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()
            Catch er As Exception
            End Try

        End If

    End Sub


    ''' <summary>
    ''' Does for d02_return what the d01_lend conversion does, under marker PT0000001202. It uses
    ''' the same second connection, the same fifteen passes and the same stop check on lbf. A
    ''' stopped run likewise leaves the marker unwritten.
    ''' </summary>
    Private Sub mod_01202_d02_return_hankaku(ByRef SQL_Con As SqlConnection, ByRef ststus_msg As Label, ByVal msg As String, ByRef lbf As Label)

        Dim SQL_ver As String = "PT0000001202"
        Dim SQL_cnt As Integer

        Dim SQL_WHERE As String
        Dim SQL_cmd As SqlCommand
        Dim SQL_dr As SqlDataReader

        'チェック
        SQL_WHERE = "SELECT COUNT(k) FROM s00_version WHERE k='" & SQL_ver & "'"
        SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
        SQL_dr = SQL_cmd.ExecuteReader()
        SQL_dr.Read()
        SQL_cnt = SQL_dr.GetSqlInt32(0).Value
        SQL_dr.Close()
        SQL_cmd.Dispose()

        If SQL_cnt = 0 Then

            ststus_msg.Text = msg
            System.Windows.Forms.Application.DoEvents()

            Dim SQL_Con2 As SqlConnection = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)

            SQL_Con2.Open()

            Try
            '0から9,:,-,/,;,+に半角をあてはめる
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "０", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "１", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "２", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "３", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "４", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "５", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "６", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "７", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "８", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "９", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "：", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "－", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "／", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "；", lbf)
            mod_01202_d02_return_hankaku_2(SQL_Con, SQL_Con2, "＋", lbf)

            Finally
            SQL_Con2.Close()
            SQL_Con2.Dispose()
            End Try

            If lbf.Text <> "" Then
                Exit Sub
            End If

            Try
                SQL_ver = "INSERT INTO s00_version (k) VALUES ('" & SQL_ver & "')"
                SQL_cmd = New SqlCommand(SQL_ver, SQL_Con)
                SQL_cmd.ExecuteNonQuery()
                SQL_cmd.Dispose()
            Catch er As Exception
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Converts d02_m30_code and then d02_m22_code for one character, writing each row back through
    ''' SQL_Con2 by d02_code. DoEvents is called only inside the row loops, so a stop request still
    ''' waiting in the message queue is noticed at the first row rather than before the query.
    ''' </summary>
    Private Sub mod_01202_d02_return_hankaku_2(ByRef SQL_Con As SqlConnection, ByRef SQL_Con2 As SqlConnection, ByVal Wch As String, ByRef lbf As Label)

        If lbf.Text = "" Then '中止
            ' The width-sensitive collation limits the filter to the full-width character. The
            ' LIKE skips NULL codes, so the .Value read below never meets a null.
            Dim SQL_WHERE As String = "SELECT d02_code,d02_m30_code FROM d02_return WHERE d02_m30_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
            Dim SQL_UPDATE As String
            Dim SQL_cmd As New SqlCommand(SQL_WHERE, SQL_Con)
            Dim SQL_cmd2 As SqlCommand
            Dim SQL_dr As SqlDataReader = SQL_cmd.ExecuteReader()
            While SQL_dr.Read() = True
                System.Windows.Forms.Application.DoEvents()
                If lbf.Text <> "" Then
                    Exit While
                End If
                SQL_UPDATE = "UPDATE d02_return SET d02_m30_code=@code WHERE d02_code=" & SQL_dr.GetSqlInt64(0).ToString
                SQL_cmd2 = New SqlCommand(SQL_UPDATE, SQL_Con2)
                SQL_cmd2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_dr.GetSqlString(1).Value))
                SQL_cmd2.ExecuteNonQuery()
                SQL_cmd2.Dispose()
            End While
            SQL_dr.Close()
            SQL_cmd.Dispose()

            ' This pass runs after the m30 pass even when that one was stopped; its loop then
            ' exits at the first row without updating.
            SQL_WHERE = "SELECT d02_code,d02_m22_code FROM d02_return WHERE d02_m22_code LIKE '%" & Wch & "%' COLLATE Japanese_CS_AS_KS_WS"
            SQL_cmd = New SqlCommand(SQL_WHERE, SQL_Con)
            SQL_dr = SQL_cmd.ExecuteReader()
            While SQL_dr.Read() = True
                System.Windows.Forms.Application.DoEvents()
                If lbf.Text <> "" Then
                    Exit While
                End If
                SQL_UPDATE = "UPDATE d02_return SET d02_m22_code=@code WHERE d02_code=" & SQL_dr.GetSqlInt64(0).ToString
                SQL_cmd2 = New SqlCommand(SQL_UPDATE, SQL_Con2)
                SQL_cmd2.Parameters.AddWithValue("@code", CvIMEv1.StrToHankaku(SQL_dr.GetSqlString(1).Value))
                SQL_cmd2.ExecuteNonQuery()
                SQL_cmd2.Dispose()
            End While
            SQL_dr.Close()
            SQL_cmd.Dispose()
            SQL_cmd.Dispose()
        End If

    End Sub

End Module

' Backs up the database tables listed in JboxV2R2_DbDef.TblSqlDef into a password-protected zip
' and restores them from it. DbDump builds the table list with remke_DbTableList, writes a version
' entry, then calls DbDumpTableZip once per table; each call adds a text entry of header lines,
' one escaped value line per record and a closing separator. DbRestoreDataCheck judges a file by
' its first entry's name. DbRestoreData then passes each later non-directory entry to
' DbRestoreTable, which checks the lines against the module's regexes and replays them as INSERT
' statements. The shared BackupBreak flag is polled between tables and inside the row loops, and
' it stops either direction: a stopped dump deletes its file, and a stopped restore empties the
' data tables through ClearDbData.
Imports ICSharpCode.SharpZipLib.Checksums     ' Zip使用
Imports ICSharpCode.SharpZipLib.Zip     ' Zip使用
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions      '正規表現

Public Module JboxV5R2_Backup
    ''' <summary>
    ''' Highest index of the per-table line buffer in DbDumpTableZip. The array has zbs_size + 1
    ''' slots, and the write index is never advanced past this value.
    ''' </summary>
    Private Const zbs_size As Integer = 2500000
    ''' <summary>
    ''' Identifier shape accepted for table and column names: a letter or underscore followed by
    ''' letters, digits or underscores. Names with spaces, brackets or other punctuation are
    ''' rejected.
    ''' </summary>
    Private Const DumpNamePattern As String = "[A-Za-z_][A-Za-z0-9_]*"
    ''' <summary>
    ''' One dumped value: NULL, an optionally negative decimal number with an optional exponent, or
    ''' a single-quoted string with embedded quotes doubled. For example NULL, -3.5, .5E+2 and
    ''' 'O''Neil' all match, while an unquoted word does not.
    ''' </summary>
    Private Const DumpValuePattern As String = "(?:NULL|-?(?:\d+(?:\.\d*)?|\.\d+)(?:E[+-]?\d+)?|'(?:[^']|'')*')"
    ''' <summary>
    ''' Whole-string check on the table name read from a dump's TABLE line, done before the name is
    ''' concatenated into DELETE and INSERT statements.
    ''' </summary>
    Private ReadOnly TableNameRegex As New Regex("^" & DumpNamePattern & "$")
    ''' <summary>
    ''' Accepts a comma-separated column list with optional spaces, e.g. "id, name ,k". A single
    ''' name such as the Dummy line of an empty table also matches.
    ''' </summary>
    Private ReadOnly HeaderRegex As New Regex("^\s*" & DumpNamePattern & "(?:\s*,\s*" & DumpNamePattern & ")*\s*$")
    ''' <summary>
    ''' Accepts a whole row of values separated by commas with whitespace around them. This covers
    ''' the leading space DbDumpTableZip writes before each row and the space Str() puts before
    ''' non-negative numbers. IgnoreCase lets null and a lowercase e pass too.
    ''' </summary>
    Private ReadOnly RowValuesRegex As New Regex("^\s*" & DumpValuePattern & "(?:\s*,\s*" & DumpValuePattern & ")*\s*$", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Names of the tables to back up, rebuilt by remke_DbTableList at the start of each DbDump.
    ''' Its order decides the entry names 1.dat, 2.dat and so on.
    ''' </summary>
    Private DbTableList As New ArrayList
    ''' <summary>バックアップ（リストア）中断フラグ。</summary>
    Public BackupBreak As Boolean = False

    ''' <summary>　データTABLEを全て削除する。</summary>
    Private Sub ClearDbData()
        ' Empties a fixed list of tables one DELETE at a time over a single connection. Each
        ' statement takes effect on its own, so an exception part way leaves the earlier tables
        ' already emptied. The list includes the w0 and del_ tables that remke_DbTableList leaves
        ' out of the dump.
        Dim MyCommand As SqlClient.SqlCommand
        Dim strSQL As String

        Dim SQL_Con As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        strSQL = "DELETE FROM d01_lend"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM d02_return"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM d03_reserve"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM d30_checklog"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m02_class"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m03_resource"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m04_receive"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m05_location"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m10_calendar"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m11b_special"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m20_keyword"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m22_user"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book1"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book2"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book3"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book4"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book5"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM j23_book6"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m24_bookwriter"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m27_item"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m30_collection"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m31_bookshelf"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m37_present"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w02w_user_ranking"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w02w_collect_ranking1"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w02w_collect_ranking2"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w02w_collect_ranking3"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w01_collect360"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM w02_user"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM s00_version"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM del_d01_lend"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM del_m05_location"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM del_m30_collection"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        strSQL = "DELETE FROM m31_bookshelf"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        SQL_Con.Close()
        SQL_Con.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds DbTableList from the CREATE TABLE statements in TblSqlDef, taking the name placed
    ''' directly before the opening parenthesis. Any name containing "del_" or "w0" anywhere is
    ''' skipped: "CREATE TABLE m03_resource(" adds m03_resource, while w02_user and del_d01_lend are
    ''' left out.
    ''' </summary>
    Private Sub remke_DbTableList()
        Dim mt, dm As System.Text.RegularExpressions.Match
        Dim ptn As New Regex("CREATE TABLE \(")

        ' Cleared first so that repeated dumps do not accumulate duplicate names.
        DbTableList.Clear()
        For Each tb As String In JboxV2R2_DbDef.TblSqlDef
            ' Because [^ ]+ must be followed directly by "(", a statement written with a space
            ' before the parenthesis does not match, and its table is not dumped.
            mt = Regex.Match(tb, "(CREATE TABLE) ([^ ]+)\(")
            If mt.Success Then
                dm = Regex.Match(mt.Groups(2).Value, "del_")
                If dm.Success = False Then
                    dm = Regex.Match(mt.Groups(2).Value, "w0")
                    If dm.Success = False Then DbTableList.Add(mt.Groups(2).Value)
                End If
            End If
        Next tb
    End Sub

    ''' <summary>
    ''' 　■データのバックアップ　：　モジュール：DbDump
    ''' </summary>
    Public Sub DbDump(ByVal fn As String, ByRef BackupStatusMsg As Label)
        Dim tb As String
        ' Version tag: TblSqlDefVerBase followed by the DB version number. It becomes both the
        ' name and the content of the first zip entry, and it is repeated as the first line of
        ' every table entry. DbRestoreDataCheck reads the digits back out of this entry name.
        Dim ver As String = JboxV2R2_DbDef.TblSqlDefVerBase & JboxV2R2_DbDef.TblSqlDefVerDBv.ToString
        Dim tn As Integer = 0
        Dim strby() As Byte
        Dim crc As New Crc32
        Dim mt As System.Text.RegularExpressions.Match

        ' The table list must be rebuilt before the loop below reads it.
        remke_DbTableList()
        Cursor.Current = Cursors.WaitCursor

        ' FileMode.Create truncates any existing file with the same name.
        Dim aFs As New System.IO.FileStream(fn, IO.FileMode.Create)
        Dim zw As New ZipOutputStream(aFs)
        Dim ze As ZipEntry
        Try

        zw.Password = "<ZIP_PASSWORD>"
        ' Compression level 5 on SharpZipLib's 0 to 9 scale. The password is set before any entry
        ' is added.
        zw.SetLevel(5)
        ze = New ZipEntry(ver)
        ' The version entry is encoded as UTF-16, while table entries use UTF-8. On restore only
        ' the entry's name is used, not these bytes.
        strby = System.Text.Encoding.Unicode.GetBytes(ver)
        ' The CRC is computed over the exact bytes written and stored on the entry before
        ' PutNextEntry.
        crc.Update(strby)
        ze.Crc = crc.Value
        zw.PutNextEntry(ze)
        zw.Write(strby, 0, strby.Length)
        For Each tb In DbTableList
            tn = tn + 1
            DbDumpTableZip(tb, zw, tn, ver, BackupStatusMsg)
            ' Checked only between tables. A stop raised inside DbDumpTableZip ends that table's
            ' row loop, its entry is still written, and then this loop ends. BackupBreak is not
            ' reset here, so if it stays set, the next DbDump stops after its first table.
            If BackupBreak = True Then Exit For
        Next
        Finally
        ' The zip stream is closed before the file stream so the zip trailer reaches the file.
        ' This runs even when a table dump throws.
        zw.Close()
        aFs.Close()
        End Try
        ' A stopped backup leaves no partial file behind.
        If BackupBreak Then System.IO.File.Delete(fn)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' 　■データのリストア　：　モジュール：DbRestore
    ''' </summary>
    Public Sub DbRestoreBackup(ByVal pth As String, ByRef RestoreStatusTtl As Label, ByRef BackupStatusMsg As Label)
        ' Writes a full dump of the current data rather than restoring anything. The file path is
        ' pth + DtbName + a 14-digit yyyyMMddHHmmss timestamp + "." + ExtName, so pth must already
        ' end with a path separator.
        Dim bk_fnm As String

        RestoreStatusTtl.Text = "データベース初期化準備中"
        bk_fnm = pth & DtbName & Format(Now, "yyyyMMddHHmmss") & "." & ExtName
        DbDump(bk_fnm, BackupStatusMsg)
    End Sub

    ''' <summary>
    ''' Returns True only when the file opens with the current password and its first entry is
    ''' either named TblSqlDefVerBase plus a number not above TblSqlDefVerPGv, or has some other
    ''' name. With PGv 5, a name ending in 7 shows the upgrade message and returns False, while one
    ''' ending in 5 returns True. A read failure leads to a second attempt with the older password;
    ''' success there marks an R1-format file, which gets a conversion hint and still returns False.
    ''' </summary>
    Public Function DbRestoreDataCheck(ByVal fn As String, _
                                ByRef RestoreStatusTtl As Label, _
                                ByRef BackupStatusMsg As Label) As Boolean
        Dim I As IO.FileStream
        Dim zr As ZipInputStream
        Dim ze As ZipEntry
        Dim strby() As Byte
        Dim data_ok As Boolean = False
        Dim err_flag As Boolean = False
        Dim huruki_ok As Boolean = False
        Dim readSize As Integer
        Dim msz As Integer
        Dim mt As System.Text.RegularExpressions.Match
        Dim ver As Integer

        err_flag = False

        Try
            I = New IO.FileStream(fn, IO.FileMode.Open)

        Catch ex As Exception
            MsgBox("バックアップファイルが読めません。", MsgBoxStyle.OkOnly, "データリストア")
            err_flag = True
        End Try

        If err_flag = False Then
            Try

                zr = New ZipInputStream(I)
                zr.Password = "<ZIP_PASSWORD>"

                ze = zr.GetNextEntry()
                msz = ze.Size
                ReDim strby(msz + 1)
                ' The entry's content is read but not used; only ze.Name decides the outcome.
                readSize = zr.Read(strby, 0, msz)  ' ●

                If ze Is Nothing Then
                    MsgBox("バックアップデータが壊れています。", MsgBoxStyle.OkOnly, "データリストア")
                Else
                    ' The digits after the base tag are the DB version the backup was written
                    ' with.
                    mt = Regex.Match(ze.Name, "^" & JboxV2R2_DbDef.TblSqlDefVerBase & "(\d+)$")
                    If mt.Success Then
                        ver = CInt(mt.Groups(1).Value)
                        If ver > JboxV2R2_DbDef.TblSqlDefVerPGv Then
                            MsgBox("このバックアップデータは「情報ＢＯＸ V5R2.1." & ver.ToString & "」以降のバージョンでサポートされます。" & vbCrLf & _
                                   "情報ＢＯＸのバージョンアップをお願いします。" & vbCrLf & _
                                   "現在のバージョンは「情報ＢＯＸ V5R2.1." & JboxV2R2_DbDef.TblSqlDefVerPGv.ToString & "」です。", 0, "データリストア")
                        Else
                            huruki_ok = True
                        End If
                    Else
                        ' A first entry whose name lacks the tag is accepted without any version
                        ' check.
                        huruki_ok = True
                    End If
                End If

            Catch ex As Exception
                ' Any failure in this block, a wrong password included, routes to the
                ' older-password attempt below.
                err_flag = True
            End Try
            zr.Close()
            I.Close()
        End If

        If err_flag = True Then
            Try
                I = New IO.FileStream(fn, IO.FileMode.Open)

                zr = New ZipInputStream(I)
                ' This read with the older password is only a probe; no data is restored through
                ' this path.
                zr.Password = "<LEGACY_ZIP_PASSWORD>"

                ze = zr.GetNextEntry()
                msz = ze.Size
                ReDim strby(msz + 1)
                readSize = zr.Read(strby, 0, msz)  ' ●

                zr.Close()
                I.Close()
                MsgBox("バックアップファイルは情報ＢＯＸ V5（旧バージョン「通称R1」）の形式です。" & vbCrLf & _
                       "直接 情報ＢＯＸ V5R2 では読み込み出来ません。" & vbCrLf & _
                       "「システム管理：情報ＢＯＸＶ５Ｒ１データ変換」を使ってデータ変換を行ってください。", 0, "データリストア")
            Catch ex As Exception
                MsgBox("バックアップファイルが読めません。" & vbCrLf & _
                       "情報ＢＯＸ V5R2 のデータでないかバックアップデータが壊れている可能性があります。", 0, "データリストア")
            End Try
            If zr IsNot Nothing Then zr.Close()
            If I IsNot Nothing Then I.Close()
        End If

        Return huruki_ok
    End Function

    ''' <summary>
    ''' Replays a DbDump backup into the database. Returns True when every entry was processed, and
    ''' False when the first entry is missing or the user stopped. Each entry is decoded as UTF-8
    ''' and handed to DbRestoreTable. The target table comes from the entry's text, not its name, so
    ''' entry order only affects the progress counter.
    ''' </summary>
    Public Function DbRestoreData(ByVal fn As String, _
                                ByRef RestoreStatusTtl As Label, _
                                ByRef BackupStatusMsg As Label) As Boolean


        Dim SQL_Con As SqlConnection = Nothing
        Dim MyCommand As SqlClient.SqlCommand = Nothing
        Dim zr As ZipInputStream
        Dim ze As ZipEntry
        Dim readSize, msz As Integer
        Dim strby() As Byte
        Dim zip As String
        Dim ver As Integer

        'データベース初期化
        Dim I = New IO.FileStream(fn, IO.FileMode.Open)
        zr = New ZipInputStream(I)
        zr.Password = "<ZIP_PASSWORD>"

        ' The first entry is the version tag; only its presence is checked, and its content is
        ' skipped unread.
        ze = zr.GetNextEntry()
        If ze Is Nothing Then
            MsgBox("バックアップデータが壊れています。")
            Return False
        End If

        RestoreStatusTtl.Text = "データベース読込中"
        ver = 0

        Dim strSQL As String
        Try
        SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' The reader is closed without reading. The query only makes the method fail early if the
        ' connection or d01_lend is unusable.
        strSQL = "SELECT COUNT(*) FROM d01_lend"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        Dim dr As SqlClient.SqlDataReader
        dr = MyCommand.ExecuteReader()
        dr.Close()
        MyCommand.Dispose()

        ' d01_lend is emptied up front. Every other table is emptied by DbRestoreTable only when
        ' its own entry arrives.
        strSQL = "DELETE FROM d01_lend"
        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
        MyCommand.ExecuteNonQuery()
        MyCommand.Dispose()

        Do
            ze = zr.GetNextEntry()
            If ze Is Nothing Then Exit Do
            If Not ze.IsDirectory Then
                msz = ze.Size
                ' The buffer is two bytes longer than the entry, so the decoded text ends with NUL
                ' characters after the final CRLF. DbRestoreTable stops at the separator line
                ' before reaching them.
                ReDim strby(msz + 1)
                readSize = zr.Read(strby, 0, msz)  ' ●
                zip = System.Text.Encoding.UTF8.GetString(strby)
                ' Counts table entries from 1 for the progress label.
                ver = ver + 1
                DbRestoreTable(SQL_Con, zip, ver, BackupStatusMsg)
            End If

            If BackupBreak Then
                ' On a stop, s00_version's 'E' row is replaced with the values 9,9,9 before the
                ' loop is left.
                strSQL = "DELETE FROM s00_version WHERE k='E'"
                MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
                MyCommand.ExecuteNonQuery()
                MyCommand.Dispose()

                strSQL = "INSERT INTO s00_version (k,v,m,r)VALUES('E',9,9,9)"
                MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
                MyCommand.ExecuteNonQuery()
                MyCommand.Dispose()
                Exit Do
            End If
        Loop

        Finally
        '接続オブジェクトの破棄
        If SQL_Con IsNot Nothing Then SQL_Con.Close()
        ' Both streams are closed whether or not a table restore throws. There is no Catch, so the
        ' exception still reaches the caller.
        zr.Close()
        I.Close()
        End Try

        If BackupBreak Then
            ' After a stop, the data tables are emptied so no mix of old and restored rows
            ' remains. The flag is then cleared for the next run.
            ClearDbData()
            MsgBox("データのリストアを中断しました。再リストアしなければ「情報ＢＯＸ」が利用できません", MsgBoxStyle.OkOnly, "リストア中断")
            BackupBreak = False
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 　　DBテーブルリストア
    ''' </summary>
    Private Sub DbRestoreTable(ByRef SQL_Con As SqlConnection, ByRef zb As String, ByVal tc As Integer, ByRef BackupStatusMsg As Label)
        ' Expects the text DbDumpTableZip writes: d(0) is the version, d(1) is "TABLE name", d(2)
        ' is "n:count", d(3) is the column list, then one row per line up to a "---" separator. If
        ' the name or header fails its regex, the table is not touched. Otherwise the table is
        ' emptied and its rows are sent as batched INSERT statements.
        Dim MyCommand As SqlClient.SqlCommand
        Dim strSQL As String

        Dim d() As String = Split(zb, vbCrLf)
        Dim sz As Integer = d.Length
        Dim z As Integer = 0
        Dim rcn As Integer = 0
        Dim mt As System.Text.RegularExpressions.Match
        Dim i As Integer = 0
        Dim head, dats As String

        MyCommand = Nothing
        ' An entry with fewer than five lines cannot hold the four header lines plus a separator,
        ' so it is ignored.
        If d.Length > 4 Then
            z = z + 1
            mt = Regex.Match(d(z), "TABLE ([^ ]+)")
            If mt.Success AndAlso TableNameRegex.IsMatch(mt.Groups(1).Value) Then
                Dim table_name As String = mt.Groups(1).Value
                z = z + 1
                mt = Regex.Match(d(z), "n:([^ ]+)")
                ' The header line is validated before anything is deleted. For an empty table it
                ' is the Dummy line, which passes; rcn 0 then skips the row loop, leaving the
                ' table empty.
                If mt.Success AndAlso HeaderRegex.IsMatch(d(z + 1)) Then
                    rcn = CInt(mt.Groups(1).Value)
                    z = z + 1
                    head = d(z)
                    strSQL = "DELETE FROM " & table_name
                    MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
                    MyCommand.ExecuteNonQuery()
                    MyCommand.Dispose()

                    strSQL = ""
                    ' rcn is never decremented here; it only keeps tables dumped with zero rows
                    ' out of the loop.
                    While z < sz And rcn > 0
                        z = z + 1
                        dats = d(z)
                        If Left(dats, 3) = "---" Then Exit While
                        dats = UnescapeDumpLine(dats)
                        ' Lines whose values do not fit RowValuesRegex are dropped without notice
                        ' and are not counted in i.
                        If Not RowValuesRegex.IsMatch(dats) Then Continue While
                        strSQL = strSQL & "INSERT INTO " & table_name & " (" & head & ") VALUES (" & dats & ")" & vbCrLf
                        ' i is tested before it is incremented. The first row (i = 0) is sent
                        ' alone, then rows 2 to 101 go out together when i reaches 100, and later
                        ' rows follow in batches of 100.
                        If i Mod 100 = 0 Then
                            MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
                            MyCommand.ExecuteNonQuery()
                            MyCommand.Dispose()
                            strSQL = ""
                        End If
                        i = i + 1
                        ' After the increment, i is 1, 1001, 2001 and so on at these points.
                        ' Progress is shown, and DoEvents lets the UI handle a stop request, which
                        ' is only noticed here.
                        If i Mod 1000 = 1 Then
                            BackupStatusMsg.Text = Left(table_name, 3) & "(" & tc.ToString & "):  " & i.ToString & " / " & rcn.ToString
                            Application.DoEvents()
                            If BackupBreak Then Exit While
                        End If
                    End While
                    ' Sends the rows left after the last full batch, or after a stop.
                    If strSQL.Length > 0 Then
                        MyCommand = New SqlClient.SqlCommand(strSQL, SQL_Con)
                        MyCommand.ExecuteNonQuery()
                        MyCommand.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reverses the row escaping of DbDumpTableZip in one pass: \\ becomes \ and \n becomes a line break.
    ''' </summary>
    Private Function UnescapeDumpLine(ByVal s As String) As String
        ' Scans left to right, so a pair consumed as \\ is not read again. Dumped a\\nb becomes
        ' a\nb literally, while a\nb becomes a, CRLF, b. A lone trailing backslash, or one before
        ' any other character, is kept as it is.
        Dim sb As New System.Text.StringBuilder(s.Length)
        Dim k As Integer = 0
        While k < s.Length
            If s(k) = "\"c AndAlso k + 1 < s.Length Then
                If s(k + 1) = "\"c Then
                    sb.Append("\"c)
                    k = k + 2
                    Continue While
                ElseIf s(k + 1) = "n"c Then
                    sb.Append(vbCrLf)
                    k = k + 2
                    Continue While
                End If
            End If
            sb.Append(s(k))
            k = k + 1
        End While
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' 　　DBテーブルのダンプ（ZipFile）
    ''' </summary>
    Private Sub DbDumpTableZip(ByVal table As String, ByRef zw As ZipOutputStream, ByVal tn As Integer, ByVal db_ver As String, ByRef BackupStatusMsg As Label)
        ' Builds one zip entry named tn.dat. It holds the version tag, "TABLE name", "n:count",
        ' the column list taken from the first row, one line per record and a dashed separator,
        ' joined with CRLF and UTF-8 encoded. The entry is written even when table is empty text
        ' (version line only) or the row loop was stopped.
        Dim SQL_Con As SqlConnection = Nothing
        Dim myData As SqlClient.SqlDataReader = Nothing
        Dim Command As SqlClient.SqlCommand = Nothing
        Dim myCommand2 As SqlClient.SqlCommand = Nothing
        Dim strSQL As String
        Dim i, j, tr, tx As Integer
        Dim dr2 As SqlClient.SqlDataReader = Nothing

        Dim StrData, StrHead As String
        Dim degdata() As Byte
        Dim lines(zbs_size) As String
        Dim z As Integer = 0
        Dim crc As New Crc32
        Dim ze As New ZipEntry(tn.ToString & ".dat")

        StrHead = ""
        StrData = ""
        lines(z) = db_ver
        z = z + 1
        If table.Length > 0 Then
            '------------------------------------------
            '   データベース準備
            '------------------------------------------
            SQL_Con = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()

            '------------------------------------------
            '   テーブルレコード数取得
            '------------------------------------------
            myCommand2 = New SqlClient.SqlCommand("SELECT COUNT(*) FROM " & table, SQL_Con)
            dr2 = myCommand2.ExecuteReader()
            dr2.Read()
            ' tr is written as the n: line. DbRestoreTable only tests it for zero and shows it in
            ' the progress label.
            tr = dr2.GetInt32(0)   'レコードカウント
            dr2.Close()
            myCommand2.Dispose()

            '------------------------------------------
            '   TABLE読込準備
            '------------------------------------------
            Command = New SqlClient.SqlCommand("SELECT * FROM " & table, SQL_Con)
            myData = Command.ExecuteReader()

            '------------------------------------------
            '   レコード読込
            '------------------------------------------
            i = 0   '読込レコード数
            lines(z) = lines(z) & "TABLE " & table
            z = z + 1
            lines(z) = lines(z) & "n:" & tr.ToString
            z = z + 1
            BackupStatusMsg.Text = Left(table, 3) & "(" & tn.ToString & "):  " & 0.ToString & " / " & tr.ToString
            'データ ＲＥＡＤ
            While myData.Read()
                StrData = ""
                i = i + 1
                If i Mod 1000 = 1 Then
                    BackupStatusMsg.Text = Left(table, 3) & "(" & tn.ToString & "):  " & i.ToString & " / " & tr.ToString
                    Application.DoEvents()
                End If
                tx = myData.FieldCount
                ' Column names come from the first row only, so a table with no rows gets no
                ' header line; the Dummy line below takes its place.
                If i = 1 Then
                    For j = 0 To tx - 1
                        StrHead = StrHead & "," & myData.GetName(j)
                    Next
                    lines(z) = lines(z) & Mid(StrHead, 2)
                    If z < zbs_size Then z = z + 1
                End If

                For j = 0 To tx - 1
                    If myData.IsDBNull(j) Then
                        StrData = StrData & ",NULL"
                    Else
                        ' The type name chooses the literal form. Strings are quoted with '
                        ' doubled, datetimes are quoted via SqlDateTime.ToString, integers and
                        ' decimals go through Str(), which puts a space before non-negative
                        ' values, and float and money go through ToString. Any other type is
                        ' written as NULL after a message box, so its data is not kept.
                        Dim ftyp As String = myData.GetDataTypeName(j)
                        If ftyp = "char" Then
                            StrData = StrData & ",'" & myData.GetSqlString(j).Value.Replace("'", "''") & "'"
                        ElseIf ftyp = "varchar" Then
                            StrData = StrData & ",'" & myData.GetSqlString(j).Value.Replace("'", "''") & "'"
                        ElseIf ftyp = "nvarchar" Then
                            StrData = StrData & ",'" & myData.GetSqlString(j).Value.Replace("'", "''") & "'"
                        ElseIf ftyp = "datetime" Then
                            StrData = StrData & ",'" & myData.GetSqlDateTime(j).ToString & "'"
                        ElseIf ftyp = "decimal" Then
                            StrData = StrData & "," & Str(myData.GetSqlDecimal(j).Value)
                        ElseIf ftyp = "int" Then
                            StrData = StrData & "," & Str(myData.GetInt32(j))
                        ElseIf ftyp = "smallint" Then
                            StrData = StrData & "," & Str(myData.GetInt16(j))
                        ElseIf ftyp = "bigint" Then
                            StrData = StrData & "," & Str(myData.GetInt64(j))
                        ElseIf ftyp = "float" Then
                            StrData = StrData & "," & myData.GetSqlDouble(j).ToString
                        ElseIf ftyp = "money" Then
                            StrData = StrData & "," & myData.GetSqlMoney(j).ToString
                        Else
                            StrData = StrData & ",NULL"
                            MsgBox("Undef Type[" & myData.GetDataTypeName(j) & "]")
                        End If
                    End If
                Next

                ' Each row starts with a space. Backslashes are doubled first, CR is dropped, and
                ' LF becomes \n. So a value a\b + CRLF + c is stored as a\\b\nc on one line, and
                ' UnescapeDumpLine turns it back into a\b + CRLF + c.
                lines(z) = lines(z) & " " & Mid(StrData, 2).Replace("\", "\\").Replace(Chr(13), "").Replace(Chr(10), "\n")
                If z < zbs_size Then z = z + 1
                If BackupBreak Then Exit While
            End While
            myData.Close()

            '------------------------------------------
            '   データベース後処理
            '------------------------------------------
            SQL_Con.Close()

            ' The placeholder gives an empty table a line after n:0 that passes HeaderRegex on
            ' restore.
            If i < 1 Then
                lines(z) = lines(z) & "Dummy"
                If z < zbs_size Then z = z + 1
            End If
            lines(z) = lines(z) & ("----------(" & table & ")----------")
            If z < zbs_size Then z = z + 1
        End If

        ' Trims the buffer to the used slots. Slot z is still empty, so the joined text ends with
        ' a trailing CRLF.
        ReDim Preserve lines(z)
        Dim strby() As Byte
        ' The CRC is computed over the final bytes and stored on the entry before PutNextEntry.
        strby = System.Text.Encoding.UTF8.GetBytes(Join(lines, vbCrLf))
        crc.Update(strby)
        ze.Crc = crc.Value
        zw.PutNextEntry(ze)
        zw.Write(strby, 0, strby.Length)

    End Sub

End Module

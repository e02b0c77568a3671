' Backs up the SQL Server database into a password-protected zip archive with one text entry per
' table, and restores it again. DbDump rebuilds the shared DbTableList from the table-definition
' SQL, writes a first entry named after the schema version, then calls DbDumpTableZip once per
' table to write a numbered .dat entry holding a line-based text dump. DbRestoreDataCheck reads
' only that first entry to decide whether an archive may be restored. DbRestoreData (from the
' archive) and DbRestoreDataDir (from extracted .dat files) empty d01_lend, then pass each dump to
' DbRestoreTable, which validates it and replays it as batched INSERT statements. The public
' BackupBreak flag is polled while Application.DoEvents lets the UI run; a stopped dump deletes
' its file and a stopped restore empties the database through ClearDbData.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports JboxV5R2_ConfigIO

Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams
Imports System.IO  'for FileStream,File,MemoryStream

Public Module JboxV5R2_Backup

    ''' <summary>
    ''' Upper bound of the line array in DbDumpTableZip (8 × 1024 × 1024 elements); the row index
    ''' stops advancing once it reaches this value, so writes stay inside the array.
    ''' </summary>
    Const zbs_size = 8388608

    ''' <summary>
    ''' Names of the tables to dump or to accept on restore. It is rebuilt by remke_DbTableList at
    ''' the start of DbDump, DbRestoreData and DbRestoreDataDir, and DbRestoreTable uses it to
    ''' reject unknown table names.
    ''' </summary>
    Private DbTableList As New ArrayList
    ''' <summary>
    ''' Cancellation flag, polled between tables and every 1000 rows. A dump that sees it True
    ''' deletes the partial archive; a restore that sees it True empties the database and resets it
    ''' to False. DbDump never resets it.
    ''' </summary>
    Public BackupBreak As Boolean = False

    ''' <summary>
    ''' Empties each listed table with one DELETE over a single connection, in the fixed order
    ''' shown; it is used after a cancelled restore so no half-loaded data remains. It also empties
    ''' s00_version, including any 'E' row the restore loop has just inserted.
    ''' </summary>
    Private Sub ClearDbData()
        Dim SQL_Con As SqlConnection
        Dim SQL_Com As SqlCommand
        Dim str_SQL As String
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        str_SQL = "DELETE FROM d01_lend"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM d02_return"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM d03_reserve"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM d30_checklog"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m02_class"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m03_resource"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m04_receive"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m05_location"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m10_calendar"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m11b_special"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m20_keyword"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m22_user"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book1"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book2"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book3"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book4"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book5"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM j23_book6"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m24_bookwriter"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m27_item"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m30_collection"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m31_bookshelf"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM m37_present"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '---w0
        str_SQL = "DELETE FROM w02w_user_ranking"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM w02w_collect_ranking1"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM w02w_collect_ranking2"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM w02w_collect_ranking3"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM w01_collect360"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM w02_user"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '---s00
        str_SQL = "DELETE FROM s00_version"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '削除データ退避-------------------------------------------------
        str_SQL = "DELETE FROM del_d01_lend"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM del_m05_location"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM del_m30_collection"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '他はリストア後の通常トリガー処理に任せる---------------
        str_SQL = "DELETE FROM m31_bookshelf"
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Fills DbTableList from the CREATE TABLE statements in TblSqlDef, in their order; that order
    ''' is also the order of the dump entries.
    ''' </summary>
    Private Sub remke_DbTableList()
        Dim tbl_def, tbl_def_result As Match
        Dim regexp_crtbl As New Regex("CREATE TABLE \(")
        Dim checknm As String

        DbTableList.Clear()
        For Each checknm In SoltatroV2R2_DbDef.TblSqlDef
            ' Group 2 is the text between "CREATE TABLE " and the first "(", with no space allowed
            ' in it. For example, "CREATE TABLE m02_class(" yields m02_class, while a statement
            ' with a space before "(" is not matched and is left out.
            tbl_def = Regex.Match(checknm, "(CREATE TABLE) ([^ ]+)\(")
            If tbl_def.Success Then
                ' The "del_" and "w0" tests match anywhere in the name, not only at its start.
                tbl_def_result = Regex.Match(tbl_def.Groups(2).Value, "del_")
                If Not tbl_def_result.Success Then  'del_ テーブルはバックアップ対象外にする
                    tbl_def_result = Regex.Match(tbl_def.Groups(2).Value, "w0")
                    If Not tbl_def_result.Success Then  'w0 テーブルはバックアップ対象外にする（ビュー w0* とテーブル* が両方返される為）
                        DbTableList.Add(tbl_def.Groups(2).Value)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the archive at fn: a version entry followed by one numbered .dat entry per dumped
    ''' table. A failure to create the file, or any exception while writing, is reported in a
    ''' message box and swallowed, so callers get no error signal.
    ''' </summary>
    Public Sub DbDump(ByVal fn As String, ByRef BackupStatusMsg As Label)
        Dim TblDefSqlVer As String = SoltatroV2R2_DbDef.TblSqlDefVerBase & SoltatroV2R2_DbDef.TblSqlDefVerDBv.ToString
        Dim clc_crc As New Crc32
        Dim BackupStream As FileStream
        Dim table As String
        Dim tnum As Integer = 0
        Dim tn As ZipEntry
        Dim b() As Byte
        Dim b01() As Byte
        Dim fsok As Boolean = True
        Dim zw As ZipOutputStream

        ' The list must be current before the loop below reads it.
        remke_DbTableList()

        Cursor.Current = Cursors.WaitCursor
        Try
            BackupStream = New FileStream(fn, FileMode.Create)
        Catch ex As Exception
            fsok = False
            MsgBox("バックアップファイルの作成ができません。" & _
                   vbCrLf & "指定したドライブ／ディレクトリが存在しないかファイル作成権限がありません。" & _
                   vbCrLf & "・リムーバブルメディアを指定し、メディアが挿入されていない・利用不可能なメディアが入っている。" & _
                   vbCrLf & "　CD-R/DVD-R等は専用ソフト以外で書き込みができない場合があります。この場合はディスクトップ等に作成の上コピーしてご利用下さい。" & _
                   vbCrLf & "・バックアップ用のフォルダ(ディレクトリ)を削除した。" & _
                   vbCrLf & "・前回の使用時とWindowsユーザーが異なっている。" & _
                   vbCrLf & "・Windowsユーザーの権限に制限があり指定ディレクトリにファイル作成ができない。" & _
                   vbCrLf & "等が考えられます。このパソコンの管理責任者にご確認ください。", MsgBoxStyle.OkOnly, "バックアップ")
        End Try
        If fsok = True Then
            Try
                zw = New ZipOutputStream(BackupStream)
                ' The same password is set when reading in DbRestoreDataCheck and DbRestoreData;
                ' changing one without the others makes new archives unreadable.
                zw.Password = "<BACKUP_ZIP_PASSWORD>"
                zw.SetLevel(5) '0 - store only to 9 - means best compression
                ' The first entry's name and content are both the version string (base plus DB
                ' version number), and DbRestoreDataCheck parses it from the name. The content is
                ' UTF-16 bytes, unlike the UTF-8 table entries, and DbRestoreData skips it without
                ' reading it.
                tn = New ZipEntry(TblDefSqlVer)
                b01 = System.Text.Encoding.Unicode.GetBytes(TblDefSqlVer)
                clc_crc.Update(b01)
                tn.Crc = clc_crc.Value
                zw.PutNextEntry(tn)
                zw.Write(b01, 0, b01.Length)

                ' tnum advances only for tables actually dumped, so entries are numbered 1.dat,
                ' 2.dat and so on without gaps. DbRestoreDataDir relies on this because it stops
                ' at the first missing number.
                For Each table In DbTableList
                    If ConfigVar.JboxFinder Or (Mid(table, 1, 1) <> "f") Then 'JboxFinder用(finder用転送専用テーブルは除外)
                        tnum = tnum + 1
                        DbDumpTableZip(table, zw, tnum, TblDefSqlVer, BackupStatusMsg)
                        If BackupBreak Then Exit For
                    End If
                Next
                zw.Close()
                BackupStream.Close()
                ' The file is deleted only after both streams are closed, so a cancelled dump
                ' leaves no archive behind.
                If BackupBreak Then File.Delete(fn)
            Catch ex As Exception
                ' zw is Nothing when the ZipOutputStream constructor itself failed; each close is
                ' wrapped on its own because the stream may already be unusable.
                fsok = False
                Try
                    If zw IsNot Nothing Then zw.Close()
                Catch
                End Try
                Try
                    BackupStream.Close()
                Catch
                End Try
                MsgBox("バックアップファイルの作成中にエラーが発生しました。" & _
                       vbCrLf & "ファイルの作成中に「メディアの容量が一杯になった」または「書き込みに失敗しました」。" & _
                       vbCrLf & "バックアップ先の残り容量を確認してください。" & _
                       vbCrLf & "リムーバブルメディアを指定している場合は利用不可能なメディアが入っている可能性があります。" & _
                       vbCrLf & "CD-R/DVD-R等は利用できるように操作できても専用ソフト以外で書き込みができない場合があります。" & _
                       vbCrLf & "この場合はディスクトップ等に作成の上コピーしてご利用下さい。" & _
                       vbCrLf & "", MsgBoxStyle.OkOnly, "バックアップ")
            End Try
        End If
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Dumps the current database through DbDump to a file in pth. pth is concatenated directly, so
    ''' it must end with a path separator: "D:\bk\" gives "D:\bk\jboxV5R2_", a 14-digit timestamp,
    ''' and "_rk.jzp". Two calls in the same second produce the same name, and FileMode.Create
    ''' overwrites the earlier file.
    ''' </summary>
    Public Sub DbRestoreBackup(ByVal pth As String, ByRef RestoreStatusTtl As Label, ByRef BackupStatusMsg As Label)
        Dim fn As String

        RestoreStatusTtl.Text = "データベース初期化準備中"
        fn = pth & "jboxV5R2_" & Format(Now, "yyyyMMddHHmmss") & "_rk." & "jzp"

        DbDump(fn, BackupStatusMsg)
    End Sub

    ''' <summary>
    ''' Decides whether fn can be restored by reading only its first entry. It returns True when the
    ''' entry name has the version pattern with a number not above TblSqlDefVerPGv, or when the name
    ''' does not match the pattern at all. It returns False, after a message box, for unreadable
    ''' files, newer versions, and archives that open only with the legacy password.
    ''' </summary>
    Public Function DbRestoreDataCheck(ByVal fn As String, ByRef RestoreStatusTtl As Label, ByRef BackupStatusMsg As Label) As Boolean
        Dim bf() As Byte
        Dim bfsize As Integer
        Dim bfzcnt As Integer
        Dim tn As ZipEntry = Nothing
        Dim BackupStream As FileStream = Nothing
        Dim zr As ZipInputStream = Nothing

        Dim bff As Match
        Dim zarr As String
        Dim rtn As Boolean = False
        Dim bkerr As Boolean = False
        Dim bkerr2 As Boolean = False
        Dim tnum As Integer = 0
        Try
            BackupStream = New FileStream(fn, FileMode.Open)
        Catch ex As Exception
            MsgBox("バックアップファイルが読めません。", MsgBoxStyle.OkOnly, "データリストア")
            bkerr = True
        End Try
        If Not bkerr Then
            Try
                zr = New ZipInputStream(BackupStream)
                zr.Password = "<BACKUP_ZIP_PASSWORD>"
                ' With the current password, the first entry is the version entry written by
                ' DbDump. Any exception from these calls, such as one from a different password or
                ' a damaged file, is caught below and leads to the legacy attempt.
                tn = zr.GetNextEntry()
                bfsize = tn.Size
                ReDim bf(bfsize + 1)
                bfzcnt = zr.Read(bf, 0, bfsize)
                If tn Is Nothing Then
                    MsgBox("バックアップデータが壊れています。", MsgBoxStyle.OkOnly, "データリストア")
                Else
                    ' For a base string B, an entry named B12 yields 12. That number is compared
                    ' with the program's supported version TblSqlDefVerPGv, so a backup from a
                    ' newer schema is refused.
                    bff = Regex.Match(tn.Name, "^" & SoltatroV2R2_DbDef.TblSqlDefVerBase & "(\d+)$")
                    If bff.Success Then
                        tnum = bff.Groups(1).Value
                        If tnum > SoltatroV2R2_DbDef.TblSqlDefVerPGv Then
                            MsgBox("このバックアップデータは「情報ＢＯＸ V5R2.1." & tnum.ToString & "」以降のバージョンでサポートされます。" & vbCrLf & _
                                   "情報ＢＯＸのバージョンアップをお願いします。" & vbCrLf & _
                                   "現在のバージョンは「情報ＢＯＸ V5R2.1." & SoltatroV2R2_DbDef.TblSqlDefVerPGv.ToString() & "」です。", MsgBoxStyle.OkOnly, "データリストア")
                        Else
                            rtn = True
                        End If
                    Else
                        ' A first entry whose name lacks the version pattern is still accepted.
                        rtn = True
                    End If
                End If
            Catch ex As Exception
                bkerr2 = True
            End Try
            zr.Close()
            BackupStream.Close()
        End If

        ' The legacy-password attempt only tells old-format archives apart so it can show the
        ' conversion hint; rtn stays False in both outcomes.
        If bkerr2 Then
            Try
                BackupStream = New FileStream(fn, FileMode.Open)
                zr = New ZipInputStream(BackupStream)
                zr.Password = "<LEGACY_R1_ZIP_PASSWORD>"
                tn = zr.GetNextEntry()
                bfsize = tn.Size
                ReDim bf(bfsize + 1)
                bfzcnt = zr.Read(bf, 0, bfsize)
                zr.Close()
                BackupStream.Close()
                MsgBox("バックアップファイルは情報ＢＯＸ V5（旧バージョン「通称R1」）の形式です。" & vbCrLf & _
                       "直接 情報ＢＯＸ V5R2 では読み込み出来ません。" & vbCrLf & _
                       "「システム管理：情報ＢＯＸＶ５Ｒ１データ変換」を使ってデータ変換を行ってください。", MsgBoxStyle.OkOnly, "データリストア")
            Catch ex As Exception
                MsgBox("バックアップファイルが読めません。" & vbCrLf & _
                        "情報ＢＯＸ V5R2 のデータでないかバックアップデータが壊れている可能性があります。" _
                        , MsgBoxStyle.OkOnly, "データリストア")
            End Try
            zr.Close()
            BackupStream.Close()
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' Restores from the archive fn into the current database. Only d01_lend is emptied up front;
    ''' every other table is emptied by DbRestoreTable just before its rows are inserted, so tables
    ''' absent from the archive keep their data. It returns False on a missing first entry or after
    ''' cancellation.
    ''' </summary>
    Public Function DbRestoreData(ByVal fn As String, ByRef RestoreStatusTtl As Label, ByRef BackupStatusMsg As Label) As Boolean
        Dim bf() As Byte
        Dim bfsize As Integer
        Dim bfzcnt As Integer

        Dim tn As ZipEntry
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Sdr As SqlDataReader
        Dim str_SQL As String

        Dim BackupStream As New FileStream(fn, FileMode.Open)
        Dim zr As New ZipInputStream(BackupStream)
        Dim zarr As String
        remke_DbTableList()
        zr.Password = "<BACKUP_ZIP_PASSWORD>"
        ' The first entry is the version entry and is skipped without being read; the table
        ' entries follow it.
        tn = zr.GetNextEntry()
        If tn Is Nothing = True Then
            MsgBox("バックアップデータが壊れています。")
            zr.Close()
            BackupStream.Close()
            Return False
        End If
        RestoreStatusTtl.Text = "データベース読込中"
        Dim tc As Integer = 0

        '全データを削除する
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        Try
        SQL_Con.Open()
        'ユーザー管理テーブルはm22_user/m21_user両方処理は自動更新によるトリガー処理に任せる
        str_SQL = "SELECT COUNT(*) FROM d01_lend" '※ジャーナル記録によるトリガー処理を外す為とデーターが多い場合の負荷軽減の為全件据え置きを消去する前に抽出せずに削除する
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Sdr = SQL_Com.ExecuteReader
        SQL_Sdr.Close()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM d01_lend" '※同上
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' Each remaining non-directory entry is read whole and restored in archive order; tc only
        ' numbers the progress text.
        Do
            tn = zr.GetNextEntry()
            If tn Is Nothing Then
                Exit Do
            End If
            If Not tn.IsDirectory Then
                bfsize = tn.Size
                ' The buffer is sized from the entry header and filled by one Read call. The text
                ' is decoded as UTF-8 to match DbDumpTableZip.
                ReDim bf(bfsize + 1)
                bfzcnt = zr.Read(bf, 0, bfsize)
                zarr = System.Text.Encoding.UTF8.GetString(bf)
                tc = tc + 1
                DbRestoreTable(SQL_Con, zarr, tc, BackupStatusMsg)
            End If
            If BackupBreak Then
                'BackupBreak = True で抜けた場合（テーブル中程での中断）
                'restore中断中にトリガーでメッセージ表示したくないので('キャンセル'ボタンをクリックした時このレコードは挿入されます）
                str_SQL = "DELETE FROM s00_version WHERE k='E'"
                SQL_Com = New SqlCommand(str_SQL, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
                str_SQL = "INSERT INTO s00_version (k,v,m,r)VALUES('E',9,9,9)"
                SQL_Com = New SqlCommand(str_SQL, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
                Exit Do
            End If
        Loop
        Finally
        ' The Finally closes the connection and both streams even when DbRestoreTable throws on
        ' invalid data; the exception then propagates to the caller.
        SQL_Con.Close()

        zr.Close()
        BackupStream.Close()
        End Try

        If BackupBreak Then
            ' After cancellation every table is emptied, because some tables were already replaced
            ' and others were not.
            ClearDbData()
            MsgBox("データのリストアを中断しました。再リストアしなければ「情報ＢＯＸ」が利用できません", MsgBoxStyle.OkOnly, "リストア中断")
            BackupBreak = False
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Performs the same restore as DbRestoreData, but reads plain files 1.dat, 2.dat and so on
    ''' from the folder that contains fn, such as an extracted archive. No version check is made,
    ''' and fn is used only for its directory.
    ''' </summary>
    Public Function DbRestoreDataDir(ByVal fn As String, ByRef RestoreStatusTtl As Label, ByRef BackupStatusMsg As Label) As Boolean
        Dim bf() As Byte
        Dim bfsize As Integer
        Dim bfzcnt As Integer

        Dim bc As String
        Dim bpt As Integer = 0
        Dim l_zip_index As Integer
        Dim l_msg As Integer
        Dim i As Integer
        Dim rd As Integer
        Dim t As Integer
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Sdr As SqlDataReader
        Dim str_SQL As String

        Dim dumpdir As String
        dumpdir = IO.Path.GetDirectoryName(fn)
        remke_DbTableList()

        Dim tc As Integer = 0

        RestoreStatusTtl.Text = "データベース読込中"

        '全データを削除する
        SQL_Con = New SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        'ユーザー管理テーブルはm22_user/m21_user両方処理は自動更新によるトリガー処理に任せる
        str_SQL = "SELECT COUNT(*) FROM d01_lend" '※ジャーナル記録によるトリガー処理を外す為とデーターが多い場合の負荷軽減の為全件据え置きを消去する前に抽出せずに削除する
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Sdr = SQL_Com.ExecuteReader
        SQL_Sdr.Close()
        SQL_Com.Dispose()
        str_SQL = "DELETE FROM d01_lend" '※同上
        SQL_Com = New SqlCommand(str_SQL, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        Do
            tc = tc + 1
            Dim tblfn As String = dumpdir + "\" + tc.ToString + ".dat"

            ' The loop stops at the first missing number, so a gap ends the restore without any
            ' message and the function still returns True.
            If Not IO.File.Exists(tblfn) Then
                Exit Do
            Else
                Dim tblfile As StreamReader = New StreamReader(tblfn, System.Text.Encoding.UTF8)
                Dim zarr As String = tblfile.ReadToEnd
                tblfile.Close()
                ' t counts the files read and always equals tc here.
                t = t + 1
                DbRestoreTable(SQL_Con, zarr, t, BackupStatusMsg)
            End If
            If BackupBreak Then
                'BackupBreak = True で抜けた場合（テーブル中程での中断）
                'restore中断中にトリガーでメッセージ表示したくないので('キャンセル'ボタンをクリックした時このレコードは挿入されます）
                str_SQL = "DELETE FROM s00_version WHERE k='E'"
                SQL_Com = New SqlCommand(str_SQL, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
                str_SQL = "INSERT INTO s00_version (k,v,m,r)VALUES('E',9,9,9)"
                SQL_Com = New SqlCommand(str_SQL, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
                Exit Do
            End If
        Loop
        SQL_Con.Close()

        If BackupBreak Then
            'BackupBreak = True で抜けた場合（テーブル中程での中断）
            ClearDbData()
            MsgBox("データのリストアを中断しました。再リストアしなければ「情報ＢＯＸ」が利用できません", MsgBoxStyle.OkOnly, "リストア中断")
            BackupBreak = False
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Replays one table dump zb. After splitting on CRLF the lines are: 0 version, 1 "TABLE name",
    ''' 2 "n:count", 3 column list, then one value list per row, ended by a line starting with
    ''' "---". The table is emptied first, then rows are inserted in batches on the caller's
    ''' connection. It throws InvalidDataException for a table not in DbTableList or for a row that
    ''' is not a plain value list.
    ''' </summary>
    Private Sub DbRestoreTable(ByRef SQL_Con As SqlConnection, ByRef zb As String, ByVal tc As Integer, ByRef BackupStatusMsg As Label)
        Dim line As String
        Dim column As String
        Dim po As Integer = 0
        Dim l_data As Integer
        Dim tbl_data As Match
        Dim l_rct As Integer
        Dim l_rcnt As Integer = 0
        Dim SQL_Com As SqlCommand = Nothing
        Dim str_SQL As String

        Dim bc() As String = Split(zb, vbCrLf)
        l_data = bc.Length
        ' Fewer than five lines means there is no complete dump, and nothing is changed. An empty
        ' table's dump still has five lines (version, TABLE, n:0, Dummy, footer) plus a trailing
        ' empty one.
        If bc.Length > 4 Then
            po = po + 1
            tbl_data = Regex.Match(bc(po), "TABLE ([^ ]+)")
            If tbl_data.Success Then
                Dim table As String = tbl_data.Groups(1).Value
                ' Table and column names are concatenated into SQL, so only tables from the
                ' current definitions are accepted.
                If Not DbTableList.Contains(table) Then
                    Throw New InvalidDataException("Unknown table: " & table)
                End If
                po = po + 1
                ' l_rct is the row count recorded at dump time; with Option Strict Off the
                ' captured text is converted to Integer.
                tbl_data = Regex.Match(bc(po), "n:([^ ]+)")
                If tbl_data.Success Then
                    l_rct = tbl_data.Groups(1).Value
                    po = po + 1
                    ' For an empty table this line is "Dummy", which never reaches SQL because
                    ' l_rct is 0 and no INSERT is built.
                    column = QuoteColumnList(bc(po))

                    '対象のテーブルのデータを削除する
                    str_SQL = "DELETE FROM " & table
                    SQL_Com = New SqlCommand(str_SQL, SQL_Con)
                    SQL_Com.ExecuteNonQuery()
                    SQL_Com.Dispose()
                    'データを読み込む
                    Dim ln_data As String = ""
                    ' l_rct is never decremented; it only keeps the loop from running for an empty
                    ' table. Otherwise the footer line ends the loop.
                    Do While (po < l_data) And (l_rct > 0)
                        po = po + 1
                        line = bc(po)
                        If Left(line, 3) = "---" Then Exit Do
                        '改行コード,¥,"を処理する
                        line = Regex.Replace(line, "\\[\\n]", Function(m As Match) If(m.Value = "\n", vbCrLf, "\"))
                        ' The row is checked after unescaping and before its text is placed into
                        ' the INSERT.
                        If Not IsValueList(line) Then
                            Throw New InvalidDataException("Invalid row data: " & table)
                        End If
                        '新項目追加の場合に対応する為列名取得してQuery発行する
                        ln_data = ln_data & "INSERT INTO " & table & " (" & column & ") VALUES (" & line & ")" & vbCrLf
                        ' The test runs before l_rcnt is incremented. So row 1 (l_rcnt 0) executes
                        ' alone, rows 2–101 execute at l_rcnt 100, rows 102–201 at 200, and any
                        ' rest after the loop.
                        If l_rcnt Mod 100 = 0 Then
                            SQL_Com = New SqlCommand(ln_data, SQL_Con)
                            SQL_Com.ExecuteNonQuery()
                            SQL_Com.Dispose()
                            ln_data = ""
                        End If
                        l_rcnt = l_rcnt + 1
                        ' After the increment this is True on rows 1, 1001, 2001 and so on.
                        ' DoEvents lets the UI repaint and handle a cancel that sets BackupBreak.
                        If l_rcnt Mod 1000 = 1 Then
                            BackupStatusMsg.Text = Left(table, 3) & "(" & tc.ToString & "):  " & l_rcnt.ToString & " / " & l_rct.ToString
                            Application.DoEvents()
                            If BackupBreak Then
                                'BackupBreak = True で抜けた場合（テーブル中程での中断）
                                Exit Do
                            End If
                        End If
                    Loop
                    ' Flushes the last partial batch, including when the loop was left by
                    ' cancellation.
                    If ln_data.Length > 0 Then
                        SQL_Com = New SqlCommand(ln_data, SQL_Con)
                        SQL_Com.ExecuteNonQuery()
                        SQL_Com.Dispose()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Brackets each comma-separated name for the INSERT column list; for example, "id, na]me"
    ''' becomes "[id],[na]]me]". A name containing a comma would be split in two.
    ''' </summary>
    Private Function QuoteColumnList(ByVal columns As String) As String
        Dim names() As String = Split(columns, ",")
        For i As Integer = 0 To names.Length - 1
            names(i) = "[" & names(i).Trim().Replace("]", "]]") & "]"
        Next
        Return Join(names, ",")
    End Function

    ''' <summary>
    ''' Accepts a row line only if it is a comma-separated list of NULL, single-quoted strings using
    ''' '' as the only quote escape, or numbers with an optional exponent. Whitespace around each
    ''' value is allowed, and \z forces the match to reach the end of the text. For example, "
    ''' 12,'O''Neil',NULL" passes and "1);DELETE FROM x" fails.
    ''' </summary>
    Private Function IsValueList(ByVal line As String) As Boolean
        Const v As String = "(?:NULL|'(?:[^']|'')*'|-?[0-9.]+(?:E[+-]?[0-9]+)?)"
        Return Regex.IsMatch(line, "^\s*" & v & "\s*(?:,\s*" & v & "\s*)*\z", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Writes one table as entry tn.dat. The lines are the version, "TABLE name", "n:" plus the row
    ''' count, the column names, one line per row of SQL literals prefixed by a space (or "Dummy"
    ''' when there are no rows), and a "----------(name)----------" footer. The lines are joined
    ''' with CRLF and stored as UTF-8.
    ''' </summary>
    Private Sub DbDumpTableZip(ByVal table As String, ByRef zw As ZipOutputStream, ByVal tn As Integer, ByVal db_ver As String, ByRef BackupStatusMsg As Label)
        Dim SQL_Con As SqlConnection = Nothing
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQL_Com2 As SqlCommand = Nothing
        Dim SQL_Sdr As SqlDataReader = Nothing
        Dim SQL_Sdr2 As SqlDataReader = Nothing

        Dim clc_crc As New Crc32
        ' Declares indices 0 to zbs_size; the unused elements are cut off after the table is
        ' written.
        Dim data(zbs_size) As String
        Dim lineno As Integer = 0
        Dim columns As String = ""
        Dim records As String = ""
        Dim tblinfo As String
        Dim tblid As String
        Dim rcnt As Integer
        Dim column_count As Integer
        Dim ar_rcnt As String
        Dim ar_lnum As Integer '行数
        Dim i As Integer
        Dim b() As Byte
        Dim te As ZipEntry

        ' Entries are named by the table's position in the dump, not by its name; the name is
        ' inside the text.
        te = New ZipEntry(tn.ToString + ".dat")
        data(lineno) = db_ver : lineno = lineno + 1

        If table.Length > 0 Then
            SQL_Con = New SqlConnection(DB_Sql_Cons)
            Try
            SQL_Con.Open()
            ' The count comes from a separate query run before SELECT *, so it is what the
            ' progress text and the n: line show, not necessarily the number of rows read.
            SQL_Com2 = New SqlCommand("SELECT COUNT(*) FROM " + table, SQL_Con)
            SQL_Sdr2 = SQL_Com2.ExecuteReader
            SQL_Sdr2.Read()
            rcnt = SQL_Sdr2.GetInt32(0)
            SQL_Sdr2.Close()
            SQL_Com2.Dispose()
            '-------------------------------------------------------------------
            SQL_Com = New SqlCommand("SELECT * FROM " & table, SQL_Con)
            SQL_Sdr = SQL_Com.ExecuteReader
            ar_lnum = 0
            data(lineno) = data(lineno) & "TABLE " & table : lineno = lineno + 1
            data(lineno) = data(lineno) & "n:" & rcnt.ToString() : lineno = lineno + 1
            BackupStatusMsg.Text = Left(table, 3) & "(" & tn.ToString() & "):  " & 0.ToString & " / " & rcnt.ToString

            Do Until SQL_Sdr.Read() = False
                records = ""
                ar_lnum = ar_lnum + 1
                If ar_lnum Mod 1000 = 1 Then
                    BackupStatusMsg.Text = Left(table, 3) & "(" & tn.ToString() & "):  " & ar_lnum.ToString & " / " & rcnt.ToString
                    Application.DoEvents()
                End If
                column_count = SQL_Sdr.FieldCount
                ' Column names are taken from the reader on the first row, so a table with no rows
                ' gets no column line; the "Dummy" line takes its place.
                If ar_lnum = 1 Then
                    For i = 0 To column_count - 1
                        columns = columns & "," & SQL_Sdr.GetName(i)
                    Next
                    data(lineno) = data(lineno) & Mid(columns, 2)
                    If lineno < zbs_size Then lineno = lineno + 1
                End If
                For i = 0 To column_count - 1
                    If SQL_Sdr.IsDBNull(i) Then
                        records = records & ",NULL"
                    Else
                        ' Each value is written as a T-SQL literal that IsValueList accepts:
                        ' strings quoted with ' doubled, datetimes quoted, and numbers unquoted.
                        Select Case SQL_Sdr.GetDataTypeName(i)
                            Case "char"
                                records = records & ",'" & SQL_Sdr.GetSqlString(i).Value.Replace("'", "''") & "'"
                            Case "varchar"
                                records = records & ",'" & SQL_Sdr.GetSqlString(i).Value.Replace("'", "''") & "'"
                            Case "nvarchar"
                                records = records & ",'" & SQL_Sdr.GetSqlString(i).Value.Replace("'", "''") & "'"
                            Case "datetime"
                                ' The date is written in ISO 8601 form with milliseconds, which
                                ' SQL Server parses independently of this machine's format.
                                records = records & ",'" & SQL_Sdr.GetDateTime(i).ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) & "'"
                            Case "decimal"
                                ' Str formats with "." as the decimal separator and a leading
                                ' space for non-negative values; IsValueList allows that space.
                                records = records & "," & Str(SQL_Sdr.GetSqlDecimal(i).Value)
                            Case "int"
                                records = records & "," & Str(SQL_Sdr.GetInt32(i))
                            Case "smallint"
                                records = records & "," & Str(SQL_Sdr.GetInt16(i))
                            Case "bigint"
                                records = records & "," & Str(SQL_Sdr.GetInt64(i))
                            Case "float" '未使用だが将来の為
                                records = records & "," & SQL_Sdr.GetSqlDouble(i).ToString
                            Case "money" '未使用だが将来の為
                                records = records & "," & SQL_Sdr.GetSqlMoney(i).ToString
                            ' A column of any other type is stored as NULL, so its data is not in
                            ' the backup, and a message box appears for each such value.
                            Case Else
                                records = records & ",NULL"
                                MsgBox("Undef Type[" & SQL_Sdr.GetDataTypeName(i) & "]")
                        End Select

                    End If
                Next
                ' Escapes the row so it stays on one line: backslashes are doubled first, CR is
                ' dropped, and LF becomes the two characters \n; DbRestoreTable reverses this. The
                ' whole line is escaped, including the contents of quoted strings.
                data(lineno) = data(lineno) & " " & Mid(records, 2).Replace("\", "\\").Replace(vbCr, "").Replace(vbLf, "\n")
                If lineno < zbs_size Then lineno = lineno + 1
                ' Cancellation leaves the loop early; the rows read so far are still written to
                ' the entry.
                If BackupBreak Then Exit Do
            Loop
            Finally
            If SQL_Sdr IsNot Nothing Then SQL_Sdr.Close()
            SQL_Con.Close()
            End Try
            ' Keeps an empty table's dump at the five-line shape that DbRestoreTable expects.
            If ar_lnum < 1 Then
                data(lineno) = data(lineno) & "Dummy"
                If lineno < zbs_size Then lineno = lineno + 1
            End If
            data(lineno) = data(lineno) & "----------(" & table & ")----------"
            If lineno < zbs_size Then lineno = lineno + 1
        End If
        ' lineno now points at the first unused element, which is kept empty, so the joined text
        ' ends with CRLF.
        ReDim Preserve data(lineno) '必要な分だけ残しすべて結合し１バイト配列に変換する
        b = System.Text.Encoding.UTF8.GetBytes(Join(data, vbCrLf))
        clc_crc.Update(b)
        te.Crc = clc_crc.Value
        zw.PutNextEntry(te)
        zw.Write(b, 0, b.Length)
    End Sub

End Module

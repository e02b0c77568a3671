' Runs one unattended database backup when the form loads and then exits. The constructor takes a
' named mutex, and a second running instance only disposes itself. Otherwise a server name is read
' from a config file beside the executable and turned into a SQL Server connection string. Each
' table listed in TblSqlDef is then dumped into a password-protected zip, written under a .jzp_w
' name and renamed to .jzp only on success. Each table becomes one numbered text entry holding the
' table name, row count, header, SQL-literal rows and an end marker.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Checksums
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Public Class JboxV5backup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Init2 runs during construction, so exec_err is already set when Form1_Load fires.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()

    End Sub

    Private Config_Jbox_FileName As String = "JBOXLogin.conf"
    <STAThread()> Public Shared Sub Main()
        Application.Run(New JboxV5backup())
    End Sub
    Dim exec_err As Boolean = False
    Dim Init_fin As Boolean = False

    Private Sub Init2()
        Dim createdNew As Boolean
        ' The Static local keeps the mutex object referenced after Init2 returns, so the name
        ' stays held while this instance lives. createdNew is False when another process already
        ' holds a mutex of that name.
        Static m As System.Threading.Mutex = New System.Threading.Mutex(True, "JboxBackup_XXXX", createdNew)

        If createdNew = False Then
            exec_err = True
            ' すでに起動していると判断する
        Else
            ' 初回起動の時の処理
        End If
    End Sub

    ''' <summary>
    ''' Highest index of the per-table line buffer in DbDumpTableZip; dbi stops advancing once it
    ''' reaches this value.
    ''' </summary>
    Const zbs_size As Integer = 2500000
    Dim BackupFilenameBase As String = ""


    ''' <summary>
    ''' Table names in the order of TblSqlDef; that order fixes the entry names 1.dat, 2.dat and so
    ''' on.
    ''' </summary>
    Dim DbTableList As New ArrayList
    ''' <summary>
    ''' The list is cleared first, so calling this before every dump never duplicates names.
    ''' </summary>
    Private Sub remke_DbTableList()
        Dim re As Regex = New Regex("CREATE TABLE \(")
        Dim m As Match = Nothing
        Dim sql As String

        DbTableList.Clear()

        For Each sql In SoltatroV2R2_DbDef.TblSqlDef
            ' Only a name followed directly by "(" with no space matches; other definitions are
            ' skipped. del_ and w0 tables stay out, as in the restore's list (JboxV5R2_Backup).
            m = Regex.Match(sql, "(CREATE TABLE) ([^ ]+)\(")
            ' IsMatch looks anywhere in the name, so a name such as "sw0x" is excluded as well as
            ' "del_item".
            If m.Success AndAlso Not Regex.IsMatch(m.Groups(2).Value, "del_|w0") Then
                DbTableList.Add(m.Groups(2).Value)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Any exception inside the dump is caught here and not rethrown; the partial file is deleted
    ''' instead. The caller notices the failure only because the file is missing when it tries to
    ''' rename it.
    ''' </summary>
    Public Sub Auto_DbDump(ByVal fn As String)
        Dim fs As FileStream
        Dim zs As ZipOutputStream
        Dim db_version As String = "Ver 5.2.1"
        Dim dm As Boolean = False
        Dim en As Integer = 0
        Dim d As String
        Dim sharedCRC As New Crc32
        Dim zbs() As Byte

        remke_DbTableList()
        Try

            fs = New FileStream(fn, FileMode.Create)
            zs = New ZipOutputStream(fs)
            zs.Password = "<BACKUP_ZIP_PASSWORD>"
            zs.SetLevel(5)

            Dim zw As New ZipEntry("version " + db_version)

            ' The version entry is UTF-16 text, while the table entries are UTF-8. The CRC is
            ' computed over exactly these bytes and set before PutNextEntry.
            zbs = System.Text.Encoding.Unicode.GetBytes(db_version)
            sharedCRC.Update(zbs)
            zw.Crc = sharedCRC.Value

            zs.PutNextEntry(zw)
            zs.Write(zbs, 0, zbs.Length())

            For Each d In DbTableList
                ' en starts at 1, so the first table goes to 1.dat.
                en = en + 1
                DbDumpTableZip(d, zs, en, db_version)
            Next

        Catch ex As Exception
            dm = True

        Finally
            ' Closing the zip stream finishes the archive, and the file must be closed before the
            ' delete below can succeed.
            If zs IsNot Nothing Then zs.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

        '失敗したので元ファイルを削除
        If dm Then
            Try
                File.Delete(fn)
            Catch ex As Exception

            End Try

        End If

    End Sub
    Dim DB_Sql_Cons As String = ""

    ''' <summary>
    ''' Builds the whole table as lines in dbd, then joins them with CRLF and writes them as one
    ''' UTF-8 entry. The lines run in this order: version, "TABLE name", "n:count", comma-separated
    ''' column names, one line per row, then "----------(name)----------". An empty table name
    ''' yields only the version line.
    ''' </summary>
    Private Sub DbDumpTableZip(ByVal table As String, ByRef zw As ZipOutputStream, ByVal tn As Integer, ByVal db_ver As String)
        Dim cn As SqlConnection = Nothing
        Dim cm As SqlCommand = Nothing
        Dim dr As SqlDataReader = Nothing
        Dim cm2 As SqlCommand = Nothing
        Dim dr2 As SqlDataReader = Nothing
        Dim onerec As String
        Dim fields As Integer
        Dim fc As Integer
        Dim rn As Integer
        Dim tc As Integer
        Dim eline As String = ""
        Dim estr As String = ""
        Dim ze As New ZipEntry(tn.ToString() + ".dat")
        Dim sharedCRC As New Crc32
        Dim zbs() As Byte
        Dim dbd(0 To zbs_size) As String
        Dim dbi As Integer = 0

        dbd(dbi) = db_ver

        dbi = dbi + 1

        If table.Length > 0 Then
            cn = New SqlConnection(DB_Sql_Cons)
            Try
            cn.Open()
            ' The count is read first so the "n:" line and the progress text can show the total
            ' before any rows are read.
            cm2 = New SqlCommand("SELECT COUNT(*) FROM " + table, cn)

            dr2 = cm2.ExecuteReader()

            dr2.Read()
            tc = dr2.GetInt32(0)
            dr2.Close()
            cm2.Dispose()

            cm = New SqlCommand("SELECT * FROM " + table, cn)
            dr = cm.ExecuteReader()

            rn = 0
            ' The slot starts as Nothing, and & treats Nothing as an empty string, so the slot
            ' receives just this text.
            dbd(dbi) = dbd(dbi) & "TABLE " & table

            dbi = dbi + 1
            dbd(dbi) = dbd(dbi) & "n:" & tc.ToString

            dbi = dbi + 1

            BackupStatusMsg.Text = Microsoft.VisualBasic.Left(table, 3) & "(" & tn.ToString & "):  " & 0.ToString & " / " & tc.ToString

            While dr.Read()
                onerec = ""
                rn = rn + 1
                ' The status text refreshes at rows 1, 1001, 2001 and so on. DoEvents lets the
                ' form repaint during the long loop.
                If (rn Mod 1000) = 1 Then
                    BackupStatusMsg.Text = Microsoft.VisualBasic.Left(table, 3) & "(" & tn.ToString & "):  " & rn.ToString & " / " & tc.ToString
                    Application.DoEvents()
                End If

                fields = dr.FieldCount
                ' The header comes from the first row's column names, so a table with no rows gets
                ' no header line.
                If rn = 1 Then
                    For fc = 0 To fields - 1
                        eline = eline & "," & dr.GetName(fc)
                    Next
                    dbd(dbi) = dbd(dbi) + Mid(eline, 2)
                    If dbi < zbs_size Then
                        dbi = dbi + 1
                    End If

                End If

                For fc = 0 To fields - 1
                    If (dr.IsDBNull(fc)) Then
                        onerec = onerec & (",NULL")
                    Else
                        Select Case (dr.GetDataTypeName(fc))
                            Case "char"
                                ' Single quotes are doubled inside the quoted value, so O'Neil is
                                ' written as 'O''Neil'.
                                onerec = onerec & ",'" + dr.GetSqlString(fc).Value.Replace("'", "''") + "'"
                            Case "varchar"
                                onerec = onerec & ",'" + dr.GetSqlString(fc).Value.Replace("'", "''") + "'"
                            Case "nvarchar"
                                onerec = onerec & ",'" + dr.GetSqlString(fc).Value.Replace("'", "''") + "'"
                            Case "datetime"
                                ' Invariant culture with a T separator and three fractional digits
                                ' keeps the text independent of the machine's regional settings.
                                onerec = onerec & ",'" + dr.GetDateTime(fc).ToString("yyyy-MM-dd'T'HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) + "'"
                            Case "decimal"
                                onerec = onerec & "," + Str(dr.GetSqlDecimal(fc).Value)
                            Case "int"
                                ' Str uses a period as the decimal point and prefixes non-negative
                                ' numbers with a space. Str(42) is " 42", so a row starting with
                                ' 42 becomes "  42,...".
                                onerec = onerec & "," + Str(dr.GetInt32(fc))
                            Case "smallint"
                                onerec = onerec & "," + Str(dr.GetInt16(fc))
                            Case "bigint"
                                onerec = onerec & "," + Str(dr.GetInt64(fc))
                            Case "float"
                                onerec = onerec & "," + dr.GetSqlDouble(fc).ToString
                            Case "money"
                                onerec = onerec & "," + dr.GetSqlMoney(fc).ToString
                            ' Any type not listed, such as varbinary, is written as NULL, and a
                            ' message box halts the run until it is dismissed.
                            Case Else
                                onerec = onerec & (",NULL")
                                MsgBox("Undef Type[" + dr.GetDataTypeName(fc) + "]")
                        End Select
                    End If
                Next

                ' Each row line starts with a space. Backslashes are doubled before newlines
                ' become \n, so the escape added for LF is not doubled again. The value a\b + CRLF
                ' + c is stored as a\\b\nc.
                dbd(dbi) = dbd(dbi) & " " + Mid(onerec, 2).Replace("\", "\\").Replace(vbCr, "").Replace(vbLf, "\n")
                If dbi < zbs_size Then
                    dbi = dbi + 1
                End If

            End While
            Finally
                ' The readers and connection are closed even when a query throws. The exception
                ' then reaches Auto_DbDump, which deletes the archive.
                If dr2 IsNot Nothing Then dr2.Close()
                If dr IsNot Nothing Then dr.Close()
                cn.Close()
            End Try
            ' With no rows, a "Dummy" line stands in for the header and data.
            If rn < 1 Then
                dbd(dbi) = dbd(dbi) & "Dummy"
                If dbi < zbs_size Then
                    dbi = dbi + 1
                End If
            End If
            dbd(dbi) = dbd(dbi) & "----------(" + table + ")----------"
            If dbi < zbs_size Then
                dbi = dbi + 1
            End If

        End If

        ' The array is cut to dbi, and slot dbi is the still-empty line after the marker, so the
        ' joined text ends with a CRLF.
        ReDim Preserve dbd(dbi)
        zbs = System.Text.Encoding.UTF8.GetBytes(Join(dbd, vbCrLf))

        sharedCRC.Update(zbs)
        ze.Crc = sharedCRC.Value

        zw.PutNextEntry(ze)
        zw.Write(zbs, 0, zbs.Length)

    End Sub

    ''' <summary>
    ''' Backups go to UserData\AutoBackup one level above the startup folder. Each file name carries
    ''' a timestamp to the second. A finished .jzp appears only after the rename succeeds.
    ''' </summary>
    Private Sub Auto_DbBackup()

        Try
            If System.IO.Directory.Exists(Application.StartupPath + "\..\UserData") = False Then
                System.IO.Directory.CreateDirectory(Application.StartupPath + "\..\UserData")
            End If
            If System.IO.Directory.Exists(Application.StartupPath + "\..\UserData\AutoBackup") = False Then
                System.IO.Directory.CreateDirectory(Application.StartupPath + "\..\UserData\AutoBackup")
            End If

            BackupFilenameBase = Application.StartupPath + "\..\UserData\AutoBackup\" + "JboxV5R2_" + Format(Now, "yyyyMMddHHmmss")
            Auto_DbDump(BackupFilenameBase + ".jzp_w")
            ' If Auto_DbDump failed, it has already deleted the .jzp_w file, so Move throws and
            ' the catch below runs.
            File.Move(BackupFilenameBase + ".jzp_w", BackupFilenameBase + ".jzp")
        Catch ex As Exception
            Try
                File.Delete(BackupFilenameBase + ".jzp_w")
            Catch ex2 As Exception

            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Returns the text of the last line that starts with &lt;DBServer&gt; after trimming, with
    ''' both tags removed; "&lt;DBServer&gt;SRV01&lt;/DBServer&gt;" gives "SRV01". Returns an empty
    ''' string when the file or the tag is absent.
    ''' </summary>
    Private Function read_ServerName() As String
        Dim sr As System.IO.StreamReader
        Dim inbuf As String
        Dim serverName As String = ""

        If File.Exists(Application.StartupPath + "\" + Config_Jbox_FileName) = True Then
            sr = System.IO.File.OpenText(Application.StartupPath + "\" + Config_Jbox_FileName)

            While (sr.Peek() >= 0)
                inbuf = sr.ReadLine()
                ' The length test applies to the raw line before trimming, so lines of 12
                ' characters or fewer are skipped.
                If inbuf.Length > 12 Then
                    inbuf = inbuf.Trim()

                    If Mid(inbuf, 1, "<DBServer>".Length) = "<DBServer>" Then
                        serverName = inbuf.Replace("<DBServer>", "").Replace("</DBServer>", "")
                    End If
                End If
            End While
            sr.Close()
        End If

        Return serverName
    End Function

    ''' <summary>
    ''' Uses SQL authentication with a 5-second connect timeout. An empty result tells Form1_Load to
    ''' skip the backup.
    ''' </summary>
    Private Function DbConnectionString() As String
        Dim sn As String = read_ServerName()

        If sn.Length > 0 Then
            Return "user id=jboxv2;password=<db-password>;server=" + sn + ";Trusted_Connection=no;database=jboxv2;connection timeout=5"
        Else
            Return ""
        End If

    End Function

    Dim bColseFlag As Boolean

    ''' <summary>
    ''' The whole backup runs synchronously inside Load. Disposing the form afterwards ends
    ''' Application.Run, so the process exits after one pass.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bColseFlag = False
        Init_fin = True
        If exec_err Then
            Me.Dispose()
            Return
        End If

        DB_Sql_Cons = DbConnectionString()
        If DB_Sql_Cons.Length > 0 Then
            Auto_DbBackup()
        End If

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Unless WndProc has seen a session-end query, closing is cancelled and the form is minimized
    ''' and hidden from the taskbar.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bColseFlag = False Then
            Me.WindowState = FormWindowState.Minimized
            'フォームのタスクバーへの表示をやめる
            Me.ShowInTaskbar = False
            'フォームの閉じるボタンを押した時終了しない
            e.Cancel = True
        End If

    End Sub

    'フォームが閉じる時
    Private Shared WM_QUERYENDSESSION As Integer = 17
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message 17 is WM_QUERYENDSESSION. Setting the flag lets the following Closing event go
        ' through, so this form does not hold up a Windows logoff or shutdown.
        If m.Msg = WM_QUERYENDSESSION Then
            ' true なら windows は OS を閉じることができる
            bColseFlag = True

        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Both menu items restore the window from its minimized state.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.WindowState = FormWindowState.Normal '元の大きさに戻す
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.WindowState = FormWindowState.Normal '元の大きさに戻す
    End Sub
End Class

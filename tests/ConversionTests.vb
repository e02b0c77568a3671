Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

' Data conversion [713] (V5R1) and [714] (V4.5) as the screens run them: the screen on a form, its
' start button clicked, the helper programs started from a folder of their own (the screen's
' ApplicationPath and StartupPath), each message box answered with its first button and kept.
Public Class ConversionTests

    ''' <summary>
    ''' Calls unshare from the C library. It returns 0 when the calling thread has been moved into
    ''' the requested new namespaces and -1 when it has not. OnLocalServer uses that result to tell
    ''' whether an isolated network was made.
    ''' </summary>
    <DllImport("libc")> Private Shared Function unshare(ByVal flags As Integer) As Integer
    End Function

    ' [713]'s helpers connect to server (local), port 1433: job runs on a thread in a network
    ' namespace of its own (CLONE_NEWNET, as root), where the SQL stand-in takes port 1433; the
    ' programs the thread starts are in that namespace too. Where no namespace may be made, the
    ' stand-in takes port 1433 of this machine.
    Private Shared Sub OnLocalServer(ByVal job As Action(Of SqlStandIn))
        ' The job runs on another thread. Any exception it throws is captured here together with
        ' its stack trace. The calling thread rethrows it after Join, so a failed assertion inside
        ' job still fails the test.
        Dim err As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        ' A thread of its own is needed because unshare changes only the calling thread's
        ' namespace. Calling it on the test runner's thread would leave that thread, and any later
        ' test run on it, inside the new network.
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              If unshare(&H40000000) = 0 Then Process.Start("ip", "link set lo up").WaitForExit()
                                              Using srv As New SqlStandIn(1433)
                                                  job(srv)
                                              End Using
                                          Catch ex As Exception
                                              err = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                          End Try
                                      End Sub)
        ' The job shows a WinForms screen and answers its message boxes through Run. WinForms
        ' needs a single-threaded apartment for that, so the apartment is set before Start.
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start() : t.Join()
        If err IsNot Nothing Then err.Throw()
    End Sub

    ' A folder bin with the programs named, as the screens' ApplicationPath; JBOXLogin.conf names server.
    Private Shared Function Programs(ByVal server As String, ByVal ParamArray names() As String) As String
        ' Each call makes a new folder named "cv" plus a GUID under the temp folder, with "bin"
        ' inside it. Tests delete the parent with Path.GetDirectoryName(bin). That also removes
        ' anything written beside bin, such as the zip and .dat in ConvertsV5R1Backup713.
        Dim bin As String = Path.Combine(Path.GetTempPath(), "cv" & Guid.NewGuid().ToString("N"), "bin")
        Directory.CreateDirectory(bin)
        ' Copies the helpers the test names, plus the libraries every run here gets. The
        ' "ICSharpCode" entry is passed as it stands among the full file names.
        BackupCopyTests.CopyPrograms(bin, names.Concat({"JboxV5R2Lib.dll", "CvIME.dll", "SearchKeyNormalizer.dll", "ICSharpCode"}).ToArray())
        ' The login configuration holds a single DBServer element. The helper programs started
        ' from bin find their server there.
        File.WriteAllText(Path.Combine(bin, "JBOXLogin.conf"), "<DBServer>" & server & "</DBServer>" & vbCrLf)
        ' ConfigVarInit runs before the assignments that follow. That way the server values set
        ' below are the ones in place when the screens and helpers run.
        ConfigVarInit()
        ' The server is set in both ConfigVar and the DB_Sql_Con_* globals, and the database name
        ' is left empty. DB_Sql_Cons is then built only after these are set.
        ConfigVar.dbServer = server : DB_Sql_Con_Sv = server : DB_Sql_Con_Db = ""
        DB_Sql_Cons = DbConnectionString()
        ' ApplicationPath gets a trailing backslash, so it is the bin folder written as a path
        ' prefix.
        SystemVarStruct.ApplicationPath = bin & "\"
        ' MONO_PATH is process-wide and is inherited by the helpers started from bin. Each test
        ' sets it back to Nothing only at its own end, and only when it reaches that end.
        Environment.SetEnvironmentVariable("MONO_PATH", bin)   ' as README's start line has it
        Return bin
    End Function

    ' Shows screen s on a form as MenuTop does, sets its file box to file and clicks its start button;
    ' returns the texts of the message boxes shown.
    Private Shared Function Run(ByVal s As UserControl, ByVal fileBox As String, ByVal file As String) As List(Of String)
        ' These flags reach private instance members. The screen's controls and the message box's
        ' text field are found with them.
        Const bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' said keeps the message texts in the order they were first seen. seen makes sure each
        ' dialog is recorded and answered once, even though the timer can tick again before a
        ' clicked dialog has closed.
        Dim said As New List(Of String), seen As New HashSet(Of Form)
        Using f As New Form With {.Size = New Size(1100, 800)}, tm As New Timer With {.Interval = 300}
            ' A new UserControl is put in SystemVarStruct.MenuTopForm before the screen is shown,
            ' so the screen finds one set while it runs.
            SystemVarStruct.MenuTopForm = New UserControl
            ' DoEvents lets the form finish showing and laying out the screen before the file box
            ' is filled and the button is clicked.
            f.Controls.Add(s) : f.Show() : Application.DoEvents()
            ' The WinForms timer ticks on this thread. That thread is blocked in the click, so
            ' ticks arrive through the message loops of the modal boxes the screen opens. Any open
            ' form with a private msgbox_text field is taken as a message box. Forms without that
            ' field, like f, are skipped.
            AddHandler tm.Tick, Sub()
                                    ' OpenForms is copied with ToList first. Clicking a button
                                    ' closes its dialog, and that would change the collection
                                    ' during the loop.
                                    For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        Dim fi = d.GetType().GetField("msgbox_text", bf)
                                        If fi Is Nothing OrElse Not seen.Add(d) Then Continue For
                                        ' "First button" means the first in the dialog's control
                                        ' collection. For the ID check's question in
                                        ' ConvertsV5R1Backup713, that answer carries the
                                        ' conversion on.
                                        said.Add(CStr(fi.GetValue(d))) : d.Controls.OfType(Of Button)().First().PerformClick()
                                    Next
                                End Sub
            tm.Start()
            ' The property is looked up whether it is public or not, and its Text is set directly.
            ' A name the screen lacks leaves GetProperty returning Nothing, and the GetValue call
            ' then throws.
            CType(s.GetType().GetProperty(fileBox, bf Or BindingFlags.Public).GetValue(s), Control).Text = file   ' as its file dialog sets it
            ' bt_ConvStart2 is looked up only among non-public properties (bf without Public).
            Dim bt As Button = CType(s.GetType().GetProperty("bt_ConvStart2", bf).GetValue(s), Button)
            ' Calling the protected OnClick raises Click on this thread. The whole conversion,
            ' with every message box the timer answers, runs inside this call before it returns.
            GetType(Control).GetMethod("OnClick", bf).Invoke(bt, {EventArgs.Empty})
        End Using
        ' By this point the timer and form have been disposed. said holds every message text in
        ' order, for the caller to check by index.
        Return said
    End Function

    ''' <summary>
    ''' Reads the query's rows into one string. Columns are joined by "|" and rows by ";", and
    ''' Convert.ToString turns NULL into "". For example, rows (こころ, 9784101010014) and (舞姫, NULL)
    ''' give "こころ|9784101010014;舞姫|".
    ''' </summary>
    Private Shared Function Rows(ByVal srv As SqlStandIn, ByVal sql As String) As String
        ' pooling=false means closing this connection ends its session. No pooled session to
        ' jboxv2 stays open after the check.
        Using c As New SqlConnection(srv.ConnectionString("jboxv2") & ";pooling=false")
            c.Open()
            Dim l As New List(Of String)
            Using r As SqlDataReader = New SqlCommand(sql, c).ExecuteReader()
                While r.Read() : l.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i))))) : End While
            End Using
            Return String.Join(";", l)
        End Using
    End Function

    ' [713] A V5R1 database jbox (the V5R2 tables with the V5R1 columns 024 reads), backed up and
    ' zipped as the V5R1 backup: Sys700_13 unzips it and runs the remover, IxreZo, the loader, the
    ' ID check and JboxV5DbConvR1, reading each one's .res; books, users and loans land in jboxv2.
    <Fact> Public Sub ConvertsV5R1Backup713()
        ' The whole test runs inside OnLocalServer because these helpers connect to "(local)" on
        ' port 1433.
        OnLocalServer(Sub(srv)
                          Dim bin As String = Programs("(local)", "JboxV5DbRemover", "IxreZo", "JboxV5DbLoader", "SQLDMO", "JboxV5DbCompId", "JboxV5DbConvR1")
                          ' jbox is made with the V5R2 tables so that V5R1() can alter and
                          ' recreate them into the V5R1 shape. jboxv2 is the conversion's target.
                          srv.Exec("master", "CREATE DATABASE jboxv2", "CREATE DATABASE jbox")
                          For Each db As String In {"jboxv2", "jbox"}
                              JboxV5R2_MakeTableDB(srv.ConnectionString(db), SoltatroV2R2_DbDef.TblSqlDef)
                          Next
                          ' The target gets library L1, so the ID check has a current library to
                          ' name in its question.
                          srv.Exec("jboxv2", "INSERT INTO m13_library (m13_code,m13_name) VALUES ('L1',N'テスト図書館')")
                          srv.Exec("jbox", V5R1())
                          Dim zip As String = Path.Combine(bin, "..", "v5r1.zip")
                          ' Pooled connections from the steps above are closed first. Otherwise an
                          ' open session on jbox could stand in the way of the backup and the DROP
                          ' DATABASE that follow.
                          SqlConnection.ClearAllPools()
                          ' The backup goes to "<zip>.dat" beside bin, and jbox is then dropped.
                          ' The screen's chain therefore has to bring the database back from the
                          ' zip.
                          srv.Exec("master", "BACKUP DATABASE jbox TO DISK = '" & zip & ".dat'", "DROP DATABASE jbox")
                          Dim s As New Sys700_13
                          Using z As New ZipOutputStream(File.Create(zip))
                              ' The zip password is read from a private field of the same
                              ' Sys700_13 instance that Run drives. The archive is then written
                              ' with the password that instance holds.
                              z.Password = CStr(GetType(Sys700_13).GetField("JboxV1_PassWord", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(s))
                              ' The archive holds a single entry, JboxV1Temp.dat, whose content is
                              ' the whole backup file.
                              z.PutNextEntry(New ZipEntry("JboxV1Temp.dat"))
                              Dim b() As Byte = File.ReadAllBytes(zip & ".dat") : z.Write(b, 0, b.Length)
                          End Using
                          ' RsPath is set after the zip is written. It must point at bin before
                          ' Run, since the screen reads each helper's .res from that folder.
                          GetType(Sys700_13).GetField("RsPath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, bin)   ' the screen's StartupPath

                          ' The backup has no library row: the ID check asks before converting over library L1 (Yes).
                          Dim said = Run(s, "JboxV5R1_Filename", zip)
                          ' said(0) is the ID check's question. It names the library added to
                          ' jboxv2 above, and the timer answered it with the first button.
                          Assert.Contains("現在のデータベース「L1：テスト図書館」に上書き変換しますか？", said(0))
                          Assert.Equal("データ変換か完了しました。", said(1))
                          ' The conversion helper's result file in bin holds 0.
                          Assert.Equal("0", File.ReadAllText(Path.Combine(bin, "JboxV1Conv.res")).Trim())
                          ' K0001's 10-digit ISBN comes out in 13-digit form. K0002's empty ISBN
                          ' stays empty, which shows as nothing after the "|".
                          Assert.Equal("こころ|9784101010014;舞姫|", Rows(srv, "SELECT j23_bname,j23_isbn13 FROM j23_book1 ORDER BY j23_code"))
                          ' The V5R1 names hold a half-width space. The converted names hold a
                          ' full-width space.
                          Assert.Equal("1001|山田　花子;1002|鈴木　一郎", Rows(srv, "SELECT m22_code,m22_name FROM m22_user ORDER BY m22_code"))
                          ' The loan keeps its code, its user code and its copy code from the V5R1
                          ' rows.
                          Assert.Equal("1|1001|000001", Rows(srv, "SELECT d01_code,d01_m22_code,d01_m30_code FROM d01_lend"))
                          ' Cleanup is not in a Finally. A failed assertion above leaves the
                          ' folder and MONO_PATH as they were.
                          Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
                      End Sub)
    End Sub

    ' [713] A backup whose entry is damaged (its data no longer matches its CRC) is reported as a failed
    ' extraction, and the screen is usable again.
    <Fact> Public Sub DamagedBackupReportsExtractionFailure713()
        OnLocalServer(Sub(srv)
                          ' Only the remover and SQLDMO are copied. The expected message shows the
                          ' run stops at extraction.
                          Dim bin As String = Programs("(local)", "JboxV5DbRemover", "SQLDMO")
                          srv.Exec("master", "CREATE DATABASE jboxv2")
                          JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2"), SoltatroV2R2_DbDef.TblSqlDef)
                          Dim zip As String = Path.Combine(bin, "..", "v5r1.zip")
                          ' These are the entry's bytes before damage. The CRC below is computed
                          ' from them and written into the entry.
                          Dim data() As Byte = Text.Encoding.ASCII.GetBytes("JBOXV5R1-BACKUP-DATA")
                          Dim crc As New ICSharpCode.SharpZipLib.Checksum.Crc32()
                          crc.Update(data)
                          Using z As New ZipOutputStream(File.Create(zip))
                              ' A Stored entry keeps the bytes uncompressed, so the text can be
                              ' found in the archive file. Size and Crc describe the undamaged
                              ' data.
                              z.PutNextEntry(New ZipEntry("JboxV1Temp.dat") With {.CompressionMethod = CompressionMethod.Stored, .Size = data.Length, .Crc = crc.Value})
                              z.Write(data, 0, data.Length)
                          End Using
                          Dim b() As Byte = File.ReadAllBytes(zip)
                          ' ASCII decoding gives one character per byte, so the string index is
                          ' the byte offset. The entry name has no "BACKUP", so the first match is
                          ' inside the data.
                          Dim at As Integer = New Text.ASCIIEncoding().GetString(b).IndexOf("BACKUP")
                          ' Changing one byte of the data leaves the CRC recorded for the
                          ' undamaged bytes in place. Reading the entry then fails its check.
                          b(at) = AscW("X"c) : File.WriteAllBytes(zip, b)
                          Dim s As New Sys700_13
                          GetType(Sys700_13).GetField("RsPath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, bin)
                          Dim said = Run(s, "JboxV5R1_Filename", zip)
                          ' The single expected element shows the extraction failure is the only
                          ' message shown.
                          Assert.Equal({"バックアップファイルの展開に失敗しました。"}, said)
                          Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
                      End Sub)
    End Sub

    ' [714] Sys700_14 starts DorlaRa with "ConvertV45 <folder of the chosen tsdb.mdb> <grade> <history>" and
    ' reads the code it leaves in DbPath\JboxAcConv.res (DbPath: jboxv2's folder, which both look up).
    ' The conversion stops where it opens the Access files: Mono has no OleDb (its OleDbConnection
    ' throws), so DorlaRa runs here with a result code given (its sixth-argument form) and skips it.
    <Fact> Public Sub V45ConverterLeavesResultForScreen714()
        Using srv As New SqlStandIn()
            Dim bin As String = Programs("127.0.0.1," & srv.Port, "DorlaRa")
            srv.Exec("master", "CREATE DATABASE jboxv2")
            ' The 5 right after ConvertV45 is the result code DorlaRa is given to report.
            Using p As Process = BackupCopyTests.StartProgram(bin, "DorlaRa.exe", "ConvertV45 5 """ & bin & """ 3 1")
                ' WaitForExit returns False if DorlaRa is still running after 60 seconds, which
                ' fails the test.
                Assert.True(p.WaitForExit(60000))
                ' The code given on the command line comes back as the exit code as well.
                Assert.Equal(5, p.ExitCode)
            End Using
            ' GetJboxV5R2_DbPath is the lookup the comment above says DorlaRa shares. The test
            ' reads the result file from the folder it returns.
            Assert.Equal("5", File.ReadAllText(JboxV5R2_Lib.GetJboxV5R2_DbPath() & "\JboxAcConv.res").Trim())
            Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
        End Using
    End Sub

    ' [713] with 著者名のみ取り込む: JboxV5DbConvR1w adds the old authors of books already in jboxv2,
    ' with search keys made as the rest of the program makes them (！ and ＞ dropped).
    <Fact> Public Sub AuthorsOnlyKeysDropMarks713()
        OnLocalServer(Sub(srv)
                          Dim bin As String = Programs("(local)", "JboxV5DbConvR1w")
                          srv.Exec("master", "CREATE DATABASE jboxv2", "CREATE DATABASE jbox")
                          JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2"), SoltatroV2R2_DbDef.TblSqlDef)
                          ' The target already has book 1 with ksno K0001, matching the m24_code
                          ' of the old author row. Writer division 1 exists too.
                          srv.Exec("jboxv2", "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (1,N'著')", "INSERT INTO j23_book1 (j23_code,j23_ksno_code) VALUES (1,'K0001')")
                          ' Only the m24_bookwriter table is taken from the V5R1 script. First
                          ' throws if no statement starts that way.
                          srv.Exec("jbox", V5R1().First(Function(q) q.StartsWith("CREATE TABLE m24_bookwriter")),
                                   "INSERT INTO m24_bookwriter (m24_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code) VALUES ('K0001',1,N'ヤマダ！タロウ＞',N'ヤマダ タロウ',1)")
                          ' The helper is started directly with its ConvertV5R1w argument, without
                          ' the screen.
                          Using p As Process = BackupCopyTests.StartProgram(bin, "JboxV5DbConvR1w.exe", "ConvertV5R1w")
                              Assert.True(p.WaitForExit(60000))
                          End Using
                          Assert.Equal("0", File.ReadAllText(Path.Combine(bin, "JboxV1Conv.res")).Trim())
                          ' The old row is joined to book 1 through K0001. The key has neither ！
                          ' nor ＞, giving ヤマダタロウ.
                          Assert.Equal("1|ヤマダタロウ", Rows(srv, "SELECT m24_j23_code,m24_m25_namekey FROM m24_bookwriter"))
                          Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
                      End Sub)
    End Sub

    ' [713] The loader given a file that is no backup reports 17 (the screen's 復元に失敗 [ステータス：17]).
    <Fact> Public Sub LoaderReportsBadBackup713()
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            Dim t As Type = GetType(JboxV5DbLoader), bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            ' The loader is made without running its constructor. Every member RestoreV5R1 needs
            ' is then set by hand below.
            Dim job As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
            ' l_status gets a Label of its own, since the uninitialized object has none.
            t.GetProperty("l_status", bf).SetValue(job, New Label())
            Dim fields() As Object = {"Sql_Cons_sa1", srv.ConnectionString("jboxv2"), "Sql_Cons_sa2", srv.ConnectionString("jbox"), "DbPath", Path.GetTempPath(),
                                      "DbName", "jbox", "DbFile", "JboxV1Bad.dat", "UsName", "jbox", "UsPass", "pw"}
            ' Step 2 walks the pairs: fields(i) names the field and fields(i + 1) is its value. A
            ' name the loader lacks makes GetField return Nothing, and the call on it throws.
            For i As Integer = 0 To fields.Length - 1 Step 2
                t.GetField(CStr(fields(i)), bf).SetValue(job, fields(i + 1))
            Next
            ' The bad file is written beside the running test program, under the name given in
            ' DbFile. The Finally removes it.
            File.WriteAllText(Path.Combine(Application.StartupPath, "JboxV1Bad.dat"), "not a backup")
            Environment.SetEnvironmentVariable("JBOX_SQL_LOCAL", "127.0.0.1," & srv.Port)
            Try
                ' Invoke returns the method's result boxed, and it is compared with 17.
                Assert.Equal(17, t.GetMethod("RestoreV5R1", bf).Invoke(job, Nothing))
            Finally
                Environment.SetEnvironmentVariable("JBOX_SQL_LOCAL", Nothing)
                File.Delete(Path.Combine(Application.StartupPath, "JboxV1Bad.dat"))
            End Try
        End Using
    End Sub

    ' [714] DorlaRa's six-argument start only reports the code it is given; a code of 0 converts
    ' nothing (it names no Access files) and leaves jboxv2 as it was.
    <Fact> Public Sub V45ConverterWithCodeZeroKeepsData714()
        Using srv As New SqlStandIn()
            ' A database with one user row is used here, so the test can show that code 0 leaves
            ' jboxv2 untouched.
            Dim bin As String = Programs("127.0.0.1," & srv.Port, "DorlaRa")
            srv.Exec("master", "CREATE DATABASE jboxv2")
            JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2"), SoltatroV2R2_DbDef.TblSqlDef)
            srv.Exec("jboxv2", "INSERT INTO m22_user (m22_code,m22_name) VALUES ('1001',N'山田　花子')")
            ' Same form as V45ConverterLeavesResultForScreen714, with 0 as the given code.
            Using p As Process = BackupCopyTests.StartProgram(bin, "DorlaRa.exe", "ConvertV45 0 """ & bin & """ 3 1")
                Assert.True(p.WaitForExit(60000))
            End Using
            ' A given code of 0 leaves -1 in the result file, not 0.
            Assert.Equal("-1", File.ReadAllText(JboxV5R2_Lib.GetJboxV5R2_DbPath() & "\JboxAcConv.res").Trim())
            ' The one user row inserted before the run is still the only row.
            Assert.Equal("1001", Rows(srv, "SELECT m22_code FROM m22_user"))
            Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
        End Using
    End Sub

    ' [714] as the screen starts it: a step that throws (here Mono's OleDb, on the three files) ends
    ' DorlaRa with 5 in its result file, which the screen shows as データ変換中にエラー.
    <Fact> Public Sub V45ConverterReportsFailedRun714()
        Using srv As New SqlStandIn()
            Dim bin As String = Programs("127.0.0.1," & srv.Port, "DorlaRa")
            srv.Exec("master", "CREATE DATABASE jboxv2")
            JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2"), SoltatroV2R2_DbDef.TblSqlDef)
            ' Three empty files carry the names of the V4.5 Access files. DorlaRa then finds them
            ' and goes on to open them.
            For Each f As String In {"tsdb.mdb", "tstr.mdb", "kodb.mdb"} : File.WriteAllText(Path.Combine(bin, f), "") : Next
            ' This start gives no result code after ConvertV45, so DorlaRa runs its conversion
            ' steps.
            Using p As Process = BackupCopyTests.StartProgram(bin, "DorlaRa.exe", "ConvertV45 """ & bin & """ 1 1")
                Dim ended As Boolean = p.WaitForExit(60000)
                ' A run still going after 60 seconds is killed, so the process does not outlive
                ' the test. The assertion that follows then fails it.
                If Not ended Then p.Kill()
                Assert.True(ended)
            End Using
            Assert.Equal("5", File.ReadAllText(JboxV5R2_Lib.GetJboxV5R2_DbPath() & "\JboxAcConv.res").Trim())
            Environment.SetEnvironmentVariable("MONO_PATH", Nothing) : Directory.Delete(Path.GetDirectoryName(bin), True)
        End Using
    End Sub

    ' V5R1 tables and columns as 024 reads them (the V5R2 tables, changed), with two books, two users and a loan.
    Private Shared Function V5R1() As String()
        ' Besides m23_code, m23_book gets one NVARCHAR(200) NULL column per word in the list, each
        ' prefixed "m23_". For example, "isbn" adds ", m23_isbn NVARCHAR(200) NULL".
        Dim s As New List(Of String) From {
            "CREATE TABLE m23_book (m23_code VARCHAR(40) NOT NULL DEFAULT ''" & String.Concat("isbn bname bnamey bnamey2 fname fnamey nname nnamey nname2 nnamey2 nname3 nnamey3 cnote cnotey keyword keywordy onamey note pname pnamey sname snamey pdate page size volume version ndc price rname rnamey".Split(" "c).Select(Function(c) ", m23_" & c & " NVARCHAR(200) NULL")) &
            ", m23_rpage INT NULL, m23_m15_code SMALLINT NOT NULL DEFAULT 0, m23_year INT NULL, m23_pymd DATETIME NULL, m23_instime DATETIME NOT NULL DEFAULT getDate(), m23_updtime DATETIME NOT NULL DEFAULT getDate())",
            "CREATE TABLE m23_book2 (m23_code VARCHAR(40) NOT NULL DEFAULT '')"}
        ' Each string here is one column to add. The loop below prefixes it with "ALTER TABLE ",
        ' giving one statement per string.
        For Each a As String In {"m01_grade ADD m01_age NVARCHAR(40) NULL",
                                 "m17_speciallend ADD m17_normal1 SMALLINT NOT NULL DEFAULT 0",
                                 "m17_speciallend ADD m17_normalnew SMALLINT NOT NULL DEFAULT 0",
                                 "m17_speciallend ADD m17_normal2 SMALLINT NOT NULL DEFAULT 0",
                                 "m17_speciallend ADD m17_temporary1 SMALLINT NOT NULL DEFAULT 0",
                                 "m17_speciallend ADD m17_temporary2 SMALLINT NOT NULL DEFAULT 0",
                                 "m17_speciallend ADD m17_extension SMALLINT NOT NULL DEFAULT 0",
                                 "m19_commend ADD m19_name NVARCHAR(100) NULL",
                                 "m20_keyword ADD m20_code VARCHAR(40) NOT NULL DEFAULT ''",
                                 "m27_item ADD m27_code VARCHAR(40) NOT NULL DEFAULT ''",
                                 "m27_item ADD m27_fbnamey NVARCHAR(200) NULL",
                                 "m13_library ADD m13_m12_segmentcode INT NULL",
                                 "m13_library ADD m13_seq INT NULL",
                                 "m13_library ADD m13_calculateflg VARCHAR(1) NULL",
                                 "m13_library ADD m13_takebokk SMALLINT NOT NULL DEFAULT 0",
                                 "m13_library ADD m13_comdown1 NVARCHAR(100) NULL",
                                 "m13_library ADD m13_comdown2 NVARCHAR(100) NULL",
                                 "m13_library ADD m13_userflg1 SMALLINT NOT NULL DEFAULT 0",
                                 "d02_return ADD d02_d03_code BIGINT NULL"}
            s.Add("ALTER TABLE " & a)
        Next
        ' For i from 1 to 10, this adds m13_leftmargin01 through m13_leftmargin10. For i from 2 to
        ' 10 it adds m13_userfflg2 through m13_userfflg10, so the loop adds 19 columns in all.
        For i As Integer = 1 To 10
            If i > 1 Then s.Add("ALTER TABLE m13_library ADD m13_userfflg" & i & " VARCHAR(1) NULL")
            ' The "00" format pads to two digits: 1 gives "01" and 10 gives "10".
            s.Add("ALTER TABLE m13_library ADD m13_leftmargin" & i.ToString("00") & " MONEY NULL")
        Next
        ' These tables are dropped and made again in the V5R1 shape. The two books, two users and
        ' the loan are then inserted into those shapes.
        s.AddRange({"DROP TABLE m14_authuser",
                    "CREATE TABLE m14_authuser (m14_code SMALLINT NOT NULL, m14_name NVARCHAR(20) NULL, m14_groupflg CHAR(1) NOT NULL DEFAULT '0', m14_sumflg CHAR(1) NOT NULL DEFAULT '0', m14_instime DATETIME NOT NULL DEFAULT getDate(), m14_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "DROP TABLE m15_media",
                    "CREATE TABLE m15_media (m15_code SMALLINT NOT NULL, m15_name NVARCHAR(10) NULL, m15_invalidflg CHAR(1) NOT NULL DEFAULT '0', m15_instime DATETIME NOT NULL DEFAULT getDate(), m15_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "DROP TABLE m22_user",
                    "CREATE TABLE m22_user (m22_code VARCHAR(20) NOT NULL, m22_m14_code SMALLINT NOT NULL DEFAULT 0, m22_m01_code SMALLINT NOT NULL DEFAULT 0, m22_m02_code SMALLINT NOT NULL DEFAULT 0, m22_number SMALLINT NULL, m22_sex CHAR(1) NOT NULL DEFAULT '0', m22_name NVARCHAR(40) NULL, m22_namey NVARCHAR(40) NULL, m22_validflg CHAR(1) NOT NULL DEFAULT '1', m22_graduationflg CHAR(1) NOT NULL DEFAULT '0', m22_info NVARCHAR(200) NULL, m22_instime DATETIME NOT NULL DEFAULT getDate(), m22_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "DROP TABLE m36_writerdiv",
                    "CREATE TABLE m36_writerdiv (m36_code SMALLINT NOT NULL, m36_name NVARCHAR(10) NULL)",
                    "DROP TABLE m24_bookwriter",
                    "CREATE TABLE m24_bookwriter (m24_code VARCHAR(40) NOT NULL, m24_line SMALLINT NOT NULL DEFAULT 0, m24_m25_name NVARCHAR(200) NULL, m24_m25_namey NVARCHAR(200) NULL, m24_m36_code SMALLINT NOT NULL DEFAULT 0, m24_instime DATETIME NOT NULL DEFAULT getDate(), m24_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "DROP TABLE m30_collection",
                    "CREATE TABLE m30_collection (m30_code VARCHAR(20) NOT NULL, m30_m23_code VARCHAR(40) NOT NULL, m30_ownflg CHAR(1) NOT NULL DEFAULT '1', m30_closeflg CHAR(1) NOT NULL DEFAULT '0', m30_stopflg CHAR(1) NOT NULL DEFAULT '0', m30_furnishingsflg CHAR(1) NOT NULL DEFAULT '0', m30_taxflg CHAR(1) NOT NULL DEFAULT '0', m30_m05_code SMALLINT NULL, m30_m31_code SMALLINT NULL, m30_ndc VARCHAR(20) NULL, m30_receiveday DATETIME NULL, m30_m03_code SMALLINT NULL, m30_m04_code SMALLINT NULL, m30_m37_code SMALLINT NULL, m30_price INT NULL, m30_furnishings NVARCHAR(20) NULL, m30_pdate VARCHAR(10) NULL, m30_version NVARCHAR(50) NULL, m30_another NVARCHAR(4) NULL, m30_writermarc NVARCHAR(10) NULL, m30_libmarc NVARCHAR(10) NULL, m30_volmarc NVARCHAR(10) NULL, m30_info NVARCHAR(200) NULL, m30_status SMALLINT NOT NULL DEFAULT 0, m30_repairflg CHAR(1) NOT NULL DEFAULT '0', m30_exhibitionflg CHAR(1) NOT NULL DEFAULT '0', m30_exhibition1 SMALLINT NULL, m30_exhibition2 SMALLINT NULL, m30_valid CHAR(1) NOT NULL DEFAULT '1', m30_newbookday DATETIME NULL, m30_unknownflg CHAR(1) NOT NULL DEFAULT '0', m30_unknownday DATETIME NULL, m30_lossday DATETIME NULL, m30_m22_code VARCHAR(20) NULL, m30_remove SMALLINT NULL, m30_removeday DATETIME NULL, m30_askmarc NVARCHAR(40) NULL, m30_instime DATETIME NOT NULL DEFAULT getDate(), m30_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "DROP TABLE d01_lend",
                    "CREATE TABLE d01_lend (d01_code BIGINT NOT NULL, d01_m22_code VARCHAR(20) NULL, d01_m30_code VARCHAR(20) NOT NULL, d01_lendday DATETIME NOT NULL, d01_planday DATETIME NOT NULL, d01_delayday DATETIME NOT NULL, d01_lendflg CHAR(1) NOT NULL DEFAULT '1', d01_d03_code BIGINT NULL, d01_d02_code BIGINT NULL, d01_extension SMALLINT NOT NULL DEFAULT 0, d01_m01_code SMALLINT NOT NULL DEFAULT 0, d01_m02_code SMALLINT NOT NULL DEFAULT 0, d01_sex CHAR(1) NOT NULL DEFAULT '0', d01_instime DATETIME NOT NULL DEFAULT getDate(), d01_updtime DATETIME NOT NULL DEFAULT getDate())",
                    "INSERT INTO m14_authuser (m14_code,m14_name) VALUES (1,N'児童')",
                    "INSERT INTO m15_media (m15_code,m15_name) VALUES (1,N'図書')",
                    "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (1,N'著')",
                    "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (2,N'訳')",
                    "INSERT INTO m22_user (m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_name,m22_namey) VALUES ('1001',1,1,1,5,N'山田 花子',N'ヤマダ ハナコ')",
                    "INSERT INTO m22_user (m22_code,m22_m14_code,m22_m01_code,m22_m02_code,m22_number,m22_name,m22_namey) VALUES ('1002',1,1,1,6,N'鈴木 一郎',N'スズキ イチロウ')",
                    "INSERT INTO m23_book (m23_code,m23_isbn,m23_bname,m23_bnamey,m23_pname,m23_ndc,m23_m15_code,m23_year) VALUES ('K0001','4101010013',N'こころ',N'ココロ',N'新潮社','913',1,2004)",
                    "INSERT INTO m23_book (m23_code,m23_isbn,m23_bname,m23_bnamey,m23_pname,m23_ndc,m23_m15_code) VALUES ('K0002','',N'舞姫',N'マイヒメ',N'岩波書店','913',1)",
                    "INSERT INTO m23_book2 (m23_code) VALUES ('K0001')",
                    "INSERT INTO m23_book2 (m23_code) VALUES ('K0002')",
                    "INSERT INTO m24_bookwriter (m24_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code) VALUES ('K0001',1,N'夏目 漱石',N'ナツメ ソウセキ',1)",
                    "INSERT INTO m24_bookwriter (m24_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code) VALUES ('K0002',1,N'森 鴎外',N'モリ オウガイ',1)",
                    "INSERT INTO m30_collection (m30_code,m30_m23_code,m30_ndc,m30_price) VALUES ('000001','K0001','913',500)",
                    "INSERT INTO m30_collection (m30_code,m30_m23_code,m30_ndc,m30_price) VALUES ('000002','K0002','913',600)",
                    "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_lendday,d01_planday,d01_delayday,d01_m01_code,d01_m02_code) VALUES (1,'1001','000001','2026/12/01','2026/12/15','2026/12/15',1,1)"})
        ' The statements are returned in order. The alterations assume the V5R2 tables are already
        ' in the database they run against.
        Return s.ToArray()
    End Function

End Class

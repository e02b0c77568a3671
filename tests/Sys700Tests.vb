Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit

' System screens Sys700 [701]-[717] (003, 060), opened as MenuTop opens them, on a fresh database in
' the SQL stand-in. Roles 1 (管理者, logged in) and 5 (司書); users U1/U2; loans 1 and 2 of last year,
' 3 of this month (open); returns of loans 1 and 2; reservations 1 (last year) and 2 (this month).
Public Class Sys700Tests

    ''' <summary>
    ''' Parent folder of the start-up folder. The sound tests put a "sound" folder here, and Leaves
    ''' removes it under the relative name "..\sound", which resolves to the same place.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetDirectoryName(Application.StartupPath)
    ''' <summary>
    ''' One year before today, as yyyy/MM/dd text. In a custom format "/" is the current culture's
    ''' date separator. Loans 1 and 2, their returns and reservation 1 are dated this way, so
    ''' DeleteLoanRecords711's range (two years back to six months back) takes them.
    ''' </summary>
    Private Shared ReadOnly Old As String = Today.AddYears(-1).ToString("yyyy/MM/dd")
    ''' <summary>
    ''' Today's date, formatted the same way. Loan 3 and reservation 2 are dated this way, so they
    ''' fall after that deletion range and stay.
    ''' </summary>
    Private Shared ReadOnly Now1 As String = Today.ToString("yyyy/MM/dd")

    ''' <summary>
    ''' Gives each test its own fresh database. It creates jboxv2 in master, creates every table
    ''' from TblSqlDef, inserts the seed rows, opens a connection, loads the system values, logs in
    ''' as role 1, and then runs job inside Leaves. The order matters: the database must exist
    ''' before the tables are made, and ConfigVarInit must come before dbServer is set, or the reset
    ''' would wipe the address.
    ''' </summary>
    Private Shared Sub WithDb(ByVal job As Action(Of SqlStandIn, SqlConnection))
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            ConfigVarInit()
            ConfigVar.dbServer = "127.0.0.1," & srv.Port : DB_Sql_Con_Sv = ConfigVar.dbServer : DB_Sql_Con_Db = ""
            ' Builds the connection string that the screens read from the global DB_Sql_Cons.
            ' Tests that change it later (pooling off, a server that cannot be reached) change
            ' this same global.
            DB_Sql_Cons = DbConnectionStringServer(ConfigVar.dbServer, "", False, 5)
            ' The tables have to exist before the seed inserts below run.
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            ' Seed rows. There is a version row, library L1 with password PW, roles 1 and 5 whose
            ' passwords are their own codes, and menu division 7 with menus 1 and 2, both granted
            ' to role 1. Users U1 and U2 are added with no loans yet.
            Dim s As New List(Of String) From {
                "INSERT INTO s00_version (k,v,m,r) VALUES ('DA',5,2,0)",
                "INSERT INTO m13_library (m13_code,m13_password,m13_name) VALUES ('L1','PW',N'テスト図書館')",
                "INSERT INTO m18_authoperate (m18_code,m18_name,m18_password,m18_menu07) VALUES (1,N'管理者','1',1)",
                "INSERT INTO m18_authoperate (m18_code,m18_name,m18_password,m18_menu07) VALUES (5,N'司書','5',1)",
                "INSERT INTO m40_menudiv (m40_code,m40_name) VALUES (7,N'システム管理')",
                "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES (7,1,N'図書館マスタ設定')",
                "INSERT INTO m41_menu (m41_m40_code,m41_code,m41_name) VALUES (7,2,N'操作権限マスタ')",
                "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,1,1)",
                "INSERT INTO m42_opemenu (m42_m18_code,m42_m40_code,m42_m41_code,m42_validflg) VALUES (1,7,2,1)",
                "INSERT INTO m22_user (m22_code,m22_name) VALUES ('U1',N'山田花子')",
                "INSERT INTO m22_user (m22_code,m22_name) VALUES ('U2',N'佐藤太郎')"}
            ' Each triple is loan code, loan day and return code, where "0" means not returned.
            ' For example, {"1", Old, "1"} gives loan 1 for U1 on book "000001", dated Old,
            ' pointing to return 1. {"3", Now1, "0"} gives the open loan 3 for book "000003".
            For Each l As String() In {New String() {"1", Old, "1"}, New String() {"2", Old, "2"}, New String() {"3", Now1, "0"}}
                s.Add("INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_lendday,d01_d02_code) VALUES (" & l(0) & ",'U1','00000" & l(0) & "','" & l(1) & "'," & l(2) & ")")
                ' A return row is written only when the return code is not "0". It reuses the loan
                ' code and date, so loan n and return n point at each other.
                If l(2) <> "0" Then s.Add("INSERT INTO d02_return (d02_code,d02_m22_code,d02_m30_code,d02_returnday,d02_d01_code) VALUES (" & l(2) & ",'U1','00000" & l(0) & "','" & l(1) & "'," & l(0) & ")")
            Next
            ' Both reservations belong to U2. Reservation 1 is dated last year, so it falls in the
            ' deletion range; reservation 2 is dated today and must survive.
            s.Add("INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_j23_code,d03_reserveday) VALUES (1,'U2',1,'" & Old & "')")
            s.Add("INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_j23_code,d03_reserveday) VALUES (2,'U2',2,'" & Now1 & "')")
            ' Every seed statement goes to jboxv2 in one call, after the tables exist.
            srv.Exec("jboxv2", s.ToArray())
            Using cn As New SqlConnection(DB_Sql_Cons)
                cn.Open()
                ' Reads the system values only after seeding, so it sees the library row and the
                ' version row.
                Read_SystemValue(cn)
                ' Logs in as role 1, the administrator. Roles702 sets menu_m18_code to 5 for a
                ' while and puts it back, because this value is shared by every test.
                menu_m18_code = 1 : Auth.AuthCheckAutologin(1)
                ' Runs the test inside Leaves, so JBOXLogin.conf and JBOXLunch.conf are deleted
                ' afterwards if they did not exist before the test.
                Leaves(Sub() job(srv, cn), "JBOXLogin.conf", "JBOXLunch.conf")
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Flattens a query result into one string: columns joined with "|" and rows with ";".
    ''' Convert.ToString turns NULL into "". For example, rows (7,7,1) and (7,8,1) give
    ''' "7|7|1;7|8|1", one row of B1 with two NULL columns gives "B1||", and no rows gives "".
    ''' </summary>
    Private Shared Function Value(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Using r = c.ExecuteReader()
                Dim rows As New List(Of String)
                While r.Read() : rows.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i))))) : End While
                Return String.Join(";", rows)
            End Using
        End Using
    End Function

    ' A member of a screen (field, WithEvents control or method) by name.
    Private Shared Function F(ByVal o As Object, ByVal name As String) As Object
        ' Searches public and non-public instance members. A control declared WithEvents is a
        ' property in VB, not a field, so for such names the field lookup finds nothing and the
        ' property lookup below is used.
        Const bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim fi = o.GetType().GetField(name, bf)
        ' If a name is neither a field nor a property, GetProperty returns Nothing and the call
        ' ends the test with a null reference.
        Return If(fi IsNot Nothing, fi.GetValue(o), o.GetType().GetProperty(name, bf).GetValue(o, Nothing))
    End Function
    ''' <summary>
    ''' Casts the member to Control, so it can only be used for members that hold controls. Arrays
    ''' and plain values go through F instead.
    ''' </summary>
    Private Shared Function C(ByVal o As Object, ByVal name As String) As Control
        Return CType(F(o, name), Control)
    End Function
    ''' <summary>
    ''' Looks only at non-public instance methods, so a public method name is not found. The
    ''' arguments are passed through as they are, and the method's return value (Nothing for a Sub)
    ''' is handed back.
    ''' </summary>
    Private Shared Function Calls(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Function
    ''' <summary>
    ''' Invokes the protected OnClick on any control, not just buttons. It raises Click the way a
    ''' user would, without needing PerformClick.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Shows screen s as MenuTop does (a control on the menu form) and runs the job on it.
    Private Shared Sub OnScreen(ByVal s As Control, ByVal job As Action)
        ' The host form is disposed at the end of Using, and the screen with it. Each test
        ' therefore builds a new screen whenever it wants a fresh load.
        Using f As New Form With {.Size = New Size(1100, 800)}
            ' A new, empty UserControl is put in the shared MenuTopForm slot before the screen is
            ' shown, so the screen finds something there.
            SystemVarStruct.MenuTopForm = New UserControl
            ' DoEvents lets the Load and Shown handlers run, and the first paint happen, before
            ' the job touches the controls.
            f.Controls.Add(s) : f.Show() : Application.DoEvents()
            job()
        End Using
    End Sub

    ' Runs act; each message box it opens is answered with the first of answers left ("OK" when none)
    ' and its text is kept in the list returned; another dialog goes to dialog (form) first.
    Friend Shared Function Dialogs(ByVal act As Action, Optional ByVal dialog As Action(Of Form) = Nothing, Optional ByVal answers As String = "") As List(Of String)
        ' seen records each modal form once, together with the button text chosen for it. said
        ' keeps the message texts in the order they appeared. left is the queue of answers; for
        ' example, "Yes No" answers the first box with Yes and the second with No.
        Dim seen As New Dictionary(Of Form, String), said As New List(Of String), left As New Queue(Of String)(answers.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))
        ' This is the Windows Forms timer, so Tick runs on the UI thread. It still fires while act
        ' is blocked inside a modal dialog, because that dialog's message loop keeps pumping.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' Takes a copy of OpenForms, because forms can open or close while
                                ' the loop runs.
                                For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    ' Skips modeless forms, so the host form from OnScreen is
                                    ' never touched.
                                    If Not d.Modal Then Continue For
                                    ' A modal form with a non-public msgbox_text field is treated
                                    ' as the program's message box. Any other modal form is a
                                    ' dialog.
                                    Dim fi = d.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                    If fi Is Nothing Then
                                        ' The dialog handler runs once per form, through
                                        ' BeginInvoke, so the tick returns first and the handler
                                        ' runs later on the UI thread while the dialog is open.
                                        If Not seen.ContainsKey(d) Then seen.Add(d, "") : d.BeginInvoke(Sub() dialog(d))
                                    ElseIf d.Controls.Count > 0 Then
                                        ' Pressed on each tick until it closes (a press before it shows is lost).
                                        If Not seen.ContainsKey(d) Then seen.Add(d, If(left.Count > 0, left.Dequeue(), "OK")) : said.Add(CStr(fi.GetValue(d)))
                                        ' The answer is matched against the button text with "&"
                                        ' removed, because an ampersand only marks the access key.
                                        ' For example, "&Yes" matches "Yes".
                                        Dim b = d.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = seen(d))
                                        If b IsNot Nothing Then d.BeginInvoke(Sub() b.PerformClick())
                                    End If
                                Next
                            End Sub
        ' The timer starts before act because act may block in a modal dialog until the timer
        ' answers it.
        tm.Start()
        Try
            act()
        Finally
            ' Disposing in Finally stops the timer even when act throws, so it cannot press
            ' buttons during a later test.
            tm.Dispose()
        End Try
        ' Message texts come back in the order the boxes first appeared. Dialogs that are not
        ' message boxes add nothing.
        Return said
    End Function

    <Fact> Public Sub LibraryMaster701()
        WithDb(Sub(srv, cn)
                   ' Colour 3 is pure red and colour 5 is black. The colour dialog below selects
                   ' them by these codes.
                   srv.Exec("jboxv2", "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg2) VALUES (3,N'赤',255,0,0,1)",
                            "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg2) VALUES (5,N'黒',0,0,0,1)")
                   Dim s As New Sys700_01
                   OnScreen(s, Sub()
                                   ' On load the screen shows the seeded library row.
                                   Assert.Equal("L1 テスト図書館", C(s, "i_m13_code").Text & " " & C(s, "i_m13_name").Text)
                                   ' A wrong library password is refused and nothing is saved.
                                   C(s, "i_m13_name").Text = "別の名前" : C(s, "i_m13_password").Text = "PW"
                                   ' Single() also checks that exactly one message box appeared.
                                   Dim said = Dialogs(Sub() Click(C(s, "Sys701Menu01")))
                                   Assert.Contains("正しくありません", said.Single())
                                   Assert.Equal("テスト図書館", Value(cn, "SELECT m13_name FROM m13_library"))
                                   ' Button1 adds the backup and restore menu rows for role 1 (once).
                                   Click(C(s, "Button1")) : Click(C(s, "Button1"))
                                   ' Button1 is clicked twice, but only two rows are expected, so
                                   ' the second click adds nothing. Menus 7 and 8 of division 7
                                   ' are granted to role 1 with valid flag 1.
                                   Assert.Equal("7|7|1;7|8|1", Value(cn, "SELECT m42_m40_code,m42_m41_code,m42_validflg FROM m42_opemenu WHERE m42_m18_code=1 AND m42_m41_code>6 ORDER BY m42_m41_code"))
                                   Assert.Equal("データバックアップ;データリストア", Value(cn, "SELECT m41_name FROM m41_menu WHERE m41_m40_code=7 AND m41_code>6 ORDER BY m41_code"))
                                   ' The bar colours picked in SelectBarColor show on the bar.
                                   Dialogs(Sub() Click(C(s, "b_ChageColor")), Sub(d)
                                                                                 ' Picks back colour 3 and text colour 5 by code,
                                                                                 ' then closes the dialog through its update button.
                                                                                 Calls(d, "SelectBackColor", 3) : Calls(d, "SelectMojiColor", 5) : Click(C(d, "b_update"))
                                                                             End Sub)
                                   Dim bar = C(s, "i_m13_equipflg11")
                                   ' For a colour made from ARGB values, Color.Name is the ARGB
                                   ' hex string. Red (255,0,0) gives ffff0000 and black gives
                                   ' ff000000.
                                   Assert.Equal("赤 ffff0000 ff000000", bar.Text & " " & bar.BackColor.Name & " " & bar.ForeColor.Name)
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub Roles702()
        WithDb(Sub(srv, cn)
                   ' The screen writes "Logout" into this box when the logged-in role is changed,
                   ' as checked below.
                   Dim flag As New TextBox
                   Dim s As New Sys700_02(flag)
                   OnScreen(s, Sub()
                                   ' One label per role row. Before role 2 exists, rows(3) is a
                                   ' free row and opens a new role with the lowest free code, 2.
                                   ' After role 2 is created, the asserts below show that rows(3)
                                   ' selects role 5.
                                   Dim rows = CType(F(s, "UsrdataCd"), Label())
                                   ' A new role 2 with a keypad password "12" and the right to 7/1.
                                   Calls(s, "UsrCode_Click", rows(3), EventArgs.Empty)
                                   Assert.Equal("2", CType(C(s, "i_Code_ComboBox"), ComboBox).Text)
                                   C(s, "i_m18_name").Text = "係"
                                   Dialogs(Sub() Click(C(s, "b_ChgPswd")), Sub(d)
                                                                               ' The two keypad presses plus b_Upd give the
                                                                               ' password "12" that the database check expects.
                                                                               Click(C(d, "b_num02")) : Click(C(d, "b_num03")) : Click(C(d, "b_Upd"))
                                                                           End Sub)
                                   ' The grid is indexed by (menu division, menu), so (7, 1) is
                                   ' menu 1 of division 7.
                                   CType(F(s, "m18_prog_cb"), CheckBox(,))(7, 1).Checked = True
                                   ' Counters: a ticked box is stored as 0, the popup time 0.5 s as 5 (tenths).
                                   CType(F(s, "UsrCntCh"), CheckBox())(1).Checked = True
                                   ' Array positions are one below the column numbers: UsrCntCh(1)
                                   ' is m18_counter02 and UsrCntSl(10) is m18_counter12. Index 2
                                   ' of the time list is stored as 5.
                                   CType(F(s, "UsrCntSl"), ComboBox())(10).SelectedIndex = 2
                                   Calls(s, "CheckModValue")
                                   Dim said = Dialogs(Sub() Click(C(s, "Sys702Menu01")))
                                   ' One save of a new role gives two messages: the create message
                                   ' first, then the modify message.
                                   Assert.Equal({"「係」を新規作成しました。", "「係」を修正しました。"}, said)
                                   ' The role's name and keypad password are stored in the role
                                   ' row.
                                   Assert.Equal("係|12", Value(cn, "SELECT m18_name,m18_password FROM m18_authoperate WHERE m18_code=2"))
                                   ' Only the ticked menu, 7/1, is stored for role 2, with valid
                                   ' flag 1.
                                   Assert.Equal("7|1|1", Value(cn, "SELECT m42_m40_code,m42_m41_code,m42_validflg FROM m42_opemenu WHERE m42_m18_code=2"))
                                   Assert.Equal("0|5", Value(cn, "SELECT m18_counter02,m18_counter12 FROM m18_authoperate WHERE m18_code=2"))
                                   ' Role 1 cannot be deleted nor lose 7/2; the logged-in role cannot be deleted.
                                   Calls(s, "UsrCode_Click", rows(1), EventArgs.Empty)
                                   ' Sys702Menu03 deletes the selected role. For role 1 it is
                                   ' refused with a message.
                                   Assert.Contains("管理者は必須です", Dialogs(Sub() Click(C(s, "Sys702Menu03"))).Single())
                                   CType(F(s, "m18_prog_cb"), CheckBox(,))(7, 2).Checked = False
                                   ' Sys702Menu02 saves. It is refused while role 1 lacks menu
                                   ' 7/2.
                                   Assert.Contains("必須です", Dialogs(Sub() Click(C(s, "Sys702Menu02"))).Single())
                                   ' Role 5 becomes the logged-in role, so deleting it is refused.
                                   ' The shared value is set back to 1 at the end.
                                   menu_m18_code = 5
                                   Calls(s, "UsrCode_Click", rows(3), EventArgs.Empty)
                                   Assert.Contains("ログイン中の権限です", Dialogs(Sub() Click(C(s, "Sys702Menu03"))).Single())
                                   ' Changing one's own role saves it and asks for a logout.
                                   C(s, "i_m18_name").Text = "司書長"
                                   ' Saving the logged-in role's own row both stores it and
                                   ' signals a logout through the flag box.
                                   Dialogs(Sub() Click(C(s, "Sys702Menu02")))
                                   Assert.Equal("司書長", Value(cn, "SELECT m18_name FROM m18_authoperate WHERE m18_code=5"))
                                   Assert.Equal("Logout", flag.Text)
                                   menu_m18_code = 1
                               End Sub)
               End Sub)
    End Sub

    ' Confirms Sys700_08_Check with its own number (or a wrong one first), or cancels it.
    Private Shared Sub Confirm(ByVal d As Form, ByVal wrongFirst As Boolean, ByVal cancel As Boolean)
        ' A one-line If applies to both statements, so a cancel presses bt_can and leaves without
        ' touching the number.
        If cancel Then Click(C(d, "bt_can")) : Return
        ' Likewise, "0" is typed and bt_exec pressed only when wrongFirst is set, so the dialog
        ' shows its wrong-number message first.
        If wrongFirst Then C(d, "i_CheckNum").Text = "0" : Click(C(d, "bt_exec"))
        ' Types the number the dialog itself holds in v_db_overwrite, so the confirmation
        ' succeeds.
        C(d, "i_CheckNum").Text = CStr(F(d, "v_db_overwrite")) : Click(C(d, "bt_exec"))
    End Sub

    <Fact> Public Sub BackupRestore707And708()
        WithDb(Sub(srv, cn)
                   ' A unique folder under the temp path, so runs cannot see each other's backups.
                   Dim dir As String = Path.Combine(Path.GetTempPath(), "bk" & Guid.NewGuid().ToString("N"))
                   Directory.CreateDirectory(dir)
                   Try
                       Dim b As New Sys700_07
                       OnScreen(b, Sub()
                                       C(b, "BackupPath").Text = dir
                                       ' With a fixed file name, the backup is written as
                                       ' jbox_v5r2_bk.jzp in the chosen folder, which is the path
                                       ' checked below.
                                       CType(C(b, "BackupFilenameFixed"), RadioButton).Checked = True
                                       ' The result must be exactly one completion message.
                                       Assert.Equal({"バックアップが完了しました。"}, Dialogs(Sub() Click(C(b, "Sys707Menu01"))))
                                   End Sub)
                       Dim fn As String = Path.Combine(dir, "jbox_v5r2_bk.jzp")
                       Assert.True(File.Exists(fn))
                       ' The database changes; the restore brings it back.
                       srv.Exec("jboxv2", "DELETE FROM m22_user WHERE m22_code='U2'", "UPDATE m13_library SET m13_name=N'変更'")
                       ' Lists the safety folder's files before the restore, so the file the
                       ' restore adds can be picked out by difference.
                       Dim safe As String = GetBackupPath(), before = Directory.GetFiles(safe)
                       Dim r As New Sys700_08
                       OnScreen(r, Sub()
                                       C(r, "BackupFile").Text = fn
                                       ' A wrong number, then cancel: nothing is restored.
                                       Dim said = Dialogs(Sub() Click(C(r, "Sys708Menu07")), Sub(d) Confirm(d, True, False))
                                       Assert.Equal({"確認番号が違います。", "リストアが完了しました"}, said)
                                   End Sub)
                       ' The library name and the deleted user U2 are back as they were in the
                       ' backup.
                       Assert.Equal("テスト図書館", Value(cn, "SELECT m13_name FROM m13_library"))
                       Assert.Equal("U1;U2", Value(cn, "SELECT m22_code FROM m22_user ORDER BY m22_code"))
                       ' The data it replaced was saved first.
                       File.Delete(Directory.GetFiles(safe, "*_rk.jzp").Except(before).Single())
                       ' Cancel, a file that is no backup, and a backup of another version are all refused.
                       Dim other As String = Path.Combine(dir, "other.jzp")
                       ' x.jzp is plain text, not a zip archive.
                       File.WriteAllText(Path.Combine(dir, "x.jzp"), "not a zip")
                       Using zw As New ZipOutputStream(File.Create(other))
                           ' other.jzp is a password-protected zip with a single one-byte entry
                           ' whose name is TblSqlDefVerBase followed by "1".
                           zw.Password = "x" : zw.PutNextEntry(New ZipEntry(SoltatroV2R2_DbDef.TblSqlDefVerBase & "1")) : zw.Write({1}, 0, 1)
                       End Using
                       ' Each file goes through a fresh screen. First the good backup, cancelled
                       ' at the confirmation, then the two files that are not usable backups.
                       For Each t As String In {fn, Path.Combine(dir, "x.jzp"), other}
                           ' The name is changed before every attempt, so any restore would put
                           ' "テスト図書館" back and fail the check at the end of the loop.
                           srv.Exec("jboxv2", "UPDATE m13_library SET m13_name=N'変更'")
                           r = New Sys700_08
                           OnScreen(r, Sub()
                                           C(r, "BackupFile").Text = t
                                           Dim said = Dialogs(Sub() Click(C(r, "Sys708Menu07")), Sub(d) Confirm(d, False, True))
                                           ' Only the last message is compared, because the
                                           ' messages before it differ from one file to another.
                                           Assert.Equal("リストアを中止しました。", said.Last())
                                       End Sub)
                           Assert.Equal("変更", Value(cn, "SELECT m13_name FROM m13_library"))
                       Next
                   Finally
                       ' Runs even when an assert fails, so the temp folder never stays behind.
                       Directory.Delete(dir, True)
                   End Try
               End Sub)
    End Sub

    <Fact> Public Sub DeleteLoanRecords711()
        WithDb(Sub(srv, cn)
                   Dim s As New Sys700_11
                   OnScreen(s, Sub()
                                   ' This range, from two years back to six months back, covers
                                   ' the Old dates but not Now1.
                                   CType(C(s, "i_s_del_startday"), Date_YYYYMMDD).SetDate(Today.AddYears(-2))
                                   CType(C(s, "i_s_del_endday"), Date_YYYYMMDD).SetDate(Today.AddMonths(-6))
                                   C(s, "i_CheckNum").Text = "0"
                                   ' A wrong confirmation number is refused, and the count that
                                   ' follows shows nothing was deleted.
                                   Assert.Contains("確認番号が違います", Dialogs(Sub() Click(C(s, "bt_del_Go"))).Single())
                                   Assert.Equal("3", Value(cn, "SELECT COUNT(*) FROM d01_lend"))
                                   ' Types the number the screen holds in v_deletelog_authnum.
                                   C(s, "i_CheckNum").Text = CStr(F(s, "v_deletelog_authnum"))
                                   Dialogs(Sub() Click(C(s, "bt_del_Go")))
                               End Sub)
                   ' Last year's records go; this month's stay.
                   Assert.Equal("3", Value(cn, "SELECT d01_code FROM d01_lend"))
                   ' Both return rows were dated Old, so the table ends up empty.
                   Assert.Equal("", Value(cn, "SELECT d02_code FROM d02_return"))
                   ' Reservation 1 was dated Old and goes; reservation 2 is dated today and stays.
                   Assert.Equal("2", Value(cn, "SELECT d03_code FROM d03_reserve"))
               End Sub)
    End Sub

    ' [709] The clear routine empties the table it is named, not a fixed one.
    <Fact> Public Sub ClearRoutineEmptiesTheNamedTable709()
        WithDb(Sub(srv, cn)
                   ' The arguments are the connection, the table name and the create statement.
                   ' With a blank create statement, the call only empties d02_return, which held
                   ' two seeded rows.
                   Calls(New Sys700_09, "Sys709Menu_kxx_Clear", cn, "d02_return", "")
                   Assert.Equal("", Value(cn, "SELECT d02_code FROM d02_return"))
               End Sub)
    End Sub

    ' [709] The clear routine gives False when the table it is to create cannot be made.
    <Fact> Public Sub ClearRoutineReportsFailedCreate709()
        ' d02_return already exists from the table definitions, so the given CREATE TABLE cannot
        ' succeed and the routine must return False.
        WithDb(Sub(srv, cn) Assert.False(CBool(Calls(New Sys700_09, "Sys709Menu_kxx_Clear", cn, "k23_book", "CREATE TABLE d02_return (x INT)"))))
    End Sub

    ' [709] The copy check: a row with empty columns is copied with them left NULL.
    <Fact> Public Sub CopyCheckKeepsNulls709()
        WithDb(Sub(srv, cn)
                   ' Both tables have the same columns. The only source row fills m23_code, so the
                   ' other two columns are NULL.
                   srv.Exec("jboxv2", "CREATE TABLE m23_book (m23_code VARCHAR(40), m23_bname NVARCHAR(200) NULL, m23_page INT NULL)",
                            "CREATE TABLE k23_book (m23_code VARCHAR(40), m23_bname NVARCHAR(200) NULL, m23_page INT NULL)",
                            "INSERT INTO m23_book (m23_code) VALUES ('B1')")
                   SystemVarStruct.DB_ServerConnectable = True
                   Dim s As New Sys700_09
                   ' Sys709Menu07 runs the copy check. Its two messages are compared in order.
                   OnScreen(s, Sub() Assert.Equal({"修正中", "A"}, Dialogs(Sub() Click(C(s, "Sys709Menu07")))))
                   ' Value turns NULL into "", so "B1||" means both empty columns arrived as NULL.
                   Assert.Equal("B1||", Value(cn, "SELECT * FROM k23_book"))
               End Sub)
    End Sub

    ' [709] The copy check ends both its sessions when done (no pooling, so the server sees it).
    <Fact> Public Sub CopyCheckClosesConnections709()
        WithDb(Sub(srv, cn)
                   srv.Exec("jboxv2", "CREATE TABLE m23_book (m23_code VARCHAR(40))", "CREATE TABLE k23_book (m23_code VARCHAR(40))")
                   ' With pooling off, closing a connection ends its server session, so the
                   ' session count reflects what the screen closed.
                   SystemVarStruct.DB_ServerConnectable = True : DB_Sql_Cons &= ";pooling=false"
                   ' The session count is taken before the screen opens anything.
                   Dim s As New Sys700_09, n As String = Value(cn, "SELECT count(*) FROM master..sysprocesses")
                   OnScreen(s, Sub() Dialogs(Sub() Click(C(s, "Sys709Menu07"))))
                   ' Gives the server time to drop sessions that have just been closed before
                   ' counting again.
                   Threading.Thread.Sleep(500)
                   Assert.Equal(n, Value(cn, "SELECT count(*) FROM master..sysprocesses"))
               End Sub)
    End Sub

    ' [709] The copy check with the server gone says so and gives its menus back.
    <Fact> Public Sub CopyCheckServerDown709()
        ' This test does not use WithDb. It points the global connection string at port 1 on the
        ' local machine, where the SqlStandIn is not listening.
        DB_Sql_Cons = DbConnectionStringServer("127.0.0.1,1", "", False, 1)
        SystemVarStruct.DB_ServerConnectable = True
        Dim s As New Sys700_09
        OnScreen(s, Sub() Assert.Equal({"E709010:データベース接続に失敗しました", "A"}, Dialogs(Sub() Click(C(s, "Sys709Menu07")))))
        ' After the failure the copy-check menu is enabled again.
        Assert.True(C(s, "Sys709Menu07").Enabled)
    End Sub

    <Fact> Public Sub SystemInformation717()
        Dim s As New Sys700_17
        ' lv1 shows the operating system version string and lv2 the runtime version. No database
        ' is needed.
        Assert.Equal(Environment.OSVersion.ToString(), C(s, "lv1").Text)
        Assert.Equal(Environment.Version.ToString(), C(s, "lv2").Text)
    End Sub

    ' Files the settings screens write beside the program; a test removes those it made.
    Private Shared Sub Leaves(ByVal job As Action, ByVal ParamArray names() As String)
        ' Only names that do not exist yet are recorded, so files or folders that were there
        ' before are never deleted. Relative names such as "..\sound" resolve against the start-up
        ' folder.
        Dim made = names.Select(Function(n) Path.Combine(Application.StartupPath, n)).Where(Function(n) Not File.Exists(n) AndAlso Not Directory.Exists(n)).ToList()
        Try
            job()
        Finally
            For Each n As String In made
                ' An entry may be either a file or a folder, so both cases are checked.
                If File.Exists(n) Then File.Delete(n)
                If Directory.Exists(n) Then Directory.Delete(n, True)
            Next
        End Try
    End Sub

    <Fact> Public Sub StartupSettings705()
        WithDb(Sub(srv, cn)
                   Leaves(Sub()
                              Dim s As New Sys700_05
                              OnScreen(s, Sub()
                                              ' The server answers as a V5R2.0 database; the search lists it.
                                              Assert.Equal({"サーバー接続テストが成功しました。"}, Dialogs(Sub() Click(C(s, "bt_ServerConnect"))))
                                              ' (It searches once it is shown and closes itself; the search is called here should it still be open.)
                                              Dialogs(Sub() Click(C(s, "bt_ServerSearch")), Sub(d) Calls(d, "Sys700_05_SearchServer_Check"))
                                              ' The connected server address must be among the
                                              ' names the search put in the list.
                                              Assert.Contains(ConfigVar.dbServer, CType(C(s, "cb_ServerName"), ComboBox).Items.Cast(Of Object).Select(Function(x) CStr(x)))
                                              ' Auto-login as 司書 with a wrong, then the right password; menu after login and border style.
                                              CType(C(s, "rb_LoginAuto"), RadioButton).Checked = True
                                              CType(C(s, "cb_LoginUser"), ComboBox).Text = "司書"
                                              ' Role 5 was seeded with password "5", so "4" is
                                              ' refused.
                                              C(s, "i_LoginPassword").Text = "4"
                                              Assert.Equal({"自動ログインのパスワードが違います。"}, Dialogs(Sub() Click(C(s, "bt_ConfUpdate"))))
                                              C(s, "i_LoginPassword").Text = "5"
                                              CType(C(s, "cb_LoginMenu"), ComboBox).SelectedIndex = 1
                                              CType(C(s, "rb_FormBorderStyle2"), RadioButton).Checked = True
                                              ' Single() also checks that no other message box
                                              ' appeared.
                                              Assert.Contains("設定ファイルを更新しました", Dialogs(Sub() Click(C(s, "bt_ConfUpdate"))).Single())
                                              ' Sound settings: a sound from ..\sound for "lending OK" goes to line 5 of JboxSound.conf.
                                              Dim snd As String = Path.Combine(Root, "sound")
                                              ' An empty file is enough to be listed as a choice.
                                              ' The sound folder is removed by this test's Leaves.
                                              Directory.CreateDirectory(snd) : File.WriteAllText(Path.Combine(snd, "chime.wav"), "")
                                              Dialogs(Sub() Click(C(s, "bt_SoundSys200_23")), Sub(d)
                                                                                                  CType(C(d, "cb_SoundLendOk"), ComboBox).Text = "chime.wav"
                                                                                                  Click(C(d, "bt_save")) : Click(C(d, "bt_ret"))
                                                                                              End Sub)
                                              ' Index 4 is the fifth line of the file.
                                              Assert.Equal("On chime.wav", File.ReadAllLines(Path.Combine(Application.StartupPath, "JboxSound.conf"))(4))
                                              ' The SQL log flag file follows its box.
                                              Click(C(s, "bt_OpenLogPnl"))
                                              CType(C(s, "cb_LogSys200Sql"), CheckBox).Checked = True
                                              ' Ticking the box creates the flag file at once, and
                                              ' unticking deletes it, with no save button.
                                              Assert.True(File.Exists(Path.Combine(Application.StartupPath, "Debug_Sys200Sql.flg")))
                                              CType(C(s, "cb_LogSys200Sql"), CheckBox).Checked = False
                                              Assert.False(File.Exists(Path.Combine(Application.StartupPath, "Debug_Sys200Sql.flg")))
                                          End Sub)
                              ' Saved and read back.
                              ConfigVarInit() : LoadConfig()
                              ' Auto-login is on for role 5. SelectedIndex 1 of the menu list is
                              ' saved as 2, and the second border style as 2.
                              Assert.Equal("True 5 2 2", ConfigVar.isLogin & " " & ConfigVar.defaultUser & " " & ConfigVar.isMenuShow & " " & ConfigVar.FormBorderStyle)
                          End Sub, "Debug_Sys200Sql.flg", "JboxSound.conf", Path.Combine("..", "sound"))
               End Sub)
    End Sub

    ' [705] shows no auto-login user when none is set, and a server name that no connection string takes is refused.
    <Fact> Public Sub StartupSettings705NoUserBadServer()
        WithDb(Sub(srv, cn)
                   Dim s As New Sys700_05
                   OnScreen(s, Sub()
                                   ' Nothing in the fresh configuration names an auto-login user,
                                   ' so the box stays empty.
                                   Assert.Equal("", CType(C(s, "cb_LoginUser"), ComboBox).Text)
                                   ' A trailing single quote in the server name makes the
                                   ' connection test fail.
                                   C(s, "cb_ServerName").Text = "abc'"
                                   Assert.Equal("サーバー接続テストに失敗しました。", Dialogs(Sub() Click(C(s, "bt_ServerConnect"))).Last())
                               End Sub)
               End Sub)
    End Sub

    ' A sound whose name is more than letters and digits (pi-po.wav) is still chosen when the dialog opens again.
    <Fact> Public Sub SoundSettings705OtherName()
        ' This test needs no database, so it runs without WithDb.
        Dim snd As String = Path.Combine(Root, "sound")
        Leaves(Sub()
                   Directory.CreateDirectory(snd) : File.WriteAllText(Path.Combine(snd, "pi-po.wav"), "")
                   ' The first dialog saves the choice to JboxSound.conf and is then disposed.
                   Using d As New Sys700_05_Sound23
                       d.Show() : CType(C(d, "cb_SoundLendOk"), ComboBox).Text = "pi-po.wav" : Click(C(d, "bt_save"))
                   End Using
                   ' The second dialog is a new instance, so its selection can only come from the
                   ' saved file.
                   Using d As New Sys700_05_Sound23
                       d.Show() : Assert.Equal("pi-po.wav", C(d, "cb_SoundLendOk").Text)
                   End Using
               End Sub, "JboxSound.conf", Path.Combine("..", "sound"))
    End Sub

    <Fact> Public Sub SyncStatus706()
        WithDb(Sub(srv, cn)
                   ' Loan 3 gets sync flag 1 and loans 1 and 2 get 0. The labels then read 3 in
                   ' all, 2 finished and 1 waiting.
                   srv.Exec("jboxv2", "UPDATE d01_lend SET d01_syncflg=(CASE WHEN d01_code=3 THEN 1 ELSE 0 END)")
                   Leaves(Sub()
                              Dim s As New Sys700_06
                              OnScreen(s, Sub()
                                              Assert.Equal("3 2 1", C(s, "l_d01_all").Text & " " & C(s, "l_d01_SyncFin").Text & " " & C(s, "l_d01_SyncWait").Text)
                                              ' Flipping the box works whatever state it starts
                                              ' in, and the file expected below is chosen from the
                                              ' new state.
                                              CType(C(s, "cb_Sync_local"), CheckBox).Checked = Not CType(C(s, "cb_Sync_local"), CheckBox).Checked
                                              Click(C(s, "cb_Sync_local_set"))
                                              Dim onFile As String = If(CType(C(s, "cb_Sync_local"), CheckBox).Checked, "SyncMeOn.conf", "SyncMeOff.conf")
                                              Assert.True(File.Exists(Path.Combine(Application.StartupPath, onFile)))
                                          End Sub)
                          End Sub, "SyncMeOn.conf", "SyncMeOff.conf")
               End Sub)
    End Sub

    <Fact> Public Sub UpdateHistory712()
        Dim s As New Sys700_12
        OnScreen(s, Sub()
                        ' It opens on the newest period; another period replaces the text.
                        Assert.StartsWith("2011/04/04", C(s, "l_rireki").Text)
                        ' Choosing the 2008 period replaces the text rather than adding to it.
                        CType(C(s, "rb_2008"), RadioButton).Checked = True
                        Assert.DoesNotContain("2011/", C(s, "l_rireki").Text)
                    End Sub)
    End Sub

    <Fact> Public Sub StageVersionUp715()
        WithDb(Sub(srv, cn)
                   Dim media As String = Path.Combine(Path.GetTempPath(), "md" & Guid.NewGuid().ToString("N"))
                   ' The media has JboxV101.cab at its top level and JboxV102.cab in
                   ' JboxV5R2Verup. The installed version is written as 100 below.
                   Directory.CreateDirectory(Path.Combine(media, "JboxV5R2Verup"))
                   File.WriteAllText(Path.Combine(media, "JboxV101.cab"), "a")
                   File.WriteAllText(Path.Combine(media, "JboxV5R2Verup", "JboxV102.cab"), "b")
                   ' The trailing backslash is included because ApplicationPath is used as a
                   ' folder prefix.
                   SystemVarStruct.ApplicationPath = Application.StartupPath & "\"
                   Try
                       Leaves(Sub()
                                  File.WriteAllText(Path.Combine(Application.StartupPath, "JboxV5_ver.txt"), "100")
                                  Dim s As New Sys700_15
                                  OnScreen(s, Sub()
                                                  C(s, "VerUpMedia").Text = media
                                                  ' The screen's private MediaPath is set alongside
                                                  ' the visible text box, so both name the media
                                                  ' folder.
                                                  s.GetType().GetField("MediaPath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, media)
                                                  Click(C(s, "bt_ConvStart2"))
                                              End Sub)
                                  ' Content "b" shows that JboxV5R2Verup's archive was the one
                                  ' staged into JboxV51.
                                  Assert.Equal("b", File.ReadAllText(Path.Combine(Application.StartupPath, "JboxV51", "JboxV102.cab")))
                              End Sub, "JboxV51", "JboxV5_ver.txt")
                   Finally
                       Directory.Delete(media, True)
                   End Try
               End Sub)
    End Sub

    ' A second media with an older (still newer than installed) archive stages its own archive, not the first media's.
    <Fact> Public Sub StageVersionUp715SecondMedia()
        WithDb(Sub(srv, cn)
                   Dim media As String = Path.Combine(Path.GetTempPath(), "md" & Guid.NewGuid().ToString("N"))
                   Directory.CreateDirectory(Path.Combine(media, "A")) : Directory.CreateDirectory(Path.Combine(media, "B"))
                   ' Media A holds JboxV103.cab with "a" and media B holds JboxV102.cab with "b".
                   ' Both are newer than the installed 100.
                   File.WriteAllText(Path.Combine(media, "A", "JboxV103.cab"), "a") : File.WriteAllText(Path.Combine(media, "B", "JboxV102.cab"), "b")
                   SystemVarStruct.ApplicationPath = Application.StartupPath & "\"
                   Try
                       Leaves(Sub()
                                  File.WriteAllText(Path.Combine(Application.StartupPath, "JboxV5_ver.txt"), "100")
                                  Dim s As New Sys700_15
                                  OnScreen(s, Sub()
                                                  ' Stages from A and then from B on the same screen
                                                  ' instance, so anything left over from the first run
                                                  ' can reach the second.
                                                  For Each m As String In {"A", "B"}
                                                      C(s, "VerUpMedia").Text = Path.Combine(media, m)
                                                      s.GetType().GetField("MediaPath", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, Path.Combine(media, m))
                                                      Click(C(s, "bt_ConvStart2"))
                                                  Next
                                              End Sub)
                                  ' The file staged from B must hold B's "b".
                                  Assert.Equal("b", File.ReadAllText(Path.Combine(Application.StartupPath, "JboxV51", "JboxV102.cab")))
                              End Sub, "JboxV51", "JboxV5_ver.txt")
                   Finally
                       Directory.Delete(media, True)
                   End Try
               End Sub)
    End Sub

    <Fact> Public Sub PracticeMode716()
        WithDb(Sub(srv, cn)
                   ' A single m57_uri row. Its marc URI is checked later in the practice copy.
                   srv.Exec("jboxv2", "INSERT INTO m57_uri (m57_marc_uri) VALUES ('http://marc.example/marcsearch.php')")
                   JboxV5R2_Init.JboxV5R2_InitSub(New Panel, New Label)   ' the start-up step adds the proxy ID/PW columns the practice tables lack
                   Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
                   ' Walks up from the test's base folder until it finds a folder containing
                   ' "stubs", and uses that as the repository root.
                   While Not Directory.Exists(Path.Combine(repo, "stubs")) : repo = Path.GetDirectoryName(repo.TrimEnd(Path.DirectorySeparatorChar)) : End While
                   Leaves(Sub()
                              ' The empty database archive is copied beside the program and
                              ' overwritten if present. Leaves removes it only if it was not there
                              ' before.
                              File.Copy(Path.Combine(repo, "Data", "jboxV5R2_R2.29_NullDB.jzp"), Path.Combine(Application.StartupPath, "jboxV5R2_R2.29_NullDB.jzp"), True)
                              Dim s As New Sys700_16
                              OnScreen(s, Sub()
                                              ' No practice database yet: the mode cannot change.
                                              Assert.Contains("見つかりません", Dialogs(Sub() Click(C(s, "bt_TryMode"))).Single())
                                              ' 初期化 makes it empty with the library master; 本番の複製 copies all live data over it.
                                              Assert.Equal({"初期化が完了しました"}, Dialogs(Sub() Click(C(s, "bt_TryDB_make1"))))
                                              Using t As New SqlConnection(srv.ConnectionString("jboxv2_try"))
                                                  t.Open()
                                                  ' The practice database has library L1 and zero
                                                  ' users, as expected after initialising.
                                                  Assert.Equal("L1|0", Value(t, "SELECT m13_code,(SELECT COUNT(*) FROM m22_user) FROM m13_library"))
                                                  ' The copy asks for confirmation, which the queued
                                                  ' answer "Yes" gives.
                                                  Dialogs(Sub() Click(C(s, "bt_TryDB_make2")), Nothing, "Yes")
                                                  Assert.Equal("U1;U2", Value(t, "SELECT m22_code FROM m22_user ORDER BY m22_code"))
                                                  ' m57_uri (without the proxy ID/PW the practice tables lack) and the tables after it come too.
                                                  Assert.Equal("http://marc.example/marcsearch.php|" & Value(cn, "SELECT COUNT(*) FROM s00_version"), Value(t, "SELECT m57_marc_uri,(SELECT COUNT(*) FROM s00_version) FROM m57_uri"))
                                              End Using
                                              ' Answering No to the switch keeps live mode.
                                              Dialogs(Sub() Click(C(s, "bt_TryMode")), Nothing, "No")
                                              Assert.Equal("", ConfigVar.TryMode)
                                          End Sub)
                              ' Started again in practice mode (as the switch saves it), the program works on the practice database.
                              ConfigVar.TryMode = "Try" : SaveConfig2() : ConfigVarInit() : LoadConfig()
                              Try
                                  DB_Sql_Cons = DbConnectionString()
                                  ' The connection string built from the reloaded settings names
                                  ' the practice database.
                                  Assert.Contains("database=jboxv2_try;", DB_Sql_Cons)
                                  Dim p As New Sys700_16
                                  ' In practice mode, the button to return to normal mode is
                                  ' visible and the database panel is hidden.
                                  OnScreen(p, Sub() Assert.True(C(p, "bt_NormalMode").Visible AndAlso Not C(p, "pnl_ModDB").Visible))
                              Finally
                                  ' TryModeFlag is shared by all tests, so it is cleared in
                                  ' Finally even when an assert fails.
                                  TryModeFlag = False
                              End Try
                          End Sub, "jboxV5R2_R2.29_NullDB.jzp")
               End Sub)
    End Sub
    ' [716]'s copy into the practice database keeps a text with a backslash and a line break as it is.
    <Fact> Public Sub PracticeCopyKeepsBackslashAndLineBreak716()
        WithDb(Sub(srv, cn)
                   ' Creates the practice database directly and gives it the same tables, without
                   ' going through the screen.
                   srv.Exec("master", "CREATE DATABASE jboxv2_try")
                   JboxV5R2_MakeTableDB(srv.ConnectionString("jboxv2_try"), SoltatroV2R2_DbDef.TblSqlDef)
                   ' The address contains a backslash and a CR LF inside the text.
                   srv.Exec("jboxv2", "UPDATE m13_library SET m13_address = N'C:\図書" & vbCrLf & "館'")
                   ' Copies the library master from the live database into the practice database.
                   DbRestoreCopyRealData_m13(DB_Sql_Cons, srv.ConnectionString("jboxv2_try"))
                   Using t As New SqlConnection(srv.ConnectionString("jboxv2_try"))
                       t.Open()
                       Assert.Equal("C:\図書" & vbCrLf & "館", Value(t, "SELECT m13_address FROM m13_library"))
                   End Using
               End Sub)
    End Sub
    <Fact> Public Sub InternetSettings710()
        WithDb(Sub(srv, cn)
                   ' The seeded proxy address is empty and the port is "-8080", which is why the
                   ' screen opens with proxy use off.
                   srv.Exec("jboxv2", "INSERT INTO m57_uri (m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol) VALUES ('http://marc.example/marcsearch.php','',1,'','-8080','1.1')")
                   ' The web stand-in on a free port (its own copy of the stand-in's pages), reached through the proxy setting.
                   Dim web As String = Path.Combine(Path.GetTempPath(), "wr" & Guid.NewGuid().ToString("N"))
                   Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
                   While Not Directory.Exists(Path.Combine(repo, "stubs")) : repo = Path.GetDirectoryName(repo.TrimEnd(Path.DirectorySeparatorChar)) : End While
                   ' Copies the web root out of the repository into a temp folder, which is
                   ' deleted in Finally.
                   My.Computer.FileSystem.CopyDirectory(Path.Combine(repo, "stubs", "WebServer", "root"), web)
                   JboxV5R2_Init.JboxV5R2_InitSub(New Panel, New Label)   ' the start-up step adds the proxy ID/PW columns
                   Try
                       ' The web server listens on its own port, and that port is entered below as
                       ' the proxy port.
                       Using ws As New WebStandIn(web)
                           Dim port As Integer = ws.Port
                           Dim s As New Sys700_10
                           OnScreen(s, Sub()
                                           Assert.True(CType(C(s, "rb_ProxyUseOff"), RadioButton).Checked)
                                           CType(C(s, "rb_ProxyUseOn"), RadioButton).Checked = True
                                           C(s, "i_ProxyAddress").Text = "127.0.0.1" : C(s, "i_ProxyPort").Text = port.ToString()
                                           Assert.Equal({"インターネット設定を更新しました。"}, Dialogs(Sub() Click(C(s, "bt_Setup"))))
                                           ' The proxy address and port are stored in m57_uri.
                                           Assert.Equal("127.0.0.1|" & port, Value(cn, "SELECT m57_proxy_addr,m57_proxy_port FROM m57_uri"))
                                           ' The portal page, the MARC server and the library search page answer through the proxy.
                                           For Each t As String In {"cb_test1", "cb_test2", "cb_test3", "cb_test4", "cb_test5"}
                                               ' This is a string comparison: "cb_test1" to
                                               ' "cb_test3" sort before "cb_test4" and are ticked,
                                               ' while "cb_test4" and "cb_test5" are cleared.
                                               CType(C(s, t), CheckBox).Checked = t < "cb_test4"
                                           Next
                                           Dialogs(Sub() Click(C(s, "bt_TEST")))
                                           ' If the test fails, the result label's text becomes
                                           ' the assertion message.
                                           Assert.True(C(s, "l_TestResultOk").Visible, C(s, "l_TestResult").Text)
                                       End Sub)
                       End Using
                   Finally
                       Directory.Delete(web, True)
                   End Try
               End Sub)
    End Sub

    ' [710] A host with "-" is saved as typed; a port too long for a number shows the port error.
    <Fact> Public Sub InternetSettingsHyphenHostAndLongPort710()
        WithDb(Sub(srv, cn)
                   ' The marc URI starts empty, so the saved value below can only come from the
                   ' text typed.
                   srv.Exec("jboxv2", "INSERT INTO m57_uri (m57_marc_uri,m57_sync3_uri,m57_sync3_flag,m57_proxy_addr,m57_proxy_port,m57_Protocol) VALUES ('','',1,'','-8080','1.1')")
                   JboxV5R2_Init.JboxV5R2_InitSub(New Panel, New Label)
                   Dim s As New Sys700_10
                   OnScreen(s, Sub()
                                   CType(C(s, "rb_ProxyUseOn"), RadioButton).Checked = True
                                   ' 99999999999 is larger than Int32.MaxValue (2147483647). The
                                   ' port error shows as soon as the text changes, with no save.
                                   C(s, "i_ProxyAddress").Text = "my-proxy.example" : C(s, "i_ProxyPort").Text = "99999999999"
                                   Assert.True(C(s, "l_Port_Error").Visible)
                                   ' A valid port hides the way to saving. The hyphenated host
                                   ' stays as typed.
                                   C(s, "i_MARC_URI").Text = "http://marc-1.example/marc_search.php" : C(s, "i_ProxyPort").Text = "8080"
                                   Assert.Equal({"インターネット設定を更新しました。"}, Dialogs(Sub() Click(C(s, "bt_Setup"))))
                               End Sub)
                   Assert.Equal("http://marc-1.example/marc_search.php|my-proxy.example|8080", Value(cn, "SELECT m57_marc_uri,m57_proxy_addr,m57_proxy_port FROM m57_uri"))
               End Sub)
    End Sub

    ' [716] With the server out of reach the practice-database check says so, not that there is none.
    <Fact> Public Sub PracticeModeServerDown716()
        ' No database is used. The server setting is pointed at port 1 on the local machine, where
        ' nothing from the test is listening.
        ConfigVarInit() : ConfigVar.dbServer = "127.0.0.1,1"
        Dim s As New Sys700_16
        OnScreen(s, Sub() Assert.Contains("確認できませんでした", Dialogs(Sub() Click(C(s, "bt_TryMode"))).Single()))
    End Sub

    ' [612] Two periods of one priority over a day: the new month takes the lower code, as a recount does.
    ' Days naming a period since removed open with an empty list. With only a year picked, the apply buttons do nothing.
    <Fact> Public Sub CalendarTiedAndRemovedPeriodsYearOnly612()
        WithDb(Sub(srv, cn)
                   ' ym is the year and month without zero padding, followed by "/". For month 3
                   ' it ends in "/3/", and the day is appended after it.
                   Dim y As Integer = Today.Year, m As Integer = Today.Month, ym As String = y & "/" & m & "/"
                   ' Writes 288 months (24 years, starting from January nine years back), one row
                   ' per first day of the month. The current month is left out, so the screen has
                   ' to make it when it opens.
                   srv.Exec("jboxv2", "INSERT INTO m10_calendar (m10_code) VALUES " & String.Join(",", Enumerable.Range(0, 288).Select(Function(i) New Date(y - 9, 1, 1).AddMonths(i)).Where(Function(d) d.Year <> y OrElse d.Month <> m).Select(Function(d) "('" & d.ToString("yyyy/MM/dd") & "')")),
                            "INSERT INTO m11b_special (m11b_code,m11b_name,m11b_startday,m11b_endday,m11b_priority) VALUES (20,N'行事','" & ym & "10','" & ym & "12',1)",
                            "INSERT INTO m11b_special (m11b_code,m11b_name,m11b_startday,m11b_endday,m11b_priority) VALUES (10,N'休業','" & ym & "11','" & ym & "13',1)")
                   ' Opening the screen is enough to make the month. Period 20 covers days 10 to
                   ' 12 and period 10 covers days 11 to 13, both with priority 1. Days 11 and 12
                   ' go to the lower code, giving "20;10;10;10".
                   OnScreen(New Sys700_01_Calendar, Sub() Assert.Equal("20;10;10;10", Value(cn, "SELECT m10_m11b_code FROM m10_calendar WHERE m10_m11b_code>0 ORDER BY m10_code")))
                   ' Removes both periods, so the days made above still name codes that no longer
                   ' exist.
                   srv.Exec("jboxv2", "DELETE FROM m11b_special")
                   Dim s As New Sys700_01_Calendar
                   OnScreen(s, Sub()
                                   Assert.DoesNotContain(s.Controls.Find("PnlSP", True)(0).Controls.OfType(Of Label), Function(l) l.Visible AndAlso l.Text = "10")
                                   ' Picks only the previous year's label, without choosing a
                                   ' month.
                                   Click(s.Controls.Find("PnlNen", True)(0).Controls.OfType(Of Label).First(Function(l) l.Text = (y - 1) & "年"))
                                   ' Both remake buttons are pressed with only a year chosen. No
                                   ' assert follows, so the test passes as long as neither click
                                   ' throws.
                                   Click(s.Controls.Find("Bt_RemakeMonth1", True)(0)) : Click(s.Controls.Find("Bt_RemakeMonth", True)(0))
                               End Sub)
               End Sub)
    End Sub

End Class

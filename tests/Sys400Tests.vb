Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports Xunit

' Sys400 management and statistics screens [401]-[412] (058), opened as MenuTop opens them, on a fresh
' database in the SQL stand-in. Books: 000001/000002 (title 1, NDC 913), 000003 (title 2, 486),
' 000004/000005 (title 3, 210). Users U1 (1-1 no.3, girl), U2 (1-2 no.5), U3 (2-1 no.7). Loans 1-3 are
' open (1 and 2 overdue), 4-12 returned; U3 reserved title 1 and U2 title 3.
Public Class Sys400Tests

    ''' <summary>
    ''' Parent folder of StartupPath. The screens resolve ..\Data and ..\UserData against
    ''' StartupPath, so both land under Root. WithDb fills Root\Data before each test and deletes
    ''' Data and UserData there afterwards, and Book and Clear look for output under Root\UserData.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetDirectoryName(Application.StartupPath)

    ''' <summary>
    ''' Gives the date n days before today as yyyy/MM/dd text. A negative n gives a future date:
    ''' Day(-30) is 30 days ahead and Day(14) is two weeks back. Seeding and assertions both go
    ''' through it, so expected dates match stored ones on whatever day the tests run.
    ''' </summary>
    Private Shared Function Day(ByVal n As Integer) As String
        Return Today.AddDays(-n).ToString("yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Copies the template folders, then creates jboxv2 on a new SqlStandIn server and builds its
    ''' tables. It seeds the data, opens a connection, loads system values, logs in operator 1 and
    ''' runs the job, always deleting the copied folders at the end. Each test calls it once and
    ''' gets its own server, so no changes carry from one test to the next.
    ''' </summary>
    Private Shared Sub WithDb(ByVal job As Action(Of SqlConnection))
        ' The screens read templates from ..\Data\Xls and write to ..\UserData beside StartupPath.
        Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binary's folder until it reaches one holding a stubs folder,
        ' whose Data subfolders are the copy sources. Tests must therefore run from a folder
        ' somewhere below such a folder.
        While Not Directory.Exists(Path.Combine(repo, "stubs")) : repo = Path.GetDirectoryName(repo.TrimEnd(Path.DirectorySeparatorChar)) : End While
        ' Only two template folders are copied: Xls holds the report workbooks the screens fill,
        ' and Image001 holds the frame images the 408 test points the screen at.
        For Each d As String In {"Xls", "Image001"}
            Directory.CreateDirectory(Path.Combine(Root, "Data", d))
            For Each f As String In Directory.GetFiles(Path.Combine(repo, "Data", d))
                ' Overwrite is True, so a file left behind by an earlier run does not make the
                ' copy fail.
                File.Copy(f, Path.Combine(Root, "Data", d, Path.GetFileName(f)), True)
            Next
        Next
        ' The server is disposed only after the Finally block below has removed the folders, so
        ' the cleanup runs even when the job throws.
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            DB_Sql_Cons = DbConnectionStringServer("127.0.0.1," & srv.Port, "", False, 5)
            ' Tables are created from the definitions before any insert, since every seeding
            ' statement below depends on them.
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            ' Master rows, each with code 1 (library L1), which the collection, loan and
            ' reservation rows below refer to. Operator 1 is the one WithDb logs in later.
            Dim s As New List(Of String) From {
                "INSERT INTO m13_library (m13_code,m13_name,m13_equipflg01,m13_delayday) VALUES ('L1',N'テスト図書館',6,0)",
                "INSERT INTO m18_authoperate (m18_code,m18_name,m18_password) VALUES (1,N'司書','12A')",
                "INSERT INTO m14_authuser (m14_code,m14_name) VALUES (1,N'児童')",
                "INSERT INTO m15_media (m15_code,m15_name) VALUES (1,N'図書')",
                "INSERT INTO m05_location (m05_code,m05_name) VALUES (1,N'図書室')",
                "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name) VALUES (1,1,N'書架A')"}
            ' Element 0 of the name array is a blank pad, so code i picks the i-th name. For
            ' example, i=2 gives 汚損, the cause the 411 test stores as code 2.
            For i As Integer = 1 To 3
                s.Add("INSERT INTO m06_cause (m06_code,m06_name) VALUES (" & i & ",N'" & {"", "廃棄", "汚損", "寄贈"}(i) & "')")
            Next
            ' Grades and classes 1 and 2. Grade names take the form i年, so reports show classes as
            ' 1年1組, 1年2組 and 2年1組.
            For i As Integer = 1 To 2
                s.Add("INSERT INTO m01_grade (m01_code,m01_name) VALUES (" & i & ",N'" & i & "年')")
                s.Add("INSERT INTO m02_class (m02_code,m02_name) VALUES (" & i & ",'" & i & "')")
            Next
            ' Only the NDC groups 2, 4 and 9 exist. They are the first digits of the three titles'
            ' NDC values 210, 486 and 913, and the 409 and 410 reports count by them.
            For Each n As String() In {New String() {"2", "歴史"}, New String() {"4", "自然科学"}, New String() {"9", "文学"}}
                s.Add("INSERT INTO m07_ndcbig (m07_code,m07_name) VALUES ('" & n(0) & "',N'" & n(1) & "')")
            Next
            ' Each title is spread over four j23_book tables under the same code, and the title
            ' text is also written as its reading. Title 1's ISBN is the one the 401 test scans.
            For Each b As String() In {New String() {"1", "星の話", "913", "9784000000017"}, New String() {"2", "虫の図鑑", "486", "9784000000024"}, New String() {"3", "日本の歴史", "210", "9784000000031"}}
                s.Add("INSERT INTO j23_book1 (j23_code,j23_rname,j23_rnamey,j23_isbn13) VALUES (" & b(0) & ",N'" & b(1) & "',N'" & b(1) & "','" & b(3) & "')")
                s.Add("INSERT INTO j23_book2 (j23_code,j23_pname,j23_m15_code,j23_ndc) VALUES (" & b(0) & ",N'出版社',1,'" & b(2) & "')")
                s.Add("INSERT INTO j23_book3 (j23_code) VALUES (" & b(0) & ")")
                s.Add("INSERT INTO j23_book5 (j23_code) VALUES (" & b(0) & ")")
            Next
            ' The fields are code, grade, class, number, name and sex. U1 alone has sex 2.
            For Each u As String() In {New String() {"U1", "1", "1", "3", "山田花子", "2"}, New String() {"U2", "1", "2", "5", "佐藤太郎", "1"}, New String() {"U3", "2", "1", "7", "鈴木一郎", "1"}}
                s.Add("INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_number,m22_name,m22_sex) VALUES ('" & u(0) & "'," & u(1) & "," & u(2) & "," & u(3) & ",N'" & u(4) & "'," & u(5) & ")")
            Next
            ' code, title, NDC, price, received (days ago)
            For Each c As String() In {New String() {"000001", "1", "913", "1200", "600"}, New String() {"000002", "1", "913", "1200", "600"}, New String() {"000003", "2", "486", "2500", "500"}, New String() {"000004", "3", "210", "1800", "30"}, New String() {"000005", "3", "210", "1800", "30"}}
                ' Every copy sits in location 1, shelf 1, media 1, and its NDC text is also stored
                ' in m30_askmarc_str. For example, 000004 becomes title 3, NDC 210, price 1800,
                ' received on Day(30).
                s.Add("INSERT INTO m30_collection (m30_code,m30_j23_code,m30_m05_code,m30_m31_code,m30_m15_code,m30_ndc,m30_price,m30_receiveday,m30_askmarc_str) VALUES ('" &
                      c(0) & "'," & c(1) & ",1,1,1,'" & c(2) & "'," & c(3) & ",'" & Day(CInt(c(4))) & "',N'" & c(2) & "')")
            Next
            ' loan, user, copy, title, lent (days ago), returned (days ago, -1 open)
            Dim loans = {"1 U1 000002 1 25 -1", "2 U2 000003 2 20 -1", "3 U3 000005 3 5 -1", "4 U1 000004 3 28 27", "5 U1 000001 1 100 95",
                         "6 U2 000001 1 160 150", "7 U2 000004 3 29 28", "8 U3 000001 1 60 55", "9 U1 000003 2 40 35", "10 U2 000001 1 35 30",
                         "11 U3 000004 3 26 25", "12 U1 000001 1 14 10"}
            ' Trace of "1 U1 000002 1 25 -1": this is open loan 1 of U1 on copy 000002 of title 1,
            ' lent on Day(25) and due on Day(11). It gets no return row.
            For Each l As String In loans
                ' u is the number after the U in the user code (U3 gives 3) and indexes the arrays
                ' on the next line. d02 is the loan's own code when the loan was returned, or 0 to
                ' mark it open.
                Dim p() As String = l.Split(" "c), u As Integer = CInt(p(1).Substring(1)), d02 As String = If(p(5) = "-1", "0", p(0))
                ' Grade, class and sex are copied onto the loan and return rows as they stood at
                ' lending. For example, U2 gives '1','2','1'. These match the m22_user rows, so
                ' counts by lending-time class and by current class agree until a test moves a
                ' user.
                Dim gradeClassSex As String = ",'" & {"", "1", "1", "2"}(u) & "','" & {"", "1", "2", "1"}(u) & "','" & {"", "2", "1", "1"}(u) & "'"
                ' The due day is the lend day plus 14 days, written as Day(n-14). Loan 1 was due
                ' 11 days ago and loan 2 six days ago, so both are overdue. Loan 3, lent 5 days
                ' ago, is due in 9 days, which gives the 402 screen its count of 2.
                s.Add("INSERT INTO d01_lend (d01_m13_code,d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m05_code,d01_lendday,d01_lenddaytime,d01_planday,d01_d02_code,d01_m14_code,d01_m01_code,d01_m02_code,d01_sex) VALUES ('L1'," &
                      p(0) & ",'" & p(1) & "','" & p(2) & "','" & p(1) & "'," & p(3) & ",1,1,'" & Day(CInt(p(4))) & "','" & Day(CInt(p(4))) & "','" & Day(CInt(p(4)) - 14) & "'," & d02 & ",1" & gradeClassSex & ")")
                ' A returned loan gets a return row with the same code that points back to the
                ' loan. For example, "4 U1 000004 3 28 27" gives d02 row 4 with d02_d01_code 4,
                ' lend day Day(28) and return day Day(27).
                If d02 <> "0" Then s.Add("INSERT INTO d02_return (d02_m13_code,d02_code,d02_m22_code,d02_m30_code,d02_m23_code,d02_j23_code,d02_m15_code,d02_returnday,d02_d01_code,d02_d01_lendday,d02_returnflg,d02_m01_code,d02_m02_code,d02_sex) VALUES ('L1'," &
                                         d02 & ",'" & p(1) & "','" & p(2) & "','" & p(1) & "'," & p(3) & ",1,'" & Day(CInt(p(5))) & "'," & p(0) & ",'" & Day(CInt(p(4))) & "',1" & gradeClassSex & ")")
            Next
            ' The copies of the three open loans are flagged as lent. The 401 counts treat them as
            ' checked, and 405 lists them as on loan.
            s.Add("UPDATE m30_collection SET m30_lendingflg=1 WHERE m30_code IN ('000002','000003','000005')")
            ' Reservation 1 is U3's on title 1, made 10 days ago and valid until 30 days ahead.
            ' The 403 and 412 tests hold and cancel against it.
            s.Add("INSERT INTO d03_reserve (d03_m13_code,d03_code,d03_valid,d03_m22_code,d03_m23_code,d03_j23_code,d03_m15_code,d03_reserveday,d03_validday,d03_order) VALUES ('L1',1,0,'U3','U3',1,1,'" & Day(10) & "','" & Day(-30) & "',1)")
            ' Reservation 2 is U2's on title 3, also valid until 30 days ahead. It stays unheld in
            ' every test.
            s.Add("INSERT INTO d03_reserve (d03_m13_code,d03_code,d03_valid,d03_m22_code,d03_m23_code,d03_j23_code,d03_m15_code,d03_reserveday,d03_validday,d03_order) VALUES ('L1',2,0,'U2','U2',3,1,'" & Day(8) & "','" & Day(-30) & "',1)")
            ' All seeding runs in one call against jboxv2, before the connection below is opened.
            srv.Exec("jboxv2", s.ToArray())
            Try
                Using cn As New SqlConnection(DB_Sql_Cons)
                    cn.Open()
                    ' Called on the open connection after seeding and before the login and the
                    ' job, in that order.
                    Read_SystemValue(cn)
                    ' Operator code 1 matches the single m18_authoperate row inserted above.
                    menu_m18_code = 1 : Auth.AuthCheckAutologin(1)
                    ' The job gets the same open connection for its own setup updates and result
                    ' queries. The connection is closed when the job returns.
                    job(cn)
                End Using
            Finally
                ' StartupPath is the test host's folder: leave nothing there.
                For Each d As String In {"Data", "UserData"}
                    ' Data and UserData are removed even when an assertion fails. UserData holds
                    ' every workbook and text file the screens wrote.
                    If Directory.Exists(Path.Combine(Root, d)) Then Directory.Delete(Path.Combine(Root, d), True)
                Next
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the whole result as text, with columns joined by "|" and rows by ";", for example
    ''' "000002|2;000003|3". Convert.ToString turns DBNull into an empty string, and a query with no
    ''' rows also gives an empty string, which is what the 412 test relies on.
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
        ' Looks at instance members, public or not.
        Const bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim fi = o.GetType().GetField(name, bf)
        ' A plain field is found by GetField. A WithEvents control is a property over a hidden
        ' backing field in Visual Basic, so its name misses GetField and is read through
        ' GetProperty instead. A name that is neither makes GetProperty return Nothing and the
        ' call throw NullReferenceException.
        Return If(fi IsNot Nothing, fi.GetValue(o), o.GetType().GetProperty(name, bf).GetValue(o, Nothing))
    End Function
    ''' <summary>
    ''' Same lookup as F, cast to Control. A member that is not a control throws
    ''' InvalidCastException.
    ''' </summary>
    Private Shared Function C(ByVal o As Object, ByVal name As String) As Control
        Return CType(F(o, name), Control)
    End Function
    ''' <summary>
    ''' Finds non-public instance methods only and passes args in order. Event handlers are called
    ''' with a Nothing sender, as in Calls(l, "bt_print_go_Click", Nothing, EventArgs.Empty).
    ''' </summary>
    Private Shared Function Calls(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Function
    ''' <summary>
    ''' Invokes the protected OnClick, which raises the control's Click handlers directly. This also
    ''' works for the Labels the screens use as row buttons, which have no PerformClick.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
    ' Types text into a box and presses Enter.
    Private Shared Sub Scan(ByVal tb As Control, ByVal text As String)
        ' Text is set first so the handler reads the new code. Only KeyPress is raised, with
        ' ChrW(13) as the Enter key; no KeyDown or KeyUp follows.
        tb.Text = text
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tb, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    ' Shows screen s as MenuTop does and runs the job; message boxes it opens are answered with the first of answers left (then "OK").
    Private Shared Sub OnScreen(ByVal s As Control, ByVal job As Action, ByVal ParamArray answers() As String)
        ' Answers are used in the order given, and one is taken off each time a matching button is
        ' pressed.
        Dim left As New Queue(Of String)(answers)
        ' A Windows Forms timer ticks on the UI thread. While a modal dialog runs its own message
        ' loop inside job, ticks keep arriving, so the dialog is answered although job is blocked
        ' waiting for it. Ticks come every 200 ms.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' ToList copies the open forms first, because pressing a button
                                ' can close a form while the loop is still walking them.
                                For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    ' Every form in one tick is offered the same answer. Once the
                                    ' queue is empty, OK is tried.
                                    Dim a As String = If(left.Count > 0, left.Peek(), "OK")
                                    ' Only modal forms are answered. Access-key ampersands are
                                    ' stripped before comparing, and only the first matching
                                    ' button counts.
                                    Dim b = d.Controls.OfType(Of Button)().FirstOrDefault(Function(x) d.Modal AndAlso x.Text.Replace("&", "") = a)
                                    ' An answer is taken off only when a matching button was
                                    ' found, so it waits for the dialog it belongs to. Non-modal
                                    ' windows never use up an answer.
                                    If b IsNot Nothing Then If left.Count > 0 Then left.Dequeue()
                                    If b IsNot Nothing Then b.PerformClick()
                                Next
                            End Sub
        ' The host form is large enough for the screen. Disposing it at the end of Using also
        ' disposes the screen, since the screen is among its controls.
        Using f As New Form With {.Size = New Size(1100, 800)}
            ' The screen is added, brought to the front and shown. DoEvents then handles pending
            ' messages, including those caused by showing it, before job reads its labels.
            f.Controls.Add(s) : s.BringToFront() : f.Show() : Application.DoEvents()
            ' The timer starts only after the screen is shown, so only dialogs opened during job
            ' are answered.
            tm.Start()
            Try
                job()
            Finally
                ' The timer is disposed even when job throws, so it cannot press buttons on forms
                ' of a later test.
                tm.Dispose()
            End Try
        End Using
    End Sub

    ' The cells of the first sheet of a book in UserData: "A6" -> text.
    Private Shared Function Book(ByVal name As String) As Dictionary(Of String, String)
        ' The cell key is the A1-style reference. For example, row index 5, column 1 formats as
        ' "B6". Cells whose text is empty are not stored, so a missing key means a blank cell, as
        ' the 403 test checks with ContainsKey("A8").
        Dim d As New Dictionary(Of String, String)
        Using fs As New FileStream(Path.Combine(Root, "UserData", name), FileMode.Open, FileAccess.Read)
            ' HSSFWorkbook reads the older .xls format, which is what every report checked here is
            ' written as.
            Dim sh = New HSSFWorkbook(fs).GetSheetAt(0)
            For r As Integer = 0 To sh.LastRowNum
                ' Rows never written come back as Nothing and are skipped.
                If sh.GetRow(r) Is Nothing Then Continue For
                For Each cl In sh.GetRow(r)
                    If cl.ToString() <> "" Then d(New NPOI.SS.Util.CellReference(r, cl.ColumnIndex).FormatAsString()) = cl.ToString()
                Next
            Next
        End Using
        Return d
    End Function
    ''' <summary>
    ''' Deletes output from earlier in the test, so the next Book call reads only the file the
    ''' following click writes.
    ''' </summary>
    Private Shared Sub Clear(ByVal name As String)
        File.Delete(Path.Combine(Root, "UserData", name))
    End Sub

    ''' <summary>
    ''' Stock check on [401]. It covers the counts, scanning, the unknown flag, the unchecked-copy
    ''' list and the saved check period, all in one screen session.
    ''' </summary>
    <Fact> Public Sub StockCheck401()
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   OnScreen(s, Sub()
                                   ' Lending counts as checked: 3 of 5 before any scan.
                                   Assert.Equal("5 3 2", C(s, "l_BookCount_All").Text & " " & C(s, "l_BookCount_Checked").Text & " " & C(s, "l_BookCount_Left").Text)
                                   ' An ISBN then its book number matches; the ISBN of another title does not; an unknown number is logged.
                                   Scan(C(s, "i_m30_code"), "9784000000017") : Scan(C(s, "i_m30_code"), "000001")
                                   ' Here the scanned ISBN is title 1's but 000004 is a copy of
                                   ' title 3, so the pair is logged as 【相違】.
                                   Scan(C(s, "i_m30_code"), "9784000000017") : Scan(C(s, "i_m30_code"), "000004")
                                   Scan(C(s, "i_m30_code"), "999999")
                                   ' Five scans give three log rows, in scan order by d30_dummy.
                                   ' The bare ISBN scans add no row of their own, and 999999 is
                                   ' logged with an empty ISBN column.
                                   Assert.Equal("000001|【一致】|0;000004|【相違】|4;999999||8", Value(cn, "SELECT d30_m30_code,d30_isbn,d30_backcolors FROM d30_checklog ORDER BY d30_dummy"))
                                   ' Three lent copies plus 000001 and 000004 make 5. 999999 is no
                                   ' copy and adds nothing.
                                   Assert.Equal("5", C(s, "l_BookCount_Checked").Text)
                                   ' Without lending, 000002/3/5 are left and marked unknown.
                                   CType(C(s, "cb_Check_lending"), CheckBox).Checked = False
                                   ' With lending no longer counted, the three lent copies fall
                                   ' back to unchecked, and 5 copies less 000001 and 000004 leaves
                                   ' 3.
                                   Assert.Equal("3", C(s, "l_BookCount_Left").Text)
                                   CType(C(s, "cb_unknown_bt_on"), CheckBox).Checked = True
                                   ' bt_unknown marks the copies still left only while
                                   ' cb_unknown_bt_on is ticked.
                                   Click(C(s, "bt_unknown"))
                                   Assert.Equal("000002;000003;000005", Value(cn, "SELECT m30_code FROM m30_collection WHERE m30_unknownflg=2 ORDER BY m30_code"))
                                   ' The unchecked list, sorted by book number, gives their last date by its own kind (received).
                                   Clear("list130.xls")
                                   ' The list dialog is built on the screen with kind 3, and sort
                                   ' index 2 orders it by book number.
                                   Dim l As New Sys400_01_ListAll(s, 3)
                                   CType(C(l, "cb_sort1"), ComboBox).SelectedIndex = 2
                                   ' The print handler is called directly with a Nothing sender.
                                   Calls(l, "bt_print_go_Click", Nothing, EventArgs.Empty)
                                   Dim b = Book("list130.xls")
                                   ' Each copy takes two sheet rows, so the three copies are on
                                   ' rows 6, 8 and 10.
                                   Assert.Equal("000002 000003 000005", b("B6") & " " & b("B8") & " " & b("B10"))
                                   ' Column M holds the last date and column N its kind. 000002
                                   ' was received 600 days ago, which is the date given here.
                                   Assert.Equal(Day(600) & " 受入", b("M6") & " " & b("N6"))
                                   ' The period is stored and cleared.
                                   Click(C(s, "bt_SaveDate"))
                                   ' Only the date part of the stored start is compared. It equals
                                   ' one year before today, the period the screen starts with.
                                   Assert.Equal(Today.AddYears(-1).ToString("yyyy/MM/dd"), CDate(Value(cn, "SELECT m13_checkstart FROM m13_library")).ToString("yyyy/MM/dd"))
                                   Click(C(s, "bt_ClearDate"))
                                   ' After clearing, the stored start reads back as a date in year
                                   ' 1799.
                                   Assert.Equal("1799", CDate(Value(cn, "SELECT m13_checkstart FROM m13_library")).Year.ToString())
                               End Sub)
               End Sub)
    End Sub

    ' The list dialog closed by its own 戻る button gives the screen back to the user.
    <Fact> Public Sub ListDialogReturns401()
        ' The list dialog is modal. OnScreen's timer closes it with the 戻る answer, and the host
        ' form must be enabled again once Click returns.
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   OnScreen(s, Sub()
                                   Click(C(s, "bt_ListAll"))
                                   Assert.True(s.FindForm().Enabled)
                               End Sub, "戻る")
               End Sub)
    End Sub

    <Fact> Public Sub CheckFromFile401()
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   ' Input and results share this folder: the results are written beside chk.txt
                   ' as chk_登録.txt and chk_失敗.txt.
                   Dim dir As String = Path.Combine(Root, "UserData", "点検")
                   Directory.CreateDirectory(dir)
                   Dim fn As String = Path.Combine(dir, "chk.txt")
                   ' The file holds a # line, a date line, an ISBN with its book number, a bare
                   ' book number and an unknown number. The date 2026/12/10 becomes the check date
                   ' of the rows after it, and the # line yields no row in either output.
                   File.WriteAllLines(fn, {"# list", "2026/12/10", "9784000000024 000003", "000001", "999999"})
                   ' Read_CheckFile is called directly, inside OnScreen so that any message it
                   ' shows is answered.
                   OnScreen(s, Sub() Calls(New Sys400_01_CheckFromFile(s), "Read_CheckFile", fn))
                   ' Columns are book number, check date, match mark, ISBN, title, location,
                   ' shelf, lent mark and a final field. 000003 is on loan, so it carries 【貸】.
                   ' 000001 came without an ISBN, so its match and ISBN fields are empty.
                   Assert.Equal({"000003" & vbTab & "2026/12/10" & vbTab & "【一致】" & vbTab & "9784000000024" & vbTab & "虫の図鑑" & vbTab & "図書室" & vbTab & "書架A" & vbTab & "【貸】" & vbTab & "0",
                                 "000001" & vbTab & "2026/12/10" & vbTab & vbTab & vbTab & "星の話" & vbTab & "図書室" & vbTab & "書架A" & vbTab & vbTab & "0"},
                                File.ReadAllLines(Path.Combine(dir, "chk_登録.txt")))
                   ' A number that is no book carries nothing of the book before it.
                   Assert.Equal({"999999" & vbTab & "2026/12/10" & vbTab & vbTab & vbTab & "該当する蔵書番号がありません。" & vbTab & vbTab & vbTab & vbTab & "8"}, File.ReadAllLines(Path.Combine(dir, "chk_失敗.txt")))
                   ' The logged check date is the one from the file, not today.
                   Assert.Equal("2026/12/10", CDate(Value(cn, "SELECT d30_checkdate FROM d30_checklog WHERE d30_m30_code='000001'")).ToString("yyyy/MM/dd"))
               End Sub)
    End Sub

    <Fact> Public Sub Overdue402()
        WithDb(Sub(cn)
                   Dim s As New Sys400_02
                   OnScreen(s, Sub()
                                   ' Only loans 1 and 2 are past their due day, by 11 and 6 days.
                                   Assert.Equal("2件", C(s, "l_CountN").Text)
                                   Clear("Xls160.xls")
                                   Click(C(s, "bt_DelayList"))
                                   Dim b = Book("Xls160.xls")
                                   ' Rows 6 and 8 hold loan 1 (000002, U1 in 1年1組 no.3) and loan 2
                                   ' (000003).
                                   Assert.Equal("000002 山田花子 1年1組3番 000003", b("A6") & " " & b("E6") & " " & b("D6") & " " & b("A8"))
                                   ' Row 1 returned, then the next first row lost.
                                   Click(CType(F(s, "lst_bt_ret"), Label())(1))
                                   ' After the return the list is rebuilt, so row 1 now holds
                                   ' 000003, which is reported lost. Each action is confirmed with
                                   ' one of the two Yes answers.
                                   Click(CType(F(s, "lst_bt_los"), Label())(1))
                               End Sub, "Yes", "Yes")
                   ' Both loans now have return rows, with returnflg 2 for the return and 3 for
                   ' the loss.
                   Assert.Equal("000002|2;000003|3", Value(cn, "SELECT d02_m30_code,d02_returnflg FROM d02_return WHERE d02_d01_code IN (1,2) ORDER BY d02_d01_code"))
                   ' Reporting a loss also flags the copy itself as lost.
                   Assert.Equal("1", Value(cn, "SELECT m30_lossflg FROM m30_collection WHERE m30_code='000003'"))
               End Sub)
    End Sub

    <Fact> Public Sub Reservations403()
        WithDb(Sub(cn)
                   ' Sys400_03 is Friend, so it is created by name from the assembly that holds
                   ' Sys400_01.
                   Dim s = CType(Activator.CreateInstance(GetType(Sys400_01).Assembly.GetType("Sys400_03")), Control)   ' a Friend class
                   OnScreen(s, Sub()
                                   ' 000001 is held for U3's reservation.
                                   Scan(C(s, "i_m30_code"), "000001")
                                   ' Scanning 000001 finds a copy of title 1, for which U3 has a
                                   ' waiting reservation, so the screen asks for it to be held.
                                   Assert.Equal("取り置きしてください", C(s, "l_AddKeepRes").Text)
                                   ' Row 1 shows a reservation still waiting and row 2 the one now
                                   ' held.
                                   Assert.Equal("予約中|取置中", CType(F(s, "lst_status"), Label())(1).Text & "|" & CType(F(s, "lst_status"), Label())(2).Text)
                                   Clear("Xls171.xls")
                                   Click(C(s, "bt_KeepList"))
                                   Dim b = Book("Xls171.xls")
                                   ' Only the held reservation is listed: row 6 holds title, user
                                   ' code and state, and row 8 is empty.
                                   Assert.Equal("星の話 U3 取置中", b("A6") & " " & b("D6") & " " & b("I6"))
                                   Assert.False(b.ContainsKey("A8"))
                                   ' A held reservation past its date expires.
                                   Using c As New SqlCommand("UPDATE d03_reserve SET d03_validday='" & Day(1) & "' WHERE d03_code=1", cn) : c.ExecuteNonQuery() : End Using
                                   Click(C(s, "bt_CheckKeepOut"))
                                   ' Only reservation 1 gets d03_validflg 1. Both rows keep
                                   ' d03_valid 0.
                                   Assert.Equal("1|1;2|0", Value(cn, "SELECT d03_code,d03_validflg FROM d03_reserve WHERE d03_valid=0 ORDER BY d03_code"))
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub Ledgers404()
        WithDb(Sub(cn)
                   Dim s As New Sys400_04
                   OnScreen(s, Sub()
                                   ' Book numbers 000002-000004 priced 1500 or more: 000003 and 000004.
                                   CType(C(s, "rb_list1"), RadioButton).Checked = True
                                   ' Book numbers run from 000002 to 000004, with price from 1500.
                                   ' 000002 at 1200 drops out, while 000003 at 2500 and 000004 at
                                   ' 1800 stay, giving 2件.
                                   C(s, "i_s_m30_code").Text = "000002" : C(s, "i_e_m30_code").Text = "000004" : C(s, "i_s_m30_price").Text = "1500"
                                   Click(C(s, "Bt_TEST"))
                                   Assert.Equal("2件", C(s, "l_disp_count").Text)
                                   CType(C(s, "rb_type3"), RadioButton).Checked = True
                                   ' Type 3 with the second character-code option writes a UTF-8
                                   ' CSV, read below as SvFileBase plus .CSV.
                                   CType(C(s, "rb_ChrCode1_2"), RadioButton).Checked = True
                                   Click(C(s, "Bt_EXEC"))
                                   Dim fn As String = Path.Combine(Root, "UserData", CStr(F(s, "SvFileBase")))
                                   Dim lines = File.ReadAllLines(fn & ".CSV", Text.Encoding.UTF8)
                                   ' One header line plus the two matching copies.
                                   Assert.Equal(3, lines.Length)
                                   Assert.StartsWith("""000003"",""虫の図鑑""", lines(1)) : Assert.StartsWith("""000004"",""日本の歴史""", lines(2))
                                   ' A .txt beside the CSV lists the conditions, here the
                                   ' book-number range.
                                   Assert.Contains("  蔵書番号:000002 ～ 000004", File.ReadAllLines(fn & ".txt"))
                                   ' A bad date is refused with its message.
                                   Dim box As Object = F(C(s, "i_e_m30_receiveday"), "i_DtYYYYMMDD")
                                   ' The end date's inner i_DtYYYYMMDD control is reached through
                                   ' reflection and given a month and day that cannot exist.
                                   box.GetType().GetProperty("CtlText").SetValue(box, "2025/13/45", Nothing)
                                   Click(C(s, "Bt_TEST"))
                                   ' The refusal is kept in date_error_msg, ending with a line
                                   ' break. The OK answer closes the message box it shows.
                                   Assert.Equal("受入日の終了日付が正しくありません" & vbCrLf, CStr(F(s, "date_error_msg")))
                               End Sub, "OK")
               End Sub)
    End Sub

    ' The withdrawn-book ledger ordered by withdrawal day with a page break: each day starts a page.
    <Fact> Public Sub WithdrawnLedgerBreaksByDay404()
        ' 000002 and 000003 are withdrawn three days and one day ago under different withdrawal
        ' codes, so the ledger spans two days.
        WithDb(Sub(cn)
                   For Each u As String In {"m30_remove=1,m30_removeday='" & Day(3) & "' WHERE m30_code='000002'", "m30_remove=2,m30_removeday='" & Day(1) & "' WHERE m30_code='000003'"}
                       Using c As New SqlCommand("UPDATE m30_collection SET " & u, cn) : c.ExecuteNonQuery() : End Using
                   Next
                   Dim s As New Sys400_04
                   OnScreen(s, Sub()
                                   CType(C(s, "rb_list6"), RadioButton).Checked = True
                                   CType(C(s, "rb_Odr6_5"), RadioButton).Checked = True
                                   CType(C(s, "rb_type1"), RadioButton).Checked = True
                                   Click(C(s, "Bt_EXEC"))
                                   ' Here SvFileBase is used as the workbook's whole name. The CSV
                                   ' and TSV tests add the extension themselves.
                                   Dim fn As String = CStr(F(s, "SvFileBase"))
                                   Dim b = Book(fn)
                                   ' "2".PadLeft(7) is six spaces then 2. Each of the two pages
                                   ' ends with that total, so exactly two cells match.
                                   Assert.Equal(2, b.Values.Where(Function(v) v.EndsWith("葉中" & "2".PadLeft(7) & "枚）")).Count())
                               End Sub, "OK")
               End Sub)
    End Sub

    <Fact> Public Sub LoanLists405()
        WithDb(Sub(cn)
                   Dim s As New Sys400_05
                   OnScreen(s, Sub()
                                   ' Element 0 of the label array is skipped. Rows 1 to 3 are
                                   ' sorted before comparing, so the screen's own order does not
                                   ' matter; they are the copies of the three open loans.
                                   Assert.Equal({"000002", "000003", "000005"}, CType(F(s, "lst1_m30_code"), Label()).Skip(1).Take(3).Select(Function(x) x.Text).OrderBy(Function(x) x))
                                   ' The history with lend dates goes to its own book.
                                   CType(C(s, "TabControl1"), TabControl).SelectedIndex = 1
                                   CType(C(s, "cb_WithLendday"), CheckBox).Checked = True
                                   Clear("Xls231.xls")
                                   Click(C(s, "bt_OperationList"))
                                   Dim b = Book("Xls231.xls")
                                   Assert.Contains(Day(14), b.Where(Function(x) x.Key.StartsWith("I")).Select(Function(x) x.Value))
                                   ' One copy's history.
                                   CType(C(s, "TabControl1"), TabControl).SelectedIndex = 2
                                   C(s, "tx3_m30_code").Text = "000004"
                                   ' 000004 was lent in loans 4, 7 and 11, on Day(28), Day(29) and
                                   ' Day(26). The history lists them oldest first, and Substring
                                   ' keeps the date part only.
                                   Click(C(s, "bt3_Set_m30_code"))
                                   Assert.Equal(Day(29) & " " & Day(28) & " " & Day(26), String.Join(" ", CType(F(s, "lst3_LendDate"), Label()).Skip(1).Take(3).Select(Function(x) x.Text.Substring(0, 10))))
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub Rankings406()
        WithDb(Sub(cn)
                   Dim s As New Sys400_06
                   OnScreen(s, Sub()
                                   ' 200 days back covers every seeded loan; the oldest was lent
                                   ' 160 days ago.
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-200)
                                   Click(C(s, "bt1_refresh"))
                                   Clear("Xls290.xls")
                                   Click(C(s, "bt_RankUserList"))
                                   Dim b = Book("Xls290.xls")
                                   ' Rows 5 to 7 give rank, user code and count. U1 has loans 1,
                                   ' 4, 5, 9 and 12, U2 has 2, 6, 7 and 10, and U3 has 3, 8 and
                                   ' 11.
                                   Assert.Equal("1 U1 5;2 U2 4;3 U3 3", String.Join(";", {5, 6, 7}.Select(Function(r) b("A" & r) & " " & b("I" & r) & " " & b("J" & r))))
                                   ' Book ranking over copies of any receive date.
                                   CType(C(s, "l2_DateTimeS"), DateTimePicker).Value = Today.AddDays(-200)
                                   ' With the receive-date limit off, every copy counts, whatever
                                   ' day it was received.
                                   CType(C(s, "cb_DateTimeSu_Use"), CheckBox).Checked = False
                                   Click(C(s, "bt2_refresh"))
                                   Clear("Xls260.xls")
                                   Click(C(s, "bt_OperationList"))
                                   b = Book("Xls260.xls")
                                   ' Title 1 has loans 1, 5, 6, 8, 10 and 12, title 3 has 3, 4, 7
                                   ' and 11, and title 2 has 2 and 9, shown on rows 6, 8 and 10.
                                   Assert.Equal("星の話 6 日本の歴史 4 虫の図鑑 2", b("B6") & " " & b("G6") & " " & b("B8") & " " & b("G8") & " " & b("B10") & " " & b("G10"))
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub ReadingRecords408()
        WithDb(Sub(cn)
                   Dim s As New Sys400_08
                   OnScreen(s, Sub()
                                   ' Over the last 50 days, nine loans fall in the period. Loans
                                   ' 5, 6 and 8 are older and drop out, and all three readers
                                   ' remain.
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-50)
                                   Click(C(s, "bt1_refresh"))
                                   Assert.Equal(3, CInt(F(s, "DataCountN1")))
                                   ' A frame pair from Data\Image001 (a native path: GDI+ under Mono reads no backslashes).
                                   Dim img As String = Path.Combine(Root, "Data", "Image001") & Path.DirectorySeparatorChar
                                   ' The frame fields are set through reflection. The folder path
                                   ' ends in a separator because the file names are appended to
                                   ' it.
                                   s.GetType().GetField("Waku_path", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, img)
                                   s.GetType().GetField("Waku_name1", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, "waku01_h.gif")
                                   s.GetType().GetField("Waku_name2", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(s, "waku01_f.gif")
                                   Clear("Xls330.xls")
                                   Click(C(s, "bt_RankUserList"))
                                   Dim b = Book("Xls330.xls")
                                   ' The first page is U1's, with loans 1, 4, 9 and 12 in the
                                   ' period.
                                   Assert.Equal("山田花子 合計 4冊", b("B2") & " " & b("E3"))
                                   ' Tab-separated UTF-8 export.
                                   Dim o As New Sys400_08_FileOutput(CType(F(s, "d1_m22_code"), String()), 3, Today.AddDays(-50), Today)
                                   ' The export dialog gets the screen's reader codes, a count of
                                   ' 3 and the same period.
                                   CType(C(o, "rb_termTb"), RadioButton).Checked = True
                                   CType(C(o, "rb_WrUTF8"), RadioButton).Checked = True
                                   ' The output path is whatever name the dialog offers by
                                   ' default.
                                   Dim fn As String = C(o, "i_OutputFileName").Text
                                   Click(C(o, "bt_OutputFile"))
                                   Dim lines = File.ReadAllLines(fn, Text.Encoding.UTF8)
                                   Assert.Equal("U1" & vbTab & "山田花子" & vbTab & Day(40) & vbTab & "000003" & vbTab & "虫の図鑑", lines(2))
                                   ' Two header lines, then one line for each of the nine loans.
                                   Assert.Equal(2 + 9, lines.Length)
                               End Sub, "OK")
               End Sub)
    End Sub

    ' Ordering by year, class and number re-sorts the history list as well as the lending list.
    <Fact> Public Sub HistoryFollowsClassOrder405()
        ' In the seed, the order by year, class and number (U1 1-1-3, U2 1-2-5, U3 2-1-7) is also
        ' the order by user code, so sorted codes are the expected order.
        WithDb(Sub(cn)
                   Dim s As New Sys400_05
                   OnScreen(s, Sub()
                                   CType(C(s, "TabControl1"), TabControl).SelectedIndex = 1
                                   CType(C(s, "cb_Order_YCN"), CheckBox).Checked = True
                                   ' Element 0 and the unused blank rows are dropped before
                                   ' comparing.
                                   Dim codes = CType(F(s, "lst2_m22_code"), Label()).Skip(1).Select(Function(x) x.Text).Where(Function(x) x <> "").ToList()
                                   Assert.Equal(codes.OrderBy(Function(x) x), codes)
                               End Sub)
               End Sub)
    End Sub
    <Fact> Public Sub LoanOfRemovedUserShowsNoName405()
        WithDb(Sub(cn)
                   ' U3 is deleted after seeding, while its open loan 3 remains.
                   Using cm As New SqlCommand("DELETE FROM m22_user WHERE m22_code='U3'", cn) : cm.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_05
                   OnScreen(s, Sub()
                                   Dim codes = CType(F(s, "lst1_m22_code"), Label()).Skip(1).Select(Function(x) x.Text).ToList()
                                   ' Skip(1) shifted every index down by one, so the +1 maps back
                                   ' to the label row.
                                   Assert.Equal("", CType(F(s, "lst1_m22_name"), Label())(codes.IndexOf("U3") + 1).Text)
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub ReadingRecordTotalsStayOnTheirPages408()
        WithDb(Sub(cn)
                   Dim s As New Sys400_08
                   OnScreen(s, Sub()
                                   ' From 0 loans on, U1 and U2 (none in the last week) are listed after U3; they get no page.
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-7)
                                   ' The period is the last 7 days, which holds only loan 3 (U3,
                                   ' lent 5 days ago). A minimum of 0 still lists U1 and U2,
                                   ' giving 3 readers.
                                   C(s, "i1_CountS").Text = "0"
                                   Click(C(s, "bt1_refresh"))
                                   Assert.Equal(3, CInt(F(s, "DataCountN1")))
                                   Clear("Xls330.xls")
                                   Click(C(s, "bt_RankUserList"))
                                   Dim b = Book("Xls330.xls")
                                   ' The first page is U3's, with that single loan.
                                   Assert.Equal("鈴木一郎 合計 1冊", b("B2") & " " & b("E3"))
                               End Sub, "OK")
               End Sub)
    End Sub

    <Fact> Public Sub Statistics409()
        WithDb(Sub(cn)
                   Dim s As New Sys400_09
                   OnScreen(s, Sub()
                                   ' Class x NDC over all loans: 2 (210) 4, 4 (486) 2, 9 (913) 6.
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-200)
                                   ' The period covers all 12 loans.
                                   CType(C(s, "l1_DateTimeE"), DateTimePicker).Value = Today
                                   Clear("Xls352.xls")
                                   Click(C(s, "bt1_ClassNDC"))
                                   Dim b = Book("Xls352.xls")
                                   ' Row 5 is U1's class 1年1組: loan 4 in NDC 210, loan 9 in 486,
                                   ' and loans 1, 5 and 12 in 913, which makes 5.
                                   Assert.Equal("1年1組 1 1 3 5", b("A5") & " " & b("D5") & " " & b("F5") & " " & b("K5") & " " & b("N5"))
                                   ' Totals row: NDC 210 has loans 3, 4, 7 and 11; 486 has 2 and
                                   ' 9; 913 has the other six; 12 in all.
                                   Assert.Equal("【総合計】 4 2 6 12", b("A10") & " " & b("D10") & " " & b("F10") & " " & b("K10") & " " & b("N10"))
                                   ' Each month page of sex x day names its own class.
                                   CType(C(s, "l3_DateTimeS"), DateTimePicker).Value = Today.AddDays(-200)
                                   CType(C(s, "l3_DateTimeE"), DateTimePicker).Value = Today
                                   Clear("Xls341.xls")
                                   Click(C(s, "bt3_SexDay"))
                                   b = Book("Xls341.xls")
                                   ' Substring(1) takes the row number from a single-letter key,
                                   ' so "A12" gives "12". The class name is read from column C of
                                   ' the same row, once for each page.
                                   Dim pages = b.Where(Function(x) x.Value = "集計範囲").Select(Function(x) b("C" & x.Key.Substring(1))).Distinct()
                                   Assert.Equal({"1年1組", "1年2組", "2年1組"}, pages)
                               End Sub, "Yes")
               End Sub)
    End Sub

    ' Counted by the reader's current class, a chosen grade picks the readers now in it: U1, moved to 2年1組, is left out of 1年.
    <Fact> Public Sub CurrentClassGradeFilter409()
        WithDb(Sub(cn)
                   ' U1 moves to grade 2, while its loan rows still carry grade 1.
                   Using c As New SqlCommand("UPDATE m22_user SET m22_m01_code=2 WHERE m22_code='U1'", cn) : c.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_09
                   OnScreen(s, Sub()
                                   CType(C(s, "l3_DateTimeS"), DateTimePicker).Value = Today.AddDays(-200)
                                   CType(C(s, "l3_DateTimeE"), DateTimePicker).Value = Today
                                   ' Ticking this counts by each reader's current class. With 1年
                                   ' chosen, only U2's 1年2組 should remain.
                                   CType(C(s, "cb3_CountType"), CheckBox).Checked = True
                                   CType(C(s, "cb3_grade"), ComboBox).SelectedIndex = 1
                                   Clear("Xls341.xls")
                                   Click(C(s, "bt3_SexDay"))
                                   Dim b = Book("Xls341.xls")
                                   Assert.Equal({"1年2組"}, b.Where(Function(x) x.Value = "集計範囲").Select(Function(x) b("C" & x.Key.Substring(1))).Distinct())
                               End Sub, "Yes")
               End Sub)
    End Sub

    <Fact> Public Sub Classification410()
        WithDb(Sub(cn)
                   ' 000002 is withdrawn yesterday.
                   Using c As New SqlCommand("UPDATE m30_collection SET m30_remove=1,m30_removeday='" & Day(1) & "' WHERE m30_code='000002'", cn) : c.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_10
                   OnScreen(s, Sub()
                                   ' Over the last 100 days: title 3 received (2 copies), 000002 withdrawn.
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-100)
                                   Clear("Xls191.xls")
                                   Click(C(s, "bt1_Toukei1"))
                                   Dim b = Book("Xls191.xls")
                                   ' NDC 2 row: 0 at the start, 2 received worth 2 × 1800 = 3600,
                                   ' 2 at the end.
                                   Assert.Equal("2 歴史 0 2 3600 2", b("A8") & " " & b("B8") & " " & b("C8") & " " & b("F8") & " " & b("G8") & " " & b("J8"))
                                   ' NDC 9 row: 000001 and 000002 at the start, 000002 withdrawn
                                   ' worth 1200, 1 at the end.
                                   Assert.Equal("9 文学 2 1 1200 1", b("A10") & " " & b("B10") & " " & b("C10") & " " & b("H10") & " " & b("I10") & " " & b("J10"))
                               End Sub)
               End Sub)
    End Sub

    ' Pupils of one class without numbers (both 0) each keep their own loans in the person x month report.
    <Fact> Public Sub PupilsWithoutNumberApart409()
        WithDb(Sub(cn)
                   ' U1's number becomes 0. U4 joins 1年1組 with no number given and one open loan,
                   ' 13, of 000001 lent three days ago.
                   For Each q As String In {"UPDATE m22_user SET m22_number=0 WHERE m22_code='U1'", "INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_name,m22_sex) VALUES ('U4',1,1,N'田中次郎',1)",
                                            "INSERT INTO d01_lend (d01_m13_code,d01_code,d01_m22_code,d01_m30_code,d01_m23_code,d01_j23_code,d01_m15_code,d01_m05_code,d01_lendday,d01_lenddaytime,d01_planday,d01_d02_code,d01_m14_code,d01_m01_code,d01_m02_code,d01_sex) VALUES ('L1',13,'U4','000001','U4',1,1,1,'" & Day(3) & "','" & Day(3) & "','" & Day(-11) & "',0,1,1,1,1)"}
                       Using c As New SqlCommand(q, cn) : c.ExecuteNonQuery() : End Using
                   Next
                   Dim s As New Sys400_09
                   OnScreen(s, Sub()
                                   Clear("Xls366.xls")
                                   Click(C(s, "bt5_PersonMonth"))
                                   Dim b = Book("Xls366.xls")
                                   ' U1 keeps its five loans on row 5 and U4 its one on row 6. Had
                                   ' the two been merged, a single row would show 6.
                                   Assert.Equal("山田花子 5 田中次郎 1", b("B5") & " " & b("O5") & " " & b("B6") & " " & b("O6"))
                               End Sub)
               End Sub)
    End Sub

    ' A copy whose withdrawal was undone (通常 again, the withdrawal day left) counts in the opening stock as in the closing one.
    <Fact> Public Sub UndoneWithdrawalInOpeningStock410()
        WithDb(Sub(cn)
                   ' The withdrawal day falls inside the period, but the code is set back to -1.
                   Using c As New SqlCommand("UPDATE m30_collection SET m30_remove=-1,m30_removeday='" & Day(10) & "' WHERE m30_code='000001'", cn) : c.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_10
                   OnScreen(s, Sub()
                                   CType(C(s, "l1_DateTimeS"), DateTimePicker).Value = Today.AddDays(-100)
                                   Clear("Xls191.xls")
                                   Click(C(s, "bt1_Toukei1"))
                                   Dim b = Book("Xls191.xls")
                                   ' NDC 9 has 2 copies both at the start and at the end.
                                   Assert.Equal("9 2 2", b("A10") & " " & b("C10") & " " & b("J10"))
                               End Sub)
               End Sub)
    End Sub

    <Fact> Public Sub Withdrawal411()
        WithDb(Sub(cn)
                   Dim s As New Sys400_11
                   OnScreen(s, Sub()
                                   ' One copy from its history dialog, by reason 汚損.
                                   Dim r As New Sys400_11_rireki("000004", CType(C(s, "cb_disp_bt_jyoseki"), CheckBox))
                                   ' 000004 was lent three times, in loans 4, 7 and 11.
                                   Assert.Equal(3, CInt(F(r, "DataCountN")))
                                   CType(C(r, "cb_disp_bt_jyoseki"), CheckBox).Checked = True
                                   ' Index 1 is the second cause. The final query shows it stored
                                   ' as code 2.
                                   CType(C(r, "cb3_m30_remove"), ComboBox).SelectedIndex = 1
                                   Click(C(r, "bt_jyoseki"))
                                   ' The listed copies all at once, by the first reason.
                                   Scan(C(s, "i_1_m30_code"), "000002") : Scan(C(s, "i_1_m30_code"), "000005")
                                   ' Both scanned copies are withdrawn under code 1. The two OK
                                   ' answers close the messages.
                                   Click(C(s, "bt_jyoseki_all"))
                               End Sub, "OK", "OK")
                   ' Copies never withdrawn do not match m30_remove>=0, so only the three
                   ' withdrawn ones come back.
                   Assert.Equal("000002|1;000004|2;000005|1", Value(cn, "SELECT m30_code,m30_remove FROM m30_collection WHERE m30_remove>=0 ORDER BY m30_code"))
               End Sub)
    End Sub

    <Fact> Public Sub Holds412()
        WithDb(Sub(cn)
                   Dim s As New Sys400_12
                   OnScreen(s, Sub()
                                   ' 000001 is a copy of title 1, which U3 has reserved, so the
                                   ' scan holds it.
                                   Scan(C(s, "i_m30_code"), "000001")
                                   Assert.Equal("「000001」を取置きしました", C(s, "l_AddKeepRes").Text)
                                   ' Scanning the same copy again reports that it is already held.
                                   Scan(C(s, "i_m30_code"), "000001")
                                   Assert.Equal("「000001」はすでに取置き済みです", C(s, "l_AddKeepRes").Text)
                                   ' Unfilled slots can be Nothing, so the lookup skips them.
                                   Dim row As Integer = Array.FindIndex(CType(F(s, "lst_m30_code"), Label()), Function(l) l IsNot Nothing AndAlso l.Text = "000001")
                                   Click(CType(F(s, "lst_bt_can"), Label())(row))
                                   Assert.Equal("「000001」の取置きを解除しました", C(s, "l_AddKeepRes").Text)
                               End Sub, "Yes")
                   ' After the cancel, no reservation row points at 000001.
                   Assert.Equal("", Value(cn, "SELECT d03_code FROM d03_reserve WHERE d03_m30_code='000001'"))
               End Sub)
    End Sub

    ' With only the receive day ticked, the target list gives a copy's receive day as its last date.
    <Fact> Public Sub ReceiveDayAloneIsLastDate401()
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   OnScreen(s, Sub()
                                   ' All three lending-based marks are off, so only the receive
                                   ' day can decide a copy's last date.
                                   For Each n As String In {"cb_Check_lend", "cb_Check_lending", "cb_Check_return"}
                                       CType(C(s, n), CheckBox).Checked = False
                                   Next
                                   CType(C(s, "cb_Check_receiveday"), CheckBox).Checked = True
                                   Clear("list132.xls")
                                   Dim l As New Sys400_01_ListAll(s, 1)
                                   CType(C(l, "cb_sort1"), ComboBox).SelectedIndex = 2
                                   Calls(l, "bt_print_go_Click", Nothing, EventArgs.Empty)
                                   Dim b = Book("list132.xls")
                                   ' 000001 comes first by book number, and its last date is its
                                   ' receive day although it has loans.
                                   Assert.Equal("000001 " & Day(600) & " 受入", b("B6") & " " & b("M6") & " " & b("N6"))
                               End Sub)
               End Sub)
    End Sub

    ' A result list with a blank line (here its last) opens; the blank line is no row.
    <Fact> Public Sub ResultListWithBlankLineOpens401()
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   Dim fn As String = Path.Combine(Root, "UserData", "chk_失敗.txt")
                   Directory.CreateDirectory(Path.GetDirectoryName(fn))
                   ' The text ends with two line breaks, so the file's last line is blank.
                   File.WriteAllText(fn, "999999" & vbTab & "2026/12/10" & vbTab & vbTab & vbTab & "該当する蔵書番号がありません。" & vbTab & vbTab & vbTab & vbTab & "8" & vbCrLf & vbCrLf)
                   OnScreen(s, Sub()
                                   Dim d As New Sys400_01_CheckFromFile(s)
                                   ' The list is read first and then displayed.
                                   Calls(d, "ResList_Read", fn) : Calls(d, "ResList_Disp")
                                   Assert.Equal(1, CInt(F(d, "ResListDataN")))
                               End Sub)
               End Sub)
    End Sub

    ' A return on the overdue list takes the row off and counts one fewer.
    <Fact> Public Sub OverdueCountFollowsReturn402()
        WithDb(Sub(cn)
                   Dim s As New Sys400_02
                   OnScreen(s, Sub()
                                   ' Row 1 is loan 1. Once its return is confirmed with Yes, the
                                   ' count goes from 2 to 1.
                                   Click(CType(F(s, "lst_bt_ret"), Label())(1))
                                   Assert.Equal("1件", C(s, "l_CountN").Text)
                               End Sub, "Yes")
               End Sub)
    End Sub

    ' The cancel and detail cells of an empty row do nothing; the reservations stay.
    <Fact> Public Sub EmptyReservationRowIgnoresClicks403()
        WithDb(Sub(cn)
                   Dim s = CType(Activator.CreateInstance(GetType(Sys400_01).Assembly.GetType("Sys400_03")), Control)
                   OnScreen(s, Sub()
                                   ' Row 30 is far past the two reservations, so both cells belong
                                   ' to an empty row.
                                   Click(CType(F(s, "lst_bt_can"), Label())(30))
                                   Click(CType(F(s, "lst_bt_dtl"), Label())(30))
                               End Sub, "Yes")
                   ' Both reservations still have d03_valid 0.
                   Assert.Equal("0;0", Value(cn, "SELECT d03_valid FROM d03_reserve ORDER BY d03_code"))
               End Sub)
    End Sub

    ' The lost-book ledger gives each book's reporter and loss date (not its unknown date).
    <Fact> Public Sub LostLedgerGivesLossDay404()
        WithDb(Sub(cn)
                   ' 000003 is reported lost four days ago by U2 and marked unknown nine days ago,
                   ' so the two dates differ.
                   Using c As New SqlCommand("UPDATE m30_collection SET m30_lossflg=1,m30_lossday='" & Day(4) & "',m30_unknownday='" & Day(9) & "',m30_m22_code='U2' WHERE m30_code='000003'", cn) : c.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_04
                   OnScreen(s, Sub()
                                   CType(C(s, "rb_list4"), RadioButton).Checked = True
                                   CType(C(s, "rb_type2"), RadioButton).Checked = True
                                   ' Type 2 with the second character-code option writes a UTF-8
                                   ' TSV.
                                   CType(C(s, "rb_ChrCode1_2"), RadioButton).Checked = True
                                   Click(C(s, "Bt_EXEC"))
                                   Dim lines = File.ReadAllLines(Path.Combine(Root, "UserData", CStr(F(s, "SvFileBase")) & ".TSV"), Text.Encoding.UTF8)
                                   ' One header line plus the only lost copy.
                                   Assert.Equal(2, lines.Length)
                                   Assert.StartsWith("000003" & vbTab, lines(1))
                                   Assert.EndsWith(vbTab & "佐藤太郎" & vbTab & Day(4), lines(1))
                               End Sub, "OK")
               End Sub)
    End Sub

    ' A CSV ledger doubles a quote inside a field, so the columns stay where they are.
    <Fact> Public Sub CsvLedgerDoublesQuotes404()
        WithDb(Sub(cn)
                   ' Two statements run in one command: 000002 is withdrawn, and title 1 gets
                   ' quotes in its text.
                   Using c As New SqlCommand("UPDATE m30_collection SET m30_remove=1,m30_removeday='" & Day(3) & "' WHERE m30_code='000002'; UPDATE j23_book1 SET j23_rname=N'星の""話""' WHERE j23_code=1", cn) : c.ExecuteNonQuery() : End Using
                   Dim s As New Sys400_04
                   OnScreen(s, Sub()
                                   CType(C(s, "rb_list5"), RadioButton).Checked = True
                                   CType(C(s, "rb_type3"), RadioButton).Checked = True
                                   CType(C(s, "rb_ChrCode1_2"), RadioButton).Checked = True
                                   Click(C(s, "Bt_EXEC"))
                                   Dim lines = File.ReadAllLines(Path.Combine(Root, "UserData", CStr(F(s, "SvFileBase")) & ".CSV"), Text.Encoding.UTF8)
                                   ' In VB source, """" is one quote, so the field reads "星の""話"""
                                   ' with each inner quote doubled.
                                   Assert.StartsWith("""000002"",""星の""""話""""""", lines(1))
                               End Sub, "OK")
               End Sub)
    End Sub

    ' A title whose only row is a held copy (its reservation ended) shows no reserve date.
    <Fact> Public Sub HeldTitleWithoutBorrowerShowsNoDate412()
        WithDb(Sub(cn)
                   Dim s As New Sys400_12
                   OnScreen(s, Sub()
                                   ' Reservation 1 is ended before the scan, so the copy held next
                                   ' has no waiting reservation behind it.
                                   Using c As New SqlCommand("UPDATE d03_reserve SET d03_valid=1 WHERE d03_code=1", cn) : c.ExecuteNonQuery() : End Using
                                   Scan(C(s, "i_m30_code"), "000001")
                                   Dim row As Integer = Array.FindIndex(CType(F(s, "lst_m30_code"), Label()), Function(l) l IsNot Nothing AndAlso l.Text = "000001")
                                   ' The reserve-day cell of that copy's row stays blank.
                                   Assert.Equal("", CType(F(s, "lst_reserveday"), Label())(row).Text)
                               End Sub)
               End Sub)
    End Sub

    ' The 403 detail, 411 history and 401 file-check dialogs keep their designed size (Mono scaled
    ' AutoScaleBaseSize forms by its own font metrics, past a 1280 px wide screen).
    <Fact> Public Sub DialogsKeepDesignSize()
        WithDb(Sub(cn)
                   Dim s As New Sys400_01
                   OnScreen(s, Sub()
                                   ' The dialogs are passed in the same order as the expected
                                   ' sizes: the 403 detail, the 411 history and the 401 file
                                   ' check.
                                   Assert.Equal({New Size(992, 663), New Size(978, 645), New Size(986, 682)},
                                                FormResourcesTests.ShownSizes(New Sys400_03_Detail("", 0, ""), New Sys400_11_rireki("000001", New CheckBox), New Sys400_01_CheckFromFile(s)))
                               End Sub)
               End Sub)
    End Sub

End Class

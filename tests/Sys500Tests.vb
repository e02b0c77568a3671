Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Xunit
Imports JboxV5R2_Sys500

' Sys500 patron screens [501]-[512] (032), driven as MenuTop opens them, on a fresh database in the SQL stand-in.
Public Class Sys500Tests

    ' Database jbox5: library L1 with 4-digit patron codes, grades 1-6, classes 1-2, groups 1-2, media 1.
    Private Shared Sub WithDb(ByVal job As Action(Of SqlConnection))
        ' Each test gets its own SqlStandIn server. Because the Usings are nested, the connection
        ' handed to job is closed before the server is disposed, so no two tests share a database.
        Using srv As New SqlStandIn()
            ' The database is created through master first, because JboxV5R2_MakeTableDB is given
            ' the jbox5 connection string and jbox5 must already exist for that string to open.
            Using m As New SqlConnection(srv.ConnectionString("master"))
                m.Open() : Exec(m, "CREATE DATABASE jbox5")
            End Using
            ' Builds every table defined in SoltatroV2R2_DbDef.TblSqlDef inside jbox5, so the
            ' INSERTs that follow and each test's own rows have their tables.
            JboxV5R2_MakeTableDB(srv.ConnectionString("jbox5"), SoltatroV2R2_DbDef.TblSqlDef)
            ' The shared setting must point at jbox5 before any screen is constructed. Every
            ' screen in these tests is created later, inside job, so they all see this database.
            JboxV5R2_ConfigIO.DB_Sql_Cons = srv.ConnectionString("jbox5")
            ' The connection handed to job stays open for the whole test. Assertions made after
            ' OnScreen returns still query through it.
            Using cn As New SqlConnection(DB_Sql_Cons)
                cn.Open()
                ' This is the only library row. Later tests update and read m13_library without a
                ' WHERE clause, and they rely on there being exactly this one row.
                Exec(cn, "INSERT INTO m13_library (m13_code,m13_name,m13_userflg01) VALUES ('L1',N'みなみ小学校',4)")
                ' Grade g gets code g and import number g. For g=2 the row is (2, '2年', '2年生', 2).
                ' No grade has import number 9, which is what makes the grade-9 row an error in
                ' ImportPatrons505.
                For g As Integer = 1 To 6
                    Exec(cn, "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_impnum) VALUES (" & g & ",N'" & g & "年',N'" & g & "年生'," & g & ")")
                Next
                ' Only classes 1 and 2 exist. That is why Classes502 can register code 3, and why
                ' CheckData rejects class cell "3".
                Exec(cn, "INSERT INTO m02_class (m02_code,m02_name) VALUES (1,N'1組')")
                Exec(cn, "INSERT INTO m02_class (m02_code,m02_name) VALUES (2,N'2組')")
                ' Two groups exist, and only group 2 has m14_updateflg set. Group 2 is the one
                ' UserGroups512 deletes as unused, and the one CheckData maps the name 先生 to.
                Exec(cn, "INSERT INTO m14_authuser (m14_code,m14_name) VALUES (1,N'児童')")
                Exec(cn, "INSERT INTO m14_authuser (m14_code,m14_name,m14_updateflg) VALUES (2,N'先生',1)")
                ' Media 1 is the only media. LendingLimits503 reads its limits through
                ' m17_m15_code=1.
                Exec(cn, "INSERT INTO m15_media (m15_code,m15_name) VALUES (1,N'図書')")
                ' job runs inside both Usings. Its rows and the database vanish when WithDb
                ' returns, so a test must finish all its queries inside job.
                job(cn)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs a statement and ignores its row count. The SQL is assembled by concatenation in the
    ''' tests, so the values they splice in contain no quote characters.
    ''' </summary>
    Private Shared Sub Exec(ByVal cn As SqlConnection, ByVal sql As String)
        Using c As New SqlCommand(sql, cn)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' ExecuteScalar gives the first column of the first row as one Object. Joining it as a
    ''' one-element array turns it into its text form: COUNT(*) of zero comes back as "0", and a
    ''' DBNull comes back as an empty string.
    ''' </summary>
    Private Shared Function Value(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Return String.Join("|", c.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Searches all descendants and takes the first control with that name. A missing control makes
    ''' indexing the empty array throw, so a renamed control fails the test right here.
    ''' </summary>
    Private Shared Function Find(ByVal c As Control, ByVal name As String) As Control
        Return c.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Flattens the tree depth first: each child, then all of its descendants. Tests use it to find
    ''' unnamed labels, boxes and buttons by Text or Tag.
    ''' </summary>
    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Shared Sub Pick(ByVal c As Control, ByVal text As String)
        ' FindStringExact returns -1 when no item has exactly that text. Setting SelectedIndex to
        ' -1 clears the selection instead of failing, so a misspelt item shows up only in later
        ' assertions.
        Dim cb As ComboBox = CType(c, ComboBox)
        ' Changing SelectedIndex raises SelectedIndexChanged, so the screen's handlers run as they
        ' would for a user's choice.
        cb.SelectedIndex = cb.FindStringExact(text)
    End Sub

    Private Shared Sub Click(ByVal c As Control)
        ' Labels and panels have no PerformClick, so the protected OnClick is invoked through
        ' reflection to raise their Click event. This bypasses any Enabled or Visible check a real
        ' click would meet.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Shows screen s as MenuTop does (a control on the menu form) and runs the job on it.
    Private Shared Sub OnScreen(ByVal s As Control, ByVal job As Action)
        ' Disposing the form at the end of the Using also disposes the screen added to it. A
        ' screen instance is therefore good for one OnScreen call only.
        Using f As New Form With {.Size = New Size(1100, 800)}
            ' Show and one DoEvents let the screen's load and layout handlers run before job looks
            ' at its controls.
            f.Controls.Add(s) : f.Show() : Application.DoEvents()
            job()
        End Using
    End Sub

    ' Runs act; each modal form it opens (dialog or message box) is handed once to answer.
    Private Shared Sub Dialogs(ByVal act As Action, ByVal answer As Func(Of Form, Boolean))
        ' Remembers the modal forms already handed out, so a dialog that stays open across several
        ' ticks is answered only once.
        Dim seen As New HashSet(Of Form)
        ' act blocks inside ShowDialog's nested message loop. This WinForms timer still ticks on
        ' the UI thread during that loop, which is what lets the dialog be answered at all, at
        ' most about 200 ms after it appears.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    ' BeginInvoke defers the answer until after this Tick returns,
                                    ' so it runs in the dialog's own loop. The answer must close
                                    ' the dialog, or act never returns. The Boolean it returns is
                                    ' ignored here.
                                    If d.Modal AndAlso Not seen.Contains(d) Then seen.Add(d) : d.BeginInvoke(Sub() answer(d))
                                Next
                            End Sub
        ' The timer starts before act, so a dialog opened at once by act is still caught on the
        ' first tick.
        tm.Start()
        Try
            act()
        Finally
            ' Disposing in Finally stops the timer even when act throws, so it cannot answer
            ' dialogs of a later step.
            tm.Dispose()
        End Try
    End Sub

    ' Presses the button of a message box with the given text ("OK", "Yes", "No").
    Private Shared Function Answer(ByVal d As Form, ByVal text As String) As Boolean
        ' Ignores '&' mnemonic markers in captions, so "&Yes" matches "Yes". Only direct child
        ' buttons of the form are searched.
        Dim b = d.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = text)
        ' Returning False instead of throwing lets callers chain answers. For example, Answer(d,
        ' "Yes") OrElse ok(d) presses OK on a box that has no Yes button.
        If b Is Nothing Then Return False
        b.PerformClick() : Return True
    End Function

    <Fact> Public Sub Grades501()
        WithDb(Sub(cn)
                   Dim s As New Sys500_01
                   OnScreen(s, Sub()
                                   ' The grade rows are labels directly inside Pnl_DataList, not
                                   ' deeper. The row is picked by its displayed name, 2年生, the
                                   ' name seeded for grade 2.
                                   Dim row = Find(s, "Pnl_DataList").Controls.OfType(Of Label)().First(Function(l) l.Text = "2年生")
                                   ' Clicking the row label opens the grade dialog modally. The
                                   ' answer edits both fields and presses bt_mod, which must close
                                   ' the dialog for Click to return.
                                   Dialogs(Sub() Click(row), Function(d)
                                                                 Find(d, "i_name").Text = "二年生"
                                                                 Find(d, "i_imp").Text = "12"
                                                                 CType(Find(d, "bt_mod"), Button).PerformClick()
                                                                 Return True
                                                             End Function)
                               End Sub)
                   ' Name and import number are read as one string, so a single assertion covers
                   ' both writes. 二年生 with 12 gives "二年生|12".
                   Assert.Equal("二年生|12", Value(cn, "SELECT m01_name+'|'+CAST(m01_impnum AS varchar) FROM m01_grade WHERE m01_code=2"))
               End Sub)
    End Sub

    <Fact> Public Sub Classes502()
        WithDb(Sub(cn)
                   ' Patron 0001 in class 2 puts class 2 in use, which is why its dialog hides
                   ' Button1 below.
                   Exec(cn, "INSERT INTO m22_user (m22_code,m22_m02_code,m22_name) VALUES ('0001',2,N'あい')")
                   Dim s As New Sys500_02
                   OnScreen(s, Sub()
                                   ' Class row labels show the code followed by one space. Code 3
                                   ' is therefore found by the text "3 ", and an unused code still
                                   ' has a row to click.
                                   Dim row As Func(Of String, Label) = Function(code) All(s).OfType(Of Label).First(Function(l) l.Text = code & " ")
                                   ' Register code 3, rename code 2 (in use: no delete), delete code 1.
                                   Dialogs(Sub() Click(row("3")), Function(d)
                                                                      ' The typed name uses a half-width digit, while the
                                                                      ' assertion for code 3 expects the full-width ３組.
                                                                      ' The screen converts the name before storing it.
                                                                      Find(d, "i_m02_name").Text = "3組"
                                                                      CType(Find(d, "Button2"), Button).PerformClick() : Return True
                                                                  End Function)
                                   Dialogs(Sub() Click(row("2")), Function(d)
                                                                      ' The in-use check: class 2 has a patron, so its
                                                                      ' dialog must not offer Button1.
                                                                      Assert.False(Find(d, "Button1").Visible)
                                                                      Find(d, "i_m02_name").Text = "にくみ"
                                                                      CType(Find(d, "Button2"), Button).PerformClick() : Return True
                                                                  End Function)
                                   Dialogs(Sub() Click(row("1")), Function(d)
                                                                      CType(Find(d, "Button1"), Button).PerformClick() : Return True
                                                                  End Function)
                               End Sub)
                   Assert.Equal("３組", Value(cn, "SELECT m02_name FROM m02_class WHERE m02_code=3"))
                   Assert.Equal("にくみ", Value(cn, "SELECT m02_name FROM m02_class WHERE m02_code=2"))
                   ' COUNT(*) of zero confirms that class 1, which has no patrons, was deleted.
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m02_class WHERE m02_code=1"))
               End Sub)
    End Sub

    <Fact> Public Sub LendingLimits503()
        WithDb(Sub(cn)
                   ' Adds the period row with code 0. The assertions read limits through
                   ' m17_m11_code=0, so without this row there would be nothing to edit.
                   Exec(cn, "INSERT INTO m11_special (m11_code,m11_name) VALUES (0,N'通常')")
                   Dim s As New Sys500_03
                   OnScreen(s, Sub()
                                   ' Group 1, period 0, media 1: normal loan days 14 and maximum 3.
                                   Dim box As Func(Of String, TextBox) = Function(tag) All(s).OfType(Of TextBox).First(Function(t) CStr(t.Tag) = tag)
                                   ' A digit run too long for a number is taken while typing, then corrected.
                                   box("1,1,1").Text = "123456789012"
                                   ' Overwriting the long digit run leaves 14 days and a maximum
                                   ' of 3, the values asserted for group 1.
                                   box("1,1,1").Text = "14" : box("1,1,2").Text = "3"
                                   ' Totals below a row's maximum are raised to it when asked.
                                   Dialogs(Sub() CType(All(s).First(Function(c) c.Name = "Bt_Mod" AndAlso c.Enabled), Button).PerformClick(), Function(d) Answer(d, "Yes"))
                               End Sub)
                   ' Both numbers are cast and joined, so a single assertion checks days and
                   ' maximum for group 1, media 1, period 0.
                   Assert.Equal("14|3", Value(cn, "SELECT CAST(m17_normal_day AS varchar)+'|'+CAST(m17_normal_max AS varchar) FROM m17_speciallend WHERE m17_m14_code=1 AND m17_m15_code=1 AND m17_m11_code=0"))
                   ' Group 2 was never edited here. The test still expects its row to be saved
                   ' with 7 normal days.
                   Assert.Equal("7", Value(cn, "SELECT m17_normal_day FROM m17_speciallend WHERE m17_m14_code=2 AND m17_m15_code=1 AND m17_m11_code=0"))
               End Sub)
    End Sub

    ' Every group deleted in [512]: the screen opens without a group page.
    <Fact> Public Sub LendingLimitsNoGroups503()
        WithDb(Sub(cn)
                   ' Every group is removed before the screen is constructed, so the screen builds
                   ' its pages from an empty m14_authuser.
                   Exec(cn, "DELETE FROM m14_authuser")
                   Dim s As New Sys500_03
                   ' No Sys500_03_User control anywhere in the tree means no group page was built.
                   OnScreen(s, Sub() Assert.Empty(All(s).OfType(Of Sys500_03_User)))
               End Sub)
    End Sub

    <Fact> Public Sub Patrons504()
        WithDb(Sub(cn)
                   ' Patron 0002 was registered in 2020 and is in grade 1, class 1. The modify
                   ' step and the export below both depend on this row.
                   Exec(cn, "INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_name,m22_update) VALUES ('0002',1,1,N'いとう','2020/04/01')")
                   Dim s As New Sys500_04
                   Dim ok As Func(Of Form, Boolean) = Function(d) Answer(d, "OK")
                   ' In this screen the row labels show the bare code, without the trailing space
                   ' used by screens 502 and 512.
                   Dim row As Action(Of String) = Sub(code) Click(All(s).OfType(Of Label).First(Function(l) l.Text = code))
                   OnScreen(s, Sub()
                                   ' On first open the class panel lies over the grade page, below its tabs, and the list fills the class page.
                                   Dim scrl As Control = Find(s, "pnl_Scrl"), grade As TabControl = CType(Find(s, "Gr_TabControl"), TabControl)
                                   ' The fourth ancestor of the scroll bar must start exactly
                                   ' below the grade tabs: the tab control's Top plus the selected
                                   ' page's Top inside it.
                                   Assert.Equal(grade.Top + grade.SelectedTab.Top, scrl.Parent.Parent.Parent.Parent.Top)
                                   ' The scroll bar's right edge must equal its parent's width, so
                                   ' the bar sits flush against the right side.
                                   Assert.Equal(scrl.Parent.Width, scrl.Right)
                                   ' New: the reading comes from the name.
                                   Find(s, "i_m22_code").Text = "0101"
                                   Find(s, "i_m22_name").Text = "やまだ たろう"
                                   Pick(Find(s, "cb_grade"), "1年生") : Pick(Find(s, "cb_class"), "1組")
                                   ' bt_new registers patron 0101 in grade 1, class 1, and the
                                   ' confirmation box is answered OK.
                                   Dialogs(Sub() CType(Find(s, "bt_new"), Button).PerformClick(), ok)
                                   ' Choosing a grade tab rebuilds its class tabs; adding the first one selects it.
                                   Dim gr As TabControl = CType(Find(s, "Gr_TabControl"), TabControl) : gr.SelectedIndex = 1 : gr.SelectedIndex = 0
                                   ' Modify keeps the registration year the patron has (2020).
                                   row("0002")
                                   Find(s, "i_m22_name").Text = "いとう はな"
                                   Dialogs(Sub() CType(Find(s, "bt_mod"), Button).PerformClick(), ok)
                                   ' Delete: first made invalid, then deleted.
                                   row("0101")
                                   ' c_m22_validflg1 marks 0101 invalid, and the following bt_mod
                                   ' saves that state.
                                   CType(Find(s, "c_m22_validflg1"), RadioButton).Checked = True
                                   Dialogs(Sub() CType(Find(s, "bt_mod"), Button).PerformClick(), ok)
                                   ' cb_DispValid is ticked before 0101 is clicked again, so that
                                   ' the invalid patron is selected for deletion.
                                   CType(Find(s, "cb_DispValid"), CheckBox).Checked = True
                                   row("0101")
                                   Dialogs(Sub() CType(Find(s, "bt_del"), Button).PerformClick(), ok)
                                   ' Export, tab-separated in cp932.
                                   Dim fn As String = Path.GetTempFileName()
                                   Dialogs(Sub() CType(Find(s, "bt_FileOutput"), Button).PerformClick(), Function(d)
                                                                                                            ' The same answer serves every modal form. Message
                                                                                                            ' boxes get OK, and only the Sys500_04_FileOutput
                                                                                                            ' dialog is filled in.
                                                                                                            If TypeOf d IsNot Sys500_04_FileOutput Then Return ok(d)
                                                                                                            CType(Find(d, "rb_termTb"), RadioButton).Checked = True
                                                                                                            Find(d, "i_OutputFileName").Text = fn
                                                                                                            CType(Find(d, "bt_OutputFile"), Button).PerformClick() : Return True
                                                                                                        End Function)
                                   Dim lines = File.ReadAllLines(fn, Text.Encoding.GetEncoding(932))
                                   ' With 0101 deleted, only 0002 remains, on the third line; that
                                   ' is why the file has three lines. Its first five fields must
                                   ' be code, the modified name, the reading in katakana (イトウ ハナ),
                                   ' then grade and class names.
                                   Assert.Equal("0002" & vbTab & "いとう はな" & vbTab & "イトウ ハナ" & vbTab & "1年生" & vbTab & "1組", String.Join(vbTab, lines(2).Split(CChar(vbTab)).Take(5)))
                                   Assert.Equal(3, lines.Length)
                                   File.Delete(fn)
                               End Sub)
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m22_user WHERE m22_code='0101'"))
                   ' The patron was modified during the test run, yet YEAR(m22_update) must still
                   ' be 2020.
                   Assert.Equal("2020", Value(cn, "SELECT YEAR(m22_update) FROM m22_user WHERE m22_code='0002'"))
               End Sub)
    End Sub

    ' A class of 14: the 14th is reached by scrolling; its two-line remark shows as two lines and is saved unchanged.
    <Fact> Public Sub ClassOfFourteen504()
        WithDb(Sub(cn)
                   For n As Integer = 1 To 14
                       ' Codes are 100+n padded to four digits, so n=14 gives "0114". Only the
                       ' 14th patron gets a remark, and it holds a literal backslash followed by
                       ' N, since VB strings have no escapes.
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_number,m22_name,m22_info,m22_update) VALUES ('" & (100 + n).ToString("0000") & "',1,1," & n & ",N'なまえ',N'" & If(n = 14, "1行目\N2行目", "") & "','2020/04/01')")
                   Next
                   Dim s As New Sys500_04
                   OnScreen(s, Sub()
                                   Dim scrl As VScrollBar = CType(Find(s, "pnl_Scrl"), VScrollBar)
                                   ' Fourteen rows exceed what the list shows, so the bar must be
                                   ' enabled.
                                   Assert.True(scrl.Enabled)
                                   ' Maximum - LargeChange + 1 is the highest value a user can
                                   ' reach by dragging. For example, with Maximum 13 and
                                   ' LargeChange 10 it is 4, which shows the last rows.
                                   scrl.Value = scrl.Maximum - scrl.LargeChange + 1
                                   ' Setting Value raises only ValueChanged. Invoking the
                                   ' protected OnScroll with EndScroll raises the Scroll event as
                                   ' a real drag would, so the screen redraws its rows.
                                   GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(scrl, {New ScrollEventArgs(ScrollEventType.EndScroll, scrl.Value)})
                                   Click(All(s).OfType(Of Label).First(Function(l) l.Text = "0114"))
                                   ' The stored backslash-N must be shown as a real CRLF line
                                   ' break in the remark box.
                                   Assert.Equal("1行目" & vbCrLf & "2行目", Find(s, "i_m22_info").Text)
                                   Dialogs(Sub() CType(Find(s, "bt_mod"), Button).PerformClick(), Function(d) Answer(d, "OK"))
                               End Sub)
                   ' Saving without edits must turn the CRLF back into the stored backslash-N
                   ' form, leaving the column byte for byte as inserted.
                   Assert.Equal("1行目\N2行目", Value(cn, "SELECT m22_info FROM m22_user WHERE m22_code='0114'"))
               End Sub)
    End Sub

    ' Picks a file in the open-file dialog as a user types it.
    Private Shared Function OpenFile(ByVal d As Form, ByVal fn As String) As Boolean
        ' Mono's dialog refuses any name while the folder it starts in (Desktop) is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        ' Picks the box whose type is exactly ComboBox and whose style is DropDown, skipping
        ' subclasses and list-only boxes. Typing into it sets the file name before Open is
        ' pressed.
        All(d).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fn
        Return Answer(d, "Open")
    End Function

    <Fact> Public Sub ImportPatrons505()
        WithDb(Sub(cn)
                   ' Uses a fixed name in the temp folder. The file is rewritten below and deleted
                   ' at the end of the test.
                   Dim fn As String = Path.Combine(Path.GetTempPath(), "h21imp.csv")
                   ' The rows are a comment line, a header and three patrons. The third patron's
                   ' grade is 9, which no grade's import number matches. The list is kept so a row
                   ' can be changed and written again.
                   Dim rows As New List(Of String) From {"#2年 名簿", "利用者コード,利用者名,利用者名ヨミ,学年,クラス,出席番号,性別", "0201,さとう,サトウ,2,1,1,男", "0202,すずき,スズキ,2,2,2,女", "0203,たなか,タナカ,9,1,3,男"}
                   File.WriteAllLines(fn, rows, Text.Encoding.GetEncoding(932))
                   Dim s As New Sys500_05
                   Dim ok As Func(Of Form, Boolean) = Function(d) Answer(d, "OK")
                   Dim import As Action = Sub() Dialogs(Sub() CType(Find(s, "bt_AddUserGo"), Button).PerformClick(), ok)
                   OnScreen(s, Sub()
                                   Dialogs(Sub() CType(Find(s, "Bt_SelUserfile"), Button).PerformClick(), Function(d) OpenFile(d, fn))
                                   ' Grade 9 matches no import number: the row is an error and blocks the import until deleted.
                                   Assert.Equal("4件|1件|1件", Find(s, "l_ReadDataCount").Text & "|" & Find(s, "l_ReadDataError").Text & "|" & Find(s, "l_ReadDataDelete").Text)
                                   import()
                                   ' While the error row remains, the import adds nobody.
                                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m22_user"))
                                   ' The button whose Tag is "4" removes the grade-9 row. After
                                   ' that the import stores the two valid patrons, 0201 and 0202.
                                   All(s).OfType(Of Button).First(Function(b) CStr(b.Tag) = "4").PerformClick()
                                   import()
                                   Assert.Equal("2", Value(cn, "SELECT COUNT(*) FROM m22_user"))
                                   ' The same file again: the codes are taken; overwriting them needs the confirmation number.
                                   rows(2) = "0201,さとう はな,サトウ ハナ,2,1,1,女"
                                   ' Only the first four lines are written: comment, header, the
                                   ' changed 0201 and 0202. Both codes now exist, giving the 2
                                   ' errors asserted next.
                                   File.WriteAllLines(fn, rows.Take(4), Text.Encoding.GetEncoding(932))
                                   Dialogs(Sub() CType(Find(s, "Bt_SelUserfile"), Button).PerformClick(), Function(d) OpenFile(d, fn))
                                   Assert.Equal("2件", Find(s, "l_ReadDataError").Text)
                                   ' Ticking the overwrite box raises a message box, which is
                                   ' answered OK.
                                   Dialogs(Sub() CType(Find(s, "cb_m22_code_overwrite"), CheckBox).Checked = True, ok)
                                   ' Ticked but not yet confirmed: nothing is replaced.
                                   import()
                                   ' Ticking alone is not enough: 0201 must keep its first name.
                                   Assert.Equal("さとう", Value(cn, "SELECT m22_name FROM m22_user WHERE m22_code='0201'"))
                                   Dim box As Control = Find(s, "i_m22_code_overwrite")
                                   ' The confirmation number is read from the screen's private
                                   ' field and typed back, as a user would type the number the
                                   ' screen shows.
                                   box.Text = CStr(GetType(Sys500_05).GetField("v_m22_code_overwrite", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(s))
                                   ' OnKeyPress with character 13 is an Enter keypress. It submits
                                   ' the number, after which both code errors clear and the label
                                   ' reads 0件.
                                   GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
                                   Assert.Equal("0件", Find(s, "l_ReadDataError").Text)
                                   import()
                                   ' The name is stored with a full-width space even though the
                                   ' file had a half-width one. Sex is 2 (女), and the grade cell 2
                                   ' maps through import number 2 to grade code 2.
                                   Assert.Equal("さとう　はな|2|2", Value(cn, "SELECT m22_name+'|'+CAST(m22_sex AS varchar)+'|'+CAST(m22_m01_code AS varchar) FROM m22_user WHERE m22_code='0201'"))
                                   ' Options: wipe all patrons (and loans).
                                   Dialogs(Sub() CType(Find(s, "bt_option"), Button).PerformClick(), Function(d)
                                                                                                        ' Message boxes raised along the way get Yes if they
                                                                                                        ' have it, otherwise OK. Only the options dialog
                                                                                                        ' gets the ticks below.
                                                                                                        If TypeOf d IsNot Sys500_05_OptOther Then Return Answer(d, "Yes") OrElse ok(d)
                                                                                                        CType(Find(d, "cb_DelCmd"), CheckBox).Checked = True
                                                                                                        CType(Find(d, "cb_DelCmd1"), CheckBox).Checked = True
                                                                                                        ' The outer timer keeps running during this nested
                                                                                                        ' call, so the confirmations of bt_DelCmd1 may reach
                                                                                                        ' both answers. Both press Yes or OK.
                                                                                                        Dialogs(Sub() CType(Find(d, "bt_DelCmd1"), Button).PerformClick(), Function(m) Answer(m, "Yes") OrElse ok(m))
                                                                                                        ' The options dialog is closed explicitly, because
                                                                                                        ' pressing its delete button does not end the outer
                                                                                                        ' act.
                                                                                                        d.Close() : Return True
                                                                                                    End Function)
                               End Sub)
                   ' After the wipe, m22_user holds no rows.
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m22_user"))
                   File.Delete(fn)
               End Sub)
    End Sub

    ' Import cell rules (Sys500_05.CheckData): result 0 OK, 1 bad value, 2 code taken; the value stored.
    <Fact> Public Sub ImportCellRules()
        WithDb(Sub(cn)
                   ' An existing patron 0001 is needed for the "code taken" result of type 1.
                   Exec(cn, "INSERT INTO m22_user (m22_code) VALUES ('0001')")
                   Dim s As New Sys500_05
                   Dim check As Func(Of Integer, String, String) = Function(type, cell)
                                                                      ' Arguments in call order are connection, cell, two
                                                                      ' 1s, cell type, an empty string, 0, and an empty
                                                                      ' string. The last slot receives the stored value:
                                                                      ' reflection copies a ByRef result back into this
                                                                      ' array after Invoke.
                                                                      Dim a As Object() = {cn, cell, 1, 1, type, "", 0, ""}
                                                                      Dim r = GetType(Sys500_05).GetMethod("CheckData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, a)
                                                                      ' The result is returned as "result value". For
                                                                      ' example, "0 2" means accepted and stored as 2.
                                                                      Return r.ToString & " " & CStr(a(7))
                                                                  End Function
                   ' "012" has only three digits, so it is refused for 4-digit patron codes and
                   ' kept as typed.
                   Assert.Equal("1 012", check(1, "012"))
                   Assert.Equal("2 0001", check(1, "0001"))
                   ' With cb_m22_code_With_Digit ticked, the five-character cell 01017 is accepted
                   ' as code 0101, without its last character.
                   CType(Find(s, "cb_m22_code_With_Digit"), CheckBox).Checked = True
                   Assert.Equal("0 0101", check(1, "01017"))
                   ' Grade cells match a grade name: "2年生" gives code 2, and "7" matches no grade
                   ' and is stored as 0.
                   Assert.Equal("0 2", check(4, "2年生"))
                   Assert.Equal("1 0", check(4, "7"))
                   ' Class cells follow the same rule: "2組" gives 2, and "3" matches no class.
                   Assert.Equal("0 2", check(5, "2組"))
                   Assert.Equal("1 0", check(5, "3"))
                   ' An empty type-6 cell is accepted and stored as -1.
                   Assert.Equal("0 -1", check(6, ""))
                   ' "女性" gives 2, while an empty type-7 cell is refused and stored as 0.
                   Assert.Equal("0 2", check(7, "女性"))
                   Assert.Equal("1 0", check(7, ""))
                   ' Group cells match group names: 先生 is group 2, "9" is refused with an empty
                   ' value, and an empty cell falls back to group 1.
                   Assert.Equal("0 2", check(8, "先生"))
                   Assert.Equal("1 ", check(8, "9"))
                   Assert.Equal("0 1", check(8, ""))
               End Sub)
    End Sub

    ' A shipped file (Data/...), found from the test's folder upwards.
    Private Shared Function Shipped(ByVal rel As String) As String
        ' The search starts at the test assembly's folder and climbs one folder per pass until
        ' Data/rel exists.
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(root, "Data", rel))
            ' The trailing separator is trimmed first, because otherwise GetDirectoryName would
            ' only strip it and the loop would not move up. Past the root, GetDirectoryName
            ' returns Nothing and Path.Combine throws.
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return Path.Combine(root, "Data", rel)
    End Function

    <Fact> Public Sub CardsWithBarcodes506()
        WithDb(Sub(cn)
                   ' The frame as the picker names it: folder, backslash, file.
                   Exec(cn, "UPDATE m13_library SET m13_default2=N'" & Path.GetDirectoryName(Shipped("Image003/waku001.png")) & "\waku001.png'")
                   ' Each entry is "code,class". Two grade-1 patrons are in class 1 and one is in
                   ' class 2; that split produces the single page break asserted below.
                   For Each u In {"0101,1", "0102,1", "0201,2"}
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_name,m22_namey) VALUES ('" & u.Split(","c)(0) & "',1," & u.Split(","c)(1) & ",N'なまえ',N'ナマエ')")
                   Next
                   Dim s As New Sys500_06
                   Dim out As String = Path.GetTempFileName()
                   Dim t As Type = GetType(Sys500_06), fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                   ' The card template and the report's save name are set on private members
                   ' before the screen opens, so printing writes to out.
                   t.GetField("XlsCardFileName", fl).SetValue(s, Shipped("Xls/list380.xls"))
                   CType(t.GetProperty("XlsReportCtrlWrk", fl).GetValue(s), VBReport.XlsReportCtrl.XlsReportCtrl).Option.SaveName = out
                   OnScreen(s, Sub()
                                   Pick(Find(s, "CmbUsrGrd"), "1年生")
                                   CType(Find(s, "BtnAdd"), Button).PerformClick()
                                   ' Adding grade 1 lists all three patrons, so the count label
                                   ' shows 3名.
                                   Assert.Equal("3名", Find(s, "UsrListCount").Text)
                                   CType(Find(s, "RdBt_UsrCard"), RadioButton).Checked = True
                                   ' Margins typed are saved for cards.
                                   Find(s, "PrnLftmargin").Text = "5"
                                   ' BtSaveSpace stores the margin typed in PrnLftmargin. The
                                   ' assertion after the screen closes expects 5 to be stored as
                                   ' 500.
                                   CType(Find(s, "BtSaveSpace"), Button).PerformClick()
                                   ' New page at the class change: class 1 (2 cards) then class 2 (1 card).
                                   CType(Find(s, "BtPrnt2"), Button).PerformClick()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Text = "利用者カード").ToList() : f.Close() : Next
                               End Sub)
                   Assert.Equal("500", Value(cn, "SELECT m13_lftmargin08 FROM m13_library"))
                   Using fs As New FileStream(out, FileMode.Open, FileAccess.Read)
                       Dim sh = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
                       ' Each card: frame image and barcode.
                       Assert.Equal(6, CType(sh.DrawingPatriarch, NPOI.HSSF.UserModel.HSSFPatriarch).Children.OfType(Of NPOI.HSSF.UserModel.HSSFPicture).Count)
                       ' Exactly one row break, between the two class-1 cards and the class-2
                       ' card.
                       Assert.Equal(1, sh.RowBreaks.Length)
                   End Using
                   File.Delete(out)
               End Sub)
    End Sub

    <Fact> Public Sub BulkChange507()
        WithDb(Sub(cn)
                   For Each u In {"0101,1", "0102,1", "0201,2"}
                       ' Each entry is "code,grade". 0101 and 0102 are in grade 1 and 0201 in
                       ' grade 2, all in class 1 and all with the note メモ.
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_m01_code,m22_m02_code,m22_name,m22_info) VALUES ('" & u.Split(","c)(0) & "'," & u.Split(","c)(1) & ",1,N'なまえ',N'メモ')")
                   Next
                   ' An open loan for 0101 records grade 1 and class 1. The final assertion checks
                   ' that the loan row follows the class change.
                   Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m01_code,d01_m02_code,d01_lenddaytime) VALUES (1,'0101',1,1,GETDATE())")
                   Dim s As New Sys500_07
                   OnScreen(s, Sub()
                                   CType(Find(s, "rb_EntranceDay4"), RadioButton).Checked = True
                                   Pick(Find(s, "cb_m01"), "1年生")
                                   ' BtnAdd lists the grade-1 patrons chosen in cb_m01, who are
                                   ' the ones the bulk change applies to.
                                   CType(Find(s, "BtnAdd"), Button).PerformClick()
                                   ' Grade 1 goes to class 2 from this school year on; "済" is added to the note.
                                   Dialogs(Sub() CType(Find(s, "bt_ModGo"), Button).PerformClick(), Function(d)
                                                                                                       ' Message boxes are answered Yes, or OK when there
                                                                                                       ' is no Yes button. Only the Sys500_07_Mod dialog is
                                                                                                       ' filled in.
                                                                                                       If TypeOf d IsNot Sys500_07_Mod Then Return Answer(d, "Yes") OrElse Answer(d, "OK")
                                                                                                       Pick(Find(d, "cb_m02"), "2組")
                                                                                                       CType(Find(d, "rb_m22_info4"), RadioButton).Checked = True
                                                                                                       Find(d, "i_m22_info").Text = "済"
                                                                                                       CType(Find(d, "bt_ModGo"), Button).PerformClick() : Return True
                                                                                                   End Function)
                               End Sub)
                   ' MIN and MAX over the matching rows must be 0101 and 0102: both grade-1
                   ' patrons moved to class 2 with 済 appended to their note, and 0201 did not.
                   Assert.Equal("0101 0102", Value(cn, "SELECT MIN(m22_code)+' '+MAX(m22_code) FROM m22_user WHERE m22_m02_code=2 AND m22_info=N'メモ済'"))
                   ' The open loan of 0101 now carries class 2.
                   Assert.Equal("2", Value(cn, "SELECT d01_m02_code FROM d01_lend WHERE d01_m22_code='0101'"))
               End Sub)
    End Sub

    Private Shared Sub DoubleClick(ByVal c As Control)
        ' Fires the protected OnDoubleClick through reflection, for labels that respond to double
        ' clicks.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact> Public Sub ChangeCode508()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m22_user (m22_code,m22_name,m22_namey) VALUES ('0101',N'やまだ',N'ヤマダ')")
                   Exec(cn, "INSERT INTO m22_user (m22_code,m22_name,m22_namey) VALUES ('0102',N'かわい',N'カワイ')")
                   ' A loan and a return both reference 0101, so the assertion can check that the
                   ' code change reaches both tables.
                   Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m22_code) VALUES (1,'0101')")
                   Exec(cn, "INSERT INTO d02_return (d02_code,d02_m22_code_old) VALUES (1,'0101')")
                   Dim s As New Sys500_08
                   OnScreen(s, Sub()
                                   ' The old code is found by its reading.
                                   Dialogs(Sub() CType(Find(s, "bt_UsrCodeSearch"), Button).PerformClick(), Function(d)
                                                                                                               Find(d, "SearchStr").Text = "やま"
                                                                                                               CType(Find(d, "bt_UsrCodeSearch"), Button).PerformClick()
                                                                                                               ' Searching やま lists 0101. Double-clicking its label
                                                                                                               ' takes the code into the main screen and closes the
                                                                                                               ' search dialog.
                                                                                                               DoubleClick(All(d).OfType(Of Label).First(Function(l) l.Text = "0101"))
                                                                                                               Return True
                                                                                                           End Function)
                                   Assert.Equal("0101", Find(s, "UsrCodeOld").Text)
                                   ' A code in use is refused; a free one is taken everywhere.
                                   Find(s, "UsrCodeNew").Text = "0102"
                                   Dialogs(Sub() CType(Find(s, "bt_UsrCodeMod"), Button).PerformClick(), Function(d) Answer(d, "OK"))
                                   ' 0102 belongs to another patron: the change is refused and the
                                   ' old code stays 0101.
                                   Assert.Equal("0101", Find(s, "UsrCodeOld").Text)
                                   Find(s, "UsrCodeNew").Text = "0901"
                                   Dialogs(Sub() CType(Find(s, "bt_UsrCodeMod"), Button).PerformClick(), Function(d) Answer(d, "OK"))
                               End Sub)
                   ' Three subqueries are joined into one string. The patron, the loan and the
                   ' return must all show 0901.
                   Assert.Equal("0901|0901|0901", Value(cn, "SELECT (SELECT m22_code FROM m22_user WHERE m22_name=N'やまだ')+'|'+(SELECT d01_m22_code FROM d01_lend)+'|'+(SELECT d02_m22_code_old FROM d02_return)"))
               End Sub)
    End Sub

    <Fact> Public Sub PromotionFromFile509()
        WithDb(Sub(cn)
                   ' The school year starts in April, so in January to March y is the previous
                   ' calendar year.
                   Dim y As Integer = If(Today.Month < 4, Today.Year - 1, Today.Year)
                   ' Each entry is "code,name,class,registration year". Two patrons share the name
                   ' さとう はな, and きむら was registered three years before y, outside last and this
                   ' school year.
                   For Each u In {"0101,やまだ たろう,1," & (y - 1), "0102,さとう はな,1," & (y - 1), "0103,さとう はな,2," & (y - 1), "0104,きむら,1," & (y - 3)}
                       Dim f = u.Split(","c)
                       ' m22_namekey is filled by CvIMEv1.CnvSrchKey from the name, since the
                       ' screen matches file rows against this column.
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_name,m22_namekey,m22_m01_code,m22_m02_code,m22_update) VALUES ('" & f(0) & "',N'" & f(1) & "',N'" & CvIME.CvIMEv1.CnvSrchKey(f(1)) & "',1," & f(2) & ",'" & f(3) & "/04/01')")
                   Next
                   Dim fn As String = Path.Combine(Path.GetTempPath(), "h21prm.txt")
                   ' A header and three rows (name, grade, class, number) are written in code page
                   ' 932, one row for each name.
                   File.WriteAllLines(fn, {"利用者名" & vbTab & "学年" & vbTab & "クラス" & vbTab & "出席番号", "やまだ たろう" & vbTab & "2" & vbTab & "1" & vbTab & "5", "さとう はな" & vbTab & "2" & vbTab & "2" & vbTab & "6", "きむら" & vbTab & "2" & vbTab & "1" & vbTab & "7"}, Text.Encoding.GetEncoding(932))
                   Dim s As New Sys500_09
                   Dim ok As Func(Of Form, Boolean) = Function(d) Answer(d, "OK")
                   Dim apply As Action = Sub() Dialogs(Sub() CType(Find(s, "bt_apply"), Button).PerformClick(), ok)
                   ' Picks patron code for file row n in the search list (answering Yes to take one of another year).
                   Dim choose As Action(Of Integer, String) = Sub(n, code) Dialogs(Sub() Click(All(Find(s, "Pnl_Lft")).OfType(Of Label).First(Function(l) CStr(l.Tag) = CStr(n))), Function(d)
                                                                                                                                                                          If TypeOf d Is Sys500_09_SearchM22Code Then DoubleClick(All(d).OfType(Of Label).First(Function(l) l.Text = code)) : Return True
                                                                                                                                                                          Return Answer(d, "Yes")
                                                                                                                                                                      End Function)
                   OnScreen(s, Sub()
                                   Pick(Find(s, "cb_UpdateDay"), y & "年度の進級を行う")
                                   Dialogs(Sub() CType(Find(s, "Bt_SelUserfile"), Button).PerformClick(), Function(d) OpenFile(d, fn))
                                   ' By name within last and this school year: one match, two matches, none.
                                   Assert.Equal("0件|1件|1件", Find(s, "l_m22code_error").Text & "|" & Find(s, "l_m22code_mult").Text & "|" & Find(s, "l_m22code_undef").Text)
                                   apply()
                                   ' While matches remain unresolved, apply changes nobody: 0101
                                   ' is still in grade 1.
                                   Assert.Equal("1", Value(cn, "SELECT m22_m01_code FROM m22_user WHERE m22_code='0101'"))
                                   ' Row 3 of the file is さとう はな, resolved to 0103; row 4, きむら, is
                                   ' resolved to 0104 after the Yes for another year.
                                   choose(3, "0103")
                                   choose(4, "0104")
                                   Assert.Equal("0件|0件", Find(s, "l_m22code_mult").Text & "|" & Find(s, "l_m22code_undef").Text)
                                   apply()
                               End Sub)
                   ' Concatenates grade, class, number, registration year and old grade. Any NULL
                   ' column would turn the whole string NULL, and Value returns that as empty.
                   Dim row As Func(Of String, String) = Function(c) Value(cn, "SELECT CAST(m22_m01_code AS varchar)+' '+CAST(m22_m02_code AS varchar)+' '+CAST(m22_number AS varchar)+' '+CAST(YEAR(m22_update) AS varchar)+' '+CAST(m22_m01_code_old AS varchar) FROM m22_user WHERE m22_code='" & c & "'")
                   ' Each moved patron must be in grade 2 with the file's class and number and
                   ' this school year. The old grade must be 1 for the two patrons promoted from
                   ' last year, and 0 for 0104.
                   Assert.Equal("2 1 5 " & y & " 1", row("0101"))
                   Assert.Equal("2 2 6 " & y & " 1", row("0103"))
                   Assert.Equal("2 1 7 " & y & " 0", row("0104"))
                   ' 0102 was not chosen and keeps its grade, class, number 0 and last year's
                   ' registration.
                   Assert.Equal("1 1 0 " & (y - 1) & " 0", row("0102"))
                   File.Delete(fn)
               End Sub)
    End Sub

    ' A row with an empty class cell is an error and blocks the promotion; no row is changed.
    <Fact> Public Sub PromotionEmptyClassCell509()
        WithDb(Sub(cn)
                   Dim y As Integer = If(Today.Month < 4, Today.Year - 1, Today.Year)
                   For Each u In {"0101,やまだ", "0102,さとう"}
                       ' Both patrons are in grade 1, class 1, registered last school year. Any
                       ' grade change shows up as m22_m01_code<>1.
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_name,m22_namekey,m22_m01_code,m22_m02_code,m22_update) VALUES ('" & u.Split(","c)(0) & "',N'" & u.Split(","c)(1) & "',N'" & CvIME.CvIMEv1.CnvSrchKey(u.Split(","c)(1)) & "',1,1,'" & (y - 1) & "/04/01')")
                   Next
                   Dim fn As String = Path.Combine(Path.GetTempPath(), "h500prm.txt")
                   ' The second data row has an empty class cell between the tabs.
                   File.WriteAllLines(fn, {"利用者名" & vbTab & "学年" & vbTab & "クラス" & vbTab & "出席番号", "やまだ" & vbTab & "2" & vbTab & "1" & vbTab & "5", "さとう" & vbTab & "2" & vbTab & "" & vbTab & "6"}, Text.Encoding.GetEncoding(932))
                   Dim s As New Sys500_09
                   OnScreen(s, Sub()
                                   Pick(Find(s, "cb_UpdateDay"), y & "年度の進級を行う")
                                   Dialogs(Sub() CType(Find(s, "Bt_SelUserfile"), Button).PerformClick(), Function(d) OpenFile(d, fn))
                                   Assert.Equal("1件", Find(s, "l_m22code_error").Text)
                                   Dialogs(Sub() CType(Find(s, "bt_apply"), Button).PerformClick(), Function(d) Answer(d, "OK"))
                               End Sub)
                   ' No patron may leave grade 1, so the valid first row is not applied either.
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m22_user WHERE m22_m01_code<>1"))
                   File.Delete(fn)
               End Sub)
    End Sub

    <Fact> Public Sub TransferOutGraduation511()
        WithDb(Sub(cn)
                   Dim y As Integer = If(Today.Month < 4, Today.Year - 1, Today.Year)
                   For Each c In {"0601", "0602", "0603"}
                       ' Three grade-6 patrons registered last school year are the candidates for
                       ' leaving.
                       Exec(cn, "INSERT INTO m22_user (m22_code,m22_m01_code,m22_name,m22_update) VALUES ('" & c & "',6,N'そつぎょう" & c & "','" & (y - 1) & "/04/01')")
                   Next
                   Exec(cn, "INSERT INTO j23_book1 (j23_code,j23_rname) VALUES (5,N'あおむし')")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code,m30_lendingflg) VALUES ('0000123',5,1)")
                   ' Only 0602 has an open loan, of copy 0000123. That forces its removal through
                   ' the remove1 dialog.
                   Exec(cn, "INSERT INTO d01_lend (d01_m13_code,d01_code,d01_m22_code,d01_m30_code,d01_j23_code,d01_lendday) VALUES ('L1',1,'0602','0000123',5,'" & y & "/05/01')")
                   ' Each run gets a fresh folder whose path ends with a separator. The folder is
                   ' set into the private TensyutuFilePath, so both log files land here.
                   Dim dir As String = Path.Combine(Path.GetTempPath(), "h21g" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
                   Directory.CreateDirectory(dir)
                   Dim s As New Sys500_11
                   GetType(Sys500_11).GetField("TensyutuFilePath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(s, dir)
                   Dim ok As Func(Of Form, Boolean) = Function(d) Answer(d, "OK")
                   ' A patron's button is the one that shares a parent and a Top position with the
                   ' label showing the code. In remove1, cb_return is ticked and exec pressed;
                   ' every other form gets OK.
                   Dim leave As Action(Of String) = Sub(code) Dialogs(Sub() All(s).OfType(Of Button).First(Function(b) b.Parent.Controls.OfType(Of Label).Any(Function(l) l.Text = code AndAlso l.Top = b.Top)).PerformClick(), Function(d)
                                                                                                                                                                                                                If TypeOf d IsNot Sys500_11_remove1 Then Return ok(d)
                                                                                                                                                                                                                CType(Find(d, "cb_return"), CheckBox).Checked = True
                                                                                                                                                                                                                CType(Find(d, "bt_exec"), Button).PerformClick() : Return True
                                                                                                                                                                                                            End Function)
                   OnScreen(s, Sub()
                                   Pick(Find(s, "cb_UpdateDay"), y & "年度の進級")
                                   ' bt_Pickup lists the patrons for the chosen year, so that
                                   ' their row buttons exist.
                                   CType(Find(s, "bt_Pickup"), Button).PerformClick()
                                   ' No loans: left at once. An open loan: forced back through remove1 first.
                                   leave("0601")
                                   leave("0602")
                                   ' The rest, all at once.
                                   Dialogs(Sub() CType(Find(s, "bt_tensyutu_all"), Button).PerformClick(), Function(d) Answer(d, "Yes") OrElse ok(d))
                               End Sub)
                   ' All three patrons must end with both m22_graduationflg and m22_validflg set
                   ' to 1.
                   Assert.Equal("3", Value(cn, "SELECT COUNT(*) FROM m22_user WHERE m22_graduationflg=1 AND m22_validflg=1"))
                   ' No loan row may keep a d01_d02_code of zero or less after the forced return.
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM d01_lend WHERE d01_d02_code<=0"))
                   Dim files = Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToList()
                   ' Exactly two files: the 転出卒業 log with one line for each of the three patrons,
                   ' and the 貸出中 log naming the forced return.
                   Assert.Equal(2, files.Count)
                   Dim log As String = File.ReadAllText(Path.Combine(dir, files.First(Function(f) f.StartsWith("転出卒業"))))
                   Assert.Equal(3, log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
                   Assert.Contains("強制返却", File.ReadAllText(Path.Combine(dir, files.First(Function(f) f.StartsWith("貸出中")))))
                   Directory.Delete(dir, True)
               End Sub)
    End Sub

    ' [511]'s lent-books dialog: a choice checked and cleared again leaves nothing to do, so exec is off again.
    <Fact> Public Sub TransferChoiceClearedDisablesExec511()
        ' The dialog is built but never shown, so its checkbox and button states are read
        ' directly.
        Using d As New Sys500_11_remove1
            Dim loss As CheckBox = CType(Find(d, "cb_loss"), CheckBox)
            loss.Checked = True
            ' Checking cb_loss enables bt_exec; clearing it must disable it again.
            Assert.True(Find(d, "bt_exec").Enabled)
            loss.Checked = False
            Assert.False(Find(d, "bt_exec").Enabled)
        End Using
    End Sub

    ' [511]'s lent-books log: when a record change fails partway, the lines already written still reach the file.
    <Fact> Public Sub TransferLogKeptWhenAChangeFails511()
        Const bf As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim dir As String = Path.Combine(Path.GetTempPath(), "h21l" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Using d As New Sys500_11_remove1
            ' The private ListAdd_d01 adds one lent book to the dialog's list without any
            ' database.
            GetType(Sys500_11_remove1).GetMethod("ListAdd_d01", bf).Invoke(d, {New Date(2024, 5, 1), "0000123", "あおむし"})
            CType(Find(d, "cb_loss"), CheckBox).Checked = True
            ' The connection is not open, so the first record change throws.
            Assert.False(CBool(GetType(Sys500_11_remove1).GetMethod("MakeExecFile_d01", bf).Invoke(d, {New SqlConnection(), "0602", "そつぎょう", dir, "貸出中", ".txt"})))
        End Using
        ' Single also proves that exactly one log file was written to the folder.
        Dim log As String = File.ReadAllText(Directory.GetFiles(dir).Single())
        ' The log holds the patron header line and the book line with its loss marker, date and
        ' copy code.
        Assert.Contains("#利用者" & vbTab & "0602", log)
        Assert.Contains(vbTab & "紛失" & vbTab & "2024/05/01" & vbTab & "0000123", log)
        Directory.Delete(dir, True)
    End Sub

    ' [512]'s group dialog stores the name as it shows it on the screen: converted to full width.
    <Fact> Public Sub GroupNameStoredAsShown512()
        WithDb(Sub(cn)
                   ' Nine plain labels stand in the slots the dialog's constructor takes. lb(0)
                   ' carries code 3 and lb(8) the tag -1, and lb(1) receives the name.
                   Dim lb = Enumerable.Range(0, 9).Select(Function(i) New Label).ToArray()
                   lb(0).Text = "3" : lb(0).Tag = 3 : lb(8).Tag = -1
                   Using d As New Sys500_12_PnlSel1(lb(0), lb(1), lb(2), lb(3), lb(4), lb(5), lb(6), lb(7), lb(8), Color.Gray)
                       Find(d, "i_m14_name").Text = "PTA"
                       ' The dialog is never shown, so Button2 is clicked through reflection.
                       Click(Find(d, "Button2"))
                   End Using
                   ' Both the label and the row must hold the full-width ＰＴＡ, even though PTA was
                   ' typed in half width.
                   Assert.Equal("ＰＴＡ", lb(1).Text)
                   Assert.Equal("ＰＴＡ", Value(cn, "SELECT m14_name FROM m14_authuser WHERE m14_code=3"))
               End Sub)
    End Sub

    ' [503]'s group panel writes the edited name and tally choice of an existing group (modify left the row as it was).
    <Fact> Public Sub GroupPanelStoresEdit503()
        WithDb(Sub(cn)
                   ' The panel for group 2 is built with a new, empty TabPage and never shown.
                   Using p As New Sys500_03_PnlU(2, New TabPage)
                       Find(p, "d_m14_code").Text = "2" : Find(p, "i_m14_name").Text = "教員"
                       CType(Find(p, "c_m14_sumflg1"), RadioButton).Checked = True
                       ' Button1 writes the panel's fields to group 2's existing row.
                       Click(Find(p, "Button1"))
                   End Using
                   ' The name 教員 and tally flag 1 must both have been written.
                   Assert.Equal("教員|1", Value(cn, "SELECT m14_name+'|'+CAST(m14_sumflg AS varchar) FROM m14_authuser WHERE m14_code=2"))
               End Sub)
    End Sub

    <Fact> Public Sub UserGroups512()
        WithDb(Sub(cn)
                   ' Patron 0001 in group 1 puts that group in use.
                   Exec(cn, "INSERT INTO m22_user (m22_code,m22_m14_code,m22_name) VALUES ('0001',1,N'あい')")
                   Dim s As New Sys500_12
                   OnScreen(s, Sub()
                                   ' Group rows use the same code-plus-space label text as the
                                   ' class screen.
                                   Dim row As Func(Of String, Label) = Function(code) All(s).OfType(Of Label).First(Function(l) l.Text = code & " ")
                                   ' Register group 3 (a group, not summed), delete unused group 2; group 1 in use keeps no delete.
                                   Dialogs(Sub() Click(row("3")), Function(d)
                                                                      Find(d, "i_m14_name").Text = "ボランティア"
                                                                      CType(Find(d, "rb_groupflg1"), RadioButton).Checked = True
                                                                      CType(Find(d, "rb_sumflg1"), RadioButton).Checked = True
                                                                      CType(Find(d, "Button2"), Button).PerformClick() : Return True
                                                                  End Function)
                                   Dialogs(Sub() Click(row("2")), Function(d)
                                                                      CType(Find(d, "Button1"), Button).PerformClick() : Return True
                                                                  End Function)
                                   Dialogs(Sub() Click(row("1")), Function(d)
                                                                      Assert.False(Find(d, "Button1").Visible)
                                                                      ' Nothing is saved for group 1; the dialog is closed
                                                                      ' directly after the check.
                                                                      d.Close() : Return True
                                                                  End Function)
                               End Sub)
                   ' Group 3 must hold the typed name with both flags at 1.
                   Assert.Equal("ボランティア|1|1", Value(cn, "SELECT m14_name+'|'+CAST(m14_groupflg AS varchar)+'|'+CAST(m14_sumflg AS varchar) FROM m14_authuser WHERE m14_code=3"))
                   ' One of codes 1 and 2 remains: group 2 was deleted and group 1 kept.
                   Assert.Equal("1", Value(cn, "SELECT COUNT(*) FROM m14_authuser WHERE m14_code IN (1,2)"))
               End Sub)
    End Sub

    ' [511]'s help dialog and the frame pickers of [611] and [408] open at their designed width (Mono scaled them
    ' by its own font metrics to 1024-1030 px, past a 1280 px screen from the cascade's later positions).
    <Fact> Public Sub WideDialogsKeepDesignedWidth()
        ' The shown widths must be 842, 802 and 800, in the order the dialogs are passed: help,
        ' then the two frame pickers.
        Dim shown = FormResourcesTests.ShownSizes(New JboxV5R2_Help01, New CvSelectPat("ポップアップ枠選択", Color.White, "", ""), New CvSelectWakutop("読書履歴枠選択", Color.White, "", ""))
        Assert.Equal({842, 802, 800}, shown.Select(Function(z) z.Width).ToArray())
    End Sub

End Class

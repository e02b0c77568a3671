Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

' Sys600 collection masters [601]-[611] (016, 056 Sys600_10), driven as MenuTop opens them, on a fresh
' database in the SQL stand-in.
Public Class Sys600Tests

    ''' <summary>
    ''' Gives each test its own database. It creates jbox6 on a new SqlStandIn server and builds
    ''' every table from TblSqlDef. It points the shared connection string at jbox6, opens a
    ''' connection, seeds one library row and then runs job. The connection closes before the server
    ''' is disposed, so no test sees rows left by another.
    ''' </summary>
    Private Shared Sub WithDb(ByVal job As Action(Of SqlConnection))
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jbox6")
            JboxV5R2_MakeTableDB(srv.ConnectionString("jbox6"), SoltatroV2R2_DbDef.TblSqlDef)
            ' This must be set before the next line, which opens its connection from DB_Sql_Cons.
            ' Screens built inside job read the same setting, so their queries reach jbox6 and not
            ' the configured server.
            JboxV5R2_ConfigIO.DB_Sql_Cons = srv.ConnectionString("jbox6")
            Using cn As New SqlConnection(DB_Sql_Cons)
                cn.Open()
                ' Library L1 is the only m13_library row. The 609 test updates it without a WHERE
                ' clause, and the size test passes "L1" to the bar colour dialog.
                Exec(cn, "INSERT INTO m13_library (m13_code,m13_name) VALUES ('L1',N'みなみ小学校')")
                job(cn)
            End Using
        End Using
    End Sub

    Private Shared Sub Exec(ByVal cn As SqlConnection, ByVal sql As String)
        Using c As New SqlCommand(sql, cn)
            c.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text, so numbers compare as strings such as
    ''' "1". Several tests join columns with '|' in SQL so that one Assert.Equal checks several
    ''' fields at once.
    ''' </summary>
    Private Shared Function Value(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Return String.Join("|", c.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Searches the whole control tree for the name and takes the first match. A missing name
    ''' throws IndexOutOfRangeException because the array from Controls.Find is empty.
    ''' </summary>
    Private Shared Function Find(ByVal c As Control, ByVal name As String) As Control
        Return c.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Lists the tree in depth-first order, parent before children. The LINQ query is evaluated
    ''' again on each use, so later lookups also see controls a screen adds or rebuilds after an
    ''' earlier call.
    ''' </summary>
    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>
    ''' Label and Panel have no PerformClick, so the protected OnClick is called through reflection.
    ''' It raises Click synchronously on any control, even one that is hidden.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Runs act; every modal dialog or message box it opens goes to answer.
    Private Shared Sub Dialogs(ByVal act As Action, ByVal answer As Action(Of Form))
        ' Remembers each dialog already handed to answer. Ticks come every 200 ms while a dialog
        ' stays open, and without this set the same dialog would be answered again on each tick.
        Dim seen As New HashSet(Of Form)
        ' This is a Windows Forms timer, so Tick is raised by the UI thread's message loop. It
        ' keeps firing while ShowDialog runs its own nested loop inside act.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                ' Takes a copy of the open forms so the loop reads a fixed list
                                ' even if the set of forms changes.
                                For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    ' BeginInvoke holds answer back until the tick handler
                                    ' returns, so it runs inside the dialog's own loop. When the
                                    ' answer closes the dialog, ShowDialog returns and act goes
                                    ' on, perhaps to open the next dialog, which a later tick then
                                    ' picks up.
                                    If d.Modal AndAlso Not seen.Contains(d) Then seen.Add(d) : d.BeginInvoke(Sub() answer(d))
                                Next
                            End Sub
        ' The timer starts before act because act blocks inside ShowDialog until the dialog is
        ' answered.
        tm.Start()
        Try
            act()
        Finally
            ' Disposing stops the timer, so no tick can answer a dialog opened after this call
            ' returns.
            tm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Hosts the screen on a form of 1100 by 800 and shows it. DoEvents then lets pending load and
    ''' layout messages run, so the screen has filled itself before job starts. The form and screen
    ''' are disposed before the caller's asserts run.
    ''' </summary>
    Private Shared Sub OnForm(ByVal c As Control, ByVal job As Action)
        Using f As New Form With {.Size = New Size(1100, 800)}
            f.Controls.Add(c) : f.Show() : Application.DoEvents()
            job()
        End Using
    End Sub

    ''' <summary>
    ''' Creates funding source 5 through its edit dialog. The name is typed in half-width letters,
    ''' donation is picked as combo index 1, and Button2 saves.
    ''' </summary>
    <Fact> Public Sub FundingSources601()
        WithDb(Sub(cn)
                   Dim s As New Sys600_01
                   OnForm(s, Sub()
                                 ' Row labels show the code followed by one space, so code 5 is
                                 ' the label with the text "5 ".
                                 Dim code5 As Label = All(s).OfType(Of Label).First(Function(l) l.Text = "5 ")
                                 Dialogs(Sub() Click(code5), Sub(d)
                                                                 Find(d, "i_m03_name").Text = "PTA"
                                                                 CType(Find(d, "i_m03_presentflag"), ComboBox).SelectedIndex = 1
                                                                 CType(Find(d, "Button2"), Button).PerformClick()
                                                             End Sub)
                             End Sub)
                   ' The name is stored in full-width letters, marked as donated.
                   Assert.Equal("ＰＴＡ|1", Value(cn, "SELECT m03_name+'|'+CAST(m03_presentflag AS varchar) FROM m03_resource WHERE m03_code=5"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Donor 1 is referenced by collection item 0001 and donor 2 is not. The dialog for donor 1
    ''' should hide its delete button (Button1), and Button3 leaves that dialog. The dialog for
    ''' donor 2 deletes it, which leaves one row, still named ＰＴＡ.
    ''' </summary>
    <Fact> Public Sub DonorInUseIsNotDeleted603()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m37_present (m37_code,m37_name) VALUES (1,N'ＰＴＡ')")
                   Exec(cn, "INSERT INTO m37_present (m37_code,m37_name) VALUES (2,N'卒業生')")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m37_code) VALUES ('0001',1)")
                   Dim s As New Sys600_03
                   ' Starts as True, so the Assert.False below fails if the dialog never opens and
                   ' the answer never runs.
                   Dim canDelete1 As Boolean = True
                   OnForm(s, Sub()
                                 Dim row As Func(Of String, Label) = Function(code) All(s).OfType(Of Label).First(Function(l) l.Text = code & " ")
                                 Dialogs(Sub() Click(row("1")), Sub(d)
                                                                    canDelete1 = Find(d, "Button1").Visible
                                                                    CType(Find(d, "Button3"), Button).PerformClick()
                                                                End Sub)
                                 ' Donor 2 is not in use, so its Button1 deletes it and COUNT(*)
                                 ' falls from 2 to 1.
                                 Dialogs(Sub() Click(row("2")), Sub(d) CType(Find(d, "Button1"), Button).PerformClick())
                             End Sub)
                   Assert.False(canDelete1)
                   Assert.Equal("1", Value(cn, "SELECT COUNT(*) FROM m37_present"))
                   Assert.Equal("ＰＴＡ", Value(cn, "SELECT m37_name FROM m37_present WHERE m37_code=1"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Saves location 3 twice: the first pass creates it as 図書室 and the second renames it to 第2図書室.
    ''' The expected result has a full-width digit, 第２図書室, and a sync flag of 3 after the two saves.
    ''' </summary>
    <Fact> Public Sub LocationSaveMarksItForSync604()
        WithDb(Sub(cn)
                   Dim s As New Sys600_04
                   OnForm(s, Sub()
                                 For Each name As String In {"図書室", "第2図書室"}
                                     ' The label for code 3 is looked up again on each pass, so a
                                     ' row redrawn after the first save is still found.
                                     Dialogs(Sub() Click(All(s).OfType(Of Label).First(Function(l) l.Text = "3 ")), Sub(d)
                                                                                                                       Find(d, "i_m05_name").Text = name
                                                                                                                       CType(Find(d, "Button2"), Button).PerformClick()
                                                                                                                   End Sub)
                                 Next
                             End Sub)
                   ' Every save bumps the sync flag (1 when the row is made).
                   Assert.Equal("第２図書室|3", Value(cn, "SELECT m05_name+'|'+CAST(m05_syncflg AS varchar) FROM m05_location WHERE m05_code=3"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Item 0001 has NDC 913 and the E mark in m30_another, and item 0002 has NDC 4a. The job is
    ''' empty because the work under test happens while the screen is shown.
    ''' </summary>
    <Fact> Public Sub OpeningNdcClassesFillsTheTable607()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_ndc,m30_another) VALUES ('0001','913','E1')")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_ndc) VALUES ('0002','4a')")
                   OnForm(New Sys600_07, Sub()
                                         End Sub)
                   ' The main classes are written on opening; the class of an item is its NDC in capitals, and
                   ' an E-marked item goes under E (the E count box starts ticked).
                   Assert.NotEqual("0", Value(cn, "SELECT COUNT(*) FROM m07_ndcbig"))
                   ' Traced through the rule: 913 with the E mark becomes E913, and 4a without it
                   ' becomes 4A.
                   Assert.Equal("E913", Value(cn, "SELECT m30_ndc1 FROM m30_collection WHERE m30_code='0001'"))
                   Assert.Equal("4A", Value(cn, "SELECT m30_ndc1 FROM m30_collection WHERE m30_code='0002'"))
               End Sub)
    End Sub

    ''' <summary>
    ''' The library's default pattern code starts at 0. With Cb_newcode cleared, bt_shinki opens a
    ''' picker, and the answer clicks tile "5" in Panel1 so that the new pattern takes code 5. The
    ''' asserts then expect the only m39 row to be code 5 and the library default to have moved from
    ''' 0 to 5.
    ''' </summary>
    <Fact> Public Sub OnlyCallNumberPatternBecomesDefault609()
        WithDb(Sub(cn)
                   Exec(cn, "UPDATE m13_library SET m13_m39_code=0")
                   Dim s As New Sys600_09
                   OnForm(s, Sub()
                                 CType(Find(s, "Cb_newcode"), CheckBox).Checked = False
                                 Dialogs(Sub() CType(Find(s, "bt_shinki"), Button).PerformClick(), Sub(d) Click(Find(d, "Panel1").Controls.OfType(Of Label).First(Function(l) l.Text = "5")))
                                 ' Sys609Menu08 is clicked only after the picker has closed and
                                 ' the pattern exists.
                                 Click(Find(s, "Sys609Menu08"))
                             End Sub)
                   Assert.Equal("5", Value(cn, "SELECT m39_code FROM m39_askmarc"))
                   Assert.Equal("5", Value(cn, "SELECT m13_m39_code FROM m13_library"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Registers a yearly award for 30 loans with a message, while Cb_newcode keeps its default, so
    ''' no picker opens. The first award is expected to get code 1, commend flag 1 and start month
    ''' 4.
    ''' </summary>
    <Fact> Public Sub ReadingAwardSetting611()
        WithDb(Sub(cn)
                   Dim s As New Sys600_11
                   OnForm(s, Sub()
                                 Find(s, "i_m19_lend").Text = "30"
                                 Find(s, "i_Text1").Text = "よくよみました"
                                 CType(Find(s, "Rb_Year"), RadioButton).Checked = True
                                 CType(Find(s, "bt_shinki"), Button).PerformClick()
                             End Sub)
                   ' Yearly count from April (the screen's default month); the date range starts today.
                   Assert.Equal("1|30|1|4", Value(cn, "SELECT CAST(m19_code AS varchar)+'|'+CAST(m19_lend AS varchar)+'|'+CAST(m19_commendflg AS varchar)+'|'+CAST(m19_Start_month AS varchar) FROM m19_commend"))
                   Assert.Equal("よくよみました", Value(cn, "SELECT m19_name1 FROM m19_commend"))
                   ' Both sides are formatted to date only, so any time part stored in
                   ' m19_Start_Date does not affect the check. CDate parses the text in the
                   ' current culture.
                   Assert.Equal(Today.ToString("yyyy/MM/dd"), CDate(Value(cn, "SELECT m19_Start_Date FROM m19_commend")).ToString("yyyy/MM/dd"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Codes 1 and 2 are already taken. The picker tile for taken code 2 is expected to carry no
    ''' Tag. Clicking free tile 7 saves a third row with code 7.
    ''' </summary>
    <Fact> Public Sub NewLabelPatternTakesAFreeCode610()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m38_label (m38_code) VALUES (1)")
                   Exec(cn, "INSERT INTO m38_label (m38_code) VALUES (2)")
                   Dim s As New Sys600_10(New TextBox, False)
                   Dim used As Boolean = True
                   OnForm(s, Sub()
                                 CType(Find(s, "Cb_newcode"), CheckBox).Checked = False
                                 Dialogs(Sub() CType(Find(s, "bt_shinki"), Button).PerformClick(), Sub(d)
                                                                                                        Dim tile As Func(Of String, Label) = Function(t) Find(d, "Panel1").Controls.OfType(Of Label).First(Function(l) l.Text = t)
                                                                                                        ' Read inside the answer, while the picker and its
                                                                                                        ' tiles still exist.
                                                                                                        used = tile("2").Tag Is Nothing
                                                                                                        Click(tile("7"))
                                                                                                    End Sub)
                             End Sub)
                   Assert.True(used)
                   Assert.Equal("3", Value(cn, "SELECT COUNT(*) FROM m38_label"))
                   Assert.Equal("1", Value(cn, "SELECT COUNT(*) FROM m38_label WHERE m38_code=7"))
               End Sub)
    End Sub

    ''' <summary>
    ''' The same lookup as the row lambdas above: the label whose text is the code followed by one
    ''' space.
    ''' </summary>
    Private Shared Function Code(ByVal c As Control, ByVal cd As String) As Label
        Return All(c).OfType(Of Label).First(Function(l) l.Text = cd & " ")
    End Function

    ''' <summary>
    ''' Reads an instance field, public or private, declared on the runtime type of o. Tests use it
    ''' to reach label arrays the screens keep with no public access. A misspelled name gives a
    ''' NullReferenceException on GetValue.
    ''' </summary>
    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    ' Opens code cd of a 200-code master, types the name and presses the given dialog button.
    Private Shared Sub Edit(ByVal s As Control, ByVal cd As String, ByVal nameBox As String, ByVal name As String, ByVal button As String)
        ' When name is Nothing the name box is left as it is, which is how delete presses
        ' (Button1) are made. Click is used instead of PerformClick so the handler runs even when
        ' the button is hidden.
        Dialogs(Sub() Click(Code(s, cd)), Sub(d)
                                               If name IsNot Nothing Then Find(d, nameBox).Text = name
                                               Click(Find(d, button))
                                           End Sub)
    End Sub

    ''' <summary>
    ''' Creates codes 3 and 4, renames 3, then deletes 4. No item uses code 4, so the delete goes
    ''' through.
    ''' </summary>
    <Fact> Public Sub AcquisitionSourcesRegisterRenameDelete602()
        WithDb(Sub(cn)
                   Dim s As New Sys600_02
                   OnForm(s, Sub()
                                 Edit(s, "3", "i_m04_name", "書店", "Button2")
                                 Edit(s, "4", "i_m04_name", "寄贈", "Button2")
                                 Edit(s, "3", "i_m04_name", "みなみ書店", "Button2")
                                 Edit(s, "4", "i_m04_name", Nothing, "Button1")
                             End Sub)
                   Assert.Equal("みなみ書店", Value(cn, "SELECT m04_name FROM m04_receive WHERE m04_code=3"))
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m04_receive WHERE m04_code=4"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Builds a tree from location 1. Two shelves are added under 図書室 and the second is renamed
    ''' ずかん. An item is then placed on shelf 1 of location 1, after which deleting 絵本の棚 must be
    ''' refused and deleting ずかん must work.
    ''' </summary>
    <Fact> Public Sub ShelvesAddRenameAndInUseDeleteRefused605()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m05_location (m05_code,m05_name) VALUES (1,N'図書室')")
                   Dim s As New Sys600_05
                   ' The same TreeView object stays in the screen for the whole test, so
                   ' selections are made on it directly.
                   Dim tv As TreeView = CType(Find(s, "TreeView1"), TreeView)
                   ' Looks only at root nodes and their direct children. A node's text may carry
                   ' the suffix (未割当), so both forms match.
                   Dim nodeOf As Func(Of String, TreeNode) = Function(t) All(s).OfType(Of TreeView).First().Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode))).First(Function(n) n.Text = t OrElse n.Text = t & "(未割当)")
                   OnForm(s, Sub()
                                 For Each name As String In {"絵本の棚", "図鑑の棚"}
                                     tv.SelectedNode = nodeOf("図書室")
                                     Find(s, "m31_name_Input").Text = name
                                     Click(Find(s, "BtnAdd"))
                                 Next
                                 tv.SelectedNode = nodeOf("図鑑の棚")
                                 Find(s, "m31_name_Input").Text = "ずかん"
                                 Click(Find(s, "BtnMod"))
                                 ' Inserted after the shelves exist. The first shelf added, 絵本の棚,
                                 ' is expected to have become shelf 1, so this copy puts it in
                                 ' use.
                                 Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m05_code,m30_m31_code) VALUES ('0001',1,1)")
                                 tv.SelectedNode = nodeOf("絵本の棚")
                                 ' The refused delete opens a dialog, which is just closed.
                                 Dialogs(Sub() Click(Find(s, "BtnDel")), Sub(d) d.Close())
                                 tv.SelectedNode = nodeOf("ずかん")
                                 ' No Dialogs wrapper here: deleting the shelf that is not in use
                                 ' is expected to open no modal window, since one would block the
                                 ' test.
                                 Click(Find(s, "BtnDel"))
                             End Sub)
                   ' Shelf 1 holds a copy and stays; shelf 2 (renamed in full-width) is gone.
                   Assert.Equal("1|絵本の棚", Value(cn, "SELECT CAST(COUNT(*) AS varchar)+'|'+MIN(m31_name) FROM m31_bookshelf"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Media 2 has two titles in j23_book2 and two copies, one of them withdrawn (m30_remove=1).
    ''' The screen should show 2 titles, 1 copy held and 1 withdrawn.
    ''' </summary>
    <Fact> Public Sub MediaCountsTitlesHoldingsAndWithdrawn606()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m15_media (m15_code,m15_name) VALUES (2,N'ＣＤ')")
                   For Each j As String In {"1", "2"}
                       Exec(cn, "INSERT INTO j23_book2 (j23_code,j23_m15_code) VALUES (" & j & ",2)")
                   Next
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m15_code) VALUES ('0001',2)")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m15_code,m30_remove) VALUES ('0002',2,1)")
                   Dim s As New Sys600_06
                   Dim counts As String = ""
                   OnForm(s, Sub()
                                 ' Takes the second tab panel from the screen's panel array and
                                 ' reads index 1 of its title, held and withdrawn label arrays,
                                 ' while the form is still alive.
                                 Dim pnl As Object = CType(Field(s, "TabPageN_Pnl"), Array).GetValue(1)
                                 counts = String.Join("|", {"LabelSn", "LabelZn", "LabelJn"}.Select(Function(f) CType(Field(pnl, f), Label())(1).Text))
                             End Sub)
                   Assert.Equal("2|1|1", counts)
               End Sub)
    End Sub

    ''' <summary>
    ''' Cause 1 is used by a withdrawn copy and cause 2 is not. Delete is pressed on both, and only
    ''' 汚損 should remain.
    ''' </summary>
    <Fact> Public Sub WithdrawalReasonInUseIsNotDeleted608()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m06_cause (m06_code,m06_name) VALUES (1,N'汚損')")
                   Exec(cn, "INSERT INTO m06_cause (m06_code,m06_name) VALUES (2,N'紛失')")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_remove) VALUES ('0001',1)")
                   Dim s As New Sys600_08
                   OnForm(s, Sub()
                                 ' The dialog hides the delete button for a reason in use; its DELETE refuses it too.
                                 Edit(s, "1", "i_m06_name", Nothing, "Button1")
                                 ' Cause 2 is free, so its delete succeeds. That leaves the single
                                 ' row the final Value reads.
                                 Edit(s, "2", "i_m06_name", Nothing, "Button1")
                             End Sub)
                   Assert.Equal("汚損", Value(cn, "SELECT m06_name FROM m06_cause"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Ticks two frame options before saving a new label pattern. With Cb_newcode at its default,
    ''' no picker opens. m38_NDC_marc1 and m38_Type are both expected to hold 1.
    ''' </summary>
    <Fact> Public Sub NewLabelPatternKeepsItsFrameOptions610()
        WithDb(Sub(cn)
                   Dim s As New Sys600_10(New TextBox, False)
                   OnForm(s, Sub()
                                 CType(Find(s, "cb_WakuNDC1"), CheckBox).Checked = True
                                 CType(Find(s, "cb_WakuBookstore"), CheckBox).Checked = True
                                 CType(Find(s, "bt_shinki"), Button).PerformClick()
                             End Sub)
                   Assert.Equal("1|1", Value(cn, "SELECT CAST(m38_NDC_marc1 AS varchar)+'|'+CAST(m38_Type AS varchar) FROM m38_label"))
               End Sub)
    End Sub

    <Fact> Public Sub ReadingAwardTestPopup611()
        WithDb(Sub(cn)
                   Dim s As New Sys600_11
                   ' Starts False, so the assert fails if no popup appears.
                   Dim shown As Boolean = False
                   OnForm(s, Sub()
                                 Find(s, "i_m19_lend").Text = "30"
                                 Find(s, "i_Text1").Text = "よくよみました"
                                 Dialogs(Sub() Click(Find(s, "Bt_PopupTest")), Sub(d)
                                                                                   ' Searches every control in the popup for the typed
                                                                                   ' message, then closes it.
                                                                                   shown = All(d).Any(Function(c) c.Text.Contains("よくよみました"))
                                                                                   d.Close()
                                                                               End Sub)
                             End Sub)
                   Assert.True(shown)
               End Sub)
    End Sub

    ' [601] an invalid funding marked 寄贈 keeps its category when renamed; deleting an invalid funding
    ' that copies still use deletes nothing, and its row keeps its name.
    <Fact> Public Sub InvalidFundingKeepsCategoryAndInUseRow601()
        ' Funding 5 is stored with m03_valid=1 and the donated flag. Funding 6 is stored with
        ' m03_valid=1 and is used by item 0001.
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m03_resource (m03_code,m03_name,m03_presentflag,m03_valid) VALUES (5,N'ＰＴＡ',1,1)")
                   Exec(cn, "INSERT INTO m03_resource (m03_code,m03_name,m03_valid) VALUES (6,N'市費',1)")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m03_code) VALUES ('0001',6)")
                   Dim s As New Sys600_01
                   Dim name6 As String = ""
                   OnForm(s, Sub()
                                 Edit(s, "5", "i_m03_name", "ＰＴＡ会", "Button2")
                                 Dialogs(Sub() Click(Code(s, "6")), Sub(d)
                                                                        ' Clicking code 6 may open more than one modal
                                                                        ' window. In the edit dialog, Sys600_01_PnlSel1,
                                                                        ' Button1 asks for the delete, and any other window
                                                                        ' that follows, such as a notice, is closed. The set
                                                                        ' of seen dialogs means each one is handled once.
                                                                        If TypeOf d Is Sys600_01_PnlSel1 Then Click(Find(d, "Button1")) Else d.Close()
                                                                    End Sub)
                                 ' Reads the name label at index 6 of the second tab panel, the
                                 ' row this test expects for code 6, after the delete attempt.
                                 name6 = CType(Field(CType(Field(s, "TabPageN_Pnl"), Array).GetValue(1), "LabelNm"), Label())(6).Text
                             End Sub)
                   Assert.Equal("ＰＴＡ会|1", Value(cn, "SELECT m03_name+'|'+CAST(m03_presentflag AS varchar) FROM m03_resource WHERE m03_code=5"))
                   Assert.Equal("市費", name6)
                   Assert.Equal("1", Value(cn, "SELECT COUNT(*) FROM m03_resource WHERE m03_code=6"))
               End Sub)
    End Sub

    ' [602] a name typed in half-width letters is stored as the screen shows it, in full-width.
    <Fact> Public Sub AcquisitionSourceNameStoredFullWidth602()
        WithDb(Sub(cn)
                   Dim s As New Sys600_02
                   ' Code 5 is unused, so Button2 creates the row.
                   OnForm(s, Sub() Edit(s, "5", "i_m04_name", "ABC", "Button2"))
                   Assert.Equal("ＡＢＣ", Value(cn, "SELECT m04_name FROM m04_receive WHERE m04_code=5"))
               End Sub)
    End Sub

    ' [603]/[608] renaming an entry stored as invalid while copies use it keeps it invalid.
    <Fact> Public Sub InvalidEntryInUseStaysInvalidOnRename603And608()
        ' Each screen gets its own OnForm, so the first is disposed before the second opens. Item
        ' 0002's m30_remove holds 1, the cause code, which the 608 test also treats as in use.
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m37_present (m37_code,m37_name,m37_valid) VALUES (1,N'ＰＴＡ',1)")
                   Exec(cn, "INSERT INTO m06_cause (m06_code,m06_name,m06_valid) VALUES (1,N'汚損',1)")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_m37_code) VALUES ('0001',1)")
                   Exec(cn, "INSERT INTO m30_collection (m30_code,m30_remove) VALUES ('0002',1)")
                   Dim s3 As New Sys600_03
                   OnForm(s3, Sub() Edit(s3, "1", "i_m37_name", "ＰＴＡ会", "Button2"))
                   Dim s8 As New Sys600_08
                   OnForm(s8, Sub() Edit(s8, "1", "i_m06_name", "破損", "Button2"))
                   Assert.Equal("ＰＴＡ会|1", Value(cn, "SELECT m37_name+'|'+CAST(m37_valid AS varchar) FROM m37_present"))
                   Assert.Equal("破損|1", Value(cn, "SELECT m06_name+'|'+CAST(m06_valid AS varchar) FROM m06_cause"))
               End Sub)
    End Sub

    ' [607] a class name longer than 30 characters is stored cut to 30, as the box shows it.
    <Fact> Public Sub LongNdcClassNameIsCut607()
        ' Opening the screen has already written the main classes, so class 1 exists. Its label is
        ' clicked, a 35-character name is typed and BtNdcMod saves, and the dialog that follows is
        ' closed.
        WithDb(Sub(cn)
                   Dim s As New Sys600_07
                   OnForm(s, Sub()
                                 ' LblCd has empty slots, so Nothing entries are skipped before
                                 ' the texts are compared.
                                 Click(CType(Field(s, "LblCd"), Label()).First(Function(l) l IsNot Nothing AndAlso l.Text = "1"))
                                 Find(s, "InNdcNm").Text = New String("哲"c, 35)
                                 Dialogs(Sub() Click(Find(s, "BtNdcMod")), Sub(d) d.Close())
                             End Sub)
                   Assert.Equal(New String("哲"c, 30), Value(cn, "SELECT m07_name FROM m07_ndcbig WHERE m07_code='1'"))
               End Sub)
    End Sub

    ' [603] A tab panel of 60 rows opens row 55 for a click on row 55.
    <Fact> Public Sub DonorPanelRowPastFifty603()
        ' Needs no database: the panel is built directly with 60 rows. Row 55's text and Tag are
        ' set the way the screen would set them, and the edit dialog must show "55 " in
        ' d_m37_code.
        Dim row55 As Label = CType(Field(New Sys600_03_Pnl(448, 60), "LabelCD"), Label())(55)
        row55.Text = "55 " : row55.Tag = 55
        Dim shown As String = ""
        Dialogs(Sub() Click(row55), Sub(d)
                                        shown = Find(d, "d_m37_code").Text
                                        d.Close()
                                    End Sub)
        Assert.Equal("55 ", shown)
    End Sub

    ' [611] Dragging the scroll thumb back to the top shows the first award again.
    <Fact> Public Sub ReadingAwardThumbAtTopShowsFirst611()
        ' 30 awards fill more than a page. The scroll bar's protected OnScroll is invoked with
        ' ThumbPosition 0, as at the end of a drag to the top. Label 1 must then show code 1,
        ' checked while the form is alive.
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m19_commend (m19_code) VALUES " & String.Join(",", Enumerable.Range(1, 30).Select(Function(i) "(" & i & ")")))
                   Dim s As New Sys600_11
                   OnForm(s, Sub()
                                 Dim bar As Control = Find(s, "VScrollBarPatternData")
                                 GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 0)})
                                 Assert.Equal("1", CType(Field(s, "LblCd"), Label())(1).Text)
                             End Sub)
               End Sub)
    End Sub

    ' Mono: [611]'s 「コード　　　自動割付」 wraps in the width Mono leaves beside the box (width - 15) into lines
    ' that fit its height; [701]'s bar colour dialog opens at its designed size.
    <Fact> Public Sub MonoCaptionAndDialogSizes611()
        WithDb(Sub(cn)
                   Dim cb As CheckBox = CType(Find(New Sys600_11, "Cb_newcode"), CheckBox)
                   ' A height of 0 with WordBreak measures the wrapped text at the given width.
                   ' The range 1 to cb.Height accepts any number of lines whose total height still
                   ' fits in the box.
                   Assert.InRange(TextRenderer.MeasureText(cb.Text, cb.Font, New Size(cb.Width - 15, 0), TextFormatFlags.WordBreak).Height, 1, cb.Height)
                   ' The list must hold exactly one size, 906 by 714, for the dialog built for
                   ' library L1.
                   Assert.Equal({New Size(906, 714)}, FormResourcesTests.ShownSizes(New SelectBarColor(0, 0, "L1")))
               End Sub)
    End Sub

    ' [612] the library calendar: the month is made on opening (Sundays and Saturdays closed), a clicked
    ' day is closed, a new special period (named by its kind) is stretched over three days, the Saturday rule is redone; the
    ' lending desk reads the closed day and picks the period for its lending limits.
    <Fact> Public Sub CalendarMonthClosedDaySpecialPeriod612()
        WithDb(Sub(cn)
                   Exec(cn, "INSERT INTO m11_special (m11_code,m11_name) VALUES (1,N'長期休業')")
                   Dim y As Integer = Today.Year, m As Integer = Today.Month
                   ' The first Wednesday falls on day 1 to 7, so wed+3 is at most 10 and every day
                   ' the test clicks lies inside the month.
                   Dim wed As Integer = Enumerable.Range(1, 7).First(Function(d) New Date(y, m, d).DayOfWeek = DayOfWeek.Wednesday)
                   ' Opening makes every month of the 24 selectable years that has no 1st-day row: mark the
                   ' other months as made, so only this month is built here.
                   Exec(cn, "INSERT INTO m10_calendar (m10_code) VALUES " & String.Join(",", Enumerable.Range(0, 288).Select(Function(i) New Date(y - 9, 1, 1).AddMonths(i)).Where(Function(d) d.Year <> y OrElse d.Month <> m).Select(Function(d) "('" & d.ToString("yyyy/MM/dd") & "')")))
                   ' The seeding above covers January of year y-9 through December of y+14, 288
                   ' months in all. It leaves out the current month, so 287 first-day rows are
                   ' already present when the screen opens.
                   Dim s As New Sys700_01_Calendar
                   OnForm(s, Sub()
                                 Dim body As Control = Find(s, "CalendarBaseBody")
                                 ' Day cells show the bare day number. The height filter skips
                                 ' smaller labels that carry the same number.
                                 Dim day As Func(Of Integer, Label) = Function(d) body.Controls.OfType(Of Label).First(Function(l) l.Text = d.ToString AndAlso l.Height > 20)
                                 Click(day(wed))
                                 Dim pnl As Control = Find(s, "PnlSP")
                                 ' The 新規 button in PnlSP opens the special-period dialog, and
                                 ' Bt_mod saves it. The assert on m10_m11b_code expects the new
                                 ' period to have code 10.
                                 Dialogs(Sub() Click(pnl.Controls.OfType(Of Button).First(Function(b) b.Text = "新規")), Sub(d) Click(Find(d, "Bt_mod")))
                                 ' Selects the new period in PnlSP. The two day clicks that follow
                                 ' mark it from wed+1 to wed+3, three days, which matches the
                                 ' count of 3 asserted below.
                                 Click(pnl.Controls.OfType(Of Label).First(Function(l) l.Text = "10"))
                                 Click(day(wed + 1))
                                 Click(day(wed + 3))
                                 ' Clears the Saturday flag and remakes the month. The asserts
                                 ' then expect no open Sunday and no closed Saturday.
                                 CType(Find(s, "i_m13_satflg"), CheckBox).Checked = False
                                 Click(Find(s, "Bt_RemakeMonth1"))
                                 ' Redrawn from the table, whose dates are read back as yyyy/MM/dd text (the programs' culture).
                                 Dim sun As Integer = Enumerable.Range(1, 7).First(Function(d) New Date(y, m, d).DayOfWeek = DayOfWeek.Sunday)
                                 ' After the remake, the Sunday cell must be painted in one of the
                                 ' two sample colours shown by l_Back10 and l_Back11.
                                 Assert.Contains(day(sun).BackColor, {Find(s, "l_Back10").BackColor, Find(s, "l_Back11").BackColor})
                             End Sub)
                   ' The zero-padded month and day build the yyyy/MM/dd text that GetLendableFlag
                   ' is given for the clicked Wednesday.
                   Dim ym As String = y.ToString & "/" & m.ToString("00") & "/"
                   ' One row per day of this month must carry a weekday value of 0 or more.
                   Assert.Equal(Date.DaysInMonth(y, m).ToString, Value(cn, "SELECT COUNT(*) FROM m10_calendar WHERE m10_weekday>=0"))
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m10_calendar WHERE m10_weekday=0 AND m10_closeflag=0"))
                   Assert.Equal("0", Value(cn, "SELECT COUNT(*) FROM m10_calendar WHERE m10_weekday=6 AND m10_closeflag=1"))
                   Assert.Equal("3", Value(cn, "SELECT COUNT(*) FROM m10_calendar WHERE m10_m11b_code=10"))
                   Dim lendFlg As Integer = 0, openFlg As Integer = 0
                   ' The flags come back ByRef. For the day clicked at the start, the test expects
                   ' openFlg 1 and lendFlg 0.
                   Sys200_Lib.GetLendableFlag(cn, ym & wed.ToString("00"), lendFlg, openFlg)
                   Assert.Equal(1, openFlg) : Assert.Equal(0, lendFlg)
                   ' wed+2 lies inside the period that runs from wed+1 to wed+3. The call leaves
                   ' its result in shared variables, which must hold period 10 and the name of the
                   ' kind it was made from.
                   JboxV5R2_Lib9_m11.GetLendLimit(cn, New Date(y, m, wed + 2), 0)
                   Assert.Equal(10, JboxV5R2_lib9_var.ret_m11b_code)
                   Assert.Equal("長期休業", JboxV5R2_lib9_var.ret_m11b_name)
               End Sub)
    End Sub

End Class

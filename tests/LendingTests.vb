Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports NPOI.HSSF.UserModel
Imports Xunit

' Lending desk [201/202] (027, 002, 004) and OPAC [101] (059), opened as MenuTop opens them, on a fresh
' database in the SQL stand-in. Users 0000001 山田太郎 and 0000002 鈴木花子; copies 000000001 (ぐりとぐら),
' 000000002 (はらぺこあおむし), 000000003 (ぐりとぐらのえんそく), one copy per title. Scans are typed into
' the panel's box and ended with Enter; the desk's confirm popups are answered with the barcode 1100.
Public Class LendingTests

    Private Shared ReadOnly Root As String = Path.GetDirectoryName(Application.StartupPath)
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ''' <summary>
    ''' Seen and Reply are shared by Answer and every test. WithDesk clears Seen and sets Reply to
    ''' 1100 each time it starts. A test sets Reply to 1010 to answer its next question with no, or
    ''' clears Seen so that a later assertion sees only the messages raised after that point.
    ''' </summary>
    Private Shared Seen As New List(Of String), Reply As String

    ''' <summary>
    ''' WithDesk builds an empty database, fills it, and runs job with an open connection while a
    ''' timer answers the modal windows that job opens. It then disposes every open form and deletes
    ''' the Data, UserData and ErrorLog folders under Root. The statements in more run after the
    ''' base rows, so a test's UPDATEs change the seeded rows and its INSERTs can refer to them.
    ''' </summary>
    Private Shared Sub WithDesk(ByVal job As Action(Of SqlConnection), ByVal ParamArray more() As String)
        Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
        ' The loop climbs from the test binaries' folder until it reaches a folder that contains
        ' "stubs". That folder is taken as the source of Data\Xls\listSearchList.xls.
        While Not Directory.Exists(Path.Combine(repo, "stubs")) : repo = Path.GetDirectoryName(repo.TrimEnd(Path.DirectorySeparatorChar)) : End While
        Directory.CreateDirectory(Path.Combine(Root, "Data", "Xls"))
        ' The copy overwrites any earlier file. The print tests later read a workbook of the same
        ' name from UserData under Root.
        File.Copy(Path.Combine(repo, "Data", "Xls", "listSearchList.xls"), Path.Combine(Root, "Data", "Xls", "listSearchList.xls"), True)
        ' The Using block ends after the Finally cleanup, so the server outlives the job and all
        ' form disposal.
        Using srv As New SqlStandIn()
            srv.Exec("master", "CREATE DATABASE jboxv2")
            ' DB_Sql_Cons is the program-wide connection string that the desk and OPAC code read,
            ' so it must be set before any of their forms are built. "host,port" is the SQL Server
            ' form for a non-default port.
            DB_Sql_Cons = DbConnectionStringServer("127.0.0.1," & srv.Port, "", False, 5)
            ' The tables must exist before the seed INSERTs run.
            JboxV5R2_MakeTableDB(DB_Sql_Cons, SoltatroV2R2_DbDef.TblSqlDef)
            ' The two m17 rows give user class 1 a loan of 14 days, at most 5 loans, and 1
            ' extension. One row is for media 1 and the other for media 0.
            ' LendingLimitAndOverdueRefuseTheLoan lowers only the media 0 row to set a total
            ' limit.
            Dim s As New List(Of String) From {
                "INSERT INTO m13_library (m13_code,m13_name) VALUES ('L1',N'テスト小学校')",
                "INSERT INTO m18_authoperate (m18_code,m18_name,m18_password,m18_counter12,m18_counter18,m18_counter36) VALUES (1,N'司書','1',0,3,100)",
                "INSERT INTO m14_authuser (m14_code,m14_name) VALUES (1,N'児童')",
                "INSERT INTO m15_media (m15_code,m15_name) VALUES (1,N'図書')",
                "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_day,m17_normal_max,m17_normal_ext,m17_normal_res) VALUES (1,1,0,14,5,1,5)",
                "INSERT INTO m17_speciallend (m17_m14_code,m17_m15_code,m17_m11_code,m17_normal_day,m17_normal_max,m17_normal_ext,m17_normal_res) VALUES (1,0,0,14,5,1,5)",
                "INSERT INTO m22_user (m22_code,m22_m14_code,m22_name,m22_namey) VALUES ('0000001',1,N'山田太郎',N'ヤマダタロウ')",
                "INSERT INTO m22_user (m22_code,m22_m14_code,m22_name,m22_namey) VALUES ('0000002',1,N'鈴木花子',N'スズキハナコ')"}
            ' Each array holds a title code, the title, its reading and its publisher. Each title
            ' gets one row in each of the three j23 tables and one copy.
            For Each b As String() In {New String() {"1", "ぐりとぐら", "グリトグラ", "福音館書店"}, New String() {"2", "はらぺこあおむし", "ハラペコアオムシ", "偕成社"}, New String() {"3", "ぐりとぐらのえんそく", "グリトグラノエンソク", "あかね書房"}}
                s.Add("INSERT INTO j23_book1 (j23_code,j23_ksno_code,j23_bname,j23_rname,j23_bnamey,j23_rnamey,j23_search_flg1,j23_search_flg2) VALUES (" & b(0) & ",'K" & b(0) & "',N'" & b(1) & "',N'" & b(1) & "',N'" & b(2) & "',N'" & b(2) & "',1,1)")
                ' j23_m15_code 1 ties each title to the seeded media row.
                ' OpacPrintLeavesTheYearOfATitleWithoutMediaEmpty sets it to 9, for which no m15
                ' row exists.
                s.Add("INSERT INTO j23_book2 (j23_code,j23_m15_code,j23_pname,j23_search_flg1,j23_search_flg2) VALUES (" & b(0) & ",1,N'" & b(3) & "',1,1)")
                ' The key holds the katakana reading, which is why "グリ" and "グラ" match titles 1
                ' and 3 and not はらぺこあおむし.
                s.Add("INSERT INTO j23_book3 (j23_code,j23_bnamekey,j23_search_flg1,j23_search_flg2) VALUES (" & b(0) & ",N'" & b(2) & "',1,1)")
                ' The copy code is "00000000" followed by the title code, so title 2 gets copy
                ' 000000002, with ksno K2 and j23_code 2. This holds for one-digit codes only; a
                ' two-digit code would give ten characters.
                s.Add("INSERT INTO m30_collection (m30_code,m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_search_flg1,m30_search_flg2) VALUES ('00000000" & b(0) & "','K" & b(0) & "'," & b(0) & ",1,1,1)")
            Next
            s.AddRange(more)
            srv.Exec("jboxv2", s.ToArray())
            ' A WinForms Timer ticks on the UI message loop, and that loop keeps running inside a
            ' modal dialog. This lets Answer reach popups that open in the middle of a scan, while
            ' the scan call is still waiting for them.
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, AddressOf Answer
            ' The Finally block runs the cleanup even when an assertion in job throws. The next
            ' test then starts with no leftover forms or folders.
            Try
                Using cn As New SqlConnection(DB_Sql_Cons)
                    cn.Open()
                    ' System settings are loaded through the open connection. This, and the
                    ' operator login below, must happen before Desk builds any panel.
                    Read_SystemValue(cn)
                    ' Operator 1 is the seeded m18 row. The tests' UPDATE m18_authoperate
                    ' statements therefore change the counters of the operator who is logged in.
                    menu_m18_code = 1 : Auth.AuthCheckAutologin(1)
                    ' Seen and Reply are reset just before the timer starts, so no message or
                    ' answer carries over from an earlier test.
                    Seen.Clear() : Reply = "1100" : tm.Start()
                    job(cn)
                End Using
            Finally
                ' The timer is disposed first, so no tick can run against forms that are being
                ' disposed.
                tm.Dispose()
                ' ToList takes a snapshot, because disposing a form removes it from OpenForms
                ' while the loop runs.
                For Each w As Form In Application.OpenForms.Cast(Of Form).ToList() : w.Dispose() : Next
                For Each d As String In {"Data", "UserData", "ErrorLog"}
                    If Directory.Exists(Path.Combine(Root, d)) Then Directory.Delete(Path.Combine(Root, d), True)
                Next
            End Try
        End Using
    End Sub

    ' Answers what the jobs open modally: the desk's popups with the barcode Reply (1100 yes, 1010 no), message boxes
    ' by closing them; their texts are kept in Seen.
    Private Shared Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        ' A snapshot is taken because closing a message box changes OpenForms. Hidden forms are
        ' skipped, so only windows that are actually on screen get answered.
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not w.Visible Then Continue For
            ' The popup's message is recorded and then answered the same way a barcode is scanned:
            ' Reply goes into its Keyin box, followed by Enter.
            If TypeOf w Is Sys200_Popup2 Then
                Seen.Add(Find(w, "Msg").Text)
                Scan(w, "Keyin", Reply)
            ElseIf w.GetType().Name = "MessageBoxForm" Then
                ' The box's text is read from its private field msgbox_text before Close, because
                ' it cannot be reached after the form is closed.
                Seen.Add(CStr(w.GetType().GetField("msgbox_text", BF).GetValue(w)))
                w.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The search goes through all nested controls and takes the first match. A name that matches
    ''' nothing throws IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Find(ByVal c As Control, ByVal name As String) As Control
        Return c.Controls.Find(name, True)(0)
    End Function
    Private Shared Sub Raise(ByVal c As Control, ByVal ev As String, ByVal a As EventArgs)
        ' The protected On method is looked up on Control and called on the given instance. The
        ' call dispatches virtually, so the control's own handlers run just as they would for real
        ' input.
        GetType(Control).GetMethod(ev, BF).Invoke(c, {a})
    End Sub
    ' A scan: the code in the box, then Enter.
    Private Shared Sub Scan(ByVal c As Control, ByVal box As String, ByVal code As String)
        ' The text is set first, so the Enter handler reads the code from the box. Raising
        ' KeyPress does not add a character to the text.
        Dim tb As Control = Find(c, box)
        tb.Text = code
        Raise(tb, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub
    Private Shared Function F(ByVal o As Object, ByVal name As String) As Object
        Dim fi As FieldInfo = o.GetType().GetField(name, BF)
        ' A field is tried first, then a property, each public or not. If neither exists,
        ' GetProperty returns Nothing and the call throws.
        Return If(fi IsNot Nothing, fi.GetValue(o), o.GetType().GetProperty(name, BF).GetValue(o, Nothing))
    End Function
    ''' <summary>
    ''' Row flattens a query result into one string, with "|" between columns and ";" between rows.
    ''' A NULL becomes "" and an empty result gives "". In the loans query, for example, a loan with
    ''' no matching return ends in "|": "0000002|open|".
    ''' </summary>
    Private Shared Function Row(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Using r = c.ExecuteReader()
                Dim rows As New List(Of String)
                ' Convert.ToString formats each value in the current culture. That is why the date
                ' check compares with Today.AddDays(28).ToString().
                While r.Read() : rows.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i))))) : End While
                Return String.Join(";", rows)
            End Using
        End Using
    End Function
    ' The desk as menu 201 (1) or 202 (2) opens it, on a shown form.
    Private Shared Function Desk(ByVal md As Integer) As Sys200
        ' Each call makes a new host form, so two calls give two independent desks on the same
        ' database, as the second desk d2 shows.
        Dim fm As New Form With {.ClientSize = New Size(1024, 768)}
        fm.Show()
        Dim d As New Sys200(md)
        fm.Controls.Add(d) : d.BringToFront()
        Return d
    End Function
    Private Shared Function Texts(ByVal c As Control) As String
        ' Only direct children are read, not nested ones. The joined string is searched with
        ' Assert.Contains, so one matching label is enough.
        Return String.Join("|", c.Controls.Cast(Of Control).Where(Function(x) x.Visible AndAlso x.Text <> "").Select(Function(x) x.Text))
    End Function

    <Fact> Public Sub LendExtendWhoHasReturnAndCancelReturn()
        WithDesk(Sub(cn)
                     Dim d As Sys200 = Desk(2)
                     ' The first scan selects the borrower and the second scan lends the copy to
                     ' that borrower. The expected row is user 0000001, no return (0), no
                     ' extension (0), and the copy marked lent (1).
                     Scan(d.Sys200_03_frm, "i_m22_code", "0000001")
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     Assert.Equal("0000001|0|0|1", Row(cn, "SELECT d01_m22_code,d01_d02_code,d01_extension,m30_lendingflg FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code WHERE d01_m30_code='000000001'"))
                     ' The same user scans it again: asked, answered yes, the loan runs 14 days longer.
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     Assert.Contains("貸し出し期間を延長しますか。", Seen)
                     ' The planned day is 14 days of loan plus 14 days of extension, so it is
                     ' today plus 28.
                     Assert.Equal("1|" & Today.AddDays(28).ToString(), Row(cn, "SELECT d01_extension,d01_planday FROM d01_lend"))
                     ' One extension is allowed (m17_normal_ext=1): the next is refused.
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     Assert.Equal("1", Row(cn, "SELECT d01_extension FROM d01_lend"))
                     ' Scan code 1000 opens "who has it", 0100 the return panel.
                     Scan(d.Sys200_03_frm, "i_m22_code", "1000")
                     ' CurMd 3 is the who-has-it mode. From here the test scans into
                     ' Sys200_04_frm.
                     Assert.Equal(3, d.CurMd)
                     Scan(d.Sys200_04_frm, "i_m30_code", "000000001")
                     Assert.Contains("山田太郎", Texts(Find(d.Sys200_04_frm, "PnlData")))
                     Scan(d.Sys200_04_frm, "i_m30_code", "0100")
                     Assert.Equal(1, d.CurMd)
                     Scan(d.Sys200_02_frm, "i_m30_code", "000000001")
                     ' The return row names the borrower, d02_returnflg is 1, and m30_lendingflg
                     ' drops back to 0.
                     Assert.Equal("0000001|1|0", Row(cn, "SELECT d02_m22_code,d02_returnflg,m30_lendingflg FROM d02_return JOIN m30_collection ON d02_m30_code=m30_code"))
                     ' Cancelling the return reopens the loan and marks the copy lent again.
                     ' Each user's loan of the copy: open or closed by a return, and that return's d02_valid.
                     Dim loans As String = "SELECT d01_m22_code,CASE WHEN d01_d02_code>0 THEN 'closed' ELSE 'open' END,d02_valid FROM d01_lend LEFT JOIN d02_return ON d01_d02_code=d02_code ORDER BY d01_code"
                     ' Element 1 of BtD01 is the label of the first listed row. The same label
                     ' object is clicked again later, after the list has changed, so each click
                     ' acts on whatever row is listed first at that moment.
                     Dim firstRow As Label = CType(F(d.Sys200_02_frm, "BtD01"), Label())(1)
                     Raise(firstRow, "OnClick", EventArgs.Empty)
                     ' After the cancel, the return is marked with d02_valid 1, the loan's
                     ' d01_d02_code is set to -1 (reopened), and the copy counts as lent again.
                     Assert.Equal("1|-1|1", Row(cn, "SELECT d02_valid,d01_d02_code,m30_lendingflg FROM d02_return JOIN d01_lend ON d02_d01_code=d01_code JOIN m30_collection ON d01_m30_code=m30_code"))
                     Assert.DoesNotContain("他者に貸出されたため取消できません。(コード２)", Seen)
                     ' Returned again, then lent to 0000002 at a second desk: cancelling that return is refused.
                     Scan(d.Sys200_02_frm, "i_m30_code", "000000001")
                     Dim d2 As Sys200 = Desk(2)
                     Scan(d2.Sys200_03_frm, "i_m22_code", "0000002")
                     Scan(d2.Sys200_03_frm, "i_m22_code", "000000001")
                     Raise(firstRow, "OnClick", EventArgs.Empty)
                     Assert.Contains("他者に貸出されたため取消できません。(コード２)", Seen)
                     ' The refusal changes nothing: 0000001's loan stays closed by its still valid return, only 0000002's is open.
                     Assert.Equal("0000001|closed|0;0000002|open|", Row(cn, loans))
                     ' 0000002 returns it and that return is cancelled: the re-opened loan (-1) counts as lent, so 0000001's
                     ' older return shows 貸出中 and its cancel is refused again, with no row changed.
                     Scan(d.Sys200_02_frm, "i_m30_code", "000000001")
                     Raise(firstRow, "OnClick", EventArgs.Empty)
                     ' The row now shows the image of the Btn_torikeshiN label. The test checks
                     ' the refusal state through this shared image.
                     Assert.Same(CType(F(d.Sys200_02_frm, "Btn_torikeshiN"), Label).Image, firstRow.Image)
                     ' Seen is cleared so that the next assertion proves the refusal comes from
                     ' this click, not from the one at the earlier step.
                     Seen.Clear()
                     Raise(firstRow, "OnClick", EventArgs.Empty)
                     Assert.Contains("他者に貸出されたため取消できません。(コード２)", Seen)
                     ' The reopened loan has d01_d02_code -1. Since -1 is not above 0 it reads
                     ' 'open', and it matches no d02_code, so d02_valid comes out empty.
                     Assert.Equal("0000001|closed|0;0000002|open|", Row(cn, loans))
                 End Sub)
    End Sub

    ' Opens the OPAC (keyboard mode) on host and searches keyword as its search key does.
    Private Shared Function OpacSearch(ByVal host As Control, ByVal keyword As String) As Sys100
        ' The OPAC panel is reached through F, because Sys100_01_frm may be a field or a property.
        ' The keyword is placed in lblKeyword and the search button Stch1 is clicked.
        Dim o As New Sys100(1)
        host.Controls.Add(o) : o.BringToFront()
        Dim s01 As Control = CType(F(o, "Sys100_01_frm"), Control)
        Find(s01, "lblKeyword").Text = keyword
        Raise(Find(s01, "Stch1"), "OnClick", EventArgs.Empty)
        Return o
    End Function

    ' OPAC: a copy code typed as the keyword finds its title.
    <Fact> Public Sub OpacFindsTitleByCopyCode()
        WithDesk(Sub(cn)
                     Dim d As Sys200 = Desk(2)
                     ' d.Parent is the host form built by Desk, so the OPAC sits over the desk.
                     Dim o As Sys100 = OpacSearch(d.Parent, "000000001"), res As Control = CType(F(o, "Sys100Res"), Control)
                     Assert.Equal("1件見つかりました。", Find(res, "l_finds").Text)
                     o.Dispose()
                 End Sub)
    End Sub

    ' OPAC: a condition on キーワード finds the title with that keyword, not the one whose author has that name.
    <Fact> Public Sub OpacKeywordConditionSearchesKeywords()
        WithDesk(Sub(cn)
                     Dim fm As New Form : fm.Show()
                     Dim o As Sys100 = OpacSearch(fm, "グリ"), res As Object = F(o, "Sys100Res")
                     ' JboxSearch1X builds a condition on キーワード equal to あおむし. JboxSearch runs it,
                     ' and SelectDisp(0) is called before the rows are read. The extra rows give
                     ' あおむし as a keyword of title 2 and as an author of title 1. Only title 2
                     ' matches the keyword condition.
                     Dim whr As Object = res.GetType().GetMethod("JboxSearch1X", BF).Invoke(res, {"キーワード", 0, "あおむし", 0, ""})
                     res.GetType().GetMethod("JboxSearch", BF).Invoke(res, {whr, 0}) : CType(res, Sys100_Res).SelectDisp(0)
                     ' Element 1 of Res1_typ1_value is the first result row. Its lb_b1 label holds
                     ' the title.
                     Assert.Equal("はらぺこあおむし", CType(F(CType(F(res, "Res1_typ1_value"), Array).GetValue(1), "lb_b1"), Label).Text)
                 End Sub, "INSERT INTO m20_keyword (m20_j23_code,m20_name,m20_namey) VALUES (2,N'あおむし',N'アオムシ')",
                 "INSERT INTO m24_bookwriter (m24_j23_code,m24_line,m24_m25_name,m24_m25_namey) VALUES (1,1,N'あおむし',N'アオムシ')")
    End Sub

    <Fact> Public Sub ReservedTitleIsKeptForTheReserverAndHandedOver()
        WithDesk(Sub(cn)
                     Dim d As Sys200 = Desk(2)
                     Scan(d.Sys200_03_frm, "i_m22_code", "0000001")
                     ' Lending the only copy to 0000001 leaves the title with nothing on the
                     ' shelf, so it can be reserved.
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     ' OPAC: find the title, open its detail (one copy, lent), reserve it for 0000002.
                     Dim o As Sys100 = OpacSearch(d.Parent, "グラ"), res As Control = CType(F(o, "Sys100Res"), Control)
                     Assert.Equal("2件見つかりました。", Find(res, "l_finds").Text)
                     Dim lb As Label = CType(F(CType(F(res, "Res1_typ1_value"), Array).GetValue(1), "lb_cd"), Label)
                     ' lb_book_Click gets the row's lb_cd label as its sender and adds a
                     ' Sys100_Books detail panel to the results.
                     res.GetType().GetMethod("lb_book_Click", BF).Invoke(res, {lb, EventArgs.Empty})
                     Dim bk As Control = res.Controls.OfType(Of Sys100_Books)().First()
                     ' The detail panel shows 1 copy in all, 1 lent and 0 reserved.
                     Assert.Equal("1|1|0", Find(bk, "j23_bk_n_forlend").Text & "|" & Find(bk, "j23_bk_n_lend").Text & "|" & Find(bk, "j23_bk_n_reserve").Text)
                     Raise(Find(bk, "Sys100BookMenu05"), "OnClick", EventArgs.Empty)
                     Scan(bk.Controls.OfType(Of Sys200_01)().First(), "yoyaku_user", "0000002")
                     Assert.Equal("0000002|1|1", Row(cn, "SELECT d03_m22_code,d03_j23_code,d03_order FROM d03_reserve WHERE d03_valid=0"))
                     ' The same user cannot reserve the title twice.
                     Raise(Find(bk, "Sys100BookMenu05"), "OnClick", EventArgs.Empty)
                     ' Last picks the Sys200_01 added by the second click, since the first one may
                     ' still be among the controls.
                     Scan(bk.Controls.OfType(Of Sys200_01)().Last(), "yoyaku_user", "0000002")
                     Assert.Equal("1", Row(cn, "SELECT COUNT(*) FROM d03_reserve"))
                     o.Dispose()
                     ' The return gives the copy to the reservation and holds it.
                     Scan(d.Sys200_03_frm, "i_m22_code", "0100")
                     Scan(d.Sys200_02_frm, "i_m30_code", "000000001")
                     ' The return sets d03_m30_code to the copy and m30_lendingflg to 2, which
                     ' holds it for the reservation instead of freeing it.
                     Assert.Equal("000000001|2", Row(cn, "SELECT d03_m30_code,m30_lendingflg FROM d03_reserve JOIN m30_collection ON d03_m30_code=m30_code"))
                     ' Another user is refused; the reserver gets it and the reservation is closed by the loan.
                     Scan(d.Sys200_02_frm, "i_m30_code", "0001")
                     Scan(d.Sys200_03_frm, "i_m22_code", "0000001")
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     ' 0000001 is refused, so no open loan with a user exists.
                     Assert.Equal("0", Row(cn, "SELECT COUNT(*) FROM d01_lend WHERE d01_d02_code<=0 AND d01_m22_code>''"))
                     Scan(d.Sys200_03_frm, "i_m22_code", "0000002")
                     Scan(d.Sys200_03_frm, "i_m22_code", "000000001")
                     ' 0000002's loan carries reservation 1 in d01_d03_code and marks the copy
                     ' lent.
                     Assert.Equal("0000002|1|1", Row(cn, "SELECT d01_m22_code,d01_d03_code,m30_lendingflg FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code WHERE d01_d02_code<=0 AND d01_m22_code>''"))
                     ' The reservation points back at the new loan through d03_d01_code, so each
                     ' row links to the other.
                     Assert.Equal(Row(cn, "SELECT d01_code FROM d01_lend WHERE d01_m22_code='0000002'"), Row(cn, "SELECT d03_d01_code FROM d03_reserve"))
                 End Sub)
    End Sub

    <Fact> Public Sub LoanRowCancelForceReturnAndLoss()
        WithDesk(Sub(cn)
                     Dim d As Sys200 = Desk(2), p As Sys200_03 = d.Sys200_03_frm
                     ' bt returns element 1 of the named label array, which is the button of that
                     ' kind in the first listed loan row.
                     Dim bt = Function(n As String) CType(F(p, n), Label())(1)
                     Scan(p, "i_m22_code", "0000001")
                     Scan(p, "i_m22_code", "000000002")
                     Raise(bt("BtD01"), "OnClick", EventArgs.Empty)
                     ' BtD01 cancels the loan. It is marked with d01_valid 1 and the copy is
                     ' freed.
                     Assert.Equal("1|0", Row(cn, "SELECT d01_valid,m30_lendingflg FROM d01_lend JOIN m30_collection ON d01_m30_code=m30_code"))
                     Scan(p, "i_m22_code", "000000002")
                     Raise(bt("BtD02"), "OnClick", EventArgs.Empty)
                     Scan(p, "i_m22_code", "000000002")
                     Raise(bt("BtD03"), "OnClick", EventArgs.Empty)
                     ' Ordered by d02_code, the return made by BtD02 has flag 2 and the one made
                     ' by BtD03 has flag 3. Only the second of these leaves m30_lossflg at 1.
                     Assert.Equal("2;3", Row(cn, "SELECT d02_returnflg FROM d02_return ORDER BY d02_code"))
                     Assert.Equal("0|1", Row(cn, "SELECT m30_lendingflg,m30_lossflg FROM m30_collection WHERE m30_code='000000002'"))
                     ' Role counter 23 = 3: a lost copy is lent only when the operator says so at the question.
                     Reply = "1010"
                     Scan(p, "i_m22_code", "000000002")
                     Assert.Contains(Seen, Function(m) m.EndsWith("貸出を行いますか？"))
                     ' The answer 1010 declines the question, so no valid open loan of any copy
                     ' exists afterwards.
                     Assert.Equal("0", Row(cn, "SELECT COUNT(*) FROM d01_lend WHERE d01_valid=0 AND d01_d02_code<=0 AND d01_m30_code>''"))
                 End Sub, "UPDATE m18_authoperate SET m18_counter23=3")
    End Sub

    ' 0000002 has 000000002 on loan and a reservation of title 1 whose copy 000000001 is held for them; counter 14 = 3
    ' makes the "can collect" popup a question. Returning the other book tells them their reserved book is waiting.
    <Fact> Public Sub ReturnTellsTheReserverTheirHeldBookIsWaiting()
        ' day formats a date offset from today as yyyy/MM/dd for the SQL literals. The seed loan,
        ' for example, runs from 3 days ago to 11 days ahead.
        Dim day = Function(n As Integer) Today.AddDays(n).ToString("yyyy/MM/dd")
        WithDesk(Sub(cn)
                     ' Desk(1) opens on the return panel, so the scan returns 0000002's loan of
                     ' copy 2.
                     Scan(Desk(1).Sys200_02_frm, "i_m30_code", "000000002")
                     Assert.Contains("あなたが予約した本を受け取れます。", Seen)
                 End Sub, "UPDATE m18_authoperate SET m18_counter14=3", "UPDATE m30_collection SET m30_lendingflg=2 WHERE m30_code='000000001'",
                 "INSERT INTO d03_reserve (d03_code,d03_m22_code,d03_m23_code,d03_j23_code,d03_m15_code,d03_order,d03_total,d03_keep,d03_ready,d03_m30_code,d03_d02_code) VALUES (1,'0000002','K1',1,1,1,1,1,1,'000000001',1000)",
                 "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_j23_code,d01_m15_code,d01_lendday,d01_planday,d01_delayday,d01_d02_code) VALUES (1,'0000002','000000002',2,1,'" & day(-3) & "','" & day(11) & "','" & day(30) & "',0)")
    End Sub

    ' The patron search dialog with 20 patrons テスト10..テスト29: scrolled down, a new search starts again at the top,
    ' so one step down shows the second patron.
    <Fact> Public Sub UserSearchScrollStartsAtTheTopAfterANewSearch()
        WithDesk(Sub(cn)
                     ' The dialog is shown without a modal loop, so the test drives it directly.
                     Dim w As New JboxV5R2_SelectUser(New TextBox) : w.Show()
                     Dim sb As VScrollBar = CType(Find(w, "VScrollBarData"), VScrollBar)
                     ' scroll sets the position and then raises OnScroll with EndScroll, so the
                     ' dialog's own scroll handler redraws as it would after a drag.
                     Dim scroll = Sub(v As Integer)
                                      sb.Value = v
                                      sb.GetType().GetMethod("OnScroll", BF).Invoke(sb, {New ScrollEventArgs(ScrollEventType.EndScroll, v)})
                                  End Sub
                     ' The patrons sort as 0000010 to 0000029. After the second search, one step
                     ' from position 0 reaches 1, which shows 0000011. Had the position stayed at
                     ' 5, the step would reach 6.
                     Scan(w, "i_SearchKey", "テスト") : scroll(5)
                     Scan(w, "i_SearchKey", "テスト") : scroll(sb.Value + 1)
                     Assert.Equal("0000011", CType(F(w, "LbD01"), Label())(1).Text)
                 End Sub, Enumerable.Range(10, 20).Select(Function(i) "INSERT INTO m22_user (m22_code,m22_m14_code,m22_name,m22_namey) VALUES ('00000" & i & "',1,N'テスト" & i & "',N'テスト" & i & "')").ToArray())
    End Sub

    ' Total limit 1 (m17 media 0) and an overdue loan of 0000002.
    <Fact> Public Sub LendingLimitAndOverdueRefuseTheLoan()
        Dim day = Function(n As Integer) Today.AddDays(n).ToString("yyyy/MM/dd")
        WithDesk(Sub(cn)
                     Dim p As Sys200_03 = Desk(2).Sys200_03_frm
                     Scan(p, "i_m22_code", "0000001")
                     Scan(p, "i_m22_code", "000000002")
                     ' With a total limit of 1, 0000001's second copy is refused and only copy 2
                     ' stays on loan.
                     Scan(p, "i_m22_code", "000000001")
                     Assert.Equal("000000002", Row(cn, "SELECT d01_m30_code FROM d01_lend WHERE d01_m22_code='0000001'"))
                     Assert.Contains("貸出総数が制限を越えています。貸出できません。", Seen)
                     Scan(p, "i_m22_code", "0000002")
                     ' 0000002's seeded loan was due 6 days ago. Their scan is refused, and copy 3
                     ' remains their only loan.
                     Scan(p, "i_m22_code", "000000001")
                     Assert.Equal("000000003", Row(cn, "SELECT d01_m30_code FROM d01_lend WHERE d01_m22_code='0000002'"))
                     Assert.Contains("延滞があるため貸出できません。" & vbCrLf & "貸出を中止します。", Seen)
                 End Sub, "UPDATE m17_speciallend SET m17_normal_max=1 WHERE m17_m15_code=0", "UPDATE m18_authoperate SET m18_counter39=3",
                 "INSERT INTO d01_lend (d01_code,d01_m22_code,d01_m30_code,d01_j23_code,d01_m15_code,d01_lendday,d01_planday,d01_delayday,d01_d02_code) VALUES (1,'0000002','000000003',3,1,'" & day(-20) & "','" & day(-6) & "','" & day(20) & "',0)")
    End Sub

    <Fact> Public Sub OpacSortsAndPrintsTheResultList()
        WithDesk(Sub(cn)
                     Dim fm As New Form : fm.Show()
                     Dim o As Sys100 = OpacSearch(fm, "グリ"), res As Object = F(o, "Sys100Res")
                     ' The click handler is invoked with no sender. Afterwards, title 3 comes
                     ' before ぐりとぐら in the first row.
                     res.GetType().GetMethod("lb_title_pu_Click", BF).Invoke(res, {Nothing, EventArgs.Empty})
                     Assert.Equal("ぐりとぐらのえんそく", CType(F(CType(F(res, "Res1_typ1_value"), Array).GetValue(1), "lb_b1"), Label).Text)
                     Raise(Find(CType(res, Control), "Bt_ResOut"), "OnClick", EventArgs.Empty)
                     Using fs As New FileStream(Path.Combine(Root, "UserData", "listSearchList.xls"), FileMode.Open, FileAccess.Read)
                         Dim sh = New HSSFWorkbook(fs).GetSheetAt(0)
                         ' GetRow returns null for unused rows and LastRowNum is zero-based. The
                         ' range therefore covers every row and skips empty ones before collecting
                         ' each cell's text.
                         Dim cells = Enumerable.Range(0, sh.LastRowNum + 1).Where(Function(r) sh.GetRow(r) IsNot Nothing).SelectMany(Function(r) sh.GetRow(r).Cells).Select(Function(c) c.ToString()).ToList()
                         ' 福音館書店 comes from j23_book2, which shows that publisher rows reach the
                         ' printed list.
                         Assert.Contains("ぐりとぐらのえんそく", cells) : Assert.Contains("福音館書店", cells)
                     End Using
                 End Sub)
    End Sub

    ' The desk also reads its sounds from JboxSound.conf ("On name" plays, anything else is silent).
    <Fact> Public Sub UserSearchDialogSoundsAndErrorLog()
        Dim conf As String = Path.Combine(Application.StartupPath, "JboxSound.conf")
        ' The file is written before WithDesk, so it exists when the desk reads it. It is deleted
        ' right after the desk is built.
        File.WriteAllLines(conf, {"On a.wav", "On b.wav", "On c.wav", "On in.wav", "On ok.wav", "Off ng.wav"})
        WithDesk(Sub(cn)
                     Dim p As Sys200_03 = Desk(2).Sys200_03_frm
                     File.Delete(conf)
                     ' "Off ng.wav" leaves Sound_Ng empty, while the On lines name in.wav and
                     ' ok.wav.
                     Assert.Equal("in.wav|ok.wav|", p.Sound_In & "|" & p.Sound_Ok & "|" & p.Sound_Ng)
                     ' pick starts before the click, so its ticks can reach the patron dialog the
                     ' click opens. It searches スズキ and double-clicks the first row, which hands
                     ' the patron back to the panel.
                     Dim pick As New Timer With {.Interval = 300}
                     AddHandler pick.Tick, Sub()
                                               For Each w As JboxV5R2_SelectUser In Application.OpenForms.OfType(Of JboxV5R2_SelectUser)().ToList()
                                                   Scan(w, "i_SearchKey", "スズキ")
                                                   Raise(CType(F(w, "LbD01"), Label())(1), "OnDoubleClick", EventArgs.Empty)
                                               Next
                                           End Sub
                     pick.Start()
                     Raise(Find(p, "Bt_SearchUser"), "OnClick", EventArgs.Empty)
                     pick.Dispose()
                     Assert.Equal("0000002|鈴木花子", Find(p, "l_m22_code").Text & "|" & Find(p, "l_m22_name").Text)
                     Sys200_Lib.ErrorLogWrite("接続できません", "Sys200", "at x")
                     ' Single proves the call wrote exactly one file under ErrorLog. The file is
                     ' read as Shift_JIS.
                     Dim log As String = Directory.GetFiles(Path.Combine(Root, "ErrorLog")).Single()
                     Assert.Contains("Message   :接続できません", File.ReadAllText(log, Text.Encoding.GetEncoding("Shift_JIS")))
                 End Sub)
    End Sub

    ' OPAC: with new arrivals first, a title with a new and an older copy is listed once, first.
    <Fact> Public Sub OpacNewArrivalsFirstListsATitleOnce()
        WithDesk(Sub(cn)
                     Dim fm As New Form : fm.Show()
                     Dim o As Sys100 = OpacSearch(fm, "グリ"), res As Object = F(o, "Sys100Res")
                     ' The extra copy 000000004 of title 3 is dated 30 days ahead. With new
                     ' arrivals first, title 3 leads the list, and the count stays at 2 titles.
                     CType(Find(CType(res, Control), "cb_newbook_first"), CheckBox).Checked = True
                     Assert.Equal("2件見つかりました。", Find(CType(res, Control), "l_finds").Text)
                     Assert.Equal("ぐりとぐらのえんそく", CType(F(CType(F(res, "Res1_typ1_value"), Array).GetValue(1), "lb_b1"), Label).Text)
                 End Sub, "INSERT INTO m30_collection (m30_code,m30_j23_ksno_code,m30_j23_code,m30_m15_code,m30_search_flg1,m30_search_flg2,m30_newbookday) VALUES ('000000004','K3',3,1,1,1,'" & Today.AddDays(30).ToString("yyyy/MM/dd") & "')")
    End Sub

    ' OPAC print: a title without a media row gets no year, not the year of the title printed before it.
    <Fact> Public Sub OpacPrintLeavesTheYearOfATitleWithoutMediaEmpty()
        WithDesk(Sub(cn)
                     Dim fm As New Form : fm.Show()
                     Dim o As Sys100 = OpacSearch(fm, "グリ"), res As Object = F(o, "Sys100Res")
                     ' Title 1 gets the year 1967. Title 3 points at media 9, which has no row, so
                     ' exactly one "1967" cell proves that title 3 did not take title 1's year.
                     Raise(Find(CType(res, Control), "Bt_ResOut"), "OnClick", EventArgs.Empty)
                     Using fs As New FileStream(Path.Combine(Root, "UserData", "listSearchList.xls"), FileMode.Open, FileAccess.Read)
                         Dim sh = New HSSFWorkbook(fs).GetSheetAt(0)
                         Dim cells = Enumerable.Range(0, sh.LastRowNum + 1).Where(Function(r) sh.GetRow(r) IsNot Nothing).SelectMany(Function(r) sh.GetRow(r).Cells).Select(Function(c) c.ToString()).ToList()
                         Assert.Contains("ぐりとぐらのえんそく", cells) : Assert.Single(cells.Where(Function(c) c = "1967"))
                     End Using
                 End Sub, "UPDATE j23_book2 SET j23_pdate='1967' WHERE j23_code=1", "UPDATE j23_book2 SET j23_m15_code=9 WHERE j23_code=3")
    End Sub

End Class

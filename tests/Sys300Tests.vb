Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports Xunit
Imports JboxV5R2_Sys300

' Sys300 book editor EditBook_main (041): the input checks it refuses bad text with, and its jobs
' (title/copy save, authors, keywords, contents, ISBN) on a fresh database in the SQL stand-in.
Public Class Sys300Tests

    <Fact> Public Sub TitleChecks()
        Dim s As String = "ｱｵﾑｼ"
        Assert.True(EditBook_Checkj23.Checkj23_rname(s, False)) : Assert.Equal("アオムシ", s)
        s = New String("あ"c, 181)
        Assert.False(EditBook_Checkj23.Checkj23_rname(s, False)) : Assert.Equal(181, s.Length)
        s = "９１３" : Assert.True(EditBook_Checkj23.Checkj23_ndc(s, False)) : Assert.Equal("913", s)
        s = New String("1"c, 26) : Assert.False(EditBook_Checkj23.Checkj23_price(s, False))
    End Sub

    <Fact> Public Sub CopyChecks()
        Dim s As String = "ｂ12" : Assert.True(EditBook_Checkm30.Checkm30_another(s, False)) : Assert.Equal("B", s)
        s = "!" : Assert.False(EditBook_Checkm30.Checkm30_another(s, False))
        s = "９１３.６" : Assert.True(EditBook_Checkm30.Checkm30_NDC(s, False)) : Assert.Equal("913.6", s)
        s = "913*" : Assert.False(EditBook_Checkm30.Checkm30_NDC(s, False)) : Assert.Equal("913*", s)
        s = "ABCD" : Assert.False(EditBook_Checkm30.Checkm30_writermarc(s, False))
        s = "ab" : Assert.True(EditBook_Checkm30.Checkm30_writermarc(s, False)) : Assert.Equal("ａｂ", s)
        s = "12345" : Assert.False(EditBook_Checkm30.Checkm30_volmarc(s, False))
    End Sub

    ' A database with title 5 (one author) and its copy 0000123, then the editor open on that copy.
    Private Shared Sub WithEditor(ByVal job As Action(Of SqlConnection, EditBook_main, TextBox))
        Using srv As New SqlStandIn()
            Using m As New SqlConnection(srv.ConnectionString("master"))
                m.Open() : Exec(m, "CREATE DATABASE jboxt")
            End Using
            JboxV5R2_MakeTableDB(srv.ConnectionString("jboxt"), SoltatroV2R2_DbDef.TblSqlDef)
            JboxV5R2_ConfigIO.ConfigVarInit()   ' the default settings (titles looked up online), whatever an earlier test loaded
            JboxV5R2_ConfigIO.DB_Sql_Cons = srv.ConnectionString("jboxt")
            Using cn As New SqlConnection(srv.ConnectionString("jboxt"))
                cn.Open()
                For Each t As String In {"j23_book1", "j23_book2", "j23_book3", "j23_book4", "j23_book5", "j23_book6"}
                    Exec(cn, "INSERT INTO " & t & " (j23_code) VALUES (5)")
                Next
                Exec(cn, "UPDATE j23_book1 SET j23_rname='あおむし',j23_isbn13='9784033280103' WHERE j23_code=5")
                Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code,m30_receiveday,m30_remove) VALUES ('0000123',5,'2024/04/01',-1)")
                Exec(cn, "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (1,'著')")
                Exec(cn, "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES (3,'訳')")
                Exec(cn, "INSERT INTO m24_bookwriter (m24_j23_code,m24_line,m24_m25_name,m24_m25_namey,m24_m36_code) VALUES (5,1,'カール','カール',1)")
                Dim rf As New TextBox
                Using f As New Form
                    Dim ed As New EditBook_main("0000123", rf, New Size(1000, 700))
                    f.Controls.Add(ed) : f.Show()
                    job(cn, ed, rf)
                End Using
            End Using
        End Using
    End Sub

    Private Shared Sub Exec(ByVal cn As SqlConnection, ByVal sql As String)
        Using c As New SqlCommand(sql, cn)
            c.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Value(ByVal cn As SqlConnection, ByVal sql As String) As String
        Using c As New SqlCommand(sql, cn)
            Return String.Join("|", c.ExecuteScalar())
        End Using
    End Function

    Private Shared Function Find(ByVal c As Control, ByVal name As String) As Control
        Return c.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Press(ByVal c As Control, ByVal text As String)
        c.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ' Presses a host button that opens a dialog; once the dialog of type T is up, fill runs on it.
    Private Shared Sub WithDialog(Of T As Form)(ByVal host As Control, ByVal button As String, ByVal fill As Action(Of T))
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                Dim d As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If d Is Nothing Then Exit Sub
                                tm.Stop()
                                fill(d)
                                If d.Visible Then d.Close()
                            End Sub
        tm.Start()
        Press(host, button)
        tm.Dispose()
    End Sub

    <Fact> Public Sub EditorSavesTitleAndCopy()
        WithEditor(Sub(cn, ed, rf)
                       Assert.Equal("あおむし", ed.i_rname.Text)
                       ed.i_rname.Text = "はらぺこあおむし"
                       Find(ed, "i_m30_another").Text = "r"
                       Find(ed, "i_m30_writermarc").Text = "カ"
                       Press(ed, "F1 更新")
                       Assert.Equal("Go", rf.Text)
                       Assert.Equal("はらぺこあおむし", Value(cn, "SELECT j23_rname FROM j23_book1 WHERE j23_code=5"))
                       Assert.Equal("ハラペコアオムシ", Value(cn, "SELECT j23_rnamekey FROM j23_book3 WHERE j23_code=5"))
                       Assert.Equal("R", Value(cn, "SELECT m30_another FROM m30_collection WHERE m30_code='0000123'"))
                   End Sub)
    End Sub

    <Fact> Public Sub DialogJobs()
        WithEditor(Sub(cn, ed, rf)
                       ' Authors: the second one is written at the next update, with its role code.
                       WithDialog(Of EditBook_Writer)(ed, "著者", Sub(d)
                                                                    Find(d, "i_m25_name2").Text = "もり ひさし"
                                                                    CType(Find(d, "i_m36_code2"), ComboBox).Text = "訳"
                                                                    CType(Find(d, "bt_Update"), Button).PerformClick()
                                                                End Sub)
                       Assert.Equal("カール【著】,もり ひさし【訳】", Find(ed, "i_m24_m25_name_all").Text)
                       Press(ed, "F1 更新")
                       Assert.Equal("3", Value(cn, "SELECT m24_m36_code FROM m24_bookwriter WHERE m24_j23_code=5 AND m24_line=2"))
                       ' Keywords and contents are written by their dialogs.
                       WithDialog(Of EditBook_Keyword)(ed, "キーワード", Sub(d)
                                                                        Find(d, "i_SearchKeyword").Text = "ちょうちょ"
                                                                        CType(Find(d, "bt_KeydowrdAdd"), Button).PerformClick()
                                                                    End Sub)
                       Assert.Equal("チョウチョ", Value(cn, "SELECT m20_namey FROM m20_keyword WHERE m20_j23_code=5"))
                       ' Contents: the first story's author is picked from the author master by its 参照 button.
                       Exec(cn, "INSERT INTO m25_writer (m25_name,m25_namey) VALUES (N'もり ひさし',N'モリ ヒサシ')")
                       WithDialog(Of EditBook_Item)(ed, "内容", Sub(d)
                                                                  Find(d, "i_m27_bname1").Text = "第一話"
                                                                  Answer(Of EditBook_WriterSelect)(Sub() CType(Find(d, "bt_SelWriter1"), Button).PerformClick(),
                                                                                                  Sub(w)
                                                                                                      Find(w, "i_SearchWriter").Text = "もり"
                                                                                                      CType(Find(w, "bt_SearchWriter"), Button).PerformClick()
                                                                                                      Click(Find(w, "Pnl_DataList").Controls.OfType(Of Label)().First(Function(l) l.Text = "もり ひさし" AndAlso CInt(l.Tag) > 0))
                                                                                                  End Sub)
                                                                  CType(Find(d, "bt_ItemMod"), Button).PerformClick()
                                                              End Sub)
                       Assert.Equal("第一話|もり　ひさし", Value(cn, "SELECT m27_bname FROM m27_item WHERE m27_j23_code=5 AND m27_line=1") & "|" & Value(cn, "SELECT m27_wname FROM m27_item WHERE m27_j23_code=5 AND m27_line=1"))
                       ' ISBN: a new ISBN-10 gives its ISBN-13, saved with the title.
                       WithDialog(Of EditBook_m23_ISBN)(ed, "ＩＳＢＮ", Sub(d)
                                                                        Find(d, "i_isbn10").Text = "4834000826"
                                                                        CType(Find(d, "bt_ISBN_mod"), Button).PerformClick()
                                                                    End Sub)
                       Assert.Equal("9784834000825", Find(ed, "i_isbn").Text)
                       Press(ed, "F1 更新")
                       Assert.Equal("4834000826", Value(cn, "SELECT j23_isbn10 FROM j23_book1 WHERE j23_code=5"))
                   End Sub)
    End Sub

    ' The ISBN dialog: an ISBN typed and then cleared leaves the title with no ISBN at 更新 (the one typed
    ' before was handed back).
    <Fact> Public Sub IsbnDialogClearedGivesNoIsbn()
        WithEditor(Sub(cn, ed, rf)
                       WithDialog(Of EditBook_m23_ISBN)(ed, "ＩＳＢＮ", Sub(d)
                                                                        Find(d, "i_isbn10").Text = "4834000826"
                                                                        Find(d, "i_isbn10").Text = ""
                                                                        CType(Find(d, "bt_ISBN_mod"), Button).PerformClick()
                                                                    End Sub)
                       Assert.Equal("", Find(ed, "i_isbn").Text)
                   End Sub)
    End Sub

    ' The keyword dialog: a keyword picked in the list and changed by 修正 is listed as changed (the list
    ' kept the old one).
    <Fact> Public Sub KeywordModifyRedrawsList()
        WithEditor(Sub(cn, ed, rf)
                       Dim listed As String = ""
                       WithDialog(Of EditBook_Keyword)(ed, "キーワード", Sub(d)
                                                                        Find(d, "i_SearchKeyword").Text = "ちょうちょ"
                                                                        CType(Find(d, "bt_KeydowrdAdd"), Button).PerformClick()
                                                                        Dim rows = Function() Find(d, "Pnl_DataList").Controls.OfType(Of Label)().Where(Function(l) TypeOf l.Tag Is Integer AndAlso CInt(l.Tag) > 0)
                                                                        Click(rows().First(Function(l) l.Text = "ちょうちょ"))
                                                                        Find(d, "i_SearchKeyword").Text = "あおむし"
                                                                        CType(Find(d, "bt_KeywordMod"), Button).PerformClick()
                                                                        listed = String.Join("|", rows().Select(Function(l) l.Text))
                                                                    End Sub)
                       Assert.Equal("あおむし|アオムシ", listed)
                   End Sub)
    End Sub

    ' ---------- menu screens [301]-[311] ----------

    ' A fresh database jboxt (library L1, 7-digit copy codes) whose MARC service is the web stand-in
    ' (through the proxy setting), with the stand-in's sample catalogue.
    Private Shared Sub WithScreenDb(ByVal job As Action(Of SqlConnection, String))
        Using srv As New SqlStandIn(), web As New WebStandIn()
            Using m As New SqlConnection(srv.ConnectionString("master"))
                m.Open() : Exec(m, "CREATE DATABASE jboxt")
            End Using
            JboxV5R2_MakeTableDB(srv.ConnectionString("jboxt"), SoltatroV2R2_DbDef.TblSqlDef)
            JboxV5R2_ConfigIO.ConfigVarInit()   ' the default settings (titles looked up online), whatever an earlier test loaded
            JboxV5R2_ConfigIO.DB_Sql_Cons = srv.ConnectionString("jboxt")
            Using cn As New SqlConnection(srv.ConnectionString("jboxt"))
                cn.Open()
                Exec(cn, "INSERT INTO m13_library (m13_code,m13_equipflg01) VALUES ('L1',7)")
                Exec(cn, "INSERT INTO m57_uri (m57_marc_uri,m57_proxy_addr,m57_proxy_port) VALUES ('http://marc.example/marc.php','127.0.0.1','" & web.Port & "')")
                job(cn, web.Root)
            End Using
        End Using
    End Sub

    ' Types text into a box and presses Enter there.
    Private Shared Sub Enter(ByVal c As Control, ByVal text As String)
        c.Text = text
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    ' Opens the modal dialog of type T that job starts and runs answer on it once it is up.
    Private Shared Sub Answer(Of T As Form)(ByVal job As Action, ByVal answer As Action(Of T), Optional ByVal typeName As String = Nothing)
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                Dim d As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) typeName Is Nothing OrElse x.GetType().Name = typeName)
                                If d Is Nothing Then Exit Sub
                                tm.Stop() : answer(d)
                                If d.Visible Then d.Close()
                            End Sub
        tm.Start() : job() : tm.Dispose()
    End Sub

    ' [301] input rules: GS1 price barcodes (191 carries the 5% tax, 192 not) and copy codes (length
    ' and check digit per the library master; "*" takes a free code as typed).
    <Fact> Public Sub RegistrationInputRules()
        Assert.Equal("1000|1500|800", Sys300_01_lib1.input_kakaku("1910000010500") & "|" & Sys300_01_lib1.input_kakaku("1920000015000") & "|" & Sys300_01_lib1.input_kakaku("￥800"))
        SystemVarStruct.m13_equipflg01 = 7 : SystemVarStruct.m13_equipflg12 = 1 : SystemVarStruct.m13_equipflg13 = 0
        Dim prn As String = "", dsp As String = "", db As String = ""
        JboxV5R2_Lib.MakeBookCheckDigit("1234567", prn, dsp, 1, 7, 1, 0)
        Assert.True(JboxV5R2_Lib.cal_Zousyono(prn, db, False)) : Assert.Equal("1234567", db)
        Dim bad As String = prn.Substring(0, 7) & ((CInt(prn.Substring(7)) + 1) Mod 10).ToString
        Assert.False(JboxV5R2_Lib.cal_Zousyono(bad, db, False))
        Assert.False(JboxV5R2_Lib.cal_Zousyono("123456", db, False))
        Assert.True(JboxV5R2_Lib.cal_Zousyono("*ABC-1", db, False)) : Assert.Equal("ABC-1", db)
    End Sub

    ' [301] Authors whose reading list is shorter than the name list, the first reading empty: the names
    ' are joined without a role and no reading is picked (it threw for the second name).
    <Fact> Public Sub AuthorsWithFewerReadings()
        Dim all As String = "", yomi As String = ""
        Sys300_01_lib1.SearchAccessData_ConvWriter(Nothing, all, yomi, "A∥著//B", "A//B", "")
        Assert.Equal("A　B　|", all & "|" & yomi)
    End Sub

    ' [301] A title from the MARC service gets two copies (one priced by a GS1 price barcode), a title
    ' known only locally a third; an unknown ISBN, a bad copy code and a copy of another title are refused.
    <Fact> Public Sub RegisterCopiesByIsbn()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO j23_book1 (j23_code,j23_ksno_code,j23_isbn13,j23_bname,j23_rname) VALUES (5,'ZZ0000000005','9784834000825','ぐりとぐら','ぐりとぐら')")
                         For Each t As String In {"j23_book2", "j23_book3", "j23_book4", "j23_book5", "j23_book6"}
                             Exec(cn, "INSERT INTO " & t & " (j23_code) VALUES (5)")
                         Next
                         Using f As New Form
                             Dim s As New Sys300_01 : f.Controls.Add(s) : f.Show()
                             Dim isbn As Control = Find(s, "i_isbn"), price As Control = Find(s, "i_kakaku"), copy As Control = Find(s, "i_zousyono")
                             Enter(isbn, "4915512576")
                             Assert.Equal("図書館のしごと", Find(s, "i_j23_rname").Text)
                             Enter(price, "1500")
                             Enter(copy, "A0000001A")
                             Enter(isbn, "9784915512575") : Enter(price, "1920000015000") : Enter(copy, "0000002")
                             Assert.Equal("2|1500", Value(cn, "SELECT COUNT(*) FROM m30_collection c JOIN j23_book1 b ON b.j23_code=c.m30_j23_code WHERE j23_ksno_code='KS00000001'") & "|" & Value(cn, "SELECT m30_price2 FROM m30_collection WHERE m30_code='0000002'"))
                             Assert.Equal("1|学校図書館|ヤマダ ハナコ", Value(cn, "SELECT COUNT(*) FROM j23_book1 WHERE j23_code<>5") & "|" & Value(cn, "SELECT m20_name FROM m20_keyword") & "|" & Value(cn, "SELECT m24_m25_namey FROM m24_bookwriter"))
                             Enter(isbn, "9784834000825")
                             Assert.Equal("ぐりとぐら", Find(s, "i_j23_rname").Text)
                             Enter(price, "800") : Enter(copy, "0000003")
                             Assert.Equal("5", Value(cn, "SELECT m30_j23_code FROM m30_collection WHERE m30_code='0000003'"))
                             Enter(isbn, "9784101010014")
                             Assert.Equal("", Find(s, "i_j23_rname").Text)
                             Enter(isbn, "4915512576") : Enter(price, "1500") : Enter(copy, "12")
                             Assert.Equal("バーコードの形式が違います。", Find(s, "MsgBxT").Text)
                             Answer(Of Sys300_01_Realloc)(Sub() Enter(copy, "0000003"), Sub(d) CType(Find(d, "bt_cancel"), Button).PerformClick())
                             Assert.Equal("5|3", Value(cn, "SELECT m30_j23_code FROM m30_collection WHERE m30_code='0000003'") & "|" & Value(cn, "SELECT COUNT(*) FROM m30_collection"))
                             ' F9: the MARC title search picks a title for the screen.
                             Answer(Of MARC_Search)(Sub() s.GetType().GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, {Keys.F9}),
                                                    Sub(d)
                                                        d.i_bname.Text = "ホシ" : CType(Find(d, "Bt_Search"), Button).PerformClick()
                                                        Click(Find(d, "Pnl_Lst").Controls.OfType(Of Label)().First(Function(l) Equals(l.Tag, 1) AndAlso l.Text <> ""))
                                                    End Sub)
                             Assert.Equal("ほしのはなし|KS00000002", Find(s, "i_j23_rname").Text & "|" & Find(s, "l_j23_ksno_code").Text)
                             ' Settings: manual numbering and tax-included prices are saved to the library master.
                             CType(Find(s, "i_m30_code_manual"), CheckBox).Checked = True
                             CType(Find(s, "ck_zeikomi"), CheckBox).Checked = Not CType(Find(s, "ck_zeikomi"), CheckBox).Checked
                             CType(Find(s, "bt_tax_remind"), Button).PerformClick()
                             Assert.Equal("1|" & If(CType(Find(s, "ck_zeikomi"), CheckBox).Checked, "1", "0"), Value(cn, "SELECT m13_equipflg23 FROM m13_library") & "|" & Value(cn, "SELECT m13_tax2 FROM m13_library"))
                         End Using
                     End Sub)
    End Sub

    ' Answers each message box job shows (Yes where it offers one and yes is set, else closes it) and
    ' returns their texts, "|"-joined.
    Private Shared Function MsgOf(ByVal job As Action, Optional ByVal yes As Boolean = False) As String
        Dim texts As New List(Of String), tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                For Each d As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible).ToList()
                                    texts.Add(CStr(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)))
                                    Dim y As Button = d.Controls.OfType(Of Button)().FirstOrDefault(Function(b) yes AndAlso (b.DialogResult = DialogResult.Yes OrElse b.Text.Contains("Yes") OrElse b.Text.Contains("はい")))
                                    If y IsNot Nothing Then y.PerformClick() Else d.Close()
                                Next
                            End Sub
        tm.Start() : job() : tm.Dispose()
        Return String.Join("|", texts)
    End Function

    ' Title 7 (KSNO NN00000007) with copy 0000001, lent once.
    Private Shared Sub SeedTitle7(ByVal cn As SqlConnection)
        For Each t As String In {"j23_book1", "j23_book2", "j23_book3", "j23_book4", "j23_book5", "j23_book6"}
            Exec(cn, "INSERT INTO " & t & " (j23_code) VALUES (7)")
        Next
        Exec(cn, "UPDATE j23_book1 SET j23_ksno_code='NN00000007',j23_bname='そらのいろ',j23_rname='そらのいろ' WHERE j23_code=7")
        Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code,m30_j23_ksno_code) VALUES ('0000001',7,'NN00000007')")
        Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m30_code,d01_m01_code) VALUES (1,'0000001',1)")
    End Sub

    ' [301] An ISBN the MARC service holds twice: the pick dialog shows the scanned ISBN-13 (and its ISBN-10) in their own boxes.
    <Fact> Public Sub RegistrationPicksAmongTwoHits()
        WithScreenDb(Sub(cn, web)
                         File.WriteAllText(Path.Combine(web, "marc", "two.xml"), "<c><m23_book><m23_code>KS00000101</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ 上</m23_bname></m23_book>" _
                             & "<m23_book><m23_code>KS00000102</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ 下</m23_bname></m23_book></c>")
                         Using f As New Form
                             Dim s As New Sys300_01 : f.Controls.Add(s) : f.Show()
                             Dim shown As String = ""
                             Answer(Of Form)(Sub() Enter(Find(s, "i_isbn"), "9784101010014"), Sub(d) shown = Find(d, "i_ISBN13").Text & "|" & Find(d, "i_ISBN10").Text, "MARC_SearchSel")
                             Assert.Equal("9784101010014|4101010013", shown)
                         End Using
                     End Sub)
    End Sub

    ' [301] The same-ISBN pick dialog lists each hit's 副書名 in its column (the column stayed blank).
    <Fact> Public Sub RegistrationPickShowsSubtitles()
        WithScreenDb(Sub(cn, web)
                         File.WriteAllText(Path.Combine(web, "marc", "two.xml"), "<c><m23_book><m23_code>KS00000101</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ</m23_bname><m23_nname>上巻</m23_nname></m23_book>" _
                             & "<m23_book><m23_code>KS00000102</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ</m23_bname><m23_nname>下巻</m23_nname></m23_book></c>")
                         Using f As New Form
                             Dim s As New Sys300_01 : f.Controls.Add(s) : f.Show()
                             Dim col2 As String = ""
                             Answer(Of Form)(Sub() Enter(Find(s, "i_isbn"), "9784101010014"),
                                             Sub(d) col2 = String.Join("|", Find(d, "Pnl_Lst").Controls.OfType(Of Label)().Where(Function(l) l.Tag IsNot Nothing AndAlso l.Left = Find(d, "lb2").Left AndAlso l.Text <> "").OrderBy(Function(l) l.Top).Select(Function(l) l.Text)), "MARC_SearchSel")
                             Assert.Equal("上巻|下巻", col2)
                         End Using
                     End Sub)
    End Sub

    ' [301] A same-ISBN pick that the MARC service no longer holds by its catalogue number is no hit (an empty
    ' MARC title was taken, ready to register).
    <Fact> Public Sub RegistrationPickNotFound()
        WithScreenDb(Sub(cn, web)
                         File.WriteAllText(Path.Combine(web, "marc", "two.xml"), "<c><m23_book><m23_code>KS00000101</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ 上</m23_bname></m23_book>" _
                             & "<m23_book><m23_code>KS00000102</m23_code><m23_isbn>9784101010014</m23_isbn><m23_bname>こころ 下</m23_bname></m23_book></c>")
                         Using f As New Form
                             Dim s As New Sys300_01 : f.Controls.Add(s) : f.Show()
                             Answer(Of Form)(Sub() Enter(Find(s, "i_isbn"), "9784101010014"), Sub(d)
                                                                                                  File.Delete(Path.Combine(web, "marc", "two.xml"))
                                                                                                  Click(Find(d, "Pnl_Lst").Controls.OfType(Of Label)().First(Function(l) Equals(l.Tag, 1) AndAlso l.Text <> ""))
                                                                                              End Sub, "MARC_SearchSel")
                             Assert.False(Find(s, "l_IsData").Visible)
                         End Using
                     End Sub)
    End Sub

    ' [301] F9's MARC title search, run again with the service out of reach, says so and clears the
    ' earlier hits (it said 0 hits and left them listed).
    <Fact> Public Sub MarcSearchServiceDown()
        WithScreenDb(Sub(cn, web)
                         Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                         l.Start() : Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
                         Using d As New MARC_Search(False)
                             d.NET_marcUri = "http://marc.example/marc.php" : d.NET_proxyAddr = "127.0.0.1" : d.NET_proxyPort = Value(cn, "SELECT m57_proxy_port FROM m57_uri") : d.Show()
                             d.i_bname.Text = "ホシ" : CType(Find(d, "Bt_Search"), Button).PerformClick()
                             Dim rows = Function() String.Join("", Find(d, "Pnl_Lst").Controls.OfType(Of Label)().Where(Function(x) x.Tag IsNot Nothing).Select(Function(x) x.Text))
                             Assert.Contains("ほしのはなし", rows())
                             d.NET_proxyPort = port.ToString : CType(Find(d, "Bt_Search"), Button).PerformClick()
                             Assert.Equal("インターネットの接続中にエラーが発生しました。|", Find(d, "l_HitCount").Text & "|" & rows())
                         End Using
                     End Sub)
    End Sub

    ' [301] A 著者記号 typed over the computed one after a MARC hit is the one stored; after a local hit the
    ' computed 巻冊記号 (the title's volume) is shown and stored.
    <Fact> Public Sub RegistrationStoresTypedMarks()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Exec(cn, "UPDATE j23_book1 SET j23_isbn13='9784834000825' WHERE j23_code=7")
                         Exec(cn, "UPDATE j23_book2 SET j23_volume='2' WHERE j23_code=7")
                         Using f As New Form
                             Dim s As New Sys300_01 : f.Controls.Add(s) : f.Show()
                             Enter(Find(s, "i_isbn"), "4915512576")
                             Find(s, "i_m30_writermarc").Text = "XY"
                             Enter(Find(s, "i_kakaku"), "1500") : Enter(Find(s, "i_zousyono"), "0000002")
                             Enter(Find(s, "i_isbn"), "9784834000825")
                             Enter(Find(s, "i_kakaku"), "800") : Enter(Find(s, "i_zousyono"), "0000003")
                         End Using
                         Assert.Equal("XY|2", Value(cn, "SELECT m30_writermarc FROM m30_collection WHERE m30_code='0000002'") & "|" & Value(cn, "SELECT m30_volmarc FROM m30_collection WHERE m30_code='0000003'"))
                     End Sub)
    End Sub

    ' [301] The shelf pick list marks the shelf now chosen (each shelf was compared with the room's name).
    <Fact> Public Sub ShelfPickMarksCurrentShelf()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO m05_location (m05_code,m05_name) VALUES (1,N'図書室')")
                         Exec(cn, "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name) VALUES (1,1,N'Ａ棚')")
                         Exec(cn, "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name) VALUES (1,2,N'Ｂ棚')")
                         Using f As New Form
                             Dim p As New Sys300_01_SheSelect : f.Controls.Add(p) : f.Show()
                             p.SelectLoc(New TextBox, New TextBox, "図書室", "Ｂ棚")
                             Assert.Equal("Ｂ棚", String.Join("|", Find(p, "PnlLoc1").Controls.OfType(Of Label)().Where(Function(l) TypeOf l.Tag Is Integer AndAlso CInt(l.Tag) < 0).Select(Function(l) l.Text)))
                         End Using
                     End Sub)
    End Sub

    ' [309] A copy number moves to a free number with its loan rows; a number in use is refused.
    <Fact> Public Sub RenumberCopy()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code) VALUES ('0000002',7)")
                         Using f As New Form
                             Dim s As New Sys300_07 : f.Controls.Add(s) : f.Show()
                             Find(s, "i_m30_code_old").Text = "0000001" : Find(s, "i_m30_code_new").Text = "0000002"
                             Assert.Equal("新蔵書番号は既に使われています。", MsgOf(Sub() CType(Find(s, "Bt_Trans"), Button).PerformClick()))
                             Find(s, "i_m30_code_new").Text = "0000009"
                             Assert.Equal("引継処理を完了しました。", MsgOf(Sub() CType(Find(s, "Bt_Trans"), Button).PerformClick()))
                         End Using
                         Assert.Equal("7|0000009", Value(cn, "SELECT m30_j23_code FROM m30_collection WHERE m30_code='0000009'") & "|" & Value(cn, "SELECT d01_m30_code FROM d01_lend"))
                     End Sub)
    End Sub

    ' [310] A queued NN title gets the keywords the MARC service has for it on the screen's timer.
    <Fact> Public Sub KeywordRedownload()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         File.WriteAllText(Path.Combine(web, "marc", "nn.xml"), "<c><m23_book><m23_code>NN00000007</m23_code><m23_bname>そらのいろ</m23_bname></m23_book>" _
                             & "<m20_keyword><ksno>NN00000007</ksno><m20_name>空</m20_name><m20_namey>ソラ</m20_namey></m20_keyword></c>")
                         Using f As New Form
                             Dim s As New Sys300_08 : f.Controls.Add(s) : f.Show()
                             CType(Find(s, "bt_KeywordDownload"), Button).PerformClick()
                             Dim t As DateTime = Now.AddSeconds(15)
                             While Now < t AndAlso Value(cn, "SELECT j23_keywordrealloc FROM j23_book1 WHERE j23_code=7") <> "0"
                                 Application.DoEvents() : Threading.Thread.Sleep(50)
                             End While
                             Click(Find(s, "Sys308Menu08"))   ' the screen is left by its menu key, which stops the timer
                         End Using
                         Assert.Equal("空|ソラ", Value(cn, "SELECT m20_name FROM m20_keyword WHERE m20_j23_code=7") & "|" & Value(cn, "SELECT m20_namey FROM m20_keyword WHERE m20_j23_code=7"))
                         Assert.Equal("1", Value(cn, "SELECT COUNT(*) FROM j23_book1 WHERE j23_keywordreallocd > '2000/01/01'"))
                     End Sub)
    End Sub

    ' [310] A queued NN title the MARC service does not hold leaves the queue, still counted as not done, and the next is fetched.
    <Fact> Public Sub KeywordRedownloadPassesAnUnknownTitle()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO j23_book1 (j23_code,j23_ksno_code) VALUES (6,'NN00000006')")
                         SeedTitle7(cn)
                         File.WriteAllText(Path.Combine(web, "marc", "nn.xml"), "<c><m23_book><m23_code>NN00000007</m23_code></m23_book>" _
                             & "<m20_keyword><ksno>NN00000007</ksno><m20_name>空</m20_name><m20_namey>ソラ</m20_namey></m20_keyword></c>")
                         Using f As New Form
                             Dim s As New Sys300_08 : f.Controls.Add(s) : f.Show()
                             CType(Find(s, "bt_KeywordDownload"), Button).PerformClick()
                             Dim t As DateTime = Now.AddSeconds(15)
                             While Now < t AndAlso Value(cn, "SELECT j23_keywordrealloc FROM j23_book1 WHERE j23_code=7") <> "0"
                                 Application.DoEvents() : Threading.Thread.Sleep(50)
                             End While
                             Click(Find(s, "Sys308Menu08"))
                         End Using
                         Assert.Equal("空|0|1", Value(cn, "SELECT m20_name FROM m20_keyword WHERE m20_j23_code=7") & "|" & Value(cn, "SELECT j23_keywordrealloc FROM j23_book1 WHERE j23_code=6") _
                             & "|" & Value(cn, "SELECT COUNT(*) FROM j23_book1 WHERE j23_keywordreallocd < '1800/01/01'"))
                     End Sub)
    End Sub

    ' Picks file fn in the open-file dialog job shows.
    Private Shared Sub ChooseFile(ByVal job As Action, ByVal fn As String)
        Answer(Of Form)(job, Sub(d)
                                 d.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First().Text = fn
                                 d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                             End Sub, "DialogForm")
    End Sub

    ' [311] Offline MARC switched on (saved in the settings file) and a KSNO*.mdb copied into the data folder.
    <Fact> Public Sub OfflineMarcSettingsAndImport()
        WithScreenDb(Sub(cn, web)
                         SystemVarStruct.AccessDbPath = Path.Combine(web, "mdb")
                         Directory.CreateDirectory(SystemVarStruct.AccessDbPath)
                         File.WriteAllText(Path.Combine(web, "KSNO2024.mdb"), "jet")
                         JboxV5R2_ConfigIO.ConfigVarInit()
                         Using f As New Form
                             Dim s As New Sys300_09 : f.Controls.Add(s) : f.Show()
                             CType(Find(s, "rb_access_use"), RadioButton).Checked = True
                             ChooseFile(Sub() CType(Find(s, "bt_read_accessDB"), Button).PerformClick(), Path.Combine(web, "KSNO2024.mdb"))
                         End Using
                         Assert.True(JboxV5R2_ConfigIO.ConfigVar.use_accessDB)
                         Assert.Contains("<use_accessDB>On</use_accessDB>", File.ReadAllText(Path.Combine(Application.StartupPath, "JBOXLogin.conf")))
                         Assert.Equal("jet", File.ReadAllText(Path.Combine(SystemVarStruct.AccessDbPath, "KSNO2024.mdb")))
                     End Sub)
    End Sub

    ' [311] データ取込 into a data folder that is not there fails, and the screen is usable again (it
    ' stayed disabled behind its busy panel).
    <Fact> Public Sub OfflineMarcImportFails()
        WithScreenDb(Sub(cn, web)
                         SystemVarStruct.AccessDbPath = Path.Combine(web, "nofolder")
                         File.WriteAllText(Path.Combine(web, "KSNO2024.mdb"), "jet")
                         Using f As New Form
                             Dim s As New Sys300_09 : f.Controls.Add(s) : f.Show()
                             Assert.ThrowsAny(Of IOException)(Sub() ChooseFile(Sub() CType(Find(s, "bt_read_accessDB"), Button).PerformClick(), Path.Combine(web, "KSNO2024.mdb")))
                             Assert.True(s.Enabled)
                             Assert.False(Find(s, "pnl_DbRead").Visible)
                         End Using
                     End Sub)
    End Sub

    ' Clicks a control that is no button (a label used as one).
    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' One line of a bulk-import file: a title with its copy (35 columns; date, class, copy code, title,
    ' reading, ..., NDC (9), ISBN (12), author and reading (13, 14), publisher (15, 16), location (17),
    ' date, price, size, pages (20-23)).
    Private Shared Function TsvTitle(ByVal day As String, ByVal code As String, ByVal title As String) As String
        Dim f(34) As String
        f(0) = day : f(1) = "1" : f(2) = code : f(3) = title : f(4) = "ウミノハナシ" : f(9) = "452" : f(12) = "9784834000825"
        f(13) = "海野 太郎" : f(14) = "ウミノ タロウ" : f(15) = "見本社" : f(16) = "ミホンシャ" : f(17) = "図書室" : f(21) = "1200"
        Return String.Join(vbTab, f.Select(Function(x) If(x, "")))
    End Function

    ' [304] A file with a bad date is refused at the test read and split into _NG/_OK files; once
    ' mended it imports the title, its copy, a keyword line and a lending-history line.
    <Fact> Public Sub BulkImport()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO m05_location (m05_code,m05_name) VALUES (1,'図書室')")
                         Exec(cn, "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name) VALUES (1,1,'絵本棚')")
                         Exec(cn, "INSERT INTO m15_media (m15_code,m15_name) VALUES (1,'図書')")
                         Exec(cn, "INSERT INTO m04_receive (m04_code,m04_name) VALUES (1,'購入')")
                         Exec(cn, "INSERT INTO m03_resource (m03_code,m03_name) VALUES (1,'公費')")
                         Exec(cn, "INSERT INTO m22_user (m22_code,m22_name) VALUES ('U1','山田')")
                         Exec(cn, "INSERT INTO m01_grade (m01_code,m01_name) VALUES (0,'一般')")
                         JboxV5R2_ConfigIO.ConfigVarInit()
                         Dim fn As String = Path.Combine(web, "books.txt")
                         Dim good As String = ";抑制：未知の財源" & vbCrLf & ";デフォルト場所" & vbTab & "図書室" & vbTab & "絵本棚" & vbCrLf & ";デフォルト受入先" & vbTab & "購入" & vbCrLf & TsvTitle("2024/04/01", "0000101", "うみのはなし") & vbCrLf & vbTab & "m20_keyword" & vbTab & "うみ" & vbTab & "ウミ" & vbCrLf _
                             & vbTab & "1" & vbTab & "0000101" & vbTab & "U1" & vbTab & "2024/05/01" & vbTab & "2024/05/10" & vbTab & "2024/05/15" & vbCrLf
                         File.WriteAllText(fn, good & TsvTitle("2024/13/45", "0000102", "やまのはなし") & vbCrLf)
                         Using f As New Form
                             Dim s As New Sys300_02 : f.Controls.Add(s) : f.Show()
                             Answer(Of Sys300_02_OptOther)(Sub() CType(Find(s, "bt_OptOther"), Button).PerformClick(),
                                                           Sub(d)
                                                               CType(Find(d, "rb_RdUTF8"), RadioButton).Checked = True
                                                               CType(Find(d, "rb_FileOut_both"), RadioButton).Checked = True
                                                               CType(Find(d, "rb_lend_2"), RadioButton).Checked = True
                                                           End Sub)
                             ChooseFile(Sub() Click(Find(s, "SelDir")), fn)
                             CType(Find(s, "bt_ReadTest"), Button).PerformClick()
                             Assert.Equal("エラー件数：1", Find(s, "l_res_err").Text)
                             CType(Find(s, "bt_WriteGo"), Button).PerformClick()
                             Assert.StartsWith(TsvTitle("2024/13/45", "0000102", "やまのはなし"), File.ReadAllText(Path.Combine(web, "books_NG.txt")))
                             Assert.Equal(good.Replace(vbCrLf, Environment.NewLine), File.ReadAllText(Path.Combine(web, "books_OK.txt")))
                             File.WriteAllText(fn, good)
                             CType(Find(s, "bt_ReadTest"), Button).PerformClick()
                             Assert.Equal("読み込みが完了しました。", MsgOf(Sub() CType(Find(s, "bt_ReadGo"), Button).PerformClick()))
                             Assert.Equal("うみのはなし|1|1|2|ウミ|U1|1", Value(cn, "SELECT j23_bname FROM j23_book1 b JOIN m30_collection c ON c.m30_j23_code=b.j23_code WHERE m30_code='0000101'") _
                                          & "|" & Value(cn, "SELECT m30_m31_code FROM m30_collection") & "|" & Value(cn, "SELECT m30_m04_code FROM m30_collection") & "|" & Value(cn, "SELECT m30_m03_code FROM m30_collection") _
                                          & "|" & Value(cn, "SELECT m20_namey FROM m20_keyword") & "|" & Value(cn, "SELECT d01_m22_code FROM d01_lend WHERE d01_m30_code='0000101'") & "|" & Value(cn, "SELECT COUNT(*) FROM d02_return"))
                             ' The options dialog's catalogue wipe empties titles, copies and loans.
                             Dim wipe As String = ""
                             Answer(Of Sys300_02_OptOther)(Sub() CType(Find(s, "bt_OptOther"), Button).PerformClick(),
                                                           Sub(d)
                                                               CType(Find(d, "cb_DelCmd"), CheckBox).Checked = True
                                                               CType(Find(d, "cb_DelCmd1"), CheckBox).Checked = True
                                                               wipe = MsgOf(Sub() CType(Find(d, "bt_DelCmd1"), Button).PerformClick(), True)
                                                           End Sub)
                             Assert.Equal("本当に削除しますか？|削除しました。", wipe)
                             Assert.Equal("000", Value(cn, "SELECT COUNT(*) FROM j23_book1") & Value(cn, "SELECT COUNT(*) FROM d01_lend") & Value(cn, "SELECT COUNT(*) FROM m30_collection"))
                         End Using
                     End Sub)
    End Sub

    ' [304] The bulk-import screen passes Tab on, so the focus moves (it kept every key but F12).
    <Fact> Public Sub BulkImportTabMovesFocus()
        WithScreenDb(Sub(cn, web)
                         Using f As New Form
                             Dim s As New Sys300_02 : f.Controls.Add(s) : f.Show()
                             Dim b As Control = Find(s, "bt_OptOther") : b.Select()
                             Dim key As MethodInfo = GetType(Control).GetMethod("ProcessDialogKey", BindingFlags.NonPublic Or BindingFlags.Instance)
                             Assert.True(CBool(key.Invoke(s, {Keys.Tab})))
                             Assert.NotSame(b, s.ActiveControl)
                         End Using
                     End Sub)
    End Sub

    ' [304] The admin panel's date repair drops the loan whose return has no real date and keeps
    ' the other: loan 1 came back as return 2 (undated), loan 2 as return 1.
    <Fact> Public Sub BulkImportAdminRepairsUndatedReturns()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m30_code,d01_lendday,d01_planday,d01_delayday,d01_d02_code) VALUES (1,'0000101','2024/05/01','2024/05/15','2024/06/01',2)")
                         Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m30_code,d01_lendday,d01_planday,d01_delayday,d01_d02_code) VALUES (2,'0000102','2024/05/02','2024/05/16','2024/06/02',1)")
                         Exec(cn, "INSERT INTO d02_return (d02_code,d02_m30_code,d02_returnday,d02_d01_code,d02_d01_lendday) VALUES (1,'0000102','2024/05/10',2,'2024/05/02')")
                         Exec(cn, "INSERT INTO d02_return (d02_code,d02_m30_code,d02_d01_code,d02_d01_lendday) VALUES (2,'0000101',1,'2024/05/01')")
                         Using f As New Form
                             Dim a As New Sys300_02_OptOther_admin(14, 30) : f.Controls.Add(a) : f.Show()
                             CType(Find(a, "bt_mod_d01_PlandayDay_DelayDay"), Button).PerformClick()
                         End Using
                         Assert.Equal("1:2|1:1", Value(cn, "SELECT COUNT(*) FROM d01_lend") & ":" & Value(cn, "SELECT d01_code FROM d01_lend") & "|" & Value(cn, "SELECT COUNT(*) FROM d02_return") & ":" & Value(cn, "SELECT d02_code FROM d02_return"))
                     End Sub)
    End Sub

    ' Points a print screen's report at the shipped templates (Data/Xls of the repository) and its
    ' preview (the control's field _report) at file xls.
    Private Shared Sub PrintTo(ByVal screen As Control, ByVal report As String, ByVal xls As String)
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(root, "Data", "Xls"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim tp As FieldInfo = screen.GetType().GetField("XlsPathTemplate", fl)
        If tp IsNot Nothing Then tp.SetValue(screen, Path.Combine(root, "Data", "Xls") & Path.DirectorySeparatorChar)
        CType(screen.GetType().GetField("_" & report, fl).GetValue(screen), VBReport.XlsReportCtrl.XlsReportCtrl).Option.SaveName = xls
    End Sub

    ' Text of every cell of the first sheet of an .xls book.
    Private Shared Function XlsText(ByVal xls As String) As String
        Using st As FileStream = File.OpenRead(xls)
            Dim sh = New NPOI.HSSF.UserModel.HSSFWorkbook(st).GetSheetAt(0)
            Return String.Join("|", Enumerable.Range(0, sh.LastRowNum + 1).Select(Function(r) sh.GetRow(r)).Where(Function(r) r IsNot Nothing) _
                .SelectMany(Function(r) r.Cells.Select(Function(c) c.ToString())).Where(Function(t) t <> ""))
        End Using
    End Function

    ' [305] Copy-barcode labels for a run of three numbers come out as a book with their numbers, and
    ' the run is logged.
    <Fact> Public Sub CopyBarcodeLabels()
        WithScreenDb(Sub(cn, web)
                         Dim xls As String = Path.Combine(web, "labels.xls")
                         Using f As New Form
                             Dim s As New Sys300_03 : f.Controls.Add(s) : f.Show()
                             PrintTo(s, "XlsReportCtrlWrk", xls)
                             Find(s, "i_m30_code_start_b").Text = "0000005" : Find(s, "i_m30_code_count").Text = "3"
                             CType(Find(s, "bt_tuika_b"), Button).PerformClick()
                             CType(Find(s, "bt_print_go"), Button).PerformClick()
                         End Using
                         Assert.Contains("0000005|0000006|0000007", XlsText(xls))
                         Assert.Contains("0000005", Value(cn, "SELECT d98_data FROM d98_msglog WHERE d98_id='Sys303'"))
                     End Sub)
    End Sub

    ' [305] A background-only colour (m09_colorflg2 2) chosen for the library name is shown by its name
    ' (its code was never stored, so the label kept its placeholder).
    <Fact> Public Sub CopyBarcodeLabelsBackOnlyColour()
        WithScreenDb(Sub(cn, web)
                         Exec(cn, "INSERT INTO m09_color (m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg2) VALUES (40,N'青',0,0,255,2)")
                         Exec(cn, "UPDATE m13_library SET m13_equipflg11=40")
                         Using f As New Form
                             Dim s As New Sys300_03 : f.Controls.Add(s) : f.Show()
                             Assert.Equal("青", Find(s, "i_m13_bar_color").Text)
                         End Using
                     End Sub)
    End Sub

    ' [306] A copy chosen by its number gets a book card and a spine label (three-line pattern 1).
    <Fact> Public Sub SpineLabelsAndCards()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Exec(cn, "UPDATE m30_collection SET m30_ndc='913',m30_writermarc='ソ',m30_volmarc='1',m30_receiveday='2024/04/01'")
                         Exec(cn, "INSERT INTO m38_label (m38_code,m38_step,m38_1factorleft,m38_2factorleft,m38_3factorleft) VALUES (1,3,1,2,3)")
                         Using f As New Form
                             Dim s As New Sys300_04 : f.Controls.Add(s) : f.Show()
                             Enter(Find(s, "i_1_m30_code"), "0000001")
                             CType(Find(s, "TabControl1"), TabControl).SelectedIndex = 1
                             PrintTo(s, "XlsReportCtrlWrk", Path.Combine(web, "card.xls"))
                             CType(Find(s, "Bt_print_Card"), Button).PerformClick()
                             CType(Find(s, "TabControl1"), TabControl).SelectedIndex = 0
                             PrintTo(s, "XlsReportCtrlWrk", Path.Combine(web, "spine.xls"))
                             CType(Find(s, "Bt1_print_Selabel"), Button).PerformClick()
                         End Using
                         Assert.Contains("そらのいろ", XlsText(Path.Combine(web, "card.xls")))
                         Assert.Equal("0000001", XlsText(Path.Combine(web, "spine.xls")))
                     End Sub)
    End Sub

    ' [306] Scrolled to the end of a 24-copy list, two copies deleted: the 22 left fit the page and the
    ' list starts at the first again (it kept its top row, hiding the first two with the bar disabled).
    <Fact> Public Sub SpineLabelListShrinks()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         For i As Integer = 2 To 24
                             Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code) VALUES ('" & i.ToString("0000000") & "',7)")
                         Next
                         Using f As New Form
                             Dim s As New Sys300_04 : f.Controls.Add(s) : f.Show()
                             For i As Integer = 1 To 24
                                 Enter(Find(s, "i_1_m30_code"), i.ToString("0000000"))
                             Next
                             Dim bar As VScrollBar = CType(Find(s, "VScrlBr"), VScrollBar)
                             bar.Value = 2
                             GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ScrollEventArgs(ScrollEventType.EndScroll, 2)})
                             Assert.Equal("0000003", s.lb_st(1).Text)
                             Click(s.lb_dl(1)) : Click(s.lb_dl(1))
                             Assert.Equal("0000001", s.lb_st(1).Text)
                         End Using
                     End Sub)
    End Sub

    ' [308] (Sys300_06, built into the main program) Two copies chosen by number get a
    ' new-book date (SP1, 30 days after receipt) and a remark in one bulk change, then a class (NDC) for
    ' the copies and their title; then the invalid one is
    ' deleted (its loans go; the valid one keeps its own).
    <Fact> Public Sub BulkChangeCopies()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code,m30_valid) VALUES ('0000002',7,1)")
                         Exec(cn, "UPDATE m30_collection SET m30_receiveday='2024/04/01',m30_ndc='913'")
                         Exec(cn, "INSERT INTO d01_lend (d01_code,d01_m30_code,d01_m01_code) VALUES (2,'0000002',1)")
                         Using f As New Form
                             Dim s As New Sys300_06 : f.Controls.Add(s) : f.Show()
                             Enter(Find(s, "i_1_m30_code"), "0000001") : Enter(Find(s, "i_1_m30_code"), "0000002")
                             For Each sp As String In {"bt_SP1", "bt_SP2", "bt_SP3", "bt_SP4", "bt_SP5"}
                                 CType(Find(s, sp), Button).PerformClick()
                             Next
                             Dim msgs As New List(Of String)
                             Answer(Of Form)(Sub() CType(Find(s, "bt_ModExec"), Button).PerformClick(),
                                             Sub(d)
                                                 d.Controls.Find("GroupBox1", True)(0).Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "備考").Checked = True
                                                 Find(d, "i_srch_tx00").Text = "修理済"
                                                 msgs.Add(MsgOf(Sub() CType(Find(d, "bt_ModGo"), Button).PerformClick()))
                                                 d.Controls.Find("GroupBox1", True)(0).Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "NDC分類").Checked = True
                                                 Find(d, "i_srch_tx00").Text = "914"
                                                 msgs.Add(MsgOf(Sub() CType(Find(d, "bt_ModGo"), Button).PerformClick()))
                                                 Find(d, "pnl_Valid").Visible = True   ' its panel is hidden in the designer and nothing shows it
                                                 CType(Find(d, "cb_Valid"), CheckBox).Checked = True
                                                 msgs.Add(MsgOf(Sub() CType(Find(d, "bt_Valid"), Button).PerformClick(), True))
                                             End Sub, "Sys300_06_ModExec")
                             Assert.Equal("変更を完了しました。", msgs(0))
                             Assert.StartsWith("該当する「貸出履歴", msgs(2))
                             Assert.Equal("914|914|", Value(cn, "SELECT m30_ndc FROM m30_collection WHERE m30_code='0000001'") & "|" & Value(cn, "SELECT j23_ndc FROM j23_book2 WHERE j23_code=7") & "|" & Value(cn, "SELECT j23_version FROM j23_book2 WHERE j23_code=7"))
                         End Using
                         Assert.Equal("修理済|1|1|1", Value(cn, "SELECT m30_info FROM m30_collection WHERE m30_code='0000001'") & "|" & Value(cn, "SELECT COUNT(*) FROM m30_collection") _
                                      & "|" & Value(cn, "SELECT COUNT(*) FROM d01_lend") & "|" & Value(cn, "SELECT COUNT(*) FROM m30_collection WHERE m30_newbookday='2024/05/01'"))
                     End Sub)
    End Sub

    ' [308] An NDC with a character the change refuses ("/"), typed after a remark: copy and title keep
    ' their class (the remark was written there instead).
    <Fact> Public Sub BulkChangeNdcRefused()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Exec(cn, "UPDATE m30_collection SET m30_ndc='913'") : Exec(cn, "UPDATE j23_book2 SET j23_ndc='913'")
                         Using f As New Form
                             Dim s As New Sys300_06 : f.Controls.Add(s) : f.Show()
                             Enter(Find(s, "i_1_m30_code"), "0000001")
                             Dim msg As String = ""
                             Answer(Of Form)(Sub() CType(Find(s, "bt_ModExec"), Button).PerformClick(),
                                             Sub(d)
                                                 For Each it As String() In {({"備考", "修理済"}), ({"NDC分類", "913/6"})}
                                                     Find(d, "GroupBox1").Controls.OfType(Of RadioButton)().First(Function(r) r.Text = it(0)).Checked = True
                                                     Find(d, "i_srch_tx00").Text = it(1)
                                                     msg = MsgOf(Sub() CType(Find(d, "bt_ModGo"), Button).PerformClick())
                                                 Next
                                             End Sub, "Sys300_06_ModExec")
                             Assert.EndsWith("修正は中止されました。", msg)
                         End Using
                         Assert.Equal("913|913", Value(cn, "SELECT m30_ndc FROM m30_collection") & "|" & Value(cn, "SELECT j23_ndc FROM j23_book2 WHERE j23_code=7"))
                     End Sub)
    End Sub

    ' [308] The change dialog that 変更実行 opens is disposed once closed (left to the finalizer, Mono's
    ' Form.Dispose laid out its long-closed owner there and a GDI+ error ended the program).
    <Fact> Public Sub BulkChangeDialogDisposed()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         Using f As New Form
                             Dim s As New Sys300_06 : f.Controls.Add(s) : f.Show()
                             Enter(Find(s, "i_1_m30_code"), "0000001")
                             Dim dlg As Form = Nothing
                             Answer(Of Form)(Sub() CType(Find(s, "bt_ModExec"), Button).PerformClick(), Sub(d) dlg = d, "Sys300_06_ModExec")
                             Assert.True(dlg.IsDisposed)
                         End Using
                     End Sub)
    End Sub

    ' [308] 条件クリア empties the extra conditions and their labels say so again (they kept showing
    ' the cleared condition).
    <Fact> Public Sub BulkChangeClearShowsNoCondition()
        WithScreenDb(Sub(cn, web)
                         Using f As New Form
                             Dim s As New Sys300_06 : f.Controls.Add(s) : f.Show()
                             Answer(Of Form)(Sub() CType(Find(s, "bt_sr1"), Button).PerformClick(),
                                             Sub(d)
                                                 Find(d, "GroupBox1").Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "書名").Checked = True
                                                 Find(d, "i_srch_tx3").Text = "そら"
                                                 CType(Find(d, "bt_set"), Button).PerformClick()
                                             End Sub, "Sys300_06_Search_1_elem")
                             Assert.StartsWith("書名:", Find(s, "lb_sr1").Text)
                             CType(Find(s, "bt_clear_s"), Button).PerformClick()
                             Assert.Equal("未設定", Find(s, "lb_sr1").Text)
                         End Using
                     End Sub)
    End Sub

    ' [308] Scrolled to the end of a 10-copy list, two copies taken out: the eight left fit the page and
    ' the list starts at the first again (it kept its top row, hiding the first two with the bar disabled).
    <Fact> Public Sub BulkChangeListShrinks()
        WithScreenDb(Sub(cn, web)
                         SeedTitle7(cn)
                         For i As Integer = 2 To 10
                             Exec(cn, "INSERT INTO m30_collection (m30_code,m30_j23_code) VALUES ('" & i.ToString("0000000") & "',7)")
                         Next
                         Using f As New Form
                             Dim s As New Sys300_06 : f.Controls.Add(s) : f.Show()
                             For i As Integer = 1 To 10
                                 Enter(Find(s, "i_1_m30_code"), i.ToString("0000000"))
                             Next
                             Dim bar As VScrollBar = CType(Find(s, "VScrlBar_DataList"), VScrollBar)
                             bar.Value = 2
                             GetType(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bar, {New ScrollEventArgs(ScrollEventType.EndScroll, 2)})
                             Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                             Dim code = CType(GetType(Sys300_06).GetField("lst_m30_code", fl).GetValue(s), Label()), cancel = CType(GetType(Sys300_06).GetField("lst_i_can", fl).GetValue(s), Label())
                             Assert.Equal("0000003", code(1).Text)
                             Click(cancel(1)) : Click(cancel(1))
                             Assert.Equal("0000001", code(1).Text)
                         End Using
                     End Sub)
    End Sub

    ' [308]'s search-item and change dialogs, the contents dialog, [301]'s MARC pick and [411]'s search-item
    ' dialog keep their designed width when shown (scaled by Mono's font metrics they ran past a 1280-wide screen).
    <Fact> Public Sub WideDialogsKeepDesignedWidth()
        Dim shown = FormResourcesTests.ShownSizes(New Sys300_06_Search_1_elem(), New Sys300_06_ModExec(), New EditBook_Item(True), New MARC_SearchSel(), New JboxV5R2_Select_1_srch())
        Assert.Equal({962, 962, 898, 888, 962}, shown.Select(Function(z) z.Width).ToArray())
    End Sub

    ' [308]'s and [411]'s search-item dialogs: 書名, then 著者 with 含む検索 still ticked, 森本, 設定 gives
    ' 著者 a contains search (Stype 2; a fresh item's 0 was shown bare and left out of the search).
    <Fact> Public Sub SearchItemSwitchKeepsContains()
        Dim pick = Sub(d As Form)
                       d.Show()
                       Dim items = Find(d, "GroupBox1").Controls.OfType(Of RadioButton)()
                       items.First(Function(r) r.Text = "書名").Checked = True
                       items.First(Function(r) r.Text = "著者").Checked = True
                       Find(d, "i_srch_tx3").Text = "森本"
                       CType(Find(d, "bt_set"), Button).PerformClick()
                   End Sub
        Dim s As New Sys300_06_Search_1_elem, j As New JboxV5R2_Select_1_srch
        pick(s) : pick(j)
        Dim a = s.ElemList(s.RbSelectN), b = j.ElemList(j.RbSelectN)
        s.Close() : j.Close()
        Assert.Equal("著者 2 森本|著者 2 森本", a.DName & " " & a.Stype & " " & a.Prm3 & "|" & b.DName & " " & b.Stype & " " & b.Prm3)
    End Sub

    ' [308]'s and [411]'s search-item dialogs: 設定 before an item is chosen leaves the dialog open, and 寄贈者
    ' with no donor registered gives an empty list (both threw).
    <Fact> Public Sub SearchItemNoItemOrNoDonor()
        WithScreenDb(Sub(cn, web)
                         For Each d As Form In {New Sys300_06_Search_1_elem(), New JboxV5R2_Select_1_srch()}
                             d.Show()
                             CType(Find(d, "bt_set"), Button).PerformClick()
                             Assert.True(d.Visible)
                             Find(d, "GroupBox1").Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "寄贈者").Checked = True
                             Assert.Equal(0, CType(Find(d, "cb_sr1_1"), ComboBox).Items.Count)
                             d.Close()
                         Next
                     End Sub)
    End Sub

    ' The book editor's author and keyword pick dialogs: the twelve list rows their own code lays out are as
    ' tall as a line of the dialog's font (at 15 px Mono drew no text in them), and the list and its scroll bar
    ' stay inside the dialog.
    <Fact> Public Sub PickListRowsFitALine()
        WithScreenDb(Sub(cn, web)
                         For Each d As Form In {New EditBook_WriterSelect(New TextBox, New TextBox), New EditBook_KeywordSelect(New TextBox, New TextBox)}
                             d.Show() : Application.DoEvents()
                             Dim list As Control = Find(d, "Pnl_DataList"), line As Integer = TextRenderer.MeasureText("著者名", d.Font).Height
                             Assert.Equal(24, list.Controls.OfType(Of Label)().Count(Function(l) l.Visible AndAlso l.Height >= line))
                             Assert.InRange(Math.Max(list.Bottom, Find(d, "VScrlBar_DataList").Bottom), 0, d.ClientSize.Height)
                             d.Close()
                         Next
                     End Sub)
    End Sub
End Class

' Starts the web stand-in (stubs/WebServer) on a free port, serving root; without one, a temporary
' root holding its sample MARC catalogue, deleted on Dispose.
Public Class WebStandIn
    Implements IDisposable
    Public ReadOnly Port As Integer, Root As String
    Public ReadOnly Log As New System.Text.StringBuilder   ' what it printed: a line a request answered
    Private ReadOnly Proc As Process, OwnRoot As Boolean

    Public Sub New(Optional ByVal root As String = Nothing)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start() : Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        Dim stub As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(stub, "stubs", "WebServer"))
            stub = Path.GetDirectoryName(stub.TrimEnd(Path.DirectorySeparatorChar))
        End While
        stub = Path.Combine(stub, "stubs", "WebServer")
        OwnRoot = root Is Nothing
        If OwnRoot Then
            root = Path.Combine(Path.GetTempPath(), "web" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Path.Combine(root, "marc"))
            File.Copy(Path.Combine(stub, "root", "marc", "catalogue.xml"), Path.Combine(root, "marc", "catalogue.xml"))
        End If
        Me.Root = root
        If Not File.Exists(Path.Combine(stub, "bin", "WebServer.dll")) Then Process.Start("dotnet", "build """ & stub & """").WaitForExit()
        Dim psi As New ProcessStartInfo("dotnet", """" & Path.Combine(stub, "bin", "WebServer.dll") & """ --port " & Port & " --root """ & root & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim ready As New Threading.ManualResetEvent(False)
        Proc = New Process With {.StartInfo = psi}
        AddHandler Proc.OutputDataReceived, Sub(s, e)
                                                SyncLock Log : Log.AppendLine(e.Data) : End SyncLock
                                                ready.Set()   ' "WebServer on ..." once it listens
                                            End Sub
        Proc.Start() : Proc.BeginOutputReadLine() : ready.WaitOne(60000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        If OwnRoot Then Directory.Delete(Root, True)
    End Sub
End Class

Imports System.Data.SqlClient
Imports Xunit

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
                       WithDialog(Of EditBook_Item)(ed, "内容", Sub(d)
                                                                  Find(d, "i_m27_bname1").Text = "第一話"
                                                                  CType(Find(d, "bt_ItemMod"), Button).PerformClick()
                                                              End Sub)
                       Assert.Equal("第一話", Value(cn, "SELECT m27_bname FROM m27_item WHERE m27_j23_code=5 AND m27_line=1"))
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
End Class

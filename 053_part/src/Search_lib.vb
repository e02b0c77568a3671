Option Strict On
Option Explicit On 

Imports System.Data.SqlClient

Public Module Search_lib
    ''' <summary>
    ''' Brings m30_newbook in line with m30_newbookday for rows with m30_valid=0: it first clears
    ''' the flag where the day has passed, then sets it where the day is now or later. wh is
    ''' appended verbatim after the last condition, so it must be empty or start with a connector
    ''' such as " AND ". The connection must already be open, and this method leaves it open.
    ''' </summary>
    Public Sub NewbookFlgMod(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String)
        Dim SQL_Cmd As SqlClient.SqlCommand
        SQL_Cmd = New SqlClient.SqlCommand("UPDATE m30_collection SET m30_newbook = 0 WHERE m30_newbook = 1 AND m30_valid=0 and m30_newbookday< getDate() " & wh, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
        SQL_Cmd = New SqlClient.SqlCommand("UPDATE m30_collection SET m30_newbook = 1 WHERE m30_newbook = 0 AND m30_valid=0 and m30_newbookday>=getDate() " & wh, SQL_Con)
        SQL_Cmd.ExecuteNonQuery()
        SQL_Cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Splits user input into search words. Half-width spaces become full-width ones and each pair
    ''' of full-width spaces collapses to one, so either kind separates words. Replace makes a
    ''' single left-to-right pass, so a run of three spaces still leaves two separators, and Split
    ''' then yields an empty word between them.
    ''' </summary>
    Public Function JboxSearch_keywordlist(ByVal keydowrd As String) As String()
        Dim i As Integer
        Dim skey As String = Replace(Replace(keydowrd, " ", "　"), "　　", "　")

        ' A Nothing here flows on to JboxSearch_where_, which turns it into an empty condition.
        If skey Is Nothing Then Return Nothing
        Dim keyw As String() = Split(skey.Trim(CChar("　")), "　")
        For i = 0 To keyw.Length - 1
            ' Each word is overwritten in place by its CvIMEv1.CnvSrchKey result, so the LIKE
            ' terms use the converted text rather than the raw input.
            keyw(i) = CvIMEv1.CnvSrchKey(keyw(i))
        Next i
        Return keyw
    End Function
    '  JboxSearch_where
    Public Function JboxSearch_where_(ByRef keyw As String()) As String
        ' Builds a template with one LIKE term per word, joined by " @C@ ". Callers fill the
        ' placeholders later: @F@ with the column, @A@ with the leading wildcard, @B@ with the
        ' trailing wildcard and @C@ with the connector. Single quotes are doubled for the SQL
        ' literal, so {"ab","c'd"} gives "( @F@ LIKE '@A@ab@B@') @C@ ( @F@ LIKE '@A@c''d@B@')".
        ' Nothing or an empty array gives "".
        Dim i As Integer

        If keyw Is Nothing Then Return ""
        If keyw.Length < 1 Then Return ""
        If keyw.Length < 2 Then Return "( @F@ LIKE '@A@" & Replace(keyw(0), "'", "''") & "@B@')"
        Dim sqlwh As String = "( @F@ LIKE '@A@" & Replace(keyw(0), "'", "''") & "@B@')"
        For i = 1 To keyw.Length - 1
            sqlwh = sqlwh & " @C@ " & "( @F@ LIKE '@A@" & Replace(keyw(i), "'", "''") & "@B@')"
        Next i
        Return sqlwh
    End Function
    ' Œê—ñŒŸõ¥‚è
    Public Function JboxSearch_title_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Title search. whmd 1 drops the leading wildcard, so each word must start the column
        ' value; any other whmd keeps both wildcards and matches anywhere. Words are always joined
        ' with AND, and the whole clause is repeated for six columns joined by OR. For example,
        ' "ab" with whmd 0 gives "  (( j23_bnamekey LIKE '%ab%'))OR(( j23_rnamekey LIKE
        ' '%ab%'))...". An empty keyword leaves "  ()OR()..." for JboxSearch_whr to strip.
        Dim keyw As String()
        Dim sqlwh As String

        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@A@", "")
        End Select
        ' These fills run for every whmd. For whmd 1, @A@ is already gone, so only the trailing %
        ' is added.
        sqlwh = Replace(sqlwh, "@B@", "%")
        sqlwh = Replace(sqlwh, "@A@", "%")
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "j23_bnamekey"), ")", "OR(", _
                        Replace(sqlwh, "@F@", "j23_rnamekey"), ")", "OR(", _
                        Replace(sqlwh, "@F@", "j23_fnamekey"), ")", "OR(", _
                        Replace(sqlwh, "@F@", "j23_nnamekey"), ")", "OR(", _
                        Replace(sqlwh, "@F@", "j23_notekey"), ")", "OR(", _
                        Replace(sqlwh, "@F@", "j23_cnotekey"), ")"}
        Return String.Concat(keyw)
    End Function
    ''' <summary>
    ''' Kana title search over twelve columns rather than six. whmd 0 and 1 behave as in the kanji
    ''' title search. The empty Case Else leaves the placeholders to the fills below, so any whmd
    ''' other than 1 matches anywhere, exactly like 0.
    ''' </summary>
    Public Function JboxSearch_title_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        Dim keyw As String()
        Dim sqlwh As String
        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
        End Select
        ' These fills only touch placeholders that are still present, so for whmd 0 and 1 they
        ' change nothing.
        sqlwh = Replace(sqlwh, "@B@", "%")
        sqlwh = Replace(sqlwh, "@A@", "%")
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "j23_bnamekey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_bnameykey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_bnamey2key"), ")", _
                        "OR(", Replace(sqlwh, "@F@", "j23_rnamekey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_rnameykey"), ")", _
                        "OR(", Replace(sqlwh, "@F@", "j23_fnamekey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_fnameykey"), ")", _
                        "OR(", Replace(sqlwh, "@F@", "j23_nnamekey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_nnameykey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_nname2key"), ")", "OR(", Replace(sqlwh, "@F@", "j23_nnamey2key"), ")", _
                        "OR(", Replace(sqlwh, "@F@", "j23_notekey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_cnotekey"), ")"}
        Return String.Concat(keyw)
    End Function
    '  Jbox ì‹Ò–¼ŒŸõ¥‚è
    Public Function JboxSearch_writer_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Writer search on the single column m24_m25_namekey, with no OR wrapping. Case 0 and Case
        ' Else give the same match-anywhere result, and case 1 gives a starts-with match. An empty
        ' keyword returns "" rather than an empty group.
        Dim keyw As String()
        Dim sqlwh As String

        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        Return Replace(sqlwh, "@F@", "m24_m25_namekey")
    End Function
    ''' <summary>
    ''' Works like the kanji writer search, but the clause is ORed over m24_m25_namekey and
    ''' m24_m25_nameykey, so an empty keyword yields "  ()OR()".
    ''' </summary>
    Public Function JboxSearch_writer_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        Dim keyw As String()
        Dim sqlwh As String

        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "m24_m25_namekey"), ")", "OR(", Replace(sqlwh, "@F@", "m24_m25_nameykey"), ")"}
        Return String.Concat(keyw)
    End Function
    '  ŽÀŒûƒL[ƒ[ƒh–¼ŒŸõ
    Public Function JboxSearch_keyword_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Keyword search on m20_namekey only; the whmd handling matches the writer searches.
        Dim keyw As String()
        Dim sqlwh As String


        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        Return Replace(sqlwh, "@F@", "m20_namekey")
    End Function
    ''' <summary>
    ''' The kana keyword search ORs the same clause over m20_namekey and m20_nameykey.
    ''' </summary>
    Public Function JboxSearch_keyword_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        Dim keyw As String()
        Dim sqlwh As String


        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "m20_namekey"), ")", "OR(", Replace(sqlwh, "@F@", "m20_nameykey"), ")"}
        Return String.Concat(keyw)
    End Function
    '  Jbox o”Å”‚è
    Public Function JboxSearch_publish_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Publisher search ORs the clause over j23_pname and j23_sname. These are the plain
        ' columns, not the key columns that the title search uses.
        Dim keyw As String()
        Dim sqlwh As String


        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "j23_pname"), ")", "OR(", Replace(sqlwh, "@F@", "j23_sname"), ")"}
        Return String.Concat(keyw)
    End Function
    ''' <summary>
    ''' The kana publisher search uses j23_pnamey and j23_snamey.
    ''' </summary>
    Public Function JboxSearch_publish_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        Dim keyw As String()
        Dim sqlwh As String


        keyw = JboxSearch_keywordlist(keyword)
        sqlwh = JboxSearch_where_(keyw)
        Select Case whmd
            Case 0     'and/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
            Case 1     'or/and
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "")
            Case Else  'and/or
                sqlwh = Replace(sqlwh, "@B@", "%")
                sqlwh = Replace(sqlwh, "@A@", "%")
        End Select
        sqlwh = Replace(sqlwh, "@C@", "AND")
        keyw = New String() {"  (", Replace(sqlwh, "@F@", "j23_pnamey"), ")", "OR(", Replace(sqlwh, "@F@", "j23_snamey"), ")"}
        Return String.Concat(keyw)
    End Function

    ''' <summary>
    ''' knj 0 selects the kanji builder and 1 selects the kana builder. Any other value returns "",
    ''' so the caller gets no condition. The three dispatchers below follow the same rule.
    ''' </summary>
    Public Function JboxSearch_title(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        Dim where As String = ""

        Select Case knj
            Case 0
                where = JboxSearch_title_kanji(kywd, whmd)
            Case 1
                where = JboxSearch_title_kana(kywd, whmd)
        End Select
        Return where
    End Function
    Public Function JboxSearch_writer(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        Dim where As String = ""
        Select Case knj
            Case 0
                where = JboxSearch_writer_kanji(kywd, whmd)
            Case 1
                where = JboxSearch_writer_kana(kywd, whmd)
        End Select
        Return where
    End Function
    Public Function JboxSearch_keyword(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        Dim where As String = ""
        Select Case knj
            Case 0
                where = JboxSearch_keyword_kanji(kywd, whmd)
            Case 1
                where = JboxSearch_keyword_kana(kywd, whmd)
        End Select
        Return where
    End Function
    Public Function JboxSearch_publish(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        Dim where As String = ""
        Select Case knj
            Case 0
                where = JboxSearch_publish_kanji(kywd, whmd)
            Case 1
                where = JboxSearch_publish_kana(kywd, whmd)
        End Select
        Return where
    End Function

    ''' <summary>
    ''' Repeats Replace until r1 no longer occurs, because one pass can create a new match: removing
    ''' "()" from "(())" leaves "()". r2 must not contain r1, or the loop never ends.
    ''' </summary>
    Public Function JboxSearch_whr1(ByVal sql As String, ByVal r1 As String, ByVal r2 As String) As String
        While InStr(sql, r1) > 0
            sql = Replace(sql, r1, r2)
        End While
        Return sql
    End Function
    ''' <summary>
    ''' Cleans a combined WHERE fragment. It wraps the text in parentheses, drops AND directly after
    ''' "(" or before ")", removes spaces beside parentheses, then deletes empty groups together
    ''' with the OR or AND next to them. For "  ()OR()" the steps give "(  ()OR())", then
    ''' "(()OR())", then "(())", and finally "", so an empty search disappears.
    ''' </summary>
    Public Function JboxSearch_whr(ByVal sqlw As String) As String
        sqlw = "(" & sqlw & ")"
        sqlw = JboxSearch_whr1(sqlw, "(AND", "(")
        sqlw = JboxSearch_whr1(sqlw, "AND)", ")")
        sqlw = JboxSearch_whr1(sqlw, "( ", "(")
        sqlw = JboxSearch_whr1(sqlw, " (", "(")
        sqlw = JboxSearch_whr1(sqlw, ") ", ")")
        sqlw = JboxSearch_whr1(sqlw, " )", ")")
        ' Empty groups are removed together with an adjacent OR or AND before any lone "()" is
        ' removed, so the connector next to an empty group goes with it.
        sqlw = JboxSearch_whr1(sqlw, "()OR", "")
        sqlw = JboxSearch_whr1(sqlw, "OR()", "")
        sqlw = JboxSearch_whr1(sqlw, "()AND", "")
        sqlw = JboxSearch_whr1(sqlw, "AND()", "")
        sqlw = JboxSearch_whr1(sqlw, "()", "")
        Return sqlw
    End Function

End Module

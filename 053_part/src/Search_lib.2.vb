Imports System.Data.SqlClient

Public Module Search_lib

    '#46 Newbook#
    Public Sub NewbookFlgMod(ByRef SQL_Con As SqlConnection, ByVal wh As String)
        ' Two separate updates run in order. The first clears m30_newbook on rows with m30_valid=0
        ' whose m30_newbookday is already past. The second sets it on such rows whose day is now
        ' or later. Their row sets never overlap (newbook 1 and past, versus newbook 0 and not
        ' past), so neither step undoes the other. wh is appended as raw text after the last
        ' condition, so it must be empty or begin with a connector such as " AND ...".
        Dim SQL_Com As SqlCommand = Nothing
        Try
        '<STEP1>
        '---UPDATE---
        SQL_Com = New SqlCommand("UPDATE m30_collection SET m30_newbook = 0 WHERE m30_newbook = 1 AND m30_valid=0 and m30_newbookday< getDate() " & wh, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '</STEP1>
        '<STEP2>
        '---UPDATE---
        SQL_Com = New SqlCommand("UPDATE m30_collection SET m30_newbook = 1 WHERE m30_newbook = 0 AND m30_valid=0 and m30_newbookday>=getDate() " & wh, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        '</STEP2>
        Finally
            ' This Dispose is reached when ExecuteNonQuery throws and skips the explicit Dispose.
            ' It also runs again on the second command after a normal finish.
            If SQL_Com IsNot Nothing Then SQL_Com.Dispose()
        End Try
    End Sub

    Public Function JboxSearch_keywordlist(ByVal keydowrd As String) As String()
        Dim i As Integer, vals As String
        Dim wkey() As String
        vals = Replace(Replace(keydowrd, " ", "　"), "　　", "　")
        ' VB Replace returns Nothing for a Nothing or zero-length expression, so this catches both
        ' cases.
        If vals Is Nothing Then
            Return Nothing
        End If
        ' After the outer full-width spaces are trimmed, input made only of spaces becomes "".
        ' Split then returns one empty term, which later becomes LIKE '%%'.
        wkey = Split(vals.Trim("　"c), "　")
        For i = 0 To wkey.Length - 1
            wkey(i) = CvIMEv1.CnvSrchKey(wkey(i))
        Next i
        Return wkey
    End Function

    Public Function JboxSearch_where_(ByRef keyw() As String) As String
        If keyw Is Nothing Then
            Return ""
        ElseIf keyw.Length < 1 Then
            Return ""
        ElseIf keyw.Length < 2 Then
            Return "( @F@ LIKE '@A@" & Replace(keyw(0), "'", "''") & "@B@')"
        Else
            Dim retstr As String, i As Integer
            retstr = "( @F@ LIKE '@A@" & Replace(keyw(0), "'", "''") & "@B@')"
            For i = 1 To keyw.Length - 1
                retstr = retstr & " @C@ ( @F@ LIKE '@A@" & Replace(keyw(i), "'", "''") & "@B@')"
            Next i
            Return retstr
        End If
    End Function

    ''漢字 タイトル検索条件設定
    Public Function JboxSearch_title_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Title condition for kanji input. Every term must match (AND) within one column, and the
        ' columns are ORed. whmd 1 matches from the start of the column (term%); any other value
        ' matches anywhere (%term%).
        Dim w1 As String, retstr As String
        '
        Dim sw() As String
        sw = JboxSearch_keywordlist(keyword)
        'キーワード数でW設定
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 1
                ' Removing @A@ first turns the later @A@-to-% replacement into a no-op, so only
                ' the trailing wildcard remains.
                w1 = Replace(w1, "@A@", "")
        End Select
        w1 = Replace(w1, "@B@", "%")
        w1 = Replace(w1, "@A@", "%")
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        ' Each column gets its own copy of the template, and the copies are joined by OR. With an
        ' empty keyword, w1 is "" and the result is "  ()OR()OR()OR()OR()". JboxSearch_whr reduces
        ' that to nothing.
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "j23_bnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_rnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_fnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_nnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_notekey") & ")"
        Return retstr
    End Function

    ''カナ タイトル検索条件設定
    Public Function JboxSearch_title_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@B@", "%")                    '開始文字：HANBETU
        w1 = Replace(w1, "@A@", "%")                    '開始文字：HANBETU
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "j23_bnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_bnameykey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_bnamey2key") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_rnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_rnameykey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_fnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_fnameykey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_nnamekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_nnameykey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_nname2key") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_nnamey2key") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_notekey") & ")"
        Return retstr
    End Function

    ''漢字 著者検索条件設定
    Public Function JboxSearch_writer_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kanji writer condition on the single column m24_m25_namekey. It is returned without an
        ' outer OR wrapper. whmd 0 gives %term% and 1 gives term%. No replacement follows the
        ' Select.
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        ' This is the only builder here that returns the bare AND chain for one column rather than
        ' a parenthesised OR list.
        retstr = Replace(w1, "@F@", "m24_m25_namekey")
        Return retstr
    End Function

    ''カナ 著者検索条件設定
    Public Function JboxSearch_writer_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kana writer condition: the same term chain is tested on both m24_m25_namekey and
        ' m24_m25_nameykey, joined by OR.
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "m24_m25_namekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "m24_m25_nameykey") & ")"
        Return retstr
    End Function

    ''漢字 キーワード検索条件設定
    Public Function JboxSearch_keyword_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kanji keyword condition on m20_namekey alone, with the same whmd handling as the writer
        ' builders.
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = Replace(w1, "@F@", "m20_namekey")
        Return retstr
    End Function

    ''カナ キーワード検索条件設定
    Public Function JboxSearch_keyword_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kana keyword condition: the term chain is ORed across m20_namekey and m20_nameykey.
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "m20_namekey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "m20_nameykey") & ")"
        Return retstr
    End Function

    ''漢字 出版社検索条件設定
    Public Function JboxSearch_publish_kanji(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kanji publisher condition. It is applied to j23_pname and j23_sname directly rather than
        ' to separate key columns.
        Dim w1 As String, retstr As String
        Dim sw() As String
        '
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "j23_pname") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_sname") & ")"
        Return retstr
    End Function

    ''カナ 出版社検索条件設定
    Public Function JboxSearch_publish_kana(ByVal keyword As String, ByVal whmd As Integer) As String
        ' Kana publisher condition. It follows the kanji version, using the j23_pnamey and
        ' j23_snamey columns.
        Dim w1 As String, retstr As String
        Dim sw() As String
        sw = JboxSearch_keywordlist(keyword)
        w1 = JboxSearch_where_(sw)
        '開始文字による採用・非採用条件判断
        Select Case whmd
            Case 0
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "%")            '開始文字：HANBETU
            Case 1
                w1 = Replace(w1, "@B@", "%")            '開始文字：HANBETU
                w1 = Replace(w1, "@A@", "")             '開始文字：HANBETU
        End Select
        '条件式設定のデータ項目の置き換え
        w1 = Replace(w1, "@C@", "AND")
        retstr = "  (" _
                & "" & Replace(w1, "@F@", "j23_pnamey") & ")" _
                & "OR(" _
                & "" & Replace(w1, "@F@", "j23_snamey") & ")"
        Return retstr
    End Function

    ''タイトル検索条件生成
    Public Function JboxSearch_title(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        ' knj 0 selects the kanji builder and 1 the kana builder. Any other value returns "", and
        ' JboxSearch_whr turns that into an empty condition.
        Dim retstr As String = ""
        Select Case knj
            Case 0          ''漢字
                retstr = JboxSearch_title_kanji(kywd, whmd)
            Case 1          ''カナ
                retstr = JboxSearch_title_kana(kywd, whmd)
        End Select
        Return retstr
    End Function

    ''著者検索条件生成
    Public Function JboxSearch_writer(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        ' Writer dispatch, using the same knj mapping; an unmatched knj gives "".
        Dim retstr As String = ""
        Select Case knj
            Case 0          ''漢字
                retstr = JboxSearch_writer_kanji(kywd, whmd)
            Case 1          ''カナ
                retstr = JboxSearch_writer_kana(kywd, whmd)
        End Select
        Return retstr
    End Function

    ''キーワード検索条件生成
    Public Function JboxSearch_keyword(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        ' Keyword dispatch, using the same knj mapping; an unmatched knj gives "".
        Dim retstr As String = ""
        Select Case knj
            Case 0          ''漢字
                retstr = JboxSearch_keyword_kanji(kywd, whmd)
            Case 1          ''カナ
                retstr = JboxSearch_keyword_kana(kywd, whmd)
        End Select
        Return retstr
    End Function

    ''出版者検索条件生成
    Public Function JboxSearch_publish(ByVal knj As Integer, ByVal kywd As String, ByVal whmd As Integer) As String
        ' Publisher dispatch, using the same knj mapping; an unmatched knj gives "".
        Dim retstr As String = ""
        Select Case knj
            Case 0          ''漢字
                retstr = JboxSearch_publish_kanji(kywd, whmd)
            Case 1          ''カナ
                retstr = JboxSearch_publish_kana(kywd, whmd)
        End Select
        Return retstr
    End Function

    ''' <summary>
    ''' Repeats Replace until r1 no longer occurs, because one pass can create a new match. For
    ''' example, "(  x" with r1 "( " becomes "( x" after one pass and "(x" after the second. r2 must
    ''' not contain r1, or the loop never ends.
    ''' </summary>
    Public Function JboxSearch_whr1(ByVal sql As String, ByVal r1 As String, ByVal r2 As String) As String
        Do While InStr(sql, r1) > 0
            sql = Replace(sql, r1, r2)
        Loop
        Return sql
    End Function

    ''' <summary>
    ''' Wraps the combined condition in parentheses and then removes a leading or trailing AND
    ''' inside a bracket. It also strips spaces next to brackets and drops empty "()" groups along
    ''' with the OR or AND that joins them. The AND steps run before the spaces are removed, so they
    ''' only match an AND touching its bracket.
    ''' </summary>
    Public Function JboxSearch_whr(ByVal sqlw As String) As String
        sqlw = "(" + sqlw + ")"
        sqlw = JboxSearch_whr1(sqlw, "(AND", "(")
        sqlw = JboxSearch_whr1(sqlw, "AND)", ")")
        sqlw = JboxSearch_whr1(sqlw, "( ", "(")
        sqlw = JboxSearch_whr1(sqlw, " (", "(")
        sqlw = JboxSearch_whr1(sqlw, ") ", ")")
        sqlw = JboxSearch_whr1(sqlw, " )", ")")
        ' Space removal must come first so these patterns match. An empty title fragment becomes
        ' "(()OR()OR()OR()OR())". Removing "()OR" leaves "(())", and the repeated "()" removal
        ' then takes it down to "".
        sqlw = JboxSearch_whr1(sqlw, "()OR", "")
        sqlw = JboxSearch_whr1(sqlw, "OR()", "")
        sqlw = JboxSearch_whr1(sqlw, "()AND", "")
        sqlw = JboxSearch_whr1(sqlw, "AND()", "")
        sqlw = JboxSearch_whr1(sqlw, "()", "")
        Return sqlw
    End Function
End Module

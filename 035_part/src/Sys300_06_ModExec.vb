' Applies one value to a chosen field across a list of collection copy codes, and can delete
' selected copies that have m30_valid=1 together with their loan, return and reservation rows. The
' caller passes a code array that starts at index 1. Init2 stores it and counts the copies'
' m30_valid values, and the delete panel appears only when every copy found has the value 1.
' Choosing a field in the generated radio list picks an input panel by its Ftype. The run button
' has ModGo read that panel and route by the column prefix to ModGo_j23 or ModGo_m30. There a
' per-field routine checks the input into vw and hands an UPDATE prefix to ModGo_j23_sql or
' ModGo_m30_sql, which run it in batches of codes and set vwModFin, the flag that decides whether
' completion is reported.
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Sys300_06_ModExec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Batch size for the code IN lists. A batch is sent once the counter passes this value, so
    ''' each full batch carries 11 codes; for example, 25 codes go as 11, 11 and 3. ModGo and
    ''' ElemSelectChage also compare Ftype against it as the upper bound of the free-text input
    ''' types.
    ''' </summary>
    Private Const m30_code_BlockSize As Integer = 10

    ''' <summary>
    ''' One selectable field. Name is the label on its radio button. Fname is the column written,
    ''' and its first three characters pick the j23 or m30 route in ModGo. Ftype is the input kind:
    ''' 4 uses the date panel, below 10 the text panel, 10 to 19 a master-code list and 20 to 49 a
    ''' fixed choice list.
    ''' </summary>
    Public Structure Elem1
        Dim Name As String
        Dim Fname As String
        Dim Ftype As Integer
        Sub New(ByVal w_Name As String, ByVal w_Fname As String, ByVal w_Ftype As Integer)
            Name = w_Name
            Fname = w_Fname
            Ftype = w_Ftype
        End Sub
    End Structure

    ''' <summary>
    ''' Copy codes to act on, read from index 1 through DataCountN; no loop reads index 0. Init2
    ''' stores the caller's array as it is passed.
    ''' </summary>
    Private d_m30_code() As String
    Private DataCountN As Integer
    ''' <summary>
    ''' Radio button order follows this array, and its index is the RbSelectN used everywhere, so
    ''' reordering changes which button maps to which field. Each Fname needs a matching Case in
    ''' ModGo_j23 or ModGo_m30, or a run shows only the name and column.
    ''' </summary>
    Private ElemList() As Elem1 = New Elem1() { _
        New Elem1("巻次", "j23_volume", 2), _
        New Elem1("定価", "j23_price", 5), _
        New Elem1("実ページ数", "j23_rpage", 5), _
        New Elem1("非公開フラグ", "m30_closeflg", 22), _
        New Elem1("備品フラグ", "m30_furnishingsflg", 23), _
        New Elem1("財源", "m30_m03_code", 18), _
        New Elem1("受入先", "m30_m04_code", 16), _
        New Elem1("寄贈者", "m30_m37_code", 17), _
        New Elem1("場所コード", "m30_m05_code", 11), _
        New Elem1("配架場所コード", "m30_m31_code", 12), _
        New Elem1("(展示)場所コード", "m30_exhibit_m05_cd", 13), _
        New Elem1("(展示)展示場所コード", "m30_exhibit_m31_cd", 14), _
        New Elem1("NDC分類", "m30_ndc", 1), _
        New Elem1("購入価格", "m30_price", 5), _
        New Elem1("備品番号", "m30_furnishings", 2), _
        New Elem1("版表示", "m30_version", 2), _
        New Elem1("別置記号", "m30_another", 1), _
        New Elem1("著者記号", "m30_writermarc", 2), _
        New Elem1("図書記号", "m30_libmarc", 2), _
        New Elem1("巻記号", "m30_volmarc", 2), _
        New Elem1("備考", "m30_info", 2), _
        New Elem1("入力日", "m30_inputday", 4), _
        New Elem1("受入日", "m30_receiveday", 4), _
        New Elem1("新着本期日", "m30_newbookday", 4), _
        New Elem1("禁帯出フラグ", "m30_stopflg", 30), _
        New Elem1("修理フラグ", "m30_repairflg", 25), _
        New Elem1("展示フラグ", "m30_exhibitionflg", 26), _
        New Elem1("不明フラグ", "m30_unknownflg", 27), _
        New Elem1("最終不明年月日", "m30_unknownday", 4), _
        New Elem1("紛失フラグ", "m30_lossflg", 31), _
        New Elem1("紛失日", "m30_lossday", 4), _
        New Elem1("有効フラグ", "m30_valid", 28), _
        New Elem1("除籍事由コード", "m30_remove", 15), _
        New Elem1("除籍年月日", "m30_removeday", 4), _
        New Elem1("背ラベル記号", "m30_label_str", 1), _
        New Elem1("請求記号", "m30_askmarc_str", 1), _
        New Elem1("最終点検日", "m30_checkday", 4) _
        }

    ''' <summary>
    ''' ModGo sets these from the selected ElemList entry and the input panel on each run, and they
    ''' keep the last run's values afterwards.
    ''' </summary>
    Public DName As String
    Public DFld As String
    Public Stype As Integer
    Public Ftype As Integer
    ''' <summary>
    ''' DPrm1 holds the raw text read from the active panel; DPrm1CD holds the numeric code taken
    ''' from a list panel.
    ''' </summary>
    Public DPrm1 As String
    Public DPrm1CD As Integer
    ''' <summary>
    ''' Shared output buffers for the ModGoCheck functions: vw takes the checked value, vw_dts the
    ''' normalised date and vw_erm the message. Each per-field routine reads them right after its
    ''' own check, so the checks must not interleave.
    ''' </summary>
    Private vw As String
    Private vw_dts As String
    Private vw_erm As String
    ''' <summary>
    ''' ModGo clears this at the start of a run, and the two SQL helpers set it when they finish.
    ''' ModGo shows the completion message only when it is True, so a refused input never produces
    ''' one.
    ''' </summary>
    Private vwModFin As Boolean = False

    ''' <summary>
    ''' Codes behind cb_sr1_1, aligned by index with its items so ModGo can map SelectedIndex
    ''' straight to a code. ElemSelectCodeList fills both arrays together.
    ''' </summary>
    Private lc_code() As Integer
    Private lc_name() As String

    ''' <summary>
    ''' Doubles every single quote so text can sit inside a quoted SQL literal; for instance a'b
    ''' becomes a''b. Values placed unquoted in the SQL do not pass through it.
    ''' </summary>
    Private Function SqlQ(ByVal v As String) As String
        Return Replace(v, "'", "''")
    End Function

    ''' <summary>
    ''' Runs one grouped count query for a batch and adds each group's count into the caller's
    ''' totals: a first column of 1 adds to valid1, and every other value adds to valid0. The first
    ''' column is read as a 16-bit integer and the count as a 32-bit one.
    ''' </summary>
    Private Sub CheckValid1(ByRef SQL_Con As SqlClient.SqlConnection, ByRef valid0 As Integer, ByRef valid1 As Integer, _
            ByVal sql1 As String, ByVal sql As String, ByVal sql2 As String)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader
        SQL_Com = New SqlClient.SqlCommand(sql1 & sql & sql2, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        While SQL_Rd.Read
            With SQL_Rd
                If .GetSqlInt16(0).Value = 1 Then
                    valid1 += .GetSqlInt32(1).Value
                Else
                    valid0 += .GetSqlInt32(1).Value
                End If
            End With
        End While
        SQL_Rd.Close()
        SQL_Com.Dispose()
    End Sub

    ''' <summary>
    ''' Decides whether the delete panel appears. It must find at least one selected copy with
    ''' m30_valid=1 and none with any other value. Querying stops as soon as a batch yields a non-1
    ''' row, because one such row already keeps the panel hidden. With DataCountN at 0 no query runs
    ''' and the panel stays hidden.
    ''' </summary>
    Private Sub CheckValid()
        Dim valid0 As Integer = 0
        Dim valid1 As Integer = 0
        Dim SQL_Con As SqlClient.SqlConnection
        Dim i As Integer
        Dim m30_code_cnt As Integer

        Dim sql As String
        Dim sql1 As String
        Dim sql2 As String

        m30_code_cnt = 0
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        sql1 = "SELECT m30_valid,COUNT(m30_valid) FROM m30_collection "
        sql2 = " GROUP BY m30_valid"

        ' The list opens with an empty literal so that every code can be appended with a leading
        ' comma.
        sql = " WHERE m30_code IN (''" & vbCrLf
        For i = 1 To DataCountN
            m30_code_cnt += 1
            sql = sql & ",'" & SqlQ(d_m30_code(i)) & "'" & vbCrLf
            ' The counter reaches 11 before a batch is sent, so a full batch holds the empty entry
            ' plus 11 codes.
            If m30_code_cnt > m30_code_BlockSize Then
                sql = sql & ")"
                CheckValid1(SQL_Con, valid0, valid1, sql1, sql, sql2)
                ' Once any non-1 value has been counted the panel cannot appear, so the remaining
                ' batches are skipped.
                If valid0 > 0 Then
                    Exit For
                End If
                sql = " WHERE m30_code IN (''" & vbCrLf
                m30_code_cnt = 0
            End If
        Next

        ' Sends the last partial batch. The counter is 0 when the codes end exactly on a batch,
        ' for example 22 codes, so no list without codes is sent.
        If m30_code_cnt > 0 And valid0 = 0 Then
            sql = sql & ")"
            CheckValid1(SQL_Con, valid0, valid1, sql1, sql, sql2)
        End If
        SQL_Con.Close()
        SQL_Con.Dispose()

        ' Both conditions must hold: totals of valid1=3 and valid0=0 show the panel, while
        ' valid1=3 and valid0=1 do not.
        If valid1 > 0 And valid0 = 0 Then
            pnl_Valid.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Runs after InitializeComponent because CheckValid and the panel moves touch designer
    ''' controls. Moving Panel04, Panel10 and Panel20 onto Panel00's position stacks the four input
    ''' panels in one spot, and PanelXXVisibleControl then shows one of them at a time.
    ''' </summary>
    Private Sub Init2(ByRef w_d_m30_code() As String, ByVal w_DataCountN As Integer)
        d_m30_code = w_d_m30_code
        DataCountN = w_DataCountN

        CheckValid()

        Panel04.Location = Panel00.Location
        Panel10.Location = Panel00.Location
        Panel20.Location = Panel00.Location
    End Sub

    ''' <summary>
    ''' Constructor used with a selection: w_DataCountN is the number of codes stored from index 1
    ''' in w_d_m30_code.
    ''' </summary>
    Public Sub New(ByRef w_d_m30_code() As String, ByVal w_DataCountN As Integer)

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2(w_d_m30_code, w_DataCountN)
    End Sub

    ''' <summary>
    ''' Designer constructor. No codes are stored and CheckValid is not run; with DataCountN left at
    ''' 0, the batch loops run no iteration.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Always writes the first l characters to r_vw, and returns False only to signal that cutting
    ''' happened, so callers report the cut and still write the value. For example, l=2 with input
    ''' abc gives r_vw ab and False.
    ''' </summary>
    Private Function ModGoCheckString(ByVal v1 As String, ByRef r_vw As String, ByVal l As Integer) As Boolean

        Dim v2 As String

        v2 = Mid(v1, 1, l)
        r_vw = v2
        If v1.Length > l Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Converts the input with CvIMEv1.StrToHankaku, then removes every character outside digits,
    ''' letters, space and _ - . , ( ) [ ] { } ; : @ # $ % &amp; '. If anything was removed, the
    ''' input is refused and r_vw is left untouched. Otherwise r_vw takes the first l characters,
    ''' and an over-length input returns False with the cut value already in r_vw. Callers can tell
    ''' the two failures apart only through r_vw.
    ''' </summary>
    Private Function ModGoCheckStringHan(ByVal v1 As String, ByRef r_vw As String, ByVal l As Integer, ByRef erm As String) As Boolean
        Dim v_han As String = CvIMEv1.StrToHankaku(v1)
        Dim v3 As String = System.Text.RegularExpressions.Regex.Replace(v_han, "[^0-9a-zA-Z _\-\.\,\(\)\[\]\{\}\;\:\@\#\$\%\&\']", "")
        If v_han = v3 Then
            r_vw = Mid(v3, 1, l)
            If v3.Length > l Then
                erm = l.ToString & "以上の文字は入力できません。"
                Return False
            End If
        Else
            erm = "半角英数字と半角記号「+-()[]<>_;:,.」以外の文字は入力できません。"
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same rules as ModGoCheckStringHan, except the text is upper-cased before filtering, so
    ''' lower-case letters come back as capitals; ab1 becomes AB1.
    ''' </summary>
    Private Function ModGoCheckStringHanUpper(ByVal v1 As String, ByRef r_vw As String, ByVal l As Integer, ByRef erm As String) As Boolean
        Dim v_han As String = CvIMEv1.StrToHankaku(v1).ToUpper
        Dim v3 As String = System.Text.RegularExpressions.Regex.Replace(v_han, "[^0-9a-zA-Z _\-\.\,\(\)\[\]\{\}\;\:\@\#\$\%\&\']", "")
        If v_han = v3 Then
            r_vw = Mid(v3, 1, l)
            If v3.Length > l Then
                erm = l.ToString & "以上の文字は入力できません。"
                Return False
            End If
        Else
            erm = "半角英数字と半角記号「+-()[]<>_;:,.」以外の文字は入力できません。"
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Accepts a four-digit year alone, year and month, or a full date, with parts split by any run
    ''' of spaces, slashes or hyphens. On success r_vw is the year text and r_vw_dts is the date as
    ''' yyyy/MM/dd, with a missing month or day filled with 01; a year with month 4 gives
    ''' year/04/01. All three outputs are cleared first, so a failed call never leaves stale values.
    ''' </summary>
    Private Function ModGoCheckPdate(ByVal v1 As String, ByRef r_vw As String, ByRef r_vw_dts As String, ByRef erm As String) As Boolean
        Dim v_han As String
        Dim wD As String
        Dim match As Match

        v_han = CvIMEv1.StrToHankaku(v1)
        r_vw = ""
        r_vw_dts = ""
        erm = ""

        ' Three characters or fewer fail with erm still empty, so the caller's message shows only
        ' its own suffix.
        If v_han.Length <= 3 Then
            Return False
        End If

        ' This is the exact value the date panel's clear box sends. It skips the 1800 lower limit
        ' and is stored unchanged.
        If v_han = "1799/01/01" Then
            r_vw = "1799"
            r_vw_dts = "1799/01/01"
            Return True
        End If

        match = Regex.Match(v_han, "^(\d\d\d\d)[ /\-]+(\d+)[ /\-]+(\d+)$")
        If match.Success Then
            '年月日が入力された。
            wD = match.Groups(1).Value & "/" & match.Groups(2).Value & "/" & match.Groups(3).Value
            ' IsDate rejects a month or day out of range, such as month 13, before the year limits
            ' are tested.
            If IsDate(wD) = False Then
                erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
                Return False
            ElseIf match.Groups(1).Value < "1800" Then
                erm = "日付は西暦「1800」より前の設定はできません。"
                Return False
            ElseIf match.Groups(1).Value > "2100" Then
                erm = "日付は西暦「2100」より後の設定はできません。"
                Return False
            Else
                r_vw = match.Groups(1).Value
                r_vw_dts = CDate(wD).ToString("yyyy/MM/dd")
                Return True
            End If
        Else
            match = Regex.Match(v_han, "^(\d\d\d\d)[ /\-]+(\d+)$")
            If match.Success Then
                '年月が入力された。
                wD = match.Groups(1).Value & "/" & match.Groups(2).Value & "/01"
                If IsDate(wD) = False Then
                    erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
                    Return False
                ElseIf match.Groups(1).Value < "1800" Then
                    erm = "日付は西暦「1800」より前の設定はできません。"
                    Return False
                ElseIf match.Groups(1).Value > "2100" Then
                    erm = "日付は西暦「2100」より後の設定はできません。"
                    Return False
                Else
                    r_vw = match.Groups(1).Value
                    r_vw_dts = CDate(wD).ToString("yyyy/MM/dd")
                    Return True
                End If
            Else
                match = Regex.Match(v_han, "^(\d\d\d\d)$")
                If match.Success Then
                    '年が入力された。
                    wD = match.Groups(1).Value & "/01/01"
                    If IsDate(wD) = False Then
                        erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
                        Return False
                    ElseIf match.Groups(1).Value < "1800" Then
                        erm = "日付は西暦「1800」より前の設定はできません。"
                        Return False
                    ElseIf match.Groups(1).Value > "2100" Then
                        erm = "日付は西暦「2100」より後の設定はできません。"
                        Return False
                    Else
                        r_vw = match.Groups(1).Value
                        r_vw_dts = CDate(wD).ToString("yyyy/MM/dd")
                        Return True
                    End If
                Else
                    erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
                    Return False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Like ModGoCheckPdate, but only the full year, month and day form is accepted; a year or
    ''' year-month alone fails with the format message. It uses the same clear value and the same
    ''' 1800 to 2100 year range.
    ''' </summary>
    Private Function ModGoCheckDate(ByVal v1 As String, ByRef r_vw As String, ByRef r_vw_dts As String, ByRef erm As String) As Boolean
        Dim v_han As String
        Dim wD As String
        Dim match As Match

        v_han = CvIMEv1.StrToHankaku(v1)
        r_vw = ""
        r_vw_dts = ""
        erm = ""

        If v_han.Length <= 3 Then
            Return False
        End If

        If v_han = "1799/01/01" Then
            r_vw = "1799"
            r_vw_dts = "1799/01/01"
            Return True
        End If

        match = Regex.Match(v_han, "^(\d\d\d\d)[ /\-]+(\d+)[ /\-]+(\d+)$")
        If match.Success Then
            '年月日が入力された。
            wD = match.Groups(1).Value & "/" & match.Groups(2).Value & "/" & match.Groups(3).Value
            If IsDate(wD) = False Then
                erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
                Return False
            ElseIf match.Groups(1).Value < "1800" Then
                erm = "日付は西暦「1800」より前の設定はできません。"
                Return False
            ElseIf match.Groups(1).Value > "2100" Then
                erm = "日付は西暦「2100」より後の設定はできません。"
                Return False
            Else
                r_vw = match.Groups(1).Value
                r_vw_dts = CDate(wD).ToString("yyyy/MM/dd")
                Return True
            End If
        Else
            erm = "日付は西暦「yyyy/mm/dd」で入力して下さい。"
            Return False
        End If
    End Function

    ''' <summary>
    ''' After half-width conversion, accepts only digits, at most 8 of them, and strips leading
    ''' zeros. An all-zero or empty input yields 0, and 000120 gives 120. The result is digits only,
    ''' which lets ModGo_j23_rpage write it unquoted.
    ''' </summary>
    Private Function ModGoCheckPage(ByVal v1 As String, ByRef r_vw As String, ByRef erm As String) As Boolean
        Dim v_han As String
        Dim wD As String
        Dim match As Match

        v_han = CvIMEv1.StrToHankaku(v1)
        r_vw = ""
        erm = ""

        wD = System.Text.RegularExpressions.Regex.Replace(v_han, "[^0-9]", "")
        If v_han = wD Then
            If v_han.Length < 9 Then
                wD = System.Text.RegularExpressions.Regex.Replace(v_han, "^0+", "")
                If wD.Length = 0 Then
                    wD = "0"
                End If
                r_vw = wD
                Return True
            Else
                erm = "ページ数は８桁以下の数字で入力して下さい。"
                Return False
            End If
        Else
            erm = "ページ数は数字で入力して下さい。"
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same digits-only, up-to-8 rule as ModGoCheckPage, but leading zeros are kept and an empty
    ''' input becomes -1 instead of 0. A minus sign counts as a non-digit, so -100 is refused even
    ''' though ConvInputText lets it through.
    ''' </summary>
    Private Function ModGoCheckKingaku(ByVal v1 As String, ByRef r_vw As String, ByRef erm As String) As Boolean
        Dim v_han As String
        Dim wD As String
        Dim match As Match

        v_han = CvIMEv1.StrToHankaku(v1)
        r_vw = ""
        erm = ""

        wD = System.Text.RegularExpressions.Regex.Replace(v_han, "[^0-9]", "")
        If v_han = wD Then
            If v_han.Length < 9 Then
                If wD.Length = 0 Then
                    wD = "-1"
                End If
                r_vw = wD
                Return True
            Else
                erm = "価格は８桁以下の数字で入力して下さい。"
                Return False
            End If
        Else
            erm = "ページ数は数字で入力して下さい。"
            Return False
        End If
    End Function

    ''' <summary>
    ''' sql1 must be a complete UPDATE ... SET assignment with no WHERE, because the sync counter
    ''' increment is appended after a comma and the WHERE follows it. The target rows are titles
    ''' reached through the selected copies' m30_j23_code. A title shared by several copies in one
    ''' batch is updated once, but copies of one title in different batches update it once per
    ''' batch, raising j23_syncflg each time.
    ''' </summary>
    Private Sub ModGo_j23_sql(ByVal sql1 As String)
        Dim m30_code_cnt As Integer = 0
        Dim SQL_Con As SqlClient.SqlConnection
        Dim SQL_Com As SqlClient.SqlCommand
        Dim i As Integer
        Dim sql As String

        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        ' The wait cursor spans all batches; bt_ModGo_Click has already disabled the form.
        Cursor = Cursors.WaitCursor
        sql = sql1 & ",j23_syncflg=j23_syncflg+1" & _
                " WHERE j23_code IN(" & _
                " SELECT m30_j23_code FROM m30_collection WHERE m30_code IN (''" & vbCrLf
        For i = 1 To DataCountN
            m30_code_cnt += 1
            sql = sql & ",'" & SqlQ(d_m30_code(i)) & "'" & vbCrLf
            If m30_code_cnt > m30_code_BlockSize Then
                ' Two closing brackets: one ends the code list and one ends the subquery.
                sql = sql & "))"
                SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()

                sql = sql1 & ",j23_syncflg=j23_syncflg+1" & _
                " WHERE j23_code IN(" & _
                " SELECT m30_j23_code FROM m30_collection WHERE m30_code IN (''" & vbCrLf
                m30_code_cnt = 0
            End If
        Next

        If m30_code_cnt > 0 Then
            sql = sql & "))"
            SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If

        Cursor = Cursors.Default
        SQL_Con.Close()
        SQL_Con.Dispose()

        ' Set even when no batch was sent, for example with no codes selected.
        vwModFin = True
    End Sub

    ''' <summary>
    ''' Same batching as ModGo_j23_sql, but it targets copy rows directly and raises m30_syncflg.
    ''' After the last batch it calls Search_lib.NewbookFlgMod on the still-open connection, once
    ''' per call, so a routine that calls this helper twice also triggers that call twice.
    ''' </summary>
    Private Sub ModGo_m30_sql(ByVal sql1 As String)
        Dim m30_code_cnt As Integer = 0
        Dim SQL_Con As SqlClient.SqlConnection
        Dim SQL_Com As SqlClient.SqlCommand
        Dim i As Integer
        Dim sql As String

        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()
        Cursor = Cursors.WaitCursor

        sql = sql1 & ",m30_syncflg=m30_syncflg+1" & _
                " WHERE m30_code IN (''" & vbCrLf
        For i = 1 To DataCountN
            m30_code_cnt += 1
            ' Only the codes pass through SqlQ here; the caller has already built the value part
            ' of sql1.
            sql = sql & ",'" & SqlQ(d_m30_code(i)) & "'" & vbCrLf
            If m30_code_cnt > m30_code_BlockSize Then
                sql = sql & ")"
                SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
                SQL_Com.ExecuteNonQuery()
                SQL_Com = Nothing

                sql = sql1 & ",m30_syncflg=m30_syncflg+1" & _
                " WHERE m30_code IN (''" & vbCrLf
                m30_code_cnt = 0
            End If
        Next
        If m30_code_cnt > 0 Then
            sql = sql & ")"
            SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com = Nothing
        End If

        ' Must stay before the connection is closed below, because it receives this connection.
        Call Search_lib.NewbookFlgMod(SQL_Con, "")

        Cursor = Cursors.Default
        SQL_Con.Close()
        SQL_Con.Dispose()
        SQL_Con = Nothing

        vwModFin = True
    End Sub

    ''' <summary>
    ''' After cutting, text of up to 11 characters goes to j23_isbn10 and text of 12 or more to
    ''' j23_isbn13; the same text also goes to m30_isbn_inp. The cut to 18 happens before the length
    ''' test, so a 20-character input is tested as 18.
    ''' </summary>
    Private Sub ModGo_m30_isbn_inp(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 18) = False Then
            MsgBox("１８文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        If vw.Length < 12 Then
            Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                                " j23_isbn10='" & SqlQ(vw) & "'")
        Else
            Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                                " j23_isbn13='" & SqlQ(vw) & "'")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                            " m30_isbn_inp='" & SqlQ(vw) & "'")
    End Sub

    ''' <summary>
    ''' Writes the cut text to j23_book1 and its CvIMEv1.CnvSrchKey form to j23_book3. Both calls go
    ''' through ModGo_j23_sql, so each raises its own table's sync counter. The title, reading and
    ''' note routines that follow repeat this shape with their own length limits and key tables.
    ''' </summary>
    Private Sub ModGo_j23_bname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_bname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_bnamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_bnamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_bnamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_bnameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_bnamey2(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_bnamey2   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_bnamey2key='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_rname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_rname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_rnamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_rnamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_rnamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_rnameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_fname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_fname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_fnamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_fnamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_fnamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_fnameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    ''' <summary>
    ''' Same two-table pattern with a 140-character limit; the 2 and 3 variants below use 90.
    ''' </summary>
    Private Sub ModGo_j23_nname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 140) = False Then
            MsgBox("１４０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_nnamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_nnamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 140) = False Then
            MsgBox("１４０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nnamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_nnameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_nname2(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nname2   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_nname2key='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_nnamey2(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nnamey2   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_nnamey2key='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    ''' <summary>
    ''' The key column for this field and its reading variant is in j23_book4, not j23_book3.
    ''' </summary>
    Private Sub ModGo_j23_nname3(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nname3   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_nname3key='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_nnamey3(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_nnamey3   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_nnamey3key='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_cnote(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 280) = False Then
            MsgBox("２８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_cnote   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_cnotekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_cnotey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 280) = False Then
            MsgBox("２８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book1 SET" & _
                           " j23_cnotey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_cnoteykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    ''' <summary>
    ''' From here the display column is in j23_book2, and the key table is j23_book3 or j23_book4
    ''' depending on the field.
    ''' </summary>
    Private Sub ModGo_j23_keyword(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_keyword   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_keywordkey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_keywordy(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_keywordy   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_keywordykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_onamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_onamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_onameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_note(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_note   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book3 SET" & _
                           " j23_notekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_pname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_pname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_pnamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_pnamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_pnamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_pnameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_sname(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_sname   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_snamekey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    Private Sub ModGo_j23_snamey(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 90) = False Then
            MsgBox("９０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_snamey   ='" & SqlQ(vw) & "'")
        Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                           " j23_snameykey='" & SqlQ(CvIMEv1.CnvSrchKey(vw)) & "'")
    End Sub

    ''' <summary>
    ''' A refused date writes nothing. On success the year text goes to j23_pdate and j23_year, and
    ''' the normalised date goes to j23_pymd, in three separate UPDATE passes over the same titles.
    ''' Both values are built from regex digits and slashes, so they are quoted without SqlQ.
    ''' </summary>
    Private Sub ModGo_j23_pdate(ByVal v1 As String)
        If ModGoCheckPdate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                                " j23_pdate  ='" & vw & "'")
            Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                                " j23_year   ='" & vw & "'")
            Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                                " j23_pymd   ='" & vw_dts & "'")
        End If
    End Sub

    ''' <summary>
    ''' Cut to 45 characters, then passed through CvIMEv1.StrToHankaku2L with the same width before
    ''' quoting.
    ''' </summary>
    Private Sub ModGo_j23_volume(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 45) = False Then
            MsgBox("４５文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_volume   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 45)) & "'")
    End Sub

    ''' <summary>
    ''' Stored as text in j23_book2. Unlike the copy's purchase price, this value is only cut, not
    ''' checked for digits.
    ''' </summary>
    Private Sub ModGo_j23_price(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 45) = False Then
            MsgBox("４５文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_price   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 45)) & "'")
    End Sub

    ''' <summary>
    ''' The checked digits go to the text column j23_page and, unquoted, to j23_rpage; an empty
    ''' input writes 0 to both.
    ''' </summary>
    Private Sub ModGo_j23_rpage(ByVal v1 As String)
        If ModGoCheckPage(v1, vw, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "ページ入力")
        Else
            Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                                " j23_page  ='" & vw & "'")
            Call ModGo_j23_sql("UPDATE j23_book4 SET" & _
                                " j23_rpage =" & vw)
        End If
    End Sub

    Private Sub ModGo_j23_ndc(ByVal v1 As String)
        vw = Nothing
        ModGoCheckStringHanUpper(v1, vw, 8, vw_erm)
        ' A disallowed character leaves vw unset; ModGo_m30_ndc, run first, has said so.
        If vw IsNot Nothing Then
            Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                               " j23_ndc   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 10)) & "'")
        End If
    End Sub

    ''' <summary>
    ''' Runs after ModGo_m30_version with the same raw input, so an over-length value shows the cut
    ''' message a second time.
    ''' </summary>
    Private Sub ModGo_j23_version(ByVal v1 As String)
        ModGoCheckString(v1, vw, 45)
        If ModGoCheckString(v1, vw, 45) = False Then
            MsgBox("４５文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_j23_sql("UPDATE j23_book2 SET" & _
                           " j23_version   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 45)) & "'")
    End Sub

    ''' <summary>
    ''' v1 comes from ModGo as DPrm1CD.ToString, an integer, and is placed unquoted. The flag and
    ''' code routines below follow this same one-line pattern.
    ''' </summary>
    Private Sub ModGo_m30_ownflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_ownflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_closeflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_closeflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_furnishingsflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_furnishingsflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_m03_code(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_m03_code   =" & v1)
    End Sub

    Private Sub ModGo_m30_m04_code(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_m04_code   =" & v1)
    End Sub

    Private Sub ModGo_m30_m37_code(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_m37_code   =" & v1)
    End Sub

    Private Sub ModGo_m30_m05_code(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_m05_code   =" & v1)
    End Sub

    Private Sub ModGo_m30_m31_code(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_m31_code   =" & v1)
    End Sub

    Private Sub ModGo_m30_exhibit_m05_cd(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_exhibit_m05_cd   =" & v1)
    End Sub

    Private Sub ModGo_m30_exhibit_m31_cd(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_exhibit_m31_cd   =" & v1)
    End Sub

    ''' <summary>
    ''' Runs before ModGo_j23_ndc on the same input. vw is reset to Nothing so that a refusal can be
    ''' told apart from a cut.
    ''' </summary>
    Private Sub ModGo_m30_ndc(ByVal v1 As String)
        vw = Nothing
        If ModGoCheckStringHanUpper(v1, vw, 8, vw_erm) = False Then
            ' A disallowed character leaves vw unset and stops the change; excess length only cuts.
            If vw Is Nothing Then
                MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "NDC分類入力")
                Exit Sub
            End If
            ' Over-length only: vw already holds the first 8 characters, and that cut value is
            ' written.
            MsgBox("８文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_ndc   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 8)) & "'")
    End Sub

    ''' <summary>
    ''' A refused input writes nothing. On success m30_price gets the digits, or -1 for an empty
    ''' input. m30_price2 is then set to -1 in a second pass, which raises m30_syncflg and runs
    ''' NewbookFlgMod again.
    ''' </summary>
    Private Sub ModGo_m30_price(ByVal v1 As String)
        If ModGoCheckKingaku(v1, vw, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "購入価格入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                                " m30_price  =" & vw)
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                                " m30_price2 =-1")
        End If
    End Sub

    ''' <summary>
    ''' Any failure stops here, including over-length: an input longer than 18 characters writes
    ''' nothing instead of being cut.
    ''' </summary>
    Private Sub ModGo_m30_furnishings(ByVal v1 As String)
        If ModGoCheckStringHan(v1, vw, 18, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "備品番号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                                " m30_furnishings  ='" & SqlQ(vw) & "'")
        End If
    End Sub

    Private Sub ModGo_m30_version(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 45) = False Then
            MsgBox("４５文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_version   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 45)) & "'")
    End Sub

    ''' <summary>
    ''' Cut to 2 characters, then passed to StrToHankaku2L with a width of 3.
    ''' </summary>
    Private Sub ModGo_m30_another(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 2) = False Then
            MsgBox("２文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_another   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 3)) & "'")
    End Sub

    ''' <summary>
    ''' Cut to 8 characters and passed to StrToHankaku2L with 18; the library and volume mark
    ''' routines below do the same.
    ''' </summary>
    Private Sub ModGom30_writermarc(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 8) = False Then
            MsgBox("８文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_writermarc   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 18)) & "'")
    End Sub

    Private Sub ModGo_m30_libmarc(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 8) = False Then
            MsgBox("８文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_libmarc   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 18)) & "'")
    End Sub

    Private Sub ModGo_m30_volmarc(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 8) = False Then
            MsgBox("８文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_volmarc   ='" & SqlQ(CvIMEv1.StrToHankaku2L(vw, 18)) & "'")
    End Sub

    ''' <summary>
    ''' Stored as cut, with quote doubling as its only change.
    ''' </summary>
    Private Sub ModGo_m30_info(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 180) = False Then
            MsgBox("１８０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_info   ='" & SqlQ(vw) & "'")
    End Sub

    ''' <summary>
    ''' Only the normalised date reaches the column, and the year output of the check is ignored.
    ''' With the clear box checked, the fixed clear value is written as it is. The other date
    ''' routines below follow the same path.
    ''' </summary>
    Private Sub ModGo_m30_inputday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_inputday   ='" & vw_dts & "'")
        End If
    End Sub

    Private Sub ModGo_m30_receiveday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_receiveday   ='" & vw_dts & "'")
        End If
    End Sub

    Private Sub ModGo_m30_newbookday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_newbookday   ='" & vw_dts & "'")
        End If
    End Sub

    Private Sub ModGo_m30_stopflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_stopflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_repairflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_repairflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_exhibitionflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_exhibitionflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_unknownflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_unknownflg   =" & v1)
    End Sub

    ''' <summary>
    ''' Writes the chosen 0 or 1 from the fixed list. This is the column that CheckValid and the
    ''' delete path test.
    ''' </summary>
    Private Sub ModGo_m30_valid(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_valid   =" & v1)
    End Sub

    Private Sub ModGo_m30_unknownday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_unknownday   ='" & vw_dts & "'")
        End If
    End Sub

    ''' <summary>
    ''' The value comes from the cause list, where the extra first entry sends -1.
    ''' </summary>
    Private Sub ModGo_m30_remove(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_remove   =" & v1)
    End Sub

    Private Sub ModGo_m30_removeday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_removeday   ='" & vw_dts & "'")
        End If
    End Sub

    ''' <summary>
    ''' Cut to 40 characters and stored without half-width conversion; the call-mark string below
    ''' works the same way.
    ''' </summary>
    Private Sub ModGo_m30_label_str(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 40) = False Then
            MsgBox("４０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_label_str   ='" & SqlQ(vw) & "'")
    End Sub

    Private Sub ModGo_m30_askmarc_str(ByVal v1 As String)
        If ModGoCheckString(v1, vw, 40) = False Then
            MsgBox("４０文字に入力文字を切り詰めました。", MsgBoxStyle.OkOnly, "文字長超過")
        End If
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_askmarc_str   ='" & SqlQ(vw) & "'")
    End Sub

    Private Sub ModGo_m30_lossflg(ByVal v1 As String)
        Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                           " m30_lossflg   =" & v1)
    End Sub

    Private Sub ModGo_m30_lossday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_lossday   ='" & vw_dts & "'")
        End If
    End Sub

    Private Sub ModGo_m30_checkday(ByVal v1 As String)
        If ModGoCheckDate(v1, vw, vw_dts, vw_erm) = False Then
            MsgBox(vw_erm & vbCrLf & "修正は中止されました。", MsgBoxStyle.OkOnly, "年号入力")
        Else
            Call ModGo_m30_sql("UPDATE m30_collection SET" & _
                               " m30_checkday   ='" & vw_dts & "'")
        End If
    End Sub

    ''' <summary>
    ''' Maps the column name to its routine; DName appears only in the fallback message. A column
    ''' with no Case shows the name and column and leaves vwModFin False, so no completion message
    ''' follows.
    ''' </summary>
    Private Sub ModGo_j23(ByVal DName As String, ByVal DFld As String, ByVal Ftype As Integer, ByVal v1 As String)
        Dim vwFld As String

        vwFld = DFld
        Select Case vwFld
            Case "m30_isbn_inp"
                Call ModGo_m30_isbn_inp(v1)
            Case "j23_bname"
                Call ModGo_j23_bname(v1)
            Case "j23_bnamey"
                Call ModGo_j23_bnamey(v1)
            Case "j23_bnamey2"
                Call ModGo_j23_bnamey2(v1)
            Case "j23_rname"
                Call ModGo_j23_rname(v1)
            Case "j23_rnamey"
                Call ModGo_j23_rnamey(v1)
            Case "j23_fname"
                Call ModGo_j23_fname(v1)
            Case "j23_fnamey"
                Call ModGo_j23_fnamey(v1)
            Case "j23_nname"
                Call ModGo_j23_nname(v1)
            Case "j23_nnamey"
                Call ModGo_j23_nnamey(v1)
            Case "j23_nname2"
                Call ModGo_j23_nname2(v1)
            Case "j23_nnamey2"
                Call ModGo_j23_nnamey2(v1)
            Case "j23_nname3"
                Call ModGo_j23_nname3(v1)
            Case "j23_nnamey3"
                Call ModGo_j23_nnamey3(v1)
            Case "j23_cnote"
                Call ModGo_j23_cnote(v1)
            Case "j23_cnotey"
                Call ModGo_j23_cnotey(v1)
            Case "j23_keyword"
                Call ModGo_j23_keyword(v1)
            Case "j23_keywordy"
                Call ModGo_j23_keywordy(v1)
            Case "j23_onamey"
                Call ModGo_j23_onamey(v1)
            Case "j23_note"
                Call ModGo_j23_note(v1)
            Case "j23_pname"
                Call ModGo_j23_pname(v1)
            Case "j23_pnamey"
                Call ModGo_j23_pnamey(v1)
            Case "j23_sname"
                Call ModGo_j23_sname(v1)
            Case "j23_snamey"
                Call ModGo_j23_snamey(v1)
            Case "j23_pdate"
                Call ModGo_j23_pdate(v1)
            Case "j23_volume"
                Call ModGo_j23_volume(v1)
            Case "j23_price"
                Call ModGo_j23_price(v1)
            Case "j23_rpage"
                Call ModGo_j23_rpage(v1)
            Case Else
                MsgBox(DName & " : " & DFld)
        End Select
    End Sub

    ''' <summary>
    ''' Routes copy columns. Two cases also write the title tables: NDC and edition run the m30
    ''' routine first and then the j23 one with the same raw input.
    ''' </summary>
    Private Sub ModGo_m30(ByVal DName As String, ByVal DFld As String, ByVal Ftype As Integer, ByVal v1 As String)
        Dim vwFld As String

        vwFld = DFld
        Select Case vwFld
            Case "m30_ownflg"
                Call ModGo_m30_ownflg(v1)
            Case "m30_closeflg"
                Call ModGo_m30_closeflg(v1)
            Case "m30_furnishingsflg"
                Call ModGo_m30_furnishingsflg(v1)
            Case "m30_m03_code"
                Call ModGo_m30_m03_code(v1)
            Case "m30_m04_code"
                Call ModGo_m30_m04_code(v1)
            Case "m30_m37_code"
                Call ModGo_m30_m37_code(v1)
            Case "m30_m05_code"
                Call ModGo_m30_m05_code(v1)
            Case "m30_m31_code"
                Call ModGo_m30_m31_code(v1)
            Case "m30_exhibit_m05_cd"
                Call ModGo_m30_exhibit_m05_cd(v1)
            Case "m30_exhibit_m31_cd"
                Call ModGo_m30_exhibit_m31_cd(v1)
            Case "m30_ndc"
                Call ModGo_m30_ndc(v1)
                ' Order matters: ModGo_m30_ndc shows the refusal message, and ModGo_j23_ndc relies
                ' on it having done so.
                Call ModGo_j23_ndc(v1)
            Case "m30_price"
                Call ModGo_m30_price(v1)
            Case "m30_furnishings"
                Call ModGo_m30_furnishings(v1)
            Case "m30_version"
                Call ModGo_m30_version(v1)
                Call ModGo_j23_version(v1)
            Case "m30_another"
                Call ModGo_m30_another(v1)
            Case "m30_writermarc"
                Call ModGom30_writermarc(v1)
            Case "m30_libmarc"
                Call ModGo_m30_libmarc(v1)
            Case "m30_volmarc"
                Call ModGo_m30_volmarc(v1)
            Case "m30_info"
                Call ModGo_m30_info(v1)
            Case "m30_inputday"
                Call ModGo_m30_inputday(v1)
            Case "m30_receiveday"
                Call ModGo_m30_receiveday(v1)
            Case "m30_newbookday"
                Call ModGo_m30_newbookday(v1)
            Case "m30_stopflg"
                Call ModGo_m30_stopflg(v1)
            Case "m30_repairflg"
                Call ModGo_m30_repairflg(v1)
            Case "m30_exhibitionflg"
                Call ModGo_m30_exhibitionflg(v1)
            Case "m30_unknownflg"
                Call ModGo_m30_unknownflg(v1)
            Case "m30_valid"
                Call ModGo_m30_valid(v1)
            Case "m30_unknownday"
                Call ModGo_m30_unknownday(v1)
            Case "m30_remove"
                Call ModGo_m30_remove(v1)
            Case "m30_removeday"
                Call ModGo_m30_removeday(v1)
            Case "m30_label_str"
                Call ModGo_m30_label_str(v1)
            Case "m30_askmarc_str"
                Call ModGo_m30_askmarc_str(v1)
            Case "m30_checkday"
                Call ModGo_m30_checkday(v1)
            Case "m30_lossflg"
                Call ModGo_m30_lossflg(v1)
            Case "m30_lossday"
                Call ModGo_m30_lossday(v1)
            Case Else
                MsgBox(DName & " : " & DFld)
        End Select
    End Sub

    ''' <summary>
    ''' Reads the input for the selected field, turns it into the single string v1 and routes it.
    ''' Ftype 4 is tested first because it is also below 10. Text types pass the text as typed, and
    ''' list types pass the numeric code as text.
    ''' </summary>
    Private Sub ModGo()
        Dim v1 As String
        Dim f As Boolean
        Dim vwFld As String

        If RbSelectN >= 0 Then
            vwModFin = False
            DName = ElemList(RbSelectN).Name
            DFld = ElemList(RbSelectN).Fname
            Ftype = ElemList(RbSelectN).Ftype
            '入力範囲決定
            If ElemList(RbSelectN).Ftype = 4 Then
                If cb_Panel04_clear.Checked Then
                    DPrm1 = "1799/01/01"
                Else
                    DPrm1 = i_srch_tx04.Text
                End If
            ElseIf ElemList(RbSelectN).Ftype < m30_code_BlockSize Then
                DPrm1 = i_srch_tx00.Text
            ElseIf ElemList(RbSelectN).Ftype < 20 Then
                Stype = 3
                DPrm1 = cb_sr1_1.Text
                ' cb_sr1_1 items and lc_code share indexes, so the selected item maps directly to
                ' its code; with no selection the code is 0.
                If cb_sr1_1.SelectedIndex >= 0 Then
                    DPrm1CD = lc_code(cb_sr1_1.SelectedIndex)
                Else
                    DPrm1CD = 0
                End If
            ElseIf ElemList(RbSelectN).Ftype < 50 Then
                Stype = 3
                DPrm1 = cb_sr2_1.Text
                ' Items are built as digit:label, so the first character is the code; an item
                ' starting with 1 gives 1. This holds because every fixed list uses single-digit
                ' codes.
                DPrm1CD = CInt(Mid(cb_sr2_1.Text, 1, 1))
            End If

            ' A blank value needs a Yes to continue. For list panels DPrm1 is the item text, so
            ' this triggers there only when the box shows nothing.
            If DPrm1.Length < 1 Then
                If MsgBox("変更値がありません。（空白です）" & vbCrLf & "本当に空白に変更しますか？", MsgBoxStyle.YesNo, "変更値確認") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            '入力範囲チェック
            f = False
            ' In the text range only Ftype 1 to 5 set f, so any other value below 10 runs nothing.
            ' Types 10 to 49 always pass the code.
            If Ftype < m30_code_BlockSize Then
                Select Case Ftype               ' 0:変更不可 1:文字列 2:英数字  3:数字  4:年月日  5:金額
                    Case 1
                        v1 = DPrm1
                        f = True
                    Case 2
                        v1 = DPrm1
                        f = True
                    Case 3
                        v1 = DPrm1
                        f = True
                    Case 4
                        v1 = DPrm1
                        f = True
                    Case 5
                        v1 = DPrm1
                        f = True
                End Select
            ElseIf Ftype < 20 Then
                ' List types send the code, not the label; the cause list's first entry, for
                ' example, sends -1.
                v1 = DPrm1CD.ToString
                f = True
            ElseIf Ftype < 50 Then
                v1 = DPrm1CD.ToString
                f = True
            End If

            '実行
            If f Then
                ' The first three characters of the column pick the route. m30_ndc and m30_version
                ' go through ModGo_m30 even though they also update titles.
                vwFld = Mid(DFld, 1, 3)
                Select Case vwFld
                    Case "j23"
                        Call ModGo_j23(DName, DFld, Ftype, v1)
                    Case "m30"
                        Call ModGo_m30(DName, DFld, Ftype, v1)
                End Select
                ' Reached only when one of the SQL helpers set vwModFin, so a refused input ends
                ' with its own message alone.
                If vwModFin Then
                    MsgBox("変更を完了しました。", MsgBoxStyle.OkOnly, "変更完了")
                End If
            End If
        Else
            MsgBox("変更項目が選択されていません。", MsgBoxStyle.OkOnly, "変更項目確認")
        End If
    End Sub

    ''' <summary>
    ''' For fields below Ftype 10, ConvInputText first cleans i_srch_tx00, and a No on its
    ''' confirmation cancels the run. The form is disabled while ModGo runs, so no second click or
    ''' field change can start another run.
    ''' </summary>
    Private Sub bt_ModGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_ModGo.Click

        If RbSelectN >= 0 AndAlso ElemList(RbSelectN).Ftype < m30_code_BlockSize Then
            If ConvInputText(i_srch_tx00) = False Then
                Exit Sub
            End If
        End If
        Enabled = False
        Call ModGo()
        Enabled = True
    End Sub

    Private Sub bt_End_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_End.Click
        Me.Close()
    End Sub

    '+++++ 項目
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rb As RadioButton

        ' The handler runs on both checking and unchecking and always passes the button's Tag,
        ' which is the ElemList index. ElemSelectChage ignores the index that is already selected.
        rb = CType(sender, RadioButton)
        Call ElemSelectChage(CInt(rb.Tag))
    End Sub

    ''' <summary>
    ''' Hides all four stacked panels, then shows and raises only the one passed. A panel that is
    ''' none of the four leaves all of them hidden.
    ''' </summary>
    Private Sub PanelXXVisibleControl(ByRef pnl As Panel)
        Panel00.Visible = False
        Panel04.Visible = False
        Panel10.Visible = False
        Panel20.Visible = False
        If pnl Is Panel00 Then
            Panel00.Visible = True
            Panel00.BringToFront()
        End If
        If pnl Is Panel04 Then
            Panel04.Visible = True
            Panel04.BringToFront()
        End If
        If pnl Is Panel10 Then
            Panel10.Visible = True
            Panel10.BringToFront()
        End If
        If pnl Is Panel20 Then
            Panel20.Visible = True
            Panel20.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the index differs from RbSelectN, so repeated events for the same button keep
    ''' the typed text. A real change clears both text boxes and the clear box, then shows the panel
    ''' for the entry's Ftype and prepares it. That means an IME mode for text, a database-loaded
    ''' list for 10 to 19, and a fixed list for 20 to 49.
    ''' </summary>
    Private Sub ElemSelectChage(ByVal SelN As Integer)
        If RbSelectN <> SelN Then
            RbSelectN = SelN
            i_srch_tx00.Text = ""
            i_srch_tx04.Text = ""
            i_srch_tx04.ReadOnly = False
            cb_Panel04_clear.Checked = False
            i_ElemName.Text = ElemList(RbSelectN).Name
            If ElemList(RbSelectN).Ftype = 4 Then
                Call PanelXXVisibleControl(Panel04)
                i_srch_tx04.ImeMode = ImeMode.Off '日付 変換
            ElseIf ElemList(RbSelectN).Ftype < m30_code_BlockSize Then
                Call PanelXXVisibleControl(Panel00)
                Select Case ElemList(RbSelectN).Ftype
                    Case 1  '英数
                        i_srch_tx00.ImeMode = ImeMode.Off
                    Case 2  '漢字
                        i_srch_tx00.ImeMode = ImeMode.On
                    Case 3  '数字
                        i_srch_tx00.ImeMode = ImeMode.Katakana
                    Case 5  '金額
                        i_srch_tx00.ImeMode = ImeMode.Off
                End Select
            ElseIf ElemList(RbSelectN).Ftype < 20 Then
                Call PanelXXVisibleControl(Panel10)
                Call ElemSelectSetupCodeList(ElemList(RbSelectN).Ftype)
            ElseIf ElemList(RbSelectN).Ftype < 50 Then
                Call PanelXXVisibleControl(Panel20)
                Call ElemSelectSetupCode_YN(ElemList(RbSelectN).Ftype)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the 0/1 (or 0/1/2) choices as digit:label, which ModGo reads back from the first
    ''' character. Types without a Case leave the list empty with no selection; every other type
    ''' starts at index 0.
    ''' </summary>
    Private Sub ElemSelectSetupCode_YN(ByVal CodeType As Integer)
        cb_sr2_1.Items.Clear()
        Select Case CodeType
            Case 21         '自館・他館
                cb_sr2_1.Items.Add("0:自館")
                cb_sr2_1.Items.Add("1:他館")
            Case 22         '検索対象
                cb_sr2_1.Items.Add("0:検索対象")
                cb_sr2_1.Items.Add("1:検索対象外")
            Case 23         '備品区分
                cb_sr2_1.Items.Add("0:消耗品")
                cb_sr2_1.Items.Add("1:備品")
            Case 24         '図書ステータス（点検中）
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:点検中")
            Case 25         '図書ステータス（修理中）
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:修理中")
            Case 26         '図書ステータス（展示中）
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:展示中")
            Case 27         '図書ステータス（不明）
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:返却されなかった")
                cb_sr2_1.Items.Add("2:点検で見つからなかった（不明）")
            Case 28         'レコード有効
                cb_sr2_1.Items.Add("0:有効")
                cb_sr2_1.Items.Add("1:無効")
            Case 29         '新着区分
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:新着")
            Case 30         '禁帯出区分
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:禁帯")
            Case 31         '図書ステータス（紛失）
                cb_sr2_1.Items.Add("0:通常")
                cb_sr2_1.Items.Add("1:紛失")
            Case Else
                Exit Sub
        End Select
        cb_sr2_1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Loads code and name pairs for one master table into cb_sr1_1, lc_code and lc_name in code
    ''' order. The count query sizes the arrays first, and the read loop stops filling at cnt_max,
    ''' so rows added between the two queries are skipped. Types 13 and 14 reuse the tables of 11
    ''' and 12, and an unknown type leaves the list cleared.
    ''' </summary>
    Private Sub ElemSelectSetupCodeList(ByVal CodeType As Integer)
        Dim SQL_Con As SqlClient.SqlConnection
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader
        Dim sql As String = ""
        Dim sql2 As String = ""
        Dim cnt_max As Integer
        Dim i As Integer

        cb_sr1_1.Items.Clear()
        Select Case CodeType
            Case 11         '場所
                ' Location, cause, receive, present and resource lists include only rows with
                ' their valid column 0; the shelf lists have no such filter.
                sql = "SELECT count(m05_code) FROM m05_location  WHERE m05_valid=0"
                sql2 = "SELECT m05_code,m05_name FROM m05_location  WHERE m05_valid=0 ORDER BY m05_code"
            Case 12         '配架場所
                sql = "SELECT count(m31_code) FROM m31_bookshelf                  "
                sql2 = "SELECT m31_code,m31_name FROM m31_bookshelf                   ORDER BY m31_code"
            Case 13
                sql = "SELECT count(m05_code) FROM m05_location  WHERE m05_valid=0"
                sql2 = "SELECT m05_code,m05_name FROM m05_location  WHERE m05_valid=0 ORDER BY m05_code"
            Case 14
                sql = "SELECT count(m31_code) FROM m31_bookshelf                  "
                sql2 = "SELECT m31_code,m31_name FROM m31_bookshelf                   ORDER BY m31_code"
            Case 15         '除籍
                sql = "SELECT count(m06_code) FROM m06_cause     WHERE m06_valid=0"
                sql2 = "SELECT m06_code,m06_name FROM m06_cause     WHERE m06_valid=0 ORDER BY m06_code"
            Case 16
                sql = "SELECT count(m04_code) FROM m04_receive   WHERE m04_valid=0"
                sql2 = "SELECT m04_code,m04_name FROM m04_receive   WHERE m04_valid=0 ORDER BY m04_code"
            Case 17
                sql = "SELECT count(m37_code) FROM m37_present   WHERE m37_valid=0"
                sql2 = "SELECT m37_code,m37_name FROM m37_present   WHERE m37_valid=0 ORDER BY m37_code"
            Case 18         '財源
                sql = "SELECT count(m03_code) FROM m03_resource  WHERE m03_valid=0"
                sql2 = "SELECT m03_code,m03_name FROM m03_resource  WHERE m03_valid=0 ORDER BY m03_code"
            Case Else
                Exit Sub
        End Select

        If sql.Length > 0 Then
            SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
            SQL_Con.Open()
            SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            If SQL_Rd.Read Then
                cnt_max = SQL_Rd.GetSqlInt32(0).Value
            Else
                cnt_max = 0
            End If
            SQL_Rd.Close()
            SQL_Com.Dispose()

            ' For cause codes the arrays get one extra slot for the extra first entry.
            If CodeType = 15 Then
                cnt_max = cnt_max + 1
            End If
            ReDim lc_code(cnt_max)
            ReDim lc_name(cnt_max)

            i = 0

            ' Worked case: 3 causes give cnt_max 3, then 4 for the arrays, then 5 as the loop
            ' limit. Index 0 holds -1 and the rows fill 1 to 3, which keeps lc_code indexes equal
            ' to combo indexes.
            If CodeType = 15 Then
                cnt_max = cnt_max + 1
                lc_code(i) = -1
                lc_name(i) = "除籍解除"
                i = i + 1
            End If

            If i > 0 Then
                cb_sr1_1.Items.Add(lc_code(i - 1).ToString & ":" & lc_name(i - 1))
            End If

            SQL_Com = New SqlClient.SqlCommand(sql2, SQL_Con)
            SQL_Rd = SQL_Com.ExecuteReader
            While SQL_Rd.Read
                If i < cnt_max Then
                    ' Codes are read as 16-bit integers, so these master code columns must be
                    ' smallint.
                    lc_code(i) = SQL_Rd.GetSqlInt16(0).Value
                    lc_name(i) = SQL_Rd.GetSqlString(1).Value
                    cb_sr1_1.Items.Add(lc_code(i).ToString & ":" & lc_name(i))
                    i = i + 1
                End If
            End While
            SQL_Con.Close()
            SQL_Con.Dispose()
        End If
        ' Selecting the first item means a list field can be run without an explicit choice.
        If cb_sr1_1.Items.Count > 0 Then
            cb_sr1_1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the box text by the selected Ftype. Type 1 narrows and keeps digits, letters, - +
    ''' and /; types 2 and 3 widen; type 4 narrows and keeps digits, -, space, : and /; type 5
    ''' narrows and keeps digits and -. If the text changed, the user gets a Yes/No. No puts the
    ''' original text back and returns False, which stops bt_ModGo_Click. Other Ftypes leave the
    ''' text as it is and return True.
    ''' </summary>
    Private Function ConvInputText(ByRef InputLabel As TextBox) As Boolean
        Dim v1 As String = InputLabel.Text
        Select Case ElemList(RbSelectN).Ftype
            Case 1  '英数
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9A-Za-z\-\+\/]", "")
            Case 2  '漢字
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 3  '数字
                InputLabel.Text = StrConv(InputLabel.Text, VbStrConv.Wide)
            Case 4  '日付
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-\ \:\/]", "")
            Case 5  '金額
                InputLabel.Text = Regex.Replace(StrConv(InputLabel.Text, VbStrConv.Narrow), "[^0-9\-]", "")
        End Select
        If v1 = InputLabel.Text Then
            Return True
        Else
            If MsgBox("入力に不適な文字を修正しました。" & vbCrLf & "これで、実行しますが？", MsgBoxStyle.YesNo, "実行確認") = MsgBoxResult.Yes Then
                Return True
            Else
                InputLabel.Text = v1
                Return False
            End If
        End If
    End Function

    '項目選択
    Private SelectLineNN As Integer = 24
    ''' <summary>
    ''' Layout for the generated radio buttons: SelectLineNN buttons per column, each column
    ''' SelectLineWX pixels wide and each row 24 high.
    ''' </summary>
    Private SelectLineWX As Integer = 180
    Private ElemRadio() As RadioButton
    ''' <summary>
    ''' RbSelectN1 is the index to pre-check when the buttons are built, and -1 checks none.
    ''' RbSelectN is the current field index; it stays -1 until a button is chosen, which ModGo and
    ''' bt_ModGo_Click test.
    ''' </summary>
    Private RbSelectN1 As Integer = -1
    Private RbSelectN As Integer = -1
    Private RbSelectS As Integer = -1
    ''' <summary>
    ''' Creates one radio button per ElemList entry, filling columns top to bottom: entry i goes in
    ''' column i \ 24, row i Mod 24. Entry 30 lands in column 1, row 6, at point (196, 160). With 37
    ''' entries the first column holds 24 and the second 13. Tag carries the index for
    ''' RadioButton_CheckedChanged.
    ''' </summary>
    Private Sub SelectElemSetup()
        Dim i As Integer
        Dim iw1 As Integer
        Dim iw2 As Integer
        ReDim ElemRadio(ElemList.Length)

        For i = 0 To ElemList.Length - 1
            iw1 = i Mod SelectLineNN
            iw2 = i \ SelectLineNN
            ElemRadio(i) = New RadioButton
            ElemRadio(i).Location = New Point(16 + SelectLineWX * iw2, 16 + 24 * iw1)
            ElemRadio(i).Size = New Size(SelectLineWX, 24)
            ElemRadio(i).TabIndex = i
            ElemRadio(i).Tag = i
            ElemRadio(i).Text = ElemList(i).Name
            GroupBox1.Controls.Add(ElemRadio(i))
            ' The handler is attached before the optional pre-check, so checking RbSelectN1 also
            ' runs ElemSelectChage.
            AddHandler ElemRadio(i).CheckedChanged, AddressOf RadioButton_CheckedChanged
            If i = RbSelectN1 Then
                ElemRadio(i).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the buttons at load time, after the constructor has already run CheckValid.
    ''' </summary>
    Private Sub Sys300_06_ModExec_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SelectElemSetup()
    End Sub

    ''' <summary>
    ''' Second gate for deletion: the delete button shows only while cb_Valid is checked.
    ''' </summary>
    Private Sub cb_remove_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_Valid.CheckedChanged
        If cb_Valid.Checked Then
            bt_Valid.Visible = True
        Else
            bt_Valid.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up the title of one copy, but only when the copy has m30_valid=1; otherwise w_j23_code
    ''' stays 0 and the counts are taken for title 0. n0 counts that title's copies with m30_valid=0
    ''' and n1 those with 1, the looked-up copy included.
    ''' </summary>
    Private Sub DeleteValid_j23_getCode(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String, _
                    ByRef w_j23_code As Integer, ByRef w_j23_code_n0 As Integer, ByRef w_j23_code_n1 As Integer)
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Rd As SqlClient.SqlDataReader

        w_j23_code = 0
        w_j23_code_n0 = 0
        w_j23_code_n1 = 0

        ' Uses the same m30_valid=1 condition as DeleteValid_m30, so only a copy that will be
        ' deleted is looked up.
        sql = "SELECT m30_j23_code FROM m30_collection WHERE m30_valid=1 AND m30_code='" & SqlQ(wh) & "'"
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read Then
            w_j23_code = SQL_Rd.GetSqlInt32(0).Value
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        ' w_j23_code is an integer, so it is placed unquoted.
        sql = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0 AND m30_j23_code=" & w_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read Then
            w_j23_code_n0 = SQL_Rd.GetSqlInt32(0).Value
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()

        sql = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=1 AND m30_j23_code=" & w_j23_code.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Rd = SQL_Com.ExecuteReader
        If SQL_Rd.Read Then
            w_j23_code_n1 = SQL_Rd.GetSqlInt32(0).Value
        End If
        SQL_Rd.Close()
        SQL_Com.Dispose()
    End Sub

    Private Function DeleteValid_m30(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String) As Integer
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand

        ' The m30_valid=1 condition means a valid copy is never deleted here, whatever the
        ' selection holds. Returns the number of rows deleted, 0 for a valid copy.
        sql = "DELETE FROM m30_collection WHERE m30_valid=1 AND m30_code ='" & SqlQ(wh) & "'"
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        DeleteValid_m30 = SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Function

    ''' <summary>
    ''' Removes the d01_lend rows that carry this copy code.
    ''' </summary>
    Private Sub DeleteValid_d01(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String)
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand

        sql = "DELETE FROM d01_lend WHERE d01_m30_code='" & SqlQ(wh) & "'"
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub

    ''' <summary>
    ''' Removes the d02_return rows for this code. It must run after DeleteValid_d03, whose detach
    ''' query reads these rows.
    ''' </summary>
    Private Sub DeleteValid_d02(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String)
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand

        sql = "DELETE FROM d02_return WHERE d02_m30_code='" & SqlQ(wh) & "'"
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub

    ''' <summary>
    ''' If the title still has copies with m30_valid=0, reservations tied through this copy's return
    ''' rows are kept, with their copy code and return link cleared. If it has none, the
    ''' reservations carrying this copy code are deleted.
    ''' </summary>
    Private Sub DeleteValid_d03(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As String, ByVal w_j23_code_n0 As Integer)
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand

        If w_j23_code_n0 > 0 Then       'SERも連動削除
            ' The branch depends only on n0, which was counted before this copy's m30 row was
            ' deleted.
            sql = "UPDATE d03_reserve SET d03_m30_code='',d03_d02_code=0" & _
                  " WHERE d03_d02_code IN (" & _
                                " SELECT d02_code FROM d02_return" & _
                                " WHERE d02_m30_code='" & SqlQ(wh) & "')"
            SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        Else
            sql = "DELETE FROM d03_reserve WHERE d03_m30_code='" & SqlQ(wh) & "'"
            SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the title rows from j23_book1 to j23_book6 only when the counts taken before
    ''' deletion total at most 1, that is, when this copy was its title's only copy. With n0=0 and
    ''' n1=1 the title is deleted; with n0=1 and n1=1 it is kept.
    ''' </summary>
    Private Sub DeleteValid_j23(ByRef SQL_Con As SqlClient.SqlConnection, ByVal wh As Integer, _
                                ByVal w_j23_code_n0 As Integer, ByVal w_j23_code_n1 As Integer)
        Dim sql As String
        Dim SQL_Com As SqlClient.SqlCommand

        If (w_j23_code_n0 + w_j23_code_n1) > 1 Then
            Exit Sub
        End If

        sql = "DELETE FROM j23_book1 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sql = "DELETE FROM j23_book2 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sql = "DELETE FROM j23_book3 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sql = "DELETE FROM j23_book4 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sql = "DELETE FROM j23_book5 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
        sql = "DELETE FROM j23_book6 WHERE j23_code=" & wh.ToString
        SQL_Com = New SqlClient.SqlCommand(sql, SQL_Con)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()
    End Sub

    Private Sub DeleteValid()
        Dim i As Integer
        Dim SQL_Con As SqlClient.SqlConnection
        Dim wh As String
        Dim w_j23_code As Integer
        Dim w_j23_code_n0 As Integer
        Dim w_j23_code_n1 As Integer
        SQL_Con = New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        SQL_Con.Open()

        ' Each code is handled in a fixed order. The title lookup and its copy counts come first,
        ' while the m30 row still exists to be counted. Reservations are handled before returns
        ' because the detach branch finds them through this code's d02_return rows. The title rows
        ' go last, using counts taken before this copy was removed. A copy that is valid by now
        ' (its m30 row was not deleted) keeps its history and title.
        For i = 1 To DataCountN
            wh = d_m30_code(i)
            Call DeleteValid_j23_getCode(SQL_Con, wh, w_j23_code, w_j23_code_n0, w_j23_code_n1)
            If DeleteValid_m30(SQL_Con, wh) > 0 Then
                Call DeleteValid_d03(SQL_Con, wh, w_j23_code_n0)
                Call DeleteValid_d02(SQL_Con, wh)
                Call DeleteValid_d01(SQL_Con, wh)
                Call DeleteValid_j23(SQL_Con, w_j23_code, w_j23_code_n0, w_j23_code_n1)
            End If
        Next
        SQL_Con.Close()
        SQL_Con.Dispose()
    End Sub

    ''' <summary>
    ''' Runs the deletion only after a Yes on the confirmation, the third step after pnl_Valid and
    ''' cb_Valid.
    ''' </summary>
    Private Sub bt_Valid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Valid.Click
        If MsgBox("該当する「貸出履歴・返却履歴・予約履歴」が削除されますがよろしいですか？", _
            MsgBoxStyle.YesNo, "削除確認") = MsgBoxResult.Yes Then
            Call DeleteValid()
        End If
    End Sub

    ''' <summary>
    ''' Checking the clear box empties and locks the date box, and ModGo then sends the fixed clear
    ''' value instead of the text. Unchecking unlocks the box without restoring the earlier text.
    ''' </summary>
    Private Sub cb_Panel04_clear_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_Panel04_clear.CheckedChanged
        If cb_Panel04_clear.Checked Then
            i_srch_tx04.Text = ""
            i_srch_tx04.ReadOnly = True
        Else
            i_srch_tx04.ReadOnly = False
        End If
    End Sub

End Class

' Lets the user search bibliographic MARC records and pick one. Clicking a result row puts its
' code in SelectKSNO and closes the form. Depending on the constructor flag, a search either POSTs
' the entered terms to a web service and reads its XML reply into a DataSet, or runs a
' parameterized LIKE query over one Access file per year. Both paths copy a bounded number of hits
' into the parallel bf_ arrays and set HitCount (hits found) and HitCount_w (hits stored). The
' list code draws these into a fixed 20-row grid of labels built at construction, and the scroll
' bar's DataDispD gives the index of the first hit shown, used by both redraw and row clicks.
Imports System.Data.OleDb
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Net

Public Class MARC_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result read by the caller after the form closes; it stays "" when the form is closed without
    ''' clicking a filled row.
    ''' </summary>
    Public SelectKSNO As String = ""

    ''' <summary>
    ''' Chooses the search path in Bt_Search_Click; only the Boolean constructor sets it, so the
    ''' parameterless form always searches over the internet.
    ''' </summary>
    Private use_accessDB As Boolean = False


    'インターネットMARC参照用のグローバル変数
    Public NET_marcUri As String = ""
    ''' <summary>
    ''' Proxy settings are used only when NET_proxyPort is non-empty and does not start with "-";
    ''' the port is converted with CInt, so any other non-numeric value makes the search fail.
    ''' </summary>
    Public NET_proxyAddr As String = ""
    Public NET_proxyPort As String = ""
    Public NET_proxyId As String = ""
    Public NET_proxyPw As String = ""
    Public NET_Protocol As String = ""
    Public NET_m13_code As String = ""
    Public NET_m13_password As String = ""

    Const List_WidthN As Integer = 7
    Const List_MAX As Integer = 20
    ''' <summary>
    ''' Indexed (row, column), with rows 1 to List_MAX and columns 1 to 6 in use; index 0 and column
    ''' 7 are never filled.
    ''' </summary>
    Dim DatLb(20, List_WidthN) As Label
    Dim Init_fin As Boolean = False

    Public MARC_Dataset As System.Data.DataSet
    Public MARC_Datatable As System.Data.DataTable

    ''' <summary>
    ''' Lays the header labels lb1 to lb6 side by side with 1-pixel gaps, then clones their sizes
    ''' and X positions into List_MAX rows of clickable data labels. With a header height of 20, the
    ''' rows start at y = 22 and each row adds 21, so after 20 rows the panel is 442 high.
    ''' </summary>
    Private Sub Pnl_MakeTitle()
        Dim x As Integer
        Dim y As Integer

        Dim lb As Label
        Dim Tt As Point

        ' The scroll bar sits flush with the panel's right edge just below the header, and its X
        ' position is used below to size the last column.
        ScrlBar1.Location = New Point(Pnl_Lst.Width - ScrlBar1.Width, lb1.Height + 2)

        x = 1
        y = 1

        lb1.Location = New Point(x, y)
        x = x + lb1.Width + 1

        lb2.Location = New Point(x, y)
        x = x + lb2.Width + 1

        lb3.Location = New Point(x, y)
        x = x + lb3.Width + 1

        lb4.Location = New Point(x, y)
        x = x + lb4.Width + 1

        lb5.Location = New Point(x, y)
        x = x + lb5.Width + 1

        lb6.Location = New Point(x, y)
        x = x + lb6.Width + 1

        ' Widens the last header up to the scroll bar. The data labels copy lb6.Size afterwards,
        ' so the column-6 cells get the same width.
        lb6.Width = lb6.Width + (ScrlBar1.Location.X - x)

        y = y + lb1.Height + 1

        ' Each label's Tag holds its 1-based row number, which lb_Click turns into a hit index.
        For n As Integer = 1 To (List_MAX)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 1) = lb
            lb.Size = lb1.Size
            Tt = New Point(lb1.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 2) = lb
            lb.Size = lb2.Size
            Tt = New Point(lb2.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 3) = lb
            lb.Size = lb3.Size
            Tt = New Point(lb3.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 4) = lb
            lb.Size = lb4.Size
            Tt = New Point(lb4.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 5) = lb
            lb.Size = lb5.Size
            Tt = New Point(lb5.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            lb = New Label
            lb.Tag = n
            AddHandler lb.Click, AddressOf lb_Click
            DatLb(n, 6) = lb
            lb.Size = lb6.Size
            Tt = New Point(lb6.Location.X, y)
            lb.Location = Tt
            lb.BackColor = lb_Back.BackColor
            lb.Cursor = System.Windows.Forms.Cursors.Hand
            Pnl_Lst.Controls.Add(lb)

            y = y + lb1.Height + 1

        Next
        Pnl_Lst.Height = y
        ScrlBar1.Height = Pnl_Lst.Height - ScrlBar1.Location.Y

    End Sub

    ''' <summary>
    ''' Shared click handler for every data label, whatever its column.
    ''' </summary>
    Private Sub lb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lb As Label
        Dim No As Integer
        Dim DatNo As Integer
        lb = sender

        No = lb.Tag
        ' The row number is offset by the scroll position; for example, with DataDispD = 15,
        ' clicking row 3 selects hit 17.
        DatNo = DataDispD + No - 1

        ' Clicks on blank rows past the last stored hit are ignored and the form stays open.
        If DatNo < HitCount_w Then
            SelectKSNO = bf_ksno(DatNo)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Setup for the Boolean constructor: sets the search mode, tooltips, the grid and the
    ''' mode-specific hint text.
    ''' </summary>
    Private Sub Init2(ByVal accessDB As Boolean)

        use_accessDB = accessDB

        ' Keeps a tooltip up for 32767 ms (the native limit), so long titles cut off in a cell
        ' can be read in full.
        TipWin.AutoPopDelay = 32767
        TipWin.InitialDelay = 100
        TipWin.ReshowDelay = 200
        TipWin.ShowAlways = True

        Pnl_MakeTitle()

        If use_accessDB = True Then
            '学校内ＬＡＮにも接続している場合、学校内のデータベース
            l_msg.Text = "ＭＡＲＣ検索（ＡｃｃｅｓｓＤＢ検索）は「司書ツール」のデータを検索します。検索のヒット件数が多い場合は１００件まで表示します。"
        Else
            l_msg.Text = "ＭＡＲＣ検索はインターネットを通じで情報を検索します。条件が複数ある場合は「空白」で区切ってください。ＡＮＤ検索します。検索のヒット件数が多い場合は１００件まで表示します。"
        End If

        ' A SQL Server connection is opened only for Read_m36_writerdiv and is then closed. The
        ' parameterless constructor skips this step, so it also skips whatever that call prepares
        ' for name_m36_writerdiv.
        Dim WkCon As New SqlClient.SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        WkCon.Open()
        Read_m36_writerdiv(WkCon)
        WkCon.Close()
        WkCon.Dispose()

        Init_fin = True

    End Sub

    Public Sub New(ByVal accessDB As Boolean)
        MyBase.New()

        InitializeComponent()

        Init2(accessDB)

    End Sub

    ''' <summary>
    ''' Builds only the grid; use_accessDB keeps its default False and Init2 is not run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Pnl_MakeTitle()

    End Sub

#Region " 検 索 処 理 用 "

#Region " イ ン タ ー ネ ッ ト "

    ''' <summary>
    ''' Builds the form-urlencoded request body. The fixed fields are followed by a Qc/Qw pair for
    ''' each non-empty field among title, writer and keyword, numbered 1 to 3. Count asks for
    ''' HitMaxLimit records.
    ''' </summary>
    Public Function SearchIMarc_PostData() As String

        SearchIMarc_PostData = ""
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("LibraryId", NET_m13_code) & "&"
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("LibraryPwd", NET_m13_password) & "&"
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("Version", "1.0.0") & "&"
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("Operation", "ES") & "&"
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("Start", "1") & "&"
        SearchIMarc_PostData = SearchIMarc_PostData & MakePostData("Count", HitMaxLimit.ToString)

        If Me.i_bname.Text.Length > 0 Then
            ' StrConv Wide turns every character, half-width spaces included, into its full-width
            ' form. The full-width spaces are then turned back into ASCII spaces, so terms reach
            ' the server full-width but still separated by plain spaces.
            SearchIMarc_PostData = SearchIMarc_PostData & "&" & MakePostData("Qc1", "BNAME") & "&" & MakePostData("Qw1", Replace(StrConv(Me.i_bname.Text, VbStrConv.Wide), "　", " "))
        End If
        If Me.i_writer.Text.Length > 0 Then
            SearchIMarc_PostData = SearchIMarc_PostData & "&" & MakePostData("Qc2", "WNAME") & "&" & MakePostData("Qw2", Replace(StrConv(Me.i_writer.Text, VbStrConv.Wide), "　", " "))
        End If
        If Me.i_keyword.Text.Length > 0 Then
            SearchIMarc_PostData = SearchIMarc_PostData & "&" & MakePostData("Qc3", "KEYWORD") & "&" & MakePostData("Qw3", Replace(StrConv(Me.i_keyword.Text, VbStrConv.Wide), "　", " "))
        End If

    End Function

    ''' <summary>
    ''' UTF-8 is used both to URL-encode the request values and to decode the XML response.
    ''' </summary>
    Public enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

    ''' <summary>
    ''' Only the value is URL-encoded; names are passed as is. The result is therefore pure ASCII,
    ''' which is why SearchInternet can send it with Encoding.ASCII.
    ''' </summary>
    Private Function MakePostData(ByVal name As String, ByVal value As String) As String
        Return name & "=" & HttpUtility.UrlEncode(value, enc)
    End Function

    Private HitCount As Integer = 0     'ヒットした件数
    ''' <summary>
    ''' Both the bf_ arrays and the display code are sized from this value.
    ''' </summary>
    Private Const HitMaxLimit As Integer = 200       '表示する件数
    Private HitCount_w As Integer = 0   '実際に表示したヒットした件数

    Private dt1 As DataTable    'Marc書誌
    Private dt2 As DataTable    '著者
    ''' <summary>
    ''' Parallel arrays holding one stored hit per index; declared with HitMaxLimit as upper bound,
    ''' they have HitMaxLimit + 1 slots (0 to 200).
    ''' </summary>
    Dim bf_ksno(HitMaxLimit) As String
    Dim bf_bname(HitMaxLimit) As String
    Dim bf_nname(HitMaxLimit) As String
    Dim bf_writer(HitMaxLimit) As String
    Dim bf_pname(HitMaxLimit) As String
    Dim bf_pdate(HitMaxLimit) As String
    Dim bf_price(HitMaxLimit) As String


    ''' <summary>
    ''' Returns False when the reply has no marcsearch_block rows or its status is not G000 (with a
    ''' message box in that case), and also on any exception. On an exception both hit counters are
    ''' reset to zero. The Finally block re-enables the form and restores the cursor on every path,
    ''' including the early returns.
    ''' </summary>
    Private Function SearchInternet() As Boolean
        Dim SearchMarc As Boolean = True

        Dim cr As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Enabled = False

        MARC_Dataset = New System.Data.DataSet

        Try
            Dim sendText As String = SearchIMarc_PostData()

            ' WebRequest作成
            Dim wr As WebRequest = WebRequest.Create(NET_marcUri)
            Dim req As HttpWebRequest = CType(wr, HttpWebRequest)

            ' リクエストデータの設定
            req.KeepAlive = False
            ' Any value other than "1.0" selects HTTP/1.1.
            If NET_Protocol = "1.0" Then
                req.ProtocolVersion = System.Net.HttpVersion.Version10
            Else
                req.ProtocolVersion = System.Net.HttpVersion.Version11
            End If
            If NET_proxyPort.Length > 0 AndAlso Mid(NET_proxyPort, 1, 1) <> "-" Then
                req.Proxy = New System.Net.WebProxy(NET_proxyAddr, CInt(NET_proxyPort))
                If (NET_proxyId.Length > 0) Then
                    req.Proxy.Credentials = New System.Net.NetworkCredential(NET_proxyId, NET_proxyPw)
                End If
            Else
                ' Without a usable proxy port, an empty proxy forces a direct connection rather
                ' than the system default proxy.
                req.Proxy = System.Net.GlobalProxySelection.GetEmptyWebProxy()
            End If
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded;"

            ' タイムアウト値を60秒に設定
            req.Timeout = 60000

            Dim reqStream As Stream = wr.GetRequestStream()
            Dim sendBytes As Byte() = Encoding.ASCII.GetBytes(sendText)
            reqStream.Write(sendBytes, 0, sendBytes.Length)
            reqStream.Close()

            ' レスポンスの取得
            Using resp As WebResponse = wr.GetResponse()
            Dim respStream As Stream = resp.GetResponseStream()
            Dim sr As StreamReader = New StreamReader(respStream, enc)

            Dim xs As New System.Xml.XmlReaderSettings
            ' DTDs are ignored and no resolver is set, so the reply cannot pull in external
            ' entities while being parsed.
            xs.DtdProcessing = System.Xml.DtdProcessing.Ignore
            xs.XmlResolver = Nothing
            MARC_Dataset.ReadXml(System.Xml.XmlReader.Create(sr, xs))

            sr.Close()
            respStream.Close()
            End Using

            MARC_Datatable = MARC_Dataset.Tables("marcsearch_block")
            If MARC_Datatable Is Nothing OrElse MARC_Datatable.Rows.Count = 0 Then Return False

            ' Only the first marcsearch_block row is checked; its status and hit_count describe
            ' the whole reply.
            If MARC_Datatable.Rows(0)("status").ToString <> "G000" Then
                MsgBox("Error:" & MARC_Datatable.Rows(0)("ErrorMessage").ToString)
                Return False
            End If

            ' hit_count arrives as text and is converted implicitly; a non-numeric value throws
            ' and is handled by the Catch as a failed search.
            HitCount = MARC_Datatable.Rows(0)("hit_count").ToString


            HitCount_w = 0

            If HitCount > 0 Then
                dt1 = MARC_Dataset.Tables("m23_book")
                dt2 = MARC_Dataset.Tables("m24_bookwriter")
                '２２－７　ＭＡＲＣの書き込み
                For m23_i = 0 To dt1.Rows.Count - 1
                    ' The check uses <=, so indexes 0 to 200 are written, filling all HitMaxLimit
                    ' + 1 slots. HitCount_w keeps counting past that, and disp_Marc_list
                    ' separately refuses indexes above HitMaxLimit.
                    If HitCount_w <= HitMaxLimit Then
                        bf_ksno(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_code")
                        bf_bname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_bname")
                        bf_nname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_nname")
                        ' The writer text comes from the m24_bookwriter table, matched by the
                        ' book's code rather than by row position.
                        bf_writer(HitCount_w) = GetDatasetData2(dt2, bf_ksno(HitCount_w), "m24_m25_name")
                        bf_pname(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_pname")
                        bf_pdate(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_pdate")
                        bf_price(HitCount_w) = GetDatasetData(dt1, HitCount_w, "m23_price")
                    End If
                    HitCount_w = HitCount_w + 1
                Next
            End If

        Catch ex As Exception
            ' Every failure (network, timeout, XML or conversion) ends up here silently;
            ' SearchI_Disp then shows a generic connection error and redraws an empty list.
            SearchMarc = False

            HitCount = 0

            HitCount_w = 0

        Finally
            Me.Enabled = True
            System.Windows.Forms.Cursor.Current = cr
        End Try

        Return SearchMarc

    End Function

    ''' <summary>
    ''' Joins every m24_m25_name in the table, each followed by "//"; for example, names A and B
    ''' give "A//B//". A Nothing or empty table gives "".
    ''' </summary>
    Sub xx_SearchIMarcData_ConvWriter(ByRef m24_m25_name_all As String, ByVal dt As DataTable)

        Dim m24_m25_name_one As String
        Dim i As Integer


        m24_m25_name_all = ""

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                m24_m25_name_one = GetDatasetData(dt, i, "m24_m25_name")
                m24_m25_name_all = m24_m25_name_all & m24_m25_name_one & "//"
            Next
        End If


    End Sub
#End Region

#Region " ア ク セ ス "

    ''' <summary>
    ''' Values for the ? placeholders, in the order they appear in the WHERE text. SearchAccessDB
    ''' fills the list and SearchAccessDB_2 binds it, so the two must stay in step.
    ''' </summary>
    Private AcParams As New List(Of String)

    ''' <summary>
    ''' Searches the Access files only by title and writer; the keyword field plays no part here. It
    ''' returns True whenever it finishes. Exceptions from a file are not caught: the Finally
    ''' restores the form and the exception passes to the caller.
    ''' </summary>
    Public Function SearchAccessDB() As Boolean

        Dim cr As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Enabled = False
        Try

        Dim AcName1 As String

        Dim whr As String = ""
        AcParams.Clear()
        ' With neither title nor writer given, nothing is queried and the search counts as
        ' successful with zero hits.
        If Me.i_bname.Text.Length < 1 And Me.i_writer.Text.Length < 1 Then
            HitCount = 0
            SearchAccessDB = True
        Else

            If Me.i_bname.Text.Length > 0 Then
                If whr.Length > 0 Then
                    whr = whr & " OR "
                End If
                whr = whr & "tg251a LIKE ? " & _
                        "OR tg551a LIKE ? " & _
                        "OR tg251b LIKE ? " & _
                        "OR tg561a LIKE ?"
                ' One value per title placeholder: tg251a, tg551a, tg251b and tg561a are all
                ' matched against the same prefix.
                For p As Integer = 1 To 4
                    ' Straight quotes become a full-width quote, and the trailing % makes each
                    ' condition a prefix match. All conditions are joined with OR, so a row
                    ' matching either title or writer is a hit.
                    AcParams.Add(Replace(Me.i_bname.Text, "'", "’") & "%")
                Next
                '                tg551a 読みがな
            End If
            If Me.i_writer.Text.Length > 0 Then
                If whr.Length > 0 Then
                    whr = whr & " OR "
                End If
                whr = whr & "tg251f LIKE ?"
                AcParams.Add(Replace(Me.i_writer.Text, "'", "’") & "%")
            End If

            HitCount = 0
            HitCount_w = 0

            Dim Wdate As DateTime = Today

            ' Walks from the current year down to 2008, newest file first, so newer records take
            ' the limited slots first. For example, in 2011 it reads the _2011, _2010 and _2009
            ' files, then the unsuffixed base file.
            For WYear = Wdate.Year To 2008 Step -1

                Dim AcName9b As String

                If WYear > 2008 Then
                    AcName9b = "_" & WYear.ToString
                Else
                    AcName9b = ""
                End If

                AcName1 = SystemVarStruct.AccessDbPath + SystemVarStruct.AcName1b & AcName9b & SystemVarStruct.AcName1c
                SearchAccessDB_2(AcName1, whr)
            Next

        End If

        Finally
        Me.Enabled = True
        System.Windows.Forms.Cursor.Current = cr
        End Try

        SearchAccessDB = True

    End Function

    ''' <summary>
    ''' Appends matches from one Access file to the bf_ arrays. It does nothing once HitMaxLimit
    ''' hits are stored or if the file does not exist, and always returns True.
    ''' </summary>
    Public Function SearchAccessDB_2(ByVal AcName1 As String, ByVal whr As String) As Boolean

        Dim ACcon1 As New System.Data.OleDb.OleDbConnection
        Dim Accmd1 As System.Data.OleDb.OleDbCommand
        Dim Acrd1 As System.Data.OleDb.OleDbDataReader

        Dim Sql As String

        ' Because of this check, files after the one that fills the list are never opened, so
        ' their matches are not added to HitCount.
        If HitCount_w < HitMaxLimit Then
            If System.IO.File.Exists(AcName1) = True Then
                ACcon1 = New System.Data.OleDb.OleDbConnection(SystemVarStruct.AcName1a + AcName1 + SystemVarStruct.AcName1d)
                Try
                ACcon1.Open()

                Sql = "SELECT tg001,tg251a,tg281a,tg251f,tg270b,tg270d,tg360c FROM bookm15 WHERE " & whr
                Accmd1 = New OleDb.OleDbCommand(Sql, ACcon1)
                ' OleDb binds ? placeholders by position, so the order of AcParams alone decides
                ' which value meets which condition.
                For Each pv As String In AcParams
                    Accmd1.Parameters.AddWithValue("?", pv)
                Next
                Acrd1 = Accmd1.ExecuteReader()
                ' The seven selected columns are read by ordinal in the same order as the bf_
                ' arrays. Each is read as a string, and DBNull becomes "".
                Do Until Acrd1.Read = False
                    '4でヒットした件数
                    If HitCount_w < HitMaxLimit Then

                        If IsDBNull(Acrd1.GetValue(0)) Then
                            bf_ksno(HitCount_w) = ""
                        Else
                            bf_ksno(HitCount_w) = Acrd1.GetString(0)
                        End If
                        If IsDBNull(Acrd1.GetValue(1)) Then
                            bf_bname(HitCount_w) = ""
                        Else
                            bf_bname(HitCount_w) = Acrd1.GetString(1)
                        End If
                        If IsDBNull(Acrd1.GetValue(2)) Then
                            bf_nname(HitCount_w) = ""
                        Else
                            bf_nname(HitCount_w) = Acrd1.GetString(2)
                        End If
                        If IsDBNull(Acrd1.GetValue(3)) Then
                            bf_writer(HitCount_w) = ""
                        Else
                            bf_writer(HitCount_w) = Acrd1.GetString(3)
                        End If
                        If IsDBNull(Acrd1.GetValue(4)) Then
                            bf_pname(HitCount_w) = ""
                        Else
                            bf_pname(HitCount_w) = Acrd1.GetString(4)
                        End If
                        If IsDBNull(Acrd1.GetValue(5)) Then
                            bf_pdate(HitCount_w) = ""
                        Else
                            bf_pdate(HitCount_w) = Acrd1.GetString(5)
                        End If
                        If IsDBNull(Acrd1.GetValue(6)) Then
                            bf_price(HitCount_w) = ""
                        Else
                            bf_price(HitCount_w) = Acrd1.GetString(6)
                        End If

                        HitCount_w = HitCount_w + 1
                    End If
                    ' Counts every matching row in the opened file, including those past the
                    ' storage limit, so the total can be reported.
                    HitCount = HitCount + 1
                Loop
                Finally
                    ' The reader is still Nothing if Open or ExecuteReader failed, hence the check
                    ' before closing.
                    If Acrd1 IsNot Nothing Then Acrd1.Close()
                    ACcon1.Close()
                    ACcon1.Dispose()
                End Try
            End If
        End If

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Returns column fn of row cn as text. It gives "" when the column does not exist, the row
    ''' index is past the end, or the value is DBNull.
    ''' </summary>
    Function GetDatasetData(ByRef dt As DataTable, ByVal cn As Integer, ByVal fn As String) As String
        Dim n As Integer
        Dim c As Integer = dt.Columns.Count
        For n = 0 To c - 1
            If dt.Columns(n).ToString = fn Then
                If dt.Rows.Count > cn Then
                    If IsDBNull(dt.Rows(cn)(fn)) Then
                        GetDatasetData = ""
                    Else
                        GetDatasetData = dt.Rows(cn)(fn).ToString
                    End If
                Else
                    GetDatasetData = ""
                End If
                Exit Function
            End If
        Next
        GetDatasetData = ""
    End Function
    ''' <summary>
    ''' Builds one display string of every writer of book ksno, each name followed by its role in 【】
    ''' when one is found, then a space. The table must not be Nothing.
    ''' </summary>
    Function GetDatasetData2(ByRef dt As DataTable, ByVal ksno As String, ByVal fn As String) As String
        Dim n As Integer
        Dim line As Integer = 0
        Dim w_name As String = ""
        Dim s_name As String
        Dim c As Integer = dt.Rows.Count
        For n = 0 To c - 1
            If dt.Rows(n)("ksno").ToString = ksno Then
                ' A row is used only when its m24_line is higher than any line taken so far for
                ' this book, so rows must arrive in ascending line order. A repeated or lower line
                ' number is skipped.
                If CInt(dt.Rows(n)("m24_line").ToString) > line Then
                    line = CInt(dt.Rows(n)("m24_line").ToString)
                    w_name = w_name & dt.Rows(n)("m24_m25_name").ToString
                    ' Appending "0" and integer-dividing by 10 keeps the number unchanged while
                    ' letting an empty code pass; for example, "12" gives 120 \ 10 = 12, and ""
                    ' gives 0 instead of a conversion error.
                    s_name = name_m36_writerdiv(CInt(dt.Rows(n)("m24_m36_code").ToString & "0") \ 10)
                    If s_name.Length > 0 Then
                        w_name = w_name & "【" & s_name & "】 "
                    Else
                        w_name = w_name & " "
                    End If
                End If
            End If
        Next
        GetDatasetData2 = w_name
    End Function

#End Region

#Region " Ｍ Ａ Ｒ Ｃ 一 覧 処 理 "

    ''' <summary>
    ''' Returns the view to the top and enables scrolling only when more than List_MAX hits are
    ''' stored.
    ''' </summary>
    Private Sub setup_ScrlBar1()

        DataDispD = 0
        If HitCount_w > List_MAX Then
            ScrlBar1.Enabled = True
            ScrlBar1.SmallChange = 1
            ' With LargeChange = List_MAX, a WinForms scroll bar can reach at most Maximum -
            ' LargeChange + 1. For example, 57 hits give Maximum 56 and a top value of 37, showing
            ' hits 37 to 56 on the last page.
            ScrlBar1.LargeChange = List_MAX
            ScrlBar1.Minimum = 0
            ScrlBar1.Maximum = (HitCount_w - 1)
            ScrlBar1.Value = DataDispD
        Else
            ScrlBar1.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Redraws all List_MAX rows from DataDispD: rows with a stored hit are filled, and the rest
    ''' are blanked so no text from an earlier page or search remains.
    ''' </summary>
    Private Sub disp_Marc_list()

        Dim vi As Integer

        For i = 1 To List_MAX
            vi = DataDispD + i - 1
            ' The first limit keeps reads inside the bf_ arrays even when HitCount_w counts rows
            ' past them.
            If vi <= HitMaxLimit AndAlso vi < HitCount_w Then
                'ヒットした情報を設定する
                DatLb(i, 1).Text = bf_bname(vi)
                ' Each cell's tooltip repeats its text so values cut off by the column width can
                ' still be read.
                TipWin.SetToolTip(DatLb(i, 1), DatLb(i, 1).Text)
                DatLb(i, 2).Text = bf_nname(vi)
                TipWin.SetToolTip(DatLb(i, 2), DatLb(i, 2).Text)
                DatLb(i, 3).Text = bf_writer(vi)
                TipWin.SetToolTip(DatLb(i, 3), DatLb(i, 3).Text)
                DatLb(i, 4).Text = bf_pname(vi)
                TipWin.SetToolTip(DatLb(i, 4), DatLb(i, 4).Text)
                DatLb(i, 5).Text = bf_pdate(vi)
                TipWin.SetToolTip(DatLb(i, 5), DatLb(i, 5).Text)
                DatLb(i, 6).Text = bf_price(vi)
                TipWin.SetToolTip(DatLb(i, 6), DatLb(i, 6).Text)
            Else
                DataList_Clear1(i)
            End If
        Next

    End Sub
    Private Sub DataList_Clear1(ByVal i As Integer)
        DatLb(i, 1).Text = ""
        TipWin.SetToolTip(DatLb(i, 1), DatLb(i, 1).Text)
        DatLb(i, 2).Text = ""
        TipWin.SetToolTip(DatLb(i, 2), DatLb(i, 2).Text)
        DatLb(i, 3).Text = ""
        TipWin.SetToolTip(DatLb(i, 3), DatLb(i, 3).Text)
        DatLb(i, 4).Text = ""
        TipWin.SetToolTip(DatLb(i, 4), DatLb(i, 4).Text)
        DatLb(i, 5).Text = ""
        TipWin.SetToolTip(DatLb(i, 5), DatLb(i, 5).Text)
        DatLb(i, 6).Text = ""
        TipWin.SetToolTip(DatLb(i, 6), DatLb(i, 6).Text)
    End Sub

    ''' <summary>
    ''' Runs the Access search and redraws the list. A failure message would appear only if
    ''' SearchAccessDB returned False.
    ''' </summary>
    Private Sub SearchA_Disp()
        If SearchAccessDB() Then

            ' When the total is under the limit yet larger than what was stored, the stored count
            ' is reported instead. For example, 150 reported and 120 stored shows 120.
            If HitMaxLimit > HitCount And HitCount > HitCount_w Then
                HitCount = HitCount_w
            End If

            Me.l_HitCount.Text = "検索の結果 " + HitCount.ToString + "ヒットしました。"
            ' For example, with 350 hits the label reports 350 and adds that only the first 200
            ' are shown.
            If HitCount > HitMaxLimit Then Me.l_HitCount.Text = Me.l_HitCount.Text + "先頭" + HitMaxLimit.ToString + "件のみ表示します。"
            Application.DoEvents()
            setup_ScrlBar1()
            disp_Marc_list()
            Application.DoEvents()
        Else
            Me.l_HitCount.Text = "データのアクセスに失敗しました。"
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as SearchA_Disp for the internet search.
    ''' </summary>
    Private Sub SearchI_Disp()
        If SearchInternet() Then

            If HitMaxLimit > HitCount And HitCount > HitCount_w Then
                HitCount = HitCount_w
            End If

            Me.l_HitCount.Text = "検索の結果 " + HitCount.ToString + "ヒットしました。"
            If HitCount > HitMaxLimit Then Me.l_HitCount.Text = Me.l_HitCount.Text + "先頭" + HitMaxLimit.ToString + "件のみ表示します。"
            Application.DoEvents()
            setup_ScrlBar1()
            disp_Marc_list()
            Application.DoEvents()
        Else
            Me.l_HitCount.Text = "インターネットの接続中にエラーが発生しました。"
            ' The list is redrawn even on failure; after an exception HitCount_w is 0, so every
            ' row is blanked.
            setup_ScrlBar1()
            disp_Marc_list()
            Application.DoEvents()
        End If
    End Sub

    Private DataDispD As Integer = 0
    Private TipWin As New System.Windows.Forms.ToolTip
    Private VScrlBar_DataListActive As Boolean = False
    ''' <summary>
    ''' Uses a reentrancy flag to ignore scroll events raised while one is being handled. Only
    ''' EndScroll redraws, so the list jumps to the new position when the user finishes scrolling
    ''' rather than tracking the thumb.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrlBar1.Scroll
        Dim D2 As Integer
        Dim ix As Integer

        If VScrlBar_DataListActive = True Then Exit Sub
        VScrlBar_DataListActive = True

        Select Case e.Type
            Case ScrollEventType.LargeDecrement
            Case ScrollEventType.LargeIncrement
            Case ScrollEventType.SmallDecrement
            Case ScrollEventType.SmallIncrement
            Case ScrollEventType.ThumbPosition
            Case ScrollEventType.EndScroll
                DataDispD = ScrlBar1.Value
                disp_Marc_list()
        End Select
        VScrlBar_DataListActive = False

    End Sub

#End Region


    Private Sub Bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Search.Click
        ' At least one of the three fields must be filled. A keyword alone passes this check but
        ' is not used in Access mode.
        If Me.i_bname.Text.Length < 1 And Me.i_writer.Text.Length < 1 And Me.i_keyword.Text.Length < 1 Then
            MsgBox("検索キーが設定されていません。", MsgBoxStyle.DefaultButton1, "ＭＡＲＣ検索")
            Exit Sub
        End If

        Me.l_HitCount.Text = "検索中です。"
        Application.DoEvents()

        ' The DoEvents above lets the "searching" text paint before the blocking search starts.
        If use_accessDB = True Then
            SearchA_Disp()
        Else
            SearchI_Disp()
        End If

    End Sub
    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears only the input fields; the current results and scroll position stay on screen.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        Me.i_bname.Text = ""
        Me.i_writer.Text = ""
        Me.i_keyword.Text = ""
        Me.i_bname.Focus()
    End Sub


End Class

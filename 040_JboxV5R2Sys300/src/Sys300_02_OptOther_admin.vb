' A settings panel with two jobs. The two-integer constructor fills the planned-return and overdue
' day boxes, and the repair button uses those boxes as day counts when it fills unset dates in the
' lend and return tables. Choosing a folder shows the export button. The export writes each
' collection row with m30_valid=0 that has a matching book record as one tab-separated UTF-8 line,
' joined with its book data and its ordered author list, into a timestamped file. Each handler
' opens and closes its own SqlConnection built from DB_Sql_Cons.
Option Strict Off
Option Explicit On

Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports System.Data.SqlClient

Partial Public Class Sys300_02_OptOther_admin
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills the two day boxes. A value of 0 or more makes the box load from the database; a
    ''' negative value is shown as it is, so -1 puts "-1" in the box.
    ''' </summary>
    Private Sub new2(ByVal OptPlandayDays As Integer, ByVal OPtDelayDays As Integer)
        Dim Conn As New SqlConnection(DB_Sql_Cons)
        Conn.Open()

        If OptPlandayDays > -1 Then
            ' Reads the default lend period from one fixed row. A NULL column gives 7, and a
            ' missing row falls through to "1" below. GetSqlInt16 requires the column to be a
            ' smallint.
            Dim s As String = "SELECT ISNULL(m17_normal_day,7) FROM m17_speciallend WHERE m17_m14_code=1 AND m17_m15_code=1 AND m17_m11_code=0"
            Dim comm As New SqlCommand(s, Conn)
            Dim r As SqlDataReader = comm.ExecuteReader
            If r.Read Then
                i_Planday_Days.Text = r.GetSqlInt16(0).ToString
            Else
                i_Planday_Days.Text = "1"
            End If
            r.Close()
        Else
            Me.i_Planday_Days.Text = OptPlandayDays.ToString
        End If

        If OPtDelayDays > -1 Then
            ' The open connection is passed in so the lookup shares it, so this call must run
            ' before Conn is closed below.
            i_Delay_Days.Text = Read_m13_library_SystemValue_int16(Conn, "m13_delayday").ToString
        Else
            Me.i_Delay_Days.Text = OPtDelayDays.ToString
        End If

        Conn.Close()
        Conn.Dispose()

    End Sub

    ''' <summary>
    ''' The designer controls must exist before new2 writes into their Text properties.
    ''' </summary>
    Public Sub New(ByVal OptPlandayDays As Integer, ByVal OPtDelayDays As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        new2(OptPlandayDays, OPtDelayDays)

    End Sub

    ''' <summary>
    ''' With this constructor the two boxes keep their designer values.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Repairs lend and return rows whose dates are before 1800/01/01, which this code treats as
    ''' unset. The statements run one at a time with no transaction, so if one fails, the earlier
    ''' ones stay applied; Finally still closes the connection.
    ''' </summary>
    Private Sub bt_mod_d01_PlandayDay_DelayDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_mod_d01_PlandayDay_DelayDay.Click
        Dim ss As String
        Dim comm As SqlCommand = Nothing
        Dim Conn As New SqlConnection(DB_Sql_Cons)
        Conn.Open()
        Try
        ' Gives a missing lend timestamp the lend date.
        ss = "UPDATE d01_lend SET d01_lenddaytime=d01_lendday WHERE d01_lenddaytime<'1800/01/01'"
        comm = New SqlCommand(ss, Conn)
        comm.ExecuteNonQuery()
        comm.Dispose()

        ' Lend rows that point at a return with an unset return day are removed first. After the
        ' next DELETE, those return codes could no longer be found.
        ss = "DELETE FROM d01_lend WHERE d01_d02_code>0 AND d01_d02_code IN ( SELECT d02_code FROM d02_return WHERE d02_returnday<'1800/01/01')"
        comm = New SqlCommand(ss, Conn)
        comm.ExecuteNonQuery()
        comm.Dispose()

        ss = "DELETE FROM d02_return WHERE d02_returnday< '1800/01/01'"
        comm = New SqlCommand(ss, Conn)
        comm.ExecuteNonQuery()
        comm.Dispose()

        ' Copies the lend date onto each return that lacks it. The subquery yields NULL when no
        ' lend row points at the return, and it fails if more than one does.
        ss = "UPDATE d02_return SET d02_d01_lendday=(SELECT d01_lendday FROM d01_lend WHERE d01_d02_code = d02_code ) WHERE d02_d01_lendday < '1800/01/01'"
        comm = New SqlCommand(ss, Conn)
        comm.ExecuteNonQuery()
        comm.Dispose()

        ' Planned day is the lend day plus the box value, set only for rows with d01_valid=0. With
        ' 14 in the box, the planned day falls 14 days after the lend day. The text is sent as a
        ' string parameter, so a non-numeric box makes SQL Server raise a conversion error.
        ss = "UPDATE d01_lend SET d01_planday =DATEADD( Day , @days , d01_lendday ) WHERE d01_valid=0 AND d01_planday < '1800/01/01'"
        comm = New SqlCommand(ss, Conn)
        comm.Parameters.AddWithValue("@days", i_Planday_Days.Text)
        comm.ExecuteNonQuery()
        comm.Dispose()

        ' Same rule for the overdue day, using the delay box.
        ss = "UPDATE d01_lend SET d01_delayday=DATEADD( Day , @days , d01_lendday ) WHERE d01_valid=0 AND d01_delayday< '1800/01/01'"
        comm = New SqlCommand(ss, Conn)
        comm.Parameters.AddWithValue("@days", i_Delay_Days.Text)
        comm.ExecuteNonQuery()
        comm.Dispose()

        Finally
        If comm IsNot Nothing Then comm.Dispose()
        Conn.Close()
        Conn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Shows the export button once a folder is chosen; BookdataWriteGo builds its file name from
    ''' that path.
    ''' </summary>
    Private Sub bt_SelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SelDir.Click
        Dim q As New System.Windows.Forms.FolderBrowserDialog

        q.Description = "保存先ディレクトリを選んで下さい。"
        If q.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            BoodataWritePath.Text = q.SelectedPath
            bt_BookdataWrite.Visible = True
        End If
    End Sub
    Private Sub bt_BookdataWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_BookdataWrite.Click
        BookdataWriteGo()
    End Sub
    ''' <summary>
    ''' Conn holds the outer collection reader for the whole loop, while ConnIn runs two queries per
    ''' row. A connection with an open reader cannot start another reader unless multiple active
    ''' result sets are enabled, which is why there are two connections.
    ''' </summary>
    Private Sub BookdataWriteGo()

        Dim BookdataFilePath As String = ""

        ' The 14-digit timestamp makes names unique per second. The writer opens with append set
        ' to False, so a second export within the same second overwrites the first file.
        BookdataFilePath = BoodataWritePath.Text & "\" & "Bookdata_" & Format(Now, "yyyyMMddHHmmss") & ".txt"

        Dim HTENC As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        ' The parent stays disabled during the whole export so that Application.DoEvents in the
        ' loop cannot start a second export or other panel actions. It is re-enabled at the end,
        ' also when an exception is raised on the way.
        Me.Parent.Enabled = False

        Dim Conn As New SqlConnection(DB_Sql_Cons)
        Dim ConnIn As SqlConnection = Nothing
        Dim LogWriter As System.IO.StreamWriter = Nothing
        Try
        Conn.Open()

        ConnIn = New SqlConnection(DB_Sql_Cons)
        ConnIn.Open()

        '【書誌】
        LogWriter = New System.IO.StreamWriter(BookdataFilePath, False, HTENC)

        lb_BookdataWriteCount.Text = ""

        Dim i As Integer
        Dim rMax As Integer
        Dim rCount As Integer
        Dim comm As SqlCommand
        Dim r As SqlDataReader

        ' The total only feeds the progress label. It is read before the main query, so rows
        ' changed in between can make the final count differ.
        Dim s As String = "SELECT COUNT(m30_code) FROM m30_collection WHERE m30_valid=0"
        comm = New SqlCommand(s, Conn)
        r = comm.ExecuteReader
        If r.Read Then
            rMax = r.GetInt32(0)
        Else
            rMax = 0
        End If
        r.Close()
        comm.Dispose()

        rCount = 0
        s = "SELECT m30_j23_code,m30_receiveday,m30_m15_code,m30_code,m30_libmarc,m30_writermarc," & _
                            "ISNULL((SELECT m05_name FROM m05_location WHERE m05_code=m30_m05_code),''),ISNULL((SELECT m04_name FROM m04_receive  WHERE m04_code=m30_m04_code),'')," & _
                            "ISNULL((SELECT m03_name FROM m03_resource WHERE m03_code=m30_m03_code),'')," & _
                            "m30_stopflg,ISNULL((SELECT m31_name FROM m31_bookshelf WHERE m31_m05_code=m30_m05_code AND m31_code=m30_m31_code),'') " & _
                    "FROM m30_collection WHERE m30_valid=0 ORDER BY m30_receiveday"

        comm = New SqlCommand(s, Conn)
        r = comm.ExecuteReader
        Do Until r.Read = False

            rCount = rCount + 1
            ' Updates the label every 200 rows, for example "400/1234件", and lets the window
            ' repaint through DoEvents.
            If rCount Mod 200 = 0 Then
                lb_BookdataWriteCount.Text = rCount.ToString & "/" & rMax.ToString & "件"
                Application.DoEvents()
            End If

            Dim m30_j23_code As Integer = r.GetInt32(0)

            Dim writer1 As String = ""
            Dim writer1y As String = ""

            ' Each author adds "//name", plus "∥role" when the LEFT JOIN finds a role name, and
            ' each reading adds "//reading". Author A with role R followed by author B with none
            ' gives "//A∥R//B", which Mid(...,3) below trims to "A∥R//B". With no authors, both
            ' strings stay empty.
            s = "SELECT m24_line,m24_m25_name,ISNULL(m36_name,''),m24_m25_namey FROM m24_bookwriter LEFT JOIN m36_writerdiv ON m24_m36_code=m36_code " & _
                    "WHERE m24_j23_code=" & m30_j23_code.ToString & " ORDER BY m24_line"
            Dim comm2 As New SqlCommand(s, ConnIn)
            Dim r2 As SqlDataReader = comm2.ExecuteReader
            Do Until r2.Read = False
                writer1 = writer1 & "//" & r2.GetString(1)
                If r2.GetString(2).Length > 0 Then
                    writer1 = writer1 & "∥" & r2.GetString(2)
                End If
                writer1y = writer1y & "//" & r2.GetString(3)
            Loop
            If writer1.Length > 0 Then
                writer1 = Mid(writer1, 3)
                writer1y = Mid(writer1y, 3)
            End If
            r2.Close()
            comm2.Dispose()

            ' The LEFT JOIN keeps books that have no j23_book2 row, and ISNULL turns their missing
            ' columns into empty strings so GetString does not fail.
            s = "SELECT ISNULL(j23_bname,''),ISNULL(j23_bnamey,''),ISNULL(j23_fname,''),ISNULL(j23_nname ,''),ISNULL(j23_nnamey ,''),ISNULL(j23_volume,'')," & _
                        "ISNULL(j23_ndc      ,''),ISNULL(j23_isbn13,''),ISNULL(j23_pname,''),ISNULL(j23_pnamey,''),ISNULL(j23_pdate,''),ISNULL(j23_price ,'')," & _
                        "ISNULL(j23_size   ,''),ISNULL(j23_page  ,''),ISNULL(j23_ksno_code,''),ISNULL(j23_note ,''),ISNULL(j23_fnamey,''),ISNULL(j23_cnote,''),ISNULL(j23_cnotey,'')," & _
                        "ISNULL(j23_keyword,''),ISNULL(j23_keywordy,'') " & _
                  "FROM j23_book1 LEFT JOIN j23_book2 ON j23_book1.j23_code=j23_book2.j23_code " & _
                  "WHERE j23_book1.j23_code=" & m30_j23_code.ToString
            comm2 = New SqlCommand(s, ConnIn)
            r2 = comm2.ExecuteReader

            ' A collection row with no j23_book1 record writes no line, but it is still counted in
            ' rCount.
            If r2.Read Then

                ' Even indices hold the fields and odd indices the tabs. Indices 63 to 65 are
                ' three tabs in a row, which leaves two empty columns before the shelf name, so
                ' each line has 35 columns. Values are written unescaped, so a tab or line break
                ' inside one shifts the columns after it.
                Dim co(66) As String
                ' The receive day must be non-null, because .Value on a null SqlDateTime throws,
                ' and that ends the export through Finally.
                co(0) = r.GetSqlDateTime(1).Value.ToString("yyyyMMdd")          '受入日
                co(1) = vbTab
                co(2) = r.GetInt16(2).ToString                                  '資料区分
                co(3) = vbTab
                co(4) = r.GetString(3)
                co(5) = vbTab
                co(6) = r2.GetString(0)                                         '書名
                co(7) = vbTab
                co(8) = r2.GetString(1)                                         '書名よみ
                co(9) = vbTab
                co(10) = r2.GetString(2)                                        '副書名
                co(11) = vbTab
                co(12) = r2.GetString(3)                                        'シリーズ名
                co(13) = vbTab
                co(14) = r2.GetString(4)                                        'シリーズ名よみ
                co(15) = vbTab
                co(16) = r2.GetString(5)                                        'シリーズ巻
                co(17) = vbTab
                co(18) = r2.GetString(6)                                        '分類
                co(19) = vbTab
                ' Outer-row string columns read without ISNULL, such as these two, must be
                ' non-null for GetString to succeed.
                co(20) = r.GetString(4)                                         'LIBMARC
                co(21) = vbTab
                co(22) = r.GetString(5)                                         'WRITERMARC
                co(23) = vbTab
                co(24) = r2.GetString(7)                                        'ISBN
                co(25) = vbTab
                co(26) = writer1                                                'm24_m25_name,ISNULL(m36_name,'')
                co(27) = vbTab
                co(28) = writer1y                                               'm24_m25_namey
                co(29) = vbTab
                co(30) = r2.GetString(8)                                        '出版社
                co(31) = vbTab
                co(32) = r2.GetString(9)                                        '出版社よみ
                co(33) = vbTab
                co(34) = r.GetString(6)
                co(35) = vbTab
                co(36) = r.GetString(7)
                co(37) = vbTab
                co(38) = r.GetString(8)
                co(39) = vbTab
                co(40) = r2.GetString(10)                                       '出版年月
                co(41) = vbTab
                co(42) = r2.GetString(11)                                       '価格
                co(43) = vbTab
                co(44) = r2.GetString(12)                                       '大きさ
                co(45) = vbTab
                co(46) = r2.GetString(13)                                       'ページ数
                co(47) = vbTab
                co(48) = r2.GetString(14)
                co(49) = vbTab
                co(50) = r.GetInt16(9).ToString                                 '停止フラグ
                co(51) = vbTab
                co(52) = r2.GetString(15)                                       '注記
                co(53) = vbTab
                co(54) = r2.GetString(16)
                co(55) = vbTab
                co(56) = r2.GetString(17)
                co(57) = vbTab
                co(58) = r2.GetString(18)
                co(59) = vbTab
                co(60) = r2.GetString(19)
                co(61) = vbTab
                co(62) = r2.GetString(20)
                co(63) = vbTab
                co(64) = vbTab
                co(65) = vbTab
                co(66) = r.GetString(10)
                s = ""

                For i = 0 To 66
                    s = s & co(i)
                Next
                LogWriter.WriteLine(s)
            End If
            r2.Close()
            comm2.Dispose()

        Loop
        r.Close()
        comm.Dispose()

        Finally
        ' Closing the writer flushes it, so after an error the file keeps the lines written so
        ' far.
        If LogWriter IsNot Nothing Then LogWriter.Close()

        If ConnIn IsNot Nothing Then ConnIn.Close()
        If ConnIn IsNot Nothing Then ConnIn.Dispose()
        Conn.Close()
        Conn.Dispose()

        Me.Parent.Enabled = True
        End Try

    End Sub
End Class

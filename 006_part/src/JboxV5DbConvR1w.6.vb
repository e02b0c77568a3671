' Copies a set of master tables from the database behind SqlConR into same-named tables behind
' SqlConW, one ConvGo_ function per table. Each function reads every source row through a
' SqlDataReader and issues one INSERT per row on the write connection. Text passes through the
' shared helpers StrToZenkakuL, StrL, StrToHankakuL, StrToHankaku2L and CnvSrchKeyL, and
' timestamps are spliced in as formatted literals. The m26, m27 and m30 copies show a running
' count and return False once the shared ProgPnl_Break flag is set. The m27 and m30 copies resolve
' j23_code from j23_book1 on the write side, so that table must already be filled, and m30 also
' reads j23_book2.
Imports System.Data.SqlClient

Partial Public Class JboxV5DbConvR1w
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies m26_publishing in m26_name order, each time first deleting any target row with the
    ''' same converted name and reading, so the insert replaces that row rather than adding another.
    ''' msg is shown as the current item. Returns True unless ProgPnl_Break is seen at a checkpoint,
    ''' in which case it stops there and returns False.
    ''' </summary>
    Private Function ConvGo_m26(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlComR As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader

        ' The result starts as success and is only turned to False by the cancel check inside the
        ' loop.
        ConvGo_m26 = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        ' DoEvents lets the labels repaint and lets a click that sets ProgPnl_Break be processed
        ' while this method keeps the UI thread busy.
        Application.DoEvents()

        '件数取得
        Dim iMax As Integer
        Dim iCnt As Integer
        ' The count only serves as the denominator of the progress text; it is taken before the
        ' data query, so it can differ from the rows actually read.
        Dim strSQL As String = "SELECT COUNT(*) FROM m26_publishing"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()
        SqlRdr.Read()
        iMax = SqlRdr.GetSqlInt32(0).Value
        SqlRdr.Close()
        SqlComR.Dispose()

        '読込
        strSQL = "SELECT ISNULL(m26_name,''),ISNULL(m26_namey,''),m26_instime,m26_updtime FROM m26_publishing ORDER BY m26_name"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()

        Dim strSQL1 As String
        Dim strData(8) As String

        Dim name As String
        Dim namey As String
        Dim instime As DateTime
        Dim updtime As DateTime

        Do While SqlRdr.Read()
            iCnt = iCnt + 1
            ' iCnt starts at 0, so the label update and the cancel check happen on rows 1, 101,
            ' 201 and so on; a cancel is noticed at most 99 rows after it is requested.
            If (iCnt Mod 100) = 1 Then
                ProgPnl_lb_ProgData.Text = iCnt.ToString() + "/" + iMax.ToString()
                Application.DoEvents()
                If ProgPnl_Break = True Then
                    ConvGo_m26 = False
                    ' Leaving the loop still reaches the reader close below; the rows inserted so
                    ' far stay in the target and the remaining ones are not copied.
                    Exit Do
                End If
            End If
            '書込み
            name = StrToZenkakuL(SqlRdr.GetSqlString(0).Value, 180)
            namey = StrToZenkakuL(SqlRdr.GetSqlString(1).Value, 180)
            instime = SqlRdr.GetSqlDateTime(2).Value
            updtime = SqlRdr.GetSqlDateTime(3).Value

            ' Deleting first means a rerun, or two source rows whose converted pair is equal,
            ' leaves one target row per pair, holding the timestamps of the last one read.
            strSQL1 = "DELETE FROM m26_publishing WHERE m26_name=@name AND m26_namey=@namey"
            SqlComW = New SqlCommand(strSQL1, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", name)
            SqlComW.Parameters.AddWithValue("@namey", namey)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()

            ' Names are bound as parameters while the two timestamps are formatted as yyyy/MM/dd
            ' HH:mm:ss and placed between quotes in the SQL text for the server to parse.
            strData(0) = "INSERT INTO m26_publishing (m26_name,m26_namey,m26_instime,m26_updtime) VALUES ("
            strData(1) = "@name"
            strData(2) = ","
            strData(3) = "@namey"
            strData(4) = ",'"
            strData(5) = instime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(6) = "','"
            strData(7) = updtime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(8) = "')"
            strSQL1 = String.Concat(strData)

            SqlComW = New SqlCommand(strSQL1, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", name)
            SqlComW.Parameters.AddWithValue("@namey", namey)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        Loop
        ' Closing after the loop covers both the completed and the cancelled path.
        SqlRdr.Close()
        SqlComR.Dispose()
    End Function
    ''' <summary>
    ''' Copies m27_item in m27_code order, replacing each row's m27_code with the j23_code found for
    ''' it in j23_book1 on the write side and adding three search-key columns built from the
    ''' readings. Rows without a positive match are dropped. Progress, cancel and return value work
    ''' as in ConvGo_m26, but nothing is deleted first, so a rerun inserts the rows again.
    ''' </summary>
    Private Function ConvGo_m27(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlComR As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader
        Dim SqlRdr1 As SqlDataReader

        ConvGo_m27 = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '件数取得
        Dim iMax As Integer
        Dim iCnt As Integer
        Dim strSQL As String = "SELECT COUNT(*) FROM m27_item"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()
        SqlRdr.Read()
        iMax = SqlRdr.GetSqlInt32(0).Value
        SqlRdr.Close()
        SqlComR.Dispose()

        '読込
        strSQL = "SELECT m27_code,m27_line,ISNULL(m27_bname,''),ISNULL(m27_bnamey,''),ISNULL(m27_fname,''),ISNULL(m27_fbnamey,''),ISNULL(m27_wname,''),ISNULL(m27_wnamey,''),m27_instime,m27_updtime FROM m27_item ORDER BY m27_code"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()

        Dim strSQL1 As String
        Dim strData(26) As String
        Dim KsnoCode As String
        Dim line As Integer
        Dim bname As String, bnamey As String, bnameykey As String
        Dim fname As String, fnamey As String, fnameykey As String
        Dim wname As String, wnamey As String, wnameykey As String
        Dim instime As DateTime, updtime As DateTime
        Dim Code As Integer

        Do While SqlRdr.Read()
            iCnt = iCnt + 1
            If (iCnt Mod 100) = 1 Then
                ProgPnl_lb_ProgData.Text = iCnt.ToString() + "/" + iMax.ToString()
                Application.DoEvents()
                If ProgPnl_Break = True Then
                    ConvGo_m27 = False
                    Exit Do
                End If
            End If
            '読出し
            KsnoCode = SqlRdr.GetSqlString(0).Value
            ' m27_line is read as a 16-bit value and widened into an Integer.
            line = SqlRdr.GetSqlInt16(1).Value
            bname = StrToZenkakuL(SqlRdr.GetSqlString(2).Value, 190)
            bnamey = StrToZenkakuL(SqlRdr.GetSqlString(3).Value, 190)
            fname = StrToZenkakuL(SqlRdr.GetSqlString(4).Value, 190)
            fnamey = StrToZenkakuL(SqlRdr.GetSqlString(5).Value, 190)
            wname = StrToZenkakuL(SqlRdr.GetSqlString(6).Value, 190)
            wnamey = StrToZenkakuL(SqlRdr.GetSqlString(7).Value, 190)
            instime = SqlRdr.GetSqlDateTime(8).Value()
            updtime = SqlRdr.GetSqlDateTime(9).Value

            ' The keys are built from the readings after StrToZenkakuL, not from the raw source
            ' text, each with 190.
            bnameykey = CnvSrchKeyL(bnamey, 190)
            fnameykey = CnvSrchKeyL(fnamey, 190)
            wnameykey = CnvSrchKeyL(wnamey, 190)

            '書き込み
            strSQL1 = "SELECT ISNULL(j23_code,0) FROM j23_book1 WHERE j23_ksno_code=@ksno"
            SqlComW = New SqlCommand(strSQL1, SqlConW)
            SqlComW.Parameters.AddWithValue("@ksno", KsnoCode)
            SqlRdr1 = SqlComW.ExecuteReader()
            If SqlRdr1.Read() Then
                Code = SqlRdr1.GetSqlInt32(0).Value()
            Else
                Code = 0
            End If
            ' The lookup reader must be closed before the INSERT below runs on the same SqlConW,
            ' because a connection with an open reader cannot run another command unless multiple
            ' active result sets are enabled.
            SqlRdr1.Close()
            SqlComW.Dispose()

            ' Code 0 means no usable j23_book1 row, and the item is skipped silently, so the
            ' target can end up with fewer rows than iMax.
            If Code > 0 Then
                strData(0) = "INSERT INTO m27_item (m27_j23_code,m27_line,m27_bname,m27_bnamey,m27_bnameykey,m27_fname,m27_fnamey,m27_fnameykey,m27_wname,m27_wnamey,m27_wnameykey,m27_instime,m27_updtime) VALUES ("
                ' Code and line are integers and go straight into the SQL text; all nine texts are
                ' parameters and the timestamps are quoted literals.
                strData(1) = Code.ToString()
                strData(2) = ","

                strData(3) = line.ToString()
                strData(4) = " ,"
                strData(5) = "@bname"
                strData(6) = ","
                strData(7) = "@bnamey"
                strData(8) = ","
                strData(9) = "@bnameykey"
                strData(10) = ","

                strData(11) = "@fname"
                strData(12) = ","
                strData(13) = "@fnamey"
                strData(14) = ","
                strData(15) = "@fnameykey"
                strData(16) = ","

                strData(17) = "@wname"
                strData(18) = ","
                strData(19) = "@wnamey"
                strData(20) = ","
                strData(21) = "@wnameykey"
                strData(22) = ",'"

                strData(23) = instime.ToString("yyyy/MM/dd HH:mm:ss")
                strData(24) = "','"
                strData(25) = updtime.ToString("yyyy/MM/dd HH:mm:ss")
                strData(26) = "')"
                strSQL1 = String.Concat(strData)

                SqlComW = New SqlCommand(strSQL1, SqlConW)
                SqlComW.Parameters.AddWithValue("@bname", bname)
                SqlComW.Parameters.AddWithValue("@bnamey", bnamey)
                SqlComW.Parameters.AddWithValue("@bnameykey", bnameykey)
                SqlComW.Parameters.AddWithValue("@fname", fname)
                SqlComW.Parameters.AddWithValue("@fnamey", fnamey)
                SqlComW.Parameters.AddWithValue("@fnameykey", fnameykey)
                SqlComW.Parameters.AddWithValue("@wname", wname)
                SqlComW.Parameters.AddWithValue("@wnamey", wnamey)
                SqlComW.Parameters.AddWithValue("@wnameykey", wnameykey)
                SqlComW.ExecuteNonQuery()
                SqlComW.Dispose()
            End If
        Loop
        SqlRdr.Close()
        SqlComR.Dispose()
    End Function
    ''' <summary>
    ''' Copies m30_collection in m30_code order. Each row's m30_m23_code is mapped through j23_book1
    ''' to a j23_code and an ISBN, price, lending, repair and loss columns are derived, and rows
    ''' without a match are skipped. Unlike ConvGo_m26 it also checks ProgPnl_Break before running
    ''' any query. After a full, uncancelled pass it fills m30_m15_code for the whole target table
    ''' from j23_book2.
    ''' </summary>
    Private Function ConvGo_m30(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlComR As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader
        Dim SqlRdr1 As SqlDataReader

        ConvGo_m30 = True

        Dim strSQL As String = ""
        Dim strSQL2 As String = ""

        ' These lookup results live outside the loop and are overwritten per row; when no
        ' j23_book1 row exists only j23_code is reset, and since that row is skipped, stale ISBN
        ' values are never written.
        Dim j23_code As Integer = 0
        Dim j23_isbn10 As String = ""
        Dim j23_isbn13 As String = ""
        Dim j23_isbn As String = ""

        Dim m30_code As String
        ' Holds the m30_m23_code column; it is both the j23_book1 lookup key and the value stored
        ' in m30_j23_ksno_code.
        Dim m30_j23_code As String 'm30_j23_ksno_code
        Dim m30_ownflg As String
        Dim m30_closeflg As String
        Dim m30_stopflg As String
        Dim m30_furnishingsflg As String
        Dim m30_taxflg As String
        Dim m30_m05_code As Integer
        Dim m30_m31_code As Integer
        Dim m30_ndc As String
        Dim m30_ndc1 As String
        Dim m30_receiveday As Date
        Dim m30_m03_code As Integer
        Dim m30_m04_code As Integer
        Dim m30_m37_code As Integer
        Dim m30_m38_code As Integer
        Dim m30_m39_code As Integer
        Dim m30_price As Integer
        Dim m30_furnishings As String
        Dim m30_pdate As String
        Dim m30_version As String
        Dim m30_another As String
        Dim m30_writermarc As String
        Dim m30_libmarc As String
        Dim m30_volmarc As String
        Dim m30_info As String
        Dim m30_status As Integer
        Dim m30_repairflg As String
        Dim m30_repairflg_move As Integer
        Dim m30_exhibitionflg As String
        Dim m30_exhibition1 As Integer
        Dim m30_exhibition2 As Integer
        Dim m30_valid As String
        Dim m30_newbookday As Date
        Dim m30_unknownflg As String
        Dim m30_unknownday As Date
        Dim m30_lossflg As Integer
        Dim m30_lossday As Date
        Dim m30_m22_code As String
        Dim m30_remove As Integer
        Dim m30_removeday As Date
        Dim m30_askmarc As String
        Dim m30_instime As DateTime
        Dim m30_updtime As DateTime

        ' Per-row value set by the status mapping below and written into m30_lendflg.
        Dim m30_lending_wk As Integer

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()
        ' A cancel already pending when this starts returns False before anything is counted or
        ' read.
        If ProgPnl_Break = True Then
            ConvGo_m30 = False
            Exit Function
        End If

        '件数取得
        Dim iMax As Integer
        Dim iCnt As Integer
        strSQL = "SELECT COUNT(*) FROM m30_collection"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()
        SqlRdr.Read()
        iMax = SqlRdr.GetSqlInt32(0).Value
        SqlRdr.Close()
        SqlComR.Dispose()

        '読込
        strSQL = "SELECT m30_code,m30_m23_code,m30_ownflg,m30_closeflg,m30_stopflg,m30_furnishingsflg,m30_taxflg,ISNULL(m30_m05_code,0),ISNULL(m30_m31_code,0),ISNULL(m30_ndc,''),ISNULL(m30_receiveday,'1799/01/01'),ISNULL(m30_m03_code,0),ISNULL(m30_m04_code,0),ISNULL(m30_m37_code,0),ISNULL(m30_price,-1),ISNULL(m30_furnishings,''),ISNULL(m30_pdate,''),ISNULL(m30_version,''),ISNULL(m30_another,''),ISNULL(m30_writermarc,''),ISNULL(m30_libmarc,''),ISNULL(m30_volmarc,''),ISNULL(m30_info,''),m30_status,m30_repairflg,m30_exhibitionflg,ISNULL(m30_exhibition1,0),ISNULL(m30_exhibition2,0),m30_valid,ISNULL(m30_newbookday,'1799/01/01'),m30_unknownflg,ISNULL(m30_unknownday,'1799/01/01'),ISNULL(m30_lossday,'1799/01/01'),ISNULL(m30_m22_code,''),ISNULL(m30_remove,-1),ISNULL(m30_removeday,'1799/01/01'),ISNULL(m30_askmarc,''),m30_instime,m30_updtime FROM m30_collection ORDER BY m30_code"
        SqlComR = New SqlCommand(strSQL, SqlConR)
        SqlRdr = SqlComR.ExecuteReader()

        Do While SqlRdr.Read()
            iCnt = iCnt + 1
            If (iCnt Mod 100) = 1 Then
                ProgPnl_lb_ProgData.Text = iCnt.ToString() + "/" + iMax.ToString()
                Application.DoEvents()
                If ProgPnl_Break = True Then
                    ConvGo_m30 = False
                    Exit Do
                End If
            End If
            '読込み
            m30_code = SqlRdr.GetSqlString(0).Value
            m30_j23_code = SqlRdr.GetSqlString(1).Value
            m30_ownflg = SqlRdr.GetSqlString(2).Value
            m30_closeflg = SqlRdr.GetSqlString(3).Value
            m30_stopflg = SqlRdr.GetSqlString(4).Value
            m30_furnishingsflg = SqlRdr.GetSqlString(5).Value
            m30_taxflg = SqlRdr.GetSqlString(6).Value
            ' Code, status and exhibition columns are read as 16-bit values and widened into
            ' Integer variables.
            m30_m05_code = SqlRdr.GetSqlInt16(7).Value
            m30_m31_code = SqlRdr.GetSqlInt16(8).Value
            m30_ndc = SqlRdr.GetSqlString(9).Value
            m30_receiveday = SqlRdr.GetSqlDateTime(10).Value
            m30_m03_code = SqlRdr.GetSqlInt16(11).Value
            m30_m04_code = SqlRdr.GetSqlInt16(12).Value
            m30_m37_code = SqlRdr.GetSqlInt16(13).Value
            m30_price = SqlRdr.GetSqlInt32(14).Value
            ' Each text column gets its own limit through StrL or StrToZenkakuL here, and several
            ' are passed again through StrToHankaku2L with another limit when bound as parameters.
            m30_furnishings = StrL(SqlRdr.GetSqlString(15).Value, 20)
            m30_pdate = StrL(SqlRdr.GetSqlString(16).Value, 10)
            m30_version = StrL(SqlRdr.GetSqlString(17).Value, 48)
            m30_another = StrToZenkakuL(SqlRdr.GetSqlString(18).Value, 4)
            m30_writermarc = StrToZenkakuL(SqlRdr.GetSqlString(19).Value, 9)
            m30_libmarc = StrToZenkakuL(SqlRdr.GetSqlString(20).Value, 9)
            m30_volmarc = StrToZenkakuL(SqlRdr.GetSqlString(21).Value, 9)
            m30_info = StrToZenkakuL(SqlRdr.GetSqlString(22).Value, 180)
            m30_status = SqlRdr.GetSqlInt16(23).Value
            m30_repairflg = SqlRdr.GetSqlString(24).Value()
            m30_exhibitionflg = SqlRdr.GetSqlString(25).Value
            m30_exhibition1 = SqlRdr.GetSqlInt16(26).Value
            m30_exhibition2 = SqlRdr.GetSqlInt16(27).Value
            m30_valid = SqlRdr.GetSqlString(28).Value
            m30_newbookday = SqlRdr.GetSqlDateTime(29).Value
            m30_unknownflg = SqlRdr.GetSqlString(30).Value
            m30_unknownday = SqlRdr.GetSqlDateTime(31).Value
            m30_lossday = SqlRdr.GetSqlDateTime(32).Value
            m30_m22_code = SqlRdr.GetSqlString(33).Value
            m30_remove = SqlRdr.GetSqlInt16(34).Value()
            m30_removeday = SqlRdr.GetSqlDateTime(35).Value
            m30_askmarc = SqlRdr.GetSqlString(36).Value
            m30_instime = SqlRdr.GetSqlDateTime(37).Value()
            m30_updtime = SqlRdr.GetSqlDateTime(38).Value

            ' The value for m30_ndc1 comes from the ndc text through StrToHankakuL with 1.
            m30_ndc1 = StrToHankakuL(m30_ndc, 1)

            'm30_pricew取得
            Dim price As Integer
            Dim pricew As Integer
            ' A negative price, which includes the -1 default for NULL, yields 0 for both pricew
            ' and price, although m30_price itself is still written as read, -1 included.
            If m30_price < 0 Then
                pricew = 0
                price = 0
            Else
                pricew = m30_price
                If m30_taxflg = "0" Then
                    ' The Double quotient is rounded when stored in the Integer: 1050 gives 1000,
                    ' and 1000 gives 952 from 952.38. Any flag other than "0" keeps the price
                    ' unchanged.
                    price = m30_price / 1.05
                Else
                    price = m30_price
                End If
            End If

            'm30_lendflg,m30_lendingflg取得
            Select Case m30_status
                Case 32
                    m30_lending_wk = 0
                    m30_repairflg_move = 0
                Case 33
                    m30_lending_wk = 0
                    m30_repairflg_move = 1
                Case 34
                    m30_lending_wk = 0
                    m30_repairflg_move = 2
                Case 99
                    m30_lending_wk = 1
                    m30_repairflg_move = 0
                Case Else
                    m30_lending_wk = 0
                    m30_repairflg_move = 0
            End Select

            'm30_lossflg取得
            If m30_lossday >= #1/1/1800# Then
                m30_lossflg = 1
            Else
                m30_lossflg = 0
            End If

            '書き込み
            strSQL2 = "SELECT ISNULL(j23_code,0),j23_isbn10,j23_isbn13 FROM j23_book1 WHERE j23_ksno_code=@ksno"
            SqlComW = New SqlCommand(strSQL2, SqlConW)
            SqlComW.Parameters.AddWithValue("@ksno", m30_j23_code)
            SqlRdr1 = SqlComW.ExecuteReader()
            If SqlRdr1.Read() Then
                j23_code = SqlRdr1.GetSqlInt32(0).Value
                j23_isbn10 = SqlRdr1.GetSqlString(1).Value
                j23_isbn13 = SqlRdr1.GetSqlString(2).Value
                ' m30_isbn_inp takes the ISBN-10 text when it is non-empty and otherwise the
                ' ISBN-13 text, which may itself be empty.
                If j23_isbn10.Length > 0 Then
                    j23_isbn = j23_isbn10
                Else
                    j23_isbn = j23_isbn13
                End If
            Else
                j23_code = 0
            End If
            SqlRdr1.Close()
            SqlComW.Dispose()

            If j23_code > 0 Then
                ' A new array is made for each written row; its 108 pieces join into one INSERT
                ' whose VALUES must follow the column list exactly, because values are matched by
                ' position.
                Dim strData(107) As String
                strData(0) = "INSERT INTO m30_collection (m30_code,m30_j23_ksno_code,m30_j23_code,m30_isbn_inp,m30_ownflg,m30_closeflg,m30_stopflg,m30_furnishingsflg,m30_taxflg,m30_m05_code,m30_m31_code,m30_ndc,m30_ndc1,m30_pricew,m30_inputday,m30_receiveday,m30_m03_code,m30_m04_code,m30_m37_code,m30_m38_code,m30_m39_code,m30_price,m30_price2,m30_furnishings,m30_pdate,m30_version,m30_another,m30_writermarc,m30_libmarc,m30_volmarc,m30_info,m30_lendflg,m30_lendingflg,m30_repairflg,m30_exhibitionflg,m30_exhibit_m05_cd,m30_exhibit_m31_cd,m30_valid,m30_newbookday,m30_unknownflg,m30_unknownday,m30_lossflg,m30_lossday,m30_m22_code,m30_remove,m30_removeday,m30_askmarc_str,m30_instime,m30_updtime) VALUES("
                strData(1) = "@code"
                strData(2) = ","
                strData(3) = "@ksno"
                strData(4) = ","
                strData(5) = j23_code.ToString()
                strData(6) = ","
                strData(7) = "@isbn_inp"
                strData(8) = ""
                strData(9) = ","
                strData(10) = "@ownflg"
                strData(11) = ","
                strData(12) = "@closeflg"
                strData(13) = ","
                strData(14) = "@stopflg"
                strData(15) = ","
                strData(16) = "@furnishingsflg"
                strData(17) = ","
                strData(18) = "@taxflg"
                strData(19) = ","
                strData(20) = m30_m05_code.ToString()
                strData(21) = ","
                strData(22) = m30_m31_code.ToString()
                strData(23) = ","
                strData(24) = "@ndc"
                strData(25) = ","
                strData(26) = "@ndc1"
                strData(27) = ","
                ' By position, pricew goes to m30_pricew and m30_instime to m30_inputday, so the
                ' input day is the source row's insert time.
                strData(28) = pricew.ToString()
                strData(29) = ",'"
                strData(30) = m30_instime.ToString("yyyy/MM/dd HH:mm:ss")
                strData(31) = "','"
                strData(32) = m30_receiveday.ToString("yyyy/MM/dd HH:mm:ss")
                strData(33) = "'"
                strData(34) = ","
                strData(35) = m30_m03_code.ToString()
                strData(36) = ","
                strData(37) = m30_m04_code.ToString()
                strData(38) = ","
                strData(39) = m30_m37_code.ToString()
                strData(40) = ","
                strData(41) = m30_m38_code.ToString()
                strData(42) = ","
                strData(43) = m30_m39_code.ToString()
                strData(44) = ","
                ' The raw m30_price fills m30_price and the derived price fills m30_price2.
                strData(45) = m30_price.ToString()
                strData(46) = ","
                strData(47) = price.ToString()
                strData(48) = ","
                strData(49) = "@furnishings"
                strData(50) = ","
                strData(51) = "@pdate"
                strData(52) = ","
                strData(53) = "@version"
                strData(54) = ","
                strData(55) = "@another"
                strData(56) = ","
                strData(57) = "@writermarc"
                strData(58) = ","
                strData(59) = "@libmarc"
                strData(60) = ","
                strData(61) = "@volmarc"
                strData(62) = ","
                strData(63) = "@info"
                strData(64) = ""
                strData(65) = ","
                ' These two positions carry the status mapping into m30_lendflg and
                ' m30_lendingflg; the repair flag text follows as a parameter.
                strData(66) = m30_lending_wk.ToString
                strData(67) = ","
                strData(68) = m30_repairflg_move.ToString
                strData(69) = ","
                strData(70) = "@repairflg"
                strData(71) = ","
                strData(72) = "@exhibitionflg"
                strData(73) = ","
                ' exhibition1 and exhibition2 land in m30_exhibit_m05_cd and m30_exhibit_m31_cd.
                strData(74) = m30_exhibition1.ToString()
                strData(75) = ","
                strData(76) = m30_exhibition2.ToString()
                strData(77) = ","
                strData(78) = "@valid"
                strData(79) = ",'"
                strData(80) = m30_newbookday.ToString("yyyy/MM/dd HH:mm:ss")
                strData(81) = "'"
                strData(82) = ","
                strData(83) = "@unknownflg"
                strData(84) = ",'"
                strData(85) = m30_unknownday.ToString("yyyy/MM/dd HH:mm:ss")
                strData(86) = "'"
                strData(87) = ","
                ' The derived loss flag sits directly before the loss day it was computed from.
                strData(88) = m30_lossflg.ToString
                strData(89) = ",'"
                strData(90) = m30_lossday.ToString("yyyy/MM/dd HH:mm:ss")
                strData(91) = "'"
                strData(92) = ","
                strData(93) = "@m22_code"
                strData(94) = ""
                strData(95) = ","
                strData(96) = m30_remove.ToString
                strData(97) = ",'"
                strData(98) = m30_removeday.ToString("yyyy/MM/dd HH:mm:ss")
                strData(99) = "'"
                strData(100) = ","
                strData(101) = "@askmarc"
                strData(102) = ""
                strData(103) = ",'"
                strData(104) = m30_instime.ToString("yyyy/MM/dd HH:mm:ss")
                strData(105) = "','"
                strData(106) = m30_updtime.ToString("yyyy/MM/dd HH:mm:ss")
                strData(107) = "')"
                strSQL2 = String.Concat(strData)

                ' Only text values are parameters; codes, prices, the derived flags and all dates
                ' are already part of the SQL text.
                SqlComW = New SqlCommand(strSQL2, SqlConW)
                SqlComW.Parameters.AddWithValue("@code", m30_code)
                SqlComW.Parameters.AddWithValue("@ksno", m30_j23_code)
                SqlComW.Parameters.AddWithValue("@isbn_inp", j23_isbn)
                SqlComW.Parameters.AddWithValue("@ownflg", m30_ownflg)
                SqlComW.Parameters.AddWithValue("@closeflg", m30_closeflg)
                SqlComW.Parameters.AddWithValue("@stopflg", m30_stopflg)
                SqlComW.Parameters.AddWithValue("@furnishingsflg", m30_furnishingsflg)
                SqlComW.Parameters.AddWithValue("@taxflg", m30_taxflg)
                ' ndc, ndc1, pdate, version, another and the three marc fields go through
                ' StrToHankaku2L with the limits shown; the other text parameters are bound as
                ' read.
                SqlComW.Parameters.AddWithValue("@ndc", StrToHankaku2L(m30_ndc, 9))
                SqlComW.Parameters.AddWithValue("@ndc1", StrToHankaku2L(m30_ndc1, 9))
                SqlComW.Parameters.AddWithValue("@furnishings", m30_furnishings)
                SqlComW.Parameters.AddWithValue("@pdate", StrToHankaku2L(m30_pdate, 10))
                SqlComW.Parameters.AddWithValue("@version", StrToHankaku2L(m30_version, 45))
                SqlComW.Parameters.AddWithValue("@another", StrToHankaku2L(m30_another, 4))
                SqlComW.Parameters.AddWithValue("@writermarc", StrToHankaku2L(m30_writermarc, 18))
                SqlComW.Parameters.AddWithValue("@libmarc", StrToHankaku2L(m30_libmarc, 18))
                SqlComW.Parameters.AddWithValue("@volmarc", StrToHankaku2L(m30_volmarc, 18))
                SqlComW.Parameters.AddWithValue("@info", m30_info)
                SqlComW.Parameters.AddWithValue("@repairflg", m30_repairflg)
                SqlComW.Parameters.AddWithValue("@exhibitionflg", m30_exhibitionflg)
                SqlComW.Parameters.AddWithValue("@valid", m30_valid)
                SqlComW.Parameters.AddWithValue("@unknownflg", m30_unknownflg)
                SqlComW.Parameters.AddWithValue("@m22_code", m30_m22_code)
                SqlComW.Parameters.AddWithValue("@askmarc", m30_askmarc)
                SqlComW.ExecuteNonQuery()
                SqlComW.Dispose()
            End If
        Loop
        ' The status text, the UPDATE text and its execution each run only when the loop ended
        ' without a cancel.
        If ConvGo_m30 = True Then
            ProgPnl_lb_ProgData.Text = "整合性チェック中"
            Application.DoEvents()
        End If
        If ConvGo_m30 = True Then
            ' This covers every row of the target m30_collection, including rows that were there
            ' before the copy. Where j23_book2 has no row for m30_j23_code, the subquery returns
            ' no row, so the column becomes NULL rather than 0.
            strSQL2 = "UPDATE m30_collection SET m30_m15_code=(SELECT ISNULL(j23_m15_code,0) FROM j23_book2 WHERE j23_code=m30_j23_code)"
        End If
        If ConvGo_m30 = True Then
            SqlComW = New SqlCommand(strSQL2, SqlConW)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        End If

        ' The source reader stays open through the UPDATE, which runs on the other connection, and
        ' is closed only here.
        SqlRdr.Close()
        SqlComR.Dispose()

    End Function
    ''' <summary>
    ''' Copies m31_bookshelf with no count, no progress counter and no cancel check, so it returns
    ''' True once every row is inserted. Both codes are spliced in as numbers, the name goes through
    ''' StrToZenkakuL with 28, and the image text is copied as read.
    ''' </summary>
    Private Function ConvGo_m31(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCom As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '読込
        Dim strSQL1 As String = "SELECT m31_m05_code,m31_code,ISNULL(m31_name,''),ISNULL(m31_image,''),m31_instime,m31_updtime FROM m31_bookshelf"
        SqlCom = New SqlCommand(strSQL1, SqlConR)
        SqlRdr = SqlCom.ExecuteReader()

        Dim New_m31_m05_code As Integer
        Dim New_m31_code As Integer
        Dim New_m31_name As String
        Dim New_m31_image As String
        Dim New_m31_instime As DateTime
        Dim New_m31_updtime As DateTime

        Dim strSQL2 As String
        Dim strData(12) As String
        Do While SqlRdr.Read()

            New_m31_m05_code = SqlRdr.GetSqlInt16(0).Value
            New_m31_code = SqlRdr.GetSqlInt16(1).Value
            New_m31_name = StrToZenkakuL(SqlRdr.GetSqlString(2).Value, 28)
            New_m31_image = SqlRdr.GetSqlString(3).Value
            New_m31_instime = SqlRdr.GetSqlDateTime(4).Value
            New_m31_updtime = SqlRdr.GetSqlDateTime(5).Value

            '書出し
            strData(0) = "INSERT INTO m31_bookshelf (m31_m05_code,m31_code,m31_name,m31_image,m31_instime,m31_updtime) VALUES ("
            strData(1) = New_m31_m05_code.ToString()
            strData(2) = ","
            strData(3) = New_m31_code.ToString()
            strData(4) = ","
            strData(5) = "@name"
            strData(6) = ","
            strData(7) = "@image"
            strData(8) = ",'"
            strData(9) = New_m31_instime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(10) = "','"
            strData(11) = New_m31_updtime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(12) = "')"
            strSQL2 = String.Concat(strData)
            SqlComW = New SqlCommand(strSQL2, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", New_m31_name)
            SqlComW.Parameters.AddWithValue("@image", New_m31_image)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        Loop
        SqlRdr.Close()
        SqlCom.Dispose()

        ConvGo_m31 = True
    End Function
    ''' <summary>
    ''' Copies m36_writerdiv, code and name only, with the name passed through StrToZenkakuL with 9.
    ''' Like ConvGo_m31 it neither counts rows nor checks for cancel, and it always returns True
    ''' when it completes.
    ''' </summary>
    Private Function ConvGo_m36(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCom As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '読込
        Dim strSQL1 As String = "SELECT m36_code,ISNULL(m36_name,'') FROM m36_writerdiv"
        SqlCom = New SqlCommand(strSQL1, SqlConR)
        SqlRdr = SqlCom.ExecuteReader()

        Dim New_m36_code As Integer
        Dim New_m36_name As String

        Dim strSQL As String
        Dim strData(4) As String
        Do While SqlRdr.Read()

            New_m36_code = SqlRdr.GetSqlInt16(0).Value
            New_m36_name = StrToZenkakuL(SqlRdr.GetSqlString(1).Value, 9)

            '書出し
            strData(0) = "INSERT INTO m36_writerdiv (m36_code,m36_name) VALUES ("
            strData(1) = New_m36_code.ToString()
            strData(2) = ","
            strData(3) = "@name"
            strData(4) = ")"
            strSQL = String.Concat(strData)
            SqlComW = New SqlCommand(strSQL, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", New_m36_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        Loop
        SqlRdr.Close()
        SqlCom.Dispose()

        ConvGo_m36 = True
    End Function
    ''' <summary>
    ''' Copies m37_present the same way as ConvGo_m36, except that it also carries the two
    ''' timestamps as quoted formatted literals.
    ''' </summary>
    Private Function ConvGo_m37(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCom As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '読込
        Dim strSQL1 As String = "SELECT m37_code,ISNULL(m37_name,''),m37_instime,m37_updtime FROM m37_present"
        SqlCom = New SqlCommand(strSQL1, SqlConR)
        SqlRdr = SqlCom.ExecuteReader()

        Dim New_m37_code As Integer
        Dim New_m37_name As String
        Dim New_m37_instime As DateTime
        Dim New_m37_updtime As DateTime

        Dim strSQL As String
        Dim strData(8) As String
        Do While SqlRdr.Read()

            New_m37_code = SqlRdr.GetSqlInt16(0).Value
            New_m37_name = StrToZenkakuL(SqlRdr.GetSqlString(1).Value, 9)
            New_m37_instime = SqlRdr.GetSqlDateTime(2).Value
            New_m37_updtime = SqlRdr.GetSqlDateTime(3).Value

            '書出し
            strData(0) = "INSERT INTO m37_present (m37_code,m37_name,m37_instime,m37_updtime) VALUES ("
            strData(1) = New_m37_code.ToString()
            strData(2) = ","
            strData(3) = "@name"
            strData(4) = ",'"
            strData(5) = New_m37_instime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(6) = "','"
            strData(7) = New_m37_updtime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(8) = "')"
            strSQL = String.Concat(strData)
            SqlComW = New SqlCommand(strSQL, SqlConW)
            SqlComW.Parameters.AddWithValue("@name", New_m37_name)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        Loop
        SqlRdr.Close()
        SqlCom.Dispose()

        ConvGo_m37 = True
    End Function
    ''' <summary>
    ''' Copies m38_label in m38_code order. Every column is a number or a timestamp, so each INSERT
    ''' is built only from formatted values with no parameters. It has no progress counter or cancel
    ''' check and always returns True when it completes.
    ''' </summary>
    Private Function ConvGo_m38(ByRef SqlConR As SqlConnection, ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCom As SqlCommand
        Dim SqlComW As SqlCommand
        Dim SqlRdr As SqlDataReader

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        '読込
        Dim strSQL1 As String = "SELECT m38_code,m38_1factorleft,m38_1stop,m38_1factorright,m38_2factorleft,m38_2stop,m38_2factorright,m38_3factorleft,m38_3stop,m38_3factorright,m38_step,m38_instime,m38_updtime FROM m38_label ORDER BY m38_code"
        SqlCom = New SqlCommand(strSQL1, SqlConR)
        SqlRdr = SqlCom.ExecuteReader()

        Dim New_m38_code As Integer
        Dim New_m38_1factorleft As Integer
        Dim New_m38_1stop As Integer
        Dim New_m38_1factorright As Integer
        Dim New_m38_2factorleft As Integer
        Dim New_m38_2stop As Integer
        Dim New_m38_2factorright As Integer
        Dim New_m38_3factorleft As Integer
        Dim New_m38_3stop As Integer
        Dim New_m38_3factorright As Integer
        Dim New_m38_step As Integer
        Dim New_m38_instime As DateTime
        Dim New_m38_updtime As DateTime

        Dim strSQL As String
        Dim strData(26) As String
        Do While SqlRdr.Read()

            ' All eleven numeric columns are read as 16-bit values without ISNULL, so a NULL in
            ' any of them throws here.
            New_m38_code = SqlRdr.GetSqlInt16(0).Value
            New_m38_1factorleft = SqlRdr.GetSqlInt16(1).Value
            New_m38_1stop = SqlRdr.GetSqlInt16(2).Value
            New_m38_1factorright = SqlRdr.GetSqlInt16(3).Value

            New_m38_2factorleft = SqlRdr.GetSqlInt16(4).Value
            New_m38_2stop = SqlRdr.GetSqlInt16(5).Value
            New_m38_2factorright = SqlRdr.GetSqlInt16(6).Value

            New_m38_3factorleft = SqlRdr.GetSqlInt16(7).Value
            New_m38_3stop = SqlRdr.GetSqlInt16(8).Value
            New_m38_3factorright = SqlRdr.GetSqlInt16(9).Value
            New_m38_step = SqlRdr.GetSqlInt16(10).Value

            New_m38_instime = SqlRdr.GetSqlDateTime(11).Value
            New_m38_updtime = SqlRdr.GetSqlDateTime(12).Value

            '書出し
            strData(0) = "INSERT INTO m38_label (m38_code,m38_1factorleft,m38_1stop,m38_1factorright,m38_2factorleft,m38_2stop,m38_2factorright,m38_3factorleft,m38_3stop,m38_3factorright,m38_step,m38_instime,m38_updtime) VALUES("
            strData(1) = New_m38_code.ToString()
            strData(2) = ","
            strData(3) = New_m38_1factorleft.ToString()
            strData(4) = ","
            strData(5) = New_m38_1stop.ToString()
            strData(6) = ","
            strData(7) = New_m38_1factorright.ToString()
            strData(8) = ","
            strData(9) = New_m38_2factorleft.ToString()
            strData(10) = ","
            strData(11) = New_m38_2stop.ToString()
            strData(12) = ","
            strData(13) = New_m38_2factorright.ToString()
            strData(14) = ","
            strData(15) = New_m38_3factorleft.ToString()
            strData(16) = ","
            strData(17) = New_m38_3stop.ToString()
            strData(18) = ","
            strData(19) = New_m38_3factorright.ToString()
            strData(20) = ","
            strData(21) = New_m38_step.ToString()
            strData(22) = ",'"
            strData(23) = New_m38_instime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(24) = "','"
            strData(25) = New_m38_updtime.ToString("yyyy/MM/dd HH:mm:ss")
            strData(26) = "')"
            ' The 27 pieces give values in the same order as the column list in strData(0), with
            ' the two timestamps quoted.
            strSQL = String.Concat(strData)
            SqlComW = New SqlCommand(strSQL, SqlConW)
            SqlComW.ExecuteNonQuery()
            SqlComW.Dispose()
        Loop
        SqlRdr.Close()
        SqlCom.Dispose()

        ConvGo_m38 = True
    End Function

End Class

' Builds a classification statistics report over a date range and shows it as an Excel preview.
' The report button first rewrites working columns of m30_collection on the server: media code,
' the one-character class key m30_ndc1w and the working price m30_pricew. print_Touke1 then runs
' four grouped queries on that key, filtered by the combo box choices, and writes one row per
' class plus a total row through XlsReportCtrlWrk. The preparation has to come first because the
' report groups on m30_ndc1w and sums m30_pricew. The constructor loads the selector lists and
' sets both dates to today.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports VBReport.XlsReportCtrl.XlsReportCtrl


Public Class Sys400_10

    Dim SvFilePath As String = GetUserDataPath()
    ''' <summary>
    ''' Folder holding the template book Prnt_1_Fn; OutputXlsPath is where the filled copy Prnt_1_Xl
    ''' is saved.
    ''' </summary>
    Dim InputXlsPath As String = GetXlsDataPath()
    Dim OutputXlsPath As String = GetUserDataPath()

    Const Prnt_1_Fn As String = "list191.xls" 'xlsフォーム
    Const Prnt_1_Sh As String = "list191" 'xlsシート
    Const Prnt_1_Xl As String = "Xls191.xls" 'xlsブックコピー先

    'm03ー財源コード
    Dim xx_bf_m03_code() As Integer
    Dim xx_bf_m03_name() As String
    Dim xx_bf_m03_presentflag() As Integer

    'm04ー寄贈
    Dim xx_bf_m04_code() As Integer
    Dim xx_bf_m04_name() As String

    'm05ーコード
    Dim xx_bf_m05_code() As Integer
    Dim xx_bf_m05_name() As String

    'm15-media
    Dim xx_bf_m15_code() As Integer
    Dim xx_bf_m15_name() As String
    Dim xx_bf_m15_NMAX As Integer = 0

    'm31ー配架場所コード
    Dim xx_bf_m31_code() As Integer
    Dim xx_bf_m31_name() As String

    'm37ー寄贈コード
    Dim xx_bf_m37_code() As Integer
    Dim xx_bf_m37_name() As String

    ''' <summary>
    ''' Fills four of the selectors; cb1_m31_code is filled later, from
    ''' cb1_m05_code_SelectedIndexChanged, because its list depends on the m05 choice.
    ''' </summary>
    Private Sub Setup_Selector_BunruiToukei()
        SetupSelect_m15_code(cb1_m15_code)
        SetupSelect_m03_code(cb1_m03_code)
        SetupSelect_m05_code(cb1_m05_code)
        SetupSelect_m04_m37_code(cb1_m04_code_m37_code)
    End Sub
    Dim InitFin As Boolean = False
    ''' <summary>
    ''' Calls the four Read_ routines on one open connection and closes it before filling the
    ''' selectors. The date pickers start at today, so the default range is a single day.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Read_m15_media(SQL_Con)
        Read_m03_code(SQL_Con)
        Read_m05_code_m31_code(SQL_Con)
        Read_m04_code_m37_code(SQL_Con)
        SQL_Con.Close()
        SQL_Con.Dispose()

        Setup_Selector_BunruiToukei()

        l1_DateTimeS.Value = Today
        l1_DateTimeE.Value = Today

        InitFin = True
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しはデザイナで必要です。
        InitializeComponent()

        Init2()

    End Sub

    Private Sub print_Touke1(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim nn0, nn1 As Integer
        Dim s2, s3 As String
        Dim i0, i1 As Integer
        ' Every per-class array runs 0..40. The mapping string used below yields positions 0..38
        ' at most, so slots 39 and 40 stay zero.
        Dim xx_Max_Category As Integer = 40
        Dim mm0, mm1, mm2, mm3, mm4, mm5 As Integer
        Dim nn6 As Integer
        Dim nn7, nn10 As Integer
        Dim nn11, nn12, nn13 As Long
        Dim nn16 As Long
        Dim nn17 As Integer
        Dim Reader As SqlDataReader
        Dim sSql As String

        Dim aa_X_code(xx_Max_Category) As String
        Dim aa_X_name(xx_Max_Category) As String
        Dim aa1(xx_Max_Category) As Integer
        Dim aa2(xx_Max_Category) As Long
        Dim aa3(xx_Max_Category) As Integer
        Dim aa4(xx_Max_Category) As Long

        Dim aa5(xx_Max_Category) As Integer
        Dim aa7(xx_Max_Category) As Integer
        Dim aa6(xx_Max_Category) As Long
        Dim aa8(xx_Max_Category) As Long

        Dim aa9(xx_Max_Category) As Integer
        Dim aa12(xx_Max_Category) As Integer


        Dim ssDateS, ssDateE As String
        Dim S_KEY As String
        Dim sa2 As String

        For i0 = 0 To xx_Max_Category
            aa_X_code(i0) = ""
            aa_X_name(i0) = ""
            aa1(i0) = 0
            aa5(i0) = 0
            aa7(i0) = 0
            aa3(i0) = 0
            aa9(i0) = 0
            aa2(i0) = 0
            aa6(i0) = 0
            aa8(i0) = 0
            aa4(i0) = 0
            aa12(i0) = 0
        Next

        sSql = "SELECT UPPER(m07_code),m07_name" &
        " FROM m07_ndcbig"
        SQL_Com = New SqlClient.SqlCommand(sSql, SQL_Con)
        Reader = SQL_Com.ExecuteReader
        Do While Reader.Read
            ' InStr returns a 1-based position used as the class slot: "0"→1, "9"→10, "A"→11,
            ' "Z"→36, "{"→37, "}"→38. A code not found there gives 0.
            sa2 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ{}"
            i1 = InStr(sa2, Reader.GetSqlString(0).Value)
            aa_X_code(i1) = Reader.GetSqlString(0).Value
            aa_X_name(i1) = Reader.GetSqlString(1).Value
        Loop
        Reader.Close()
        SQL_Com.Dispose()


        ' The same filter text is appended after each of the four WHERE clauses below. A selector
        ' at index 0, or with nothing selected (-1), adds no condition.
        S_KEY = ""
        If cb1_m03_code.SelectedIndex > 0 Then S_KEY &= " AND m30_m03_code=" & CStr(Get_m03_code(cb1_m03_code.Text)) & " "
        If cb1_m04_code_m37_code.SelectedIndex > 0 Then
            If IsSelected_m04_code(cb1_m04_code_m37_code) Then
                S_KEY &= " AND m30_m04_code=" & CStr(Get_m04_code(cb1_m04_code_m37_code.Text)) & " "
            Else
                S_KEY &= " AND m30_m37_code=" & CStr(Get_m37_code(cb1_m04_code_m37_code.Text)) & " "
            End If
        End If
        If cb1_m05_code.SelectedIndex > 0 Then S_KEY &= " AND m30_m05_code=" & CStr(Get_m05_code(cb1_m05_code.Text)) & " "
        ' The location code is looked up with both the m05 text and the m31 text, since the m31
        ' list is rebuilt for each m05 choice.
        If cb1_m31_code.SelectedIndex > 0 Then S_KEY &= " AND m30_m31_code=" & CStr(Get_m31_code(cb1_m05_code.Text, cb1_m31_code.Text)) & " "
        If cb1_m15_code.SelectedIndex > 0 Then S_KEY &= " AND m30_m15_code=" & CStr(Get_m15_code(cb1_m15_code.Text)) & " "

        ' Start is midnight and end is 23:59:59, so both days are inclusive. The values are
        ' embedded as text literals in the SQL.
        ssDateS = l1_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00")
        ssDateE = l1_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59")


        ' Each query returns, per class key, the row count and the price sum. The sum is cast to
        ' BIGINT so the total is not limited to int range.
        sSql = "SELECT m30_ndc1w,COUNT(m30_price),SUM(CAST(m30_pricew AS BIGINT))" &
        " FROM m30_collection"
        s2 = " GROUP BY m30_ndc1w "

        '# 1) 期間前受入 かつ(除籍前 または(同日 または 期間内除籍))
        '# 2) 期間内受入
        '# 3) 期間内除籍
        '得られる値は、期首在庫、期中増加、期中減少、期末在庫の関係
        '期中増加 = (2)
        '期中減少 = (3)
        '期末在庫 = (1) + (2) - (3)

        '期首在庫= (1):期間前受入かつ(除籍前または(同日 または 期間内除籍))
        s3 = " WHERE m30_ownflg = 0 AND m30_valid=0 AND m30_receiveday<'" & ssDateS & "' " &
                        "AND ( ( m30_remove<0 )" &
                        "OR    ( m30_remove>=0 AND m30_removeday>='" & ssDateS & "' ) )"
        ' Opening stock: received before the start day and either not removed (m30_remove<0) or
        ' removed on or after the start day. An item removed on the start day therefore counts
        ' here and also in the decrease query.
        SQL_Com = New SqlClient.SqlCommand(sSql & s3 & S_KEY & s2, SQL_Con)
        Reader = SQL_Com.ExecuteReader
        Do While Reader.Read
            sa2 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ{}"
            i1 = InStr(sa2, Reader.GetSqlString(0).Value)
            aa1(i1) = Reader.GetSqlInt32(1).Value
            aa2(i1) = Reader.GetSqlInt64(2).Value
        Loop
        Reader.Close()
        SQL_Com.Dispose()


        '期中増加= (2)期間内受入
        s3 = " WHERE m30_ownflg = 0 AND m30_valid=0 AND '" & ssDateS & "'<=m30_receiveday AND m30_receiveday<='" & ssDateE & "' "
        ' Increase: received between the start and end bounds, inclusive.
        SQL_Com = New SqlClient.SqlCommand(sSql & s3 & S_KEY & s2, SQL_Con)
        Reader = SQL_Com.ExecuteReader
        Do While Reader.Read
            sa2 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ{}"
            i1 = InStr(sa2, Reader.GetSqlString(0).Value)
            aa5(i1) = Reader.GetSqlInt32(1).Value
            aa6(i1) = Reader.GetSqlInt64(2).Value
        Loop
        Reader.Close()
        SQL_Com.Dispose()

        '期中減少= (3)期間内除籍
        s3 = " WHERE m30_ownflg = 0 AND m30_valid=0 AND m30_remove>=0 AND '" & ssDateS & "'<=m30_removeday AND m30_removeday<='" & ssDateE & "' "
        ' Decrease: only rows with m30_remove>=0 whose removal day falls within the range.
        SQL_Com = New SqlClient.SqlCommand(sSql & s3 & S_KEY & s2, SQL_Con)
        Reader = SQL_Com.ExecuteReader
        Do While Reader.Read
            sa2 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ{}"
            i1 = InStr(sa2, Reader.GetSqlString(0).Value)
            aa7(i1) = Reader.GetSqlInt32(1).Value
            aa8(i1) = Reader.GetSqlInt64(2).Value
        Loop
        Reader.Close()
        SQL_Com.Dispose()

        '期末在庫= (1) + (2) - (3)
        s3 = " WHERE m30_ownflg = 0 AND m30_valid=0 AND m30_receiveday<='" & ssDateE & "' " &
                        "AND ( ( m30_remove<0 )" &
                        "OR    ( m30_remove>=0 AND m30_removeday>'" & ssDateE & "' ) )"
        ' Closing stock is queried directly rather than computed: received by the end day and
        ' either not removed or removed after it.
        SQL_Com = New SqlClient.SqlCommand(sSql & s3 & S_KEY & s2, SQL_Con)
        Reader = SQL_Com.ExecuteReader
        Do While Reader.Read
            sa2 = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ{}"
            i1 = InStr(sa2, Reader.GetSqlString(0).Value)
            aa3(i1) = Reader.GetSqlInt32(1).Value
            aa4(i1) = Reader.GetSqlInt64(2).Value
        Loop
        Reader.Close()
        SQL_Com.Dispose()


        ' Opens the template and begins output on its list sheet; rows are placed later with
        ' Pos(column, row).
        XlsReportCtrlWrk.FileName = InputXlsPath & Prnt_1_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(Prnt_1_Sh, "1")

        nn1 = 0
        nn0 = 0
        mm1 = 0
        mm2 = 0
        mm0 = 0
        nn6 = 0
        mm3 = 0
        mm5 = 0
        mm4 = 0
        nn10 = 0
        ' Sums every slot, including slot 0, into the totals. mm2 and mm5 keep the slot with the
        ' largest opening and closing count; the strict > keeps the earliest slot on ties.
        For i0 = 0 To xx_Max_Category
            mm0 += aa1(i0)
            If (aa1(i0) > mm1) Then
                mm2 = i0
                mm1 = aa1(i0)
            End If
            nn17 += aa5(i0)
            nn7 += aa7(i0)
            mm4 += aa3(i0)
            If (aa3(i0) > mm3) Then
                mm5 = i0
                mm3 = aa3(i0)
            End If
            nn11 += aa2(i0)
            nn16 += aa6(i0)
            nn13 += aa8(i0)
            nn12 += aa4(i0)
        Next
        nn6 = 0
        nn10 = 0
        ' Shares in thousandths. Every slot except the largest is rounded half-up, and the largest
        ' takes the rest so the shares add up to exactly 1000. Example counts 1,1,1: total 3, two
        ' slots get Fix(333.33+0.5)=333, and the first one gets 1000-666=334. When the total is 0
        ' all shares stay 0.
        If (mm0 > 0) Then
            For i0 = 0 To xx_Max_Category
                If (i0 <> mm2) Then
                    aa9(i0) = Fix(1000 * aa1(i0) / mm0 + 0.5)
                    nn6 = nn6 + aa9(i0)
                End If
            Next
            aa9(mm2) = 1000 - nn6
        End If
        If (mm4 > 0) Then
            For i0 = 0 To xx_Max_Category
                If (i0 <> mm5) Then
                    aa12(i0) = Fix(1000 * aa3(i0) / mm4 + 0.5)
                    nn10 = nn10 + aa12(i0)
                End If
            Next
            aa12(mm5) = 1000 - nn10
        End If
        ' Starts at 1, so slot 0 is never printed as a row. A class is printed only when one of
        ' its four counts is non-zero.
        For i0 = 1 To xx_Max_Category
            If ((aa1(i0) > 0) Or (aa5(i0) > 0) Or (aa7(i0) > 0) Or (aa3(i0) > 0)) Then

                print_BunruiToukei_NewPage(nn0, nn1, 21, l1_DateTimeS.Value, l1_DateTimeE.Value)
                ' Slots 37 and 38 print an empty code but still show any name read from
                ' m07_ndcbig.
                If (aa_X_code(i0) = "{") Or (aa_X_code(i0) = "}") Then
                    XlsReportCtrlWrk.Pos(0, 7 + nn1).Value = ""
                Else
                    XlsReportCtrlWrk.Pos(0, 7 + nn1).Value = aa_X_code(i0)
                End If
                XlsReportCtrlWrk.Pos(1, 7 + nn1).Value = aa_X_name(i0)
                XlsReportCtrlWrk.Pos(2, 7 + nn1).Value = aa1(i0)
                ' Thousandths written as a fraction, e.g. 334 → 0.334.
                XlsReportCtrlWrk.Pos(3, 7 + nn1).Value = aa9(i0) / 1000
                XlsReportCtrlWrk.Pos(4, 7 + nn1).Value = aa2(i0)
                XlsReportCtrlWrk.Pos(5, 7 + nn1).Value = aa5(i0)
                XlsReportCtrlWrk.Pos(6, 7 + nn1).Value = aa6(i0)
                XlsReportCtrlWrk.Pos(7, 7 + nn1).Value = aa7(i0)
                XlsReportCtrlWrk.Pos(8, 7 + nn1).Value = aa8(i0)
                XlsReportCtrlWrk.Pos(9, 7 + nn1).Value = aa3(i0)
                XlsReportCtrlWrk.Pos(10, 7 + nn1).Value = aa12(i0) / 1000
                XlsReportCtrlWrk.Pos(11, 7 + nn1).Value = aa4(i0)

            End If
        Next
        ' This extra call starts a page when no row was printed and moves to a fresh page when the
        ' last page is full. The total then always goes to row 27, the last body row.
        print_BunruiToukei_NewPage(nn0, nn1, 21, l1_DateTimeS.Value, l1_DateTimeE.Value)
        nn1 = 20
        XlsReportCtrlWrk.Pos(0, 7 + nn1, 1, 7 + nn1).Attr.Joint = True
        XlsReportCtrlWrk.Pos(0, 7 + nn1, 1, 7 + nn1).Attr.PosHorz = VBReport.XlsReportCtrl.xlPosHorz.xlHorz_中央
        XlsReportCtrlWrk.Pos(0, 7 + nn1, 1, 7 + nn1).Value = "合計"
        XlsReportCtrlWrk.Pos(2, 7 + nn1).Value = mm0
        ' Both share columns of the total row are fixed at 1.0, even when the counts are zero.
        XlsReportCtrlWrk.Pos(3, 7 + nn1).Value = 1.0
        XlsReportCtrlWrk.Pos(4, 7 + nn1).Value = nn11
        XlsReportCtrlWrk.Pos(5, 7 + nn1).Value = nn17
        XlsReportCtrlWrk.Pos(6, 7 + nn1).Value = nn16
        XlsReportCtrlWrk.Pos(7, 7 + nn1).Value = nn7
        XlsReportCtrlWrk.Pos(8, 7 + nn1).Value = nn13
        XlsReportCtrlWrk.Pos(9, 7 + nn1).Value = mm4
        XlsReportCtrlWrk.Pos(10, 7 + nn1).Value = 1.0
        XlsReportCtrlWrk.Pos(11, 7 + nn1).Value = nn12
        XlsReportCtrlWrk.Page.End()
        '出力オプション
        '画面表示モード
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlZoom_全体表示
        '画面表示ウィンドウの状態
        XlsReportCtrlWrk.Option.ViewWindowState = System.Windows.Forms.FormWindowState.Maximized
        '処理中のダイアログを表示しない
        XlsReportCtrlWrk.Option.ProgressDialog = False
        '保存ファイル名 
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath & Prnt_1_Xl
        'プレビュー
        '画面タイトル
        XlsReportCtrlWrk.Option.ViewCaption = "分類別統計一覧"
        '非表示のエクセルを表示しない
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True
        ' Shows the preview using the options set above; the book is saved under the SaveName.
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    ''' <summary>
    ''' Counts each row before it is written. A page starts on the first call, or when nRow reaches
    ''' PgSize. With PgSize 21, nRow runs 0..20, so rows 7..27 hold 21 lines per page. Cnt&gt;1
    ''' moves to the next page before Start. Header cells are filled only when a page starts; an
    ''' empty selector shows "全て".
    ''' </summary>
    Private Sub print_BunruiToukei_NewPage(ByRef Cnt%, ByRef nRow%, ByVal PgSize%, ByVal DateTimeS As Date, ByVal DateTimeE As Date)
        Cnt += 1
        nRow += 1
        If (Cnt = 1 And nRow = 1) Or nRow >= PgSize Then
            If Cnt > 1 Then
                XlsReportCtrlWrk.Page.Next(True)
            End If
            XlsReportCtrlWrk.Page.Start(1)
            nRow = 0
            XlsReportCtrlWrk.Cell("**購入期間").Value = DateTimeS.ToString("yyyy/MM/dd") & "～" &
                                                        DateTimeE.ToString("yyyy/MM/dd")
            Dim s1 As String
            Dim s2 As String
            Dim s3 As String

            If cb1_m03_code.Text.Length < 1 Then
                s3 = "全て"
            Else
                s3 = cb1_m03_code.Text
            End If
            If cb1_m04_code_m37_code.Text.Length < 1 Then
                s3 &= "／全て"
            Else
                s3 &= "／" & cb1_m04_code_m37_code.Text
            End If
            XlsReportCtrlWrk.Cell("**財源").Value = s3

            If cb1_m05_code.Text.Length < 1 Then
                s1 = "全て"
            Else
                s1 = cb1_m05_code.Text
            End If
            If cb1_m31_code.Text.Length < 1 Then
                s1 &= "／全て"
            Else
                s1 &= "／" & cb1_m31_code.Text
            End If
            XlsReportCtrlWrk.Cell("**所蔵場所").Value = s1

            If cb1_m15_code.Text.Length < 1 Then
                s2 = "全て"
            Else
                s2 = cb1_m15_code.Text
            End If
            XlsReportCtrlWrk.Cell("**メディア区分").Value = s2
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the location list for the chosen m05 entry.
    ''' </summary>
    Private Sub cb1_m05_code_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_m05_code.SelectedIndexChanged
        SetupSelect_m31_code(cb1_m05_code, cb1_m31_code)
    End Sub
    ''' <summary>
    ''' Rewrites m30_ndc1 on the server from m30_ndc and the check boxes. The first character of
    ''' m30_ndc1 becomes the class key in make_m30_ndc1w.
    ''' </summary>
    Private Sub make_m30_ndc1(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim Sql As String
        Dim Cmd As SqlClient.SqlCommand

        'm30_m15_code
        Sql = "UPDATE m30_collection " &
              " SET       m30_m15_code=ISNULL((SELECT j23_m15_code FROM j23_book2 WHERE j23_code=m30_j23_code),0) " &
              " WHERE Not(m30_m15_code=ISNULL((SELECT j23_m15_code FROM j23_book2 WHERE j23_code=m30_j23_code),0))"
        ' Copies the media code from j23_book2, or 0 when no row matches. Only rows whose value
        ' differs are updated.
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()

        '全作成作業
        Sql = "UPDATE m30_collection" &
        " SET m30_ndc1=UPPER( m30_ndc ) " &
        " WHERE Not( m30_ndc1=m30_ndc ) " &
        " AND ( LEFT(m30_another,1) <> 'E' AND LEFT(m30_another,1) <> 'e' )" &
        " AND ( LEFT(m30_another,1) <> 'K' AND LEFT(m30_another,1) <> 'k' )"
        ' Rows whose m30_another starts with E or K are left out here; the two steps below handle
        ' them.
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()

        'ＥＫは別置記号
        If cb1_CountE.Checked Then
            ' With the E box checked, prefixing 'E' puts these items under class E. Otherwise they
            ' keep the class of their own m30_ndc.
            Sql = "UPDATE m30_collection" &
            " SET m30_ndc1='E'+m30_ndc" &
            " WHERE Not( m30_ndc1='E'+m30_ndc )" &
            " AND ( LEFT(m30_another,1)= 'E' Or LEFT(m30_another,1) = 'e' )"
        Else
            Sql = "UPDATE m30_collection" &
            " SET m30_ndc1=m30_ndc" &
            " WHERE Not( m30_ndc1=m30_ndc )" &
            " AND ( LEFT(m30_another,1)= 'E' Or LEFT(m30_another,1) = 'e' )"
        End If
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()

        ' Same rule for items marked with K.
        If cb1_CountK.Checked Then
            Sql = "UPDATE m30_collection" &
            " SET m30_ndc1='K'+m30_ndc" &
            " WHERE Not( m30_ndc1='K'+m30_ndc )" &
            " AND ( LEFT(m30_another,1)= 'K' Or LEFT(m30_another,1) = 'k' )"
        Else
            Sql = "UPDATE m30_collection" &
            " SET m30_ndc1=m30_ndc" &
            " WHERE Not( m30_ndc1=m30_ndc )" &
            " AND ( LEFT(m30_another,1)= 'K' Or LEFT(m30_another,1) = 'k' )"
        End If
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()

        ' Unless "count all" is checked, any m30_ndc1 not starting with a digit becomes '~'. That
        ' includes E/K-prefixed values, so the E and K boxes only change the result when this box
        ' is checked.
        If Not cb1_CountAll.Checked Then
            Sql = "UPDATE m30_collection SET m30_ndc1 ='~'" &
            " WHERE Not(m30_ndc1='~')" &
            " AND m30_ndc1 LIKE '[^0-9]%'"
            Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
            Cmd.ExecuteNonQuery()
            Cmd.Dispose()
        End If

    End Sub

    Private Sub make_m30_ndc1w(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim Sql As String
        Dim Cmd As SqlClient.SqlCommand

        ' The key is the first character of m30_ndc1. For example, '~' stays '~' here, then
        ' becomes '{' in the next step.
        Sql = "UPDATE m30_collection" &
              " SET m30_ndc1w=LEFT(m30_ndc1, 1)" &
              " WHERE m30_ndc1w<>LEFT(m30_ndc1, 1) "
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        ' Keys that are not a digit or an uppercase letter become '{', which sorts into slot 37 of
        ' the report.
        Sql = "UPDATE m30_collection SET m30_ndc1w='{' WHERE m30_j23_code > 0 AND m30_ndc1w NOT IN ('0','1','2','3','4','5','6','7','8','9','A','B','C','D','E','F','G','H','I','J','K','L','M','N','O','P','Q','R','S','T','U','V','W','X','Y','Z')"
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        ' Runs after the '{' step, so every row with m30_j23_code<=0 ends up as '}' (slot 38)
        ' whatever its class.
        Sql = "UPDATE m30_collection SET m30_ndc1w='}' WHERE m30_j23_code <= 0"
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
        ' Negative prices are not copied, so those rows keep their previous m30_pricew, which is
        ' what the report sums.
        Sql = "UPDATE m30_collection SET m30_pricew=m30_price WHERE m30_price>= 0 AND m30_pricew<>m30_price"
        Cmd = New SqlClient.SqlCommand(Sql, SQL_Con)
        Cmd.ExecuteNonQuery()
        Cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Both preparation steps must run, in this order, before print_Touke1, on the same connection.
    ''' The form is disabled only while the report is built; Finally re-enables it and closes the
    ''' connection even if the report fails.
    ''' </summary>
    Private Sub bt1_Toukei1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_Toukei1.Click
        Dim s1 As String = ""
        Dim SQL_Con As New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Con.Open()
        Try
        make_m30_ndc1(SQL_Con)
        make_m30_ndc1w(SQL_Con)
        Me.Enabled = False
            print_Touke1(SQL_Con)
        Finally
            Me.Enabled = True
            SQL_Con.Close()
            SQL_Con.Dispose()
        End Try
        Return
    End Sub
    ''' <summary>
    ''' Disposes the form, closing it.
    ''' </summary>
    Private Sub Sys410Menu08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sys410Menu08.Click
        Me.Dispose()
    End Sub

End Class

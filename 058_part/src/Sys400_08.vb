' Lists users ranked by a lend-count value for a chosen date range, grade and class, and prints
' each listed user's lending record to a spreadsheet preview. Init2 opens a connection, loads the
' grade and class lookups, builds the label grid and does a first read. After that, every date,
' grade, class, sort and refresh-button event goes through RefreshDataList1_DispPage, which calls
' ReadDispData1 and then DataList1_DispPage. ReadDispData1 fills the parallel 1-based d1_ arrays.
' The page display, the print routine and the file-output dialog all read those arrays. Printing
' also uses the frame image names chosen through GetpatdBase.
Option Strict Off
Option Explicit On 
Imports JboxV5R2_Base.JboxV5R2_ConfigIO
Imports JboxV5R2_Lib.JboxV5R2_Lib
Imports JboxV5R2_Book.JboxV5R2_Book
Imports JboxV5R2_BookDetail.JboxV5R2_BookDetail
Imports JboxV5R2_SelectBook.JboxV5R2_SelectBook

Public Class Sys400_08
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後に初期化を追加します。
        Init2()
    End Sub

#Region "WakuImageFileData"

    ''' <summary>
    ''' Folder for frame images. GetpatdBase accepts a picked frame only when its folder string
    ''' equals this path exactly.
    ''' </summary>
    Dim FrameImageDataPath As String = JboxV5R2_Lib.GetFrameDataPath_001()
    Dim Waku_path As String = FrameImageDataPath
    ''' <summary>
    ''' Waku_name1 is the header frame file and Waku_name2 the matching footer file, or empty if no
    ''' footer exists. Both stay empty until a frame is accepted, and printing then draws no frame
    ''' images.
    ''' </summary>
    Dim Waku_name1 As String = ""
    Dim Waku_name2 As String = ""

    '印刷・枠カスタマイズ
    Private InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath()
    ''' <summary>
    ''' The preview report is saved here under List_A4_Xl. The template is read from InputXlsPath
    ''' under List_A4_Fn, starting on sheet List_A4_Sh.
    ''' </summary>
    Private OutputXlsPath As String = JboxV5R2_Lib.GetUserDataPath()

    '印刷・FileName/SheetName/XlsName
    Private Const List_A4_Fn As String = "list330.xls"
    Private Const List_A4_Sh As String = "list330"
    Private Const List_A4_Xl As String = "Xls330.xls"

#End Region

#Region "入力チェック"
    Private TabPageCnt(,) As Integer

    ''' <summary>
    ''' Every grid label is reset to this background whenever its row is cleared.
    ''' </summary>
    Private BackColor_Normal As Color = Color.White
    Private BackColor_Error As Color = Color.LightPink

#End Region

#Region "コントロールのサイズ調整"

#End Region

#Region "DataListの確定表示(ヘッダ)"

    ''' <summary>
    ''' Count-range texts as last applied. The TextChanged handlers compare the live text boxes
    ''' against these to decide whether the refresh button is enabled.
    ''' </summary>
    Private i1_CountS_w As String = ""
    Private i1_CountE_w As String = ""

#End Region

#Region "貸出記録一覧表示(グリッド表示)１ページ毎に取得"

    'DataListの表示件数設定
    Private Const DataListMax1 As Integer = 25
    ''' <summary>
    ''' Arrays declared with DataListMax1 have indices 0 to 25, but only 1 to 25 are used.
    ''' MakeDispList1Area fills them with one label per column for each visible row.
    ''' </summary>
    Private lst1_m01_code(DataListMax1) As Label
    Private lst1_m02_code(DataListMax1) As Label
    Private lst1_m22_number(DataListMax1) As Label
    Private lst1_m22_code(DataListMax1) As Label
    Private lst1_m22_name(DataListMax1) As Label
    Private lst1_lend(DataListMax1) As Label

    '上記テーブルの表示/更新
    Private Const DataCountMax1 As Integer = 16000

    ''' <summary>
    ''' DataCountN1 is the number of loaded rows and also the last used 1-based index. DataDispD1 is
    ''' the zero-based offset of the first shown row, so grid row i shows record DataDispD1 + i.
    ''' </summary>
    Private DataCountN1 As Integer = 0
    Private DataDispD1 As Integer = 0
    ''' <summary>
    ''' Parallel arrays indexed 1..DataCountN1, refilled on every read. Rows beyond DataCountMax1
    ''' are read from the database but dropped.
    ''' </summary>
    Private d1_m01_code(DataCountMax1) As Integer
    Private d1_m02_code(DataCountMax1) As Integer
    Private d1_m22_number(DataCountMax1) As Integer
    Private d1_m22_code(DataCountMax1) As String
    Private d1_m22_name(DataCountMax1) As String
    Private d1_lend(DataCountMax1) As Long

    ''' <summary>
    ''' Holds the text of the last ranking query built by ReadDispData1.
    ''' </summary>
    Private PrintSQL_1 As String = ""

    '配列に対してデータの設定/表示
    Private Sub ReadDispData1(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Cmd As String

        Dim i1_CountEi As Integer
        Dim i1_CountSi As Integer
        Dim i1_CountE2 As String
        Dim i1_CountS2 As String

        ' Dates are passed without a time part. Only the print query adds whole-day time bounds.
        i1_CountS2 = l1_DateTimeS.Value.ToString("yyyy/MM/dd")
        i1_CountE2 = l1_DateTimeE.Value.ToString("yyyy/MM/dd")

        ' The combo text is mapped to a code. A grade or class filter is added to the query only
        ' when its code is greater than zero.
        Dim myI1_m01_code As Integer = code_m01_name(cb1_grade.Text)
        Dim myI1_m02_code As Integer = code_m02_name(cb1_class.Text)

        JboxV5R2_Book.BookUserMakeRanking( _
                            SQL_Con, _
                            i1_CountS2, _
                            i1_CountE2, _
                            0, _
                            " ", _
                            myI1_m01_code, _
                            myI1_m02_code)
        '表示データＳＱＬ
        i1_CountSi = CvIMEv1.StrToInteger(i1_CountS.Text)
        ' An empty upper bound means no practical limit. For example, lower 3 and a blank upper
        ' box give 3<=w02w_rank1_value AND w02w_rank1_value<=99999.
        If i1_CountE.Text.Length = 0 Then
            i1_CountEi = &H1869F    '99999
        Else
            i1_CountEi = CvIMEv1.StrToInteger(i1_CountE.Text)
        End If

        ' Both bounds are integers formatted into the SQL text, so only numeric values reach the
        ' query.
        SQL_Cmd = _
            "SELECT " + _
            "w02w_rank1_1," + _
            "w02w_rank1_2," + _
            "w02w_rank1_3," + _
            "w02w_m01_code," + _
            "w02w_m02_code," + _
            "w02w_number," + _
            "w02w_sex," + _
            "w02w_code," + _
            "w02w_name," + _
            "w02w_rank1_value," + _
            "w02w_rank2_value" + _
            " FROM w02w_user_ranking" + _
            " WHERE " & i1_CountSi.ToString & "<=w02w_rank1_value" + _
            " AND w02w_rank1_value<=" & i1_CountEi.ToString
        If myI1_m01_code > 0 Then
            SQL_Cmd = SQL_Cmd + " AND w02w_m01_code=" + myI1_m01_code.ToString
        End If
        If myI1_m02_code > 0 Then
            SQL_Cmd = SQL_Cmd + " AND w02w_m02_code=" + myI1_m02_code.ToString
        End If
        ' When checked, rows sort by grade, then class, then count descending within each class.
        ' Otherwise they sort by count descending across everyone.
        If cb1_Order_YCN.Checked Then
            SQL_Cmd = SQL_Cmd + " ORDER BY w02w_m01_code,w02w_m02_code,w02w_rank1_value DESC"
        Else
            SQL_Cmd = SQL_Cmd + " ORDER BY w02w_rank1_value DESC"
        End If
        SQL_Com = New SqlClient.SqlCommand(SQL_Cmd, SQL_Con)

        Dim SQL_DR As SqlClient.SqlDataReader

        SQL_DR = SQL_Com.ExecuteReader()

        'データの読込み
        DataCountN1 = 0

        ' Only reader columns 3, 4, 5, 7, 8 and 9 are copied. The typed getters need matching
        ' column types: smallint for the codes and number, and bigint for rank1_value. Otherwise
        ' they throw InvalidCastException.
        While SQL_DR.Read()
            ' The loop keeps reading after the cap so the reader is drained before Close.
            If DataCountN1 < DataCountMax1 Then
                DataCountN1 = DataCountN1 + 1
                d1_m01_code(DataCountN1) = SQL_DR.GetSqlInt16(3).Value
                d1_m02_code(DataCountN1) = SQL_DR.GetSqlInt16(4).Value
                d1_m22_number(DataCountN1) = SQL_DR.GetSqlInt16(5).Value
                d1_m22_code(DataCountN1) = SQL_DR.GetSqlString(7).Value
                d1_m22_name(DataCountN1) = SQL_DR.GetSqlString(8).Value
                d1_lend(DataCountN1) = SQL_DR.GetSqlInt64(9).Value
            End If
        End While
        SQL_DR.Close()
        SQL_Com.Dispose()

        PrintSQL_1 = SQL_Cmd
        'VScroll,DispListを初期化
        DataDispD1 = 0
        DispDataList1()

    End Sub

    ''' <summary>
    ''' Sets up the scrollbar and shows the page at offset zero.
    ''' </summary>
    Private Sub DispDataList1()
        DataDispD1 = 0
        ' The scrollbar appears only when there are more rows than visible slots. With Maximum =
        ' N-1 and LargeChange = 25, the highest reachable Value is N-25. For example, N = 40 gives
        ' values 0 to 15, so the last page shows rows 16 to 40 exactly.
        If DataCountN1 > DataListMax1 Then
            VScrlBar_DataList1.Visible = True
            VScrlBar_DataList1.SmallChange = 1
            VScrlBar_DataList1.LargeChange = DataListMax1
            VScrlBar_DataList1.Minimum = 0
            VScrlBar_DataList1.Maximum = DataCountN1 - 1
            VScrlBar_DataList1.Value = DataDispD1
        Else
            VScrlBar_DataList1.Visible = False
        End If
        DataList1_DispPage()
    End Sub

    'データリストの更新
    Private Sub DataList1_DispPage()
        Dim i As Integer
        Dim t As Integer


        For i = 1 To DataListMax1
            ' For example, DataDispD1 = 15 and i = 25 gives t = 40.
            t = DataDispD1 + i
            DataList1_Clear1(i)
            If t <= DataCountN1 Then
                lst1_m01_code(i).Text = Get_m01_name(d1_m01_code(t))
                ' Class names get the 組 suffix and user numbers the 番 suffix. Grade and class
                ' names come from the lookups loaded in Init2.
                lst1_m02_code(i).Text = Get_m02_name(d1_m02_code(t)) + "組"
                lst1_m22_number(i).Text = d1_m22_number(t).ToString() + "番"
                lst1_m22_code(i).Text = d1_m22_code(t)
                lst1_m22_name(i).Text = d1_m22_name(t)
                lst1_lend(i).Text = d1_lend(t).ToString
            End If
        Next
    End Sub

    'データリスト１行クリア
    Private Sub DataList1_Clear1(ByVal i As Integer)
        lst1_m01_code(i).Text = ""
        lst1_m01_code(i).BackColor = BackColor_Normal

        lst1_m02_code(i).Text = ""
        lst1_m02_code(i).BackColor = BackColor_Normal

        lst1_m22_number(i).Text = ""
        lst1_m22_number(i).BackColor = BackColor_Normal

        lst1_m22_code(i).Text = ""
        lst1_m22_code(i).BackColor = BackColor_Normal

        lst1_m22_name(i).Text = ""
        lst1_m22_name(i).BackColor = BackColor_Normal

        lst1_lend(i).Text = ""
        lst1_lend(i).BackColor = BackColor_Normal

    End Sub
    '上の表を１件のデータリストで再現
    '利用者（児童・生徒）コード
    '利用者（児童・生徒）名
    Private Sub MakeDispList1Area()

        Dim lbl As Label
        Dim w_x As Integer
        Dim w_y As Integer
        Dim i As Integer
        For i = 1 To DataListMax1
            w_x = 1
            w_y = 1 + (l1_m01_code.Height + 1) * (i - 1)
            lbl = New Label
            lst1_m01_code(i) = lbl
            lbl.Size = l1_m01_code.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_m01_code.Width
            '
            lbl = New Label
            lst1_m02_code(i) = lbl
            lbl.Size = l1_m02_code.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_m02_code.Width
            '
            lbl = New Label
            lst1_m22_number(i) = lbl
            lbl.Size = l1_m22_number.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_m22_number.Width
            '
            lbl = New Label
            lst1_m22_code(i) = lbl
            lbl.Size = l1_m22_code.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_m22_code.Width
            '
            lbl = New Label
            lst1_m22_name(i) = lbl
            lbl.Size = l1_m22_name.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_m22_name.Width
            '
            lbl = New Label
            lst1_lend(i) = lbl
            lbl.Size = l1_lend.Size
            lbl.Location = New Point(w_x, w_y)
            lbl.BackColor = BackColor_Normal
            pnl_DataList1.Controls.Add(lbl)
            w_x = w_x + 1 + l1_lend.Width
        Next
        ' The panel is sized to end one pixel below the last row, and the scrollbar is matched to
        ' the panel's height.
        pnl_DataList1.Height = lst1_m01_code(DataListMax1).Location.Y + lst1_m01_code(DataListMax1).Height + 1
        VScrlBar_DataList1.Height = pnl_DataList1.Height
    End Sub

#End Region

#Region "対象者セレクター"

    ''' <summary>
    ''' A grade change rebuilds the class choices for that grade and then reloads. During startup
    ''' the reload does nothing because InitFin is still False.
    ''' </summary>
    Private Sub cb1_grade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_grade.SelectedIndexChanged
        SetupSelect_m02_class(cb1_grade, cb1_class)
        RefreshDataList1_DispPage()
    End Sub

    ''' <summary>
    ''' Runs at the end of Init2, after the first read. That first read therefore uses whatever text
    ''' the combos held at that point.
    ''' </summary>
    Private Sub Setup_Selector1()
        SetupSelect_m01_grade(cb1_grade)
    End Sub

#End Region

#Region "DataList1スクロールバー"

    ''' <summary>
    ''' Re-entrancy guard, so a scroll event raised while handling one is ignored.
    ''' </summary>
    Private VScrlBar_DataList1Active As Boolean = False

    Private Sub VScrlBar_DataList1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrlBar_DataList1.Scroll
        If VScrlBar_DataList1Active = False Then
            VScrlBar_DataList1Active = True
            ' VB Select Case does not fall through, so the empty branches ignore those event
            ' types. Only EndScroll moves the page, which means a drag updates the grid once on
            ' release.
            Select Case e.Type
                Case Windows.Forms.ScrollEventType.LargeDecrement
                Case Windows.Forms.ScrollEventType.LargeIncrement
                Case Windows.Forms.ScrollEventType.SmallDecrement
                Case Windows.Forms.ScrollEventType.SmallIncrement
                Case Windows.Forms.ScrollEventType.ThumbPosition
                Case Windows.Forms.ScrollEventType.EndScroll
                    DataDispD1 = VScrlBar_DataList1.Value
                    DataList1_DispPage()
            End Select
            VScrlBar_DataList1Active = False
        End If
    End Sub

#End Region

#Region "初期化"

    ''' <summary>
    ''' Startup order: lookups, grid labels, dates, count snapshot, first read, then selectors.
    ''' Lastly InitFin is set, which enables the refresh and print paths.
    ''' </summary>
    Private Sub Init2()
        Dim SQL_Conn As SqlClient.SqlConnection

        '利用者のパットイメージ表示
        PatDtNone.Location = New Point(0, 0)
        PatDtNone.Size = PatDt.Size
        PatDtNone.BackColor = PatDt.BackColor

        SQL_Conn = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Conn.Open()

        '学年・クラスのセレクター設定
        JboxV5R2_Lib.Read_m01_grade(SQL_Conn)
        JboxV5R2_Lib.Read_m02_class(SQL_Conn)
        JboxV5R2_Lib.Read_m22_user_Count(SQL_Conn)    'combo_box

        '表示データ作成
        MakeDispList1Area()

        '開始日設定
        l1_DateTimeS.Value = Today
        l1_DateTimeE.Value = Today

        '表示データの先頭位置設定
        i1_CountS_w = i1_CountS.Text
        i1_CountE_w = i1_CountE.Text

        'フラグ設定とデータの読込み・表示
        '初期化時の単純リフレッシュの例
        ReadDispData1(SQL_Conn)
        DataList1_DispPage()

        SQL_Conn.Close()
        SQL_Conn.Dispose()

        Setup_Selector1()

        InitFin = True

    End Sub

#End Region

#Region "貸出状況リスト印刷"

    ''' <summary>
    ''' Builds one report covering every loaded user (all DataCountN1 rows, not only the visible
    ''' page). For each user it counts that user's valid lends in the date range and then writes
    ''' them in lend-time order, 20 per page. Each page gets a header, the optional frame images,
    ''' the name and a page label. Finally it saves and shows a preview.
    ''' </summary>
    Private Sub PrintLendListGo(ByRef SQL_Con As SqlClient.SqlConnection)
        Dim SQL_Com As SqlClient.SqlCommand
        Dim SQL_Cmd As String
        Dim Si As Integer
        Dim FSi As Single
        Dim i1_CountS2 As String
        Dim i1_CountE2 As String
        Dim PdH As Image
        Dim PdF As Image
        Dim OutFileName As String
        Dim OutSheetName As String
        Dim OutXlsName As String
        Dim OutU As Integer
        Dim OutD As Integer
        Dim OutC As Integer
        Dim OutL As Integer
        Dim ImgX As Integer
        Dim ImgW As Integer
        Dim ImgH As Integer
        Dim ImgS As Integer
        Dim ImgX_f As Integer
        Dim ImgW_f As Integer
        Dim ImgH_f As Integer
        Dim ImgS_f As Integer
        Dim PrintLenW As Single
        Dim PageCount As Integer

        '用紙枠
        ImgX = 168
        ImgW = 187
        ImgH = 240
        ImgS = 28
        ImgX_f = 168
        ImgW_f = 187
        ImgH_f = 240
        ImgS_f = 14
        PrintLenW = 0.85
        FSi = 3.0

        OutFileName = List_A4_Fn
        OutSheetName = List_A4_Sh
        OutXlsName = List_A4_Xl
        PrintLenW = 1
        FSi = 4.2
        ' OutC is the number of records per page. Each record takes two sheet rows (offset OutL *
        ' 2).
        OutC = 20

        ' Reading the file into a MemoryStream first means the Image does not keep the file on
        ' disk open. An empty name or a missing file leaves the image as Nothing, and that frame
        ' is skipped.
        If Waku_name1 <> "" AndAlso System.IO.File.Exists(Waku_path + Waku_name1) Then
            PdH = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Waku_path + Waku_name1)))
        Else
            PdH = Nothing
        End If
        If Waku_name2 <> "" AndAlso System.IO.File.Exists(Waku_path + Waku_name2) Then
            PdF = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Waku_path + Waku_name2)))
        Else
            PdF = Nothing
        End If

        XlsReportCtrlWrk.FileName = InputXlsPath + OutFileName
        XlsReportCtrlWrk.Start.File()

        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(OutSheetName, "1") '初期表示シート名を指定

        ' The time parts make the range cover whole days, from 00:00:00 of the start date to
        ' 23:59:59 of the end date.
        i1_CountS2 = l1_DateTimeS.Value.ToString("yyyy/MM/dd 00:00:00")
        i1_CountE2 = l1_DateTimeE.Value.ToString("yyyy/MM/dd 23:59:59")
        ' OutU counts records written across all users. The first page is started without
        ' Page.Next, and every later page calls Page.Next first.
        OutU = 0
        For OutD = 1 To DataCountN1

            SQL_Cmd = _
                "SELECT COUNT(d01_code)" + _
                "FROM d01_lend " + _
                "WHERE d01_valid=0 and d01_m22_code=@m22_code " + _
                "AND @lendS<=d01_lendday AND @lendE>=d01_lendday"

            SQL_Com = New SqlClient.SqlCommand(SQL_Cmd, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@m22_code", d1_m22_code(OutD))
            SQL_Com.Parameters.AddWithValue("@lendS", i1_CountS2)
            SQL_Com.Parameters.AddWithValue("@lendE", i1_CountE2)
            Dim SQL_DR As SqlClient.SqlDataReader

            SQL_DR = SQL_Com.ExecuteReader()
            Dim rcount As SqlTypes.SqlInt32
            SQL_DR.Read()
            rcount = SQL_DR.GetSqlInt32(0)
            Dim MaxCount As Integer = rcount.Value
            SQL_DR.Close()
            SQL_Com.Dispose()

            'データループの最大値計算
            Si = (MaxCount + 19) \ 20

            'データループ１件目
            SQL_Cmd = _
                "SELECT " + _
                "d01_code," + _
                "d01_lenddaytime," + _
                "d01_m30_code," + _
                "ISNULL((SELECT m01_name        FROM m01_grade      WHERE m01_code=d01_m01_code),'')," + _
                "ISNULL((SELECT j23_rname       FROM j23_book1      WHERE j23_code=d01_j23_code),'')," + _
                "ISNULL((SELECT j23_cnote       FROM j23_book1      WHERE j23_code=d01_j23_code),'')," + _
                "ISNULL((SELECT j23_writerlist  FROM j23_book6      WHERE j23_code=d01_j23_code),'')," + _
                "ISNULL((SELECT m30_askmarc_str FROM m30_collection WHERE m30_code=d01_m30_code),'')" + _
                "FROM d01_lend " + _
                "WHERE d01_valid=0 and d01_m22_code=@m22_code " + _
                "AND @lendS<=d01_lendday AND @lendE>=d01_lendday " + _
                "ORDER BY d01_lenddaytime"
            SQL_Com = New SqlClient.SqlCommand(SQL_Cmd, SQL_Con)
            SQL_Com.Parameters.AddWithValue("@m22_code", d1_m22_code(OutD))
            SQL_Com.Parameters.AddWithValue("@lendS", i1_CountS2)
            SQL_Com.Parameters.AddWithValue("@lendE", i1_CountE2)
            SQL_DR = SQL_Com.ExecuteReader()
            OutL = 0
            PageCount = 0
            Dim HeadSW As Boolean = True
            ' HeadSW is True for the first record and again after every full page, so each new
            ' page gets its header before its first record.
            While SQL_DR.Read()
                '印刷ページ終了
                If HeadSW Then
                    PageCount = PageCount + 1
                    If OutU > 0 Then
                        XlsReportCtrlWrk.Page.Next(True)
                    End If
                    XlsReportCtrlWrk.Page.Start(1, 52)

                    ' When the holding-number option is off, the cell at the given offset from the
                    ' 蔵書番号 placeholder is blanked. The per-row holding numbers are also skipped
                    ' below.
                    If cb_With_m30_code.Checked = False Then
                        XlsReportCtrlWrk.Cell("**蔵書番号", 0, -2).Value = ""
                    End If

                    XlsReportCtrlWrk.Cell("**貸出期間").Value = l1_DateTimeS.Value.ToString("yyyy/MM/dd") + "　～　" + l1_DateTimeE.Value.ToString("yyyy/MM/dd")

                    '枠イメージ
                    If IsNothing(PdH) = False Then XlsReportCtrlWrk.Cell("A1").Canvas.Draw(PdH, 0, 0, ImgW, ImgS)
                    If IsNothing(PdF) = False Then XlsReportCtrlWrk.Cell("A50").Canvas.Draw(PdF, 0, 0, ImgW_f, ImgS_f)

                    XlsReportCtrlWrk.Cell("**氏名").Value = d1_m22_name(OutD)
                    ' Page label such as "( 2 / 3 頁 )", from PageCount against Si.
                    XlsReportCtrlWrk.Cell("**合計").Value = "( " + PageCount.ToString + " / " + Si.ToString + " 頁 )"

                    HeadSW = False
                End If

                ' Columns 3 to 7 are wrapped in ISNULL and always hold a string. Columns 1 and 2
                ' are not wrapped, so they must be non-null, because .Value on a null SqlDateTime
                ' or SqlString throws.
                Dim s_lenddaytime As SqlTypes.SqlDateTime
                Dim d01_lenddaytime As DateTime
                s_lenddaytime = SQL_DR.GetSqlDateTime(1) : d01_lenddaytime = s_lenddaytime.Value

                Dim s_m30_code As SqlTypes.SqlString
                Dim d01_m30_code As String
                s_m30_code = SQL_DR.GetSqlString(2) : d01_m30_code = s_m30_code.Value

                Dim m01_name As String
                Dim s_m01_name As SqlTypes.SqlString
                s_m01_name = SQL_DR.GetSqlString(3) : m01_name = s_m01_name.Value

                Dim j23_rname As String
                Dim s_j23_rname As SqlTypes.SqlString
                s_j23_rname = SQL_DR.GetSqlString(4) : j23_rname = s_j23_rname.Value

                Dim j23_cnote As String
                Dim s_j23_cnote As SqlTypes.SqlString
                s_j23_cnote = SQL_DR.GetSqlString(5) : j23_cnote = s_j23_cnote.Value

                Dim j23_writerlist As String
                Dim s_j23_writerlist As SqlTypes.SqlString
                s_j23_writerlist = SQL_DR.GetSqlString(6) : j23_writerlist = s_j23_writerlist.Value

                Dim m30_askmarc_str As String
                Dim s_m30_askmarc_str As SqlTypes.SqlString
                s_m30_askmarc_str = SQL_DR.GetSqlString(7) : m30_askmarc_str = s_m30_askmarc_str.Value

                '先頭からの書込みセル
                XlsReportCtrlWrk.Cell("**学年", 0, OutL * 2).Value = m01_name + " "
                XlsReportCtrlWrk.Cell("**貸出日", 0, OutL * 2).Value = d01_lenddaytime.ToString("yyyy/MM/dd") + " "
                XlsReportCtrlWrk.Cell("**書名　巻次", 0, OutL * 2).Value = j23_rname + " "
                XlsReportCtrlWrk.Cell("**各巻書名　・　独立著作", 0, OutL * 2).Value = j23_cnote + " "
                XlsReportCtrlWrk.Cell("**著者名", 0, OutL * 2).Value = j23_writerlist + " "
                XlsReportCtrlWrk.Cell("**請求記号", 0, OutL * 2).Value = m30_askmarc_str + " "

                If cb_With_m30_code.Checked = True Then
                    XlsReportCtrlWrk.Cell("**蔵書番号", 0, OutL * 2).Value = d01_m30_code + " "
                End If
                OutL = OutL + 1
                OutU = OutU + 1
                ' After 20 records the next record opens a new page and OutL restarts at the first
                ' row offset.
                If OutL >= OutC Then
                    HeadSW = True
                    OutL = 0
                End If
            End While
            ' The total is written only when at least one page was started for this user, so it
            ' lands on that user's last page.
            If PageCount > 0 Then
                XlsReportCtrlWrk.Cell("**合計冊数").Value = "合計 " + MaxCount.ToString + "冊"
            End If

            SQL_DR.Close()
            SQL_Com.Dispose()
        Next
        ' The pages are closed once, after all users. The save path and viewer options are set
        ' before Out.PreView, and the frame images are disposed after the preview call.
        XlsReportCtrlWrk.Page.End()
        XlsReportCtrlWrk.Option.SaveName = OutputXlsPath + OutXlsName
        XlsReportCtrlWrk.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlManualZoom '拡大率を手動設定モード
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized '最大化モードで起動
        XlsReportCtrlWrk.Option.ProgressDialog = False                     'プログレスダイアログを表示しない
        XlsReportCtrlWrk.Option.ViewCaption = "貸出記録"                      '表示専用イーエクセルのキャプション設定
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True                    '表示イーエクセルの最小化可能
        XlsReportCtrlWrk.Out.PreView()
        If IsNothing(PdH) = False Then PdH.Dispose()
        If IsNothing(PdF) = False Then PdF.Dispose()

    End Sub

#End Region

#Region "リフレッシュ表示更新"

    ''' <summary>
    ''' InitFin blocks refreshes and printing until Init2 finishes. bt_job1_executing is True while
    ''' a reload or print runs.
    ''' </summary>
    Private InitFin As Boolean = False
    Private bt_job1_executing As Boolean = False

    ''' <summary>
    ''' Reloads and redraws using a fresh connection opened per call. The control is disabled and a
    ''' wait cursor is shown while the reload runs.
    ''' </summary>
    Private Sub RefreshDataList1_DispPage()
        Dim SQL_Conn As SqlClient.SqlConnection = Nothing
        Dim OldCursor As Cursor

        If InitFin = False Then Exit Sub

        Me.Enabled = False
        OldCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        SQL_Conn = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Conn.Open()

        bt_job1_executing = True

        ReadDispData1(SQL_Conn)
        DataList1_DispPage()

        bt_job1_executing = False

        SQL_Conn.Close()
        SQL_Conn.Dispose()
        Me.Enabled = True
        Cursor.Current = OldCursor

    End Sub

#End Region

#Region "開始日/終了日"

    ''' <summary>
    ''' The CloseUp handlers do nothing. Each ValueChanged reruns the ranking and the query, so
    ''' every date change triggers a full reload.
    ''' </summary>
    Private Sub l1_DateTimeS_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l1_DateTimeS.CloseUp
    End Sub

    Private Sub l1_DateTimeS_ValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l1_DateTimeS.ValueChanged
        RefreshDataList1_DispPage()
    End Sub

    Private Sub l1_DateTimeE_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l1_DateTimeE.CloseUp
    End Sub

    Private Sub l1_DateTimeE_ValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles l1_DateTimeE.ValueChanged
        RefreshDataList1_DispPage()
    End Sub

#End Region

#Region "大分類・中分類セレクター"

    Private Sub cb1_class_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_class.SelectedIndexChanged
        RefreshDataList1_DispPage()
    End Sub

#End Region

#Region "年組番順に表示"

    Private Sub cb1_Order_YCN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb1_Order_YCN.CheckedChanged
        RefreshDataList1_DispPage()
    End Sub

#End Region

#Region "貸出数 i1_coutL"

    ''' <summary>
    ''' The refresh button is enabled only while either count box differs from the last applied
    ''' text. Typing a value and then restoring it disables the button again.
    ''' </summary>
    Private Sub i1_CountS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i1_CountS.TextChanged
        If i1_CountS_w = i1_CountS.Text AndAlso i1_CountE_w = i1_CountE.Text Then
            bt1_refresh.Enabled = False
        Else
            bt1_refresh.Enabled = True
        End If
    End Sub

    Private Sub i1_CountE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles i1_CountE.TextChanged
        If i1_CountS_w = i1_CountS.Text AndAlso i1_CountE_w = i1_CountE.Text Then
            bt1_refresh.Enabled = False
        Else
            bt1_refresh.Enabled = True
        End If
    End Sub

#End Region

#Region "表示件数設定～リフレッシュ"

    ''' <summary>
    ''' The count boxes take effect only through this button. It records their texts as applied,
    ''' disables itself and reloads.
    ''' </summary>
    Private Sub bt1_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt1_refresh.Click
        '                            'データの先頭を再設定
        i1_CountS_w = i1_CountS.Text
        '                            'データの先頭を再設定
        i1_CountE_w = i1_CountE.Text
        '                            'リフレッシュボタンを使用不可にする
        bt1_refresh.Enabled = False
        'データの再表示・データリストの表示更新
        RefreshDataList1_DispPage()
    End Sub

#End Region

#Region "枠なし画像表示"

    '利用者パット画イメージ表示
    Private Sub DispPatImage(ByVal FileName1 As String, ByVal FileName2 As String)
        PatDtNone.Visible = True
        DispPatImage2(FileName1, PatDt_h)
        DispPatImage2(FileName2, PatDt_f)
    End Sub

    '利用者パット画イメージ表示
    Private Sub DispPatImage2(ByVal FileName As String, ByVal LblImg As Label)
        If System.IO.File.Exists(FileName) Then
            Try
                Dim Img As Image
                Img = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(FileName)))
                LblImg.BackgroundImage = Img.GetThumbnailImage(LblImg.Width, LblImg.Height, New Image.GetThumbnailImageAbort(AddressOf GetThumbnailImageAbort), IntPtr.Zero)
                Img.Dispose()
                PatDtNone.Visible = False
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Abort callback required by GetThumbnailImage. It always returns False, so thumbnail creation
    ''' is never aborted.
    ''' </summary>
    Private Function GetThumbnailImageAbort() As Boolean
        Return False
    End Function
    '枠カスタマイズ
    Private Function GetpatdBase() As Integer
        Dim OldCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim OpForm As CvSelectWakutop
        OpForm = New CvSelectWakutop("読書履歴枠選択", Me.BackColor, FrameImageDataPath, "画像をダブルクリックして選んでください。")
        'OpenFileDialogBoxの表示
        OpForm.ShowDialog()

        GetpatdBase = 0

        If OpForm.SelectName.Length > 0 Then
            If FrameImageDataPath = OpForm.SelecPath Then
                Waku_path = OpForm.SelecPath
                Waku_name1 = OpForm.SelectName
                Waku_name2 = System.Text.RegularExpressions.Regex.Replace(Waku_name1, "_h.gif$", "_f.gif", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If System.IO.File.Exists(Waku_path + Waku_name2) = False Then
                    Waku_name2 = ""
                End If
                GetpatdBase = 2
            Else
                GetpatdBase = 1
            End If
        End If
        OpForm.Dispose()

        If GetpatdBase = 1 Then
            MsgBox("指定ディレクトリ以外のデータは利用できません。")
        End If

        Return GetpatdBase

    End Function
    '枠選択イベント
    Private Sub bt_SelImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SelImage.Click
        ' Only an accepted pick (code 2) updates the name label and the preview.
        If GetpatdBase() <> 2 Then Exit Sub
        l1_wakudata.Text = Waku_name1
        DispPatImage(Waku_path + Waku_name1, Waku_path + Waku_name2)
    End Sub

#End Region

#Region "終了キー"

    ''' <summary>
    ''' Disposing the control also removes it from its parent's controls.
    ''' </summary>
    Private Sub Sys408Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys408Menu08.Click

        Me.Dispose()

    End Sub

#End Region

#Region "貸出情報印刷 A4"

    ''' <summary>
    ''' The Finally block re-enables the control and closes the connection even if printing throws.
    ''' </summary>
    Private Sub bt_RankUserList_Click( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs) _
                Handles bt_RankUserList.Click
        Dim SQL_Conn As SqlClient.SqlConnection
        If InitFin = False Then Exit Sub

        SQL_Conn = New SqlClient.SqlConnection(DB_Sql_Cons)
        SQL_Conn.Open()

        bt_job1_executing = True
        Me.Enabled = False

        Try
            PrintLendListGo(SQL_Conn)
        Finally
            Me.Enabled = True
            bt_job1_executing = False
            SQL_Conn.Close()
            SQL_Conn.Dispose()
        End Try

    End Sub

#End Region

#Region "ファイル作成"

    ''' <summary>
    ''' Passes the whole user-code array, whose slots 1..DataCountN1 are filled, together with the
    ''' row count and both dates to the output dialog. The dialog is disposed after it closes.
    ''' </summary>
    Private Sub bt_RankUserFileOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_RankUserFileOut.Click

        Dim MyCtrl As New Sys400_08_FileOutput(d1_m22_code, DataCountN1, l1_DateTimeS.Value, l1_DateTimeE.Value)
        MyCtrl.ShowDialog()
        MyCtrl.Dispose()

    End Sub

#End Region

End Class

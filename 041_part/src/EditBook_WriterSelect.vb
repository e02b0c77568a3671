' Lets the user pick an author by typing a search key and clicking one row of matches.
' ReadDispData2 runs a UNION query over m25_writer and m24_bookwriter and copies up to 8000
' name/reading pairs into the 1-based arrays d_name and d_namey. DataList_DispPage then shows a
' 12-row window of those arrays, starting at DataDispD, in label pairs that MakeDispListarea
' creates at run time; the scroll bar moves that window. Clicking a filled row writes its pair
' into the two TextBoxes given to the constructor and closes the form. The labels must exist
' before any data is displayed, so init2 builds them before the first read.
Imports System.Data.SqlTypes
Imports System.Drawing
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports JboxV5R2_ConfigIO
Imports CvIMEv1

''' <summary>
''' Only the two-TextBox constructor builds the rows, stores the target boxes and loads data; the
''' Boolean overload just creates the designer controls.
''' </summary>
Public Class EditBook_WriterSelect
    ' -----------------------------------------------------
    ' -----------------------------------------------------
    ' PLAN 
    ' SQL= m25_writerからデータの読込み 検索キーは必須入力
    '      m24_bookwriter にない著者を検索で，新規著者として登録したく場合。
    ' -----------------------------------------------------
    ' -----------------------------------------------------


#Region "ListBox(Label表示) Functon"

    ''' <summary>
    ''' The label arrays hold DataListMax + 1 slots; only indices 1 to 12 are used, and slot 0 stays
    ''' empty.
    ''' </summary>
    Private Const DataListMax As Integer = 12 ' 初期12行
    Friend lst_Name(DataListMax) As Label
    Friend lst_Namey(DataListMax) As Label

    Private BackColor_Normal As Color = Color.White
    Private BackColor_Disable As Color = SystemColors.InactiveBorder

    ''' <summary>
    ''' Data slots run from 1 to DataCountN, and DataCountN never exceeds this cap.
    ''' </summary>
    Private Const DataCountMax As Integer = 8000
    Private DataCountN As Integer = 0
    ''' <summary>
    ''' Zero-based offset of the page: visible row wn1 shows data index DataDispD + wn1.
    ''' </summary>
    Private DataDispD As Integer = 0    ' Display先頭データ p

    Private d_name(DataCountMax) As String ' Data
    Private d_namey(DataCountMax) As String ' Data
    ''' <summary>
    ''' Re-entry guard for the scroll handler.
    ''' </summary>
    Private VScrlBar_DataListtActive As Boolean = False

    ''' <summary>
    ''' A new search always starts at the first page; the offset and the scroll value are reset
    ''' before redrawing so that rows 1 to 12 appear.
    ''' </summary>
    Private Sub ReadDispData(ByRef SQL_Con As SqlConnection)
        '  データコンボボックス用

        ' 初期表示v--------------v
        ReadDispData2(SQL_Con)
        DataDispD = 0
        VScrlBar_DataList.Value = 0
        DispDataList()

    End Sub

    ''' <summary>
    ''' Refreshes the data but keeps DataDispD, so the same page stays in view.
    ''' </summary>
    Private Sub RereadDispData(ByRef SQL_Con As SqlConnection)
        '  データコンボボックス用

        ' 再表示（先頭行を変更しない
        ReadDispData2(SQL_Con)
        DispDataList()

    End Sub

    ''' <summary>
    ''' An empty search box skips the query and sets the count to 0, which clears every row on the
    ''' next redraw.
    ''' </summary>
    Private Sub ReadDispData2(ByRef SQL_Con As SqlConnection)

        '  データコンボボックス用

        ' 検索キーから入力した文字列から ワイルドカード「%」を付加して 該当処理を行います。
        ' 英字でなく日本語などの場合，（チャット検索は別に準備する必要がある。
        If i_SearchWriter.Text.Length > 0 Then
            Dim SQL_cmd As SqlCommand
            Dim SQL_Reader As SqlDataReader
            Dim SearchKey As String = i_SearchWriter.Text
            Dim SearchKey2 As String = CvIMEv1.CnvSrchKey(SearchKey)

            Dim SqlStatement As String

            Dim SQL_Value As SqlTypes.SqlString

            ' 初期表示v--------------v
            ' SQLデータ行の読込み

            SqlStatement = "(SELECT m25_name,m25_namey " &
                            "FROM m25_writer " &
                            "WHERE (m25_name LIKE @SearchKey) " &
                            "OR (m25_namey LIKE @SearchKey))" &
                            "UNION" &
                            "( SELECT DISTINCT m24_m25_name,m24_m25_namey " &
                                "FROM m24_bookwriter " &
                                "WHERE  " &
                                "(m24_m25_namekey LIKE @SearchKey2) " &
                                "OR (m24_m25_nameykey LIKE @SearchKey2) )" &
                                "ORDER BY m25_namey" 'シンプル一覧付

            SQL_cmd = New SqlCommand(SqlStatement, SQL_Con)
            SQL_cmd.Parameters.AddWithValue("@SearchKey", "%" & SearchKey & "%")
            SQL_cmd.Parameters.AddWithValue("@SearchKey2", "%" & SearchKey2 & "%")
            SQL_Reader = SQL_cmd.ExecuteReader
            ' Only the count is reset; old entries past the new count stay in the arrays but are
            ' never shown.
            DataCountN = 0
            While SQL_Reader.Read()
                ' Data格納
                If DataCountN < DataCountMax Then
                    DataCountN = DataCountN + 1
                    SQL_Value = SQL_Reader.GetSqlString(0)
                    d_name(DataCountN) = SQL_Value.Value
                    SQL_Value = SQL_Reader.GetSqlString(1)
                    d_namey(DataCountN) = SQL_Value.Value
                End If
            End While
            SQL_Reader.Close()    ' READ CLOSE

            SQL_cmd.Dispose()
        Else
            DataCountN = 0
        End If

    End Sub


    Private Sub DispDataList()

        ' ListControll に一覧を表示する
        ' 一覧表示用 ListBox(Label表示)

        If DataCountN > DataListMax Then
            VScrlBar_DataList.Location =
                    New Point _
                    (Pnl_DataList.Location.X + Pnl_DataList.Width,
                    Pnl_DataList.Location.Y)
            VScrlBar_DataList.Visible = True

            VScrlBar_DataList.SmallChange = 1
            VScrlBar_DataList.LargeChange = DataListMax
            VScrlBar_DataList.Minimum = 0
            VScrlBar_DataList.Maximum = DataCountN - 1   ' 0～

        Else
            VScrlBar_DataList.Visible = False   ' データスクロール無

        End If

        DataList_DispPage()

    End Sub

    Private Sub DataList_DispPage()

        ' 一覧表示サブルーチン

        Dim wn1 As Integer
        Dim wn2 As Integer

        For wn1 = 1 To DataListMax

            ' Each filled row stores its data index in Tag, which is how Sel_Click finds the
            ' chosen pair.
            wn2 = DataDispD + wn1 ' 表示元データ
            If wn2 <= DataCountN Then

                ' データ表示
                lst_Name(wn1).Text = d_name(wn2)
                lst_Name(wn1).Tag = wn2  ' データエリアテーブル指標
                lst_Name(wn1).TextAlign = System.Drawing.ContentAlignment.MiddleLeft

                lst_Namey(wn1).Text = d_namey(wn2)
                lst_Namey(wn1).Tag = wn2  ' データエリアテーブル指標
                lst_Namey(wn1).TextAlign = System.Drawing.ContentAlignment.MiddleLeft

            Else

                ' 初期化
                DataList_Clear1(wn1)

            End If


        Next wn1

    End Sub

    ''' <summary>
    ''' Tag -1 marks the row as empty, so Sel_Click ignores clicks on it.
    ''' </summary>
    Private Sub DataList_Clear1(ByVal i As Integer)

        lst_Name(i).Text = ""
        lst_Name(i).BackColor = BackColor_Normal
        lst_Name(i).Tag = -1
        lst_Namey(i).Text = ""
        lst_Namey(i).BackColor = BackColor_Normal
        lst_Namey(i).Tag = -1

    End Sub

    ''' <summary>
    ''' Must run once, before any display, because it fills lst_Name and lst_Namey. The new labels
    ''' take their sizes from the designer labels l_name and l_namey.
    ''' </summary>
    Private Sub MakeDispListarea()


        ' ---------------------------------------------------
        ' 一覧表示サブルーチン

        ' DataListMaxの数だけContolsを作成する
        ' --------------

        ' LblName(1)～LblName(DataListMax)

        ' 一覧エリア左上設定
        ' 左上の位置に作成する
        ' 他に作成する Controlの位置はここを基準にする

        Dim wn0 As Integer ' 一覧行数
        Dim wn1 As Integer ' 一覧内部位置X
        Dim wn2 As Integer ' 一覧内部位置Y 
        Dim wLbl As Label

        ' 一覧エリア左上設定
        With Me
            ' Rows are stacked with a 1-pixel gap: Y = 2 + (16 + 1) * (n - 1) with the designer
            ' label height of 16. Row 1 sits at 2 and row 12 at 189.
            For wn0 = 1 To DataListMax

                ' X 設定
                wn1 = 2
                ' Y 設定
                wn2 = 1 + (l_name.Height + 1) * (wn0 - 1) + 1

                wLbl = New Label
                lst_Name(wn0) = wLbl

                ' 全体に共通設定
                wLbl.Size = l_name.Size
                ' 位置（X,Y)=（wn1,wn2) ' 計算した値
                wLbl.Location = New Point(wn1, wn2)
                wLbl.BackColor = BackColor_Normal
                Pnl_DataList.Controls.Add(wLbl)

                ' イベント追加
                'データ受け渡しは　Tag DATAINDEX(初期値-1 データ無)
                AddHandler wLbl.Click, AddressOf Sel_Click

                ' X 設定 段アップ
                wn1 = wn1 + 1 + l_name.Width

                wLbl = New Label
                lst_Namey(wn0) = wLbl

                ' 全体に共通設定
                wLbl.Size = l_namey.Size
                ' 位置（X,Y)=（wn1,wn2) ' 計算した値
                wLbl.Location = New Point(wn1, wn2)
                wLbl.BackColor = BackColor_Normal

                Pnl_DataList.Controls.Add(wLbl)

                ' イベント追加
                'データ受け渡しは　Tag DATAINDEX(初期値-1 データ無)
                AddHandler wLbl.Click, AddressOf Sel_Click

                ' X 設定 段アップ
                wn1 = wn1 + 1 + l_namey.Width

            Next wn0

            ' 大きさ設定
            Pnl_DataList.Height =
                lst_Name(DataListMax).Location.Y +
                lst_Name(DataListMax).Height + 1 + 1
            ' The panel is sized to fit the rows plus a 2-pixel margin. With 216-wide labels the
            ' reading column starts at 219, the width becomes 437 and the height 207.
            Pnl_DataList.Width =
                lst_Namey(DataListMax).Location.X +
                lst_Namey(DataListMax).Width + 1 + 1

            ' Title 再設定

            t_name.Location = lst_Name(1).Location
            t_name.Size = lst_Name(1).Size

            t_namey.Location = lst_Namey(1).Location
            t_namey.Size = lst_Namey(1).Size

            ' The top is list Y - h - 2 and the height is h + 2, so the title panel's bottom edge
            ' meets the list panel's top.
            Pnl_DataTitle.Location = New Point(Pnl_DataList.Location.X,
                    Pnl_DataList.Location.Y - t_name.Height - 2)

            Pnl_DataTitle.Height = t_name.Height + 2
            Pnl_DataTitle.Width = Pnl_DataList.Width
            VScrlBar_DataList.Height = Pnl_DataList.Height
        End With

    End Sub

    ''' <summary>
    ''' Only EndScroll redraws the page, so the list updates once a drag or click on the bar has
    ''' finished; the other event types fall through.
    ''' </summary>
    Private Sub VScrlBar_DataList_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrlBar_DataList.Scroll

        ' スクロールバー処理

        If VScrlBar_DataListtActive Then
            Exit Sub
        Else
            VScrlBar_DataListtActive = True
        End If

        Select Case e.Type

            Case ScrollEventType.EndScroll

                ' スクロール終了時
                ' 表示先頭データ

                DataDispD = VScrlBar_DataList.Value
                DataList_DispPage()

            Case ScrollEventType.LargeDecrement

            Case ScrollEventType.LargeIncrement

            Case ScrollEventType.SmallDecrement

            Case ScrollEventType.SmallIncrement

            Case ScrollEventType.ThumbPosition

        End Select

        VScrlBar_DataListtActive = False

    End Sub

#End Region

#Region "Form Function"
    ''' <summary>
    ''' Opens a connection just for the initial load and closes it afterwards. Unless the search box
    ''' already holds text, this first load finds zero rows.
    ''' </summary>
    Private Sub init2()

        ' Openの処理

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)

        ' データ接続オープン
        SQL_Con.Open()

        ' 一覧エリア設定
        MakeDispListarea()

        ReadDispData(SQL_Con)

        SQL_Con.Close()

        SQL_Con.Dispose()

        InitFin = True

    End Sub


    Private InitFin As Boolean = False

    ''' <summary>
    ''' Caller-owned boxes that receive the selected name and reading.
    ''' </summary>
    Private wrk_m25_name As TextBox
    Private wrk_m25_namey As TextBox

    Public Sub New(ByRef w_m25_name As TextBox, ByRef w_m25_namey As TextBox)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        wrk_m25_name = w_m25_name 'TextBox
        wrk_m25_namey = w_m25_namey 'TextBox

        init2()  '処理（内部関数）

    End Sub


    Public Sub New(ByVal dummy As Boolean)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' A label created but never filled has Tag Nothing, and CInt(Nothing) gives 0. Together with
    ''' the -1 of cleared rows, the wTag &gt; 0 test passes only for rows showing data.
    ''' </summary>
    Private Sub Sel_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim LL As Label
        Dim wTag As Integer

        LL = CType(sender, Label)
        wTag = CInt(LL.Tag)

        If wTag > 0 Then

            wrk_m25_name.Text = d_name(wTag)
            wrk_m25_namey.Text = d_namey(wTag)

            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each search opens its own connection and restarts the list at the top.
    ''' </summary>
    Private Sub bt_SearchWriter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SearchWriter.Click
        ' 表示データの再設定

        Dim SQL_Con As New SqlConnection(DB_Sql_Cons)

        ' データ接続オープン
        SQL_Con.Open()

        ReadDispData(SQL_Con)

        SQL_Con.Close()

        SQL_Con.Dispose()

    End Sub

    ''' <summary>
    ''' Closing here leaves the caller's TextBoxes unchanged.
    ''' </summary>
    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.Close()
    End Sub

End Class

' Report dialog that prints one of several collection-check lists into an Excel template through
' the XlsReport control and then shows a preview. The parent form passes itself and a mode number.
' Init2 picks the template file, sheet and title, copies the parent's totals, period and checkbox
' choices into this form's controls, and fills the sort combo boxes. Modes 1, 3 and 4 print
' through PrintGo_All, which runs the query MakeSql builds from the parent's condition strings,
' the chosen sort keys and a computed last-activity date and type. Mode 2 prints through
' PrintGo_Error, which runs a fixed query on the check log. The parent stays disabled from Load
' until this form closes.
Option Strict Off
Option Explicit On
Imports VBReport.XlsReportCtrl
Imports JboxV5R2_ConfigIO
Imports JboxV5R2_Lib
Imports System.Data.SqlClient

Public Class Sys400_01_ListAll

    ''' <summary>
    ''' Folder prefix for the report templates; both print routines concatenate it directly with
    ''' Check_Fn and add no separator of their own.
    ''' </summary>
    Dim InputXlsPath As String = GetXlsDataPath()   'データ格納パス
    ''' <summary>
    ''' Initialized to 0 and not assigned anywhere else in this class, so both print routines write
    ''' the print-date cell each time they start a page.
    ''' </summary>
    Dim m13_dateflg As Integer = 0
    Dim OutputMode As Integer = 0

#Region " Location-Infomation 印刷結果定数"
    'マスタ項目定数定義
    Const Check_1_Fn As String = "list132.xls"
    Const Check_1_Sh As String = "list132"
    Const Check_2_Fn As String = "list131.xls"
    Const Check_2_Sh As String = "list131"
    Const Check_3_Fn As String = "list130.xls"
    Const Check_3_Sh As String = "list130"
    Const Check_4_Fn As String = "list133.xls"
    Const Check_4_Sh As String = "list133"
    ''' <summary>
    ''' Template file and sheet for the current mode, set by Init2; a mode outside 1 to 4 falls back
    ''' to the list132 template with an empty title.
    ''' </summary>
    Dim Check_Fn As String = ""
    Dim Check_Sh As String = ""
#End Region

#Region " 変数宣言"
    ''' <summary>
    ''' Set only by the two-argument constructor; Load, CopyCond, MakeSql and both close handlers
    ''' dereference it.
    ''' </summary>
    Dim pFrm As Sys400_01   '呼び出し中の親フォーム
#End Region

    ''' <summary>
    ''' Init2 must run after InitializeComponent, because it writes to the title label and the
    ''' copied controls, and after OutputMode is stored, because it switches on that value.
    ''' </summary>
    Public Sub New(ByRef ParentFrm As Sys400_01, ByVal md As Integer)
        MyBase.New()

        'メモ: 以下 InitializeComponent( ) への呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        pFrm = ParentFrm    '親FORMを格納
        OutputMode = md     '出力モード
        Init2()

    End Sub

    ''' <summary>
    ''' Designer constructor: leaves pFrm unset and OutputMode at 0, and does not run Init2.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'メモ: 以下 InitializeComponent( ) への呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

    End Sub

#Region " 印刷処理"
    ''' <summary>
    ''' Both fields hold SQL CASE expression text, not values. MakeSqlOrder0 writes them, and
    ''' MakeSqlOrder1 (sort key 6) and MakeSql read them, so they are empty or stale until
    ''' MakeSqlOrder0 has run for the current mode.
    ''' </summary>
    Dim LastModDate As String       '最終更新日
    Dim LastModFlag As String       '最終更新種別(0:点検,1:返却,2:貸出,3:受入)

    ''' <summary>
    ''' Blanks placeholder dates by comparing the formatted text with "1800" as strings. A value
    ''' beginning with 17, such as the ELSE fallback of the CASE expressions, sorts before "1800"
    ''' and gives an empty string. A value beginning with 2 sorts after it and is returned
    ''' unchanged. This works only because callers format the year first, with four digits.
    ''' </summary>
    Private Function Gets_Date(ByVal In_Date As String) As String
        Return IIf(In_Date < "1800", "", In_Date)
    End Function

    ''' <summary>
    ''' Turns a LastModFlag number into the label for the 点検方法 column. The value 9, which the CASE
    ''' expressions give when no tracked date wins, and any other unlisted value produce an empty
    ''' cell.
    ''' </summary>
    Private Function Gets_DateType(ByVal In_DateType As Integer) As String
        Select Case In_DateType
            Case 0
                Return "点検"
            Case 1
                Return "返却"
            Case 2
                Return "貸出"
            Case 3
                Return "受入"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Copies the parent's totals, period, checkbox states and codes into this form's own controls.
    ''' Later steps read these copies: MakeSqlOrder0 reads the checkboxes, PrintGo_Error reads the
    ''' dates and the print button reads the totals. MakeSql, however, still asks the parent
    ''' directly for its WHERE conditions.
    ''' </summary>
    Private Sub CopyCond()
        '指定期間・内容をコピー
        Me.l_BookCount_All.Text = pFrm.l_BookCount_All.Text
        Me.l_BookCount_Checked.Text = pFrm.l_BookCount_Checked.Text
        Me.l_BookCount_Left.Text = pFrm.l_BookCount_Left.Text
        Me.i_CheckDate_s.Text = pFrm.i_CheckDate_s.GetDateStr
        Me.i_CheckDate_e.Text = pFrm.i_CheckDate_e.GetDateStr
        Me.cb_Check_lend.Checked = pFrm.cb_Check_lend.Checked
        Me.cb_Check_return.Checked = pFrm.cb_Check_return.Checked
        Me.cb_Check_lending.Checked = pFrm.cb_Check_lending.Checked
        Me.cb_Check_receiveday.Checked = pFrm.cb_Check_receiveday.Checked
        Me.cb_Check_AddUnknown.Checked = pFrm.cb_Check_AddUnknown.Checked
        Me.cb_Check_AddLoss.Checked = pFrm.cb_Check_AddLoss.Checked
        Me.i_m31_code.Text = pFrm.i_m31_code.Text
        Me.i_m05_code.Text = pFrm.i_m05_code.Text
        Me.l_LocationOnly.Visible = pFrm.l_LocationOnly.Visible
    End Sub
    ''' <summary>
    ''' Fills all six sort combos with the same list. An entry's position is the key number
    ''' MakeSqlOrder1 switches on, so reordering or inserting entries changes which column each
    ''' choice sorts by. Index 0 is the blank "no key" entry; selecting it resets any earlier
    ''' choice.
    ''' </summary>
    Private Sub Setup_SortSelect()
        Me.cb_sort1.Items.Clear()
        Me.cb_sort1.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort1.SelectedIndex = 0              '最初の行を見えるようにする
        Me.cb_sort2.Items.Clear()
        Me.cb_sort2.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort2.SelectedIndex = 0              '最初の行を見えるようにする
        Me.cb_sort3.Items.Clear()
        Me.cb_sort3.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort3.SelectedIndex = 0              '最初の行を見えるようにする
        Me.cb_sort4.Items.Clear()
        Me.cb_sort4.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort4.SelectedIndex = 0              '最初の行を見えるようにする
        Me.cb_sort5.Items.Clear()
        Me.cb_sort5.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort5.SelectedIndex = 0              '最初の行を見えるようにする
        Me.cb_sort6.Items.Clear()
        Me.cb_sort6.Items.AddRange(New Object() {"", _
                                                 "受入日時", _
                                                 "蔵書番号", _
                                                 "書名　巻次", _
                                                 "場所／排架場所", _
                                                 "請求記号", _
                                                 "最終点検／確認日"})
        Me.cb_sort6.SelectedIndex = 0              '最初の行を見えるようにする
    End Sub

    ''' <summary>
    ''' Chooses the template, sheet and title from OutputMode, then copies the parent's conditions
    ''' and loads the sort lists.
    ''' </summary>
    Private Sub Init2()

        Select Case OutputMode
            Case 1  'リスト132
                Check_Fn = Check_1_Fn
                Check_Sh = Check_1_Sh
                l_Title.Text = "蔵書点検対象リスト"
            Case 2  'リスト131
                Check_Fn = Check_2_Fn
                Check_Sh = Check_2_Sh
                l_Title.Text = "点検エラーリスト"
                ' The error list uses the fixed ORDER BY in PrintGo_Error, so the sort choices are
                ' hidden.
                cb_sort1.Visible = False
                cb_sort2.Visible = False
                cb_sort3.Visible = False
                cb_sort4.Visible = False
                cb_sort5.Visible = False
                cb_sort6.Visible = False
            Case 3  'リスト130
                Check_Fn = Check_3_Fn
                Check_Sh = Check_3_Sh
                l_Title.Text = "未点検リスト"
            Case 4  'リスト133
                Check_Fn = Check_4_Fn
                Check_Sh = Check_4_Sh
                l_Title.Text = "点検済リスト"
            Case Else
                Check_Fn = Check_1_Fn
                Check_Sh = Check_1_Sh
                l_Title.Text = ""
        End Select

        CopyCond()          '指定期間・内容をコピー
        Setup_SortSelect()  '並順選択リストのセット
    End Sub

    ''' <summary>
    ''' Decides which m30 date columns take part in the last-activity calculation and writes
    ''' matching date and type CASE expressions into LastModDate and LastModFlag. Each LastModFlag
    ''' branch mirrors the LastModDate branch in the same position, so the type names the column the
    ''' date came from.
    ''' </summary>
    Private Sub MakeSqlOrder0(ByVal OtMd As Integer)
        '最終更新日・種類
        If (OtMd = 3) Then  '未点検

            ' The unchecked list weighs all four dates whatever the checkboxes say. Comparisons
            ' are strict, so on a tie the later branch wins. For example, if checkday equals
            ' returnday and both are later than lendday and receiveday, the first WHEN fails and
            ' the second returns returnday with type 1. A NULL in a compared column makes that
            ' WHEN unknown, so evaluation falls through to the next branch.
            LastModDate = "CASE " & _
                "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN m30_checkday " & _
                "WHEN ( m30_returnday > m30_lendday ) AND ( m30_returnday > m30_receiveday ) THEN m30_returnday " & _
                "WHEN ( m30_lendday   > m30_receiveday ) THEN m30_lendday " & _
                "ELSE m30_receiveday " & _
            "END"
            LastModFlag = "CASE " & _
                "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN 0 " & _
                "WHEN ( m30_returnday > m30_lendday ) AND ( m30_returnday > m30_receiveday ) THEN 1 " & _
                "WHEN ( m30_lendday   > m30_receiveday ) THEN 2 " & _
                "ELSE 3 " & _
            "END"
        Else

            ' Either of the two lend checkboxes brings m30_lendday into the comparison.
            If (cb_Check_lend.Checked Or cb_Check_lending.Checked) Then
                If (cb_Check_return.Checked) Then
                    If (cb_Check_receiveday.Checked) Then   '[返却貸出ON、受入ON]
                        ' With all four dates included, these are the same expressions as in the
                        ' unchecked-list case.
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN m30_checkday " & _
                            "WHEN ( m30_returnday > m30_lendday ) AND ( m30_returnday > m30_receiveday ) THEN m30_returnday " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN m30_lendday " & _
                            "ELSE m30_receiveday " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN 0 " & _
                            "WHEN ( m30_returnday > m30_lendday ) AND ( m30_returnday > m30_receiveday ) THEN 1 " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN 2 " & _
                            "ELSE 3 " & _
                        "END"

                    Else                                    '[返却貸出ON、受入OFF]
                        ' Here no result can come from m30_receiveday. When no branch matches, the
                        ' ELSE gives the placeholder that Gets_Date blanks and type 9, which
                        ' Gets_DateType renders empty. m30_receiveday still acts as the lower
                        ' bound that m30_lendday must beat.
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday    ) THEN m30_checkday " & _
                            "WHEN ( m30_returnday > m30_lendday    ) THEN m30_returnday " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN m30_lendday " & _
                            "ELSE '1799/01/01' " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_lendday    ) THEN 0 " & _
                            "WHEN ( m30_returnday > m30_lendday    ) THEN 1 " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN 2 " & _
                            "ELSE 9 " & _
                        "END"
                    End If
                Else
                    If (cb_Check_receiveday.Checked) Then   '[返却貸出OFF、受入ON]
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN m30_checkday " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN m30_lendday " & _
                            "ELSE m30_receiveday " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday  > m30_lendday ) AND ( m30_checkday  > m30_receiveday ) THEN 0 " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN 2 " & _
                            "ELSE 3 " & _
                        "END"
                    Else                                    '[返却貸出OFF、受入OFF]
                        ' With return excluded, only the check and lend dates compete, with the
                        ' same placeholder and type 9 fallback.
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday  > m30_lendday    ) THEN m30_checkday " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN m30_lendday " & _
                            "ELSE '1799/01/01' " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday  > m30_lendday    ) THEN 0 " & _
                            "WHEN ( m30_lendday   > m30_receiveday ) THEN 2 " & _
                            "ELSE 9 " & _
                        "END"
                    End If
                End If

            Else
                If (cb_Check_return.Checked) Then
                    If (cb_Check_receiveday.Checked) Then   '[返却貸出OFF、返却ON、受入ON]
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_receiveday ) THEN m30_checkday " & _
                            "WHEN ( m30_returnday > m30_receiveday ) THEN m30_returnday " & _
                            "ELSE m30_receiveday " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday ) AND ( m30_checkday  > m30_receiveday ) THEN 0 " & _
                            "WHEN ( m30_returnday > m30_receiveday ) THEN 1 " & _
                            "ELSE 3 " & _
                        "END"
                    Else                                    '[返却貸出OFF、返却ON、受入OFF]
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday  > m30_returnday  ) THEN m30_checkday " & _
                            "WHEN ( m30_returnday > m30_receiveday ) THEN m30_returnday " & _
                            "ELSE '1799/01/01' " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_returnday   ) THEN 0 " & _
                            "WHEN ( m30_returnday > m30_receiveday ) THEN 1 " & _
                            "ELSE 9 " & _
                        "END"
                    End If
                Else
                    ' Only the check and receive dates compete; because the comparison is strict,
                    ' a tie goes to m30_receiveday with type 3.
                    If (cb_Check_receiveday.Checked) Then
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday > m30_receiveday ) THEN m30_checkday " & _
                            "ELSE m30_receiveday " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_receiveday ) THEN 0 " & _
                            "ELSE 3 " & _
                        "END"
                    Else
                        ' Only the check date counts. It is reported only when it is later than
                        ' m30_receiveday; otherwise the result is the placeholder with type 9.
                        LastModDate = "CASE " & _
                            "WHEN ( m30_checkday > m30_receiveday ) THEN m30_checkday " & _
                            "ELSE '1799/01/01' " & _
                        "END"
                        LastModFlag = "CASE " & _
                            "WHEN ( m30_checkday > m30_receiveday ) THEN 0 " & _
                            "ELSE 9 " & _
                        "END"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns one ORDER BY fragment, with a trailing comma, for sort key idx, and clears that
    ''' key's flag so a key chosen in several combos is emitted once. Key 6 inserts the whole
    ''' LastModDate CASE expression, so MakeSqlOrder0 must already have run. A key already used, or
    ''' an idx with no case, gives an empty string.
    ''' </summary>
    Private Function MakeSqlOrder1(ByVal idx As Integer, ByRef odrFlg() As Boolean) As String
        If odrFlg(idx) Then
            odrFlg(idx) = False
            Select Case idx
                Case 1  '受入日時
                    Return "m30_receiveday,"
                Case 2  '蔵書番号
                    Return "m30_code,"
                Case 3  '書名／巻次
                    Return "j23_rnameykey,"
                Case 4  '場所／排架場所
                    Return "m30_m05_code,m30_m31_code,"
                Case 5  '請求記号
                    Return "m30_askmarc_str,"
                Case 6  '最終点検／確認日
                    Return LastModDate & ","
            End Select
        End If
        Return ""
    End Function

    Private Function MakeSqlOrder(ByVal OtMd As Integer) As String
    ' Indexes 0 to 6. Element 0 stays False, so a combo left on the blank entry adds nothing.
    Dim odrFlg(6) As Boolean
    Dim wnow As String

        For i As Integer = 1 To 6
            odrFlg(i) = True
        Next
        ' Must run before the sort keys are read, because key 6 embeds LastModDate.
        MakeSqlOrder0(OtMd)

        ' Example: combos set to 場所／排架場所, 受入日時 and 場所／排架場所, with the rest blank, give
        ' m30_m05_code,m30_m31_code,m30_receiveday, and then m30_code is appended.
        wnow = ""

        '並び順
        If odrFlg(cb_sort1.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort1.SelectedIndex, odrFlg)
        If odrFlg(cb_sort2.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort2.SelectedIndex, odrFlg)
        If odrFlg(cb_sort3.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort3.SelectedIndex, odrFlg)
        If odrFlg(cb_sort4.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort4.SelectedIndex, odrFlg)
        If odrFlg(cb_sort5.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort5.SelectedIndex, odrFlg)
        If odrFlg(cb_sort6.SelectedIndex) Then wnow = wnow & MakeSqlOrder1(cb_sort6.SelectedIndex, odrFlg)
        ' Appending m30_code closes the trailing comma left by the last fragment and breaks ties
        ' between rows; when every combo is blank it is the only key.
        wnow = wnow & "m30_code"

        MakeSqlOrder = wnow

    End Function

    ''' <summary>
    ''' Builds the whole list query. The SELECT column order fixes the reader ordinals used in
    ''' PrintGo_All: 0 (receive date) through 13 (shelf code), then 14 (last date) and 15 (last
    ''' type). Moving or inserting a column means updating those reads. The j23 columns are wrapped
    ''' in ISNULL because the LEFT JOINs leave them NULL when a collection row has no matching book
    ''' record, and the reader takes them with GetSqlString(...).Value.
    ''' </summary>
    Private Function MakeSql(ByVal OtMd As Integer) As String
    Dim wh1 As String
    Dim wh2 As String
    Dim Odr As String
    Dim wnow As String

        ' The condition text is fetched from the parent at print time; wh2 is the condition that
        ' the unchecked list negates and the checked list requires.
        wh1 = pFrm.Make_wh1                         '条件式作成１
        wh2 = pFrm.Make_wh2                         '条件式作成２
        ' Runs before LastModDate is used below, because MakeSqlOrder fills it through
        ' MakeSqlOrder0.
        Odr = MakeSqlOrder(OtMd)                    '並び順作成

        '最終更新日
        wnow = LastModDate & ","
        '最終更新日の種別
        wnow = wnow & LastModFlag

        'SQL SELECT部
        MakeSql = "SELECT m30_receiveday,m30_code,ISNULL(j23_rname,''),ISNULL(j23_cnote,''),ISNULL(j23_pname,''),ISNULL(j23_writerlist,''),ISNULL(j23_page,''),ISNULL(j23_size,''),ISNULL(j23_pdate,''),ISNULL(j23_m15_code,''),m30_price,m30_askmarc_str,m30_m05_code,m30_m31_code," & wnow
        'SQL FROM結合部
        MakeSql = MakeSql & " FROM m30_collection LEFT JOIN j23_book1 ON m30_j23_code=j23_book1.j23_code LEFT JOIN j23_book2 ON m30_j23_code=j23_book2.j23_code LEFT JOIN j23_book3 ON m30_j23_code=j23_book3.j23_code LEFT JOIN j23_book6 ON m30_j23_code=j23_book6.j23_code"
        'SQL WHERE部
        Select Case OtMd
            ' Mode 1 takes every row matching wh1. Mode 3 keeps the wh1 rows that fail wh2, and
            ' mode 4 keeps those that pass it. The parentheses stop an OR inside either condition
            ' from binding across the AND.
            Case 1  'リスト132
                MakeSql = MakeSql & " WHERE " & wh1
            Case 3  'リスト130
                MakeSql = MakeSql & " WHERE ( " & wh1 & " ) AND NOT ( " & wh2 & " )"
            Case 4  'リスト133
                MakeSql = MakeSql & " WHERE ( " & wh1 & " ) AND     ( " & wh2 & " )"
            Case Else
                MakeSql = MakeSql & " WHERE " & wh1
        End Select
        'SQL ORDER BY部
        MakeSql = MakeSql & " ORDER BY " & Odr
    End Function

    Private Sub PrintGo_All(ByVal OtMd As Integer)
    Dim wnow As String

        wnow = MakeSql(OtMd)

        XlsReportCtrlWrk.FileName = InputXlsPath & Check_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(Check_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Center = 3
        XlsReportCtrlWrk.Page.Attr.Margin(0, 0, 0, 0, 0, 4)
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")

        '受入日付,蔵書番号,書名・巻次,各巻書名・独立著作,出版社,著者名,
        'サイズ(縦横奥)/頁,出版年,金額,資料種別,所蔵場所,排架場所,最終確認/点検日,点検方法(点検・返却・貸出・受入)

        Dim wCon As SqlConnection
        Dim wCmd As SqlCommand
        Dim wDR As SqlDataReader
        Dim brFlg As Boolean

        ' The connection, command and reader are opened here and released after the loop; rows are
        ' written straight into cells as they are read.
        wCon = New SqlConnection(DB_Sql_Cons)
        wCon.Open()
        wCmd = New SqlCommand(wnow, wCon)
        wDR = wCmd.ExecuteReader

        Dim wIn As Integer = 0  '読込レコードカウント
        Dim wOt As Integer = 0  '出力レコードカウント
        ' brFlg starts True so that the first record opens the first page.
        brFlg = True

        Do While wDR.Read
            wIn = wIn + 1
            wOt = wOt + 1
            ' Each page holds 30 records. After a page starts, wOt runs from 0 to 29; the 31st
            ' record on a page brings it to 30, which triggers a break and restarts at offset 0.
            If wOt >= 30 Then                       '１ページ30件
                brFlg = True
            End If
            If brFlg Then
                ' The first record gets no Page.Next; every later break moves to a new page before
                ' Page.Start.
                If wIn > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                brFlg = False
                XlsReportCtrlWrk.Page.Start(1, 68)
                wOt = 0
                If Me.m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If
            ' Each record takes two template rows, hence the row offset wOt * 2. The column
            ' indexes follow the SELECT order in MakeSql.
            XlsReportCtrlWrk.Cell("**受入日付", 0, wOt * 2).Value = Gets_Date(wDR.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, wOt * 2).Value = wDR.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**書名　巻次", 0, wOt * 2).Value = wDR.GetSqlString(2).Value
            XlsReportCtrlWrk.Cell("**各巻書名・独立著作", 0, wOt * 2).Value = wDR.GetSqlString(3).Value
            XlsReportCtrlWrk.Cell("**出版社", 0, wOt * 2).Value = wDR.GetSqlString(4).Value
            XlsReportCtrlWrk.Cell("**著者名", 0, wOt * 2).Value = wDR.GetSqlString(5).Value
            ' Joins columns 6 and 7, which are j23_page and then j23_size in the SELECT, with a
            ' slash.
            XlsReportCtrlWrk.Cell("**サイズ/頁", 0, wOt * 2).Value = wDR.GetSqlString(6).Value + "/" + wDR.GetSqlString(7).Value
            XlsReportCtrlWrk.Cell("**出版年", 0, wOt * 2).Value = wDR.GetSqlString(8).Value
            XlsReportCtrlWrk.Cell("**価格", 0, wOt * 2).Value = wDR.GetSqlInt32(10).Value
            XlsReportCtrlWrk.Cell("**請求記号", 0, wOt * 2).Value = wDR.GetSqlString(11).Value
            XlsReportCtrlWrk.Cell("**資料種別", 0, wOt * 2).Value = Gets_m15_name(wDR.GetSqlInt16(9).Value)
            XlsReportCtrlWrk.Cell("**所蔵場所", 0, wOt * 2).Value = Get_m05_name(wDR.GetSqlInt16(12).Value)
            ' The shelf name is looked up with both the location code (column 12) and the shelf
            ' code (column 13).
            XlsReportCtrlWrk.Cell("**排架場所", 0, wOt * 2).Value = Get_m31_name(wDR.GetSqlInt16(12).Value, wDR.GetSqlInt16(13).Value)
            ' Column 14 is the LastModDate expression, and placeholder values from its ELSE
            ' branches print blank through Gets_Date. Column 15's type 9 likewise prints empty
            ' through Gets_DateType.
            XlsReportCtrlWrk.Cell("**最終点検日", 0, wOt * 2).Value = Gets_Date(wDR.GetSqlDateTime(14).Value.ToString("yyyy/MM/dd"))
            XlsReportCtrlWrk.Cell("**点検方法", 0, wOt * 2).Value = Gets_DateType(wDR.GetSqlInt32(15).Value)
        Loop
        wDR.Close()
        wCmd.Dispose()
        wCon.Close()
        wCon.Dispose()

        ' With no records the loop never runs, so no page is started and no print date is written
        ' before Page.End.
        XlsReportCtrlWrk.Page.End()

        XlsReportCtrlWrk.Option.ViewZoom = -1
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized     'ウインドウ状態
        XlsReportCtrlWrk.Option.ProgressDialog = False                          '経過ダイアログ
        XlsReportCtrlWrk.Option.ViewCaption = l_Title.Text                      'プレビュータイトル
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True                         'ExcelHideモードの使用(使用できる場合)
        XlsReportCtrlWrk.Out.PreView()

    End Sub

    Private Sub PrintGo_Error(ByVal OtMd As Integer)
    Dim wnow As String

        ' Lists check-log rows with a nonzero d30_backcolors inside the chosen period, newest
        ' input first. The period bounds are passed as parameters, not concatenated into the text.
        wnow = "SELECT d30_checkdate,d30_m30_code,d30_isbnrd,d30_isbn13,d30_j23_rname,d30_m05_name,d30_m31_name,d30_status,d30_backcolors " & _
               " FROM d30_checklog " & _
               " WHERE d30_backcolors> 0 " & _
               " AND @CheckDate_s<=d30_checkdate " & _
               " AND @CheckDate_e>=d30_checkdate " & _
               " ORDER BY d30_inputdate DESC"

        XlsReportCtrlWrk.FileName = InputXlsPath & Check_Fn
        XlsReportCtrlWrk.Start.File()
        XlsReportCtrlWrk.Option.ExcelMode = False
        XlsReportCtrlWrk.Page.Begin(Check_Sh, "1")
        XlsReportCtrlWrk.Page.Attr.Footer("", "Page &P / &N", "")

        '点検内容(点検・返却・貸出・新着)

        Dim wCon As SqlConnection
        Dim wCmd As SqlCommand
        Dim wDR As SqlDataReader
        Dim brFlg As Boolean

        wCon = New SqlConnection(DB_Sql_Cons)
        wCon.Open()
        wCmd = New SqlCommand(wnow, wCon)
        ' The time suffixes widen the day-only bounds so that the whole end day is included.
        wCmd.Parameters.AddWithValue("@CheckDate_s", i_CheckDate_s.Text & " 00:00:00")
        wCmd.Parameters.AddWithValue("@CheckDate_e", i_CheckDate_e.Text & " 23:59:59")
        wDR = wCmd.ExecuteReader

        Dim wIn As Integer = 0  '読込レコードカウント
        Dim wOt As Integer = 0  '出力レコードカウント
        brFlg = True

        Do While wDR.Read
            wIn = wIn + 1
            wOt = wOt + 1
            ' Uses the same break logic as PrintGo_All, but with 60 records per page and one
            ' template row per record (offset wOt).
            If wOt >= 60 Then                       '１ページ最大60件
                brFlg = True
            End If
            If brFlg Then
                If wIn > 1 Then
                    XlsReportCtrlWrk.Page.Next(True)
                End If
                brFlg = False
                XlsReportCtrlWrk.Page.Start(1, 67)
                wOt = 0
                If Me.m13_dateflg = 0 Then
                    XlsReportCtrlWrk.Cell("**印刷日").Value = "印刷日 " & Today.ToString("yyyy/MM/dd")
                End If
            End If

            ' The flag bits come from d30_backcolors (column 8), not from d30_status. Each tested
            ' bit adds a "*" in front of one printed field. Example: a value of 20 (16 + 4) marks
            ' the ISBN and location cells but not the shelf cell.
            Dim sts As Integer = wDR.GetSqlInt32(8).Value           '状態
            Dim wbeforecode As String               'ヘッダー：バーコード変更前
            Dim wno_registration_bc As String       'ヘッダー：バーコード未登録
            Dim wno_registration_mrk As String      'ヘッダー：配架場所未登録
            If (sts And 4) > 0 Then
                wbeforecode = "*"
            Else
                wbeforecode = ""
            End If
            If (sts And 16) > 0 Then
                wno_registration_bc = "*"
            Else
                wno_registration_bc = ""
            End If
            If (sts And 32) > 0 Then
                wno_registration_mrk = "*"
            Else
                wno_registration_mrk = ""
            End If

            ' The columns read are 0 (date), 1 (code), 2 (ISBN), 4 (title), 5 (location), 6
            ' (shelf) and 7 (status text).
            XlsReportCtrlWrk.Cell("**点検日時", 0, wOt).Value = Gets_Date(wDR.GetSqlDateTime(0).Value.ToString("yyyy/MM/dd HH:mm:ss"))
            XlsReportCtrlWrk.Cell("**蔵書番号", 0, wOt).Value = wDR.GetSqlString(1).Value
            XlsReportCtrlWrk.Cell("**読込ＩＳＢＮ", 0, wOt).Value = wbeforecode + wDR.GetSqlString(2).Value
            XlsReportCtrlWrk.Cell("**書名", 0, wOt).Value = wDR.GetSqlString(4).Value
            XlsReportCtrlWrk.Cell("**場所", 0, wOt).Value = wno_registration_bc + wDR.GetSqlString(5).Value
            XlsReportCtrlWrk.Cell("**排架場所", 0, wOt).Value = wno_registration_mrk + wDR.GetSqlString(6).Value
            XlsReportCtrlWrk.Cell("**状態", 0, wOt).Value = wDR.GetSqlString(7).Value
        Loop
        wDR.Close()
        wCmd.Dispose()
        wCon.Close()
        wCon.Dispose()

        XlsReportCtrlWrk.Page.End()

        XlsReportCtrlWrk.Option.ViewZoom = -1                               'プレビュー拡大率
        XlsReportCtrlWrk.Option.ViewWindowState = FormWindowState.Maximized     'ウインドウ状態
        XlsReportCtrlWrk.Option.ProgressDialog = False                          '経過ダイアログ
        XlsReportCtrlWrk.Option.ViewCaption = l_Title.Text                      'プレビュータイトル
        XlsReportCtrlWrk.Option.ViewUseExcelHide = True                         'ExcelHideモードの使用(使用できる場合)
        XlsReportCtrlWrk.Out.PreView()

    End Sub
#End Region

    ''' <summary>
    ''' Closing re-enables the parent as well.
    ''' </summary>
    Private Sub bt_return_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_return.Click
        pFrm.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs however the form is closed, including the window's close box, so the parent disabled in
    ''' Load is enabled again.
    ''' </summary>
    Private Sub MyBase_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        pFrm.Enabled = True     '親FORMを有効化する
    End Sub

    ''' <summary>
    ''' Each list checks the total that matches its content (all, unchecked or checked) before
    ''' printing, and an empty total skips printing. Mode 2 has no count check, and any other mode
    ''' does nothing.
    ''' </summary>
    Private Sub bt_print_go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_print_go.Click
        Select Case Me.OutputMode
            Case 1  'リスト132
                If Me.l_BookCount_All.Text.Length > 0 Then
                    ' Above 2000 records the user must answer Yes to go on; any other answer
                    ' returns without printing.
                    If CInt(Me.l_BookCount_All.Text) > 2000 Then
                        If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", "継続確認", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    Me.Enabled = False
                    ' The form is disabled while the report is generated and re-enabled in
                    ' Finally, so an exception in PrintGo_All still leaves it usable.
                    Try
                        PrintGo_All(Me.OutputMode)              '印刷処理
                    Finally
                        Me.Enabled = True
                    End Try
                End If
            Case 2  'リスト131
                Me.Enabled = False
                Try
                    PrintGo_Error(Me.OutputMode)                '印刷処理
                Finally
                    Me.Enabled = True
                End Try
            Case 3  'リスト130
                If Me.l_BookCount_Left.Text.Length > 0 Then
                    If CInt(Me.l_BookCount_Left.Text) > 2000 Then
                        If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", "継続確認", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    Me.Enabled = False
                    Try
                        PrintGo_All(Me.OutputMode)              '印刷処理
                    Finally
                        Me.Enabled = True
                    End Try
                End If
            Case 4  'リスト133
                If Me.l_BookCount_Checked.Text.Length > 0 Then
                    If CInt(Me.l_BookCount_Checked.Text) > 2000 Then
                        If MessageBox.Show("2000件をこえる処理は非常に時間がかかります。本当に処理しますか？", "継続確認", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                            Exit Sub
                        End If
                    End If
                    Me.Enabled = False
                    Try
                        PrintGo_All(Me.OutputMode)              '印刷処理
                    Finally
                        Me.Enabled = True
                    End Try
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Disables the parent while this dialog is open; bt_return_Click and MyBase_Closing enable it
    ''' again.
    ''' </summary>
    Private Sub Sys400_01_ListAll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pFrm.Enabled = False    '親FORMを無効化する
        ' Setup_SortSelect already ran in Init2; running it again here puts all six combos back on
        ' the blank entry.
        Setup_SortSelect()      '並順選択リストのセット
    End Sub
End Class

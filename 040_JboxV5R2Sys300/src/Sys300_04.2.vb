' Sets up a user control whose constructor runs Init2 once. Init2 calls Clear_ZousyoNo and
' Make_PnlList, then opens one SQL Server connection to read master tables and library system
' values into the fields below. It closes that connection before filling the combo boxes. Margins
' read from the library table are divided by 100 and spread into the per-paper margin array and
' the basic card text boxes. The paper combo's start index comes from a stored flag, and
' Remake_Selabel runs last, after every combo exists; InitFin turns True only after all of this.
Imports System.Data.SqlClient
Imports JboxV5R2_Lib.JboxMod
Imports JboxV5R2_Lib.JboxDB
Imports JboxV5R2_Lib

Imports JboxV5R2_Const

Imports VBReport

Imports CvSelabel

Imports JboxV5R2_Sys300_Search.BookSearch
Imports JboxV5R2_Sys300_Work
Imports JboxV5R2_Sys300_lib
Imports JboxV5R2_Book
Imports JboxV5R2_Sys600_10_Label

Imports JboxV5R2_Sys300_EditBook
Imports JboxV5R2_Config

Imports CvIME.CvIME_Ctrl

Partial Public Class Sys300_04
    Inherits System.Windows.Forms.UserControl

    Public XlsPathOutput As String = JboxV5R2_Lib.GetUserDataPath
    Public XlsPathTemplate As String = JboxV5R2_Lib.GetXlsDataPath

    Public Check_Fn As String = ""
    Public Check_Sh As String = ""

    Public Lines_n As Integer = 3

    ''' <summary>
    ''' Row and column caps passed to the combo setup in Init2; with maxCol = 6 the column combos
    ''' offer six entries.
    ''' </summary>
    Public maxRow As Integer = 8
    Public maxCol As Integer = 6

    Public RowSize As Integer = 1
    Public ColSize As Integer = 1

    Public PageRows As Integer = 1

    Public WidthRate As Single = 1
    Public PrintRate As Single = 1

    ''' <summary>
    ''' Fixed capacity of 200001 entries, indices 0 to 200000, allocated with each instance.
    ''' </summary>
    Public ZousyoNo_m30() As String = New String(200000) {}
    Public ZousyoNo_opt() As String = New String(200000) {} '2009/02/05 任意項目　オプション15
    Public ZousyoNoListCount As Integer = 0

    ''' <summary>
    ''' Each of these arrays has 24 slots, indices 0 to 23.
    ''' </summary>
    Public lb_st(23) As Label
    Public lb_nm(23) As Label
    Public lb_dl(23) As Label

    Public m13_m38_code As Int16 = 0
    Public m13_m39_code As Int16 = 0
    Public m13_equipflg09 As Int16 = 0
    Public m13_equipflg10 As Int16 = 0

    Public m13_lftmargin02 As Integer = 0
    Public m13_topmargin02 As Integer = 0
    Public m13_lftmargin03 As Integer = 0
    Public m13_topmargin03 As Integer = 0
    Public m13_lftmargin04 As Integer = 0
    Public m13_topmargin04 As Integer = 0
    Public m13_lftmargin05 As Integer = 0
    Public m13_topmargin05 As Integer = 0
    Public m13_lftmargin06 As Integer = 0
    Public m13_topmargin06 As Integer = 0
    Public m13_lftmargin09 As Integer = 0
    Public m13_topmargin09 As Integer = 0

    ''' <summary>
    ''' Six slots, 0 to 5; Init2 fills 0 to 4 from the 02 to 06 margins and does not set slot 5, so
    ''' Init2 leaves it at 0.
    ''' </summary>
    Public m13_lftmargin1(5) As Integer
    Public m13_topmargin1(5) As Integer


    ''' <summary>
    ''' Stays False for the whole of Init2, including the SelectedIndex assignments made there, and
    ''' is set only after Init2 returns.
    ''' </summary>
    Public InitFin As Boolean = False
    Public ZousyoNoListBase As Integer = 0
    Public ScrlBar_Active As Boolean = False

    Public zousyo_can_mod As Boolean = True
    Public date_error_msg As String = ""

    '-------------------------------------------------------------------------------
    Public Selebel_1_NDC As Int32 = 0
    Public Selabel_1 As String = ""
    Public Selabel_2 As String = ""
    Public Selabel_3 As String = ""

#Region "ラベル発行サイズ(mm)"
    '2012/07/03 座標位置補正 背ラベル(mm)追加 Start---------------------
    Public Selebel_Width() As Int32 = {120, 90, _
                                        PageRows_A, 60, 40}
    '2012/07/03 座標位置補正 背ラベル(mm)追加 End-----------------------
#End Region
    '-------------------------------------------------------------------------------

    Private Sub SetupSelect_CmYokoNum(ByVal mx As Integer)
        Dim selstr As String() = New String(8) {"１列目", "２列目", "３列目", "４列目", _
                                "５列目", "６列目", "７列目", "８列目", _
                                "９列目"}
        Cm1YokoNum.Items.Clear()                                                        'コンボボックスの項目列のすべてのアイテムの削除
        ' Truncates only when mx is 1 to 8: ReDim Preserve to mx - 1 keeps the first mx entries,
        ' so mx = 6 leaves "１列目" to "６列目". Zero, negative, or 9 and above keep all nine.
        If 0 < mx And mx < selstr.Length Then
            ReDim Preserve selstr(mx - 1)
        End If
        Cm1YokoNum.Items.AddRange(selstr)     'コンボボックスの項目列のアイテム追加
        ' Index 0 is always valid here because at least one entry remains after truncation.
        Cm1YokoNum.SelectedIndex = 0                                                    'インデックスを設定

    End Sub


    ''' <summary>
    ''' Same build and truncation rule as SetupSelect_CmYokoNum, applied to the second column combo.
    ''' </summary>
    Private Sub SetupSelect_CmYokoNum2(ByVal mx As Integer)
        Dim selstr As String() = New String(8) {"１列目", "２列目", "３列目", "４列目", _
                                "５列目", "６列目", "７列目", "８列目", _
                                "９列目"}
        CmYokoNum2.Items.Clear()                                                        'コンボボックスの項目列のすべてのアイテムの削除
        If 0 < mx And mx < selstr.Length Then
            ReDim Preserve selstr(mx - 1)
        End If
        CmYokoNum2.Items.AddRange(selstr)     'コンボボックスの項目列のアイテム追加
        CmYokoNum2.SelectedIndex = 0                                                    'インデックスを設定

    End Sub


    Private Sub Setup_KihonCard_Margin()

        ' Shows the basic card margins, which Init2 has already divided by 100 and copied from the
        ' 09 values.
        i_left2.Text = m13_lftmargin2.ToString
        i_top2.Text = m13_topmargin2.ToString

    End Sub

    Private Sub Init2()

        Dim db_appl As SqlConnection

        '巻号をクリアする
        Clear_ZousyoNo()

        '---------------------------
        ' PnlListの作成
        Make_PnlList()
        '---------------------------

        db_appl = New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' Opened before the Try, so the Finally block only runs once the open has succeeded.
        db_appl.Open()
        Try

        'マスタ読込
        Call Read_m03_code(db_appl)
        Call Read_m15_media(db_appl)
        Call Read_m30_ndc(db_appl)
        Call Read_m07_ndcColor(db_appl)
        Call Read_m30_another(db_appl)
        Call Read_m05_code_m31_code(db_appl)
        Call Read_m04_code_m37_code(db_appl)

        '管理マスタからサイズマスタを読込(m13_library)
        m13_m38_code = Read_m13_library_SystemValue_int16(db_appl, "m13_m38_code")
        m13_m39_code = Read_m13_library_SystemValue_int16(db_appl, "m13_m39_code")
        m13_equipflg09 = Read_m13_library_SystemValue_int16(db_appl, "m13_equipflg09")
        m13_equipflg10 = Read_m13_library_SystemValue_int16(db_appl, "m13_equipflg10")
        ' The Int32 value is divided with "/" into a Double and stored in an Integer, which rounds
        ' half to even: 1250 gives 12.5 and becomes 12, 1350 gives 13.5 and becomes 14.
        m13_lftmargin02 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin02") / 100
        m13_topmargin02 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin02") / 100
        m13_lftmargin03 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin03") / 100
        m13_topmargin03 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin03") / 100
        m13_lftmargin04 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin04") / 100
        m13_topmargin04 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin04") / 100
        m13_lftmargin05 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin05") / 100
        m13_topmargin05 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin05") / 100
        m13_lftmargin06 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin06") / 100
        m13_topmargin06 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin06") / 100
        m13_lftmargin09 = Read_m13_library_SystemValue_int32(db_appl, "m13_lftmargin09") / 100
        m13_topmargin09 = Read_m13_library_SystemValue_int32(db_appl, "m13_topmargin09") / 100
        ' Slots 0 to 4 take the 02 to 06 margins in order; the 09 pair goes to m13_lftmargin2 and
        ' m13_topmargin2 instead.
        m13_lftmargin1(0) = m13_lftmargin02
        m13_topmargin1(0) = m13_topmargin02
        m13_lftmargin1(1) = m13_lftmargin03
        m13_topmargin1(1) = m13_topmargin03
        m13_lftmargin1(2) = m13_lftmargin04
        m13_topmargin1(2) = m13_topmargin04
        m13_lftmargin1(3) = m13_lftmargin05
        m13_topmargin1(3) = m13_topmargin05
        m13_lftmargin1(4) = m13_lftmargin06
        m13_topmargin1(4) = m13_topmargin06
        m13_lftmargin2 = m13_lftmargin09
        m13_topmargin2 = m13_topmargin09

        ' Takes m13_m38_code as its argument, so it must stay after that value is read above.
        Call Read_m38_label(db_appl, m13_m38_code)

        SystemVarStruct.m13_equipflg01 = Read_m13_library_SystemValue_int16(db_appl, "m13_equipflg01")
        '2012/04/11 複本数初期化 Add Start--------------------------------------------------------------------------------------------------------------------------------------------------
        SystemVarStruct.m13_equipflg12 = Read_m13_library_SystemValue_int16(db_appl, "m13_equipflg12")
        '2012/04/11 複本数初期化 Add End----------------------------------------------------------------------------------------------------------------------------------------------------
        SystemVarStruct.m13_equipflg13 = Read_m13_library_SystemValue_int16(db_appl, "m13_equipflg13")

        Finally
            ' The connection is released here even if a master read throws, so the combo setup
            ' below runs without a database connection.
            db_appl.Close()
            db_appl.Dispose()
        End Try

        'コンボボックスのセットアップ
        SetupSelect_m03_code(i_m03_code)                            '書誌コード
        SetupSelect_m05_code(i_m05_code)                            '図書センタ場所
        SetupSelect_m15_code(i_m15_code)                            '媒体コード
        SetupSelect_m30_NDC(i_m30_ndc)                              '分類記号
        SetupSelect_m30_another(i_m30_another)                      '注記
        ' Receives the location combo that was set up on the line above it.
        SetupSelect_m31_code(i_m05_code, i_m31_code)                '装備コード
        SetupSelect_m04_code_m37_code(l_m04_code_m37_code, _
                                      i_m04_code_m37_code, -1)

        ' The row combos get maxRow and the column combos get maxCol, so changing those fields
        ' changes how many choices appear.
        SetupSelect_CmTateNum(maxRow)
        SetupSelect_CmTateNum2(maxRow)
        SetupSelect_CmYokoNum(maxCol)
        SetupSelect_CmYokoNum2(maxCol)
        ' Five width choices from full width down to one third; index 0 makes full width the
        ' default.
        Cb1_Width.Items.AddRange(New Object() {"等倍", "3/4幅", "2/3幅", "1/2幅", "1/3幅"})
        Cb1_Width.SelectedIndex = 0
        Cb1_Paper.Items.AddRange(New Object() {"背ラベル(3段)", "背ラベル(2段)", "背ラベル(1段)", "背ラベル(無地A)", "背ラベル(無地B)"}) '2012/07/03 座標位置補正 背ラベル(mm)追加
        ' Cb1_Paper holds five entries, so the stored flag must be 0 to 4; any other value makes
        ' the SelectedIndex assignment throw.
        Cb1_Paper.SelectedIndex = m13_equipflg09

        '基本カード印字位置マージン設定
        Setup_KihonCard_Margin()                                    '基本カード印字位置マージン

        '一覧ファイル読込し、ラベルリスト作成
        Call Remake_Selabel()

    End Sub

    'コンストラクタ
    Public Sub New()
        InitializeComponent()

        ' Runs after InitializeComponent because Init2 fills controls that InitializeComponent
        ' creates.
        Init2()

        InitFin = True                                              '初期化完了
    End Sub

    ''' <summary>
    ''' Disposes the designer components container only on an explicit dispose, then lets the base
    ''' UserControl release the rest.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    ''' <summary>
    ''' Control fields declared WithEvents so that Handles clauses elsewhere in the partial class
    ''' can attach to them.
    ''' </summary>
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents bk_loss As System.Windows.Forms.Label
End Class

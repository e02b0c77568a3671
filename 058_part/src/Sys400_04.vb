' A user control that sets up a report and CSV export screen. The constructor builds the designer
' controls and then calls Init2. Init2 opens one SQL Server connection, runs the library's lookup
' reads, and reads the report title into m13_name. It then closes the connection and fills the
' combo boxes through the library's setup calls. Last, it sets the default radio buttons and shows
' the save folder.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient
Partial Public Class Sys400_04
    Inherits System.Windows.Forms.UserControl
    'メンバー変数
    Dim SvFilePath As String = JboxV5R2_Lib.GetUserDataPath  'CSVファイルの保存場所
    Dim SvFileBase As String = ""   'CSVファイルのベース名
    Dim SvFileName As String = ""   'CSVファイルの名前
    Dim SvFileCond As String = ""   'CSVファイルの条件ファイル名
    Dim InputXlsPath As String = JboxV5R2_Lib.GetXlsDataPath 'データ入力XLSパス
    'リスト040項目
    Const Cout_1_1_Fn As String = "list040.xls"
    Const Cout_1_1_Sh As String = "list040"
    Const Cout_1_1_Xl As String = "Xls040.xls"
    'リスト050項目
    Const Cout_2_1_Xl As String = "Xls050.xls"
    'リスト250項目
    'リスト240項目
    Const Cout_4_1_Fn As String = "list240.xls"
    Const Cout_4_1_Sh As String = "list240"
    'リスト200項目
    Const Cout_5_1_Xl As String = "Xls200.xls"
    'リスト210項目

    Private m13_dateflg As Integer = 0
    ''' <summary>
    ''' Set once in Init2 from the system value keyed "m13_name".
    ''' </summary>
    Private m13_name As String = "" 'システムマスタＤＢからから取得する帳票タイトル

    Private dbf_m30_collection As Boolean
    Private dbf_j23_book1 As Boolean
    Private dbf_j23_book2 As Boolean
    Private dbf_j23_book3 As Boolean
    Private dbf_j23_book6 As Boolean
    Private dbf_m22_user As Boolean
    Private m30_price_sum As Long
    Private Output_Count_Max As Integer
    Private Page_m04_code As Boolean
    Private Page_m30_receiveday As Boolean
    Private Page_m30_unknownday As Boolean
    Private Page_m30_lossday As Boolean
    Private Page_m30_removeday As Boolean
    Private date_error_msg As String = ""

    '日付入力の取得
    Private Function Gets_Date(ByVal In_date As String) As String
        ' This compares strings, not numbers, under Option Strict Off. Both "" and "1799" sort
        ' before "1800", so they return an empty string. "2001" is returned unchanged, and so is
        ' "999", because '9' sorts after '1'.
        If In_date < "1800" Then
            Return ""
        Else
            Return In_date
        End If
    End Function

    Private Sub Init2()
        'SQL
        Dim SQLcon As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        ' Open sits inside the Try, so Close and Dispose run even if Open or any read throws. The
        ' exception then leaves Init2 and the constructor.
        Try

        '接続オープン
        SQLcon.Open()
        '読込

        '資材分類の読み込み
        JboxV5R2_Lib.Read_m03_code(SQLcon)

        '媒体コードの読み込み
        JboxV5R2_Lib.Read_m04_code_m37_code(SQLcon)

        '仕入れ先
        JboxV5R2_Lib.Read_m05_code_m31_code(SQLcon)

        '仕分け区分コンボボックス
        JboxV5R2_Lib.Read_m06_code(SQLcon)
        '問い合わせ
        JboxV5R2_Lib.Read_m15_media(SQLcon)

        'ＮＤＣ分類
        JboxV5R2_Lib.Read_m30_ndc(SQLcon)
        '資料の種類		
        JboxV5R2_Lib.Read_m30_another(SQLcon)

        '帳票タイトル
        m13_name = JboxV5R2_Lib.Read_m13_library_SystemValue_string(SQLcon, "m13_name")

        Finally
        '接続クローズ
        SQLcon.Close()
        SQLcon.Dispose()
        End Try

        'データベース参照コンボボックス
        JboxV5R2_Lib.SetupSelect_m03_code(Me.i_m03_code)
        ' The setup calls take only the target control, and they run after all the reads above
        ' have finished.
        JboxV5R2_Lib.SetupSelect_m04_code(Me.i_m04_code_m37_code)
        JboxV5R2_Lib.SetupSelect_m05_code(Me.i_m05_code)
        JboxV5R2_Lib.SetupSelect_m15_code(Me.i_m15_code)
        JboxV5R2_Lib.SetupSelect_m30_NDC(Me.i_m30_ndc)
        JboxV5R2_Lib.SetupSelect_m30_another(Me.i_m30_another)

        ' These are the initial selections the user sees.
        Me.rb_list1.Checked = True
        Me.rb_type1.Checked = True
        Me.l_SaveFolder.Text = SvFilePath

    End Sub
    ''' <summary>
    ''' InitializeComponent must run before Init2, because Init2 uses the i_ combo boxes, the rb_
    ''' buttons and l_SaveFolder.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init2()
    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when the designer adds no components, hence the check.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

End Class

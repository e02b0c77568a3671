' A user control that loads user, grade, class and library settings from SQL Server when it is
' built, then shows the print margins for whichever of three layouts is selected. CardImageUpdate
' and MarginUpdate each write to m13_library and then call Init_m13_library on the same open
' connection, so the form reloads what was just stored. Each method opens and disposes its own
' connection.
Imports System.Data.SqlClient
Imports JboxV5R2_Lib.JboxSqlLib
Imports JboxV5R2_Lib.JboxCSVFileIo
Imports JboxV5R2_Lib.JboxUtility
Imports JboxV5R2_Lib.JboxFileIO
Imports JboxV5R2_Lib.JboxXlsFileIO
Imports JboxV5R2_Config.JboxConfigIO
Imports AdvBarCodeCtrl

Partial Public Class Sys500_06
    Inherits System.Windows.Forms.UserControl

    Private Sub InitVars()
        Using pDBconsole As New SqlClient.SqlConnection(DB_Sql_Cons)
        pDBconsole.Open()
        Call Init_m14_authuser(pDBconsole)
        Call Init_m01_grade(pDBconsole)
        Call Init_m02_class(pDBconsole)
        Call Init_m13_library(pDBconsole, True, True)
        pDBconsole.Close()
        pDBconsole.Dispose()
        End Using
        ' Index 0 selects the first entry, so both combo boxes must already hold items or this
        ' throws ArgumentOutOfRangeException.
        CmTateNum.SelectedIndex = 0
        CmYokoNum.SelectedIndex = 0
        If RdBt_UsrLabel.Checked = True Then
            ' Stored margins are divided by UserDataNmaxW for display; for example, a stored 50
            ' with a divisor of 10 shows as "5". The radio buttons pick the 07, 08 or 10 margin
            ' pair, with 10 as the fallback.
            PrnLftmargin.Text = (m13_lftmargin07 / UserDataNmaxW).ToString
            PrnTopmargin.Text = (m13_topmargin07 / UserDataNmaxW).ToString
        ElseIf RdBt_UsrCard.Checked = True Then
            PrnLftmargin.Text = (m13_lftmargin08 / UserDataNmaxW).ToString
            PrnTopmargin.Text = (m13_topmargin08 / UserDataNmaxW).ToString
        Else
            PrnLftmargin.Text = (m13_lftmargin10 / UserDataNmaxW).ToString
            PrnTopmargin.Text = (m13_topmargin10 / UserDataNmaxW).ToString
        End If
    End Sub

    Private Sub CardImageUpdate()
        Using pDBconsole As New SqlClient.SqlConnection(DB_Sql_Cons)
        pDBconsole.Open()
        ' With no WHERE clause, every row of m13_library gets the new value.
        Dim sSQL As String = "UPDATE m13_library SET m13_default2=@m13_default2"
        Using pSql As New SqlClient.SqlCommand(sSQL, pDBconsole)
        pSql.Parameters.AddWithValue("@m13_default2", m13_default2)
        pSql.ExecuteNonQuery()
        pSql.Dispose()
        End Using
        Init_m13_library(pDBconsole, True, False)
        pDBconsole.Close()
        pDBconsole.Dispose()
        End Using
    End Sub

    Private Sub MarginUpdate(ByVal f1 As String, ByVal v1 As Integer, ByVal f2 As String, ByVal v2 As Integer)
        Using pDBconsole As New SqlClient.SqlConnection(DB_Sql_Cons)
        pDBconsole.Open()
        ' Column names and integer values are joined into the text. For example,
        ' ("m13_lftmargin07", 30, "m13_topmargin07", 20) gives "UPDATE m13_library SET
        ' m13_lftmargin07=30,m13_topmargin07=20". f1 and f2 must be real column names.
        Dim sSQL As String = "UPDATE m13_library SET " & f1 & "=" & v1.ToString & "," & f2 & "=" & v2.ToString
        Using pSql As New SqlClient.SqlCommand(sSQL, pDBconsole)
        pSql.ExecuteNonQuery()
        pSql.Dispose()
        End Using
        Init_m13_library(pDBconsole, False, True)
        pDBconsole.Close()
        pDBconsole.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Runs from the constructor after InitializeComponent, so the controls that InitVars sets
    ''' already exist.
    ''' </summary>
    Private Sub New_Sub()
        InitVars()
        InitUserCode()
        DispLabelImage()
    End Sub

    Dim XlsCardFileName As String = GetXlsDataPath() & "list380.xls"
    Dim XlsLabelFileName As String = GetXlsDataPath() & "list390.xls"
    Dim XlsSheetFileName As String = GetXlsDataPath() & "list391.xls"

''' <summary>
''' Grid sizes per layout, paired by their Tate/Yoko names: card 5 by 2 (10 cells), label 9 by 4
''' (36) and sheet 10 by 3 (30).
''' </summary>
Dim CardTateMaxC As Integer = 5
Dim CardYokoMaxC As Integer = 2
Dim LabelTateMaxC As Integer = 9
Dim LabelYokoMaxC As Integer = 4
Dim SheetTateMaxC As Integer = 10
Dim SheetYokoMaxC As Integer = 3

Dim UserDataNmax As Integer = 10
Dim GrClShift As Long = 10000
Dim ClNmShift As Long = 10000
Dim UsrCount As Integer = 0
''' <summary>
''' A VB bound of 10000 gives indexes 0 through 10000, so each parallel user array holds 10001
''' entries. The 100-bound label arrays hold 101 entries.
''' </summary>
Dim UsrCode(10000) As String
Dim UsrNmae(10000) As String
Dim UsrClss(10000) As String
Dim UsrYomi(10000) As String
Dim UsrGrad(10000) As String
Dim UsrCls2(10000) As String
Dim UsrNumb(10000) As Integer
Dim UsrNnGrCl(10000) As Long
Dim LblDl(100) As System.Windows.Forms.Button
Dim LblCd(100) As System.Windows.Forms.Label
Dim LblNm(100) As System.Windows.Forms.Label
Dim LblCl(100) As System.Windows.Forms.Label
Dim LblBk(100) As System.Windows.Forms.Label
Dim LblBkClr(1) As System.Drawing.Color
Dim UsrGrpCd(32) As Integer
Dim UsrGrdCd(32) As Integer
Dim UsrClssCd(32) As Integer

    Dim m13_lftmargin07 As Integer = 0
    Dim m13_topmargin07 As Integer = 0
    Dim m13_lftmargin08 As Integer = 0
    Dim m13_topmargin08 As Integer = 0
    Dim m13_lftmargin10 As Integer = 0
    Dim m13_topmargin10 As Integer = 0
    Dim m13_default2 As String = ""
    Dim m13_default2_org As String = ""
    Dim m13_userflg02 As Integer = 0
    Dim m13_userflg03 As Integer = 0
    Dim UsrDataStart As Integer = 0

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します
        New_Sub()
    End Sub

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。

#End Region

End Class

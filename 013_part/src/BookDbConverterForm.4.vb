' Seeds fixed master rows into SQL Server tables (colors, special periods, user classes, media)
' and copies media and lending-limit data from an Access database read through OleDb. Each method
' first shows msg in the progress labels and pumps UI messages. It returns False if ProgPnl_Break
' is already set, and otherwise writes through the caller's SqlConW, which must already be open.
' ConvGo_m16 writes lending rows only for codes already in m15_media, so it needs ConvGo_m15 to
' have run first; its rows carry m14 codes 1 and 2, the two rows ConvGo_m14 seeds. ConvGo_m09,
' ConvGo_m11 and ConvGo_m14 let exceptions escape to the caller, while ConvGo_m15 and ConvGo_m16
' catch them and return False.
Option Strict Off
Option Explicit On

Imports JboxV5R2_Lib
Imports JboxV5R2_Config
Imports System.Text
Imports System.Data.Oledb
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region

    ''' <summary>
    ''' Seeds m09_color with a fixed palette. Codes 1 to 20 carry m09_colorflg1=1. A second,
    ''' non-contiguous set (31 to 90) carries m09_colorflg2=1, and each of those rows repeats the
    ''' name and three value columns of a first-set color; for example, code 40 repeats code 1's
    ''' 237, 28, 36. m09_moji_color is 0 on every row. Returns False only when the break flag is set
    ''' on entry; after that it either returns True or throws.
    ''' </summary>
    Private Function ConvGo_m09(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        ' DoEvents runs queued window messages so the new label text paints and any handler that
        ' sets ProgPnl_Break gets its turn before the check. The flag is tested only here, so once
        ' the inserts start the method runs to the end.
        System.Windows.Forms.Application.DoEvents()
        If ProgPnl_Break = True Then
            Return False
        End If
        Dim strSQL As String
        Dim nullDT As System.DateTime
        Dim SqlCmd2 As System.Data.SqlClient.SqlCommand
        Dim SqlRd2 As System.Data.SqlClient.SqlDataReader

        'm09_color更新
        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 1,'赤'    , 237,  28,  36, 1, 0, 0 )"
        ' Every statement runs on the caller's SqlConW, which must be open for ExecuteNonQuery to
        ' work. A failing insert throws out of the method. No transaction is opened here, so the
        ' rows written before the failure remain.
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 2,'橙'    , 242, 101,  34, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 3,'えんじ', 102,   0,  51, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 4,'牡丹'  , 158,  17, 101, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 5,'桃'    , 240, 110, 170, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 6,'桜'    , 246, 150, 121, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 7,'黄'    , 255, 242,   0, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 8,'紫'    , 102,  45, 145, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 9,'紺'    ,  29,  30,  85, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 10,'群青' ,  46,  49, 146, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 11,'青'   ,   0, 114, 188, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 12,'空'   ,   0, 174, 239, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 13,'若葉' ,   0, 136, 109, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 14,'緑'   ,   0, 166,  81, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 15,'黄緑' , 141, 198,  63, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 16,'茶'   , 140,  98,  57, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 17,'焦茶' , 115,  99,  87, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 18,'灰色' , 129, 129, 129, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 19,'黒'   ,   0,   0,   0, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        ' Code 20 ends the first set; none of codes 21 to 30 is inserted.
        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 20,'白'   , 255, 255, 255, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        ' The second set starts here, with colorflg1 0 and colorflg2 1. Code 31 holds the same
        ' name and values as code 20, so the same color exists once under each flag instead of
        ' sharing one row.
        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 31,'白'   , 255, 255, 255, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 38,'黒'   ,   0,   0,   0, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 40,'赤'   , 237,  28,  36, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 47,'緑'   ,   0, 166,  81, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 48,'群青' ,  46,  49, 146, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 55,'牡丹' , 158,  17, 101, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 66,'紫'   , 102,  45, 145, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 70,'青'   ,   0, 114, 188, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 80,'黄緑' , 141, 198,  63, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 83,'橙'   , 242, 101,  34, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m09_color " & _
                "(m09_code,m09_name,m09_rvalue,m09_gvalue,m09_bvalue,m09_colorflg1,m09_colorflg2,m09_moji_color)" & _
                "VALUES( 90,'茶'   , 140,  98,  57, 0, 1, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        ' No existence check precedes these inserts, unlike the import loop in ConvGo_m15. Running
        ' this against a table that already holds these codes therefore depends on whatever
        ' constraints the table has.
        Return True
    End Function

    ''' <summary>
    ''' Seeds m11_special with five fixed rows, codes 0 to 4, each with -1 in m11_reserve,
    ''' m11_normal and m11_temporary. It follows the same entry check and error behaviour as
    ''' ConvGo_m09: False only for a break flag already set, otherwise True or an exception to the
    ''' caller.
    ''' </summary>
    Private Function ConvGo_m11(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()
        If ProgPnl_Break = True Then
            Return False
        End If
        Dim strSQL As String
        Dim nullDT As System.DateTime
        Dim SqlCmd2 As System.Data.SqlClient.SqlCommand
        Dim SqlRd2 As System.Data.SqlClient.SqlDataReader

        'm11_flag更新
        strSQL = "INSERT INTO m11_special " & _
                "(m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)" & _
                "VALUES( 0,'通常期間'  ,-1,-1,-1 )"
        ' Code 0 is a real row here, unlike m15_media, where the import loop skips codes of 0 or
        ' below.
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m11_special " & _
                "(m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)" & _
                "VALUES( 1,'テスト期間',-1,-1,-1 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m11_special " & _
                "(m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)" & _
                "VALUES( 2,'夏休み'    ,-1,-1,-1 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m11_special " & _
                "(m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)" & _
                "VALUES( 3,'冬休み'    ,-1,-1,-1 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m11_special " & _
                "(m11_code,m11_name,m11_reserve,m11_normal,m11_temporary)" & _
                "VALUES( 4,'読書週間'  ,-1,-1,-1 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Seeds m14_authuser with two rows. Their codes, 1 and 2, are the values ConvGo_m16 writes
    ''' into m16_m14_code for its 子供 and 職員 rows. Row 1 has reserve 5, normal 2, temporary 2 and
    ''' sumflg 0; row 2 has 10, 11, 10 and sumflg 1.
    ''' </summary>
    Private Function ConvGo_m14(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()
        If ProgPnl_Break = True Then
            Return False
        End If
        Dim strSQL As String
        Dim SqlCmd2 As System.Data.SqlClient.SqlCommand
        Dim SqlRd2 As System.Data.SqlClient.SqlDataReader

        'm14_flag更新
        strSQL = "INSERT INTO m14_authuser " & _
                "(m14_code,m14_name,m14_groupflg,m14_reserve,m14_normal,m14_temporary,m14_sumflg,m14_updateflg,m14_m19_commendflg)" & _
                "VALUES( 1,'子ども', 0,  5,  2,  2, 0, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        strSQL = "INSERT INTO m14_authuser " & _
                "(m14_code,m14_name,m14_groupflg,m14_reserve,m14_normal,m14_temporary,m14_sumflg,m14_updateflg,m14_m19_commendflg)" & _
                "VALUES( 2,'先生'  , 0, 10, 11, 10, 1, 0, 0 )"
        SqlCmd2 = New SqlCommand(strSQL, SqlConW)
        SqlCmd2.ExecuteNonQuery()
        SqlCmd2.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Fills m15_media in two stages. First come twelve fixed rows (codes 1 to 11 and 99), then one
    ''' row for each 媒体m record from the Access source whose code is positive and not yet present.
    ''' Because the fixed rows go in first, a source record that reuses one of their codes is
    ''' skipped and the fixed name stays. Any exception in either stage is caught and turned into
    ''' False.
    ''' </summary>
    Private Function ConvGo_m15(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCmd1 As System.Data.OleDb.OleDbCommand
        Dim SqlCmd2 As System.Data.SqlClient.SqlCommand
        Dim w_CodeI32 As Integer       '媒体code
        Dim w_NameS As String           '媒体name
        Dim w_ExistI32 As Integer       '存在チェック
        Dim strSQL As String
        Dim SqlRd1 As System.Data.OleDb.OleDbDataReader
        Dim SqlRd2 As System.Data.SqlClient.SqlDataReader
        Dim rtn As Boolean
        rtn = True
        ' The connection is created up front instead of being left Nothing. That way the Finally
        ' block can call Dispose even when a fixed insert throws before the real connection is
        ' assigned.
        Dim AcConnectionW As OleDbConnection = New OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()
        ' The check sits before the Try, so an early return happens before anything has been
        ' opened.
        If ProgPnl_Break = True Then
            Return False
        End If

        ' The fixed and imported inserts share this one Try, so a failure anywhere returns False
        ' and keeps every row written before it.
        Try
            'INSERT m15_mesia 初期値
            strSQL = "INSERT INTO m15_media " & _
                    "(m15_code,m15_name,m15_invalidflg)" & _
                    "VALUES( 1,'図書'            , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            strSQL = "INSERT INTO m15_media " & _
                    "(m15_code,m15_name,m15_invalidflg)" & _
                    "VALUES( 2,'新聞・雑誌'      , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            strSQL = "INSERT INTO m15_media " & _
                    "(m15_code,m15_name,m15_invalidflg)" & _
                    "VALUES( 3,'録音資料'        , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 4,'映像資料'        , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 5,'コンピュータ資料', 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 6,'パンフレット資料', 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 7,'点訳本'          , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 8,'ＤＡＩＳＹ資料'  , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 9,'大活字本'        , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 10,'点訳付き絵本'   , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 11,'さわる絵本'     , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()
            ' Code 99 sits apart from the 1 to 11 run, which leaves codes 12 to 98 and those above
            ' 99 free for the import loop.
            strSQL = "INSERT INTO m15_media " & _
                        "(m15_code,m15_name,m15_invalidflg)" & _
                        "VALUES( 99,'その他'         , 0 )"
            SqlCmd2 = New SqlCommand(strSQL, SqlConW)
            SqlCmd2.ExecuteNonQuery()
            SqlCmd2.Dispose()

            'ACCESSへConnection
            AcConnectionW = New OleDbConnection(AcName2)
            ' AcName2 is passed as the OleDb connection string. This connection is separate from
            ' SqlConW, so the 媒体m reader can stay open while the SQL Server commands run.
            AcConnectionW.Open()

            '媒体m情報SELECT
            strSQL = "SELECT 媒体code,IIF(IsNULL(媒体name),'',媒体name) FROM 媒体m"
            ' IIF(IsNULL(...)) turns a null name into an empty string inside the query, so
            ' GetString(1) below never meets DBNull.
            SqlCmd1 = New OleDb.OleDbCommand(strSQL, AcConnectionW)
            SqlRd1 = SqlCmd1.ExecuteReader()

            'm15_mesia情報INSERT
            Do While SqlRd1.Read

                '媒体code
                w_CodeI32 = SqlRd1.GetValue(0)
                '媒体name
                w_NameS = CvIMEv1.StrToZenkakuL(SqlRd1.GetString(1), 10)

                ' Counts the existing rows for this code. Each imported code is inserted as soon
                ' as it is read, so a code that appears again later in 媒体m also finds a count of 1
                ' and is skipped; the first occurrence wins.
                strSQL = "SELECT COUNT(*) FROM m15_media WHERE m15_code=" & w_CodeI32.ToString
                SqlCmd2 = New SqlCommand(strSQL, SqlConW)
                SqlRd2 = SqlCmd2.ExecuteReader
                ' COUNT(*) always yields one row, so the result of Read is not checked and column
                ' 0 is read directly.
                SqlRd2.Read()
                'm15_media存在チェック
                w_ExistI32 = SqlRd2.GetSqlInt32(0).Value
                ' The count reader is closed before the insert below because a SqlConnection
                ' without multiple active result sets rejects a new command while a reader on it
                ' is still open.
                SqlRd2.Close()
                SqlCmd2.Dispose()

                ' Example: source code 3 finds the fixed 録音資料 row (count 1) and is skipped. Source
                ' code 12, with count 0, is inserted. Code 0 or a negative code is skipped
                ' whatever the count.
                If w_CodeI32 > 0 And w_ExistI32 < 1 Then
                    'm15_meida実績値Insert
                    strSQL = "INSERT INTO m15_media (m15_code,m15_name,m15_invalidflg)" & "VALUES(" & _
                            w_CodeI32.ToString & "," & _
                            "@name" & ",0)"
                    SqlCmd2 = New SqlCommand(strSQL, SqlConW)
                    ' The name is sent as a parameter instead of being pasted into the SQL text,
                    ' so quotes in it cannot break the statement. If(w_NameS, String.Empty) sends
                    ' an empty string in place of Nothing.
                    SqlCmd2.Parameters.AddWithValue("@name", If(w_NameS, String.Empty))
                    SqlCmd2.ExecuteNonQuery()
                    SqlCmd2.Dispose()
                End If

            Loop
            SqlRd1.Close()
            SqlCmd1.Dispose()

        Catch ex As Exception
            ' The exception itself is discarded; the caller only sees False.
            rtn = False
        Finally
            ' On the normal path the reader is closed a second time; on the failure path this is
            ' where it gets closed. The Nothing check covers a failure that happens before the
            ' reader was created.
            If SqlRd1 IsNot Nothing Then SqlRd1.Close()
            AcConnectionW.Dispose()
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Builds m16_lend from the Access 種別m table. For each source code that already exists in
    ''' m15_media, it writes two rows: one for m14 code 1 from the 子供 columns and one for m14 code 2
    ''' from the 職員 columns. Source codes missing from m15_media are skipped silently, so ConvGo_m15
    ''' has to have run first. Exceptions are caught and give False.
    ''' </summary>
    Private Function ConvGo_m16(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean

        Dim SqlCmd1 As System.Data.OleDb.OleDbCommand
        Dim SqlCmd2 As System.Data.SqlClient.SqlCommand
        Dim w_CodeI32 As Integer       '種別code
        Dim w_ExistI32 As Integer       '存在チェック
        Dim strSQL As String
        Dim SqlRd1 As System.Data.OleDb.OleDbDataReader
        Dim SqlRd2 As System.Data.SqlClient.SqlDataReader
        Dim rtn As Boolean
        rtn = True
        ' Same placeholder as in ConvGo_m15, so the Finally block's Dispose always has an object
        ' to act on.
        Dim AcConnectionW As OleDbConnection = New OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()
        If ProgPnl_Break = True Then
            Return False
        End If

        Dim w_strSQL As String
        Dim w_kodomo_s As Integer                       '子供冊数
        Dim w_kodomo_k As Integer                       '子供期限
        Dim w_shokuin_s As Integer                      '職員冊数
        Dim w_shokuin_k As Integer                      '職員期限

        Try
            'ACCESSへConnection
            AcConnectionW = New OleDbConnection(AcName2)
            AcConnectionW.Open()

            '種別m情報SELECT
            w_strSQL = "SELECT code," & _
                                "IIF(IsNULL(子供冊数),0,子供冊数)," & _
                                "IIF(IsNULL(子供期限),0,子供期限)," & _
                            "IIF(IsNULL(職員冊数),0,職員冊数)," & _
                            "IIF(IsNULL(職員期限),0,職員期限) FROM 種別m"
            ' Each of the four limit columns maps null to 0 through IIF. The reads below therefore
            ' always get a number, and an empty limit in the source becomes 0 in m16_lend.
            SqlCmd1 = New OleDb.OleDbCommand(w_strSQL, AcConnectionW)
            SqlRd1 = SqlCmd1.ExecuteReader()

            'm16_lend情報INSERT
            Do While SqlRd1.Read
                '媒体code
                w_CodeI32 = SqlRd1.GetValue(0)
                ' With Option Strict Off, these Object values convert implicitly to Integer. A
                ' value that cannot convert throws, and the method then returns False with the
                ' rows already written left in place.
                w_kodomo_s = SqlRd1.GetValue(1)
                w_kodomo_k = SqlRd1.GetValue(2)
                w_shokuin_s = SqlRd1.GetValue(3)
                w_shokuin_k = SqlRd1.GetValue(4)

                ' The 種別m code is looked up as an m15_media code; only codes present there,
                ' whether fixed or imported by ConvGo_m15, get lending rows.
                strSQL = "SELECT COUNT(*) FROM m15_media WHERE m15_code=" & w_CodeI32.ToString
                SqlCmd2 = New SqlCommand(strSQL, SqlConW)
                SqlRd2 = SqlCmd2.ExecuteReader
                SqlRd2.Read()
                'm15_media存在チェック
                w_ExistI32 = SqlRd2.GetSqlInt32(0).Value
                SqlRd2.Close()
                SqlCmd2.Dispose()

                ' Worked case: a row with code 1, 子供冊数 5, 子供期限 14, 職員冊数 10 and 職員期限 30 gives
                ' (1,1,5,14,14,0,1,1) and (2,1,10,30,30,0,1,1). The 期限 value fills both
                ' m16_normalnew and m16_normal2, and the last three columns are fixed at 0, 1, 1.
                If w_ExistI32 > 0 Then
                    '子供初期データ
                    strSQL = "INSERT INTO m16_lend " & _
                            "(m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension)" & _
                            "VALUES(" & "1," & _
                            w_CodeI32.ToString & "," & _
                            w_kodomo_s.ToString & "," & _
                            w_kodomo_k.ToString & "," & _
                            w_kodomo_k.ToString & ",0,1,1)"

                    SqlCmd2 = New SqlCommand(strSQL, SqlConW)
                    SqlCmd2.ExecuteNonQuery()
                    SqlCmd2.Dispose()
                    '職員初期データ
                    strSQL = "INSERT INTO m16_lend " & _
                            "(m16_m14_code,m16_m15_code,m16_normal1,m16_normalnew,m16_normal2,m16_temporary1,m16_temporary2,m16_extension)" & _
                            "VALUES(" & "2," & _
                            w_CodeI32.ToString & "," & _
                            w_shokuin_s.ToString & "," & _
                            w_shokuin_k.ToString & "," & _
                            w_shokuin_k.ToString & ",0,1,1)"
                    ' No existence check is made on m16_lend, so a code that appears twice in 種別m
                    ' produces two pairs of rows, subject to whatever constraints the table has.
                    SqlCmd2 = New SqlCommand(strSQL, SqlConW)
                    SqlCmd2.ExecuteNonQuery()
                    SqlCmd2.Dispose()
                End If
            Loop
            SqlRd1.Close()
            SqlCmd1.Dispose()
            ' On success the connection is closed and disposed here. The Finally block disposes it
            ' again, and on the failure path that is the only cleanup.
            AcConnectionW.Close()
            AcConnectionW.Dispose()

        Catch ex As Exception
            rtn = False
        Finally
            If SqlRd1 IsNot Nothing Then SqlRd1.Close()
            AcConnectionW.Dispose()
        End Try
        ' True means every 種別m row was read and every pair of inserts succeeded; a skipped code
        ' does not count as a failure.
        Return rtn

    End Function

End Class

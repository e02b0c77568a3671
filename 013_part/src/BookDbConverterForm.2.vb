' Prepares the target SQL Server database for a conversion: one method empties a fixed list of
' tables, one replaces the grade rows in m01_grade with a built-in set, and one copies class
' numbers and names from an OLE DB source into m02_class. All three run their statements on a
' SqlConnection the caller has already opened and passed in, and none of them closes it. The
' progress labels ProgPnl_lb_ProgFile and ProgPnl_lb_ProgData and the ProgPnl_Break flag are form
' state shared with the rest of the conversion. Each method calls DoEvents so a pending cancel can
' set the flag, then checks it. No SqlTransaction is attached to any command, so a failure or
' cancel partway leaves the statements already executed in effect.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class BookDbConverterForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Empties the conversion target tables one at a time with unconditional DELETEs on the
    ''' caller's open connection. Between every two deletes it yields to the message loop and checks
    ''' ProgPnl_Break, so a cancel stops the sequence between tables, never in the middle of a
    ''' DELETE. The only filtered delete is the last one, on s00_version.
    ''' </summary>
    Private Function ConvGo_InitDB(ByRef SQL_ConW As SqlConnection) As Boolean

        Dim SQL_Com As SqlCommand = Nothing
        Dim SQLtxt As String = ""

        Try

            ' The order is fixed: the d tables (lend, return, reserve, checklog, log) go first,
            ' then the m master tables, then j23_book1 through j23_book6, and s00_version last.
            ' Reordering changes which tables are already empty when a cancel or an error stops
            ' the run.
            SQLtxt = "DELETE FROM d01_lend"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            ' Each command is disposed before SQL_Com is pointed at the next one, so at most one
            ' command from this method is undisposed at a time.
            SQL_Com.Dispose()

            ' DoEvents processes queued window messages, so a cancel handler that sets
            ' ProgPnl_Break can run here. Without it, the flag could not change until the whole
            ' method had finished.
            System.Windows.Forms.Application.DoEvents()
            ' On cancel, every table after this point keeps its rows, while the tables already
            ' cleared stay empty.
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM d02_return"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM d03_reserve"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM d30_checklog"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM d99_log"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m01_grade"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m02_class"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m03_resource"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m04_receive"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m05_location"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m06_cause"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m07_ndcbig"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m07b_ndcmid"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m08_ndc"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m09_color"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m10_calendar"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m11_special"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m11b_special"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m14_authuser"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m15_media"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m16_lend"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m17_speciallend"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m19_commend"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m20_keyword"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m21_subject"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m22_user"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            ' The six j23_book tables are cleared in numeric order, each with its own cancel check
            ' in between.
            SQLtxt = "DELETE FROM j23_book1"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM j23_book2"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM j23_book3"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM j23_book4"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM j23_book5"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM j23_book6"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m24_bookwriter"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m25_writer"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m26_publishing"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m27_item"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m29_searchuser"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m30_collection"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m31_bookshelf"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m36_writerdiv"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m37_present"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m38_label"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m39_askmarc"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            SQLtxt = "DELETE FROM m54_award"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True

            ' Only s00_version rows whose k starts with PT are removed. For example, 'PT01' is
            ' deleted and 'XPT' is kept. Whether 'pt01' also matches depends on the column's
            ' collation.
            SQLtxt = "DELETE FROM s00_version WHERE k LIKE 'PT%'"
            SQL_Com = New SqlCommand(SQLtxt, SQL_ConW)
            SQL_Com.ExecuteNonQuery()
            SQL_Com.Dispose()

            System.Windows.Forms.Application.DoEvents()
            If ProgPnl_Break = True Then Return True


        Catch ex As Exception
            ' The exception is discarded without a message. The DELETE that threw and every later
            ' DELETE are skipped, and the tables cleared before it stay cleared.
            Return False
        End Try

        ' Every path that completes or is cancelled returns True. A DELETE that throws skips the
        ' remaining deletes and returns False from the Catch, so callers cannot tell a full clear
        ' from a cancelled one by the result.
        Return True

    End Function

    ''' <summary>
    ''' Replaces grade codes 3 to 21 and 99 in m01_grade with a fixed default set, then marks some
    ''' of those grades invalid depending on m01_type. It updates the progress labels and honours a
    ''' cancel only once, at the start. It has no Try block, so any SQL error propagates to the
    ''' caller after some rows may already have been deleted or inserted. Codes 1, 2 and 22 to 98
    ''' are never touched.
    ''' </summary>
    Private Function ConvGo_m01(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim SQL_Com As SqlCommand
        Dim SQLtxt As String
        Dim Wk_Ymd As Date
        Dim Wk_DateTime As Date
        Dim SQL_rd As SqlDataReader
        Dim r As Integer

        ' The file label shows the caller's msg. The data label is reset to "-" because this step
        ' has no per-record progress.
        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        ' Unlike ConvGo_InitDB, a cancel here returns False, and it is checked before any row is
        ' changed.
        If ProgPnl_Break = True Then
            Return False
        End If

        ' Each code is deleted on its own before the matching INSERT below. Rerunning this method
        ' therefore leaves one row per code instead of adding a second copy.
        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 3"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 4"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 5"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 6"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 7"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 8"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code= 9"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=10"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=11"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=12"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=13"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=14"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=15"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=16"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=17"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=18"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=19"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=20"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=21"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "DELETE FROM m01_grade WHERE m01_code=99"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        '----- デフォルトの学年データに置き換える
        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 3,  '３歳','年少'    ,1,1)"
        ' m01_impnum restarts at 1 for each school stage. Codes 3 to 5 get 1 to 3, codes 6 to 11
        ' get 1 to 6, codes 12 to 14 get 1 to 3, codes 15 to 17 get 1 to 3, and codes 18 to 21 get
        ' 1 to 4. Every inserted row starts with m01_validflg 1 except code 99.
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 4,  '４歳','年中'    ,1,2)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 5,  '５歳','年長'    ,1,3)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 6,  '６歳','小学１年',1,1)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 7,  '７歳','小学２年',1,2)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 8,  '８歳','小学３年',1,3)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES( 9,  '９歳','小学４年',1,4)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(10,'１０歳','小学５年',1,5)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(11,'１１歳','小学６年',1,6)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(12,'１２歳','中学１年',1,1)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(13,'１３歳','中学２年',1,2)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(14,'１４歳','中学３年',1,3)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(15,'１５歳','高校１年',1,1)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(16,'１６歳','高校２年',1,2)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(17,'１７歳','高校３年',1,3)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(18,'１８歳','大学１年',1,1)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(19,'１９歳','大学２年',1,2)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(20,'２０歳','大学３年',1,3)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(21,'２１歳','大学４年',1,4)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        ' Code 99 is inserted with m01_validflg 0 and m01_impnum 0, so it stays invalid whatever
        ' m01_type is.
        SQLtxt = "INSERT INTO m01_grade (m01_code,m01_agename,m01_name,m01_validflg,m01_impnum)VALUES(99,'その他','その他'  ,0,0)"
        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
        SQL_Com.ExecuteNonQuery()
        SQL_Com.Dispose()

        'システムグレード
        Select Case m01_type
            ' Each case only turns validity off; none turns it back on. For example, m01_type 3
            ' sets flag 0 on codes 6 to 14, leaving 3 to 5 and 15 to 21 valid. Type 1 disables 6
            ' to 11, type 2 disables 12 to 14, and type 4 disables 15 to 17. Any other value
            ' leaves all of codes 3 to 21 valid.
            Case 1
                SQLtxt = "UPDATE m01_grade SET m01_validflg=0 WHERE  6 <= m01_code AND m01_code <= 11"
                SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Case 2
                SQLtxt = "UPDATE m01_grade SET m01_validflg=0 WHERE 12 <= m01_code AND m01_code <= 14"
                SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Case 3
                SQLtxt = "UPDATE m01_grade SET m01_validflg=0 WHERE  6 <= m01_code AND m01_code <= 14"
                SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
            Case 4
                SQLtxt = "UPDATE m01_grade SET m01_validflg=0 WHERE 15 <= m01_code AND m01_code <= 17"
                SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                SQL_Com.ExecuteNonQuery()
                SQL_Com.Dispose()
        End Select

        ' Reaching this point means every DELETE, INSERT and UPDATE ran without throwing.
        Return True

    End Function

    ''' <summary>
    ''' Copies class numbers and names from table 組字m, read through an OLE DB connection built from
    ''' AcName1, into m02_class. Each positive class number replaces any existing row with the same
    ''' m02_code. This method opens and closes the OLE DB connection itself, but only uses the
    ''' caller's SqlConnection. It returns False on cancel or on any error the outer Try catches,
    ''' and rows written before the error remain.
    ''' </summary>
    Private Function ConvGo_m02(ByRef SqlConW As SqlConnection, ByVal msg As String) As Boolean
        Dim AcCom As OleDb.OleDbCommand
        Dim SQL_Com As SqlCommand = Nothing
        Dim SQLtxt As String
        ' Creating the connection object up front means the outer Catch can always call Dispose,
        ' even when the constructor with AcName1 or Open throws.
        Dim SQL_ConA As OleDb.OleDbConnection = New OleDb.OleDbConnection
        Dim AcRecs As OleDb.OleDbDataReader
        Dim dbGroup As Integer
        Dim dbString As String
        Dim SQL_rd As SqlDataReader

        ' result stays True unless the outer Catch runs.
        Dim result As Boolean
        result = True

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        System.Windows.Forms.Application.DoEvents()

        If ProgPnl_Break = True Then
            Return False
        End If

        Try

            SQL_ConA = New OleDb.OleDbConnection(AcName1)
            SQL_ConA.Open()

            ' Column 0 is read as the class number and column 1 as its text. The GetInt16 and
            ' GetString calls below depend on this order.
            SQLtxt = "SELECT 組番,組字 FROM 組字m"
            AcCom = New OleDb.OleDbCommand(SQLtxt, SQL_ConA)
            AcRecs = AcCom.ExecuteReader()
            While AcRecs.Read()
                ' GetInt16 needs a 16-bit integer here. A null or a value of another type throws,
                ' which ends the whole copy through the outer Catch.
                dbGroup = AcRecs.GetInt16(0)
                ' Rows with a class number of 0 or below are skipped entirely, so they neither
                ' delete nor insert anything.
                If dbGroup > 0 Then

                    ' A null name becomes an empty string, so the row is still inserted, with ''
                    ' rather than NULL.
                    If IsDBNull(AcRecs.GetValue(1)) = True Then
                        dbString = ""
                    Else
                        ' Only non-null text reaches CvIMEv1.StrToZenkakuL, called with 38, and
                        ' its result is what gets stored.
                        dbString = CvIMEv1.StrToZenkakuL(AcRecs.GetString(1), 38)
                    End If

                    ' A failed DELETE is swallowed so the INSERT is still tried. For example,
                    ' class 2 runs DELETE WHERE m02_code=2 and then INSERTs code 2 whether or not
                    ' the DELETE succeeded.
                    Try
                        SQLtxt = "DELETE FROM m02_class WHERE m02_code=" & dbGroup.ToString
                        SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                        SQL_Com.ExecuteNonQuery()
                        SQL_Com.Dispose()
                    Catch ex As Exception
                        SQL_Com.Dispose()
                    End Try

                    ' The code is appended as the text of an Integer, so it is always digits,
                    ' possibly with a leading minus sign. The name goes through @m02_name, so
                    ' quote characters in the source text need no escaping.
                    SQLtxt = "INSERT INTO m02_class (m02_code,m02_name)" _
                           & " VALUES (" & dbGroup.ToString & ",@m02_name)"
                    SQL_Com = New SqlCommand(SQLtxt, SqlConW)
                    SQL_Com.Parameters.AddWithValue("@m02_name", dbString)
                    ' An INSERT failure is not caught here. It reaches the outer Catch, which
                    ' stops reading, and the rows inserted before it remain.
                    SQL_Com.ExecuteNonQuery()
                    SQL_Com.Dispose()

                End If
            End While
            ' The reader is closed before its command and connection are released, which follows
            ' the usual ADO.NET order.
            AcRecs.Close()
            AcCom.Dispose()

            SQL_ConA.Close()
            SQL_ConA.Dispose()

        Catch ex As Exception
            ' The reader and command may not exist yet if Open or ExecuteReader threw, so they are
            ' released only when set. Disposing the connection also closes it.
            If AcRecs IsNot Nothing Then AcRecs.Close()
            If AcCom IsNot Nothing Then AcCom.Dispose()
            SQL_ConA.Dispose()
            result = False
        End Try

        ' True only when every row was read and written without an exception reaching the outer
        ' Catch.
        Return result

    End Function


End Class

' Copies master tables from an Access database, opened through OleDb with the connection string in
' AcName2, into SQL Server tables on the connection the caller passes in as SqlConW. Each ConvGo_
' function shows its message in the progress panel, returns False at once if ProgPnl_Break is set,
' and otherwise opens its own Access connection, reads the source table and writes each qualifying
' row with its own SQL command. ConvGo_m03 to ConvGo_m06 insert code, name and valid rows.
' ConvGo_m07 updates existing m07_ndcbig rows from the NDC columns of 環境m, while ConvGo_m08 fills
' m08_ndc and adds missing m07b_ndcmid and m07_ndcbig parent rows, so the order of these two calls
' decides which big-class rows get updated. Any exception is swallowed, the Access objects are
' closed and False is returned, and rows already written to SQL Server are not removed by these
' functions.
Option Strict Off
Option Explicit On

Imports CvIME
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class BookDbConverterForm
    Inherits System.Windows.Forms.Form

#Region "ConvGo"
    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. 財源m      ===> m03_resource
    '=========================================================================
    Private Function ConvGo_m03(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean

        ' The Access command and reader are declared outside the Try so the Catch block can close
        ' whichever one was created before a failure; they are still Nothing if the failure came
        ' while opening the connection.
        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code As Integer
        Dim D_name As String
        Dim D_valid As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ' Success is assumed up front; only the break check and the Catch block change the result
        ' to False.
        ConvGo_m03 = True

        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        ' Processing pending window messages lets the labels repaint and lets any UI handler that
        ' sets ProgPnl_Break run before the check below.
        Application.DoEvents()

        ' The break flag is checked once, before the Access connection is opened; it is not
        ' checked again inside the row loop, so a started table always runs to its end or to an
        ' exception.
        If ProgPnl_Break Then
            ConvGo_m03 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            ' The Access connection is opened and closed by this function, while the SQL Server
            ' connection belongs to the caller and is left open.
            AcCn.Open()


            '   m03_resource作成
            Dim SqlAc1 As String = "SELECT code,Name FROM 財源m"
            AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
            AcR = AcC.ExecuteReader
            Do While AcR.Read = True
                ' The code column is read as a 16-bit integer and widened to Integer; a NULL or
                ' non-Int16 value throws and ends the whole table through the Catch block.
                D_code = AcR.GetInt16(0)
                ' Negative codes are skipped, so a row with code -1 is not copied while code 0 is.
                If D_code >= 0 Then
                    ' A NULL name becomes an empty string; otherwise the text goes through
                    ' CvIMEv1.StrToZenkakuL with 38 as its second argument.
                    If IsDBNull(AcR.GetValue(1)) Then D_name = "" Else D_name = CvIMEv1.StrToZenkakuL(AcR.GetString(1), 38)
                    ' The valid flag is 0 when a name is present and 1 when it is empty, so a NULL
                    ' name gives "" and m03_valid = 1.
                    If D_name.Length > 0 Then D_valid = 0 Else D_valid = 1
                    Dim SqlSq1 As String = "INSERT INTO m03_resource (m03_code,m03_name,m03_valid) VALUES (@code,@name,@valid)"
                    ' A new parameterized command is built for each row and disposed after it
                    ' runs, so each INSERT takes effect as soon as ExecuteNonQuery returns and a
                    ' failure partway leaves earlier rows in m03_resource.
                    SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                    SqW.Parameters.AddWithValue("@code", D_code)
                    SqW.Parameters.AddWithValue("@name", D_name)
                    SqW.Parameters.AddWithValue("@valid", D_valid)
                    SqW.ExecuteNonQuery()
                    SqW.Dispose()
                End If
            Loop

            '   Access DB Close
            AcR.Close()
            AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()

        Catch ex As Exception
            ' The exception itself is not reported or kept; the caller sees only False.
            ConvGo_m03 = False
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            ' AcCn was created at its declaration, so it is never Nothing here, and closing a
            ' connection that never opened does not throw.
            AcCn.Close()
            AcCn.Dispose()
        End Try

    End Function

    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. 受入m      ===> m04_receive
    '=========================================================================
    Private Function ConvGo_m04(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean

        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code As Integer
        Dim D_name As String
        Dim D_valid As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ConvGo_m04 = True

        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            ConvGo_m04 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            AcCn.Open()


            '   m04_receive作成
            Dim SqlAc1 As String = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 受入m"
            ' Here Access already turns a NULL name into '' through IIF(IsNULL(Name),'',Name), so
            ' the IsDBNull check below finds no NULL and an empty name still gives m04_valid = 1.
            AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
            AcR = AcC.ExecuteReader
            Do While AcR.Read = True
                ' Same rules as the resource table: Int16 codes, negatives skipped, one INSERT per
                ' remaining row.
                D_code = AcR.GetInt16(0)
                If D_code >= 0 Then
                    If IsDBNull(AcR.GetValue(1)) Then D_name = "" Else D_name = CvIMEv1.StrToZenkakuL(AcR.GetString(1), 38)
                    If D_name.Length > 0 Then D_valid = 0 Else D_valid = 1
                    Dim SqlSq1 As String = "INSERT INTO m04_receive (m04_code,m04_name,m04_valid) VALUES (@code,@name,@valid)"
                    SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                    SqW.Parameters.AddWithValue("@code", D_code)
                    SqW.Parameters.AddWithValue("@name", D_name)
                    SqW.Parameters.AddWithValue("@valid", D_valid)
                    SqW.ExecuteNonQuery()
                    SqW.Dispose()
                End If
            Loop

            '   Access DB Close
            AcR.Close()
            AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()

        Catch ex As Exception
            ConvGo_m04 = False
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()
        End Try

    End Function

    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. 場所m      ===> m05_location
    '=========================================================================
    Private Function ConvGo_m05(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean

        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code As Integer
        Dim D_name As String
        Dim D_valid As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ConvGo_m05 = True

        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            ConvGo_m05 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            AcCn.Open()


            '   m05_location作成
            Dim SqlAc1 As String = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 場所m"
            ' Same NULL-to-empty query as the receive table; blank names end up with m05_valid =
            ' 1.
            AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
            AcR = AcC.ExecuteReader
            Do While AcR.Read = True
                D_code = AcR.GetInt16(0)
                If D_code >= 0 Then
                    If IsDBNull(AcR.GetValue(1)) Then D_name = "" Else D_name = CvIMEv1.StrToZenkakuL(AcR.GetString(1), 38)
                    If D_name.Length > 0 Then D_valid = 0 Else D_valid = 1
                    ' Each non-negative code becomes one m05_location row with the converted name
                    ' and the derived valid flag.
                    Dim SqlSq1 As String = "INSERT INTO m05_location (m05_code,m05_name,m05_valid) VALUES (@code,@name,@valid)"
                    SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                    SqW.Parameters.AddWithValue("@code", D_code)
                    SqW.Parameters.AddWithValue("@name", D_name)
                    SqW.Parameters.AddWithValue("@valid", D_valid)
                    SqW.ExecuteNonQuery()
                    SqW.Dispose()
                End If
            Loop

            '   Access DB Close
            AcR.Close()
            AcC.Dispose()
            AcCn.Close()

        Catch ex As Exception
            ConvGo_m05 = False
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()
        End Try

    End Function

    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. 事由m      ===> m06_cause
    '=========================================================================
    Private Function ConvGo_m06(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean

        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code As Integer
        Dim D_name As String
        Dim D_valid As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ConvGo_m06 = True

        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            ConvGo_m06 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            AcCn.Open()


            '   m06_cause作成
            Dim SqlAc1 As String = "SELECT code,IIF(IsNULL(Name),'',Name) FROM 事由m"
            ' Same pattern again for the cause master: NULL names become '' in Access, and
            ' negative codes are skipped below.
            AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
            AcR = AcC.ExecuteReader
            Do While AcR.Read = True
                D_code = AcR.GetInt16(0)
                If D_code >= 0 Then
                    If IsDBNull(AcR.GetValue(1)) Then D_name = "" Else D_name = CvIMEv1.StrToZenkakuL(AcR.GetString(1), 38)
                    If D_name.Length > 0 Then D_valid = 0 Else D_valid = 1
                    ' Each non-negative code becomes one m06_cause row; a duplicate code reaching
                    ' an existing key would throw and end this table with False.
                    Dim SqlSq1 As String = "INSERT INTO m06_cause (m06_code,m06_name,m06_valid) VALUES (@code,@name,@valid)"
                    SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                    SqW.Parameters.AddWithValue("@code", D_code)
                    SqW.Parameters.AddWithValue("@name", D_name)
                    SqW.Parameters.AddWithValue("@valid", D_valid)
                    SqW.ExecuteNonQuery()
                    SqW.Dispose()
                End If
            Loop

            '   Access DB Close
            AcR.Close()
            AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()

        Catch ex As Exception
            ConvGo_m06 = False
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()
        End Try

    End Function

    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. 環境m      ===> m07_ndcbig
    '=========================================================================
    Private Function ConvGo_m07(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean
        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code As String
        Dim D_name As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ConvGo_m07 = True

        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        Dim SqlAc1 As String
        Dim SqlSq1 As String

        ' The 36 one-character keys, ten digits then 26 letters, each name an Access column
        ' NDC<key> and the m07_code of the row to update.
        Dim Ndc() As String = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
            "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", _
            "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            ConvGo_m07 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            AcCn.Open()

            '   環境Mより情報取得
            For Each D_code In Ndc
                ' For key "A" the query is SELECT NDCA FROM 環境m WHERE gakkoucode>'0'; only the
                ' first returned row is read.
                SqlAc1 = "SELECT NDC" & D_code & " FROM 環境m WHERE gakkoucode>'0'"
                AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
                AcR = AcC.ExecuteReader
                If AcR.Read = True Then
                    ' D_name holds the Int16 value of the column, not a name.
                    D_name = AcR.GetInt16(0)
                    ' Only values from 0 to 20 are written; a value of 25 or -1 leaves that
                    ' m07_ndcbig row unchanged.
                    If (D_name >= 0 And D_name <= 20) Then
                        ' This is an UPDATE, so a key with no matching m07_code row changes
                        ' nothing; rows must already exist, for example from ConvGo_m08.
                        SqlSq1 = "UPDATE m07_ndcbig SET m07_m09_code = " & D_name.ToString & " WHERE m07_code='" & D_code & "'"
                        SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                        SqW.ExecuteNonQuery()
                        SqW.Dispose()
                    End If
                End If
                ' Reader and command are closed on every pass so the next key's command can run on
                ' the same Access connection.
                AcR.Close()
                AcC.Dispose()
            Next
            '   Access DB Close
            AcCn.Close()
            AcCn.Dispose()

        Catch ex As Exception
            ConvGo_m07 = False
            ' The reader may be one already closed on an earlier pass; closing it again does not
            ' throw.
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()
        End Try
    End Function

    '=========================================================================
    '   マスタ変換
    '   
    '   返  送 : True - 正常終了, False - 異常終了
    '   機  能 : 1. NDCm       ===> m08_ndc
    '=========================================================================
    Private Function ConvGo_m08(ByRef SqlConW As System.Data.SqlClient.SqlConnection, msg As String) As Boolean
        Dim AcC As OleDb.OleDbCommand
        Dim SqW As System.Data.SqlClient.SqlCommand
        Dim D_code, D_name, m_key1, m_key2, m As String
        Dim ln As Integer
        Dim AcR As OleDb.OleDbDataReader
        Dim SqR As SqlDataReader
        ConvGo_m08 = True
        '   アクセスデータベースオープン
        Dim AcCn As New OleDb.OleDbConnection

        ProgPnl_lb_ProgFile.Text = msg
        ProgPnl_lb_ProgData.Text = "-"
        Application.DoEvents()

        If ProgPnl_Break Then
            ConvGo_m08 = False
            Exit Function
        End If

        Try
            '   Access DB Open
            AcCn = New OleDb.OleDbConnection(AcName2)
            AcCn.Open()


            '   m08_ndc作成
            Dim SqlAc1 As String = "SELECT code,名称 FROM NDCm WHERE 種別code=1"
            ' Only rows with 種別code=1 are read, and the code is taken as a string.
            AcC = New OleDb.OleDbCommand(SqlAc1, AcCn)
            AcR = AcC.ExecuteReader
            Do While AcR.Read = True
                D_code = AcR.GetString(0)
                ' A NULL name becomes an empty string; otherwise it goes through
                ' CvIMEv1.StrToZenkakuL with 28 as its second argument.
                If IsDBNull(AcR.GetValue(1)) Then D_name = "" Else D_name = CvIMEv1.StrToZenkakuL(AcR.GetString(1), 28)
                ' Padding with "00" gives the three positions: "493" yields key1 "4", key2 "9" and
                ' m "3"; "4" becomes "400" and yields "4", "0" and "0"; an empty code becomes
                ' "00", so m is "" and no parent rows are added.
                m_key1 = Mid(D_code + "00", 1, 1)
                m_key2 = Mid(D_code + "00", 2, 1)
                m = Mid(D_code + "00", 3, 1)

                ' Every row read is inserted into m08_ndc, whatever its third character.
                Dim SqlSq1 As String = "INSERT INTO m08_ndc (m08_code,m08_ndckey1,m08_ndckey2,m08_name) VALUES (@code,@key1,@key2,@name)"
                SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                SqW.Parameters.AddWithValue("@code", D_code)
                SqW.Parameters.AddWithValue("@key1", m_key1)
                SqW.Parameters.AddWithValue("@key2", m_key2)
                SqW.Parameters.AddWithValue("@name", D_name)
                SqW.ExecuteNonQuery()
                SqW.Dispose()
                If m = "0" Then
                    '   新規追加時に１つ目の分類で追加されていないとｴﾗｰになるため追加処理
                    '   既存チェック
                    Dim D_count As Integer
                    ' The parent middle-class row is looked up by its key pair so that codes such
                    ' as "49" and "490", which share key1 "4" and key2 "9", add it only once.
                    SqlSq1 = "SELECT COUNT(*) FROM m07b_ndcmid WHERE m07b_m07_code=@key1 AND m07b_code=@key2"
                    SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                    SqW.Parameters.AddWithValue("@key1", m_key1)
                    SqW.Parameters.AddWithValue("@key2", m_key2)
                    SqR = SqW.ExecuteReader
                    SqR.Read()
                    ' COUNT(*) comes back as a SQL int, so GetSqlInt32 reads it directly.
                    D_count = SqR.GetSqlInt32(0).Value
                    SqR.Close()
                    SqW.Dispose()
                    If D_count < 1 Then
                        ' The middle-class row takes the name of the first qualifying NDC row for
                        ' that key pair; for code "490" the name of "490" is used.
                        SqlSq1 = "INSERT INTO m07b_ndcmid (m07b_m07_code,m07b_code,m07b_name) VALUES (@key1,@key2,@name)"
                        SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                        SqW.Parameters.AddWithValue("@key1", m_key1)
                        SqW.Parameters.AddWithValue("@key2", m_key2)
                        SqW.Parameters.AddWithValue("@name", D_name)
                        SqW.ExecuteNonQuery()
                        SqW.Dispose()

                        ' This is reached only when key2 is "0", as with codes "400" or "4", which
                        ' stand for the top of a big class.
                        If (m_key2 = "0" And m_key2 = "0") Then
                            SqlSq1 = "SELECT COUNT(*) FROM m07_ndcbig WHERE m07_code=@key1"
                            SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                            SqW.Parameters.AddWithValue("@key1", m_key1)
                            SqR = SqW.ExecuteReader
                            SqR.Read()
                            D_count = SqR.GetSqlInt32(0).Value
                            SqR.Close()
                            SqW.Dispose()
                            ' The big-class row is inserted with code and name only; m07_m09_code
                            ' is set by ConvGo_m07 for rows that exist when it runs.
                            If D_count < 1 Then
                                SqlSq1 = "INSERT INTO m07_ndcbig (m07_code,m07_name) VALUES (@key1,@name)"
                                SqW = New SqlClient.SqlCommand(SqlSq1, SqlConW)
                                SqW.Parameters.AddWithValue("@key1", m_key1)
                                SqW.Parameters.AddWithValue("@name", D_name)
                                SqW.ExecuteNonQuery()
                                SqW.Dispose()
                            End If
                        End If

                    End If
                End If
            Loop

            '   Access DB Close
            AcR.Close()
            AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()

        Catch ex As Exception
            ConvGo_m08 = False
            ' The SQL reader can still be open if the failure came between ExecuteReader and its
            ' Close, and it must be closed before the caller's connection can run further
            ' commands.
            If SqR IsNot Nothing AndAlso Not SqR.IsClosed Then SqR.Close()
            If AcR IsNot Nothing Then AcR.Close()
            If AcC IsNot Nothing Then AcC.Dispose()
            AcCn.Close()
            AcCn.Dispose()
        End Try

    End Function
#End Region

End Class

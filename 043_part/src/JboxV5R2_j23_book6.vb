' Runs a batch maintenance pass over the j23_book6 table inside the form's Load handler, then
' disposes the form. Rebuild_j23_book6 guards the run with a named mutex, opens one connection and
' drives three phases in order. Each phase repeatedly calls its block function until that function
' finds no rows or ExecCancel is set. Each block reads up to j23_code_Size codes into the shared
' j23_code_list array and then processes them one by one. ExecCancel is the shared stop flag,
' raised by the cancel button, a close attempt, or CheckCanselSQL.
Option Strict On
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports JboxV5R2_ConfigIO

Public Class JboxV5R2_j23_book6

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    ''' <summary>
    ''' Shared stop flag, checked before each row inside a block and between batches, so a stop
    ''' takes effect after the current row finishes.
    ''' </summary>
    Dim ExecCancel As Boolean = False
    Private Const j23_code_Size As Integer = 25
    ''' <summary>
    ''' Upper bound j23_code_Size gives 26 slots (0 to 25); every block reuses it as scratch, so
    ''' only entries 0 to j-1 from the latest read are meaningful.
    ''' </summary>
    Dim j23_code_list(j23_code_Size) As Integer

    ''' <summary>
    ''' Phase one picks j23_book1 codes with no j23_book6 row and passes each to j23_book6__New. It
    ''' returns False when the query finds nothing or a stop is requested, which ends the caller's
    ''' loop.
    ''' </summary>
    Private Function Rebuild_j23_book6_block_1(ByRef SqlCon As SqlConnection) As Boolean
        Dim Sqlcmd As SqlCommand = Nothing
        Dim SQLExp As String
        Dim i, j As Integer
        'データの取得 
        SQLExp = "SELECT TOP " & j23_code_Size.ToString & " j23_book1.j23_code FROM j23_book1 WHERE j23_book1.j23_code NOT IN (SELECT j23_book6.j23_code FROM j23_book6)"
        Sqlcmd = New SqlCommand(SQLExp, SqlCon)
        Dim SqlReader1 As SqlDataReader = Nothing
        SqlReader1 = Sqlcmd.ExecuteReader
        j = 0
        While SqlReader1.Read
            j23_code_list(j) = SqlReader1.GetSqlInt32(0).Value
            ' The cap keeps the write index within 0 to 25; with TOP 25, j ends at the row count.
            If j < j23_code_Size Then j += 1
        End While
        SqlReader1.Close()
        Sqlcmd.Dispose()
        If j = 0 Then Return False
        For i = 0 To j - 1
            If ExecCancel Then Return False
            ' Codes of zero or below are skipped.
            If j23_code_list(i) > 0 Then j23_book6__New(SqlCon, j23_code_list(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Phase two picks rows whose writer list is empty but that have at least one named writer in
    ''' m24_bookwriter and hands each to j23_book6_Update2.
    ''' </summary>
    Private Function Rebuild_j23_book6_block_2(ByRef SqlCon As SqlConnection) As Boolean
        Dim Sqlcmd As SqlCommand = Nothing
        Dim SQLExp As String
        Dim i, j As Integer
        'データの取得 
        SQLExp = "SELECT TOP " & j23_code_Size.ToString & " j23_code FROM j23_book6 WHERE LEN(j23_writerlist)<1 AND j23_code IN (SELECT m24_j23_code FROM m24_bookwriter WHERE LEN(m24_m25_name)>0)"
        Sqlcmd = New SqlCommand(SQLExp, SqlCon)
        Dim SqlReader1 As SqlDataReader = Nothing
        SqlReader1 = Sqlcmd.ExecuteReader
        j = 0
        While SqlReader1.Read
            j23_code_list(j) = SqlReader1.GetSqlInt32(0).Value
            If j < j23_code_Size Then j += 1
        End While
        SqlReader1.Close()
        Sqlcmd.Dispose()
        If j = 0 Then Return False
        For i = 0 To j - 1
            If ExecCancel Then Return False

            If j23_code_list(i) > 0 Then j23_book6_Update2(SqlCon, j23_code_list(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Phase three picks rows that have a writer list but an empty writer key list, with the same
    ''' batching and return rules.
    ''' </summary>
    Private Function Rebuild_j23_book6_block_3(ByRef SqlCon As SqlConnection) As Boolean
        Dim Sqlcmd As SqlCommand = Nothing
        Dim SQLExp As String
        Dim i, j As Integer
        'データの取得 
        SQLExp = "SELECT TOP " & j23_code_Size.ToString & " j23_code FROM j23_book6 WHERE LEN(j23_writerlist)>0 AND LEN(j23_writerkeylist) < 1"
        Sqlcmd = New SqlCommand(SQLExp, SqlCon)
        Dim SqlReader1 As SqlDataReader = Nothing
        SqlReader1 = Sqlcmd.ExecuteReader
        j = 0
        While SqlReader1.Read
            j23_code_list(j) = SqlReader1.GetSqlInt32(0).Value
            If j < j23_code_Size Then j += 1
        End While
        SqlReader1.Close()
        Sqlcmd.Dispose()
        If j = 0 Then Return False
        For i = 0 To j - 1
            If ExecCancel Then Return False
            If j23_code_list(i) > 0 Then j23_book6_Update2(SqlCon, j23_code_list(i))
        Next
        Return True
    End Function

    Private Sub Rebuild_j23_book6()
        Dim b As Boolean
        ' Static keeps the mutex for the life of the process; b is True only if this call created
        ' the named mutex, so a second instance skips the whole rebuild.
        Static m_Mutex As System.Threading.Mutex = New System.Threading.Mutex(True, "JboxV5R2_j23_book6", b)
        If b Then
            If LoadConfig() Then
                DB_Sql_Cons = DbConnectionString()
                Dim SqlCon As SqlConnection = New SqlConnection(DB_Sql_Cons)
                Try
                SqlCon.Open()
                ' A batch returning True starts another after a 100 ms pause. DoEvents lets the
                ' cancel button and close requests set ExecCancel, because this work runs on the
                ' UI thread.
                While (Rebuild_j23_book6_block_1(SqlCon)) And (Not ExecCancel)
                    Application.DoEvents()
                    Thread.Sleep(100)
                    CheckCanselSQL(SqlCon)
                End While

                While (Rebuild_j23_book6_block_2(SqlCon)) And (Not ExecCancel)
                    Application.DoEvents()
                    Thread.Sleep(100)
                    CheckCanselSQL(SqlCon)
                End While

                While (Rebuild_j23_book6_block_3(SqlCon)) And (Not ExecCancel)
                    Application.DoEvents()
                    Thread.Sleep(100)
                    CheckCanselSQL(SqlCon)
                End While


                Finally
                ' Finally closes the connection even when a query throws.
                SqlCon.Close()
                SqlCon.Dispose()
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Blanks j23_writerkeylist on every row, which makes each row with a non-empty writer list
    ''' eligible again for phase three.
    ''' </summary>
    Private Sub clear_j23_book6()
        Dim SqlCon As SqlConnection = Nothing
        Dim Sqlcmd As SqlCommand = Nothing
        Dim SqlReader As SqlDataReader = Nothing
        Dim SQLExp As String
        If LoadConfig() Then
            DB_Sql_Cons = DbConnectionString()
            SqlCon = New SqlConnection(DB_Sql_Cons)
            SqlCon.Open()
            'データの読み込み 
            SQLExp = "UPDATE j23_book6 SET j23_writerkeylist=''"
            Sqlcmd = New SqlCommand(SQLExp, SqlCon)
            Sqlcmd.ExecuteNonQuery()
            Sqlcmd.Dispose()
            SqlCon.Close()
            SqlCon.Dispose()
        End If

    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' A close attempt only requests a stop and is itself cancelled; the Load handler disposes
        ' the form once the rebuild returns.
        ExecCancel = True
        e.Cancel = True
    End Sub

    Private Sub JJboxV5R2_j23_book6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False ' Mono maps the window only when Visible changes, so Show() below then opens it.
        Me.Show()
        Application.DoEvents()
        Rebuild_j23_book6()
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Counts s00_version rows with key JOB_01; a count of zero means the job marker is gone, so
    ''' the rebuild is told to stop.
    ''' </summary>
    Private Sub CheckCanselSQL(ByRef SqlCon As SqlConnection)
        Dim Sqlcmd As SqlCommand = Nothing
        Dim SqlReader As SqlDataReader
        Dim SQLExp As String
        'jobが進行中かチェック
        SQLExp = "SELECT COUNT(k) FROM s00_version WHERE k='JOB_01'"
        Sqlcmd = New SqlCommand(SQLExp, SqlCon)
        SqlReader = Sqlcmd.ExecuteReader
        SqlReader.Read()
        Dim j As Integer = SqlReader.GetSqlInt32(0).Value
        SqlReader.Close()
        Sqlcmd.Dispose()
        If j = 0 Then

            ExecCancel = True
        End If
    End Sub

    Private Sub bt_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancel.Click
        ExecCancel = True
    End Sub
End Class

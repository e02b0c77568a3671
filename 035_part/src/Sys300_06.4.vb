' Batch-updates the collection records listed in this control and handles the buttons that start
' each batch job. For each collection code in d_m30_code, the first writer name and the book name
' are read and passed to Sys300_01_lib1.SearchIMarcData_ConvLibmarc. The libmarc value left after
' that call is written back to m30_libmarc. Each button handler runs only when DataCountN is above
' zero, and locks the control with a wait cursor until its job ends.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class Sys300_06
	Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Takes a single connection for the whole batch and reuses it for every record's three
    ''' commands. A failure partway leaves the records already updated as they are.
    ''' </summary>
    Private Sub ModGo_m30_libmarc()
        Dim SQL As String
        Dim SQL3 As String
        Dim r As SqlDataReader
        Dim rc As Integer
        Dim tl As SqlTypes.SqlString
        Dim writer As String
        Dim book As String
        Dim libmarc As String
        Dim command As SqlCommand
        Dim command2 As SqlCommand
        Dim cn As New SqlConnection(JboxV5R2_ConfigIO.DB_Sql_Cons)
        Try
        cn.Open()

        ' d_m30_code is read from index 1 to DataCountN, so an empty list gives no passes.
        For rc = 1 To DataCountN
            SQL = "SELECT m24_m25_namey FROM m24_bookwriter WHERE m24_j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code ) ORDER BY m24_line"
            command = New SqlCommand(SQL, cn)
            ' A Nothing code is sent as an empty string; it then finds no row, and writer stays
            ' empty.
            command.Parameters.AddWithValue("@m30_code", If(d_m30_code(rc), ""))
            r = command.ExecuteReader
            If r.Read Then
                ' SqlString.Value throws if the column holds a database NULL, so a NULL reading
                ' is taken as empty.
                tl = r.GetSqlString(0)
                writer = If(tl.IsNull, "", tl.Value)
            Else
                writer = ""
            End If
            ' The reader is closed before the next command runs on the same connection, which
            ' allows only one open reader at a time.
            r.Close()
            command.Dispose()

            SQL = "SELECT j23_bnamey FROM j23_book1 WHERE j23_code=(SELECT m30_j23_code FROM m30_collection WHERE m30_code=@m30_code )"
            command = New SqlCommand(SQL, cn)
            command.Parameters.AddWithValue("@m30_code", If(d_m30_code(rc), ""))
            r = command.ExecuteReader
            If r.Read Then
                tl = r.GetSqlString(0)
                ' A missing book row or a NULL name both give an empty book, so the conversion
                ' always gets strings.
                book = If(tl.IsNull, "", tl.Value)
            Else
                book = ""
            End If
            r.Close()
            command.Dispose()

            ' libmarc is passed in unassigned, and whatever it holds after this call is what gets
            ' stored.
            Sys300_01_lib1.SearchIMarcData_ConvLibmarc(libmarc, writer, book)

            SQL3 = "UPDATE m30_collection SET m30_libmarc=@m30_libmarc  WHERE m30_code=@m30_code"
            command2 = New SqlCommand(SQL3, cn)
            command2.Parameters.AddWithValue("@m30_libmarc", If(libmarc, ""))
            command2.Parameters.AddWithValue("@m30_code", If(d_m30_code(rc), ""))
            ' Updates every row with this code; if none match, nothing changes and the loop goes
            ' on.
            command2.ExecuteNonQuery()
            command2.Dispose()

        Next

        Finally
            ' Runs on failure as well, so the connection is closed even when the loop stops early.
            If r IsNot Nothing Then r.Close()
            If command IsNot Nothing Then command.Dispose()
            If command2 IsNot Nothing Then command2.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The Finally block turns the control back on even if the batch throws.
    ''' </summary>
    Private Sub bt_SP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SP1.Click
        If DataCountN > 0 Then
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                ModGo_m30_newbook()
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
            End Try
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
        End If
    End Sub
    Private Sub bt_SP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SP2.Click
        If DataCountN > 0 Then
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                ' Shares its routine with bt_SP3 and differs only in passing 2 instead of 1.
                ModGo_m30_askmarc_m30_label(2)
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
            End Try
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
        End If
    End Sub
    Private Sub bt_SP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SP3.Click
        If DataCountN > 0 Then
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                ' Same routine as bt_SP2, called with 1.
                ModGo_m30_askmarc_m30_label(1)
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
            End Try
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
        End If
    End Sub
    Private Sub bt_SP4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SP4.Click
        If DataCountN > 0 Then
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                ModGo_m30_writermarc()
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
            End Try
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
        End If
    End Sub
    Private Sub bt_SP5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_SP5.Click
        If DataCountN > 0 Then
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Try
                ModGo_m30_libmarc()
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.Enabled = True
            End Try
        Else
            MsgBox("変更対象の蔵書がありません。", MsgBoxStyle.OkOnly, "蔵書一括変更")
        End If
    End Sub
    Private Sub Sys300_06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus goes to the code box on load, so its GotFocus colouring shows at once.
        i_1_m30_code.Focus()
    End Sub
    Private Sub i_1_m30_code_Text_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_1_m30_code.GotFocus
        ' The box stays pink only while it has focus; LostFocus sets it back to white.
        i_1_m30_code.BackColor = System.Drawing.Color.LightPink
    End Sub
    Private Sub i_1_m30_code_Text_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_1_m30_code.LostFocus
        i_1_m30_code.BackColor = System.Drawing.Color.White
    End Sub
End Class

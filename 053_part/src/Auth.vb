Imports System.Data.SqlClient

''' <summary>
''' Operator login against m18_authoperate (LoginWin keypad and auto-login). An operator is one
''' m18_authoperate row; the keypad password is compared with m18_password as stored. On success
''' the row's flags are loaded into SystemVarStruct.LoginUserFlag (AuthCheck_GetSystemVar).
''' </summary>
Public Module Auth

    Public Enum AuthRes
        AUTH_OK = 0
        AUTH_NG = 1
        ''' <summary>The database could not be read; the caller ends the program.</summary>
        AUTH_CANCEL = 2
    End Enum

    ''' <summary>
    ''' Finds the operator whose password is InPassword (the lowest m18_code when several share
    ''' it). tuuban gets the code (-1 when none). go_next is set when the database could not be
    ''' read, so the login screen ends the program instead of asking again.
    ''' </summary>
    Public Function AuthCheckLogin(ByVal InPassword As String, ByRef tuuban As Integer, ByRef go_next As Boolean) As AuthRes
        tuuban = -1
        go_next = False
        Try
            Using SQL_Con As New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()
                Using SQL_Com As New SqlCommand("SELECT m18_code FROM m18_authoperate WHERE m18_password=@pw ORDER BY m18_code", SQL_Con)
                    SQL_Com.Parameters.AddWithValue("@pw", InPassword)
                    Using SQL_Rd As SqlDataReader = SQL_Com.ExecuteReader()
                        If SQL_Rd.Read() Then
                            tuuban = CInt(SQL_Rd.GetValue(0))
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("データベースに接続できません。" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "ログイン")
            go_next = True
            Return AuthRes.AUTH_CANCEL
        End Try
        If tuuban < 0 Then
            Return AuthRes.AUTH_NG
        End If
        Return AuthCheck_GetSystemVar(tuuban)
    End Function

    ''' <summary>
    ''' Auto-login as the operator saved in JBOXLogin.conf (defaultUser); its password was checked
    ''' when it was saved (Sys700_05). AUTH_NG when that operator no longer exists.
    ''' </summary>
    Public Function AuthCheckAutologin(ByVal userno As Integer) As AuthRes
        Return AuthCheck_GetSystemVar(userno)
    End Function

    ''' <summary>
    ''' Loads operator m18_code's name and flags into LoginUserFlag: Menu(n) = m18_menu0n,
    ''' Counter(n) = m18_counterNN (m18_counter09 is text and goes to Counter09),
    ''' Systemflg(n) = m18_systemflgNN, Srchflg(n) = m18_searchflgNN. Columns a database does not
    ''' have yet keep their initial 0.
    ''' </summary>
    Public Function AuthCheck_GetSystemVar(ByVal m18_code As Integer) As AuthRes
        Dim found As Boolean = False
        LoginUserFlagInit()
        Try
            Using SQL_Con As New SqlConnection(DB_Sql_Cons)
                SQL_Con.Open()
                Using SQL_Com As New SqlCommand("SELECT * FROM m18_authoperate WHERE m18_code=@m18_code", SQL_Con)
                    SQL_Com.Parameters.AddWithValue("@m18_code", m18_code)
                    Using SQL_Rd As SqlDataReader = SQL_Com.ExecuteReader()
                        If SQL_Rd.Read() Then
                            found = True
                            For i As Integer = 0 To SQL_Rd.FieldCount - 1
                                SetLoginUserFlag(SQL_Rd.GetName(i).ToLower, SQL_Rd.GetValue(i))
                            Next
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("データベースに接続できません。" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "ログイン")
            Return AuthRes.AUTH_CANCEL
        End Try
        If Not found Then
            Return AuthRes.AUTH_NG
        End If
        Return AuthRes.AUTH_OK
    End Function

    Private Sub SetLoginUserFlag(ByVal col As String, ByVal v As Object)
        If IsDBNull(v) Then Exit Sub
        If col = "m18_name" Then
            LoginUserFlag.Name = CStr(v)
        ElseIf col = "m18_counter09" Then
            LoginUserFlag.Counter09 = CStr(v)
        ElseIf col.StartsWith("m18_menu") Then
            SetFlag(LoginUserFlag.Menu, LoginUserFlag.MenuN, col.Substring(8), v)
        ElseIf col.StartsWith("m18_counter") Then
            SetFlag(LoginUserFlag.Counter, LoginUserFlag.CounterN, col.Substring(11), v)
        ElseIf col.StartsWith("m18_systemflg") Then
            SetFlag(LoginUserFlag.Systemflg, LoginUserFlag.SystemflgN, col.Substring(13), v)
        ElseIf col.StartsWith("m18_searchflg") Then
            SetFlag(LoginUserFlag.Srchflg, LoginUserFlag.SrchflgN, col.Substring(13), v)
        End If
    End Sub

    Private Sub SetFlag(ByRef flags() As Integer, ByVal n As Integer, ByVal no As String, ByVal v As Object)
        Dim i As Integer
        If Integer.TryParse(no, i) AndAlso i >= 1 AndAlso i <= n Then
            flags(i) = CInt(v)
        End If
    End Sub

End Module

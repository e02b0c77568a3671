''' <summary>
''' Holds shared run state and decides at startup whether the program may continue. CheckRunMode
''' counts running processes whose executable name matches either of two names and keeps the totals
''' in module fields. When the caller's flag is False, it shows a duplicate-launch error chosen by
''' those totals and returns False; otherwise it returns True. CheckId accepts only digit-only
''' strings of six or more characters.
''' </summary>
Public Module JboxV5R2_RunVar

    Public RunMode As Integer = 0           '0:JboxV5R2単独動作、1:自己書庫単独動作、2図書管理システムからの呼び出し)
    Public RunJboxV5R2 As Integer = 0
    Public RunBookStore As Integer = 0
    Public RunUserId As String = ""         '図書管理システムから連動した場合の共通ログインIDを設定
    Public RunProg As String = ""           'Module名
    ''' <summary>
    ''' Stored upper-cased so the match against the upper-cased process name ignores case.
    ''' </summary>
    Public RunProg_JboxV5R2 As String = "JboxV5R2.exe".ToUpper
    Public RunProg_BookStore As String = "JboxV5R2_BookStore.exe".ToUpper

    Public Function CheckRunMode(ByRef argv() As String, ByVal argl As Integer, ByVal Mutex_Jbox_XXXX As Boolean) As Boolean
        Dim strUserId As String = ""
        Dim rc As Integer
        Dim prc As Process

        ' A process named "JboxV5R2" becomes "JBOXV5R2.EXE" and matches RunProg_JboxV5R2. Counts
        ' add onto the module totals.
        For Each prc In System.Diagnostics.Process.GetProcesses()
            If prc.ProcessName.ToUpper & ".EXE" = RunProg_JboxV5R2 Then
                RunJboxV5R2 = RunJboxV5R2 + 1
            End If
            If prc.ProcessName.ToUpper & ".EXE" = RunProg_BookStore Then
                RunBookStore = RunBookStore + 1
            End If
        Next

        ' Between them, the four tests below cover every mix of zero and nonzero counts, so
        ' exactly one message is shown.
        If Mutex_Jbox_XXXX = False Then

            '2008/09/24 Change Start *****  ***** -------------
            If RunJboxV5R2 > 0 And RunBookStore > 0 Then
                MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 < 1 And RunBookStore < 1 Then
                MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 > 0 And RunBookStore < 1 Then
                MessageBox.Show("情報BOXが既に起動しています", "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 < 1 And RunBookStore > 0 Then
                MessageBox.Show("本屋ツールが既に起動しています", "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
            '2008/09/24 Change End   *****  ***** -------------

        Else           '2008/12/18 Add. Start
            rc = 1
            Return True
        End If         '2008/12/18 Add. End

    End Function

    Private Function CheckId(ByVal IdStr As String, ByRef Id As String) As Boolean
        Id = ""
        If IdStr.Length < 6 Then
            Return False
        End If

        ' Only an all-digit string is left empty once its digits are removed, so "123456" passes
        ' and "12345a" fails.
        If System.Text.RegularExpressions.Regex.Replace(IdStr, "[0-9]", "").Length > 0 Then
            Return False
        Else
            Id = IdStr
            Return True
        End If
    End Function


End Module

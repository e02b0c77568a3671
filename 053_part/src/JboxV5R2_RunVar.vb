''' <summary>
''' Holds run-state globals and decides whether startup may continue. CheckRunMode counts running
''' JboxV5R2.exe and JboxV5R2_BookStore.exe processes into the module counters. When Mutex_Jbox_XXXX
''' is False, it shows one already-running message and returns False; otherwise it returns True.
''' </summary>
Public Module JboxV5R2_RunVar
    Public RunMode As Integer = 0

    ''' <summary>
    ''' These counts are only increased, never reset, so a second CheckRunMode call adds to the
    ''' first.
    ''' </summary>
    Public RunJboxV5R2 As Integer = 0
    Public RunBookStore As Integer = 0
    Public RunUserId As String = ""
    Public RunProg As String = ""
    Public RunProg_JboxV5R2 As String = "JboxV5R2.exe".ToUpper
    Public RunProg_BookStore As String = "JboxV5R2_BookStore.exe".ToUpper
#Region "多重起動"
    Public Function CheckRunMode(ByRef argv() As String, ByVal argl As Integer, ByVal Mutex_Jbox_XXXX As Boolean) As Boolean
        Dim Temp As String = ""

        Dim Processes() As String = JboxV5R2_Process.GetProcessesList

        For Each Caption As String In Processes
            ' Process names come without extension, so jboxv5r2 uppercased plus .EXE matches
            ' RunProg_JboxV5R2.
            If Caption.ToUpper & ".EXE" = RunProg_JboxV5R2 Then
                RunJboxV5R2 += 1
            End If
            If Caption.ToUpper & ".EXE" = RunProg_BookStore Then
                RunBookStore += 1
            End If
        Next Caption

        ' The four conditions are mutually exclusive, so exactly one message shows; for example a
        ' JboxV5R2 count of 1 and a BookStore count of 0 shows the 情報BOX message.
        If Mutex_Jbox_XXXX = False Then
            If RunJboxV5R2 > 0 And RunBookStore > 0 Then
                MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", _
                                "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 < 1 And RunBookStore < 1 Then
                MessageBox.Show("情報BOX関連のソフトウェアが既に起動しています", _
                                "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 > 0 And RunBookStore < 1 Then
                MessageBox.Show("情報BOXが既に起動しています", _
                                "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            If RunJboxV5R2 < 1 And RunBookStore > 0 Then
                MessageBox.Show("本屋ツールが既に起動しています", _
                                "多重起動エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False            ' 起動モード
        End If
        Return True
    End Function
#End Region

End Module

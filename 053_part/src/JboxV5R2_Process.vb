' Returns the names of running processes, first through Process.GetProcesses and, when that list
' is empty, by parsing tasklist.exe output. GetProcessesList is the entry point. The fallback runs
' only on an empty result, so a partial list collected before an exception is returned as is.
Imports System.IO

Module JboxV5R2_Process

    Private PerfomaceCountCannotuse As Boolean = False

    Public Function GetProcessesList() As String()
        Dim ProcessesList() As String = GetProcessesList1()
        If ProcessesList.Length < 1 Then
            ProcessesList = GetProcessesList2()
        End If
        Return ProcessesList
    End Function

    '□GetProcessesList1 - プロセス一覧を取得します(System.Diagnostics.Processを使います)
    '(殆どのプロセスについては何の問題も無く取得出来ますが
    '特殊な権限で動作している一部のプロセスを取得しようとすると例外が発生することがあります)
    Private Function GetProcessesList1() As String()
        Dim ProcessesList As New ArrayList
        Dim Processes() As Process
        Dim i As Integer

        Try
            Processes = Process.GetProcesses
            For i = 0 To Processes.Length - 1
                ProcessesList.Add(Processes(i).ProcessName)
            Next
        Catch ex As Exception
            ' Names added before the exception stay in the list; the flag records that the
            ' enumeration failed.
            PerfomaceCountCannotuse = True
        End Try
        Return CType(ProcessesList.ToArray(GetType(String)), String())
    End Function

    '□GetProcessesList2 - プロセス一覧を取得します(tasklist.exeの結果を解析しています)
    Private Function GetProcessesList2() As String()
        '(「.」より前の部分をプロセス名として追加します)
        Dim ProcessesString As String
        Dim Process As New System.Diagnostics.Process
        Dim ProcessList As String
        Dim ProcessList2() As String
        Dim Temp() As String
        Dim ProcessesList As New ArrayList

        With Process
            .StartInfo.FileName = "tasklist.exe"
            .StartInfo.Arguments = ""
            .StartInfo.CreateNoWindow = True
            .StartInfo.UseShellExecute = False
            .StartInfo.RedirectStandardOutput = True
            .StartInfo.RedirectStandardInput = True

            .Start()
            Dim writer As StreamWriter = Process.StandardInput
            writer.Write("")
            ' Output is read to its end before WaitForExit, so a full output pipe cannot stall the
            ' child while this side waits.
            ProcessesString = .StandardOutput.ReadToEnd
            .WaitForExit()
            .Dispose()
        End With
        ' Lines split on CR begin with the LF of the previous break, which TrimStart removes. The
        ' text before the first dot is kept, so a row starting notepad.exe yields notepad, while
        ' header lines are kept whole and blank lines add empty strings.
        Temp = ProcessesString.Split(CType(vbCr, Char))
        For Each ProcessList In Temp
            ProcessList = ProcessList.TrimStart()
            ProcessList2 = ProcessList.Split(CType(".", Char))
            ProcessesList.Add(ProcessList2(0))
        Next
        Return CType(ProcessesList.ToArray(GetType(String)), String())
    End Function

End Module

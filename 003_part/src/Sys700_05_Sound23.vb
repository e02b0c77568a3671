' A Windows Forms dialog that lets the user choose, preview and save sound files for two groups of
' three events (bar, OK, NG), labelled 貸出 and 返却. Construction runs Init2, which resolves the
' paths, fills six combo boxes with "なし" followed by the files found in the sound folder, loads
' twelve On/Off lines from the config file into fields, and preselects groups 02 and 03. Any combo
' change reruns CheckChenge, which shows the save button only while some selection differs from
' the loaded value. Saving writes all twelve lines, then reloads and reselects so that the fields,
' the combos and the button agree with the file.
Imports System.Text.RegularExpressions
Imports System.IO

Public Class Sys700_05_Sound23
    ''' <summary>
    ''' Init2 replaces this relative default with a path under the startup folder before any read or
    ''' write.
    ''' </summary>
    Dim SoundConf As String = "JboxSound.conf"
    ''' <summary>
    ''' The twelve fields follow the config line order: groups 01 to 04, each with In, Ok and Ng. An
    ''' empty value means the line was Off, missing or unparsable. Groups 01 and 04 are never shown;
    ''' they are only carried through to WriteSoundConf so their lines are written back unchanged.
    ''' </summary>
    Dim Sys200_01_Sound_In As String = ""
    Dim Sys200_01_Sound_Ok As String = ""
    Dim Sys200_01_Sound_Ng As String = ""
    Dim Sys200_02_Sound_In As String = ""
    Dim Sys200_02_Sound_Ok As String = ""
    Dim Sys200_02_Sound_Ng As String = ""
    Dim Sys200_03_Sound_In As String = ""
    Dim Sys200_03_Sound_Ok As String = ""
    Dim Sys200_03_Sound_Ng As String = ""
    Dim Sys200_04_Sound_In As String = ""
    Dim Sys200_04_Sound_Ok As String = ""
    Dim Sys200_04_Sound_Ng As String = ""

    ''' <summary>
    ''' Set by Init2 to a "sound" folder beside the startup folder, e.g. startup C:\app\bin gives
    ''' C:\app\sound.
    ''' </summary>
    Public Sound_ph As String = ""
    ''' <summary>
    ''' Makes PlaySound return without waiting for the sound to finish, so a preview does not block
    ''' the form.
    ''' </summary>
    Const SND_ASYNC As Integer = 1

    <System.Runtime.InteropServices.DllImport("winmm.dll", EntryPoint:="PlaySound")> _
    Private Shared Function PlaySound(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal pszSound As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' Index 0 of every combo is the "なし" entry. The click handlers and CheckChengeTest depend on
    ''' this sentinel.
    ''' </summary>
    Private Sub GetSoundList()
        cb_SoundLendBar.Items.Add("なし")
        cb_SoundLendBar.SelectedIndex = 0
        cb_SoundLendOk.Items.Add("なし")
        cb_SoundLendOk.SelectedIndex = 0
        cb_SoundLendNg.Items.Add("なし")
        cb_SoundLendNg.SelectedIndex = 0

        cb_SoundRetrBar.Items.Add("なし")
        cb_SoundRetrBar.SelectedIndex = 0
        cb_SoundRetrOk.Items.Add("なし")
        cb_SoundRetrOk.SelectedIndex = 0
        cb_SoundRetrNg.Items.Add("なし")
        cb_SoundRetrNg.SelectedIndex = 0

        ' If the folder is missing or unreadable, the exception is swallowed and each combo keeps
        ' only "なし".
        Try
            Dim di As New DirectoryInfo(Sound_ph)

            Dim fList As System.IO.FileInfo() = di.GetFiles()
            Dim fi As System.IO.FileInfo
            For Each fi In fList
                ' Names of four characters or fewer are skipped, e.g. "x.wav" (5) is listed. This
                ' matches the length test in WriteSoundConf, so any listed name is saved as On.
                If fi.Name.Length > 4 Then
                    cb_SoundLendBar.Items.Add(fi.Name)
                    cb_SoundLendOk.Items.Add(fi.Name)
                    cb_SoundLendNg.Items.Add(fi.Name)

                    cb_SoundRetrBar.Items.Add(fi.Name)
                    cb_SoundRetrOk.Items.Add(fi.Name)
                    cb_SoundRetrNg.Items.Add(fi.Name)
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fills the fields in fixed line order. A file with fewer than twelve lines leaves the
    ''' remaining fields at their previous values, and a missing file makes OpenText throw into the
    ''' outer Catch, leaving all fields unchanged.
    ''' </summary>
    Private Sub ReadSoundConf()
        Try
            Dim sw As StreamReader = System.IO.File.OpenText(SoundConf)
            Try
                ' Peek returns -1 at end of file. Checking it first keeps ReadLine from returning
                ' Nothing, which Regex.Match would reject with an exception.
                If -1 < sw.Peek Then
                    Sys200_01_Sound_In = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_01_Sound_Ok = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_01_Sound_Ng = ReadSound1(sw.ReadLine())
                End If

                If -1 < sw.Peek Then
                    Sys200_02_Sound_In = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_02_Sound_Ok = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_02_Sound_Ng = ReadSound1(sw.ReadLine())
                End If

                If -1 < sw.Peek Then
                    Sys200_03_Sound_In = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_03_Sound_Ok = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_03_Sound_Ng = ReadSound1(sw.ReadLine())
                End If

                If -1 < sw.Peek Then
                    Sys200_04_Sound_In = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_04_Sound_Ok = ReadSound1(sw.ReadLine())
                End If
                If -1 < sw.Peek Then
                    Sys200_04_Sound_Ng = ReadSound1(sw.ReadLine())
                End If

            Catch sysExcept As Exception

            Finally
                ' オープンしていたファイルを閉じる。
                sw.Close()
            End Try


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Yields a file name only when the first word/name pair has exactly "On" as its word, compared
    ''' case-sensitively. For example, "On pui.wav" gives "pui.wav", while "Off pui.wav", "on
    ''' pui.wav" and "Off " give "". The name is the rest of the line and must end with a dot, then word characters.
    ''' </summary>
    Private Function ReadSound1(ByVal fn As String) As String
        ' Matches a word, one space, then the remainder, which must end in a dot and word
        ' characters. IgnoreCase affects only this pattern, not the later "On" comparison.
        Dim m As Match = Regex.Match(fn, "^(\w+) (.+\.\w+)$", RegexOptions.IgnoreCase)
        If m.Success = True Then
            If m.Groups(1).Value = "On" Then
                Return m.Groups(2).Value
            Else
                Return ""
            End If
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Relies on the ComboBox matching the assigned Text against its items, so GetSoundList must
    ''' already have filled them. An empty field leaves no file chosen, which CheckChengeTest treats
    ''' the same as "なし".
    ''' </summary>
    Private Sub SetSoundSelect()
        '貸出
        cb_SoundLendBar.Text = Sys200_02_Sound_In
        cb_SoundLendOk.Text = Sys200_02_Sound_Ok
        cb_SoundLendNg.Text = Sys200_02_Sound_Ng
        '返却
        cb_SoundRetrBar.Text = Sys200_03_Sound_In
        cb_SoundRetrOk.Text = Sys200_03_Sound_Ok
        cb_SoundRetrNg.Text = Sys200_03_Sound_Ng

    End Sub
    Private Sub Init2()
        SoundConf = Application.StartupPath & "\" & "JboxSound.conf"
        ' GetDirectoryName strips the last folder of the startup path, so the sound folder is a
        ' sibling of the program folder rather than a child.
        Sound_ph = Path.GetDirectoryName(Application.StartupPath) & "\sound"
        ' Order matters: the items must exist and the fields must be loaded before SetSoundSelect
        ' assigns them.
        GetSoundList()
        ReadSoundConf()
        SetSoundSelect()
    End Sub
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' Runs after InitializeComponent because it fills and selects controls that the designer
        ' code creates.
        Init2()
        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub bt_SoundLendBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundLendBar.Click
        ' Skips index 0 ("なし") and -1 (no item selected), so only listed file names are played.
        If cb_SoundLendBar.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundLendBar.Text, 0, SND_ASYNC)
        End If
    End Sub

    Private Sub bt_SoundLendOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundLendOk.Click
        If cb_SoundLendOk.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundLendOk.Text, 0, SND_ASYNC)
        End If
    End Sub

    Private Sub bt_SoundLendNg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundLendNg.Click
        If cb_SoundLendNg.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundLendNg.Text, 0, SND_ASYNC)
        End If
    End Sub

    Private Sub bt_SoundRetrBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundRetrBar.Click
        If cb_SoundRetrBar.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundRetrBar.Text, 0, SND_ASYNC)
        End If
    End Sub

    Private Sub bt_SoundRetrOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundRetrOk.Click
        If cb_SoundRetrOk.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundRetrOk.Text, 0, SND_ASYNC)
        End If
    End Sub

    Private Sub bt_SoundRetrNg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_SoundRetrNg.Click
        If cb_SoundRetrNg.SelectedIndex > 0 Then
            PlaySound(Sound_ph & "\" & cb_SoundRetrNg.Text, 0, SND_ASYNC)
        End If
    End Sub

    ''' <summary>
    ''' Compares the six visible combos with the values last read from the file. Groups 01 and 04
    ''' are not checked because they cannot be edited here.
    ''' </summary>
    Private Sub CheckChenge()
        Dim foundChenge As Boolean = False

        If CheckChengeTest(Sys200_02_Sound_In, cb_SoundLendBar.Text) = False Then
            foundChenge = True
        End If
        If CheckChengeTest(Sys200_02_Sound_Ok, cb_SoundLendOk.Text) = False Then
            foundChenge = True
        End If
        If CheckChengeTest(Sys200_02_Sound_Ng, cb_SoundLendNg.Text) = False Then
            foundChenge = True
        End If
        If CheckChengeTest(Sys200_03_Sound_In, cb_SoundRetrBar.Text) = False Then
            foundChenge = True
        End If
        If CheckChengeTest(Sys200_03_Sound_Ok, cb_SoundRetrOk.Text) = False Then
            foundChenge = True
        End If
        If CheckChengeTest(Sys200_03_Sound_Ng, cb_SoundRetrNg.Text) = False Then
            foundChenge = True
        End If
        ' The save button is visible only while at least one combo differs from what was loaded.
        If foundChenge Then
            bt_save.Visible = True
        Else
            bt_save.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the selection is unchanged. For example, org "" with sel "なし" gives True,
    ''' org "a.wav" with sel "a.wav" gives True, and org "a.wav" with sel "b.wav" gives False.
    ''' </summary>
    Private Function CheckChengeTest(ByVal OrgStr As String, ByVal SelStr As String) As Boolean
        Dim fountChenge As Boolean = False
        If SelStr = "なし" And OrgStr.Length = 0 Then
            fountChenge = True
        End If
        If SelStr = OrgStr Then
            fountChenge = True
        End If
        Return fountChenge
    End Function
    Private Sub cb_SoundLendBar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundLendBar.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub cb_SoundLendOk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundLendOk.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub cb_SoundLendNg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundLendNg.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub cb_SoundRetrBar_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundRetrBar.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub cb_SoundRetrOk_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundRetrOk.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub cb_SoundRetrNg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_SoundRetrNg.SelectedIndexChanged
        CheckChenge()
    End Sub

    Private Sub bt_ret_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_ret.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' 設定ファイルを書く
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteSoundConf()
        ' CreateText overwrites the whole file. There is no Try here, so a write failure
        ' propagates to bt_save_Click.
        Dim sw As StreamWriter = System.IO.File.CreateText(SoundConf)

        ' The length test decides On/Off. "なし" has two characters, so it is written as "Off なし",
        ' which ReadSound1 turns back into "" because it has no dot and extension.
        If Sys200_01_Sound_In.Length > 4 Then
            sw.WriteLine("On " & Sys200_01_Sound_In)
        Else
            sw.WriteLine("Off " & Sys200_01_Sound_In)
        End If
        If Sys200_01_Sound_Ok.Length > 4 Then
            sw.WriteLine("On " & Sys200_01_Sound_Ok)
        Else
            sw.WriteLine("Off " & Sys200_01_Sound_Ok)
        End If
        If Sys200_01_Sound_Ng.Length > 4 Then
            sw.WriteLine("On " & Sys200_01_Sound_Ng)
        Else
            sw.WriteLine("Off " & Sys200_01_Sound_Ng)
        End If

        '貸出
        If cb_SoundLendBar.Text.Length > 4 Then
            ' Groups 02 and 03 come from the combos rather than the fields, so the current
            ' on-screen choice is what gets saved.
            sw.WriteLine("On " & cb_SoundLendBar.Text)
        Else
            sw.WriteLine("Off " & cb_SoundLendBar.Text)
        End If
        If cb_SoundLendOk.Text.Length > 4 Then
            sw.WriteLine("On " & cb_SoundLendOk.Text)
        Else
            sw.WriteLine("Off " & cb_SoundLendOk.Text)
        End If
        If cb_SoundLendNg.Text.Length > 4 Then
            sw.WriteLine("On " & cb_SoundLendNg.Text)
        Else
            sw.WriteLine("Off " & cb_SoundLendNg.Text)
        End If

        '返却
        If cb_SoundRetrBar.Text.Length > 4 Then
            sw.WriteLine("On " & cb_SoundRetrBar.Text)
        Else
            sw.WriteLine("Off " & cb_SoundRetrBar.Text)
        End If
        If cb_SoundRetrOk.Text.Length > 4 Then
            sw.WriteLine("On " & cb_SoundRetrOk.Text)
        Else
            sw.WriteLine("Off " & cb_SoundRetrOk.Text)
        End If
        If cb_SoundRetrNg.Text.Length > 4 Then
            sw.WriteLine("On " & cb_SoundRetrNg.Text)
        Else
            sw.WriteLine("Off " & cb_SoundRetrNg.Text)
        End If


        ' Group 04 is written from the values loaded earlier, keeping those lines as they were
        ' read.
        If Sys200_04_Sound_In.Length > 4 Then
            sw.WriteLine("On " & Sys200_04_Sound_In)
        Else
            sw.WriteLine("Off " & Sys200_04_Sound_In)
        End If
        If Sys200_04_Sound_Ok.Length > 4 Then
            sw.WriteLine("On " & Sys200_04_Sound_Ok)
        Else
            sw.WriteLine("Off " & Sys200_04_Sound_Ok)
        End If
        If Sys200_04_Sound_Ng.Length > 4 Then
            sw.WriteLine("On " & Sys200_04_Sound_Ng)
        Else
            sw.WriteLine("Off " & Sys200_04_Sound_Ng)
        End If

        sw.Close()
    End Sub

    Private Sub bt_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_save.Click
        ' Writes the file first so that the following read reflects exactly what was saved.
        WriteSoundConf()
        ' Reloading makes the fields equal the saved selections, so CheckChenge then finds no
        ' difference and hides the save button.
        ReadSoundConf()
        SetSoundSelect()
        CheckChenge()
    End Sub


End Class

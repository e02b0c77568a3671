' Converts data from a chosen database directory by running an external converter and reporting
' its result code. SelDir_Click stores the chosen file's directory in MdbPath, and filling the
' path box reveals the convert button. ConvGo0 checks that all three database files exist there,
' then fills DbPath and calls ConvGo. ConvGo starts the converter, waits for it to exit and reads
' the result code from a file under DbPath.
#Region " Class - Sys700_14 "

Public Class Sys700_14

#Region "   変数宣言"
    ''' <summary>
    ''' Set by SelDir_Click to the directory of the picked file, or blank on cancel; ConvGo0 looks
    ''' for the three database files here.
    ''' </summary>
    Dim MdbPath As String = ""

    Dim MdbExt As String = "mdb"
    Dim MdbName1 As String = "tsdb.mdb"
    Dim MdbName2 As String = "tstr.mdb"
    Dim MdbName3 As String = "kodb.mdb"
    ''' <summary>
    ''' Filled by ConvGo0 just before ConvGo runs; ConvGo reads RsFileAC from this directory.
    ''' </summary>
    Dim DbPath As String = ""
    Dim RsFileAC As String = "JboxAcConv.res"

#End Region

#Region "  JBOX V4.5データを変換実行するコントロール"
    Private Sub Setup_grp_mo1()
        grp_m01.Location = pnl_NotlDbDir.Location
        ' Each radio button sits 8 right of and 2 above its group box, e.g. a box at (100,50) puts
        ' the button at (108,48).
        rb_m01_type1.Location = New System.Drawing.Point(grp_m01_type1.Location.X + 8, grp_m01_type1.Location.Y - 2)
        rb_m01_type2.Location = New System.Drawing.Point(grp_m01_type2.Location.X + 8, grp_m01_type2.Location.Y - 2)
        rb_m01_type3.Location = New System.Drawing.Point(grp_m01_type3.Location.X + 8, grp_m01_type3.Location.Y - 2)
    End Sub

    Private Sub Init2()
        Stop_j23_book6_remaker()
        Setup_grp_mo1()
    End Sub

#End Region

#Region " 新規 - Sys700_14                           New() "

    Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Init2()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

#End Region

    Private Sub Sys714Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys714Menu08.Click
        Me.Dispose()
    End Sub

    Private Sub SelDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelDir.Click
        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.InitialDirectory = ""
        ofd.Filter = "情報ＢＯＸ Ｖ４.５Ｒ１データファイル (" & MdbName1 & ")|" & MdbName1
        ofd.Title = "読み込む情報ＢＯＸ　Ｖ４.５データを選んで下さい。"
        If ofd.ShowDialog() = DialogResult.OK Then
            JboxV45_Path.Text = ofd.FileName
            MdbPath = System.IO.Path.GetDirectoryName(JboxV45_Path.Text)
        Else
            MdbPath = ""
        End If
        ofd.Dispose()
    End Sub

    Private Sub JboxV45_Path_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles JboxV45_Path.TextChanged
        ' The convert button and its label only show while the path box holds text.
        If JboxV45_Path.Text.Length > 0 Then
            bt_ConvStart2.Visible = True
            lb_ConvStart2.Visible = True
        Else
            bt_ConvStart2.Visible = False
            lb_ConvStart2.Visible = False
        End If
    End Sub

    Private Sub ConvGo()
        Dim sr As System.IO.StreamReader = Nothing
        Dim convHistory As Integer
        Dim proc As Process
        ' gradeType stays 3 unless type1 or type2 is checked; convHistory becomes 0 only when
        ' cb_NotConvd0x is checked.
        Dim gradeType As Integer = 3
        convHistory = 1
        Dim result As Integer = -1
        If rb_m01_type1.Checked Then gradeType = 1
        If rb_m01_type2.Checked Then gradeType = 2
        If cb_NotConvd0x.Checked Then convHistory = 0
        pnl_NotlDbDir.Visible = False
        Dim exePath As String = SystemVarStruct.ApplicationPath & "DorlaRa.exe"
        ' MdbPath is quoted so a path with spaces stays one argument; WaitForExit blocks until the
        ' converter ends, so its result file is complete before it is read.
        proc = Process.Start(exePath, "ConvertV45 """ & MdbPath & """" & " " & gradeType.ToString() & " " & convHistory.ToString())
        proc.WaitForExit()
        Try
            sr = New System.IO.StreamReader(DbPath & "\" & RsFileAC)
            ' If the file is missing or its first line isn't an integer, the exception is
            ' swallowed and result stays -1.
            result = CInt(sr.ReadLine())
        Catch ex As Exception
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try
        ' 5 and -1 report an error, 9 an interruption, and any other value success.
        Select Case result
            Case 5, -1
                MsgBox("データ変換中にエラーが発生しました。", MsgBoxStyle.OkOnly, "情報ＢＯＸＶ４.５データ変換")
            Case 9
                MsgBox("データ変換を中断しました。", MsgBoxStyle.OkOnly, "情報ＢＯＸＶ５Ｒ１データ変換")
            Case Else
                MsgBox("データ変換か完了しました。", MsgBoxStyle.OkOnly, "情報ＢＯＸＶ４.５データ変換")
        End Select
    End Sub

    Private Sub ConvGo0()
        ' Plain And evaluates all three checks, and all three files must exist.
        If System.IO.File.Exists(MdbPath & "\" & MdbName1) And System.IO.File.Exists(MdbPath & "\" & MdbName2) And System.IO.File.Exists(MdbPath & "\" & MdbName3) Then
            DbPath = JboxV5R2_Lib.GetJboxV5R2_DbPath()
            ConvGo()
            ' The menu form is hidden and this form disposed whatever code ConvGo reported.
            SystemVarStruct.MenuTopForm.Visible = False
            Me.Dispose()
        Else
            pnl_NotlDbDir.Visible = True
        End If
    End Sub

    Private Sub bt_ConvStart2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_ConvStart2.Click
        ConvGo0()
    End Sub

End Class

#End Region

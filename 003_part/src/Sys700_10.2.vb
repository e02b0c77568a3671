' Edits the shared NET_ network settings (MARC and sync URIs, proxy address and port, HTTP
' version) and runs connection tests against them. The constructor loads the stored proxy data,
' and SetupDisp fills the controls from it. Each text change strips disallowed characters and
' re-runs all three Check_ routines, which only show or hide error labels. The setup and test
' buttons then treat those labels as the validity gate before copying the cleaned text back into
' the NET_ values. A disabled proxy is stored with a "-" before the port, and SetupDisp reverses
' this when loading.
Imports JboxV5R2_Lib.JboxV5R2_Lib
Imports JboxV5R2_Base
Imports JboxV5R2_Base.JboxV5R2_Base
Imports JboxV5R2_Base.JboxV5R2_DbIO
Imports JboxV5R2_Net.JboxV5R2_Net
Imports JboxV5R2_Net.JboxV5R2_VerUp
Imports JboxV5R2_ConfigIO.JboxV5R2_ConfigIO
Imports System.Text.Encoding
Imports System.Text.RegularExpressions

Public Class Sys700_10
    Private enc_SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' Carries the outcome through the test chain in bt_TEST_Click; once one test returns False,
    ''' every later test is skipped.
    ''' </summary>
    Private TestResultOk As Boolean
    ''' <summary>
    ''' Stays False until SetupDisp has filled the controls, so Set_icyuui ignores the
    ''' CheckedChanged events raised while the form is being loaded.
    ''' </summary>
    Private icyuui_flg As Boolean = False

    Private Sub Check_MARC_URI()
        l_URI_Error.Visible = False
        '入力されたデータをＵＲＩとしてチェック
        If i_MARC_URI.Text.Length > 0 Then
            '文字数が１以上の時は先頭7文字を見る
            'http://
            'Ｍ  Ｍ
            If Mid(i_MARC_URI.Text, 1, 7) <> "http://" Then
                l_URI_Error.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same rule as Check_MARC_URI, applied to the sync URI field and its own error label.
    ''' </summary>
    Private Sub Check_DBSync_URI()
        l_URI_Error2.Visible = False
        '入力されたデータをＵＲＩとしてチェック
        If i_DBSync_URI.Text.Length > 0 Then
            '文字数が１以上の時は先頭7文字を見る
            'http://
            'Ｍ  Ｍ
            If Mid(i_DBSync_URI.Text, 1, 7) <> "http://" Then
                l_URI_Error2.Visible = True
            End If
        End If
    End Sub
    Private Sub Check_PROXY_URI()
        l_PRXY_Error.Visible = False
        l_Port_Error.Visible = False
        If rb_ProxyUseOn.Checked = True Then
            If i_ProxyAddress.Text.Length > 0 Then
                '文字数が１以上の時は先頭7文字を見る
                'http://
                'Ｍ  Ｍ
                If Mid(i_ProxyAddress.Text, 1, 7) = "http://" Then
                    l_PRXY_Error.Visible = True
                End If
            End If
            'ポートの数字チェック
            i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            If i_ProxyPort.Text.Length > 0 Then
                Dim port As Integer
                ' Accepts 1 through 65000. TryParse fails on a digit string too large for Integer,
                ' such as "99999999999", and that is flagged as well.
                If (Not Integer.TryParse(i_ProxyPort.Text, port)) OrElse (port <= 0 Or 65000 < port) Then
                    l_Port_Error.Visible = True
                End If
            Else
                ' An empty port is an error while the proxy is on.
                l_Port_Error.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the shared NET_ values into the controls and validates each one as it is set.
    ''' </summary>
    Private Sub SetupDisp()
        i_MARC_URI.Text = NET_marcUri
        Check_MARC_URI()
        i_DBSync_URI.Text = NET_syncUri
        Check_DBSync_URI()
        ' NET_syncFlg 0 means sync is in use; any other value leaves the box unchecked.
        If NET_syncFlg = 0 Then
            cb_UseLibsearch.Checked = True
        Else
            cb_UseLibsearch.Checked = False
        End If
        ' An empty stored port is treated as a disabled proxy with port 0.
        If NET_proxyPort.Length = 0 Then
            NET_proxyPort = "-0"
        End If
        ' A leading "-" marks the proxy as off and the rest is the port, so "-8080" shows Off with
        ' 8080 in the field.
        If Mid(NET_proxyPort, 1, 1) = "-" Then
            rb_ProxyUseOff.Checked = True
            Proxy_Group.Enabled = False
            i_ProxyPort.Text = Mid(NET_proxyPort, 2)
            i_ProxyAddress.Text = NET_proxyAddr
            Check_PROXY_URI()
        Else
            rb_ProxyUseOn.Checked = True
            Proxy_Group.Enabled = True
            i_ProxyPort.Text = NET_proxyPort
            i_ProxyAddress.Text = NET_proxyAddr
            Check_PROXY_URI()
        End If
        ' The version-up and sync tests are checked here only when the matching feature is on;
        ' otherwise they keep their designer state.
        If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
            cb_test4.Checked = True
        End If
        If NET_syncFlg = 0 Then
            cb_test5.Checked = True
        End If
        ' Places the second notice over the first so Set_icyuui swaps them in the same spot, then
        ' enables Set_icyuui and applies it once.
        l_cyuui2.Location = l_cyuui1.Location
        icyuui_flg = True
        Set_icyuui()

    End Sub
    ''' <summary>
    ''' Must run after InitializeComponent because it reads and fills controls. It saves the result
    ''' label's starting height, then loads the stored proxy settings before SetupDisp displays
    ''' them.
    ''' </summary>
    Private Sub init2()
        TestResult_height1 = l_TestResult.Height        'テスト表示
        read_ProxyData()
        SetupDisp()
    End Sub


    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        '初期化を InitializeComponent() 呼び出しの後で追加します。
        init2()
    End Sub

    ''' <summary>
    ''' Reloads the configuration and proxy data before disposing the form, because several handlers
    ''' here change shared NET_ values directly even when nothing is saved.
    ''' </summary>
    Private Sub Sys710Menu08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sys710Menu08.Click
        LoadConfig()
        read_ProxyData()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Turning the proxy on or off also decides whether Check_PROXY_URI validates anything at all.
    ''' </summary>
    Private Sub rb_ProxyUseOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ProxyUseOn.CheckedChanged
        Proxy_Group.Enabled = True
        Check_PROXY_URI()
    End Sub

    Private Sub rb_ProxyUseOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_ProxyUseOff.CheckedChanged
        Proxy_Group.Enabled = False
        Check_PROXY_URI()
    End Sub


    ''' <summary>
    ''' Validates all three groups again and saves only when no error label is visible.
    ''' </summary>
    Private Sub bt_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Setup.Click
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
        If l_URI_Error.Visible = True Or l_URI_Error2.Visible = True Or l_PRXY_Error.Visible = True Or l_Port_Error.Visible = True Then
            MsgBox("設定エラーがあります。入力を修正してください。", MsgBoxStyle.OkOnly, "インターネット設定")
        Else
            '設定値をレジストリに書き込む
            NET_marcUri = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_syncUri = Regex.Replace(i_DBSync_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyAddr = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyPort = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            ' Off is stored as a "-" before the port, the form that SetupDisp decodes.
            If rb_ProxyUseOff.Checked = True Then
                NET_proxyPort = "-" + NET_proxyPort
            End If
            If rb_HTTP10.Checked = True Then
                NET_Protocol = "1.0"
            Else
                NET_Protocol = "1.1"
            End If
            Write_ProxyData()
            MsgBox("インターネット設定を更新しました。", MsgBoxStyle.OkOnly, "インターネット設定")
        End If
    End Sub

    ''' <summary>
    ''' Assigning the filtered text raises TextChanged again when something was removed; the second
    ''' pass finds nothing to strip, so the recursion stops there.
    ''' </summary>
    Private Sub i_MARC_URI_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_MARC_URI.TextChanged
        i_MARC_URI.Text = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
    End Sub
    Private Sub i_DBSync_URI_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_DBSync_URI.TextChanged
        i_DBSync_URI.Text = Regex.Replace(i_DBSync_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
    End Sub

    Private Sub i_ProxyAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_ProxyAddress.TextChanged
        i_ProxyAddress.Text = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\.]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
    End Sub

    Private Sub i_ProxyPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles i_ProxyPort.TextChanged
        i_ProxyPort.Text = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
        Check_MARC_URI()
        Check_DBSync_URI()
        Check_PROXY_URI()
    End Sub


    ''' <summary>
    ''' Runs the checked tests in a fixed order, stops at the first failure, and lists each
    ''' unchecked test as unconfirmed. The sync URI error label is not part of the gate here.
    ''' </summary>
    Private Sub bt_TEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_TEST.Click
        l_TestResultOk.Visible = False
        l_TestResultNg.Visible = False
        Check_MARC_URI()
        Check_PROXY_URI()
        If l_URI_Error.Visible = True Or l_PRXY_Error.Visible = True Or l_Port_Error.Visible = True Then
            TestResult_Group.Visible = False
            MsgBox("設定エラーがありテストできません。入力を修正してください。", MsgBoxStyle.OkOnly, "インターネット設定")
        Else
            '設定値をグローバル変数にセット
            TestResult_Group.Visible = True
            TestResultOk = True
            l_TestResult.Text = "テスト開始"
            l_TestResult.Height = 10 + l_TestResult_height1
            ' Disables the whole form while the tests run. DoEvents paints the label first,
            ' because the test calls run synchronously on the UI thread inside this handler.
            Enabled = False
            System.Windows.Forms.Application.DoEvents()
            ' The tests read the shared NET_ values, so the current field contents are copied in
            ' first; this changes them in memory without calling Write_ProxyData.
            NET_marcUri = Regex.Replace(i_MARC_URI.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyAddr = Regex.Replace(i_ProxyAddress.Text, "[^0-9a-zA-Z\-_\/\:\.]", "")
            NET_proxyPort = Regex.Replace(i_ProxyPort.Text, "[^0-9]", "")
            If rb_ProxyUseOff.Checked = True Then
                NET_proxyPort = "-" + NET_proxyPort
            End If
            If TestResultOk = True And cb_test1.Checked = True Then
                TestResultOk = test_internet(l_TestResult)
            End If
            If TestResultOk = True And cb_test2.Checked = True Then
                TestResultOk = test_MARC_URI(l_TestResult)
            End If
            If TestResultOk = True And cb_test3.Checked = True Then
                TestResultOk = test_Libsearch_URI(l_TestResult)
            End If

            ' The version-up tests run only when auto version-up mode is 1, and the sync tests
            ' only when NET_syncFlg is 0. Otherwise they leave TestResultOk unchanged and count as
            ' passed.
            If TestResultOk = True And cb_test4.Checked = True Then
                If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                    TestResultOk = test_VerUp1(l_TestResult)
                End If
            End If

            If TestResultOk = True And cb_test4.Checked = True Then
                If LunchVar.Mode_JboxV5R2_AutoVersionUp_JboxV5 = 1 Then
                    TestResultOk = test_VerUp2(l_TestResult)
                End If
            End If


            If TestResultOk = True And cb_test5.Checked = True Then
                If NET_syncFlg = 0 Then
                    TestResultOk = test_DbSync1(l_TestResult)
                End If
            End If
            If TestResultOk = True And cb_test5.Checked = True Then
                If NET_syncFlg = 0 Then
                    TestResultOk = test_DbSync2(l_TestResult)
                End If
            End If

            '結果表示
            If TestResultOk = True Then
                l_TestResult.Text &= vbCrLf & "テスト終了"
                l_TestResult.Height += l_TestResult_height1
                l_TestResultOk.Visible = True
            Else
                l_TestResult.Text &= vbCrLf & "【エラーが発生しました、ネットワークに問題があります】"
                l_TestResult.Height += l_TestResult_height1
                ' The NG label takes the OK label's position so the result marker appears in the
                ' same place either way.
                l_TestResultNg.Location = l_TestResultOk.Location
                l_TestResultNg.Visible = True
            End If
            ' These notes are added whatever the outcome, one per unchecked test, and each grows
            ' the label by one line height.
            If cb_test1.Checked = False Then
                l_TestResult.Text &= vbCrLf & "【未確認テスト：サンプル商会ホームページ接続】"
                l_TestResult.Height += l_TestResult_height1
            End If

            If cb_test2.Checked = False Then
                l_TestResult.Text &= vbCrLf & "【未確認テスト：ＭＡＲＣサーバー接続】"
                l_TestResult.Height += l_TestResult_height1
            End If

            If cb_test3.Checked = False Then
                l_TestResult.Text &= vbCrLf & "【未確認テスト：ライブラリサーチホームページ接続】"
                l_TestResult.Height += l_TestResult_height1
            End If

            If cb_test4.Checked = False Then
                l_TestResult.Text &= vbCrLf & "【未確認テスト：バージョンアップサーバー接続】"
                l_TestResult.Height += l_TestResult_height1
            End If

            If cb_test5.Checked = False Then
                l_TestResult.Text &= vbCrLf & "【未確認テスト：蔵書同期データ送信テスト】"
                l_TestResult.Height += l_TestResult_height1
            End If

            ' Four blank lines are appended, each adding one line height to the label.
            l_TestResult.Text &= vbCrLf
            l_TestResult.Height += l_TestResult_height1
            l_TestResult.Text &= vbCrLf
            l_TestResult.Height += l_TestResult_height1
            l_TestResult.Text &= vbCrLf
            l_TestResult.Height += l_TestResult_height1
            l_TestResult.Text &= vbCrLf
            l_TestResult.Height += l_TestResult_height1

            Enabled = True
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Writes the shared protocol value at once. Both radio handlers fire when the selection moves,
    ''' and they agree on the result.
    ''' </summary>
    Private Sub rb_HTTP10_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_HTTP10.CheckedChanged
        If rb_HTTP10.Checked = True Then
            NET_Protocol = "1.0"
        Else
            NET_Protocol = "1.1"
        End If
    End Sub

    Private Sub rb_HTTP11_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb_HTTP11.CheckedChanged
        If rb_HTTP11.Checked = True Then
            NET_Protocol = "1.1"
        Else
            NET_Protocol = "1.0"
        End If
    End Sub

    ''' <summary>
    ''' F12 disposes the form and reports the key as handled; every other key goes to the default
    ''' handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If keyData = Keys.F12 Then
            '閉じる
            Me.Dispose()
            Return True
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Changes NET_syncFlg immediately, which also decides whether the sync tests run in
    ''' bt_TEST_Click.
    ''' </summary>
    Private Sub cb_UseLibsearch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_UseLibsearch.CheckedChanged
        If cb_UseLibsearch.Checked = True Then
            NET_syncFlg = 0
        Else
            NET_syncFlg = 1
        End If
        Set_icyuui()
    End Sub

    ''' <summary>
    ''' Shows l_cyuui2 only when sync is on and at least one test is unchecked; every other case
    ''' shows l_cyuui1. It does nothing until SetupDisp sets icyuui_flg.
    ''' </summary>
    Private Sub Set_icyuui()
        If icyuui_flg = True Then
            If (cb_test1.Checked = False _
                    Or cb_test2.Checked = False _
                    Or cb_test3.Checked = False _
                    Or cb_test4.Checked = False _
                    Or cb_test5.Checked = False) Then
                If cb_UseLibsearch.Checked = True Then
                    l_cyuui1.Visible = False
                    l_cyuui2.Visible = True
                    System.Windows.Forms.Application.DoEvents()
                    Return
                End If
            End If
            l_cyuui1.Visible = True
            l_cyuui2.Visible = False
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Each test checkbox re-evaluates which notice is shown.
    ''' </summary>
    Private Sub cb_test1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test1.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test2.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test3.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test4.CheckedChanged
        Set_icyuui()
    End Sub

    Private Sub cb_test5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_test5.CheckedChanged
        Set_icyuui()
    End Sub

    ''' <summary>
    ''' Adds the control returned by DebugVerDisp to the form when it loads.
    ''' </summary>
    Private Sub Sys700_10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Controls.Add(DebugVerDisp())
    End Sub
End Class

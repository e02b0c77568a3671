Imports System.IO
Imports System.Net

Public Class JboxV5VerupLunch

    Private Config_FileName As String = "JBOXLunch.conf"

    Private Sub Config_Load()

        Try
            Dim myStreamReader As StreamReader
            ' Reads the tab-separated settings file in the startup folder; if the file cannot be
            ' opened, the exception is swallowed and cb_TEST keeps its designer state.
            myStreamReader = File.OpenText(Application.StartupPath & "\" & Config_FileName)
            Dim myData As String
            Dim myDataArray As String()
            While myStreamReader.Peek() >= 0
                myData = myStreamReader.ReadLine()
                myDataArray = Split(myData, Chr(9))
                ' Only lines with exactly two tab-separated fields are used, and only
                ' SystemTestVersion with value 5219 switches on test mode.
                If UBound(myDataArray) = 1 Then
                    Select Case myDataArray(0)
                        Case "SystemTestVersion"
                            If myDataArray(1) = "5219" Then
                                cb_TEST.Checked = True
                            End If
                    End Select
                End If
            End While
            myStreamReader.Close()

        Catch ex As Exception
        End Try

    End Sub

    Public Sub Init2()
        '設定読み込み
        Config_Load()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before Init2, because Config_Load sets cb_TEST, which exists
    ''' only after the designer code has created it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'もろもろのコントロールの初期化をここで行う
        Init2()
    End Sub

    Private Sub JboxV5VerupLunch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim wclient As WebClient = New System.Net.WebClient()

        ' VersionURI was built from the original base when the fields were initialised, so it must
        ' be rebuilt after TEST/ is appended.
        If cb_TEST.Checked Then
            VersionURI_Base &= "TEST/"
            VersionURI = VersionURI_Base & "JboxV5Lunch_Ver.txt"
        End If

        Dim uristream As IO.Stream = Nothing
        Try
            uristream = wclient.OpenRead(VersionURI)
            Dim sReader As StreamReader = New StreamReader(uristream)
            ' The whole response must be an integer; any other text throws, and the Catch skips
            ' the download.
            Me.VersionNUM = CInt(sReader.ReadToEnd)
            uristream.Close()

            ' The version is padded and cut to three digits, for example 7 becomes JboxL007 and
            ' 1234 becomes JboxL234.
            Dim CabFile As String = "JboxL" & Microsoft.VisualBasic.Right("000" & Me.VersionNUM.ToString(), 3)
            Dim CabFileURL As String = VersionURI_Base & CabFile & ".cab"
            Dim CabFileFullPath As String = Application.StartupPath & "\Lunch1\" & CabFile

            If Not File.Exists(CabFileFullPath & ".cab") Then
                Select Case cb_TEST.Checked
                    Case True
                End Select

                ' Downloading to .cbw and renaming afterwards means a failed download never leaves
                ' a .cab, so the existence check retries it next run.
                wclient.DownloadFile(CabFileURL, CabFileFullPath & ".cbw")
                File.Move(CabFileFullPath & ".cbw", CabFileFullPath & ".cab")
            End If

            Me.Close()

        Catch ex As Exception
        Finally
            If uristream IsNot Nothing Then uristream.Close()
            wclient.Dispose()
        End Try

        Me.Dispose()

    End Sub

#Region "API"

    Dim VersionURI_Base As String = "http://updates.example/jboxsupport/JboxV5/"
    Dim VersionURI As String = VersionURI_Base & "JboxV5Lunch_Ver.txt"
    Dim VersionNUM As Integer = 0

#End Region

    ''' <summary>
    ''' The checkbox is shown only while test mode is on.
    ''' </summary>
    Private Sub cb_TEST_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_TEST.CheckedChanged
        cb_TEST.Visible = cb_TEST.Checked
    End Sub
End Class

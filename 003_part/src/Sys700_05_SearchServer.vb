''' <summary>
''' Finds SQL Server instances that answer and loads their names into the server combo box when the
''' form is shown, then closes the form. On Shown, the check routine calls the listing function.
''' That function probes the local server and each server SQL-DMO enumerates by opening a connection
''' and reading s00_version, and keeps those that respond. It then appends NowServer if the
''' enumeration did not contain it. Progress text goes to a message label inside a panel, which is
''' repainted with DoEvents because the whole search runs on the UI thread.
''' </summary>
Public Class Sys700_05_SearchServer

    Private cb_ServerName As System.Windows.Forms.ComboBox
    Private NowServer As String

    ''' <summary>
    ''' Builds the result in a fixed order: the "(local)" entries first, then the enumerated servers
    ''' that passed the probe, then NowServer last when needed. A failed probe is swallowed and the
    ''' server is simply left out.
    ''' </summary>
    Private Function JboxV5R2_ListAvailableSQLServers() As System.Collections.ArrayList
        Dim myDMOApp As New SQLDMO.Application
        Dim myDMOSrvList As SQLDMO.NameList = Nothing
        Dim i As Integer
        Dim myServerList As New System.Collections.ArrayList
        Dim NewServer As Boolean = True

        Dim myConnection As SqlClient.SqlConnection = Nothing
        Dim myCommand As SqlClient.SqlCommand = Nothing
        Dim myReader As SqlClient.SqlDataReader = Nothing

        ' まず、自分のホスト名をもとに SQL Server を探してみます。
        myServerList.Add("(local)")
        l_message.Text = "ネットワーク上のサーバーを探しています。"
        pnl_message.Visible = True
        System.Windows.Forms.Application.DoEvents()
        Try
            ' The probe counts a server as reachable only if the connection opens and the SELECT
            ' on s00_version runs. Any exception skips the add below.
            myConnection = New SqlClient.SqlConnection(JboxV5R2_Lib.DbConnectionStringServer("(local)", "", JboxV5R2_ConfigIO.TryModeFlag, 3))
            myConnection.Open()
            myCommand = New SqlClient.SqlCommand("SELECT * FROM s00_version", myConnection)
            myReader = myCommand.ExecuteReader()
            myReader.Close()
            myServerList.Add("(local)")
        Catch myException As Exception
            '何もしない
        Finally
            myConnection.Close()
        End Try

        '全てのサーバーを探します。
        Try
            Dim myName As Object
            Dim Count As Integer = 0
            myDMOSrvList = myDMOApp.ListAvailableSQLServers()
            For i = 0 To myDMOSrvList.Count - 1
                ' SQLDMO.NameList is indexed from 1, so i + 1 maps the loop range 0..Count-1 onto
                ' 1..Count.
                myName = myDMOSrvList.Item(i + 1)

                If Object.Equals(myName, "(local)") Then
                    '既に一覧でチェック済み
                Else
                    'サーバーが実在するか確かめます。
                    Try
                        l_message.Text = "ネットワーク上のサーバー「" & myName.ToString & "」チェックしています。"
                        System.Windows.Forms.Application.DoEvents()
                        System.Windows.Forms.Application.DoEvents()
                        ' Pauses one second before each candidate, so checking five servers adds
                        ' at least five seconds.
                        System.Threading.Thread.Sleep(1000)
                        myConnection = New SqlClient.SqlConnection(JboxV5R2_Lib.DbConnectionStringServer(myName.ToString, "", JboxV5R2_ConfigIO.TryModeFlag, 3))
                        myConnection.Open()
                        myCommand = New SqlClient.SqlCommand("SELECT * FROM s00_version", myConnection)
                        myReader = myCommand.ExecuteReader()
                        myReader.Close()
                        If myName Is Nothing Then
                            '何もしない
                        Else
                            myServerList.Add(myName)
                        End If

                    Catch myException As Exception
                        '何もしない
                    Finally
                        myConnection.Close()
                    End Try
                End If

            Next

        Catch myErr As Exception
            ' Shows the longer message, which suggests a service pack or typing the name by hand,
            ' only when both substrings appear past the start of the error text.
            If myErr.Message.IndexOf("SQLDMO.NameList", 0) > 0 And myErr.Message.IndexOf("QueryInterface", 0) > 0 Then
                MsgBox("SQL Server 名の取得に失敗しました。" & vbCrLf & "SQL Server の サービスパックの適用にて解消できる可能性があります。" & vbCrLf & "このままでも SQL Server 名を正確に入力する事により処理を続行できる場合もあります。", MsgBoxStyle.OKOnly, "サーバー検索")
            Else
                MsgBox("SQL Server 名の取得に失敗しました。", MsgBoxStyle.OKOnly, "サーバー検索")
            End If

        End Try

        'SQL Server 一覧の中にお宅様の SQL Server 名は入っていますか？
        If Not myDMOSrvList Is Nothing Then
            For i = 0 To myDMOSrvList.Count - 1
                ' Compares against the enumerated list, not the reachable one. For example, if the
                ' enumeration returns A and B, NowServer is B, and B fails the probe, the result
                ' lacks B. If the enumeration threw, the list is Nothing and NowServer is always
                ' appended.
                If String.Equals(myDMOSrvList.Item(i + 1), NowServer) Then
                    NewServer = False
                End If
            Next
        End If

        If NewServer Then
            '無い場合はリストに追加する。
            myServerList.Add(NowServer)
        End If

        pnl_message.Visible = False
        System.Windows.Forms.Application.DoEvents()

        Return myServerList

    End Function

    Friend Sub Sys700_05_SearchServer_Check()
        Dim myServerList As Collections.ArrayList
        Dim myServerName As String
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' Return は System.Collection.ArrayList の Collection です。
        myServerList = JboxV5R2_ListAvailableSQLServers()
        cb_ServerName.Items.Clear()
        System.Windows.Forms.Application.DoEvents()
        For Each myServerName In myServerList
            ' Adds each name as a one-element array, so the combo box keeps the order returned
            ' above.
            cb_ServerName.Items.AddRange(New Object() {myServerName})
        Next

        ' Sets the text after the items are loaded, so the box shows the current server whatever
        ' the search found.
        cb_ServerName.Text = NowServer

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        ' Closes the form as soon as the list is filled, so each showing runs the search exactly
        ' once.
        Me.Close()
    End Sub

    Private Sub Sys700_05_SearchServer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Sys700_05_SearchServer_Check()
    End Sub
End Class

''' <summary>
''' HelpWinOpen opens the topic named by url in JboxV5R2.chm in the application's startup folder,
''' with SystemVarStruct.MenuTopForm as parent.
''' </summary>
Public Module JboxV5R2_Help
    Sub HelpWinOpen(ByVal url As String)

        Help.ShowHelp(SystemVarStruct.MenuTopForm, Application.StartupPath & "\JboxV5R2.chm", HelpNavigator.Topic, url)

    End Sub
End Module

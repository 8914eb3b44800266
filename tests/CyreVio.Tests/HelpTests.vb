''' <summary>
''' Checks that the help file ships and that the player search dialog opens it at the right topic.
''' The first test decodes CCMQSHelp.chm, from the HelpFiles folder beside the CyreVio assembly, as
''' ASCII. That keeps each byte below 128 as one character, so the length 26 of
''' "/configuration_utility.htm" matches ChrW(26) just before the path. The second test points
''' MONO_HELP_VIEWER at a shell script that writes its first argument to a file. It then presses
''' Help and expects that argument to end with the chm path and topic. Finally clears the variable
''' so later tests start without it.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub HelpFileShipsWithBothTopicsTheCodeNames()
        Dim programFolder As String = IO.Path.GetDirectoryName(New Uri(GetType(CyreVio.Main).Assembly.CodeBase).LocalPath)
        Dim helpFile As String = IO.Path.Combine(programFolder, "HelpFiles", "CCMQSHelp.chm")
        Dim content As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(helpFile))
        Assert.StartsWith("ITSF", content)
        ' The file's directory gives each name's length before it: the topics the code asks for,
        ' and the .html pages that xchm renders and the contents and links open.
        For Each page As String In {"/player_search_utility.htm", "/configuration_utility.htm", "/player_search_utility.html", "/configuration_utility.html"}
            Assert.Contains(ChrW(page.Length) & page, content)
        Next
    End Sub

    <Fact>
    Public Sub PlayerSearchHelpButtonOpensTheViewerAtItsTopic()
        Dim folder As String = UI.NewFolder()
        Dim viewer As String = IO.Path.Combine(folder, "viewer"), opened As String = IO.Path.Combine(folder, "opened")
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > '" & opened & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Try
            UI.Run(Sub()
                       UI.StartMain(UI.Players())
                       UI.Handle(Of CyreVio.DialogIPSearch)(Sub(d)
                                                                d.btnHelp.PerformClick()
                                                                UI.Pump(10000, Function() IO.File.Exists(opened))
                                                                d.btnExit.PerformClick()
                                                            End Sub)
                       UI.MainForm.PlayerSearchToolStripMenuItem.PerformClick()
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        End Try
        Assert.EndsWith("CCMQSHelp.chm::/player_search_utility.htm", IO.File.ReadAllText(opened).Trim())
    End Sub

End Class

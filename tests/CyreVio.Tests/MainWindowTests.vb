''' <summary>
''' Drives the main window through its menus and dialogs, then checks what the player tree, labels,
''' stored settings and prompt captions end up showing. Each test builds its starting player list
''' and opens the main form. In most tests, the dialog steps and answers are written out before the
''' menu press that brings those dialogs up, and the assertions follow. Tests that restart the
''' program and assert again are checking that a change was stored, not only shown on the form. Tree
''' entries are compared as "name, ip" strings.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub StartShowsStoredPlayersAndSelectsTheFirst()
        UI.Run(Sub()
                   ' Players are passed as name, address pairs. The first one is selected at
                   ' start, so the labels show Lobby and 127.0.0.2. With no play list stored yet,
                   ' the list box holds only the placeholder line.
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2", "Stage", "127.0.0.3"))
                   Assert.Equal(2, UI.TreePlayers().Count)
                   Assert.Equal("127.0.0.2", main.lblIPAddress.Text)
                   Assert.Equal("Lobby", main.lblPlayerName.Text)
                   Assert.Equal("<empty play list>", main.lbPlayList.Items(0))
                   Assert.True(main.btnLoadPlayer.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub StartWithNoPlayersDisablesThePlayerButtons()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   Assert.Empty(UI.TreePlayers())
                   ' With nothing to select, the address label keeps "..." and both buttons that
                   ' act on a selected player stay off.
                   Assert.Equal("...", main.lblIPAddress.Text)
                   Assert.False(main.btnLoadPlayer.Enabled)
                   Assert.False(main.btnEditPlayList.Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' Fills both fields and presses Add once, so each call is one entry attempt. The dialog stays
    ''' open for the next call until OK is pressed.
    ''' </summary>
    Private Shared Sub AddInDialog(ByVal d As CyreVio.DialogAddPlayer, ByVal name As String, ByVal ip As String)
        d.txtPlayerName.Text = name
        d.txtIPAddress.Text = ip
        d.btnAdd.PerformClick()
    End Sub

    <Fact>
    Public Sub AddPlayersRefusesBadIpAsksBeforeOverwritingAndKeepsThemAfterRestart()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   UI.Handle(Of CyreVio.DialogAddPlayer)(Sub(d)
                                                             AddInDialog(d, "Lobby", "127.0.0.2")
                                                             AddInDialog(d, "Stage", "127.0.0.3")
                                                             ' "10.0.0" has three parts instead of four and must
                                                             ' be refused with the invalid address message.
                                                             AddInDialog(d, "Bad", "10.0.0")
                                                             ' Foyer reuses Lobby's address, so it must raise the
                                                             ' duplicate entry prompt rather than silently adding
                                                             ' a third player.
                                                             AddInDialog(d, "Foyer", "127.0.0.2")
                                                             d.OK_Button.PerformClick()
                                                         End Sub)
                   ' In order, these answers close the invalid address message, accept overwriting
                   ' Lobby with Foyer, and put off the offer to configure the new players.
                   UI.Click("OK")
                   UI.Click("OK")
                   UI.Click("Later")
                   main.AddRemoveToolStripMenuItem.PerformClick()
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Invalid IP address: 10.0.0"))
                   Assert.Contains(UI.Seen, Function(s) s.Contains("Duplicate Entry for IP: 127.0.0.2"))
                   Assert.Contains("Configure New Players", UI.Seen)
                   Assert.Equal(2, UI.TreePlayers().Count)
                   Assert.Equal(1, UI.TreePlayers().Where(Function(t) t.Contains("127.0.0.2")).Count())
                   UI.Restart()
                   Assert.Equal(2, UI.TreePlayers().Count)
                   ' After restart, the shared address keeps the name that overwrote it.
                   Assert.Contains("Foyer, 127.0.0.2", UI.TreePlayers())
               End Sub)
    End Sub

    <Fact>
    Public Sub AddingAtThePlayerLimitShowsTheLimit()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   ' With the limit lowered to 1 and one player already stored, the add menu must
                   ' stop at the limit message and never open the Add Players dialog.
                   main.PlayerLimit = 1
                   UI.Click("OK")
                   main.ToolStripMenuItem1.PerformClick()
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("You have reached the player limit of 1. Please register to increase limit."))
                   Assert.DoesNotContain("Add Players", UI.Seen)
               End Sub)
    End Sub

    <Fact>
    Public Sub EditPlayerStoresNameAndDiskSize()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   UI.Handle(Of CyreVio.DialogEditPlayer)(Sub(d)
                                                              d.txtPlayerName.Text = "Foyer"
                                                              ' 500 with unit MB is stored as 500 × 1,000,000 =
                                                              ' 500,000,000 bytes, as checked after restart. The
                                                              ' units are decimal, not powers of 1024.
                                                              d.nudDiskSize.Value = 500
                                                              d.cbDiskUnit.SelectedItem = "MB"
                                                              d.OK_Button.PerformClick()
                                                          End Sub)
                   main.EditToolStripMenuItem1.PerformClick()
                   Assert.Contains("Foyer", UI.TreePlayers()(0))
                   UI.Restart()
                   Assert.Contains("Foyer", UI.TreePlayers()(0))
                   Assert.Equal(500000000L, CyreVio.PlayerDataObj.Instance().GetPlayerObj("127.0.0.2").DiskSize)
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstAndContextMenuDeletesTheClickedPlayer()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2", "Stage", "127.0.0.3"))
                   ' The first delete is refused with No and must keep both players. The second is
                   ' accepted with Yes and removes the selected player, which at start is the
                   ' first one, Lobby.
                   UI.Click("No")
                   main.DeleteToolStripMenuItem1.PerformClick()
                   Assert.Equal(2, UI.TreePlayers().Count)
                   UI.Click("Yes")
                   main.DeleteToolStripMenuItem1.PerformClick()
                   Assert.Equal({"Stage, 127.0.0.3"}, UI.TreePlayers().ToArray())
                   ' Players are child nodes of the single top-level node, so Nodes(0).Nodes(0) is
                   ' the first remaining player, Stage.
                   main.TreeView1.SelectedNode = main.TreeView1.Nodes(0).Nodes(0)
                   main.DeleteToolStripMenuItem.PerformClick()
                   Assert.Empty(UI.TreePlayers())
                   ' With no node selected and no players left, delete has nothing to act on and
                   ' must report "No Players to Delete"; the OK answer closes that message.
                   main.TreeView1.SelectedNode = Nothing
                   UI.Click("OK")
                   main.DeleteToolStripMenuItem1.PerformClick()
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("No Players to Delete"))
                   UI.Restart()
                   Assert.Empty(UI.TreePlayers())
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAllEmptiesTreeAndStoredList()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2", "Stage", "127.0.0.3"))
                   UI.Click("Yes")
                   main.DeleteAllPlayersToolStripMenuItem.PerformClick()
                   Assert.Empty(UI.TreePlayers())
                   ' Besides the tree, the stored address data must no longer hold either address.
                   Assert.DoesNotContain("127.0.0", CyreVio.My.MySettings.Default.ipData)
               End Sub)
    End Sub

    <Fact>
    Public Sub SetupRefusesBadPortAndKeepsChosenServerIp()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   UI.Handle(Of CyreVio.DialogSetup)(Sub(d)
                                                         ' "80a" is not a number and "70000" is above 65535,
                                                         ' so each must bring up the port range message; that
                                                         ' is why it is counted twice below. Only the third
                                                         ' attempt, with 8080, is accepted.
                                                         d.txtPort.Text = "80a"
                                                         d.OK_Button.PerformClick()
                                                         d.txtPort.Text = "70000"
                                                         d.OK_Button.PerformClick()
                                                         d.txtPort.Text = "8080"
                                                         d.rbFixedIP.Checked = True
                                                         d.cbIPaddress.Text = "127.0.0.1"
                                                         d.OK_Button.PerformClick()
                                                     End Sub)
                   UI.Click("OK")
                   UI.Click("OK")
                   main.ToolStripMenuItem5.PerformClick()
                   Assert.Equal(2, UI.Seen.Where(Function(s) s.EndsWith("Please enter a port number from 1 to 65535")).Count())
                   UI.Restart()
                   ' After restart the dialog is opened again and its fields are captured before
                   ' Cancel. The values seen are therefore the ones loaded from storage, not the
                   ' ones typed earlier.
                   Dim shown() As Object = Nothing
                   UI.Handle(Of CyreVio.DialogSetup)(Sub(d)
                                                         shown = {d.txtPort.Text, d.rbFixedIP.Checked, d.cbIPaddress.Text}
                                                         d.Cancel_Button.PerformClick()
                                                     End Sub)
                   UI.MainForm.ToolStripMenuItem5.PerformClick()
                   Assert.Equal(New Object() {"8080", True, "127.0.0.1"}, shown)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsAssemblyInformation()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   Dim shown() As String = Nothing
                   UI.Handle(Of CyreVio.AboutBox1)(Sub(a)
                                                       shown = {a.Text, a.LabelProductName.Text, a.LabelCopyright.Text, a.TextBoxDescription.Text, a.LinkLabel1.Text, a.LabelVersion.Text}
                                                       a.OKButton.PerformClick()
                                                   End Sub)
                   main.AboutCyreVioToolStripMenuItem.PerformClick()
                   Assert.Equal("About CyreVio", shown(0))
                   Assert.Equal("CyreVio", shown(1))
                   Assert.Contains("Dorsatia", shown(2))
                   Assert.StartsWith("Manages networked media players", shown(3))
                   Assert.Equal("http://www.dorsatia.example", shown(4))
                   Assert.StartsWith("Version ", shown(5))
               End Sub)
    End Sub

    <Fact>
    Public Sub ShowFullPathListsFullPathsInTheMainView()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   ' The play list is stored for the selected player. Toggling cbFullPath then
                   ' switches the main list box between the full path and the bare file name.
                   Dim plo As New CyreVio.PlayListObj
                   plo.PlayList.Add("/media/clips/a.mpg")
                   CyreVio.PlayerDataObj.Instance().AddPlayList("127.0.0.2", plo)
                   main.cbFullPath.Checked = True
                   Assert.Equal("/media/clips/a.mpg", main.lbPlayList.Items(0))
                   main.cbFullPath.Checked = False
                   Assert.Equal("a.mpg", main.lbPlayList.Items(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitKeepsWindowSizeAndPlace()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   ' The size and place set here must come back unchanged on the form opened after
                   ' restart, so closing the program has to store them.
                   main.Size = New Drawing.Size(640, 420)
                   main.Location = New Drawing.Point(30, 40)
                   UI.Restart()
                   Assert.Equal(New Drawing.Size(640, 420), UI.MainForm.Size)
                   Assert.Equal(New Drawing.Point(30, 40), UI.MainForm.Location)
               End Sub)
    End Sub

End Class

Imports System.IO

Public Class PlayerTests

    Private Shared Function Factory() As String
        ' Each device below is created from the text of factory.conf, found beside the
        ' PlayerDevice assembly.
        Return File.ReadAllText(Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(PlayerDevice.PlayerDevice).Assembly.CodeBase).LocalPath), "factory.conf"))
    End Function

    ''' <summary>The next count status dialogs are closed once their operation ends; their texts are returned.</summary>
    Private Shared Function CollectStatuses(ByVal count As Integer) As List(Of String)
        Dim runs As New List(Of String)
        ' The entries are added as each dialog finishes, in the order the dialogs appear. Callers
        ' should read the list only after the operation has run.
        For i As Integer = 1 To count
            UI.HandleWhen(Of CyreVio.DialogStatus)(Function(d) d.OK_Button.Enabled,
                                                   Sub(d)
                                                       runs.Add(d.TextBox1.Text)
                                                       d.OK_Button.PerformClick()
                                                   End Sub)
        Next
        Return runs
    End Function

    ''' <summary>Runs a player operation whose status dialog ends with OK enabled; returns the dialog's text.</summary>
    Private Shared Function StatusOf(ByVal start As Action) As String
        Dim runs As List(Of String) = CollectStatuses(1)
        ' runs(0) exists only once start has taken its dialog to the end, so it is read after
        ' start returns.
        start()
        Return runs(0)
    End Function

    Private Shared Sub SetPlayList(ByVal ip As String, ByVal ParamArray files() As String)
        Dim plo As New CyreVio.PlayListObj
        plo.PlayList.AddRange(files)
        plo.ImageDuration = 15
        CyreVio.PlayerDataObj.Instance().AddPlayList(ip, plo)
    End Sub

    <Fact>
    Public Sub LoadPlaySendsFilesAndPlayListThenStatusIsUpToDate()
        Dim source As String = UI.NewFolder(), disk As String = UI.NewFolder()
        File.WriteAllText(Path.Combine(source, "a.mpg"), New String("m"c, 1500))
        File.WriteAllText(Path.Combine(source, "pic.jpg"), "image")
        File.WriteAllText(Path.Combine(disk, "old.mpg"), "old")
        ' old.mpg is put on the player's disk first, so the test can check that a load leaves
        ' files outside the play list in place.
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.2", disk, Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                       ' gone.mpg does not exist. The load must report it yet still complete with
                       ' the other two files.
                       SetPlayList("127.0.0.2", Path.Combine(source, "a.mpg"), Path.Combine(source, "pic.jpg"), Path.Combine(source, "gone.mpg"))
                       main.TreeView1.SelectedNode = main.TreeView1.Nodes(0).Nodes(0)
                       Dim load As String = StatusOf(Sub() main.btnLoadPlayer.PerformClick())
                       Assert.Contains("File not found: " & Path.Combine(source, "gone.mpg"), load)
                       Assert.Contains("Completed Load/Play operation", load)
                       Assert.Equal(New String("m"c, 1500), File.ReadAllText(Path.Combine(disk, "a.mpg")))
                       Assert.Equal("image", File.ReadAllText(Path.Combine(disk, "pic.jpg")))
                       Assert.True(File.Exists(Path.Combine(disk, "old.mpg")))
                       ' On the player the list file uses LF line ends, unlike the CRLF card file.
                       ' It has one line per copied file, and the image line carries a duration.
                       Assert.Equal("/a.mpg" & vbLf & "/pic.jpg 10" & vbLf, File.ReadAllText(Path.Combine(disk, "play.lst")))
                       ' A second download of the same list starts through a fresh operations
                       ' object on the stored HTTP port. With both files already on the disk, it
                       ' must start but find no files to send.
                       Dim ops As New CyreVio.PlayerOpsHD300ZX()
                       ops.Initialize("", CyreVio.My.MySettings.Default.httpServerPort)
                       Dim started As Boolean
                       Dim again As String = StatusOf(Sub() started = ops.Download(New List(Of CyreVio.PlayerObj) From {New CyreVio.PlayerObj("Lobby", "127.0.0.2", CyreVio.PlayerDataObj.Instance().GetPlayListObj("127.0.0.2"))}))
                       Assert.True(started)
                       Assert.Contains("No files to download", again)
                       ' Right after the load, status must say up-to-date. Once the stored list is
                       ' replaced by a.mpg alone, status must say not up-to-date.
                       Assert.Contains("is up-to-date with current play list", StatusOf(Sub() main.btnPlayerStatus.PerformClick()))
                       SetPlayList("127.0.0.2", Path.Combine(source, "a.mpg"))
                       Assert.Contains("is not up-to-date", StatusOf(Sub() main.btnPlayerStatus.PerformClick()))
                   End Sub)
        Finally
            ' Stopping the device in Finally keeps it from running on after a failed assertion.
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub CancelInTheStatusDialogStopsLoadPlay()
        Dim source As String = UI.NewFolder()
        File.WriteAllText(Path.Combine(source, "a.mpg"), "m")
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.12", UI.NewFolder(), Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Foyer", "127.0.0.12"))
                       SetPlayList("127.0.0.12", Path.Combine(source, "a.mpg"))
                       main.TreeView1.SelectedNode = main.TreeView1.Nodes(0).Nodes(0)
                       Dim shown As String = Nothing
                       ' Cancel is pressed as soon as the status text shows a download in
                       ' progress. The dialog must then end with the cancel error and without the
                       ' completion line.
                       UI.HandleWhen(Of CyreVio.DialogStatus)(Function(d) d.TextBox1.Text.Contains("Downloading in progress"),
                                                              Sub(d)
                                                                  d.btnCancel.PerformClick()
                                                                  UI.Pump(20000, Function() d.OK_Button.Enabled)
                                                                  shown = d.TextBox1.Text
                                                                  d.OK_Button.PerformClick()
                                                              End Sub)
                       main.btnLoadPlayer.PerformClick()
                       Assert.Contains("ERROR: Dowload operation canceled", shown)
                       Assert.DoesNotContain("Completed Load/Play operation", shown)
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub PlayerWithNoStandInEndsWithCommunicationError()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Nobody", "127.0.0.9"))
                   SetPlayList("127.0.0.9", "/nothing/a.mpg")
                   main.TreeView1.SelectedNode = main.TreeView1.Nodes(0).Nodes(0)
                   Assert.Contains("Communication Error", StatusOf(Sub() main.btnLoadPlayer.PerformClick()))
               End Sub)
    End Sub

    <Fact>
    Public Sub FileManagerListsFilesAndDeletesSelectedThenAll()
        Dim disk As String = UI.NewFolder()
        ' 2000 bytes must show as "2.00 KB", so KB here means 1000 bytes. The 2-byte file stays in
        ' bytes, and the 2002-byte total rounds to "2.00 KB".
        File.WriteAllText(Path.Combine(disk, "x.mpg"), New String("x"c, 2000))
        File.WriteAllText(Path.Combine(disk, "y.jpg"), "yy")
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.3", disk, Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Stage", "127.0.0.3"))
                       Dim listed() As String = Nothing, total As String = Nothing, free As String = Nothing
                       Dim afterSelected As Boolean, afterAll As Boolean
                       UI.HandleWhen(Of CyreVio.DialogFileManager)(
                           Function(d) d.OK_Button.Enabled,
                           Sub(d)
                               listed = d.lvFilesOnPlayer.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
                               total = d.lblTotalSize.Text
                               free = d.lblFreeSpace.Text
                               ' Clear Selected with nothing selected must only show "No Files
                               ' Selected"; the first OK answer closes that message.
                               d.lvFilesOnPlayer.SelectedItems.Clear()
                               d.btnClearSelected.PerformClick()
                               ' Deleting x asks for confirmation, answered by the first Yes, and
                               ' y must still exist afterwards.
                               d.lvFilesOnPlayer.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "x.mpg").Selected = True
                               d.btnClearSelected.PerformClick()
                               ' The disk folder is checked only after OK is enabled again and the
                               ' file is gone, so the check does not run ahead of the delete.
                               UI.Pump(20000, Function() d.OK_Button.Enabled AndAlso Not File.Exists(Path.Combine(disk, "x.mpg")))
                               afterSelected = File.Exists(Path.Combine(disk, "y.jpg"))
                               UI.Pump(20000, Function() d.btnClearAll.Enabled)
                               ' Clear All asks again, answered by the second Yes, and must remove
                               ' y as well.
                               d.btnClearAll.PerformClick()
                               UI.Pump(20000, Function() d.OK_Button.Enabled AndAlso Not File.Exists(Path.Combine(disk, "y.jpg")))
                               afterAll = Not File.Exists(Path.Combine(disk, "y.jpg"))
                               d.OK_Button.PerformClick()
                           End Sub)
                       UI.Click("OK")
                       UI.Click("Yes")
                       UI.Click("Yes")
                       main.btnFilemanager.PerformClick()
                       Assert.Contains("x.mpg 2.00 KB", listed)
                       Assert.Contains("y.jpg 2 bytes", listed)
                       Assert.Equal("2.00 KB", total)
                       Assert.Equal("999 MB", free)
                       Assert.Contains(UI.Seen, Function(s) s.EndsWith("No Files Selected"))
                       Assert.True(afterSelected)
                       Assert.True(afterAll)
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ConfigureNowSetsWhatTheProgramNeedsThenFindsNothingToChange()
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.4", UI.NewFolder(), Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Hall", "127.0.0.4"))
                       Dim runs As List(Of String) = CollectStatuses(2)
                       UI.Handle(Of CyreVio.DialogConfigure)(Sub(d)
                                                                 ' Configure Now is pressed only after the background
                                                                 ' loader is idle, waiting up to 3 s.
                                                                 UI.Pump(3000, Function() Not CyreVio.HD300ZXBGLoader.Instance().IsBusy())
                                                                 ' The first press changes the player's settings and
                                                                 ' reports a reboot. The second, with the settings
                                                                 ' already matching, must find no changes needed. The
                                                                 ' four device settings checked below hold the values
                                                                 ' the program sets.
                                                                 d.btnConfigureNow.PerformClick()
                                                                 d.btnConfigureNow.PerformClick()
                                                                 d.OK_Button.PerformClick()
                                                             End Sub)
                       main.ConfigurationToolStripMenuItem.PerformClick()
                       Assert.Contains("now rebooting", runs(0))
                       Assert.Contains("no changes needed", runs(1))
                       Assert.Equal({"Single", "HDD", "Standard", "Off"},
                                    {device.Setting("Play List"), device.Setting("Play List Path"), device.Setting("Play Mode"), device.Setting("Download List")})
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ReadFromPlayerFillsTheGridAndSendChangesThePlayersSettings()
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.5", UI.NewFolder(), Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Bar", "127.0.0.5"))
                       Dim title As String = Nothing, playList As String = Nothing
                       ' Two status dialogs are expected during this run; their texts are not
                       ' checked.
                       CollectStatuses(2)
                       UI.Handle(Of CyreVio.DialogConfigure)(Sub(d)
                                                                 UI.Pump(3000, Function() Not CyreVio.HD300ZXBGLoader.Instance().IsBusy())
                                                                 d.TabControl1.SelectedIndex = 1
                                                                 d.btnReadIP.PerformClick()
                                                                 ' The object read back names the address in its
                                                                 ' title and carries the device's Play List value,
                                                                 ' Off. One property of that same object is changed
                                                                 ' before sending.
                                                                 Dim cfg As CyreVio.HD300ZXConfig = d.PropertyGrid1.SelectedObject
                                                                 title = cfg.Title
                                                                 playList = cfg.Play_List
                                                                 cfg.PC1_Dir = "/share/signs"
                                                                 d.btnSendIP.PerformClick()
                                                                 d.OK_Button.PerformClick()
                                                             End Sub)
                       main.ConfigurationToolStripMenuItem.PerformClick()
                       Assert.Equal("IP = 127.0.0.5", title)
                       Assert.Equal("Off", playList)
                       ' The grid's PC1_Dir property ends up as the device setting "PC1 Dir".
                       Assert.Equal("/share/signs", device.Setting("PC1 Dir"))
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub IdleStatusShowsThePlayerFound()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.6"))
                   Dim node As TreeNode = main.TreeView1.Nodes(0).Nodes(0)
                   ' Waits up to 30 s for the node's image to become Normal; the assertion fails
                   ' only if it never does.
                   UI.Pump(30000, Function() node.ImageIndex = CyreVio.Main.TreeNodeImgIndex.Normal)
                   Assert.Equal(CyreVio.Main.TreeNodeImgIndex.Normal, CType(node.ImageIndex, CyreVio.Main.TreeNodeImgIndex))
               End Sub)
    End Sub

    <Fact>
    Public Sub OkInTheConfigurationOfferConfiguresTheNewPlayer()
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.7", UI.NewFolder(), Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                       ' Adding a player and pressing OK brings up the offer to configure it.
                       ' Accepting the offer runs a configuration whose status must report a
                       ' reboot and leave Play List at Single.
                       UI.Handle(Of CyreVio.DialogAddPlayer)(Sub(d)
                                                                 d.txtPlayerName.Text = "Door"
                                                                 d.txtIPAddress.Text = "127.0.0.7"
                                                                 d.btnAdd.PerformClick()
                                                                 d.OK_Button.PerformClick()
                                                             End Sub)
                       UI.Handle(Of CyreVio.DialogAskNewConfig)(Sub(d) d.OK_Button.PerformClick())
                       Dim configured As List(Of String) = CollectStatuses(1)
                       main.AddRemoveToolStripMenuItem.PerformClick()
                       Assert.Contains("now rebooting", configured(0))
                       Assert.Equal("Single", device.Setting("Play List"))
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub MultiPlayerAssignsLoadsChecksAndConfiguresCheckedPlayers()
        Dim source As String = UI.NewFolder(), diskA As String = UI.NewFolder(), diskB As String = UI.NewFolder()
        Dim clip As String = Path.Combine(source, "clip.mpg")
        File.WriteAllText(clip, "clip")
        Dim deviceA As New PlayerDevice.PlayerDevice("127.0.0.10", diskA, Factory())
        Dim deviceB As New PlayerDevice.PlayerDevice("127.0.0.11", diskB, Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("East", "127.0.0.10", "West", "127.0.0.11"))
                       ' With no players checked, Load must stop at "No Players Selected"; the OK
                       ' answer closes that message.
                       UI.Handle(Of CyreVio.DialogSelectPlayer)(Sub(d)
                                                                    d.btnCheckNone.PerformClick()
                                                                    d.btnLoad.PerformClick()
                                                                    d.btnCheckAll.PerformClick()
                                                                    ' Assign opens the play list editor, where clip.mpg
                                                                    ' is dropped and saved for the checked players.
                                                                    ' Load, status and configure then bring up three
                                                                    ' status dialogs in that order, so runs(1) is the
                                                                    ' status report.
                                                                    d.btnAssignPlaylist.PerformClick()
                                                                    d.btnLoad.PerformClick()
                                                                    d.btnStatus.PerformClick()
                                                                    d.btnConfigure.PerformClick()
                                                                    d.OK_Button.PerformClick()
                                                                End Sub)
                       UI.Click("OK")
                       UI.Handle(Of CyreVio.DialogPlayListEditor)(Sub(ed)
                                                                      PlayListTests.Drop(ed, clip)
                                                                      ed.btnSaveChanges.PerformClick()
                                                                  End Sub)
                       Dim runs As List(Of String) = CollectStatuses(3)
                       main.LoadAllPlayersToolStripMenuItem.PerformClick()
                       Assert.Contains(UI.Seen, Function(s) s.EndsWith("No Players Selected"))
                       Assert.Equal("clip", File.ReadAllText(Path.Combine(diskA, "clip.mpg")))
                       Assert.Equal("clip", File.ReadAllText(Path.Combine(diskB, "clip.mpg")))
                       Assert.Contains("Player ""East"" is up-to-date", runs(1))
                       Assert.Contains("Player ""West"" is up-to-date", runs(1))
                       ' After Configure, both devices have Play List set to Single.
                       Assert.Equal({"Single", "Single"}, {deviceA.Setting("Play List"), deviceB.Setting("Play List")})
                   End Sub)
        Finally
            deviceA.Stop()
            deviceB.Stop()
        End Try
    End Sub

End Class

Imports System.IO

Public Class PlayerTests

    Private Shared Function Factory() As String
        Return File.ReadAllText(Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(PlayerDevice.PlayerDevice).Assembly.CodeBase).LocalPath), "factory.conf"))
    End Function

    ''' <summary>Runs a player operation whose status dialog ends with OK enabled; returns the dialog's text.</summary>
    Private Shared Function StatusOf(ByVal start As Action) As String
        Dim shown As String = Nothing
        UI.HandleWhen(Of CyreVio.DialogStatus)(Function(d) d.OK_Button.Enabled,
                                               Sub(d)
                                                   shown = d.TextBox1.Text
                                                   d.OK_Button.PerformClick()
                                               End Sub)
        start()
        Return shown
    End Function

    Private Shared Sub SetPlayList(ByVal ip As String, ByVal ParamArray files() As String)
        Dim plo As New CyreVio.PlayListObj
        plo.PlayList.AddRange(files)
        plo.ImageDuration = 15
        CyreVio.PlayerDataObj.Instance().AddPlayList(ip, plo)
    End Sub

    <Fact>
    Public Sub P9_P10_LoadPlaySendsFilesAndPlayListThenStatusIsUpToDate()
        Dim source As String = UI.NewFolder(), disk As String = UI.NewFolder()
        File.WriteAllText(Path.Combine(source, "a.mpg"), New String("m"c, 1500))
        File.WriteAllText(Path.Combine(source, "pic.jpg"), "image")
        File.WriteAllText(Path.Combine(disk, "old.mpg"), "old")
        Dim device As New PlayerDevice.PlayerDevice("127.0.0.2", disk, Factory())
        Try
            UI.Run(Sub()
                       Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                       SetPlayList("127.0.0.2", Path.Combine(source, "a.mpg"), Path.Combine(source, "pic.jpg"), Path.Combine(source, "gone.mpg"))
                       main.TreeView1.SelectedNode = main.TreeView1.Nodes(0).Nodes(0)
                       Dim load As String = StatusOf(Sub() main.btnLoadPlayer.PerformClick())
                       Assert.Contains("File not found: " & Path.Combine(source, "gone.mpg"), load)
                       Assert.Contains("Completed Load/Play operation", load)
                       Assert.Equal(New String("m"c, 1500), File.ReadAllText(Path.Combine(disk, "a.mpg")))
                       Assert.Equal("image", File.ReadAllText(Path.Combine(disk, "pic.jpg")))
                       Assert.True(File.Exists(Path.Combine(disk, "old.mpg")))
                       Assert.Equal("/a.mpg" & vbLf & "/pic.jpg 10" & vbLf, File.ReadAllText(Path.Combine(disk, "play.lst")))
                       Dim again As String = StatusOf(Sub() main.btnLoadPlayer.PerformClick())
                       Assert.Contains("No files to download", again)
                       Dim status As String = StatusOf(Sub() main.btnPlayerStatus.PerformClick())
                       Assert.Contains("up-to-date", status)
                   End Sub)
        Finally
            device.Stop()
        End Try
    End Sub

End Class

Public Class MainWindowTests

    <Fact>
    Public Sub P1_StartShowsStoredPlayersAndSelectsTheFirst()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2", "Stage", "127.0.0.3"))
                   Assert.Equal(2, UI.TreePlayers().Count)
                   Assert.Equal("127.0.0.2", main.lblIPAddress.Text)
                   Assert.Equal("Lobby", main.lblPlayerName.Text)
                   Assert.Equal("<empty play list>", main.lbPlayList.Items(0))
                   Assert.True(main.btnLoadPlayer.Enabled)
               End Sub)
    End Sub

End Class

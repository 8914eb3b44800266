''' <summary>
''' Checks Help &gt; Check For Updates against a local update server and against a port where
''' nothing listens. Each test runs on the UI thread, opens the main window with no players and
''' points the UpdateAddress setting at loopback. It then reads the dialog's fields once its OK
''' button becomes enabled.
''' </summary>
Public Class UpdateTests

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free port, which is released again. It is then free but
        ' not held for the test.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ''' <summary>Runs Help > Check For Updates and returns what the dialog showed once its result arrived.</summary>
    Private Shared Function CheckForUpdates(ByVal updateAddress As String) As String()
        Dim shown() As String = Nothing
        UI.StartMain(UI.Players())
        CyreVio.My.MySettings.Default.UpdateAddress = updateAddress
        ' This reply is queued before Click("OK"), so it is matched first and takes the update
        ' dialog. The OK click is left for a message box shown later.
        UI.HandleWhen(Of CyreVio.DialogCheckForUpdates)(Function(d) d.OK_Button.Enabled,
                      Sub(dialog)
                      shown = {dialog.lblResult.Text, dialog.LinkLabel1.Text, dialog.tbDescription.Text, dialog.lblVersions.Text}
                      dialog.OK_Button.PerformClick()
                  End Sub)
        UI.Click("OK")
        ' The dialog is modal, so this call returns only after it closes, once shown is filled.
        UI.MainForm.CheckForUpdatesToolStripMenuItem.PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub NewerVersionOnTheServerIsOffered()
        Dim port As Integer = FreePort()
        Dim server As New UpdateServer.UpdateServer(port, "99.1.0.0", "http://127.0.0.1/setup.exe", "Faster loading")
        Try
            UI.Run(Sub()
                       Dim shown() As String = CheckForUpdates("http://127.0.0.1:" & port)
                       Assert.Equal("Update available! Go to link below for update.", shown(0))
                       Assert.Equal("http://127.0.0.1/setup.exe", shown(1))
                       Assert.Equal("Faster loading", shown(2))
                       Assert.EndsWith("New version: 99.1.0.0", shown(3))
                   End Sub)
        Finally
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub NoServerShowsConnectionError()
        UI.Run(Sub()
                   ' Nothing listens on this freshly freed port, so the request fails to connect.
                   Dim shown() As String = CheckForUpdates("http://127.0.0.1:" & FreePort())
                   Assert.Equal("Update connection error", shown(0))
                   ' The error message box is answered by the queued OK click, and its text is
                   ' recorded in Seen.
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Update link error"))
               End Sub)
    End Sub

End Class

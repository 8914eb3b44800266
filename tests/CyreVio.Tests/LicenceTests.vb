Imports System.Configuration.Install

Public Class LicenceTests

    ''' <summary>
    ''' Runs CyreVio.Installer with an InstallContext built from the given parameters and an empty
    ''' saved-state Hashtable. It returns the exception that Install throws, or Nothing when Install
    ''' returns, so a test can check the exception's type.
    ''' </summary>
    Private Shared Function RunInstaller(ByVal parameters As Dictionary(Of String, String)) As Exception
        Dim ctx As New InstallContext()
        For Each p In parameters
            ctx.Parameters(p.Key) = p.Value
        Next
        Dim installer As New CyreVio.Installer()
        installer.Context = ctx
        Try
            installer.Install(New Collections.Hashtable())
            Return Nothing
        Catch ex As Exception
            Return ex
        End Try
    End Function

    <Fact>
    Public Sub InstallerRefusesMadeUpKeyAndMissingParameter()
        UI.Run(Sub()
                   ' Clearing Seen first makes the count below cover only these two installs.
                   UI.Seen.Clear()
                   UI.Click("OK")
                   ' This is a made-up key in five groups of five characters, with all three
                   ' parameters given. The second call drops appproductcode and must be refused
                   ' with the same message.
                   Dim madeUp As Exception = RunInstaller(New Dictionary(Of String, String) From {
                       {"customerid", "someone@example.org"}, {"productid", "ABCDE-12345-ABCDE-12345-ABCDE"}, {"appproductcode", "07a08791-a987-4841-ae47-d03835e25798"}})
                   Assert.IsType(Of InstallException)(madeUp)
                   UI.Click("OK")
                   Dim missing As Exception = RunInstaller(New Dictionary(Of String, String) From {
                       {"customerid", "someone@example.org"}, {"productid", "ABCDE-12345-ABCDE-12345-ABCDE"}})
                   Assert.IsType(Of InstallException)(missing)
                   ' Two invalid-key messages are expected, one for each refused install, and an
                   ' "OK" is given before each install.
                   Assert.Equal(2, UI.Seen.Where(Function(s) s.EndsWith("Invalid Customer ID or Product Key")).Count())
               End Sub)
    End Sub

    <Fact>
    Public Sub ExpiredEvaluationRefusesMadeUpKeyAndLimitsToOnePlayer()
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players())
                   Dim settings As CyreVio.My.MySettings = CyreVio.My.MySettings.Default
                   settings.OptionCode = ""
                   settings.FLDField = "018825"
                   ' Going 31 days back puts the start one day past the 30 day period that the
                   ' expected message names.
                   settings.esd = Date.Today.AddDays(-31).ToBinary()
                   UI.Click("OK")
                   UI.Handle(Of CyreVio.DialogRegister)(Sub(register)
                                 register.tbCustomerID.Text = "someone@example.org"
                                 register.tbProductKey.Text = "ABCDE-12345-ABCDE-12345-ABCDE"
                                 register.btnRegister.PerformClick()
                             End Sub)
                   UI.Click("OK")
                   ' The two "OK" answers and the register handler above are given in the order
                   ' the assertions expect the prompts: the expiry message, then the registration
                   ' with the made-up key, then its invalid-key message.
                   main.DefaultSetupToolStripMenuItem.PerformClick()
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("30 day evaluation period has expired"))
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Invalid Customer ID or Product Key"))
                   Assert.Equal(1, main.PlayerLimit)
                   ' The refused registration leaves OptionCode empty and the player limit at one.
                   Assert.Equal("", settings.OptionCode)
               End Sub)
    End Sub

End Class

''' <summary>
''' Runs only inside the test network of stubs/testnet (tests/run starts it there with
''' ip netns exec), never on the machine's real network.
''' </summary>
Public Class PlayerSearchTests

    <Fact, Trait("Network", "testnet")>
    Public Sub SearchFindsThePlayersOfTheTestNetworkByTheirMac()
        Dim search As New CyreVio.IPSearch
        Dim finished As New Threading.ManualResetEvent(False)
        Dim completed As Boolean
        AddHandler search.Complete, Sub(success)
                                        completed = success
                                        finished.Set()
                                    End Sub
        Dim networks() As String = CyreVio.NetworkUtils.GetLocalIPs().Select(Function(a) a.ToString()).ToArray()
        Assert.Equal({"192.168.77.1"}, networks)

        search.PerformIPSearch(networks, "00E04C77????")

        Assert.True(finished.WaitOne(60000))
        Assert.True(completed)
        Assert.Equal({"192.168.77.10 00E04C770010", "192.168.77.20 00E04C770020"},
                     search.IPMacPairList.Select(Function(p) p.IP & " " & p.MAC).OrderBy(Function(s) s))

        ' The same object searches again. A search cancelled at once leaves its addresses, the
        ' players' among them, out of the next one, which scans loopback alone and finds nobody.
        finished.Reset()
        search.PerformIPSearch({"127.0.0.1", "192.168.77.1"}, "00E04C77????")
        search.CancelIPSearch()
        Assert.True(finished.WaitOne(60000))
        Assert.False(completed)
        finished.Reset()
        search.PerformIPSearch("127.0.0.1", "00E04C77????")
        Assert.True(finished.WaitOne(60000))
        Assert.True(completed)
        Assert.Empty(search.IPMacPairList)
    End Sub

End Class

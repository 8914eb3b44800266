''' <summary>
''' Checks the player store and the play list and file list types directly, with the main form
''' started only so the store is loaded. AddPlayer's option decides whether an existing address is
''' kept or replaced. Disk sizes become bytes with decimal units, and play lists compare by entry
''' order and image duration. Duplicate removal keeps files that share only a name.
''' </summary>
Public Class PlayerDataTests

    <Fact>
    Public Sub AddPlayerSkipsOrOverwritesAnExistingIpAndDeleteRemovesIt()
        UI.Run(Sub()
                   UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   Dim data As CyreVio.PlayerDataObj = CyreVio.PlayerDataObj.Instance()
                   ' With SKIP the existing entry is kept and False is returned. With OVERWRITE
                   ' the name changes and True is returned, and the count stays 1 since no second
                   ' entry is made.
                   Assert.False(data.AddPlayer("127.0.0.2", "Other", 1, "GB", CyreVio.PlayerDataObj.AddPlayerOpt.SKIP_IF_EXISTING))
                   Assert.Equal("Lobby", data.GetPlayerName("127.0.0.2"))
                   Assert.True(data.AddPlayer("127.0.0.2", "Other", 1, "GB", CyreVio.PlayerDataObj.AddPlayerOpt.OVERWRITE_IF_EXISTING))
                   Assert.Equal("Other", data.GetPlayerName("127.0.0.2"))
                   Assert.Equal(1, data.GetPlayerCount())
                   data.DeletePlayer("127.0.0.2")
                   Assert.Equal(0, data.GetPlayerCount())
                   Assert.Equal("", data.GetPlayerName("127.0.0.2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub DiskSizeUnitsGiveBytesAndUnknownSizeStaysUnknown()
        UI.Run(Sub()
                   UI.StartMain(UI.Players())
                   Dim data As CyreVio.PlayerDataObj = CyreVio.PlayerDataObj.Instance()
                   data.AddPlayer("127.0.0.2", "Small", 4, "MB", CyreVio.PlayerDataObj.AddPlayerOpt.SKIP_IF_EXISTING)
                   data.AddPlayer("127.0.0.3", "Large", 3, "GB", CyreVio.PlayerDataObj.AddPlayerOpt.SKIP_IF_EXISTING)
                   ' -1 marks an unknown size and must stay -1 whatever the unit. An address never
                   ' added also reads -1.
                   data.AddPlayer("127.0.0.4", "scanned", -1, "MB", CyreVio.PlayerDataObj.AddPlayerOpt.SKIP_IF_EXISTING)
                   Assert.Equal(4000000L, data.GetDiskSizeLong("127.0.0.2"))
                   ' 3 GB is 3,000,000,000 bytes, above Integer's 2,147,483,647, so it can only be
                   ' held correctly as a Long.
                   Assert.Equal(3000000000L, data.GetDiskSizeLong("127.0.0.3"))
                   Assert.Equal(3000000000L, data.GetPlayerObj("127.0.0.3").DiskSize)
                   Assert.Equal(-1L, data.GetPlayerObj("127.0.0.4").DiskSize)
                   Assert.Equal(-1L, data.GetDiskSizeLong("127.0.0.9"))
               End Sub)
    End Sub

    <Fact>
    Public Sub PlayListSurvivesSerialisingAndEqualityComparesOrderAndDuration()
        Dim plo As New CyreVio.PlayListObj
        plo.PlayList.AddRange({"/m/a.mpg", "/m/pic.jpg"})
        plo.ImageDuration = 15
        Dim copy As CyreVio.PlayListObj = CyreVio.PlayListObj.DeSerialize(plo.Serialize())
        ' A serialised and restored copy must compare equal. Changing the duration or reversing
        ' the order makes it unequal, and adding to a clone must leave the source's two entries
        ' alone.
        Assert.True(plo.Equals(copy))
        copy.ImageDuration = 10
        Assert.False(plo.Equals(copy))
        Dim reordered As CyreVio.PlayListObj = CyreVio.PlayListObj.DeSerialize(plo.Serialize())
        reordered.PlayList.Reverse()
        Assert.False(plo.Equals(reordered))
        Dim clone As CyreVio.PlayListObj = plo.Clone()
        clone.PlayList.Add("/m/b.mpg")
        Assert.Equal(2, plo.PlayList.Count)
    End Sub

    <Fact>
    Public Sub RemoveDuplicatesKeepsOneItemThatDiffersInPathAndSize()
        Dim files As New CyreVio.SmartFileList
        files.Add("/m/a.mpg", 10)
        files.Add("/n/a.mpg", 20)
        ' Both entries are named a.mpg but differ in folder and in size (10 and 20), so with both
        ' flags off neither is removed.
        files.RemoveDuplicates(False, False)
        Assert.Equal({"/m/a.mpg", "/n/a.mpg"}, files.List.Select(Function(f) f.FullName))
    End Sub

End Class

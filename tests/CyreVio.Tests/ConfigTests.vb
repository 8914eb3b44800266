''' <summary>
''' Checks that an HD300ZXConfig keeps its values through ExportString and ImportString, even when
''' exported with CR LF and compared with LF. ImportString must return False for text with no
''' settings, and a fresh configuration must export its Play List Path as HDD.
''' </summary>
Public Class ConfigTests

    <Fact>
    Public Sub ConfigurationSurvivesExportAndImportAndOtherTextIsRefused()
        Dim original As New CyreVio.HD300ZXConfig
        original.Play_List = "Single"
        original.PC1_Dir = "/share/signs"
        Dim copy As New CyreVio.HD300ZXConfig
        Assert.True(copy.ImportString(original.ExportString(vbCrLf)))
        Assert.Equal("Single", copy.Play_List)
        Assert.Equal("/share/signs", copy.PC1_Dir)
        Assert.Equal(original.ExportString(vbLf), copy.ExportString(vbLf))
        Assert.False(New CyreVio.HD300ZXConfig().ImportString("just some notes" & vbLf & "no settings here"))
        Assert.Contains("[Play List Path]=HDD", New CyreVio.HD300ZXConfig().ExportString(vbLf))
    End Sub

End Class

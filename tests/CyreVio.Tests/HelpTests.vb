Public Class HelpTests

    <Fact>
    Public Sub P16_HelpFileShipsWithBothTopicsTheCodeNames()
        Dim programFolder As String = IO.Path.GetDirectoryName(New Uri(GetType(CyreVio.Main).Assembly.CodeBase).LocalPath)
        Dim helpFile As String = IO.Path.Combine(programFolder, "HelpFiles", "CCMQSHelp.chm")
        Dim content As String = Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(helpFile))
        Assert.StartsWith("ITSF", content)
        Assert.Contains("/player_search_utility.htm", content)
        Assert.Contains("/configuration_utility.htm", content)
    End Sub

End Class

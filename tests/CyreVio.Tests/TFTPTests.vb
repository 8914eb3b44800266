Public Class TFTPTests

    <Fact>
    Public Sub DataBlocksOfAnExactMultipleOf512EndWithAnEmptyBlock()
        Dim parser As New CyreVio.TFTPParser
        parser.UseDataSource = True
        parser.DataSource = Enumerable.Repeat(CByte(7), 512).ToArray()
        Assert.Equal(2, parser.TotalBlocks)
        Dim first() As Byte = parser.CreateDataPacket()
        Assert.Equal(516, first.Length)
        Assert.Equal(New Byte() {0, 3, 0, 1, 7}, first.Take(5).ToArray())
        Assert.Equal(New Byte() {0, 3, 0, 2}, parser.CreateDataPacket())
        Assert.Equal(New Byte() {0, 3, 1, 44}, parser.CreateDataPacket(300).Take(4).ToArray())

        Dim file As String = IO.Path.Combine(UI.NewFolder(), "config.conf")
        IO.File.WriteAllBytes(file, New Byte(1023) {})
        Dim fromFile As New CyreVio.TFTPParser With {.SourceFileName = file}
        Assert.Equal(3, fromFile.TotalBlocks)
        Assert.Equal(New Byte() {0, 3, 0, 3}, fromFile.CreateDataPacket(3))
    End Sub

    <Fact>
    Public Sub RepliesAreReadAsAckDataOrErrorAndShortOrUnknownOnesAreRefused()
        Dim parser As New CyreVio.TFTPParser
        Dim ack As CyreVio.TFTPMessage = parser.ParseResponse(New Byte() {0, 4, 1, 2})
        Assert.Equal({CLng(CyreVio.TFTPParser.TFTPResponse.Ack), 258L}, {CLng(ack.mType), ack.mNumber})
        Dim data As CyreVio.TFTPMessage = parser.ParseResponse(New Byte() {0, 3, 0, 5, 65, 66})
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.Data, CType(data.mType, CyreVio.TFTPParser.TFTPResponse))
        Assert.Equal(5L, data.mNumber)
        Assert.Equal(New Byte() {65, 66}, data.mBinaryData.Take(2).ToArray())
        Dim errorPacket() As Byte = New Byte() {0, 5, 0, 1}.Concat(Text.Encoding.ASCII.GetBytes("File not found")).Concat(New Byte() {0}).ToArray()
        Dim failed As CyreVio.TFTPMessage = parser.ParseResponse(errorPacket)
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.tftpError, CType(failed.mType, CyreVio.TFTPParser.TFTPResponse))
        Assert.Equal("File not found", failed.mData)
        Assert.Equal(-1L, parser.ParseResponse(New Byte() {0, 4, 0}).mNumber)
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.Unknown, CType(parser.ParseResponse(New Byte() {0, 1, 0, 0}).mType, CyreVio.TFTPParser.TFTPResponse))
    End Sub

End Class

''' <summary>
''' Checks the TFTP packet layer and a whole exchange: how TFTPParser cuts a byte source into
''' 512-byte DATA packets and reads server replies, then how TFTPCommander talks to a scripted UDP
''' server. Packets start with a two-byte big-endian opcode and a two-byte block number. The third
''' test drives the client step by step from the server side and waits for the commander's Complete
''' event to check the outcome.
''' </summary>
Public Class TFTPTests

    <Fact>
    Public Sub DataBlocksOfAnExactMultipleOf512EndWithAnEmptyBlock()
        Dim parser As New CyreVio.TFTPParser
        parser.UseDataSource = True
        parser.DataSource = Enumerable.Repeat(CByte(7), 512).ToArray()
        ' 512 bytes fill block 1 exactly, so a second, empty block is needed to mark the end.
        Assert.Equal(2, parser.TotalBlocks)
        Dim first() As Byte = parser.CreateDataPacket()
        ' A four-byte header plus a full 512-byte payload gives 516.
        Assert.Equal(516, first.Length)
        ' Opcode 3 is DATA and this is block 1, followed by the first payload byte.
        Assert.Equal(New Byte() {0, 3, 0, 1, 7}, first.Take(5).ToArray())
        Assert.Equal(New Byte() {0, 3, 0, 2}, parser.CreateDataPacket())
        ' Block 300 is written big-endian: 1*256+44.
        Assert.Equal(New Byte() {0, 3, 1, 44}, parser.CreateDataPacket(300).Take(4).ToArray())

        Dim file As String = IO.Path.Combine(UI.NewFolder(), "config.conf")
        IO.File.WriteAllBytes(file, New Byte(1023) {})
        Dim fromFile As New CyreVio.TFTPParser With {.SourceFileName = file}
        ' 1024 bytes make two full blocks plus an empty third.
        Assert.Equal(3, fromFile.TotalBlocks)
        ' The empty end block is header only.
        Assert.Equal(New Byte() {0, 3, 0, 3}, fromFile.CreateDataPacket(3))
    End Sub

    <Fact>
    Public Sub RepliesAreReadAsAckDataOrErrorAndShortOrUnknownOnesAreRefused()
        Dim parser As New CyreVio.TFTPParser
        ' Opcode 4 is ACK, and block bytes 1,2 read as 1*256+2 = 258.
        Dim ack As CyreVio.TFTPMessage = parser.ParseResponse(New Byte() {0, 4, 1, 2})
        Assert.Equal({CLng(CyreVio.TFTPParser.TFTPResponse.Ack), 258L}, {CLng(ack.mType), ack.mNumber})
        Dim data As CyreVio.TFTPMessage = parser.ParseResponse(New Byte() {0, 3, 0, 5, 65, 66})
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.Data, CType(data.mType, CyreVio.TFTPParser.TFTPResponse))
        Assert.Equal(5L, data.mNumber)
        Assert.Equal(New Byte() {65, 66}, data.mBinaryData)
        ' An ERROR packet has opcode 5, a two-byte error code, the message and a closing zero
        ' byte.
        Dim errorPacket() As Byte = New Byte() {0, 5, 0, 1}.Concat(Text.Encoding.ASCII.GetBytes("File not found")).Concat(New Byte() {0}).ToArray()
        Dim failed As CyreVio.TFTPMessage = parser.ParseResponse(errorPacket)
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.tftpError, CType(failed.mType, CyreVio.TFTPParser.TFTPResponse))
        Assert.Equal("File not found", failed.mData)
        ' Three bytes hold no full block number, so the reply is refused with -1.
        Assert.Equal(-1L, parser.ParseResponse(New Byte() {0, 4, 0}).mNumber)
        ' Opcode 1 is a read request, not a server reply, so it parses as Unknown.
        Assert.Equal(CyreVio.TFTPParser.TFTPResponse.Unknown, CType(parser.ParseResponse(New Byte() {0, 1, 0, 0}).mType, CyreVio.TFTPParser.TFTPResponse))
    End Sub

    ''' <summary>
    ''' A scripted server on 127.0.0.13 loses the first copy of an upload's last block, then sends a
    ''' download's first block twice, as when its acknowledgement is lost.
    ''' </summary>
    <Fact>
    Public Sub ALostLastBlockIsSentAgainAndARepeatedFirstBlockIsKeptOnce()
        Dim server As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Parse("127.0.0.13"), 69))
        ' Without a timeout, a client that stopped sending would hang the test instead of failing
        ' it.
        server.Client.ReceiveTimeout = 8000
        Dim tftp As New CyreVio.TFTPCommander With {.ServerIP = "127.0.0.13"}
        Dim results As New Concurrent.BlockingCollection(Of String)
        ' Complete may be raised off the test thread, so results go through a blocking collection.
        AddHandler tftp.Complete, Sub(err, message) results.Add(If(err, "failed: ", "") & message)
        Dim peer As New Net.IPEndPoint(Net.IPAddress.Any, 0)
        Dim result As String = Nothing
        Try
            tftp.SendString(New String("a"c, 512), "/up.txt")
            server.Receive(peer)
            ' Block 0 acknowledges the write request, and the reply goes to whatever port the
            ' client sent from.
            server.Send(New Byte() {0, 4, 0, 0}, 4, peer)
            Assert.Equal(516, server.Receive(peer).Length)
            server.Send(New Byte() {0, 4, 0, 1}, 4, peer)
            ' Block 2 is the empty end block. It is left unacknowledged, so the client must send
            ' it again.
            Assert.Equal(New Byte() {0, 3, 0, 2}, server.Receive(peer))
            Assert.Equal(New Byte() {0, 3, 0, 2}, server.Receive(peer))
            server.Send(New Byte() {0, 4, 0, 2}, 4, peer)
            Assert.True(results.TryTake(result, 10000))
            Assert.Equal("Successfuly Sent string", result)

            tftp.ReceiveString("/down.txt")
            server.Receive(peer)
            Dim first() As Byte = New Byte() {0, 3, 0, 1}.Concat(Enumerable.Repeat(CByte(98), 512)).ToArray()
            server.Send(first, first.Length, peer)
            server.Receive(peer)
            ' Sending block 1 again acts like a lost ACK, and the client should acknowledge it
            ' without storing the data twice.
            server.Send(first, first.Length, peer)
            server.Receive(peer)
            ' One byte of data is shorter than 512, so this block ends the download.
            server.Send(New Byte() {0, 3, 0, 2, 99}, 5, peer)
            Assert.True(results.TryTake(result, 10000))
            Assert.Equal("Successfuly Received string", result)
            Assert.Equal(New String("b"c, 512) & "c", tftp.ReceivedString)
        Finally
            tftp.Close()
            server.Close()
        End Try
    End Sub

End Class

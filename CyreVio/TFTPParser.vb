' Builds and parses TFTP packets as byte arrays: read and write requests, acknowledgements and
' data blocks of up to 512 bytes, taken either from the file named by SourceFileName or from the
' in-memory DataSource when UseDataSource is set. The data-block builders share one block counter,
' which each call without a block number advances by one and which only the constructor and the
' two file-name setters reset to zero, so the first default call yields block 1. Every 16-bit
' field passes through a string of binary digits: UIntToBinaryString gives 16 characters and
' ToByte turns each half into a byte, while ParseResponse rebuilds values with ByteToBinaryString
' and ToUInt. Mode affects only the request packets.
Imports System.IO

Public Class TFTPParser

    Private mvarSourceFileName As String
    Private mvarDestFileName As String
    Private mvarMode As TFTPMode
    ''' <summary>
    ''' Number of the last data block built; 0 means none yet, since block numbers start at 1.
    ''' </summary>
    Private mvarCurrentBlock As Long

    ''' <summary>
    ''' Mode bytes appended to RRQ and WRQ packets, each with a zero byte at both ends; filled by
    ''' CreateAscii and CreateBinary.
    ''' </summary>
    Dim bytNetAscii() As Byte
    Dim bytBinary() As Byte

    'optional Use a data source to create the tftp data packets
    'instead of using a file
    Dim mvarDataSource() As Byte
    Dim mvarbUseDataSource As Boolean

    ''' <summary>
    ''' Chooses which mode bytes a request carries; the data and ACK builders ignore it.
    ''' </summary>
    Public Enum TFTPMode As Integer
        NetASCII = 1
        Binary = 2
    End Enum

    ''' <summary>
    ''' Values equal the two-byte opcodes of the packets ParseResponse recognises, so a decoded
    ''' opcode can be compared with them directly; Unknown marks anything else.
    ''' </summary>
    Public Enum TFTPResponse As Integer
        Data = 3
        Ack = 4
        tftpError = 5
        Unknown = -1
    End Enum

    Public Sub New()
        'bytes for the modes within a tftp message
        CreateAscii()
        CreateBinary()
        mvarCurrentBlock = 0
        mvarMode = TFTPMode.NetASCII
        mvarbUseDataSource = False
    End Sub

    Public Property SourceFileName() As String

        Get
            Return mvarSourceFileName
        End Get
        Set(ByVal Value As String)
            mvarSourceFileName = Value
            ' Changing the file restarts the counter, so the next default data packet is block 1.
            mvarCurrentBlock = 0
        End Set

    End Property

    Public Property DestFileName() As String

        Get
            Return mvarDestFileName
        End Get
        Set(ByVal Value As String)
            mvarDestFileName = Value
            ' Same reset as SourceFileName; there is one counter for the class, not one per file.
            mvarCurrentBlock = 0
        End Set

    End Property

    Public Property Mode() As TFTPMode
        Get
            Return mvarMode
        End Get
        Set(ByVal Value As TFTPMode)
            mvarMode = Value
        End Set
    End Property

    Public ReadOnly Property CurrentBlock() As Long

        Get
            Return mvarCurrentBlock
        End Get

    End Property

    Public ReadOnly Property TotalBlocks() As Long

        Get

            'get the total number of 512 byte blocks
            If mvarbUseDataSource Then
                ' The final short or empty block is counted too: 1000 bytes give 1000\512+1 = 2
                ' blocks, and exactly 1024 bytes give 3, the third being the header-only packet
                ' that ends the transfer.
                Return (mvarDataSource.Length \ 512) + 1
            Else

                ' Dir returns an empty string when no file matches, so a nonzero length stands for
                ' the file existing; a missing file reports 0 blocks.
                If Len(Dir(mvarSourceFileName)) Then
                    Return (FileLen(mvarSourceFileName) \ 512) + 1
                Else
                    Return 0
                End If

            End If

        End Get

    End Property

    Public Property DataSource() As Byte()

        Get
            Return mvarDataSource
        End Get
        Set(ByVal Value As Byte())
            mvarDataSource = Value
        End Set
    End Property

    Public Property UseDataSource() As Boolean
        Get
            Return mvarbUseDataSource
        End Get
        Set(ByVal value As Boolean)
            mvarbUseDataSource = value
        End Set
    End Property

    Public Function CreateDataPacketFromFile(Optional ByVal lngBlock As Long = 0) As Byte()

        'returns a complete TFTP DATA packet
        'lngBlock=0 the next block is created
        'lngBlock>0 a specific block is created

        Dim bytTemp() As Byte
        'DATA packet is 512 byte blocks
        Dim bytData() As Byte
        Dim lngFileSize As Long
        Dim lngStart As Long
        Dim strBlockNumber As String
        Dim fFile As FileInfo
        Dim lngRead As Integer

        ' A positive number rebuilds that block and moves the counter there; 0 or a negative value
        ' advances from the last block built.
        If lngBlock > 0 Then
            mvarCurrentBlock = lngBlock
        Else
            mvarCurrentBlock = mvarCurrentBlock + 1
        End If

        ' Block n starts at byte 512*(n-1): block 3 starts at byte 1024.
        lngStart = 512 * (mvarCurrentBlock - 1)
        ' The 16 digits split into high and low bytes below: block 300 gives 0000000100101100, so
        ' bytes 2 and 3 become 1 and 44.
        strBlockNumber = UIntToBinaryString(mvarCurrentBlock)

        'create the return value
        fFile = New FileInfo(mvarSourceFileName)
        ReDim bytData(511)

        lngRead = 0
        ' A missing file is not treated as an error: lngRead stays 0 and a 4-byte header-only
        ' packet is returned.
        If fFile.Exists = False Then

        Else
            lngFileSize = FileLen(mvarSourceFileName)
            'read the bytes from the file
            Dim fStream As FileStream = fFile.OpenRead()
            Console.WriteLine("reading file block= " & lngStart)
            Try
                ' Seeking past the end is allowed and Read then returns 0, giving the empty last
                ' block; a failed read also leaves lngRead at 0.
                fStream.Seek(lngStart, SeekOrigin.Begin)
                lngRead = fStream.Read(bytData, 0, 512)
            Catch ex As Exception
                Console.WriteLine("Read File exception: " + ex.Message() + "count = " & lngRead)
            End Try
            ' The file is opened and closed on every call, so no handle is held between blocks.
            fStream.Close()

        End If

        'create a data packet of the corect size
        ' Packet length is the 4-byte header plus the bytes read, e.g. 4 + 512 = 516.
        ReDim bytTemp(4 + lngRead - 1)
        'create the return packet
        bytTemp(0) = 0
        ' Opcode 3 marks a DATA packet; bytes 2 and 3 carry the block number high byte first.
        bytTemp(1) = 3
        bytTemp(2) = ToByte(Left(strBlockNumber, 8))
        bytTemp(3) = ToByte(Right(strBlockNumber, 8))
        ' Trims the buffer to what was read; with 0 bytes the array becomes empty and the copy
        ' adds nothing.
        ReDim Preserve bytData(lngRead - 1)
        bytData.CopyTo(bytTemp, 4)

        'return
        Console.WriteLine("read " & lngRead & " bytes")
        ' When nothing was read, the packet is the header alone: the empty last block that ends a
        ' transfer of an exact multiple of 512 bytes.
        CreateDataPacketFromFile = bytTemp

    End Function

    'returns a TFTP RRQ Packet from the file name and mode specified.
    Public Function CreateRRQPacket() As Byte()

        Dim bytTemp() As Byte
        Dim bytMode() As Byte
        Dim lngSize As Integer
        Dim lngModeSize As Integer
        Dim lngCount As Integer

        ' The mode decides only which zero-framed mode bytes follow the file name.
        Select Case mvarMode
            Case TFTPMode.NetASCII
                lngModeSize = UBound(bytNetAscii)
                bytMode = bytNetAscii
                ' Size is opcode, name and mode array together: a 5-character name with the
                ' 10-byte NetASCII array gives upper bound 5+9+2 = 16, so 17 bytes.
                ReDim bytTemp(Len(mvarSourceFileName) + lngModeSize + 2)
            Case TFTPMode.Binary
                lngModeSize = UBound(bytBinary)
                bytMode = bytBinary
                ReDim bytTemp(Len(mvarSourceFileName) + lngModeSize + 2)
        End Select

        'Add the RRQ bit
        bytTemp(0) = 0
        bytTemp(1) = 1
        lngSize = Len(mvarSourceFileName)

        'add the filename
        For lngCount = 0 To lngSize - 1
            ' Each character is stored as its character code, one byte per character.
            bytTemp(lngCount + 2) = Asc(Mid(mvarSourceFileName, lngCount + 1, 1))
        Next lngCount

        'add the mode
        For lngCount = 0 To lngModeSize
            ' The mode array's leading zero lands right after the name and terminates it, and its
            ' trailing zero terminates the mode.
            bytTemp(2 + lngSize + lngCount) = bytMode(lngCount)
        Next lngCount

        Return bytTemp

    End Function

    ''' <summary>
    ''' Four bytes: opcode 4, then the block number high byte first, so block 1 gives 0, 4, 0, 1.
    ''' </summary>
    Public Function CreateACKPacket(ByVal lngBlock As Long) As Byte()

        Dim bytTemp() As Byte
        Dim strBlockNumber As String

        ReDim bytTemp(3)

        strBlockNumber = UIntToBinaryString(lngBlock)
        bytTemp(0) = 0
        bytTemp(1) = 4
        bytTemp(2) = ToByte(Left(strBlockNumber, 8))
        bytTemp(3) = ToByte(Right(strBlockNumber, 8))

        Return bytTemp

    End Function

    ''' <summary>
    ''' Same layout as CreateRRQPacket, with opcode 2 and DestFileName in place of SourceFileName.
    ''' </summary>
    Public Function CreateWRQPacket() As Byte()

        Dim bytTemp() As Byte
        Dim bytMode() As Byte
        Dim lngSize As Integer
        Dim lngModeSize As Integer
        Dim lngCount As Integer

        Select Case mvarMode
            Case TFTPMode.NetASCII
                lngModeSize = UBound(bytNetAscii)
                bytMode = bytNetAscii
                ReDim bytTemp(Len(mvarDestFileName) + lngModeSize + 2)
            Case TFTPMode.Binary
                lngModeSize = UBound(bytBinary)
                bytMode = bytBinary
                ReDim bytTemp(Len(mvarDestFileName) + lngModeSize + 2)
        End Select

        'Add the WRQ bit
        bytTemp(0) = 0
        bytTemp(1) = 2
        lngSize = Len(mvarDestFileName)

        'add the filename
        For lngCount = 0 To lngSize - 1
            bytTemp(lngCount + 2) = Asc(Mid(mvarDestFileName, lngCount + 1, 1))
        Next lngCount

        'add the mode
        For lngCount = 0 To lngModeSize
            bytTemp(2 + lngSize + lngCount) = bytMode(lngCount)
        Next lngCount

        Return bytTemp

    End Function

    ''' <summary>
    ''' Sets mType from the opcode and mNumber from bytes 2 and 3, which hold the block number, or
    ''' the error code for ERROR packets; DATA payload goes to mBinaryData and ERROR text to mData.
    ''' </summary>
    Public Function ParseResponse(ByVal bytResponse() As Byte) As TFTPMessage

        Dim msg As New TFTPMessage
        Dim i As Integer
        Dim bytTemp() As Byte

        ' Fewer than four bytes cannot hold opcode and number, so the packet is reported as an
        ' error with number -1 and nothing further is read.
        If UBound(bytResponse) < 3 Then
            msg.mType = TFTPResponse.tftpError
            msg.mNumber = -1
            msg.mData = "Server returned an invalid message. It was less than 4 bytes."
            ParseResponse = msg
            Exit Function
        End If

        Dim lngOpCode As Long

        'get the op-code
        lngOpCode = ToUInt(ByteToBinaryString(bytResponse(0)) & ByteToBinaryString(bytResponse(1)))

        ' Bytes 0 and 1 form the opcode high byte first: 0, 3 gives 3 and selects Data.
        Select Case lngOpCode

            Case TFTPResponse.Data
                msg.mType = TFTPResponse.Data
                ' The payload is everything after the 4-byte header; a 4-byte packet gives an
                ' empty array, upper bound -1.
                ReDim bytTemp(UBound(bytResponse) - 4)
                For i = 4 To UBound(bytResponse)
                    bytTemp(i - 4) = bytResponse(i)
                Next i
                msg.mBinaryData = bytTemp
            Case TFTPResponse.Ack
                msg.mType = TFTPResponse.Ack
                msg.mData = "Block Number"
            Case TFTPResponse.tftpError
                msg.mType = TFTPResponse.tftpError
                'error
                While bytResponse(i + 4) <> 0
                    ' The text starts at byte 4 and is read one character per byte up to the zero
                    ' byte; i is still 0 here since only this branch uses it.
                    msg.mData = msg.mData & Chr(bytResponse(i + 4))
                    i = i + 1
                End While
            Case Else
                ' Unknown opcodes return early, so mNumber stays -1 and bytes 2 and 3 are not
                ' read.
                msg.mType = TFTPResponse.Unknown
                msg.mNumber = -1
                msg.mData = "Unknown Message"
                ParseResponse = msg
                Exit Function
        End Select

        'extract the block number
        msg.mNumber = ToUInt(ByteToBinaryString(bytResponse(2)) & ByteToBinaryString(bytResponse(3)))

        Return msg

    End Function

    ''' <summary>
    ''' Mode bytes framed by a zero byte on each side; the leading zero doubles as the file name's
    ''' terminator in requests.
    ''' </summary>
    Private Sub CreateAscii()

        'create the binary string for NetAScii
        ReDim bytNetAscii(9)
        bytNetAscii(0) = 0
        bytNetAscii(1) = 110
        bytNetAscii(2) = 101
        bytNetAscii(3) = 116
        bytNetAscii(4) = 97
        bytNetAscii(5) = 115
        bytNetAscii(6) = 99
        bytNetAscii(7) = 105
        bytNetAscii(8) = 105
        bytNetAscii(9) = 0

    End Sub

    ''' <summary>
    ''' Same zero framing as CreateAscii, seven bytes in all.
    ''' </summary>
    Private Sub CreateBinary()

        ReDim bytBinary(6)
        bytBinary(0) = 0
        bytBinary(1) = 111
        bytBinary(2) = 99
        bytBinary(3) = 116
        bytBinary(4) = 101
        bytBinary(5) = 116
        bytBinary(6) = 0

    End Sub

    'converts a byte to a binary string
    Private Function ByteToBinaryString(ByVal bytValue As Byte) As String

        Dim strTemp As String
        Dim i As Integer

        If bytValue = 0 Then Return "00000000"

        ' Builds digits by repeated halving, prepending each remainder: 5 gives 101, which is then
        ' padded to 00000101.
        While bytValue <> 0

            If bytValue Mod 2 <> 0 Then
                strTemp = "1" & strTemp
            Else
                strTemp = "0" & strTemp
            End If
            bytValue = bytValue \ 2

        End While

        'add the lead zeros if required
        If Len(strTemp) < 8 Then

            ' Adds 8 minus the current length zeros: 3 digits get 5 more.
            For i = Len(strTemp) To 7
                strTemp = "0" & strTemp
            Next i

        End If

        Return strTemp

    End Function

    ''' <summary>
    ''' Like ByteToBinaryString but 16 characters long: 300 gives 0000000100101100. A value past
    ''' 65535 keeps its low 16 bits, as TFTP block numbers wrap.
    ''' </summary>
    Private Function UIntToBinaryString(ByVal lngValue As Long) As String

        Dim strTemp As String
        Dim i As Integer

        ' Zero returns early because the loop would produce no digits.
        If lngValue = 0 Then Return "0000000000000000"

        While lngValue <> 0

            If lngValue Mod 2 <> 0 Then
                strTemp = "1" & strTemp
            Else
                strTemp = "0" & strTemp
            End If
            lngValue = lngValue \ 2

        End While

        'add the lead zeros if required
        If Len(strTemp) < 16 Then

            For i = Len(strTemp) To 15
                strTemp = "0" & strTemp
            Next i

        End If

        Return Right(strTemp, 16)

    End Function

    'converts a 16 bit binary string into a UInteger
    Private Function ToUInt(ByVal strByteString As String) As Long

        Dim lngTotal As Long
        Dim intLen As Integer
        Dim intCount As Integer

        intLen = Len(strByteString)

        'overflow
        If intLen > 16 Then Return -1

        ' Reads the string as base two, the last character weighted 1 and each one to its left
        ' doubled: 0000000100101100 gives 256+32+8+4 = 300; an empty string gives 0.
        For intCount = intLen To 1 Step -1

            ' Mid yields a one-character string compared with the number 1, so only '1' characters
            ' add their weight.
            If Mid(strByteString, intCount, 1) = 1 Then
                lngTotal = lngTotal + (2 ^ (intLen - intCount))
            End If

        Next intCount

        Return lngTotal

    End Function

    'converts an 8 bit binary string into a byte
    Private Function ToByte(ByVal strByteString As String) As Byte

        Dim bTotal As Byte
        Dim intLen As Integer
        Dim intCount As Integer

        intLen = Len(strByteString)

        'overflow
        If intLen > 8 Then Return Val(-1)

        ' Same weighting as ToUInt within 8 digits: 00101100 gives 32+8+4 = 44.
        For intCount = intLen To 1 Step -1

            If Mid(strByteString, intCount, 1) = 1 Then
                bTotal = bTotal + (2 ^ (intLen - intCount))
            End If

        Next intCount

        Return bTotal

    End Function

    Public Function CreateDataPacketFromDataSource(Optional ByVal lngBlock As Long = 0) As Byte()

        'returns a complete TFTP DATA packet
        'lngBlock=0 the next block is created
        'lngBlock>0 a specific block is created

        Dim bytTemp() As Byte
        Dim lngDataSize As Long
        Dim lngStart As Long
        Dim strBlockNumber As String
        Dim lngCount As Integer
        Dim lngIndex As Integer
        Dim bytData() As Byte

        If lngBlock > 0 Then
            mvarCurrentBlock = lngBlock
        Else
            mvarCurrentBlock = mvarCurrentBlock + 1
        End If

        ' Numbering follows the same counter and rules as CreateDataPacketFromFile.
        lngDataSize = mvarDataSource.Length
        lngStart = 512 * (mvarCurrentBlock - 1)
        strBlockNumber = UIntToBinaryString(mvarCurrentBlock)

        'create the return value
        ReDim bytData(511)
        lngCount = 0
        ' Copies up to 512 bytes from lngStart; past the end the loop never runs and lngCount
        ' stays 0, so a 1000-byte source gives 488 bytes for block 2 and none for block 3.
        For lngIndex = lngStart To (UBound(mvarDataSource))
            bytData(lngCount) = mvarDataSource(lngIndex)
            lngCount = lngCount + 1
            If (lngCount = 512) Then Exit For
        Next lngIndex

        'create a data packet of the corect size (the header alone for the empty last block)
        ReDim bytTemp(4 + lngCount - 1)
        'create the return packet
        bytTemp(0) = 0
        bytTemp(1) = 3
        bytTemp(2) = ToByte(Left(strBlockNumber, 8))
        bytTemp(3) = ToByte(Right(strBlockNumber, 8))
        ReDim Preserve bytData(lngCount - 1)
        bytData.CopyTo(bytTemp, 4)

        'return
        Console.WriteLine("TFTPParser: Write " & lngCount & " bytes")

        ' Prints the finished packet three ways for tracing; the result is unchanged.
        Console.WriteLine("MIXED")
        Console.WriteLine(Utilities.ByteArrayToMixedHexAscii(bytTemp))

        Console.WriteLine("HEX")
        Console.WriteLine(Utilities.ByteArrayToHexString(bytTemp))

        Console.WriteLine("STRING")
        Console.WriteLine(Utilities.ByteArrayToString(bytTemp))

        Return bytTemp

    End Function

    ''' <summary>
    ''' Picks the source named by UseDataSource; both paths advance the same counter, so switching
    ''' sources mid-transfer continues the numbering.
    ''' </summary>
    Function CreateDataPacket(Optional ByVal lngBlock As Long = 0) As Byte()
        If mvarbUseDataSource Then
            Return CreateDataPacketFromDataSource(lngBlock)
        Else
            Return CreateDataPacketFromFile(lngBlock)
        End If
    End Function

End Class

Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Net.NetworkInformation

Class NetworkUtils
    ''' <summary>
    ''' The IP Helper calls return 0 on success.
    ''' </summary>
    Private Const NO_ERROR As Integer = 0
    ''' <summary>
    ''' The values are IP protocol numbers, matched against the protocol byte in
    ''' IPHeader.ProtocolType.
    ''' </summary>
    Public Enum Protocol
        TCP = 6
        UDP = 17
        Unknown = -1
    End Enum

    ''' <summary>
    ''' Field order and sizes must match the native IP Helper row for PtrToStructure to read it. The
    ''' physical address is kept inline as exactly 8 bytes.
    ''' </summary>
    Private Structure MIB_IPNETROW
        Public dwIndex As Integer
        Public dwPhysAddrLen As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> _
        Public bPhysAddr() As Byte
        Public dwAddr As Integer
        Public dwType As Integer
    End Structure

    Public Declare Function GetIpNetTable Lib "Iphlpapi" (ByVal pIpNetTable As IntPtr, ByRef pdwSize As Long, ByVal bOrder As Boolean) As Integer

    Public Class IpToMacAddress
        Private m_IpAddress As IPAddress
        Private m_MacAddress() As Byte

        Public Sub New(ByVal ip As IPAddress, ByVal mac() As Byte)
            m_IpAddress = ip
            m_MacAddress = mac
        End Sub

        Public Overrides Function ToString() As String
            ' BitConverter.ToString joins the bytes with hyphens, for example "00-1A-2B-3C-4D-5E".
            Return String.Format("IP={0} MAC={1}", _
                m_IpAddress, BitConverter.ToString(m_MacAddress))
        End Function

        Public ReadOnly Property IpAddress() As IPAddress
            Get
                Return m_IpAddress
            End Get
        End Property

        Public ReadOnly Property MacAddress() As Byte()
            Get
                Return m_MacAddress
            End Get
        End Property
    End Class

    Private Class IPandMask
        Public IP As IPAddress
        Public Mask As IPAddress
    End Class

    ''' <summary>
    ''' Get Remote MAC address
    ''' </summary>
    Public Shared Function GetRemoteMACAddress(ByVal sRemoteIP As String, ByRef sRemoteMacAddress As String, ByVal sDelimiter As String) As Boolean
        Dim abMacAddr(0 To 5) As Byte
        Dim ipaRemoteIP As System.Net.IPAddress = Net.IPAddress.Parse(sRemoteIP)

        If ipaRemoteIP.Address = 0 Then
            Return False
        Else
            Dim lRemoteMac As Long = 6 'not sure we need this.  protocol indepedant?

            If SendARP(ipaRemoteIP.Address, 0, abMacAddr, lRemoteMac) <> NO_ERROR Then
                Return False
            Else
                ' MakeMacAddress may return its error text, and the method still reports True in
                ' that case.
                sRemoteMacAddress = MakeMacAddress(abMacAddr, sDelimiter)
                Return True
            End If
        End If
    End Function

    Private Shared Function MakeMacAddress(ByVal b() As Byte, ByVal sDelim As String) As String
        Dim sTmp As String
        Dim l As Long

        '5 because its 0-5 = 6 parts to the MAC address
        ' Any runtime error returns the error text in place of a MAC rather than throwing.
        On Error GoTo Failed

        sTmp = ""
        ' Only a six-byte array is formatted. Any other length returns "".
        If UBound(b) = 5 Then
            For l = 0 To 4
                ' The "00" prefix pads single hex digits, so 10 becomes "0A". Bytes 00 1A 2B 3C 4D
                ' 5E with ":" give "00:1A:2B:3C:4D:5E".
                sTmp = sTmp & Right("00" & Hex(b(l)), 2) & sDelim
            Next

            'add last part without a dot
            sTmp = sTmp & Right("00" & Hex(b(5)), 2)
        End If

        MakeMacAddress = sTmp
        Exit Function

Failed:
        MakeMacAddress = "(error building MAC address)"
        Exit Function

    End Function


    '   can convert a Netword Long IP to text and vica-versa
    '   can handle any number formats including longs
    '   returns "0.0.0.0" or "0" if invalid IP
    Public Shared Function IPConvert(ByVal IPAddress)

        Dim sec As Integer
        Dim currDot As Integer
        Dim nextDot As Integer
        Dim i As Integer

        If IsNumeric(IPAddress) Then
            'is a numeric value (might be too)
            IPConvert = "0.0.0.0"

            For i = 1 To 4
                sec = Int(IPAddress / 256 ^ (4 - i))
                IPAddress = IPAddress - sec * 256 ^ (4 - i)
                If sec > 255 Then
                    IPConvert = "0.0.0.0"
                    Exit Function
                End If
                If i = 1 Then
                    IPConvert = sec
                Else
                    IPConvert = IPConvert & "." & sec
                End If
            Next

        ElseIf UBound(Split(IPAddress, ".")) = 3 Then
            ' is an IP string in format "xxx.xxx.xxx.xxx"

            For i = 1 To 4
                '   if last value then nextDot = last position
                nextDot = InStr(currDot + 1, IPAddress, ".", CompareMethod.Text)
                ' The last octet has no dot after it, so it runs to the end of the string.
                If i = 4 Then nextDot = Len(IPAddress) + 1
                sec = Int(Mid(IPAddress, currDot + 1, nextDot - currDot - 1))
                ' An octet over 255 yields "0" rather than a partial number.
                If sec > 255 Then
                    IPConvert = "0"
                    Exit Function
                End If
                currDot = nextDot
                IPConvert = ((sec Mod 256) * 256 ^ (4 - i)) + IPConvert
            Next
        End If

    End Function

    Public Shared Function GetArpTable() As List(Of IpToMacAddress)
        Dim pTable As IntPtr = IntPtr.Zero
        Dim lSize As Integer = 0
        Dim recordCount As Integer = 0
        Dim recordPtr As IntPtr
        Dim table() As MIB_IPNETROW
        Dim i As Integer
        Dim macData() As Byte
        Dim ip As IPAddress
        Dim ret As Integer
        Dim mapping As IpToMacAddress
        Dim mappingList As New List(Of IpToMacAddress)()

        Try
            ' call with size 0 to retrieve the required buffer size
            GetIpNetTable(IntPtr.Zero, lSize, False)

            ' allocate buffer
            pTable = Marshal.AllocCoTaskMem(lSize)

            ' call for real
            ret = GetIpNetTable(pTable, lSize, False)

            ' read record count from start of buffer
            recordCount = Marshal.ReadInt32(pTable)

            ' read pointer to start of record array
            recordPtr = New IntPtr(pTable.ToInt64() + Marshal.SizeOf(recordCount))

            ' With a record count of 0 this makes an empty array, the loop is skipped and the
            ' returned list is empty.
            table = New MIB_IPNETROW(recordCount - 1) {}

            For i = 0 To recordCount - 1
                ' load record struct
                table(i) = CType( _
                    Marshal.PtrToStructure( _
                        New IntPtr(recordPtr.ToInt64() + (i * Marshal.SizeOf(GetType(MIB_IPNETROW)))), _
                        GetType(MIB_IPNETROW)), _
                    MIB_IPNETROW)

                ' Rows whose type is 2 are left out of the result.
                If table(i).dwType <> 2 Then
                    ' read interesting bits from struct
                    macData = New Byte(table(i).dwPhysAddrLen - 1) {}
                    Array.Copy(table(i).bPhysAddr, macData, table(i).dwPhysAddrLen)
                    ' dwAddr holds the address bytes in memory order. GetBytes hands them back in
                    ' that order, which is the order IPAddress expects.
                    ip = New IPAddress(BitConverter.GetBytes(table(i).dwAddr))

                    ' create oo structure
                    mapping = New IpToMacAddress(ip, macData)

                    ' add to list
                    mappingList.Add(mapping)
                End If
            Next i
        Finally
            ' clear buffer if allocated
            If pTable <> IntPtr.Zero Then
                ' The buffer is freed in Finally, so it is released even if marshalling a row
                ' throws.
                Marshal.FreeCoTaskMem(pTable)
            End If
        End Try

        Return mappingList
    End Function

    Private Declare Function SendARP Lib "iphlpapi.dll" (ByVal DestIP As UInt32, ByVal SrcIP As UInt32, ByVal pMacAddr() As Byte, ByRef PhyAddrLen As Integer) As Integer

    Public Shared Function ARPPing(ByVal sRemoteIP As String, ByVal sLocalIP As String, ByRef sRemoteMacAddress As String, ByVal sDelimiter As String) As Boolean
        ' Uses the IP Helper API to get the MAC address of the specified IP

        Dim abMacAddr(0 To 5) As Byte
        Dim lRemoteMac As Long
        Dim ipaRemoteIP As System.Net.IPAddress = Net.IPAddress.Parse(sRemoteIP)
        Dim ipaLocalIP As System.Net.IPAddress = Net.IPAddress.Parse(sLocalIP)

        If ipaRemoteIP.Address = 0 Then
            Return False
        Else

            lRemoteMac = 6 'not sure we need this.  protocol indepedant?

            ' Works like GetRemoteMACAddress, but the ARP request goes out from the given local
            ' address. Parse throws if either string is not an address.
            If SendARP(ipaRemoteIP.Address, ipaLocalIP.Address, abMacAddr, lRemoteMac) <> NO_ERROR Then
                Return False
            Else
                sRemoteMacAddress = MakeMacAddress(abMacAddr, sDelimiter)
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Addresses come from a DNS lookup of this machine's own host name, in the order the resolver
    ''' returns them.
    ''' </summary>
    Public Shared Function GetLocalIPs() As IPAddress()
        ' Gets all the IPs that this computer has

        Dim strHostName As String = Dns.GetHostName()
        Dim iphostentry As IPHostEntry = Dns.GetHostEntry(strHostName)

        Dim ipAdds As New List(Of IPAddress)
        For Each address As IPAddress In iphostentry.AddressList
            ' The enum names are compared as text. AddressFamily.InterNetwork and
            ' ProtocolFamily.InterNetwork share the name, so only IPv4 addresses pass.
            If address.AddressFamily.ToString() = Net.Sockets.ProtocolFamily.InterNetwork.ToString() Then
                ipAdds.Add(address)
            End If
        Next

        Return ipAdds.ToArray()
    End Function

    Public Shared Function DetermineLocalIP(ByVal compareIP As String) As String
        ' Given a string IP address it will determine which of this computer's IPs are on the same 
        ' subnet as the given IP
        ' Returns "" if it can't determine the local IP used to reach the given IP
        ' If they are on the same subnet, it returns the local IP as a string
        Dim compareIPAddress As IPAddress
        Dim pams As List(Of IPandMask)

        Try
            ' Text that does not parse returns "", the same result as no matching subnet.
            compareIPAddress = IPAddress.Parse(compareIP)
        Catch ex As Exception
            Return ""
        End Try

        pams = GetIPsAndMasks() ' returns a List of IPandMask structures for this computer
        For Each pam As IPandMask In pams
            ' The first adapter address whose subnet contains the given IP wins. The order follows
            ' adapter enumeration.
            If CompareSubnet(compareIPAddress, pam.IP, pam.Mask) Then
                Return pam.IP.ToString()
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Lists IPv4 unicast addresses with their masks across all adapters. It also writes the
    ''' interface count to the console.
    ''' </summary>
    Private Shared Function GetIPsAndMasks() As List(Of IPandMask)
        ' Returns a List of IPandMask structures for this computer
        Dim lpam As New List(Of IPandMask)
        Dim nics() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()

        If nics Is Nothing OrElse nics.Length < 1 Then
            Console.WriteLine("  No network interfaces found.")
            Return lpam
        End If

        Dim pam As IPandMask
        Console.WriteLine("  Number of interfaces .................... : {0}", nics.Length)
        For Each adapter As NetworkInterface In nics
            Dim properties As IPInterfaceProperties = adapter.GetIPProperties()
            Dim uniCast As UnicastIPAddressInformationCollection = properties.UnicastAddresses
            If uniCast IsNot Nothing Then
                For Each uni As UnicastIPAddressInformation In uniCast
                    If uni.Address.AddressFamily = AddressFamily.InterNetwork Then
                        ' IPv4 address
                        pam = New IPandMask
                        pam.IP = uni.Address
                        ' Addresses without a mask are skipped, since CompareSubnet needs one.
                        If Not IsNothing(uni.IPv4Mask) Then
                            pam.Mask = uni.IPv4Mask
                            lpam.Add(pam)
                        End If
                    End If
                Next
            End If
        Next
        Return lpam
    End Function

    Private Shared Function CompareSubnet(ByVal ip1 As IPAddress, ByVal ip2 As IPAddress, ByVal subnetMask As IPAddress) As Boolean
        Dim ip1Bytes As Byte() = ip1.GetAddressBytes()
        Dim ip2Bytes As Byte() = ip2.GetAddressBytes()
        Dim maskBytes As Byte() = subnetMask.GetAddressBytes()

        ' Addresses and masks of different lengths, such as an IPv6 input against an IPv4 mask,
        ' never match.
        If ip1Bytes.Length <> ip2Bytes.Length OrElse ip1Bytes.Length <> maskBytes.Length Then
            Return False ' I assume you have an IPv4 address and a mask for it
        End If

        For i As Integer = 0 To ip1Bytes.Length - 1
            If (ip1Bytes(i) And maskBytes(i)) <> (ip2Bytes(i) And maskBytes(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Shared Function ShowNetworkInterfaces() As String
        ' Show some basic network info on the local computer 
        Dim nics() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        ' The function name doubles as the accumulator for the report text.
        ShowNetworkInterfaces = ""
        If nics Is Nothing OrElse nics.Length < 1 Then
            ShowNetworkInterfaces = "  No network interfaces found."
            Exit Function
        End If

        ShowNetworkInterfaces = String.Format("  Number of interfaces .................... : {0}", nics.Length)
        For Each adapter As NetworkInterface In nics
            Dim properties As IPInterfaceProperties = adapter.GetIPProperties()

            ShowNetworkInterfaces &= vbCrLf
            ShowNetworkInterfaces &= adapter.Description
            ShowNetworkInterfaces &= vbCrLf
            ' The underline is the same length as the adapter description above it.
            ShowNetworkInterfaces &= String.Empty.PadLeft(adapter.Description.Length, "="c)
            ShowNetworkInterfaces &= vbCrLf
            ShowNetworkInterfaces &= String.Format("  Interface type .......................... : {0}", adapter.NetworkInterfaceType)
            ShowNetworkInterfaces &= vbCrLf

            ShowNetworkInterfaces &= String.Format("  Physical Address ........................ : {0}", adapter.GetPhysicalAddress().ToString())
            ShowNetworkInterfaces &= vbCrLf
            ShowNetworkInterfaces &= vbCrLf

            ' *** The following section of code originally came from the Get
            ' *** TechNet column in MSDN Magazine.
            Dim versions As String = ""

            ' All adapters with the Ipv4 protocol also must support Ipv6
            If adapter.Supports(NetworkInterfaceComponent.IPv4) Then
                versions = "IPv4"
            End If
            If adapter.Supports(NetworkInterfaceComponent.IPv6) Then
                If versions.Length > 0 Then
                    versions += " "
                End If
                versions += "IPv6"
            End If
            ShowNetworkInterfaces &= String.Format("  IP version .............................. : {0}", versions)
            ShowNetworkInterfaces &= vbCrLf

            Dim uniCast As UnicastIPAddressInformationCollection = properties.UnicastAddresses
            If uniCast IsNot Nothing Then
                For Each uni As UnicastIPAddressInformation In uniCast
                    If uni.Address.AddressFamily = AddressFamily.InterNetwork Then
                        ' IPv4 address
                        ShowNetworkInterfaces &= String.Format("  Unicast Address ......................... : {0}", uni.Address)
                        ShowNetworkInterfaces &= vbCrLf
                        ShowNetworkInterfaces &= String.Format("     Subnet Mask  ......................... : {0}", uni.IPv4Mask)
                        ShowNetworkInterfaces &= vbCrLf
                    End If
                Next
            End If
            ShowNetworkInterfaces &= vbCrLf
        Next

    End Function

    Public Class Pinger
        Private Const SOCKET_ERROR As Integer = -1
        Private Const ICMP_ECHO As Integer = 8

        Private LastIPH As IPHeader

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Starts with an empty header so PingResults is never Nothing.
            LastIPH = New IPHeader()
        End Sub


        Public ReadOnly Property PingResults() As IPHeader
            Get
                Return LastIPH
            End Get
        End Property


        ''' <param name="host">IP or name of remote host</param>
        ''' <returns>Round trip time in milliseconds or -1 on error</returns>
        Public Function GetPingTime(ByVal host As String) As Integer
            ' Raw Socket
            Dim rawSocket As Socket

            ' Local and remote endpoints
            Dim localEndPoint As EndPoint
            Dim remoteEndPoint As EndPoint

            ' Get the IP of the specified host
            Dim local As IPHostEntry
            Dim dest As IPEndPoint, from As IPEndPoint
            Dim rtt As Integer
            Dim nReceived As Integer, time_sent As Integer
            Dim packet As IcmpPacket
            Dim PacketSize As Integer

            ' Start with a bad return value
            nReceived = 0
            time_sent = 0
            rtt = 0
            packet = New IcmpPacket()

            ' Make sure we got a host to ping
            If host Is Nothing Then
                Return SOCKET_ERROR
            End If

            ' Instantiate the socket
            rawSocket = New Socket(AddressFamily.InterNetwork, SocketType.Raw, ProtocolType.Icmp)

            ' Every path out, an error or an exception included, closes the socket; an exception,
            ' such as a host name that does not resolve, gives -1 like any other error.
            Try

                ' Make the socket synchronous with a read timeout of 5 seconds
                rawSocket.ReceiveTimeout = 5000

                ' Figure out about the host
                Dim rHost As IPHostEntry

                rHost = Dns.GetHostByName(host)

                ' GetHostByName throws for a name it cannot resolve; the Catch below gives -1
                If rHost Is Nothing Then
                    Return SOCKET_ERROR
                End If

                ' Destination
                dest = New IPEndPoint(rHost.AddressList(0), 0)
                remoteEndPoint = dest

                ' Source
                local = Dns.GetHostByName(Dns.GetHostName())
                from = New IPEndPoint(local.AddressList(0), 0)
                localEndPoint = from

                PacketSize = 0
                ' The loop runs exactly once, so one echo is sent per call.
                For repeatnum As Integer = 0 To 0

                    ' Create the Icmp packet
                    packet.Type = ICMP_ECHO
                    packet.SubCode = 0
                    ' The checksum field must be zero during the first serialization, because the
                    ' checksum is summed over the packet with that field empty.
                    packet.CheckSum = UInt16.Parse("0")
                    packet.Identifier = UInt16.Parse("45")
                    packet.SequenceNumber = UInt16.Parse("0")

                    Dim dataSize As Integer = 32
                    packet.Data = New Byte(dataSize - 1) {}

                    ' Initialize the packet.
                    For i As Integer = 0 To dataSize - 1
                        packet.Data(i) = CByte(AscW("#"))
                    Next

                    ' Get the actual size of the packet. PacketSize will include the
                    ' size of the ICMP header.
                    PacketSize = dataSize + 8

                    ' The size of the packet must be an even number.
                    If (PacketSize Mod 2) = 1 Then
                        PacketSize = PacketSize + 1
                    End If

                    ' Create an stream to store the packet.
                    Dim packetStream As Byte() = New Byte(PacketSize - 1) {}
                    Dim ipLength As Integer = 0

                    ' Serialize packet to the byte stream.
                    ipLength = Serialize(packet, packetStream, PacketSize, dataSize)

                    ' Check for errors.
                    If ipLength = SOCKET_ERROR Then
                        Return SOCKET_ERROR
                    End If

                    ' Get the bytes from the byte stream 
                    ' and copy them into an array of UInt16.
                    Dim DoubleBytes As Double = Convert.ToDouble(ipLength)
                    ' PacketSize is always even, so this division is exact. The default 32 data bytes
                    ' plus the 8-byte header give 40 bytes, which is 20 words.
                    Dim DoubleResults As Double = Math.Ceiling(DoubleBytes / 2.0)
                    Dim words As Integer = Convert.ToInt32(DoubleResults)
                    Dim wordArray As UInt16() = New UInt16(words - 1) {}
                    Dim pos As Integer = 0
                    For i As Integer = 0 To words - 1
                        wordArray(i) = BitConverter.ToUInt16(packetStream, pos)
                        pos += 2
                    Next

                    ' wordArray is a "short", 16-bit representation of our packet.
                    ' Calculate a checksum for the message. The checksum is calculated
                    ' without the checksum field, so we have to serialize again
                    ' without the check sum but with the correct data size.
                    Dim cksum As UInt16 = checksum(wordArray, words)
                    packet.CheckSum = cksum

                    ' The CheckSum in the packet fills in
                    ' the empty field in the ICMP header.
                    Dim sendPacket As Byte() = New Byte(PacketSize - 1) {}
                    ipLength = Serialize(packet, sendPacket, PacketSize, dataSize)

                    ' SOCKET_ERROR will still equal SOCKET_ERROR
                    If ipLength = SOCKET_ERROR Then
                        Return SOCKET_ERROR
                    End If

                    ' Record tick count
                    time_sent = Environment.TickCount()


                    ' Send the ICMP packet using the socket(blocks)
                    If nReceived = rawSocket.SendTo(sendPacket, PacketSize, SocketFlags.None, remoteEndPoint) = SOCKET_ERROR Then
                        Console.WriteLine("Error calling sendto")
                        Return SOCKET_ERROR
                    End If

                    Dim receiveBuffer As Byte() = New Byte(255) {}       ' alocating as much as we can for now
                    ' Receive data using the socket(blocks)

                    nReceived = 0

                    Console.WriteLine("Waiting FOR DATA")

                    ' Receive data using the socket(blocks)
                    Try
                        ' A raw ICMP socket hands back the reply with its IP header in front, which is
                        ' why IPHeader parses it. localEndPoint is overwritten with the sender's
                        ' address. A receive that runs past ReceiveTimeout throws, and the Catch below
                        ' turns that into -1.
                        ' Other ICMP traffic, our own echo request on loopback included, is
                        ' passed over until an echo reply (type 0) with our identifier comes.
                        Do
                            nReceived = rawSocket.ReceiveFrom(receiveBuffer, 256, SocketFlags.None, localEndPoint)
                        Loop Until receiveBuffer((receiveBuffer(0) And &HF) * 4) = 0 AndAlso _
                            BitConverter.ToUInt16(receiveBuffer, (receiveBuffer(0) And &HF) * 4 + 4) = packet.Identifier


                        'Store the entire ICMP payload(including header information) in the local variable LastIPH(inherited from the class IPHeader )
                        Dim h As New IPHeader(receiveBuffer, nReceived)
                        ' PingResults keeps the last parsed reply. Before any ping it is a header of
                        ' zeros.
                        LastIPH = h
                        Console.WriteLine("DEST" + h.DestinationAddress.ToString())
                        Console.WriteLine("SOURCE" + h.SourceAddress.ToString())
                    Catch ex As Exception
                        Console.WriteLine("Exception caught:" + ex.Message)
                        Return SOCKET_ERROR
                    End Try

                    ' Record the microsecond count and calculate
                    ' the round trip time with respect to the tick count
                    ' when the message was sent. Note that the nReceived
                    ' variable is a flag to indicate the data was received.
                    ' If negative, it is a SOCKET_ERROR
                    If nReceived = SOCKET_ERROR Then
                        rtt = SOCKET_ERROR
                    Else
                        ' The round-trip time is in milliseconds of Environment.TickCount, measured
                        ' from just before SendTo.
                        rtt = Environment.TickCount() - time_sent
                    End If

                Next repeatnum

            Catch ex As Exception
                Console.WriteLine("Ping failed: " + ex.Message)
                Return SOCKET_ERROR
            Finally
                rawSocket.Close()
            End Try
            Return rtt

        End Function

        ''' <summary>
        ''' Function to convert an IcmpPacket class into a 
        ''' stream for serialization.
        ''' </summary>
        ''' <param name="packet">Packet to convert</param>
        ''' <param name="Buffer">Backing store to serialize into</param>
        ''' <param name="PacketSize">Size of the entire ICMP header</param>
        ''' <param name="PingData">Size of the data portion of the ICMP packet</param>
        ''' <returns>Number of bytes copied into the Buffer or SOCKET_ERROR on failure</returns>
        Private Function Serialize( _
            ByVal packet As IcmpPacket, _
             ByVal Buffer As Byte(), _
             ByVal PacketSize As Integer, _
             ByVal PingData As Integer _
            ) As Integer
            ' The Buffer should be allocated.
            Dim Index As Integer = 0
            Dim sequenceBytes As Byte(), checkSumBytes As Byte(), identifierBytes As Byte(), typeBytes As Byte(), subcodeBytes As Byte()
            ' Copy the packet into the buffer field by field
            ' cannot fail because we allocated correctly

            ' Copy the type field
            typeBytes = New [Byte](0) {}
            typeBytes(0) = packet.Type

            ' Copy the subcode into the byte paket
            subcodeBytes = New [Byte](0) {}
            subcodeBytes(0) = packet.SubCode

            ' Copy the checksum into the buffer.
            checkSumBytes = BitConverter.GetBytes(packet.CheckSum)

            ' Copy the identifier into the buffer.
            identifierBytes = BitConverter.GetBytes(packet.Identifier)

            ' Copy the sequence number into the buffer.
            sequenceBytes = BitConverter.GetBytes(packet.SequenceNumber)

            Array.Copy(typeBytes, 0, Buffer, Index, typeBytes.Length)
            Index += typeBytes.Length
            Array.Copy(subcodeBytes, 0, Buffer, Index, subcodeBytes.Length)
            Index += subcodeBytes.Length
            Array.Copy(checkSumBytes, 0, Buffer, Index, checkSumBytes.Length)
            Index += checkSumBytes.Length
            Array.Copy(identifierBytes, 0, Buffer, Index, identifierBytes.Length)
            Index += identifierBytes.Length
            Array.Copy(sequenceBytes, 0, Buffer, Index, sequenceBytes.Length)
            Index += sequenceBytes.Length

            ' Copy the data in the buffer.
            Array.Copy(packet.Data, 0, Buffer, Index, PingData)
            Index += PingData

            ' Check for the correct buffer size.
            If Index <> PacketSize Then
                ' If there is an error in the length,
                ' return SOCKET_ERROR (-1)
                Return SOCKET_ERROR
            End If

            ' Return the new packet size.
            Return Index
        End Function

        ''' <summary>
        ''' Function to generate a CheckSum.
        ''' Note that the checksum calculation is done with the CheckSum field
        ''' of the ICMP header set to zero and with the CORRECT dataSize.
        ''' </summary>
        ''' <param name="buffer">Byte buffer of ICMP packet</param>
        ''' <param name="size">Buffer size in "bytes"</param>
        ''' <returns>Unsigned short containing checksum</returns>
        Private Function checksum(ByVal buffer As UInt16(), ByVal size As Integer) As UInt16
            Dim cksum As Integer = 0
            Dim counter As Integer = 0

            While size > 0

                ' The Integer cannot overflow here. The 20 words of a default packet add up to at
                ' most 20 * 65535.
                cksum += Convert.ToInt32(buffer(counter))       ' this is just adding up the entire packet as if it were data 
                counter += 1

                size -= 1           ' continue untill we have used the entire buffer
            End While

            ' Folding the carries twice keeps the one's-complement sum in 16 bits. A sum of
            ' 0x23456 becomes 0x2 + 0x3456 = 0x3458, and the second fold adds nothing more.
            cksum = (cksum >> 16) + (cksum And &HFFFF)
            cksum = cksum + (cksum >> 16)
            ' Not works on the whole Integer, so the result is negative here. lUnsigned adds 65536
            ' to bring it back into 0..65535. A folded sum of 0x3458 becomes -13401, then 52135
            ' (0xCBA7).
            cksum = (Not cksum)
            ' checksum is just an integer of all the packets content.
            Dim uin As UInt32 = _
                CUInt(lUnsigned(cksum))

            Return Convert.ToUInt16(uin)
        End Function

        ''' <summary>
        ''' Function to convert a signed integer to an unsigned 
        ''' long
        ''' </summary>
        ''' <param name="nSignedInt">Signed integer to convert</param>
        ''' <returns>Converted long</returns>
        Private Shared Function lUnsigned(ByVal nSignedInt As Integer) As Long
            Dim lValue As Long
            If nSignedInt < 0 Then lValue = nSignedInt + 65536 Else lValue = nSignedInt
            If lValue > 65535 Or lValue < 0 Then
                CodeProject.Dialog.MsgBox.Show(Main, "Error in conversion from nSigned to Unsigned Integer", "")
                lValue = 0
            End If
            Return lValue

        End Function

    End Class

    ''' <summary>
    ''' Class to represent an ICMP packet header.
    ''' </summary>
    Public Class IcmpPacket

        Public Type As Byte
        Public SubCode As Byte
        Public CheckSum As UInt16
        Public Identifier As UInt16
        Public SequenceNumber As UInt16
        Public Data As Byte()
    End Class

    ''' <summary>
    ''' Class to represent the IP header information
    ''' </summary>
    Public Class IPHeader
#Region "IP Header fields"

        Private byVersionAndHeaderLength As Byte
        Private byDifferentiatedServices As Byte
        Private usTotalLength As UInt16
        Private usIdentification As UInt16
        Private usFlagsAndOffset As UInt16
        Private byTTL As Byte
        Private byProtocol As Byte
        Private sChecksum As Int16
        Private uiSourceIPAddress As UInt32
        Private uiDestinationIPAddress As UInt32

#End Region

#Region "Additional private members"
        Private byHeaderLength As Byte
        ''' <summary>
        ''' Data always returns this 4096-byte array. Only the first MessageLength bytes come from
        ''' the packet.
        ''' </summary>
        Private byIPData As Byte() = New Byte(4095) {}
#End Region

        Public Sub New()
            byVersionAndHeaderLength = 0
            byDifferentiatedServices = 0
            usTotalLength = 0
            usIdentification = 0
            usFlagsAndOffset = 0
            byTTL = 0
            byProtocol = 0
            sChecksum = 0
            uiSourceIPAddress = 0
            uiDestinationIPAddress = 0
            byHeaderLength = 0
        End Sub


        Public Sub New(ByVal byBuffer As Byte(), ByVal nReceived As Integer)
            Try
                ' Create New MemoryStream out of the received bytes
                Dim memoryStream As MemoryStream = New MemoryStream(byBuffer, 0, nReceived)

                ' Create a BinaryReader out of the MemoryStream
                Dim binaryReader As BinaryReader = New BinaryReader(memoryStream)

                ' The first eight bits of the IP header contain the version and 
                ' header length so read them

                byVersionAndHeaderLength = binaryReader.ReadByte()
                ' The next eight bits contain the Differentiated services
                byDifferentiatedServices = binaryReader.ReadByte()
                ' Next sixteen have the total length of the entire packet
                usTotalLength = lUnsigned(IPAddress.NetworkToHostOrder(binaryReader.ReadInt16()))

                ' Next sixteen bits contain the identification of the fragment
                usIdentification = lUnsigned(IPAddress.NetworkToHostOrder(binaryReader.ReadInt16()))

                ' FLAGS AND OFFSET
                ' The next 16 bits contain flags and fragmentation offset
                usFlagsAndOffset = lUnsigned(IPAddress.NetworkToHostOrder(binaryReader.ReadInt16()))

                ' The next eight bits contain the Time To Live
                byTTL = binaryReader.ReadByte()

                ' Next eight have the Protocol
                byProtocol = binaryReader.ReadByte()
                '  this is the TCP_IP specific protocol type

                ' Next sixteen contain the checksum
                sChecksum = IPAddress.NetworkToHostOrder(binaryReader.ReadInt16())

                ' Oh boy..last but definitely not least the source and dest IPs
                ' Source and destination are read without swapping, because the IPAddress(Long)
                ' constructor takes the four bytes in the order they appear on the wire.
                uiSourceIPAddress = binaryReader.ReadUInt32()

                uiDestinationIPAddress = binaryReader.ReadUInt32()

                ' The lower four bits of the first byte hold the header length
                byHeaderLength = byVersionAndHeaderLength

                ' We HAVE to zero out the UPPER four bits because they are the version
                byHeaderLength = byHeaderLength << 4
                ' The shifts run on a Byte, so bits pushed past the top are dropped and only the
                ' low four bits survive. A first byte of 0x45 gives 0x50 then 0x05, and times four
                ' gives a 20-byte header.
                byHeaderLength = byHeaderLength >> 4

                ' Multiplying by four gives us the exact length of the header
                byHeaderLength = CByte(byHeaderLength * 4)

                ' NOTE:  If you're going off of version 4 of the packet  header so 
                ' there's *NO* options field.  Otherwise you have to create another
                ' integer field and read off the options

                ' So the total length of the IP header is HeaderLength * 4
                Array.Copy(byBuffer, byHeaderLength, byIPData, 0, usTotalLength - byHeaderLength)

                ' END CONSTRUCTOR for Ipheader Class
            Catch e As Exception
                CodeProject.Dialog.MsgBox.Show(Me, e.Message, "MJsniffer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

#Region "Properties"
        ' Property: Version
        Public ReadOnly Property Version() As String
            Get
                ' We have to right shift by four to bring the version in the lsb
                If (byVersionAndHeaderLength >> 4) = 4 Then
                    Return "IP v4"
                End If

                If (byVersionAndHeaderLength >> 4) = 6 Then
                    Return "IP v6"
                End If

                Return "Unknown"
            End Get
        End Property

        ' Property: HeaderLength
        Public ReadOnly Property HeaderLength() As String
            Get
                Return byHeaderLength.ToString()
            End Get
        End Property

        ' Property: MessageLength
        Public ReadOnly Property MessageLength() As UInt16
            Get
                ' This is the byte count after the IP header.
                Return CUShort(usTotalLength - byHeaderLength)
            End Get
        End Property

        ' Property: DifferentiatedServices
        Public ReadOnly Property DifferentiatedServices() As String
            Get
                Return [String].Format("0x{0:x2} ({1})", byDifferentiatedServices, byDifferentiatedServices)
            End Get
        End Property

        ' Property: Flags
        Public ReadOnly Property Flags() As String
            Get
                ' Our flags only takes up the top three bits
                ' so right shift by 13
                Dim nFlags As Integer = (usFlagsAndOffset >> 13)
                If nFlags = 2 Then
                    Return "Don't fragment"
                End If

                If nFlags = 1 Then
                    Return "More fragments to come"
                End If

                Return nFlags.ToString()

            End Get
        End Property

        ' Property: FragmentationOffset
        Public ReadOnly Property FragmentationOffset() As String
            Get
                ' To get the offset, left shift by three..then right by three
                Dim nOffset As Integer = (usFlagsAndOffset << 3)
                nOffset = (nOffset >> 3)

                Return nOffset.ToString()

            End Get
        End Property

        ' Property: TTL
        Public ReadOnly Property TTL() As String
            Get
                Return byTTL.ToString()
            End Get
        End Property

        ' Property: ProtocolType
        Public ReadOnly Property ProtocolType() As Protocol
            Get
                ' Only TCP and UDP are recognized. An ICMP reply (protocol 1) reports Unknown.
                If byProtocol = Protocol.TCP Then
                    Return Protocol.TCP
                End If

                If byProtocol = Protocol.UDP Then
                    Return Protocol.UDP
                End If

                Return Protocol.Unknown

            End Get
        End Property

        ' Property: Checksum
        Public ReadOnly Property Checksum() As String
            Get
                ' x2 sets a minimum width, so a 16-bit value prints with up to four hex digits.
                Return [String].Format("0x{0:x2}", sChecksum)
            End Get
        End Property

        ' Property: SourceAddress
        Public ReadOnly Property SourceAddress() As IPAddress
            Get
                Return New IPAddress(uiSourceIPAddress)
            End Get
        End Property

        ' Property: DestinationAddress
        Public ReadOnly Property DestinationAddress() As IPAddress
            Get
                Return New IPAddress(uiDestinationIPAddress)
            End Get
        End Property

        ' Property: TotalLength
        Public ReadOnly Property TotalLength() As String
            Get
                Return usTotalLength.ToString()
            End Get
        End Property

        ' Property: Identification
        Public ReadOnly Property Identification() As String
            Get
                Return usIdentification.ToString()
            End Get
        End Property

        Public ReadOnly Property Data() As Byte()
            Get
                Return byIPData
            End Get
        End Property

#End Region

        ' Private utility method
        Private Shared Function lUnsigned(ByVal nSignedInt As Integer) As Long
            Dim lValue As Long
            If nSignedInt < 0 Then lValue = nSignedInt + 65536 Else lValue = nSignedInt
            If lValue > 65535 Or lValue < 0 Then
                CodeProject.Dialog.MsgBox.Show(Main, "Error in conversion from nSigned to Unsigned Integer", "")
                lValue = 0
            End If
            Return lValue

        End Function

    End Class
End Class

' Stand-in for the networked media player: it answers TFTP (RFC 1350) on UDP port 69 of one
' loopback address, keeps a folder as its disk, and runs the player's commands that arrive as
' files: getfiles, delfiles, downnow, refreshcontent, saveconfig and restoreconfig.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class PlayerDevice

    Private Const OP_RRQ As Byte = 1, OP_WRQ As Byte = 2, OP_DATA As Byte = 3, OP_ACK As Byte = 4, OP_ERROR As Byte = 5
    Private Const BLOCK_SIZE As Integer = 512
    Private Shared ReadOnly CommandNames() As String = {"getfiles", "delfiles", "downnow", "refreshcontent", "saveconfig", "restoreconfig"}

    Private ReadOnly mAddress As IPAddress
    Private ReadOnly mDisk As String
    ''' <summary>The settings in force, in order: {section, name, value}.</summary>
    Private mSettings As List(Of String())
    Private ReadOnly mListener As UdpClient

    ''' <summary>Starts answering at once on address:69, with settingsText ("[SECTION]" and "[Name]=value" lines).</summary>
    Public Sub New(ByVal address As String, ByVal disk As String, ByVal settingsText As String)
        mAddress = IPAddress.Parse(address)
        mDisk = disk
        mSettings = ParseSettings(settingsText)
        Directory.CreateDirectory(disk)
        mListener = New UdpClient(New IPEndPoint(mAddress, 69))
        Dim worker As New Thread(AddressOf Listen)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Close()
    End Sub

    ''' <summary>The value of a setting in force, or Nothing.</summary>
    Public Function Setting(ByVal name As String) As String
        SyncLock Me
            Dim found As String() = mSettings.Find(Function(s) s(1) = name)
            Return If(found Is Nothing, Nothing, found(2))
        End SyncLock
    End Function

    Private Sub Listen()
        While True
            Dim client As New IPEndPoint(IPAddress.Any, 0)
            Dim request() As Byte
            Try
                request = mListener.Receive(client)
            Catch ex As SocketException When ex.SocketErrorCode = SocketError.ConnectionReset
                Continue While
            Catch ex As Exception
                Return
            End Try
            If request.Length < 4 OrElse request(0) <> 0 OrElse (request(1) <> OP_RRQ AndAlso request(1) <> OP_WRQ) Then Continue While
            ' The mode field after the file name is never read. A netascii request is therefore
            ' sent and stored as raw bytes, unlike RFC 1350, where netascii transfers turn line
            ' ends into CR LF on the wire.
            Dim fields() As String = Encoding.ASCII.GetString(request, 2, request.Length - 2).Split(ChrW(0))
            Dim name As String = fields(0)
            Dim isRead As Boolean = request(1) = OP_RRQ
            Console.WriteLine(If(isRead, "RRQ ", "WRQ ") & name & " from " & client.ToString())
            Dim session As New Thread(Sub() Transfer(isRead, name, client))
            session.IsBackground = True
            session.Start()
        End While
    End Sub

    Private Sub Transfer(ByVal isRead As Boolean, ByVal name As String, ByVal client As IPEndPoint)
        Using socket As New UdpClient(New IPEndPoint(mAddress, 0))
            socket.Client.ReceiveTimeout = 1000
            socket.Connect(client)
            Dim localPath As String = DiskPath(name)
            Try
                If localPath Is Nothing Then
                    SendError(socket, 2, "Access violation")
                ElseIf isRead Then
                    If Not File.Exists(localPath) Then
                        SendError(socket, 1, "File not found")
                    Else
                        SendData(socket, File.ReadAllBytes(localPath))
                    End If
                Else
                    Dim received() As Byte = ReceiveData(socket)
                    Dim command As String = Path.GetFileName(localPath)
                    If Array.IndexOf(CommandNames, command) >= 0 Then
                        RunCommand(command)
                    Else
                        File.WriteAllBytes(localPath, received)
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Transfer of " & name & " failed: " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>A leading "/" is the disk's root; names that climb out of it are refused.</summary>
    Private Function DiskPath(ByVal name As String) As String
        Dim relative As String = name.TrimStart("/"c, "\"c)
        If relative.Length = 0 OrElse relative.Contains("..") Then Return Nothing
        Return Path.Combine(mDisk, relative)
    End Function

    Private Shared Sub SendError(ByVal socket As UdpClient, ByVal code As Integer, ByVal message As String)
        Dim packet As New List(Of Byte)({0, OP_ERROR, 0, CByte(code)})
        packet.AddRange(Encoding.ASCII.GetBytes(message))
        packet.Add(0)
        socket.Send(packet.ToArray(), packet.Count)
    End Sub

    ''' <summary>Sends DATA blocks of 512 bytes, each resent until its ACK arrives (five tries).</summary>
    Private Shared Sub SendData(ByVal socket As UdpClient, ByVal data() As Byte)
        Dim block As Integer = 1
        Do
            Dim offset As Integer = (block - 1) * BLOCK_SIZE
            Dim count As Integer = Math.Min(BLOCK_SIZE, data.Length - offset)
            Dim packet(3 + count) As Byte
            packet(1) = OP_DATA
            packet(2) = CByte((block >> 8) And &HFF)
            packet(3) = CByte(block And &HFF)
            Array.Copy(data, offset, packet, 4, count)
            Dim acked As Boolean = False
            For attempt As Integer = 1 To 5
                socket.Send(packet, packet.Length)
                If WaitFor(socket, OP_ACK, block) IsNot Nothing Then
                    acked = True
                    Exit For
                End If
            Next
            If Not acked Then Throw New IOException("No ACK for block " & block)
            If count < BLOCK_SIZE Then Return
            block += 1
        Loop
    End Sub

    ''' <summary>ACKs the request, then each DATA block; a block shorter than 512 bytes ends it.</summary>
    Private Shared Function ReceiveData(ByVal socket As UdpClient) As Byte()
        Dim received As New MemoryStream()
        Dim block As Integer = 0
        Do
            Dim ack() As Byte = {0, OP_ACK, CByte((block >> 8) And &HFF), CByte(block And &HFF)}
            Dim packet() As Byte = Nothing
            For attempt As Integer = 1 To 5
                socket.Send(ack, ack.Length)
                packet = WaitFor(socket, OP_DATA, block + 1)
                If packet IsNot Nothing Then Exit For
            Next
            If packet Is Nothing Then Throw New IOException("No DATA block " & (block + 1))
            received.Write(packet, 4, packet.Length - 4)
            block += 1
            If packet.Length - 4 < BLOCK_SIZE Then
                Dim lastAck() As Byte = {0, OP_ACK, CByte((block >> 8) And &HFF), CByte(block And &HFF)}
                socket.Send(lastAck, lastAck.Length)
                Return received.ToArray()
            End If
        Loop
    End Function

    ''' <summary>The next packet of this kind and block within the time-out, or Nothing.</summary>
    Private Shared Function WaitFor(ByVal socket As UdpClient, ByVal opcode As Byte, ByVal block As Integer) As Byte()
        Dim deadline As DateTime = DateTime.Now.AddSeconds(1)
        While DateTime.Now < deadline
            Dim sender As New IPEndPoint(IPAddress.Any, 0)
            Dim packet() As Byte
            Try
                packet = socket.Receive(sender)
            Catch ex As SocketException
                Return Nothing
            End Try
            If packet.Length >= 4 AndAlso packet(1) = OP_ERROR Then Throw New IOException("Peer sent an error")
            If packet.Length >= 4 AndAlso packet(1) = opcode AndAlso (packet(2) * 256 + packet(3)) = block Then Return packet
        End While
        Return Nothing
    End Function

    Private Sub RunCommand(ByVal command As String)
        Console.WriteLine("Command " & command)
        Select Case command
            Case "getfiles"
                Dim listing As New StringBuilder()
                For Each fi As FileInfo In New DirectoryInfo(mDisk).GetFiles()
                    listing.Append(String.Format(CultureInfo.InvariantCulture, "-rw-r--r--    1 root     root     {0,10} {1:MMM dd HH:mm} {2}" & vbLf,
                                                 fi.Length, fi.LastWriteTime, fi.Name))
                Next
                File.WriteAllText(Path.Combine(mDisk, "D8files"), listing.ToString())
            Case "delfiles"
                For Each name As String In ListLines("delete.lst")
                    Dim target As String = DiskPath(name)
                    If target IsNot Nothing AndAlso File.Exists(target) Then
                        File.Delete(target)
                        Console.WriteLine("  deleted " & name)
                    End If
                Next
            Case "downnow"
                Dim wanted() As String = ListLines("down.lst")
                Dim fetch As New Thread(Sub() Download(wanted))
                fetch.IsBackground = True
                fetch.Start()
            Case "refreshcontent"
                Console.WriteLine("  playing play.lst:")
                For Each entry As String In ListLines("play.lst")
                    Console.WriteLine("    " & entry)
                Next
            Case "saveconfig"
                File.WriteAllText(Path.Combine(mDisk, "config.conf"), ExportSettings())
            Case "restoreconfig"
                Dim loaded As List(Of String()) = ParseSettings(File.ReadAllText(Path.Combine(mDisk, "config.conf")))
                SyncLock Me
                    mSettings = loaded
                End SyncLock
                Console.WriteLine("  rebooting with config.conf (" & loaded.Count & " settings)")
        End Select
    End Sub

    Private Function ListLines(ByVal name As String) As String()
        Dim listFile As String = Path.Combine(mDisk, name)
        If Not File.Exists(listFile) Then Return New String() {}
        Return File.ReadAllText(listFile).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Each "URL /name" line is fetched by HTTP into name, one after another.</summary>
    Private Sub Download(ByVal wanted() As String)
        For Each line As String In wanted
            Dim parts() As String = line.Trim().Split(" "c)
            If parts.Length < 2 OrElse DiskPath(parts(1)) Is Nothing Then Continue For
            Try
                Using web As New WebClient()
                    web.DownloadFile(parts(0), DiskPath(parts(1)))
                End Using
                Console.WriteLine("  downloaded " & parts(0))
            Catch ex As Exception
                Console.WriteLine("  download of " & parts(0) & " failed: " & ex.Message)
            End Try
        Next
    End Sub

    Private Shared Function ParseSettings(ByVal text As String) As List(Of String())
        Dim settings As New List(Of String())
        Dim section As String = ""
        For Each raw As String In If(text, "").Split(ChrW(10))
            Dim line As String = raw.Trim(ChrW(13), " "c)
            If Not line.StartsWith("[") Then Continue For
            Dim close As Integer = line.IndexOf("]")
            If close < 0 Then Continue For
            If line.Length > close + 1 AndAlso line(close + 1) = "="c Then
                settings.Add({section, line.Substring(1, close - 1), line.Substring(close + 2)})
            ElseIf line.Length = close + 1 Then
                section = line.Substring(1, close - 1)
            End If
        Next
        Return settings
    End Function

    Private Function ExportSettings() As String
        Dim text As New StringBuilder()
        SyncLock Me
            For Each section As String In mSettings.Select(Function(s) s(0)).Distinct()
                text.Append("[" & section & "]" & vbLf)
                For Each s As String() In mSettings.Where(Function(x) x(0) = section)
                    text.Append("[" & s(1) & "]=" & s(2) & vbLf)
                Next
                text.Append(vbLf)
            Next
        End SyncLock
        Return text.ToString()
    End Function

    ''' <summary>PlayerDevice ADDRESS DISK_FOLDER [SETTINGS_FILE]; factory.conf beside it by default.</summary>
    Public Shared Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.WriteLine("usage: PlayerDevice.exe LOOPBACK_ADDRESS DISK_FOLDER [SETTINGS_FILE]")
            Return
        End If
        Dim settingsFile As String = If(args.Length > 2, args(2), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "factory.conf"))
        Dim device As New PlayerDevice(args(0), args(1), File.ReadAllText(settingsFile))
        Console.WriteLine("Player stand-in on " & args(0) & ":69, disk " & args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Class

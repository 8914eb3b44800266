' Runs TFTP transfers against one server. Public calls only enqueue commands, and a background
' thread takes them one at a time. UDP replies arriving in ReceiveMessage then carry each transfer
' forward. The command thread marks itself busy, starts the transfer and waits until
' FireCompleteEvent clears the flag; only then does it raise Complete. objTFTP, cmdResult and the
' transfer flags are shared by the command thread, the UDP receiver and the resend timer, and a
' lock on the instance keeps ReceiveMessage and the timer from running at once. ServerIP must be
' set before a queued command runs.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets

Public Class TFTPCommander

    Private Class CommandObj
        Public cmd As String
        Public arg() As String
    End Class

    Private Class CommandResult
        Public bError As Boolean
        Public Message As String
        Public CommandName As String

    End Class

    ''' <summary>
    ''' Handlers of StatusUpdate, called in the order they were added, on whichever thread calls
    ''' UpdateStatus.
    ''' </summary>
    Private arConnections As New ArrayList()

    Public Delegate Sub StatusUpdateEventHandler(ByVal message As String)
    Public Custom Event StatusUpdate As StatusUpdateEventHandler
        AddHandler(ByVal value As StatusUpdateEventHandler)
            arConnections.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As StatusUpdateEventHandler)
            arConnections.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal message As String)
            For Each handler As StatusUpdateEventHandler In arConnections
                handler.Invoke(message)
            Next
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Raised on the command thread. err is True on failure, the opposite sense of
    ''' FireCompleteEvent's Success. Inside a command set it fires only for END_COMMAND_SET or for
    ''' an error.
    ''' </summary>
    Delegate Sub CompleteEventHandler(ByVal err As Boolean, ByVal message As String)
    Public Event Complete As CompleteEventHandler

    ''' <summary>
    ''' A synchronized wrapper, so callers on any thread can enqueue while the command thread
    ''' dequeues.
    ''' </summary>
    Private CommandQueue As Queue
    Private t1 As Thread

    Private mvarServerIP As String

    Private UDPSocket As Socket
    Private LastEndPoint As IPEndPoint
    Private udp As UDPSession
    ''' <summary>
    ''' Server port taken from the first reply of a transfer. While it is 0 a reply from any port is
    ''' accepted; once set, packets from other ports are discarded.
    ''' </summary>
    Private LastRemotePort As Integer
    Private bSending As Boolean
    Private bRecv As Boolean
    ''' <summary>
    ''' Number of the last data block accepted during a reception, used to tell the next block from
    ''' a repeat.
    ''' </summary>
    Private lngLastBlock As Long
    Private objTFTP As TFTPParser
    ''' <summary>
    ''' Sends received blocks to mvarReceivedString instead of a file. internal_ReceiveString sets
    ''' it and internal_ReceiveFile clears it.
    ''' </summary>
    Private bReceiveString As Boolean
    Private mvarReceivedString As String
    Private mvarLastError As String
    Private tmrResend As Timers.Timer
    ''' <summary>
    ''' Nonzero while a command runs. The command thread sets it; FireCompleteEvent or a command
    ''' that finishes at once clears it.
    ''' </summary>
    Private bBusy As Integer
    ''' <summary>
    ''' A status message is raised only when its level is at least this one; SL_DEBUG shows all and
    ''' SL_NONE shows none.
    ''' </summary>
    Dim mStatusReportingLevel As Integer
    Public Const SL_DEBUG As Integer = 1
    Public Const SL_NORMAL As Integer = 2
    Public Const SL_MINIMUM As Integer = 3
    Public Const SL_NONE As Integer = 4

    ''' <summary>
    ''' Outcome of the running command. The command thread resets it before each dispatch and
    ''' FireCompleteEvent fills it.
    ''' </summary>
    Private cmdResult As CommandResult

    Public Function IsBusy() As Boolean
        If bBusy Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Property StatusReportingLevel() As Integer
        Get
            StatusReportingLevel = mStatusReportingLevel
        End Get
        Set(ByVal value As Integer)
            mStatusReportingLevel = value
        End Set
    End Property

    Public ReadOnly Property ReceivedString() As String
        Get
            Return mvarReceivedString
        End Get
    End Property

    Public Property ServerIP() As String
        Get
            Return mvarServerIP
        End Get
        Set(ByVal Value As String)
            mvarServerIP = Value
        End Set
    End Property

    Public Sub New()

        udp = New UDPSession
        udp.StartSession(10000)
        CommandQueue = Queue.Synchronized(New Queue)
        ' create the new thread
        t1 = New Thread(AddressOf CommandThread)
        t1.Start()
        bReceiveString = False
        ' Resend interval of 5 seconds. The timer runs only while an upload waits for an ACK.
        tmrResend = New Timers.Timer
        tmrResend.Interval = 5000
        tmrResend.Enabled = False
        AddHandler tmrResend.Elapsed, AddressOf tmrResend_Timer
        cmdResult = New CommandResult
        ' The default level raises only SL_MINIMUM messages, such as the start of a transfer.
        StatusReportingLevel = SL_MINIMUM
    End Sub

    ''' <summary>
    ''' Elapsed runs on a thread pool thread. Only outgoing transfers are resent; reception relies
    ''' on the server resending. It takes the same lock as ReceiveMessage, so the two never build
    ''' packets on the parser at once.
    ''' </summary>
    Private Sub tmrResend_Timer(other As Object, e As Timers.ElapsedEventArgs)
        SyncLock Me
            If bSending Then
                Console.WriteLine("RESEND")
                SendFile(objTFTP.CurrentBlock)
            End If
        End SyncLock

    End Sub
    ''' <summary>
    ''' Ends the UDP session and aborts the command thread; commands still queued never run.
    ''' </summary>
    Public Sub Close()

        udp.StopSession()
        t1.Abort()
    End Sub
    Private Sub PushCommand(ByVal Command As String, ByVal Arg() As String)
        ' queue this entry
        Dim c As CommandObj
        c = New CommandObj
        c.cmd = Command
        c.arg = Arg
        CommandQueue.Enqueue(c)
    End Sub

    Private Function PopCommand() As CommandObj

        Return CommandQueue.Dequeue

    End Function

    Private Sub ClearCommandQueue()
        CommandQueue.Clear()
    End Sub

    Private Function CommandQueueCount() As Integer

        Return CommandQueue.Count

    End Function
    Public Sub StartCommandSet()
        Dim args(0) As String
        args(0) = ""

        PushCommand("START_COMMAND_SET", args)
    End Sub
    Public Sub EndCommandSet()
        Dim args(0) As String
        args(0) = ""

        PushCommand("END_COMMAND_SET", args)
    End Sub
    Public Sub Delay(ByVal milliseconds As Integer)
        Dim args(0) As String
        ' The delay is stored as text in the argument array and converted back to an Integer when
        ' the command thread sleeps.
        args(0) = milliseconds

        PushCommand("SIMPLE_DELAY", args)
    End Sub
    ''' <summary>
    ''' Only queues the request. The transfer starts when the command thread reaches it, and its
    ''' result arrives through Complete. ASCII selects NetASCII mode, otherwise binary.
    ''' </summary>
    Public Sub SendFile(ByVal source_filename As String, ByVal dest_filename As String, Optional ByVal ASCII As Boolean = True)
        Dim args(2) As String
        args(0) = source_filename
        args(1) = dest_filename
        If ASCII Then
            args(2) = "ASCII"
        Else
            args(2) = "Binary"
        End If
        PushCommand("SEND_FILE", args)
    End Sub

    Public Sub ReceiveFile(ByVal source_filename As String, ByVal dest_filename As String, Optional ByVal ASCII As Boolean = True)
        Dim args(2) As String
        args(0) = source_filename
        args(1) = dest_filename
        If ASCII Then
            args(2) = "ASCII"
        Else
            args(2) = "Binary"
        End If
        PushCommand("RECEIVE_FILE", args)
    End Sub

    Public Sub SendHD300ZXCommand(ByVal command_name As String)
        Dim args(0) As String

        args(0) = command_name
        PushCommand("SEND_HD300ZX_COMMAND", args)
    End Sub

    Public Sub SendString(ByVal str As String, ByVal dest_filename As String, Optional ByVal ASCII As Boolean = True)
        Dim args(2) As String
        args(0) = str
        args(1) = dest_filename
        If ASCII Then
            args(2) = "ASCII"
        Else
            args(2) = "Binary"
        End If
        PushCommand("SEND_STRING", args)
    End Sub

    Public Sub ReceiveString(ByVal source_filename As String, Optional ByVal ASCII As Boolean = True)
        Dim args(2) As String
        args(0) = source_filename
        ' Filler so that every transfer command uses the same three-argument layout.
        args(1) = "not used"
        If ASCII Then
            args(2) = "ASCII"
        Else
            args(2) = "Binary"
        End If
        PushCommand("RECEIVE_STRING", args)
    End Sub

    ''' <summary>
    ''' Each check sleeps 500 ms first, so the wait loop in CommandThread polls the flag twice a
    ''' second.
    ''' </summary>
    Private Function Busy() As Boolean
        ' need to thread safe the retrieval of the busy bit
        Thread.Sleep(500)
        If Interlocked.Read(bBusy) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Polls the queue every 100 ms and runs one command at a time, never starting the next until
    ''' the current one has completed.
    ''' </summary>
    Private Sub CommandThread()
        ' infinite loop to monitor command queue
        Dim bInCommandSet As Boolean = False
        While True
            Thread.Sleep(100)
            If CommandQueueCount() Then
                ' got one
                Dim obj As CommandObj
                obj = PopCommand()
                cmdResult.bError = False
                cmdResult.Message = ""
                cmdResult.CommandName = obj.cmd
                ' The flag is set before dispatch. Transfer commands only send their request and
                ' return, so the flag stays set until ReceiveMessage ends the transfer through
                ' FireCompleteEvent. Commands with no network work clear it themselves.
                Interlocked.Exchange(bBusy, True)
                Console.WriteLine(obj.cmd + " Run")
                Select Case obj.cmd
                    Case "START_COMMAND_SET"
                        bInCommandSet = True
                        Interlocked.Exchange(bBusy, False)
                    Case "END_COMMAND_SET"
                        cmdResult.Message = "Command Set Complete"
                        Interlocked.Exchange(bBusy, False)
                    Case "SEND_FILE"
                        internal_SendFile(obj.arg)
                    Case "RECEIVE_FILE"
                        internal_ReceiveFile(obj.arg)
                    Case "SEND_HD300ZX_COMMAND"
                        internal_SendHD300ZXCommand(obj.arg)
                    Case "SEND_STRING"
                        internal_SendString(obj.arg)
                    Case "RECEIVE_STRING"
                        internal_ReceiveString(obj.arg)
                    Case "SIMPLE_DELAY"
                        Thread.Sleep(obj.arg(0))
                        Interlocked.Exchange(bBusy, False)
                    Case Else
                        Interlocked.Exchange(bBusy, False)
                End Select

                ' Blocks until the running command has completed.
                Do Until Not Busy()
                    ' wait for bBusy to go false
                Loop
                ' by design, to make thread safe we should only affect bBusy in one thread

                If cmdResult.bError Then
                    'thread safe ...
                    ' treat the command set as a single command, any error in a command stops and clears the command set
                    ClearCommandQueue()
                    RaiseEvent Complete(True, cmdResult.Message)
                Else
                    ' Outside a set every command reports. Inside one only END_COMMAND_SET
                    ' reports, so a set of three transfers raises Complete once.
                    If Not bInCommandSet Then
                        RaiseEvent Complete(False, cmdResult.Message)
                    Else
                        If cmdResult.CommandName = "END_COMMAND_SET" Then
                            bInCommandSet = False
                            RaiseEvent Complete(False, cmdResult.Message)
                        Else
                            'don't report interturn commands
                        End If
                    End If

                End If
            End If
        End While

    End Sub
    ''' <summary>
    ''' Example: at SL_NORMAL (2), messages at SL_NORMAL or SL_MINIMUM are raised and one at
    ''' SL_DEBUG (1) is dropped. At SL_DEBUG every message is also written to the console.
    ''' </summary>
    Private Sub UpdateStatus(ByVal msg As String, ByVal ReportingLevel As Integer)
        If mStatusReportingLevel = SL_NONE Then Exit Sub
        If mStatusReportingLevel = SL_DEBUG Then
            Console.WriteLine(msg)
            RaiseEvent StatusUpdate(msg)
        Else
            If mStatusReportingLevel <= ReportingLevel Then
                RaiseEvent StatusUpdate(msg)
            End If
        End If

    End Sub
    Private Sub internal_SendFile(ByRef Args() As String)
        objTFTP = New TFTPParser
        objTFTP.SourceFileName = Args(0)
        objTFTP.DestFileName = Args(1)
        If Args(2) = "ASCII" Then
            objTFTP.Mode = TFTPParser.TFTPMode.NetASCII
        Else
            objTFTP.Mode = TFTPParser.TFTPMode.Binary
        End If

        ' Port 0 lets the first reply be accepted from whatever port the server answers on, and
        ' that port is then latched.
        LastRemotePort = 0
        Dim Packet() As Byte
        Packet = objTFTP.CreateWRQPacket
        ' get up the receiver
        udp.Receiver = AddressOf ReceiveMessage
        ' Write requests go to port 69, the well-known TFTP port. Later packets go to the latched
        ' port.
        udp.SendData(Packet, Packet.Length, mvarServerIP, 69)

    End Sub
    ''' <summary>
    ''' Runs for each UDP reply, under the same lock as the resend timer. An empty buffer counts as
    ''' a failed receive: the transfer stops and fails with "Communication Error".
    ''' </summary>
    Private Sub ReceiveMessage(ByVal rdata() As Byte, ByVal Address As String, ByVal Port As Integer)
        ' process the received data
        SyncLock Me
            If rdata.Length = 0 Then
                ' noting received
                tmrResend.Enabled = False
                bSending = False
                bRecv = False
                UpdateStatus("Got 0 bytes", SL_DEBUG)
                If Not udp.LastError = Nothing Then
                    UpdateStatus(udp.LastError, SL_DEBUG)
                End If
                UpdateStatus("Error", SL_NORMAL)
                FireCompleteEvent(False, "Communication Error")
                Exit Sub
            End If
            ' Packets are handled only from the latched port, or from any port before one is
            ' latched.
            If Port = LastRemotePort Or LastRemotePort = Nothing Then
                Dim msgMessage As TFTPMessage

                msgMessage = objTFTP.ParseResponse(rdata)

                Select Case msgMessage.mType
                    Case TFTPParser.TFTPResponse.Ack
                        tmrResend.Enabled = False
                        UpdateStatus("ACK Received: " & msgMessage.mNumber, SL_DEBUG)
                        ' ACK 0 answers the write request: the server's port is latched and the
                        ' first data packet goes out. An ACK equal to TotalBlocks ends the upload,
                        ' and any other ACK sends the next block. Example with 3 blocks: ACKs 0, 1
                        ' and 2 each send a block, and ACK 3 completes.
                        If msgMessage.mNumber = 0 Then
                            UpdateStatus("Sending File " & objTFTP.SourceFileName, SL_MINIMUM)
                            LastRemotePort = Port
                            bSending = True
                            SendFile()
                            tmrResend.Enabled = True
                        ElseIf msgMessage.mNumber = objTFTP.TotalBlocks Then
                            UpdateStatus("Successfuly Sent " & objTFTP.SourceFileName, SL_NORMAL)
                            bSending = False
                            tmrResend.Enabled = False
                            FireCompleteEvent(True, "Successfuly Sent " & objTFTP.SourceFileName)
                        Else
                            SendFile()
                            tmrResend.Enabled = True
                        End If
                    Case TFTPParser.TFTPResponse.Data
                        UpdateStatus("DATA Received: " & msgMessage.mNumber, SL_DEBUG)
                        ' DATA 1 starts a reception and resets the expected block counter, but only
                        ' before a port is latched: a repeated block 1 is acknowledged below instead.
                        If msgMessage.mNumber = 1 AndAlso LastRemotePort = 0 Then
                            UpdateStatus("Receiving File " & objTFTP.DestFileName, SL_MINIMUM)
                            LastRemotePort = Port
                            bRecv = True
                            lngLastBlock = 0
                        End If
                        If bRecv AndAlso msgMessage.mNumber = lngLastBlock + 1 Then
                            lngLastBlock = msgMessage.mNumber
                            ' Fewer than 512 bytes mark the final block: a 1300 byte file ends with
                            ' block 3 of 276 bytes, and a 1024 byte file with an empty block 3.
                            If msgMessage.mBinaryData.Length < 512 Then
                                UpdateStatus("Received File " & objTFTP.SourceFileName, SL_NORMAL)
                                bRecv = False
                            End If
                            ' Send ack
                            UpdateStatus("ACK Sent: " & msgMessage.mNumber, SL_DEBUG)
                            Dim Packet() As Byte
                            Packet = objTFTP.CreateACKPacket(msgMessage.mNumber)
                            udp.SendData(Packet, Packet.Length, mvarServerIP, Port)
                            ' save data; a block that cannot be written ends the transfer as failed
                            If Not SaveFile(msgMessage) Then
                                bRecv = False
                                FireCompleteEvent(False, "Unable to write " & objTFTP.DestFileName)
                            ElseIf bRecv = False Then
                                ' completed
                                FireCompleteEvent(True, "Successfuly Received " & objTFTP.DestFileName)
                            End If
                        ElseIf bRecv AndAlso msgMessage.mNumber = lngLastBlock Then
                            ' repeated block, acknowledge again without saving
                            UpdateStatus("ACK Sent: " & msgMessage.mNumber, SL_DEBUG)
                            Dim Packet() As Byte
                            Packet = objTFTP.CreateACKPacket(msgMessage.mNumber)
                            udp.SendData(Packet, Packet.Length, mvarServerIP, Port)
                        Else
                            UpdateStatus("Bad Block Disgarded", SL_DEBUG)
                        End If
                    Case TFTPParser.TFTPResponse.tftpError
                        ' An error packet stops any transfer in progress and fails the command
                        ' with the server's code and text.
                        If bRecv = True Or bSending = True Then
                            bRecv = False
                            bSending = False
                            tmrResend.Enabled = False
                        End If
                        UpdateStatus("Error (" & msgMessage.mNumber & "): " & msgMessage.mData, SL_NORMAL)
                        UpdateStatus("Transfer Terminated", SL_MINIMUM)
                        FireCompleteEvent(False, "Transfer Terminated, Error (" & msgMessage.mNumber & "): " & msgMessage.mData)
                End Select
                msgMessage = Nothing
            Else
                UpdateStatus("Bad TFTP Packet Discarded", SL_DEBUG)
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' A block of 0 (the default) asks for the next packet; a positive block, as passed by the
    ''' resend timer, rebuilds that block, the last one included. A next packet is sent only while
    ''' CurrentBlock is below TotalBlocks.
    ''' </summary>
    Private Function SendFile(Optional ByVal lngBlock As Long = Nothing) As Boolean
        ' Example with TotalBlocks 3 and CurrentBlock 3: a call with no block stops the timer and
        ' clears bSending, while SendFile(3) still resends block 3.
        If lngBlock > 0 OrElse objTFTP.CurrentBlock < objTFTP.TotalBlocks Then
            UpdateStatus("SendFile called totalBlocks = " & objTFTP.TotalBlocks & ",currentBlock = " & objTFTP.CurrentBlock, SL_DEBUG)
            Dim Packet() As Byte
            If lngBlock > 0 Then
                Packet = objTFTP.CreateDataPacket(lngBlock)
            Else
                Packet = objTFTP.CreateDataPacket()
            End If
            UpdateStatus("Attempt Send to port = " & LastRemotePort, SL_DEBUG)
            udp.SendData(Packet, Packet.Length, mvarServerIP, LastRemotePort)
            UpdateStatus("Sent Block " & objTFTP.CurrentBlock & " of " & objTFTP.TotalBlocks, SL_DEBUG)
            SendFile = True
            ' Turning the timer off and on again restarts its interval, so a resend comes 5 s
            ' after this send and not after an earlier one.
            tmrResend.Enabled = False
            tmrResend.Enabled = True
        Else
            tmrResend.Enabled = False
            bSending = False
            SendFile = False
        End If
    End Function
    Private Sub internal_ReceiveFile(ByRef Args() As String)
        objTFTP = New TFTPParser
        objTFTP.SourceFileName = Args(0)
        objTFTP.DestFileName = Args(1)
        ' Blocks of this transfer are written to DestFileName on disk.
        bReceiveString = False
        If Args(2) = "ASCII" Then
            objTFTP.Mode = TFTPParser.TFTPMode.NetASCII
        Else
            objTFTP.Mode = TFTPParser.TFTPMode.Binary
        End If
        ' Nothing is 0 for an Integer, so any port is accepted until the first DATA packet latches
        ' one.
        LastRemotePort = Nothing
        Dim Packet() As Byte
        Packet = objTFTP.CreateRRQPacket
        ' get udp up the receiver
        udp.Receiver = AddressOf ReceiveMessage
        udp.SendData(Packet, Packet.Length, mvarServerIP, 69)
    End Sub

    Private Function SaveFile(ByRef msgMessage As TFTPMessage) As Boolean
        If bReceiveString Then
            Return SaveFileToString(msgMessage)
        Else
            Return SaveFileToFile(msgMessage)
        End If
    End Function

    Private Function SaveFileToFile(ByRef msgMessage As TFTPMessage) As Boolean
        Dim bufReceivedData() As Byte

        bufReceivedData = msgMessage.mBinaryData

        Dim strReceiveFilePath As String
        strReceiveFilePath = objTFTP.DestFileName

        ' Block 1 deletes an existing file, so a new and shorter download leaves none of the old
        ' file's tail behind.
        If (Len(Dir$(strReceiveFilePath)) And msgMessage.mNumber = 1) Then Kill(strReceiveFilePath)
        Dim lngFilePos As Long
        ' Each block lands at its own offset; for example, block 3 starts at byte 1024.
        lngFilePos = 512 * (msgMessage.mNumber - 1)
        Dim fi As New System.IO.FileInfo(strReceiveFilePath)
        Dim fLHS As System.IO.FileStream
        ' OpenWrite does not truncate the file, so earlier blocks stay and each write goes to its
        ' seek position. The file is opened and closed once per block.
        fLHS = fi.OpenWrite
        UpdateStatus("Writing file block= " & lngFilePos & " message length = " & bufReceivedData.Length, SL_DEBUG)
        ' A write failure is reported and returns False, which ends the transfer as failed.
        SaveFileToFile = True
        Try
            fLHS.Seek(lngFilePos, System.IO.SeekOrigin.Begin)
            fLHS.Write(bufReceivedData, 0, bufReceivedData.Length)
        Catch ex As Exception
            UpdateStatus("Write File exception: " & ex.Message, SL_NORMAL)
            SaveFileToFile = False
        End Try

        fLHS.Close()
        msgMessage = Nothing
        Return SaveFileToFile
    End Function

    ''' <summary>
    ''' Appends each block's bytes as ASCII text in arrival order. ReceiveMessage saves only the
    ''' next expected block, so the text stays in order. The offset is used only in the status text.
    ''' </summary>
    Private Function SaveFileToString(ByRef msgMessage As TFTPMessage) As Boolean
        Dim bufReceivedData() As Byte
        ' save in text property
        Dim lngFilePos As Long
        lngFilePos = 512 * (msgMessage.mNumber - 1)
        UpdateStatus("Saving string block= " & lngFilePos & " message length = " & msgMessage.mBinaryData.Length, SL_DEBUG)
        bufReceivedData = msgMessage.mBinaryData
        mvarReceivedString &= System.Text.Encoding.ASCII.GetString(bufReceivedData)
        Return True
    End Function

    ''' <summary>
    ''' Sends, from memory, the payload "Command: " plus the name as a NetASCII file named "/" plus
    ''' the name. For example, the name X writes "Command: X" to "/X".
    ''' </summary>
    Private Sub internal_SendHD300ZXCommand(ByRef Args() As String)

        objTFTP = New TFTPParser
        objTFTP.SourceFileName = Args(0)
        objTFTP.DestFileName = "/" & Args(0)
        Dim encoding As New System.Text.ASCIIEncoding
        objTFTP.DataSource = encoding.GetBytes("Command: " & Args(0))
        objTFTP.UseDataSource = True
        objTFTP.Mode = TFTPParser.TFTPMode.NetASCII
        LastRemotePort = 0
        Dim Packet() As Byte
        Packet = objTFTP.CreateWRQPacket
        ' get up the receiver
        udp.Receiver = AddressOf ReceiveMessage
        udp.SendData(Packet, Packet.Length, mvarServerIP, 69)

    End Sub
    Private Sub internal_SendString(ByRef Args() As String)
        objTFTP = New TFTPParser
        ' This name appears in the success status and Complete messages.
        objTFTP.SourceFileName = "string"
        objTFTP.DestFileName = Args(1)
        Dim encoding As New System.Text.ASCIIEncoding
        ' The string's ASCII bytes are sent from memory; nothing is read from disk.
        objTFTP.DataSource = encoding.GetBytes(Args(0))
        objTFTP.UseDataSource = True
        If Args(2) = "ASCII" Then
            objTFTP.Mode = TFTPParser.TFTPMode.NetASCII
        Else
            objTFTP.Mode = TFTPParser.TFTPMode.Binary
        End If
        LastRemotePort = 0
        Dim Packet() As Byte
        Packet = objTFTP.CreateWRQPacket
        ' get up the receiver
        udp.Receiver = AddressOf ReceiveMessage
        udp.SendData(Packet, Packet.Length, mvarServerIP, 69)

    End Sub

    Private Sub internal_ReceiveString(ByRef Args() As String)
        objTFTP = New TFTPParser
        objTFTP.SourceFileName = Args(0)
        objTFTP.DestFileName = "string"
        If Args(2) = "ASCII" Then
            objTFTP.Mode = TFTPParser.TFTPMode.NetASCII
        Else
            objTFTP.Mode = TFTPParser.TFTPMode.Binary
        End If
        ' Clears the previous result; SaveFile then appends each block to it.
        mvarReceivedString = ""
        bReceiveString = True
        LastRemotePort = 0
        Dim Packet() As Byte
        Packet = objTFTP.CreateRRQPacket
        ' get udp up the receiver
        udp.Receiver = AddressOf ReceiveMessage
        udp.SendData(Packet, Packet.Length, mvarServerIP, 69)
    End Sub

    ''' <summary>
    ''' Raises nothing itself. It records the outcome first and clears bBusy last, so the command
    ''' thread reads a complete result once its wait loop ends.
    ''' </summary>
    Private Sub FireCompleteEvent(ByVal Success As Boolean, ByVal msg As String)
        cmdResult.bError = Not Success
        cmdResult.Message = msg
        Interlocked.Exchange(bBusy, False)

    End Sub
End Class

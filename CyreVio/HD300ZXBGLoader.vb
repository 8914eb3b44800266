' Drives networked media players from one background worker: PerformAction checks a named command
' and puts it on a blocking queue that a single loader thread drains in order. For file listing,
' downloads, deletions and configuration, the worker creates a TFTPCommander for that command and
' queues a command set on it. It then polls shared Integer flags that are lowered by the
' commander's Complete event and by the embedded HTTP server's status events. An idle loop pings
' players on the thread pool and feeds the results back through the same queue. Progress and
' completion go out through LoaderEvent and IdleLoopStatus.
Imports System.Threading
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports System.IO

Public Class HD300ZXBGLoader
    ''' <summary>
    ''' IdleLoopStatus carries ping results from the idle loop; LoaderEvent carries messages,
    ''' errors, file lists and the final ETOperationComplete of each operation. Both are raised from
    ''' background threads, never from the thread that called PerformAction.
    ''' </summary>
    Public Delegate Sub IdleLoopStatusHandler(ByVal eo As LoaderEventObj)
    Public Delegate Sub LoaderEventHandler(ByVal eo As LoaderEventObj)
    Public Event IdleLoopStatus As IdleLoopStatusHandler
    Public Event LoaderEvent As LoaderEventHandler

    Private m_threadBGLoader As System.Threading.Thread
    ''' <summary>
    ''' Cancel flag kept as an Integer so it can be used with Interlocked calls; any nonzero value
    ''' means cancel was requested. The loader thread resets it to zero after every command it
    ''' processes.
    ''' </summary>
    Private m_bCancel As Integer
    Private m_bStarted As Boolean

    Private WithEvents cHTTPServer As CLWebServer.MyWebServer
    Private m_Commander As TFTPCommander

    ''' <summary>
    ''' Handshake with the commander. The worker raises this flag before it starts a command set,
    ''' CommanderCompleteEvent lowers it, and the worker sleeps in a loop until it reads zero. The
    ''' error flag and message below are filled in by that same event.
    ''' </summary>
    Private m_bCommandSetActive As Integer
    Private m_bCommandError As Boolean
    Private m_CommandMessage As String

    ''' <summary>
    ''' Nonzero while the loader thread is processing a command, including internal ping commands,
    ''' so PreChecks can reject new requests during that time.
    ''' </summary>
    Private m_bBusy As Integer
    Private CommandQueue As BlockingQueue
    ''' <summary>
    ''' Raised when a download starts the HTTP server and lowered by the server status handler once
    ''' m_FL_FilesToSend is empty; RunDownLoads waits on it before restarting the player.
    ''' </summary>
    Private m_bServerDownloadActive As Integer
    Private m_FilePath As String
    Private m_ServerPort As Integer

    Private m_lastFilePath As String
    Private m_lastServerPort As Integer

    ''' <summary>
    ''' Files the current player still has to fetch. RunDownLoads fills it and the HTTP status
    ''' handler removes entries as each request completes, so two threads share it.
    ''' </summary>
    Private m_FL_FilesToSend As SmartFileList

    ''' <summary>
    ''' Filled by RunReadConfig and RunNewIPConfig with one new PlayerObj per player whose
    ''' configuration was read; each run replaces the previous list.
    ''' </summary>
    Private m_ResultList As List(Of PlayerObj)

    ''' <summary>
    ''' Copied into IdleStateData.pingTime when the idle loop is initialised.
    ''' </summary>
    Private Const MINIMUM_IDLE_PING_TIME As Integer = 20
    Private m_IdleStateData As IdleStateData
    Private m_bIdleLoopEnabled As Boolean = False
    ''' <summary>
    ''' Raised before RunDownLoads waits for the player's first HTTP request and lowered by the
    ''' EventGet server event; while it stays raised, the 40-second countdown keeps running.
    ''' </summary>
    Private m_bTimeoutActive As Integer

    ''' <summary>
    ''' Remembered so the Set...Handler methods can detach the previous delegate, which keeps at
    ''' most one handler attached through each method.
    ''' </summary>
    Private lastLoaderEventHandler As LoaderEventHandler
    Private lastIdleLoopStatusHandler As IdleLoopStatusHandler
    ''' <summary>
    ''' Single shared loader, created lazily by Instance.
    ''' </summary>
    Private Shared m_instance As HD300ZXBGLoader
    ''' <summary>
    ''' Replaces the handler set by the previous call: the old delegate is removed before the new
    ''' one is added. Passing the same delegate twice therefore still leaves a single subscription.
    ''' </summary>
    Public Sub SetLoaderEventHandler(ByVal LoaderEventHandler As LoaderEventHandler)
        If lastLoaderEventHandler IsNot Nothing Then
            RemoveHandler Me.LoaderEvent, lastLoaderEventHandler
        End If
        lastLoaderEventHandler = LoaderEventHandler
        AddHandler Me.LoaderEvent, LoaderEventHandler
    End Sub
    Public Sub SetIdleLoopStatusHandler(ByVal idleStatusHandler As IdleLoopStatusHandler)
        If lastIdleLoopStatusHandler IsNot Nothing Then
            RemoveHandler Me.IdleLoopStatus, lastIdleLoopStatusHandler
        End If
        lastIdleLoopStatusHandler = idleStatusHandler
        AddHandler Me.IdleLoopStatus, idleStatusHandler
    End Sub
    ''' <summary>
    ''' Protected so callers go through Instance. The worker thread is created here but only started
    ''' by the first PerformAction.
    ''' </summary>
    Protected Sub New()
        m_threadBGLoader = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf BGLoaderThread))
        CommandQueue = New BlockingQueue()
        m_bStarted = False
        m_bBusy = 0
        m_bCancel = 0
        m_IdleStateData = New IdleStateData
    End Sub
    ''' <summary>
    ''' Never returns Nothing: before any configuration has been read it hands back a fresh empty
    ''' list.
    ''' </summary>
    Public ReadOnly Property ResultList() As List(Of PlayerObj)
        Get
            If m_ResultList Is Nothing Then
                Return New List(Of PlayerObj)
            End If
            Return m_ResultList
        End Get
    End Property
    ''' <summary>
    ''' Returns the one shared loader, creating it on first use.
    ''' </summary>
    Public Shared Function Instance() As HD300ZXBGLoader
        If m_instance Is Nothing Then
            m_instance = New HD300ZXBGLoader()
        End If
        Return m_instance
    End Function
    ''' <summary>
    ''' Records the file path and port; the values are only stored here.
    ''' </summary>
    Public Sub InitializeDownloadServer(ByVal serverFilePath As String, ByVal serverPort As Integer)
        m_FilePath = serverFilePath
        m_ServerPort = serverPort
    End Sub
    ''' <summary>
    ''' Rejects a request before anything is queued and reports the rejection as an
    ''' ETOperationComplete event with an error count of 1. The return value is a Boolean boxed as
    ''' Object, which PerformAction tests with Not.
    ''' </summary>
    Private Function PreChecks(ByVal [Action] As String, ByVal ActionData As Object) As Object
        ' check for legal actions

        If IsBusy() Then
            RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Loader is busy", New CompleteStatus(1, False))
            Return False
        End If
        Dim bReturnValue As Boolean = True
        Select Case [Action]
            Case "DOWNLOAD"
                ' ActionData is late-bound here, so a DOWNLOAD argument must expose
                ' serverCopyFiles and serverFilePath. In practice this is a DownloadData.
                If ActionData.serverCopyFiles = True Then
                    If ActionData.serverFilePath.Length = 0 Then
                        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Invalid server file path", New CompleteStatus(1, False))
                        bReturnValue = False
                    End If
                End If

            Case "GET STATUS"
            Case "START_IDLE_LOOP"
            Case "STOP_IDLE_LOOP"
            Case "DELETE_FILES"
            Case "GET_FILES"
            Case "SET_HOT_PLAYER"
            Case "NEW IP CONFIGURATION"
            Case "READ CONFIGURATION"
            Case "SEND CONFIGURATION"
            Case "COPY_TO_FOLDER"
            ' Only the names listed above are accepted from callers. Internal commands such as
            ' RUN_PING, GOOD_PING or INT_EXIT_THREAD fall through to here and cannot be queued
            ' through PerformAction.
            Case Else
                RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Invalid request", New CompleteStatus(1, False))
                bReturnValue = False
        End Select
        Return bReturnValue
    End Function
    ''' <summary>
    ''' Starts the worker on first use, then queues the command. True only means the request was
    ''' accepted; results arrive later through LoaderEvent.
    ''' </summary>
    Public Function PerformAction(ByVal [Action] As String, ByVal ActionData As Object) As Boolean
        If Not PreChecks([Action], ActionData) Then
            Return False
        End If
        StartBackGroundProcess()
        PushCommand([Action], ActionData)
        Return True
    End Function
    ''' <summary>
    ''' Stops the worker of the shared instance if one was ever created.
    ''' </summary>
    Public Shared Sub Close()
        If m_instance Is Nothing Then
            Return
        End If
        m_instance.StopBackGroundProcess()
    End Sub
    ''' <summary>
    ''' Only sets the flag. Each Run method checks it between steps and raises its own "canceled"
    ''' completion event.
    ''' </summary>
    Public Sub Cancel()
        System.Threading.Interlocked.Exchange(m_bCancel, True)
    End Sub
    ''' <summary>
    ''' Reports whether the loader thread is in the middle of a command.
    ''' </summary>
    Public Function IsBusy() As Boolean
        If System.Threading.Interlocked.Read(m_bBusy) <> 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function IsCanceled() As Boolean
        If System.Threading.Interlocked.Read(m_bCancel) <> 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' A Thread can be started only once, so m_bStarted guards against a second Start call.
    ''' </summary>
    Private Sub StartBackGroundProcess()
        If (m_bStarted = False) Then
            m_threadBGLoader.Start()
            m_bStarted = True
        End If
    End Sub
    ''' <summary>
    ''' Asks the worker to exit by queuing INT_EXIT_THREAD. Because the queue is processed in order,
    ''' any commands already queued run first.
    ''' </summary>
    Private Sub StopBackGroundProcess()
        If m_bStarted = False Then
            Return
        End If
        If m_threadBGLoader.IsAlive = True Then
            PushCommand("INT_EXIT_THREAD", 0)
            ' 50 checks 100 ms apart give the worker about 5 seconds to finish before it is
            ' aborted.
            Dim EC As Integer = 50
            While EC <> 0
                Thread.Sleep(100)
                If (m_threadBGLoader.IsAlive = False) Then
                    Return
                End If
                EC = EC - 1
            End While
            ' Reached only if the thread is still alive after the wait.
            m_threadBGLoader.Abort()
        End If
        StopHttpServer()
        m_bStarted = False
    End Sub
    ''' <summary>
    ''' A new commander is built for each network command. Its Complete event drives the
    ''' m_bCommandSetActive handshake that every Run method polls.
    ''' </summary>
    Private Sub StartCommander()
        m_Commander = New TFTPCommander()
        m_Commander.StatusReportingLevel = TFTPCommander.SL_DEBUG
        AddHandler m_Commander.Complete, New TFTPCommander.CompleteEventHandler(AddressOf CommanderCompleteEvent)
        AddHandler m_Commander.StatusUpdate, New TFTPCommander.StatusUpdateEventHandler(AddressOf CommanderStatusEvent)
    End Sub
    ''' <summary>
    ''' Closes the commander and detaches both handlers. A new delegate to the same method compares
    ''' equal, so RemoveHandler finds the one added in StartCommander.
    ''' </summary>
    Private Sub StopCommander()
        m_Commander.Close()
        RemoveHandler m_Commander.Complete, New TFTPCommander.CompleteEventHandler(AddressOf CommanderCompleteEvent)
        RemoveHandler m_Commander.StatusUpdate, New TFTPCommander.StatusUpdateEventHandler(AddressOf CommanderStatusEvent)

    End Sub
    ''' <summary>
    ''' Worker loop. Each iteration takes one command, marks the loader busy, builds a commander for
    ''' network commands, runs the matching handler, then marks the loader idle, disposes of the
    ''' commander and clears the cancel flag.
    ''' </summary>
    Private Sub BGLoaderThread()
        Dim bExitNow As Boolean = False
        Dim co As CommandObj
        While (1)
            ' The loop has no other wait, so it relies on the queue's Dequeue blocking until a
            ' command arrives.
            co = PopCommand()

            ' Indicate that the loader is busy
            System.Threading.Interlocked.Exchange(m_bBusy, True)

            ' These seven commands talk to players over TFTP and need a commander for the duration
            ' of the command; the Select after the handlers closes it again.
            Select Case co.cmd
                Case "DOWNLOAD"
                    StartCommander()
                Case "GET STATUS"
                    StartCommander()
                Case "READ CONFIGURATION"
                    StartCommander()
                Case "SEND CONFIGURATION"
                    StartCommander()
                Case "NEW IP CONFIGURATION"
                    StartCommander()
                Case "GET_FILES"
                    StartCommander()
                Case "DELETE_FILES"
                    StartCommander()
            End Select
            ' A cancel request that arrived before the command started turns the command into an
            ' immediate "canceled" completion.
            If co.cmd = "DOWNLOAD" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunDownLoads(co.arg)
                End If
                ' The HTTP server may have been started for any player in the run, so it is shut
                ' down after every DOWNLOAD, whether the run succeeded, failed or was canceled.
                StopHttpServer()
            ElseIf co.cmd = "GET STATUS" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunStatus(co.arg)
                End If
            ElseIf co.cmd = "READ CONFIGURATION" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunReadConfig(co.arg)
                End If
            ElseIf co.cmd = "SEND CONFIGURATION" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunSendConfig(co.arg)
                End If
            ElseIf co.cmd = "NEW IP CONFIGURATION" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunNewIPConfig(co.arg)
                End If
            ElseIf co.cmd = "GET_FILES" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get files canceled", New CompleteStatus(1, True))
                Else
                    RunGetFiles(co.arg)
                End If
            ElseIf co.cmd = "DELETE_FILES" Then
                If IsCanceled() Then
                    RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Delete files canceled", New CompleteStatus(1, True))
                Else
                    RunDeleteFiles(co.arg)
                End If
            ElseIf co.cmd = "START_IDLE_LOOP" Then
                ' Enables the loop, rebuilds the player list from the IdleLoopData argument and
                ' queues the first ping.
                m_bIdleLoopEnabled = True
                InitializeIdleStateData(co.arg)
                PushCommand("RUN_PING", Nothing)
            ElseIf co.cmd = "STOP_IDLE_LOOP" Then
                m_bIdleLoopEnabled = False
            ElseIf co.cmd = "SET_HOT_PLAYER" Then
            ElseIf co.cmd = "COPY_TO_FOLDER" Then
                CopyToFolder(co.arg)
            ElseIf co.cmd = "GOOD_PING" Then
                ' Ping results come back through the queue, so the idle status events are raised
                ' on the loader thread, one at a time, in between other commands.
                Dim status As New IdleStatus
                status.PlayerState = PlayerState.PSPlayerFound
                RaiseIdleLoopStatus(co.arg, status)
            ElseIf co.cmd = "BAD_PING" Then
                Dim status As New IdleStatus
                status.PlayerState = PlayerState.PSNoComm
                RaiseIdleLoopStatus(co.arg, status)
            ElseIf co.cmd = "KICKSTART_IDLE_LOOP" Then
                ' The ping callback always queues KICKSTART_IDLE_LOOP. Another ping is queued only
                ' while the loop is enabled, so STOP_IDLE_LOOP ends the ping chain after the ping
                ' in progress.
                If m_bIdleLoopEnabled = True Then
                    PushCommand("RUN_PING", Nothing)
                End If
            ElseIf co.cmd = "RUN_PING" Then
                ' The ping runs on the thread pool so that a slow ping does not hold up the
                ' command queue.
                ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf cb_run_ping), m_IdleStateData)
            ElseIf co.cmd = "INT_EXIT_THREAD" Then
                ' Lets the current iteration finish its cleanup before leaving the loop.
                bExitNow = True
            End If
            ' Indicate that the loader is done
            System.Threading.Interlocked.Exchange(m_bBusy, False)
            ' The same seven commands that got a commander in StartCommander are closed here,
            ' after the busy flag has been lowered.
            Select Case co.cmd
                Case "DOWNLOAD"
                    StopCommander()
                Case "GET STATUS"
                    StopCommander()
                Case "READ CONFIGURATION"
                    StopCommander()
                Case "SEND CONFIGURATION"
                    StopCommander()
                Case "NEW IP CONFIGURATION"
                    StopCommander()
                Case "GET_FILES"
                    StopCommander()
                Case "DELETE_FILES"
                    StopCommander()
            End Select
            ' Clear the cancel state
            System.Threading.Interlocked.Exchange(m_bCancel, False)
            If bExitNow = True Then
                Exit While
            End If
        End While
    End Sub
    ''' <summary>
    ''' Loads each player in turn. It lists the files on the player, works out which files to delete
    ''' and which to send, sends the delete list, play list and download list in one command set,
    ''' and serves the missing files over HTTP until they are all fetched. It then tells the player
    ''' to refresh. Any error, cancel or timeout ends the whole run with one ETOperationComplete.
    ''' </summary>
    Private Sub RunDownLoads(ByVal DD As DownloadData)
        Dim players As List(Of PlayerObj)
        Dim po As PlayerObj
        players = DD.players
        Dim D8Delete As String = ""
        Dim D8Download As String = ""
        Dim D8PlayList As String = ""

        Dim SFLPlayList As New SmartFileList
        Dim SFLDelete As New SmartFileList
        Dim SFLExisting As New SmartFileList
        ' A single redirector serves the whole run. It is cleared and refilled for each player
        ' with file-name-to-local-path entries, so the HTTP server only answers for that player's
        ' play list.
        Dim httpRedirector As New CLWebServer.HTTPRedirector(DD.serverFilePath)

        For Each po In players
            httpRedirector.Clear()
            If po.PlayerName.Length Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Loading Player: " & po.PlayerName & "," & po.IPAddress & " ..." & vbCrLf, Nothing)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "Loading Player: " & po.IPAddress & " ..." & vbCrLf, Nothing)
            End If

            SFLPlayList.Clear()
            SFLDelete.Clear()
            SFLExisting.Clear()


            ' Play list entries that do not exist locally are reported and skipped: they are not
            ' sent and not put in the play list.
            For Each filerequested As String In po.PlayList.PlayList
                Dim fi As New FileInfo(filerequested)
                If fi.Exists = True Then
                    SFLExisting.Add(fi.Name, fi.Length)
                Else
                    RaiseLoaderEvent(EventType.ETMessage, po, "File not found: " & filerequested, Nothing)
                    Continue For
                End If
                SFLPlayList.Add(fi.Name, fi.Length)
                httpRedirector.Add(fi.Name, fi.FullName, False)
            Next

            ' SFLPlayList has duplicates removed for the delete and download comparisons.
            ' SFLExisting keeps them, so a file listed twice still plays twice.
            SFLPlayList.RemoveDuplicates(True, False)

            ' The flag must be raised before the set begins, because only CommanderCompleteEvent
            ' lowers it and the loop below exits only once it reads zero.
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendHD300ZXCommand("getfiles")
            m_Commander.ReceiveString("/D8files", False)
            m_Commander.EndCommandSet()
            ' Once cancel is requested, the loop still waits up to 10 more polls of 500 ms, about
            ' 5 seconds, for the command set to finish before giving up.
            Dim ecount As Integer = 10
            While (1)
                System.Threading.Thread.Sleep(500)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then Exit While
                If IsCanceled() Then
                    ecount = ecount - 1
                    If ecount = 0 Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                        Return
                    End If
                End If
            End While
            If m_bCommandError = True Then
                RaiseLoaderEvent(EventType.ETOperationComplete, po, m_CommandMessage, New CompleteStatus(1, False))
                Return
            End If
            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                Return
            End If

            ' Parses the player's listing into names and sizes, then drops the listing file itself
            ' and the .tmp, .lst and .conf files. That way control files are neither reported nor
            ' deleted.
            Dim SFL As SmartFileList = ConvertD8FileListToObj(m_Commander.ReceivedString)
            SFL.WildCardRemove("D8files")
            SFL.WildCardRemove("*.tmp")
            SFL.WildCardRemove("*.lst")
            SFL.WildCardRemove("*.conf")
            RaiseLoaderEvent(EventType.ETMessage, po, MakeExistingFileList(SFL), Nothing)
            ' Files on the player that are not in the play list are deleted only when the caller
            ' asked for it. The same control-file filters are applied to the delete list.
            If DD.bDeleteFilesNotInPlayList Then
                SFLDelete = SFL.NotInThisList(SFLPlayList, True, False)
                SFLDelete.WildCardRemove("D8files")
                SFLDelete.WildCardRemove("*.tmp")
                SFLDelete.WildCardRemove("*.lst")
                SFLDelete.WildCardRemove("*.conf")
                D8Delete = CreateD8DeleteList(SFLDelete)
                RaiseLoaderEvent(EventType.ETMessage, po, MakeDeleteFileList(SFLDelete), Nothing)
            End If
            RaiseLoaderEvent(EventType.ETMessage, po, MakePlayListFileList("Play List", SFLExisting, po.PlayList.ImageDuration), Nothing)
            ' Files to send are play list entries not already on the player. The comparison
            ' options are the same ones used for the delete list.
            m_FL_FilesToSend = SFLPlayList.NotInThisList(SFL, True, False)
            Dim Address As String

            If DD.bAutoDetectServerIP = True Then
                Address = GetServerAddress(po.IPAddress)
            Else
                Address = "http://" + DD.serverIP
                If Not My.Settings.httpServerPort = "80" Then
                    Address = Address + ":" + My.Settings.httpServerPort
                End If
            End If
            ' With no usable address, this player is skipped and the run moves on to the next one.
            If Address.Length = 0 Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Player not found, unable to connect to server", Nothing)
                Continue For
            End If
            D8Download = CreateD8DownloadList(Address, m_FL_FilesToSend)
            RaiseLoaderEvent(EventType.ETMessage, po, MakeDownloadList(m_FL_FilesToSend), Nothing)
            ' The server is started only when something must be sent. Raising the flag first means
            ' the wait loop below holds until the status handler has seen every file completed.
            If (m_FL_FilesToSend.Count <> 0) Then
                System.Threading.Interlocked.Exchange(m_bServerDownloadActive, True)
                StartHttpServer(httpRedirector, DD.serverPort)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "No files to download" & vbCrLf, Nothing)
            End If
            ' Second command set: delete, then play list, then download list and "downnow", all
            ' queued before EndCommandSet. The player therefore receives them in this order.
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.StartCommandSet()

            If DD.bDeleteFilesNotInPlayList = True Then
                If (SFLDelete.Count <> 0) Then
                    m_Commander.SendString(D8Delete, "/delete.lst", False)
                    m_Commander.SendHD300ZXCommand("delfiles")
                End If
            End If
            If SFLExisting.Count <> 0 Then

                RaiseLoaderEvent(EventType.ETMessage, po, "Sending play list ..." & vbCrLf, Nothing)
                D8PlayList = CreateD8PlayList(SFLExisting, po.PlayList.ImageDuration)
                m_Commander.SendString(D8PlayList, "/play.lst", False)
            End If
            ' 1000 ms pauses separate the download list upload from the "downnow" command and from
            ' the end of the set.
            If (m_FL_FilesToSend.Count <> 0) Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Downloading in progress ..." & vbCrLf, Nothing)
                m_Commander.Delay(1000)
                m_Commander.SendString(D8Download, "/down.lst", False)
                m_Commander.Delay(1000)
                m_Commander.SendHD300ZXCommand("downnow")
                m_Commander.Delay(1000)
            End If
            m_Commander.EndCommandSet()
            While (1)
                System.Threading.Thread.Sleep(500)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    Exit While
                End If
                If Me.IsCanceled() Then
                    Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                    Return
                End If
            End While
            If m_bCommandError = True Then
                RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: " & m_CommandMessage, New CompleteStatus(1, True))
                Return
            End If
            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                Return
            End If
            ' The player gets 40 one-second ticks, about 40 seconds, to make its first HTTP
            ' request. Once EventGet lowers m_bTimeoutActive the countdown stops, and the loop
            ' then waits only for m_bServerDownloadActive or a cancel.
            m_bTimeoutActive = True
            Dim tcount As Integer = 40
            While (1)
                System.Threading.Thread.Sleep(1000)

                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bServerDownloadActive)
                If Not bRunning Then Exit While

                bRunning = System.Threading.Interlocked.Read(m_bTimeoutActive)
                If bRunning <> 0 Then
                    tcount = tcount - 1
                    If tcount = 0 Then
                        RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Player failed to connect, file not downloaded. The Windows firewall, a virus scan program, or other firewall may be blocking this operation. See Firewall Issues in Help.", New CompleteStatus(1, True))
                        Return
                    End If
                End If
                If Me.IsCanceled() Then
                    Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                    Return
                End If
            End While
            ' After the downloads, the player is told to refresh its content in a separate command
            ' set.
            RaiseLoaderEvent(EventType.ETMessage, po, "Restarting player  ..." & vbCrLf, Nothing)
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.StartCommandSet()
            m_Commander.SendHD300ZXCommand("refreshcontent")
            m_Commander.EndCommandSet()
            While (1)
                System.Threading.Thread.Sleep(500)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    Exit While
                End If
                If Me.IsCanceled() Then
                    Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: Dowload operation canceled", New CompleteStatus(1, True))
                    Return
                End If
            End While

        Next
        ' Reports completion using po, which after the loop holds the last player processed.
        RaiseLoaderEvent(EventType.ETOperationComplete, po, "Completed Load/Play operation for player """ & po.PlayerName & """", New CompleteStatus(0, False))



    End Sub
    ''' <summary>
    ''' Works out without changing anything whether each player is up to date. It compares the files
    ''' on the player with the local play list and, when no file is missing, compares the play list
    ''' stored on the player with the one that would be sent. A communication error for one player
    ''' is reported and the loop moves on; a cancel ends the run.
    ''' </summary>
    Private Sub RunStatus(ByVal players As List(Of PlayerObj))
        Dim D8Delete As String = ""
        Dim D8Download As String = ""

        Dim SFLPlayList As New SmartFileList
        Dim SFLDelete As New SmartFileList
        Dim SFL As SmartFileList
        Dim SFLExisting As New SmartFileList
        Dim SFLDown As New SmartFileList
        Dim fi As FileInfo
        Dim bPlayListMatches As Boolean

        For Each po As PlayerObj In players
            SFLPlayList.Clear()
            SFLDelete.Clear()
            SFLExisting.Clear()
            If po.PlayerName.Length Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Getting Status: " & po.PlayerName & "," & po.IPAddress & " ..." & vbCrLf, Nothing)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "Getting Status: " & po.IPAddress & " ..." & vbCrLf, Nothing)
            End If

            For Each filerequested As String In po.PlayList.PlayList
                fi = New FileInfo(filerequested)
                If fi.Exists = False Then
                    RaiseLoaderEvent(EventType.ETMessage, po, "File not found: " & filerequested & vbCrLf, Nothing)
                    Continue For
                End If
                SFLExisting.Add(fi.Name, fi.Length)
                SFLPlayList.Add(fi.Name, fi.Length)
            Next
            SFLPlayList.RemoveDuplicates(True, False)

            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendHD300ZXCommand("getfiles")
            m_Commander.ReceiveString("/D8files", False)
            m_Commander.EndCommandSet()
            While (1)
                System.Threading.Thread.Sleep(500)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    Exit While
                End If
                If Me.IsCanceled() Then
                    Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Status operation canceled", New CompleteStatus(0, True))
                    Return
                End If
            End While
            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Status operation canceled", New CompleteStatus(0, True))
                Return
            End If

            If m_bCommandError = True Then
                RaiseLoaderEvent(EventType.ETMessage, po, "ERROR: " & m_CommandMessage & vbCrLf, Nothing)
                Continue For
            End If
            SFL = ConvertD8FileListToObj(m_Commander.ReceivedString)
            SFL.WildCardRemove("D8files")
            SFL.WildCardRemove("*.tmp")
            SFL.WildCardRemove("*.lst")
            SFL.WildCardRemove("*.conf")
            RaiseLoaderEvent(EventType.ETMessage, po, MakeExistingFileList(SFL), Nothing)
            SFLDelete = SFL.NotInThisList(SFLPlayList, True, False)
            SFLDelete.WildCardRemove("D8files")
            SFLDelete.WildCardRemove("*.tmp")
            SFLDelete.WildCardRemove("*.lst")
            SFLDelete.WildCardRemove("*.conf")

            D8Delete = CreateD8DeleteList(SFLDelete)

            RaiseLoaderEvent(EventType.ETMessage, po, MakeUnusedFileList(SFLDelete), Nothing)

            ' Files that a Load/Play would have to send: play list entries not found on the
            ' player.
            SFLDown = SFLPlayList.NotInThisList(SFL, True, False)

            ' Built with an empty address for the status run; the resulting list is not sent to
            ' the player here.
            D8Download = CreateD8DownloadList("", SFLPlayList)

            RaiseLoaderEvent(EventType.ETMessage, po, MakeDownloadList(SFLDown), Nothing)

            bPlayListMatches = False
            ' The play list on the unit is fetched only when no file is missing; otherwise the
            ' player is reported as out of date straight away.
            If SFLDown.Count = 0 Then
                System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
                m_Commander.ServerIP = po.IPAddress
                m_Commander.StartCommandSet()
                m_Commander.ReceiveString("/play.lst", False)
                m_Commander.EndCommandSet()
                While (1)
                    System.Threading.Thread.Sleep(500)
                    Dim bRunning As Long
                    bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                    If Not bRunning Then
                        Exit While
                    End If
                    If Me.IsCanceled() Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Status operation canceled", New CompleteStatus(0, True))
                        Return
                    End If
                End While
                Dim D8PL As D8PLObj
                D8PL = ConvertD8PlayListToObj(m_Commander.ReceivedString)
                Dim SFLPL As SmartFileList
                SFLPL = D8PL.SFL
                ' A Compare result of 0 means the local play list and the unit's play list hold
                ' the same entries under the options passed.
                Dim iComp As Integer = SFLExisting.Compare(SFLPL, True, True)
                If iComp = 0 Then
                    bPlayListMatches = True
                End If
                ' The image duration only counts when the unit's play list has a line carrying a
                ' duration; a mismatch then marks the player as out of date.
                If D8PL.bContainsImage = True Then
                    If po.PlayList.ImageDuration <> D8PL.ImageDuration Then
                        bPlayListMatches = False
                    End If
                End If
                RaiseLoaderEvent(EventType.ETMessage, po, MakePlayListFileList("Play List to be Loaded", SFLExisting, po.PlayList.ImageDuration), Nothing)
                RaiseLoaderEvent(EventType.ETMessage, po, MakePlayListFileList("Play List on Unit", SFLPL, D8PL.ImageDuration), Nothing)
            End If
            If (bPlayListMatches = True) Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Player """ & po.PlayerName & """ is up-to-date with current play list" & vbCrLf, Nothing)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "Player """ & po.PlayerName & """ is not up-to-date, please select Load/Play" & vbCrLf, Nothing)
            End If
        Next
        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed status", New CompleteStatus(0, False))

    End Sub
    ''' <summary>
    ''' Uploads each player's ConfigurationString as /config.conf and tells the player to restore
    ''' it. A failure for one player is reported and skipped; a cancel stops the run.
    ''' </summary>
    Private Sub RunSendConfig(ByVal players As List(Of PlayerObj))
        For Each po As PlayerObj In players
            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Send configuration canceled", New CompleteStatus(0, True))
                Return
            End If
            If po.PlayerName.Length Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Sending configuration to player: " & po.PlayerName & "," & po.IPAddress & " ...", Nothing)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "Sending configuration to player: " & po.IPAddress & " ...", Nothing)
            End If
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendString(po.ConfigurationString, "/config.conf", False)
            ' Waits 2 seconds inside the command set between the upload and the "restoreconfig"
            ' command.
            m_Commander.Delay(2000)
            m_Commander.SendHD300ZXCommand("restoreconfig")
            m_Commander.EndCommandSet()
            ' Cancel is only checked after the command set has finished, so a set in progress
            ' always runs to completion.
            While (1)
                System.Threading.Thread.Sleep(1000)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    If Me.IsCanceled() Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Send configuration canceled", New CompleteStatus(0, True))
                        Return
                    End If
                    Exit While
                End If
            End While
            If m_bCommandError = True Then
                RaiseLoaderEvent(EventType.ETMessage, po, "ERROR: " & m_CommandMessage, Nothing)
                Continue For
            End If
            RaiseLoaderEvent(EventType.ETMessage, po, "Configuration successfully sent (now rebooting): " & po.PlayerName & "," & po.IPAddress & vbCrLf, Nothing)
        Next
        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed send configuration", New CompleteStatus(0, False))
    End Sub

    ''' <summary>
    ''' Reads each player's configuration and records it in m_ResultList. When any of the four
    ''' play-list settings differ from Single, HDD, Standard and Off, it rewrites them and sends the
    ''' configuration back for the player to restore. Per-player failures are reported as messages
    ''' or ETError events and the loop continues.
    ''' </summary>
    Private Sub RunNewIPConfig(ByVal players As List(Of PlayerObj))
        m_ResultList = New List(Of PlayerObj)
        For Each po As PlayerObj In players
            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Quick Sign configuration canceled", New CompleteStatus(0, True))
                Return
            End If
            If po.PlayerName.Length Then
                RaiseLoaderEvent(EventType.ETMessage, po, "Configuring: " & po.PlayerName & "," & po.IPAddress & " ..." & vbCrLf, Nothing)
            Else
                RaiseLoaderEvent(EventType.ETMessage, po, "Configuring: " & po.IPAddress & " ..." & vbCrLf, Nothing)
            End If
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendHD300ZXCommand("saveconfig")
            m_Commander.ReceiveString("/config.conf", False)
            m_Commander.EndCommandSet()
            While (1)
                System.Threading.Thread.Sleep(200)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    If Me.IsCanceled() Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Quick Sign configuration canceled", New CompleteStatus(0, True))
                        Return
                    End If
                    Exit While
                End If
            End While
            If m_bCommandError = True Then
                If po.PlayerName.Length Then
                    RaiseLoaderEvent(EventType.ETMessage, po, "ERROR " & m_CommandMessage & ": " & po.PlayerName & ", " & po.IPAddress & vbCrLf, Nothing)
                Else
                    RaiseLoaderEvent(EventType.ETMessage, po, "ERROR " & m_CommandMessage & ": " & po.IPAddress & vbCrLf, Nothing)

                End If
            Else
                ' The copy is added to m_ResultList before its configuration is parsed, so a
                ' configuration that fails to import still appears in the results.
                Dim newPo As New PlayerObj(po.PlayerName, po.IPAddress)

                newPo.ConfigurationString = m_Commander.ReceivedString
                m_ResultList.Add(newPo)
                Dim playerconfig As HD300ZXConfig
                playerconfig = New HD300ZXConfig

                Dim playerbImportOK As Boolean
                playerbImportOK = playerconfig.ImportString(newPo.ConfigurationString)
                If playerbImportOK = False Then
                    If po.PlayerName.Length Then
                        RaiseLoaderEvent(EventType.ETError, po, "ERROR Invalid configuration file: " & po.PlayerName & ", " & po.IPAddress & vbCrLf, Nothing)
                    Else
                        RaiseLoaderEvent(EventType.ETError, po, "ERROR Invalid configuration file: " & po.IPAddress & vbCrLf, Nothing)
                    End If
                Else
                    ' All four settings must already match for the player to be left alone; any
                    ' single difference leads to a rewrite.
                    If playerconfig.Play_List = "Single" And playerconfig.Play_List_Path = "HDD" And playerconfig.Play_Mode = "Standard" And playerconfig.Download_List = "Off" Then
                        If po.PlayerName.Length Then
                            RaiseLoaderEvent(EventType.ETMessage, po, "Player is configured ( no changes needed ): " & po.PlayerName & ", " & po.IPAddress & vbCrLf, Nothing)
                        Else
                            RaiseLoaderEvent(EventType.ETMessage, po, "Player is configured ( no changed needed ): " & po.IPAddress & vbCrLf, Nothing)
                        End If
                    Else
                        playerconfig.Play_List = "Single"
                        playerconfig.Play_List_Path = "HDD"
                        playerconfig.Play_Mode = "Standard"
                        playerconfig.Download_List = "Off"
                        ' Exported with LF line ends before being uploaded, the same line
                        ' separator used in the lists sent to the player.
                        newPo.ConfigurationString = playerconfig.ExportString(vbLf)

                        System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
                        m_Commander.ServerIP = newPo.IPAddress
                        m_Commander.StartCommandSet()
                        m_Commander.SendString(newPo.ConfigurationString, "/config.conf", False)
                        m_Commander.SendHD300ZXCommand("restoreconfig")
                        m_Commander.EndCommandSet()
                        While (1)
                            System.Threading.Thread.Sleep(200)
                            Dim bRunning As Long
                            bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                            If Not bRunning Then
                                Exit While
                            End If
                        End While
                        If m_bCommandError = True Then
                            If po.PlayerName.Length Then
                                RaiseLoaderEvent(EventType.ETError, po, "ERROR " & m_CommandMessage & ": " & po.PlayerName & ", " & po.IPAddress & vbCrLf, Nothing)
                            Else
                                RaiseLoaderEvent(EventType.ETError, po, "ERROR " & m_CommandMessage & ": " & po.IPAddress & vbCrLf, Nothing)
                            End If
                        Else
                            If po.PlayerName.Length Then
                                RaiseLoaderEvent(EventType.ETMessage, po, "Player configured successfully ( now rebooting ): " & po.PlayerName & ", " & po.IPAddress & vbCrLf, Nothing)
                            Else
                                RaiseLoaderEvent(EventType.ETMessage, po, "Player configured successfully ( now rebooting ): " & po.IPAddress & vbCrLf, Nothing)
                            End If
                        End If
                    End If
                End If


            End If
        Next

        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed Quick Sign configuration", New CompleteStatus(0, False))
    End Sub
    ''' <summary>
    ''' Reads /config.conf from each player after asking it to save its configuration. The first
    ''' communication error ends the whole run, and m_ResultList keeps the players read up to that
    ''' point.
    ''' </summary>
    Private Sub RunReadConfig(ByVal players As List(Of PlayerObj))
        m_ResultList = New List(Of PlayerObj)
        For Each po As PlayerObj In players
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendHD300ZXCommand("saveconfig")
            m_Commander.ReceiveString("/config.conf", False)
            m_Commander.EndCommandSet()
            While (1)
                System.Threading.Thread.Sleep(200)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then
                    Exit While
                End If
            End While
            ' An error is reported as ETOperationComplete with an error count of 0, and the
            ' remaining players are not read.
            If m_bCommandError = True Then
                RaiseLoaderEvent(EventType.ETOperationComplete, po, "ERROR: " & m_CommandMessage, New CompleteStatus(0, False))
                Return
            End If
            Dim newPo As New PlayerObj(po.PlayerName, po.IPAddress)
            newPo.ConfigurationString = m_Commander.ReceivedString
            m_ResultList.Add(newPo)
        Next

        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed read configuration", New CompleteStatus(0, False))
    End Sub
    ''' <summary>
    ''' For each player, sends the list of files held in its Tag and asks the player to delete them.
    ''' It then checks repeatedly, by listing the player's files again, until none of those files
    ''' remain. Canceling at any wait ends the whole run.
    ''' </summary>
    Private Sub RunDeleteFiles(ByVal DD As DeleteFileData)
        Dim D8Delete As String
        Dim SFL As SmartFileList

        ' get the players
        Dim players As List(Of PlayerObj)
        Dim po As PlayerObj
        players = DD.players

        For Each po In players
            RaiseLoaderEvent(EventType.ETMessage, po, "Deleting Files", Nothing)

            ' po.Tag is expected to hold the SmartFileList of files to delete. Entries are removed
            ' from that same list as they are confirmed gone.
            SFL = po.Tag

            D8Delete = CreateD8DeleteList(SFL)
            RaiseLoaderEvent(EventType.ETMessage, po, MakeDeleteFileList(SFL), Nothing)

            ' A player with nothing to delete ends the whole method with a completion event, so
            ' players after it in the list are not processed.
            If SFL.Count = 0 Then
                RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed delete files" & vbCrLf, New CompleteStatus(0, False))
                Return
            End If
            System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
            m_Commander.ServerIP = po.IPAddress
            m_Commander.StartCommandSet()
            m_Commander.SendString(D8Delete, "/delete.lst", False)
            m_Commander.SendHD300ZXCommand("delfiles")
            m_Commander.EndCommandSet()
            Dim eCount As Integer = 10
            While (1)
                System.Threading.Thread.Sleep(500)
                Dim bRunning As Long
                bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
                If Not bRunning Then Exit While
                If IsCanceled() Then
                    eCount = eCount - 1
                    If eCount = 0 Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "Delete files canceled", New CompleteStatus(1, True))
                        Return
                    End If
                End If
            End While

            Do
                Dim gfr As GetFilesResultObj

                SFL = po.Tag
                ' Before each re-check, waits 15 seconds when more than 10 files remain and 4
                ' seconds otherwise. With a count of 4, the loop sleeps 4 times before the count
                ' reaches zero.
                If SFL.Count > 10 Then
                    eCount = 15
                Else
                    eCount = 4
                End If

                While eCount <> 0
                    System.Threading.Thread.Sleep(1000)
                    eCount = eCount - 1
                    If eCount = 0 Then
                        Exit While
                    End If
                    If Me.IsCanceled() Then
                        Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "Delete files canceled", New CompleteStatus(1, True))
                        Return
                    End If
                End While

                ' Lists the player's files again. A communication error leaves the loop without
                ' further checks, and the run goes on to the next player.
                gfr = GetExistingFiles(po)
                If gfr.Canceled Then
                    Me.RaiseLoaderEvent(EventType.ETOperationComplete, po, "Delete files canceled", New CompleteStatus(1, True))
                    Return
                End If

                If gfr.IsError Then
                    Exit Do
                End If
                Dim fileNotList As New SmartFileList
                Dim bFound As Boolean
                ' Collects requested names that no longer appear on the player and drops them from
                ' SFL. The Do loop repeats until every requested file has disappeared.
                For Each sfi As SmartFileItem In SFL.List
                    bFound = False
                    For Each sfi2 As SmartFileItem In gfr.SFL.List
                        If sfi.Name = sfi2.Name Then
                            bFound = True
                            Exit For
                        End If
                    Next
                    If bFound Then
                    Else
                        fileNotList.Add(sfi.Name, 0)
                    End If
                Next

                For Each sfi As SmartFileItem In fileNotList.List
                    SFL.RemoveFilesByName(sfi.Name)
                Next
            Loop While SFL.Count <> 0
        Next
        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Completed delete files" & vbCrLf, New CompleteStatus(0, False))
    End Sub
    ''' <summary>
    ''' Lists the files on one player. The list itself reaches the caller through the
    ''' ETFilesOnPlayer event raised inside GetExistingFiles, and this method reports only
    ''' completion, cancel or error.
    ''' </summary>
    Private Sub RunGetFiles(ByVal GFP As GetFileParms)
        Dim po As PlayerObj
        Dim gfr As GetFilesResultObj

        po = GFP.player
        gfr = GetExistingFiles(po)
        If gfr.Canceled = True Then
            RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get file operation canceled", New CompleteStatus(1, True))
            Return
        End If
        If gfr.IsError = True Then
            RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, gfr.ErrMsg, New CompleteStatus(1, False))
            Return
        End If
        RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Get file operation complete", New CompleteStatus(0, False))

    End Sub
    ''' <summary>
    ''' Result of GetExistingFiles. Canceled and IsError are separate, and SFL is set only when both
    ''' are False.
    ''' </summary>
    Private Class GetFilesResultObj
        Public SFL As SmartFileList
        Public Canceled As Boolean
        Public IsError As Boolean
        Public ErrMsg As String
    End Class
    Public Class GetFileParms
        Public player As PlayerObj
    End Class
    ''' <summary>
    ''' Payload of the ETFilesOnPlayer event. FreeSpace is always set to 0 by GetExistingFiles.
    ''' </summary>
    Public Class FilesOnPlayerData
        Public FilesOnPlayer As SmartFileList
        Public FreeSpace As Long
    End Class


    ''' <summary>
    ''' Runs "getfiles" on the player and receives /D8files through the commander. It then parses
    ''' and filters the listing and publishes a copy of it as an ETFilesOnPlayer event. Callers that
    ''' need the list use result.SFL.
    ''' </summary>
    Private Function GetExistingFiles(ByVal p As PlayerObj) As GetFilesResultObj
        Dim result As New GetFilesResultObj
        Dim SFL As SmartFileList
        Dim FilesOnPlayer As FilesOnPlayerData
        Dim eCount As Integer

        RaiseLoaderEvent(EventType.ETMessage, p, "Get existing files on player " & p.PlayerName & " (" & p.IPAddress & ") ...", Nothing)

        System.Threading.Interlocked.Exchange(m_bCommandSetActive, True)
        m_Commander.ServerIP = p.IPAddress
        m_Commander.StartCommandSet()
        m_Commander.SendHD300ZXCommand("getfiles")
        m_Commander.ReceiveString("/D8files", False)
        m_Commander.EndCommandSet()
        ' After a cancel request, waits up to 10 more polls of 500 ms, about 5 seconds, for the
        ' command set before reporting a cancel.
        eCount = 10
        While (1)
            System.Threading.Thread.Sleep(500)
            Dim bRunning As Long
            bRunning = System.Threading.Interlocked.Read(m_bCommandSetActive)
            If Not bRunning Then Exit While
            If IsCanceled() Then
                eCount = eCount - 1
                If eCount = 0 Then
                    result.Canceled = True
                    result.ErrMsg = "Get files canceled"
                    Return result
                End If
            End If
        End While
        If m_bCommandError = True Then
            result.IsError = True
            result.ErrMsg = "Communication error"
            Return result
        End If
        If Me.IsCanceled() Then
            result.Canceled = True
            result.ErrMsg = "Get files canceled"
            Return result
        End If
        SFL = ConvertD8FileListToObj(m_Commander.ReceivedString)
        SFL.WildCardRemove("D8files")
        SFL.WildCardRemove("*.tmp")
        SFL.WildCardRemove("*.lst")
        SFL.WildCardRemove("*.conf")
        FilesOnPlayer = New FilesOnPlayerData
        ' The event carries a clone, so a handler holding on to it is not affected when callers
        ' such as RunDeleteFiles work with result.SFL.
        FilesOnPlayer.FilesOnPlayer = SFL.Clone()
        FilesOnPlayer.FreeSpace = 0
        RaiseLoaderEvent(EventType.ETFilesOnPlayer, p, "Got files on player", FilesOnPlayer)
        result.SFL = SFL
        Return result
    End Function


    ''' <summary>
    ''' Resets the shared idle state for a new loop: one IdlePlayerStatus per player, starting at
    ''' index 0 with FirstTime set, so the first pass is not paced.
    ''' </summary>
    Private Sub InitializeIdleStateData(ByVal id As IdleLoopData)
        Dim players As New List(Of IdlePlayerStatus)
        For Each po As PlayerObj In id.players
            players.Add(New IdlePlayerStatus(po))
        Next
        m_IdleStateData.players = players
        m_IdleStateData.currentPlayerIndex = 0
        m_IdleStateData.pingTimeCounter = 0
        m_IdleStateData.pingTime = MINIMUM_IDLE_PING_TIME
        m_IdleStateData.bCheckHotPlayer = False
        m_IdleStateData.FirstTime = True
    End Sub
    ''' <summary>
    ''' Shared between the loader thread, which initialises it, and the thread-pool ping callback,
    ''' which advances currentPlayerIndex and FirstTime.
    ''' </summary>
    Private Class IdleStateData
        Public players As New List(Of IdlePlayerStatus)
        Public currentPlayerIndex As Integer
        Public pingTimeCounter As Integer
        Public pingTime As Integer
        Public HotPlayerIndex As Integer
        Public bCheckHotPlayer As Boolean
        Public FirstTime As Boolean
    End Class
    ''' <summary>
    ''' Argument of DOWNLOAD. PreChecks reads serverCopyFiles and serverFilePath; RunDownLoads uses
    ''' the players, path, port, server address fields and the delete option.
    ''' </summary>
    Public Class DownloadData
        Public players As List(Of PlayerObj)
        Public serverFilePath As String
        Public serverPort As Integer
        Public serverIP As String
        Public serverCopyFiles As Boolean
        Public bAutoDetectServerIP As Boolean
        Public bDeleteFilesNotInPlayList As Boolean = False
        Public bDoNotLoop As Boolean = False
    End Class
    Public Class DeleteFileData
        Public players As List(Of PlayerObj)
    End Class
    Public Class IdleLoopData
        Public players As List(Of PlayerObj)
        Public hotPlayerIP As String
    End Class
    Public Class CopyToFolderParms
        Public folderPath As String
        Public playList As PlayListObj
    End Class
    Public Class IdleStatus
        Public PlayerState As PlayerState
    End Class
    Public Class LoaderEventObj
        Public EventType As EventType
        Public PlayerIP As String
        Public PlayerName As String
        Public Player As PlayerObj
        Public TimeStamp As DateTime
        Public EventTypeData As Object
        Public Message As String
    End Class
    ''' <summary>
    ''' errorCount is nonzero for failures and Canceled marks canceled operations. Some cancel paths
    ''' report an errorCount of 0 with Canceled True.
    ''' </summary>
    Public Class CompleteStatus
        Public errorCount As Integer = 0
        Public Canceled As Boolean = False
        Public Sub New(ByVal errCount As Integer, ByVal iscanceled As Boolean)
            errorCount = errCount
            Canceled = iscanceled
        End Sub
    End Class
    ''' <summary>
    ''' Values start at 2, so a default of 0 is none of these states.
    ''' </summary>
    Public Enum PlayerState
        PSUnknown = 2
        PSNoComm = 3
        PSPlayerFound = 4
    End Enum
    Public Enum EventType
        ETPlayerStatus
        ETState
        ETMessage
        ETError
        ETFilesOnPlayer
        ETIdleStatus
        ETResolutionSet
        ETPlayListLoaded
        ETOperationComplete
        ETProgressCounter
    End Enum
    ''' <summary>
    ''' failCount counts consecutive failed pings for one player; cb_run_ping resets it on success
    ''' and after reporting a bad ping.
    ''' </summary>
    Private Class IdlePlayerStatus
        Public pObj As PlayerObj
        Public failCount As Integer = 0
        Public Sub New(ByVal p As PlayerObj)
            pObj = p
        End Sub
    End Class
    ''' <summary>
    ''' Builds an ETIdleStatus event for the idle loop handler. TimeStamp and Player are not filled
    ''' in here.
    ''' </summary>
    Private Sub RaiseIdleLoopStatus(ByVal po As PlayerObj, ByVal IStatus As IdleStatus)
        Dim LoaderEventDataObj As New LoaderEventObj
        LoaderEventDataObj.EventType = EventType.ETIdleStatus
        LoaderEventDataObj.Message = ""
        LoaderEventDataObj.PlayerIP = po.IPAddress
        LoaderEventDataObj.PlayerName = po.PlayerName
        LoaderEventDataObj.EventTypeData = IStatus
        RaiseEvent IdleLoopStatus(LoaderEventDataObj)
    End Sub
    Private Sub RaiseIdleLoopLoadPL(ByVal po As PlayerObj)
        Dim LoaderEventDataObj As New LoaderEventObj
        LoaderEventDataObj.EventType = EventType.ETPlayListLoaded
        LoaderEventDataObj.Message = ""
        LoaderEventDataObj.Player = po
        LoaderEventDataObj.PlayerIP = po.IPAddress
        LoaderEventDataObj.PlayerName = po.PlayerName

        LoaderEventDataObj.EventTypeData = Nothing
        RaiseEvent IdleLoopStatus(LoaderEventDataObj)
    End Sub
    ''' <summary>
    ''' Builds every LoaderEvent. When no player is given, PlayerIP and PlayerName are empty strings
    ''' rather than Nothing, so handlers can concatenate them directly.
    ''' </summary>
    Private Sub RaiseLoaderEvent(ByVal et As EventType, ByVal po As PlayerObj, ByVal msg As String, ByVal EventData As Object)
        Dim LoaderEventDataObj As New LoaderEventObj
        LoaderEventDataObj.TimeStamp = Now()
        LoaderEventDataObj.EventType = et
        LoaderEventDataObj.EventTypeData = EventData
        If Not IsNothing(po) Then
            LoaderEventDataObj.PlayerIP = po.IPAddress
            LoaderEventDataObj.PlayerName = po.PlayerName
        Else
            LoaderEventDataObj.PlayerIP = ""
            LoaderEventDataObj.PlayerName = ""
        End If

        LoaderEventDataObj.Player = po
        LoaderEventDataObj.Message = msg
        RaiseEvent LoaderEvent(LoaderEventDataObj)
    End Sub
    ''' <summary>
    ''' Formats a listing for the log: one "name, size (formatted size)" line per file, with {1:d}
    ''' printing the raw byte count, then a total line. The total line is added even when the list
    ''' is empty.
    ''' </summary>
    Private Function MakeExistingFileList(ByVal fl As SmartFileList) As String
        Dim ret As String = ""
        If fl.Count = 0 Then
            ret = "Files on Player: <none>" & vbNewLine
        Else
            ret = "Files on Player:" & vbNewLine
            For Each sfi As SmartFileItem In fl.List
                ret = ret & String.Format("{0}, {1:d}", sfi.Name, sfi.Size) & " (" & FormatBigNumber(sfi.Size) & ")" & vbNewLine
            Next
        End If

        ret = ret & vbNewLine & "Total Size of Files on Player: " & fl.TotalFileSize & " (" & FormatBigNumber(fl.TotalFileSize) & ")" & vbNewLine
        Return ret
    End Function
    Private Function MakeDownloadList(ByVal fl As SmartFileList) As String
        Dim ret As String = ""
        If fl.Count = 0 Then
            ret = "Files to be Downloaded: <none>" & vbNewLine
        Else
            ret = "Files to be Downloaded:" & vbNewLine
            For Each sfi As SmartFileItem In fl.List
                ret = ret & String.Format("{0}, {1:d}", sfi.Name, sfi.Size) & " (" & FormatBigNumber(sfi.Size) & ")" & vbNewLine
            Next
        End If

        ret = ret & vbNewLine & "Total Size of Files to be Downloaded: " & fl.TotalFileSize & " (" & FormatBigNumber(fl.TotalFileSize) & ")" & vbNewLine
        Return ret
    End Function
    Private Function MakeDeleteFileList(ByVal fl As SmartFileList) As String
        Dim ret As String = ""
        If fl.Count = 0 Then
            ret = "Delete List: <none>" & vbNewLine
        Else
            ret = "Delete List:" & vbNewLine
            For Each sfi As SmartFileItem In fl.List
                ret = ret & sfi.Name & vbNewLine
            Next
        End If
        Return ret
    End Function
    Private Function MakeUnusedFileList(ByVal fl As SmartFileList) As String
        Dim ret As String = ""
        If fl.Count = 0 Then
            ret = "Unused Files on Player: <none>" & vbNewLine
        Else
            ret = "Unused Files on Player:" & vbNewLine
            For Each sfi As SmartFileItem In fl.List
                ret = ret & sfi.Name & vbNewLine
            Next
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Formats a play list for the log. An ImageDuration of 0 is shown as "&lt;not used&gt;"
    ''' instead of a number.
    ''' </summary>
    Private Function MakePlayListFileList(ByVal Prompt As String, ByVal fl As SmartFileList, ByVal ImageDuration As Integer) As String
        Dim ret As String = ""
        If fl.Count = 0 Then
            ret = Prompt & ": <none>" & vbNewLine
        Else
            If ImageDuration = 0 Then
                ret = Prompt & " (image duration=<not used>) :" & vbNewLine
            Else
                ret = Prompt & " (image duration=" & ImageDuration & ") :" & vbNewLine
            End If
            For Each sfi As SmartFileItem In fl.List
                ret = ret & sfi.Name & vbNewLine
            Next
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Parsed form of a player's play.lst. ImageDuration holds the value read from the first line
    ''' that has one, after the +5 adjustment.
    ''' </summary>
    Private Class D8PLObj
        Public SFL As SmartFileList
        Public bContainsImage As Boolean
        Public ImageDuration As Integer
    End Class
    ''' <summary>
    ''' Parses a play list received from a player: one entry per LF-separated line, with every entry
    ''' given a size of 0. A line of two words whose second word is numeric contributes its first
    ''' word as the file name and its number as the image duration. Any other non-empty line is
    ''' taken whole as a file name.
    ''' </summary>
    Private Function ConvertD8PlayListToObj(ByVal D8PlayList As String) As D8PLObj
        Dim SFL As New SmartFileList
        Dim po As D8PLObj
        po = New D8PLObj
        po.bContainsImage = False
        Dim line As String
        Dim ivalue As Integer
        Dim words() As String
        Dim sz() As String = Split(D8PlayList, vbLf)
        For i As Integer = sz.GetLowerBound(0) To sz.GetUpperBound(0)
            line = sz(i)
            ' Trimming the slash and CR means "/clip.jpg 10" and "/clip.mpg" both match names as
            ' they appear in the local list.
            line = line.Trim(vbLf, vbCr, "/"c, " "c)
            words = Split(line, " ")
            If words.Length = 2 Then
                If IsNumeric(words(1)) Then
                    ' Adds 5 to the stored number, reversing the -5 written by CreateD8PlayList: a
                    ' duration of 15 is written as 10 and read back as 15. Only the first such
                    ' line sets the duration.
                    ivalue = Val(words(1)) + 5
                    If po.bContainsImage = False Then
                        po.bContainsImage = True
                        po.ImageDuration = ivalue
                    End If
                End If
                If words(0).Length Then
                    SFL.Add(words(0), 0)
                End If
            Else
                If line.Length Then
                    SFL.Add(line, 0)
                End If
            End If
        Next
        po.SFL = SFL
        Return po
    End Function
    ''' <summary>
    ''' Turns the player's file listing into names and sizes. Each trimmed line must contain the two
    ''' "root" fields; the field after them becomes the size and the last field the file name. Lines
    ''' that do not match, or whose size is not a whole number, are skipped.
    ''' </summary>
    Private Function ConvertD8FileListToObj(ByVal D8List As String) As SmartFileList
        Dim SFL As New SmartFileList
        Dim sz() As String = Split(D8List, vbLf)
        Dim ret As String
        Dim line As String
        Dim size As Long
        Dim res As Match
        For i As Integer = sz.GetLowerBound(0) To sz.GetUpperBound(0)
            line = Trim(sz(i))
            ret = "^.+\s+.+root\s+root\s+(?<size>.+)\s+.+\s+.+\s+.+\s(?<file>.+)$"

            res = Regex.Match(line, ret)
            If res.Success Then
                size = 0
                If Long.TryParse(res.Groups("size").Value, size) Then
                    SFL.Add(res.Groups("file").Value, size)
                End If

            End If
        Next
        Return SFL
    End Function
    ''' <summary>
    ''' One line per file, "&lt;address&gt;/name /name" followed by LF: the URL to fetch, then the
    ''' path to store it under on the player. With an empty address the URL part is just "/name".
    ''' </summary>
    Private Function CreateD8DownloadList(ByVal address As String, ByVal SFL As SmartFileList) As String
        Dim ret As String = ""
        For Each sfi As SmartFileItem In SFL.List
            ret = ret & address & "/" & sfi.Name & " /" & sfi.Name & vbLf
        Next
        Return ret
    End Function
    ''' <summary>
    ''' One "/name" line per file, separated by LF, the same path form used in the download list.
    ''' </summary>
    Private Function CreateD8DeleteList(ByVal SFL As SmartFileList) As String
        Dim ret As String = ""
        For Each sfi As SmartFileItem In SFL.List
            ret = ret & "/" & sfi.Name & vbLf
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Writes a play list for the player with LF line ends. Only items whose Extension is exactly
    ''' ".jpg" get a duration field, written as ImageDuration - 5; ConvertD8PlayListToObj adds the 5
    ''' back.
    ''' </summary>
    Private Function CreateD8PlayList(ByVal SFL As SmartFileList, ByVal ImageDuration As Integer) As String
        Dim ret As String = ""
        For Each sfi As SmartFileItem In SFL.List
            If sfi.Extension = ".jpg" Then
                ret = ret & "/" & sfi.Name & " " & ImageDuration - 5 & vbLf
            Else
                ret = ret & "/" & sfi.Name & vbLf
            End If
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Same format as CreateD8PlayList but with vbNewLine (CR LF) line ends, for play.lst files
    ''' written to a local folder.
    ''' </summary>
    Private Function CreateWindowsCompatibleD8PlayList(ByVal SFL As SmartFileList, ByVal ImageDuration As Integer) As String
        Dim ret As String = ""
        For Each sfi As SmartFileItem In SFL.List
            If sfi.Extension = ".jpg" Then
                ret = ret & "/" & sfi.Name & " " & ImageDuration - 5 & vbNewLine
            Else
                ret = ret & "/" & sfi.Name & vbNewLine
            End If
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Formats a download progress report, for example a percent of 42 becomes "42%".
    ''' </summary>
    Public Class ProgressCounterData
        Public HumanReadableBytes As String
        Public Percent As String
        Public Sub New(ByVal downloaded_size As Long, ByVal pct As Integer)
            HumanReadableBytes = FormatBigNumber(downloaded_size)
            Percent = pct.ToString & "%"
        End Sub
    End Class
    ''' <summary>
    ''' Pings the current player with a 5000 ms timeout on a thread-pool thread. It reports results
    ''' back through the queue, paces the loop and advances to the next player. Ending with
    ''' KICKSTART_IDLE_LOOP returns control to the loader thread, which decides whether to ping
    ''' again.
    ''' </summary>
    Private Sub cb_run_ping(ByVal obj As Object)
        Dim status As IdleStatus
        Dim IStateData As IdleStateData

        Dim starttime As DateTime = DateTime.Now
        IStateData = obj
        Dim ipIndex As Integer = IStateData.currentPlayerIndex
        ' The index check lets an empty player list pass straight through to the pacing and
        ' requeue steps.
        If ipIndex < m_IdleStateData.players.Count Then
            Dim ipstat As IdlePlayerStatus = IStateData.players.Item(ipIndex)
            status = New IdleStatus
            Dim bPingSuccess As Boolean
            Try
                Console.WriteLine("check player " & ipstat.pObj.IPAddress)
                ' Any exception from the ping, such as an unresolvable address, counts as a failed
                ' ping.
                bPingSuccess = My.Computer.Network.Ping(ipstat.pObj.IPAddress, 5000)

            Catch ex As Exception
                bPingSuccess = False
            End Try
            If bPingSuccess Then
                Console.WriteLine("good ping " & ipstat.pObj.IPAddress)

                PushCommand("GOOD_PING", ipstat.pObj)
                ipstat.failCount = 0
            Else
                ipstat.failCount += 1
            End If
            ' A single failure is not reported. Two failures in a row send BAD_PING and reset the
            ' count, so a steadily offline player is reported on every second pass.
            If ipstat.failCount > 1 Then
                Console.WriteLine("bad ping " & ipstat.pObj.IPAddress)
                PushCommand("BAD_PING", ipstat.pObj)
                ipstat.failCount = 0
            End If
        End If

        ' The first pass through the players runs without pauses. After that, each ping is padded
        ' to about 10 seconds: if the ping took 3 seconds, the thread sleeps 7000 ms. Only the
        ' whole-seconds part of the elapsed time is used.
        If m_IdleStateData.FirstTime Then
            m_IdleStateData.pingTimeCounter = 0
        Else
            Dim curtime As DateTime = DateTime.Now
            Dim ts As TimeSpan = curtime.Subtract(starttime)
            If ts.Seconds < 10 Then
                Thread.Sleep(((10 * 1000) - (ts.Seconds * 1000)))
            End If
        End If

        ' Moving past the last player wraps to 0 and ends the unpaced first pass.
        m_IdleStateData.currentPlayerIndex += 1
        If m_IdleStateData.currentPlayerIndex >= m_IdleStateData.players.Count Then
            m_IdleStateData.currentPlayerIndex = 0
            m_IdleStateData.FirstTime = False
        End If
        ' Queued whether or not the ping succeeded; the loader thread re-arms the ping only while
        ' m_bIdleLoopEnabled is True.
        PushCommand("KICKSTART_IDLE_LOOP", Nothing)
    End Sub
    Public Sub SetIdleHotPlayer(ByVal IPAddress As String)
        PushCommand("SET_HOT_PLAYER", IPAddress)
    End Sub
    Private m_LastRequestedFile As String
    ''' <summary>
    ''' Creates the server only if none is running, so for later players in a run the server already
    ''' started is kept.
    ''' </summary>
    Private Sub StartHttpServer(ByVal rdir As CLWebServer.HTTPRedirector, ByVal serverPort As Integer)
        If cHTTPServer Is Nothing Then
            cHTTPServer = New CLWebServer.MyWebServer(rdir, serverPort)
        End If
    End Sub
    ''' <summary>
    ''' Closes the server and clears the field so that the next download run creates a new one.
    ''' </summary>
    Private Sub StopHttpServer()
        If cHTTPServer Is Nothing Then Return
        cHTTPServer.CloseServer()
        cHTTPServer = Nothing
    End Sub
    ''' <summary>
    ''' Translates web server events into loader messages and keeps the download bookkeeping that
    ''' RunDownLoads waits on. The first GET stops the connect timeout, and each finished request
    ''' removes its file from m_FL_FilesToSend.
    ''' </summary>
    Private Sub cHTTPServer_StatusUpdate(ByVal etype As CLWebServer.MyWebServer.WebServerEventType, ByVal edata As Object) Handles cHTTPServer.StatusUpdate
        Select Case etype
            Case CLWebServer.MyWebServer.WebServerEventType.EventProgress
                Dim td As CLWebServer.MyWebServer.ed_download_progress
                td = edata
                Dim pc As ProgressCounterData
                pc = New ProgressCounterData(td.downloaded_size, td.percent_complete)
                Dim msg As String
                msg = "... " & pc.HumanReadableBytes & "(" & pc.Percent & ")"
                RaiseLoaderEvent(EventType.ETMessage, Nothing, msg, Nothing)

            Case CLWebServer.MyWebServer.WebServerEventType.EventGet
                ' The first GET proves the player could reach the server, which stops the
                ' 40-second connect countdown in RunDownLoads.
                System.Threading.Interlocked.Exchange(m_bTimeoutActive, False)
                Dim td As CLWebServer.MyWebServer.ed_http_get
                td = edata
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "Downloading file " & td.request_file_name & " ...", Nothing)
                m_LastRequestedFile = td.request_file_name
            Case CLWebServer.MyWebServer.WebServerEventType.EventRequestStart
                m_LastRequestedFile = ""
            Case CLWebServer.MyWebServer.WebServerEventType.EventRequestComplete
                Dim td As CLWebServer.MyWebServer.ed_request_complete
                td = edata
                ' A failed request also removes its file from the list when the name is known, so
                ' one bad file does not keep the download wait running.
                If td.ErrorOccurred Then
                    RaiseLoaderEvent(EventType.ETMessage, Nothing, "SERVER ERROR: " & td.Message, Nothing)
                    If (m_LastRequestedFile.Length) Then
                        m_FL_FilesToSend.WildCardRemove(m_LastRequestedFile)

                    End If
                Else
                    RaiseLoaderEvent(EventType.ETMessage, Nothing, "Download complete for " & m_LastRequestedFile & vbCrLf, Nothing)
                    m_FL_FilesToSend.WildCardRemove(m_LastRequestedFile)
                End If

                m_LastRequestedFile = ""
                ' Lowering the flag only when the list is empty lets RunDownLoads continue once
                ' every file has been handled.
                If m_FL_FilesToSend.Count = 0 Then
                    System.Threading.Interlocked.Exchange(m_bServerDownloadActive, False)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Builds the server URL from the first local address reported by NetworkUtils, adding the port
    ''' from settings when it is not "80".
    ''' </summary>
    Private Function OriginalGetServerAddress() As String
        Dim ipaddresses() As System.Net.IPAddress
        ipaddresses = NetworkUtils.GetLocalIPs()
        If My.Settings.httpServerPort <> "80" Then
            Return "http://" & ipaddresses(0).ToString & ":" & My.Settings.httpServerPort
        Else
            Return "http://" & ipaddresses(0).ToString
        End If
    End Function
    Private Function GetServerAddress(ByVal IPAddress As String) As String

        Dim IPString As String
        IPString = ""

        If Not AutoDetectServerIP(IPAddress, IPString) Then
            Return ""
        End If

        If My.Settings.httpServerPort <> "80" Then
            Return "http://" & IPString & ":" & My.Settings.httpServerPort
        Else
            Return "http://" & IPString
        End If
    End Function
    ''' <summary>
    ''' Asks NetworkUtils for the local address facing the player and copies it into IPString.
    ''' IPString is left empty when none is found.
    ''' </summary>
    Private Function AutoDetectServerIP(ByVal PlayerIP As String, ByRef IPString As String) As Boolean
        Dim retstr As String
        retstr = NetworkUtils.DetermineLocalIP(PlayerIP)
        If retstr.Length <> 0 Then
            IPString = retstr
            Return True
        Else
            IPString = ""
            Return True
        End If
    End Function
    ''' <summary>
    ''' Raised by the commander when a command set ends. It records the outcome before lowering the
    ''' flag, so a poller that sees zero also sees that set's error state.
    ''' </summary>
    Private Sub CommanderCompleteEvent(ByVal err As Boolean, ByVal message As String)
        m_bCommandError = err
        m_CommandMessage = message
        System.Threading.Interlocked.Exchange(m_bCommandSetActive, False)
    End Sub
    Private Sub CommanderStatusEvent(ByVal message As String)
    End Sub
    Private Class CommandObj
        Public cmd As String
        Public arg As Object
    End Class
    ''' <summary>
    ''' Every command, from callers and from the ping callback alike, goes through this one queue
    ''' and is handled in arrival order by BGLoaderThread.
    ''' </summary>
    Private Sub PushCommand(ByVal Command As String, ByVal Arg As Object)
        Dim co As New CommandObj
        co.cmd = Command
        co.arg = Arg
        CommandQueue.Enqueue(co)
    End Sub
    Private Function PopCommand() As CommandObj
        Return CommandQueue.Dequeue()
    End Function
    Private Sub ClearCommandQueue()
        CommandQueue.Clear()
    End Sub
    Private Function CommandQueueCount() As Integer
        Return CommandQueue.Count
    End Function

    ''' <summary>
    ''' Copies the play list's files into a local folder and writes a play.lst beside them with CR
    ''' LF line ends. Files already present with the same size are not copied again. Missing files,
    ''' copy failures and a play list write failure are each counted and reported in the final
    ''' CompleteStatus.
    ''' </summary>
    Private Sub CopyToFolder(ByVal CFD As CopyToFolderParms)
        Dim destFullPath As String
        Dim SFL As New SmartFileList
        Dim SFLExisting As New SmartFileList
        Dim error_count As Integer
        error_count = 0

        Dim fixedFolderPath As String
        ' Drops one trailing backslash so the later path joins do not produce a doubled separator.
        If CFD.folderPath(CFD.folderPath.Length - 1) = "\" Then
            fixedFolderPath = CFD.folderPath.Substring(0, CFD.folderPath.Length - 1)
        Else
            fixedFolderPath = CFD.folderPath
        End If
        Dim fi As FileInfo
        For Each playListFile As String In CFD.playList.PlayList
            fi = New FileInfo(playListFile)
            If fi.Exists = False Then
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "File not found: " & playListFile, Nothing)
                error_count = error_count + 1
                Continue For
            End If

            SFLExisting.Add(fi.Name, fi.Length)
            SFL.Add(fi.FullName, fi.Length)
        Next
        SFL.RemoveDuplicates(True, False)
        For Each sfi As SmartFileItem In SFL.List

            destFullPath = fixedFolderPath & "\" & sfi.Name
            fi = New FileInfo(destFullPath)
            ' A destination file of the same size counts as already copied; any difference in
            ' size, or no file at all, triggers an overwriting copy.
            If fi.Exists AndAlso fi.Length = sfi.Size Then
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "File " & sfi.FullName & " already exists at " & destFullPath, Nothing)
                Continue For
            End If
            Try
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "Copying: " & sfi.FullName & " to " & destFullPath, Nothing)
                File.Copy(sfi.FullName, destFullPath, True)
            Catch ex As Exception
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "File copy error: " & ex.Message & vbCrLf, Nothing)
                error_count = error_count + 1
            End Try

            If Me.IsCanceled() Then
                Me.RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "ERROR: Copy operation canceled", New CompleteStatus(1, True))
                Return
            End If
        Next
        ' The play list is written from SFLExisting, which keeps duplicates and the original
        ' order.
        If SFLExisting.Count Then
            RaiseLoaderEvent(EventType.ETMessage, Nothing, "Writing play list ..." & vbCrLf, Nothing)
            Dim D8PlayList As String = CreateWindowsCompatibleD8PlayList(SFLExisting, CFD.playList.ImageDuration)
            Dim pl As String = fixedFolderPath & "\play.lst"
            Try
                Dim sw As New StreamWriter(pl)
                sw.Write(D8PlayList)
                sw.Close()
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "Play list written", Nothing)
            Catch ex As Exception
                RaiseLoaderEvent(EventType.ETMessage, Nothing, "Failed to write playlist: " & ex.Message, Nothing)
                error_count = error_count + 1
            End Try
        End If
        ' A nonzero error_count reports failure with that count; for example one missing file and
        ' one failed copy give a count of 2.
        If error_count Then
            RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Copy operation failed , review log for errors", New CompleteStatus(error_count, False))
        Else
            RaiseLoaderEvent(EventType.ETOperationComplete, Nothing, "Successfully completed copy operation", New CompleteStatus(0, False))
        End If
    End Sub
End Class

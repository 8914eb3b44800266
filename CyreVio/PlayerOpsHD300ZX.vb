''' <summary>
''' Runs operations on HD300ZX players through the shared HD300ZXBGLoader singleton and shows their
''' progress in a modal dialog. Each operation registers a handler with the loader, builds a fresh
''' dialog with OK disabled and cancel wired to Loader.Cancel, starts the action by command string,
''' then shows the dialog. The loader's completion event adds the final message and enables OK.
''' Because the loader is shared, the handler registered last receives every event, which is how
''' FileManager routes events to its own dialog. ReadConfiguration keeps the loader's result list
''' for ResultList.
''' </summary>
Public Class PlayerOpsHD300ZX
    Implements IPlayerOperations

    'local variables
    Dim Loader As HD300ZXBGLoader
    Dim DStatus As DialogStatus
    Dim DFileManager As DialogFileManager
    Dim m_ResultList As List(Of PlayerObj)
    Dim m_FilePath As String
    Dim m_ServerPort As String

    Public Sub New()
        'instanced Singleton Class
        Loader = HD300ZXBGLoader.Instance

    End Sub

    Public ReadOnly Property ResultList() As List(Of PlayerObj)
        'result list of players
        Get
            If m_ResultList Is Nothing Then
                Return New List(Of PlayerObj)
            Else
                Return m_ResultList
            End If
        End Get
    End Property
    Public Sub Initialize(ByVal serverFilePath As String, ByVal serverPort As Integer) Implements IPlayerOperations.Initialize
        m_FilePath = serverFilePath
        m_ServerPort = serverPort


    End Sub
    
    Public Function Download(ByVal players As List(Of PlayerObj)) As Boolean Implements IPlayerOperations.Download
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf LoaderEventHandler)
        DStatus = New DialogStatus
        DStatus.SetTitle("Load Player and Play")
        DStatus.SetInitialMessage("")

        DStatus.SetCancelRequestHandler(AddressOf CancelRequested)
        DStatus.EnableOKButton(False)

        Dim b As Boolean
        Dim dd As New HD300ZXBGLoader.DownloadData
        dd.players = players
        dd.serverFilePath = m_FilePath
        dd.serverPort = m_ServerPort
        dd.serverCopyFiles = False
        If (Main.IsAutoIP) Then
            dd.serverIP = ""
            dd.bAutoDetectServerIP = True
        Else
            dd.serverIP = Main.UserIP
            dd.bAutoDetectServerIP = False
        End If


        'launch the operation
        b = Loader.PerformAction("DOWNLOAD", dd)

        'show the dialog
        DStatus.ShowDialog()

        Return b

    End Function


    Public Function Status(ByVal players As List(Of PlayerObj)) As Boolean Implements IPlayerOperations.Status
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf LoaderEventHandler)
        DStatus = New DialogStatus
        DStatus.SetTitle("Get Player Status")
        DStatus.SetInitialMessage("")

        DStatus.SetCancelRequestHandler(AddressOf CancelRequested)
        DStatus.EnableOKButton(False)

        'launch the operation
        Dim b As Boolean
        b = Loader.PerformAction("GET STATUS", players)

        If b Then
            'show the dialog
            DStatus.ShowDialog()
        End If

        Return b


    End Function

    Public Function NewIPConfiguration(ByVal players As List(Of PlayerObj)) As Boolean Implements IPlayerOperations.NewIPConfiguration
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf LoaderEventHandler)
        DStatus = New DialogStatus
        DStatus.SetTitle("Send Configuration")
        DStatus.SetInitialMessage("")

        DStatus.SetCancelRequestHandler(AddressOf CancelRequested)
        DStatus.EnableOKButton(False)

        Dim b As Boolean


        'launch the operation
        b = Loader.PerformAction("NEW IP CONFIGURATION", players)

        If b Then
            'show the dialog
            DStatus.ShowDialog()
        End If
        Return b

    End Function

    Public Function ReadConfiguration(ByVal players As System.Collections.Generic.List(Of PlayerObj)) As Boolean Implements IPlayerOperations.ReadConfiguration
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf LoaderEventHandler)
        DStatus = New DialogStatus
        DStatus.SetTitle("Read Configuration")
        DStatus.SetInitialMessage("Reading configuration ...")

        DStatus.SetCancelRequestHandler(AddressOf CancelRequested)
        DStatus.EnableOKButton(False)

        Dim b As Boolean


        'launch the operation
        b = Loader.PerformAction("READ CONFIGURATION", players)

        If b Then
            'show the dialog
            DStatus.ShowDialog()
            'get result list
            m_ResultList = Loader.ResultList


        End If
        Return b
    End Function

    Public Function SendConfiguration(ByVal players As List(Of PlayerObj)) As Boolean Implements IPlayerOperations.SendConfiguration
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf LoaderEventHandler)
        DStatus = New DialogStatus
        DStatus.SetTitle("Send Configuration")
        DStatus.SetInitialMessage("")

        DStatus.SetCancelRequestHandler(AddressOf CancelRequested)
        DStatus.EnableOKButton(False)

        Dim b As Boolean


        'launch the operation
        b = Loader.PerformAction("SEND CONFIGURATION", players)

        If b Then
            'show the dialog
            DStatus.ShowDialog()
        End If
        Return b

    End Function

    Public Function StopPlayer(ByVal players As System.Collections.Generic.List(Of PlayerObj)) As Boolean Implements IPlayerOperations.StopPlayer
        Dim b As Boolean
        Return b
    End Function
    Public Sub FileManager(ByVal player As PlayerObj)
        'set up event handler
        Loader.SetLoaderEventHandler(AddressOf FMTLEvent)
        DFileManager = New DialogFileManager(player, "Player File Manager", "")
        DFileManager.SetCancelRequestHandler(AddressOf FMCancelRequested)
        DFileManager.EnableOKButton(False)


        'launch the operation
        Dim gfp As New HD300ZXBGLoader.GetFileParms
        gfp.player = player
        Loader.PerformAction("GET_FILES", gfp)

        DFileManager.ShowDialog()

    End Sub

    Private Sub FMCancelRequested()
        DFileManager.AddMessage("Canceling operation ...")
        Loader.Cancel()
    End Sub
    ''' <summary>
    ''' Completion adds the final message and enables OK; every other event goes to
    ''' ShowLoaderEvent.
    ''' </summary>
    Private Sub FMTLEvent(ByVal eo As HD300ZXBGLoader.LoaderEventObj)
        If eo.EventType = HD300ZXBGLoader.EventType.ETOperationComplete Then
            DFileManager.AddMessage(eo.Message)
            DFileManager.EnableOKButton(True)
        Else
            DFileManager.ShowLoaderEvent(eo)
        End If

    End Sub
    Private Sub LoaderStatusUpdate(ByVal message As String)
        DStatus.AddMessage(message)
    End Sub
    Private Sub LoaderComplete(ByVal err As Boolean, ByVal message As String)
        DStatus.AddMessage(message)
        DStatus.EnableOKButton(True)
    End Sub
    Private Sub CancelRequested()
        'cancel was requested on the button
        DStatus.AddMessage("Canceling operation ...")
        Loader.Cancel()

    End Sub
    Private Sub LoaderEventHandler(ByVal eo As HD300ZXBGLoader.LoaderEventObj)
        'take event action depending on event type
        Select Case eo.EventType
            Case HD300ZXBGLoader.EventType.ETError
                DStatus.AddMessage(eo.Message)
            Case HD300ZXBGLoader.EventType.ETMessage
                DStatus.AddMessage(eo.Message)
            Case HD300ZXBGLoader.EventType.ETProgressCounter
            Case HD300ZXBGLoader.EventType.ETOperationComplete
                DStatus.AddMessage(eo.Message)
                DStatus.EnableOKButton(True)

        End Select
    End Sub
End Class

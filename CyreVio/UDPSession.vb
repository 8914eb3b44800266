Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers

''' <summary>
''' Wraps one UdpClient with a background receiving thread and an optional reply timeout. Failures
''' reach Receiver as an empty byte array.
''' </summary>
Public Class UDPSession

    'Udp server code based on sample in the documentation for 
    'System.Net.Sockets.UdpClient

    Public Delegate Sub ReceiveMessage(ByVal rdata() As Byte, ByVal Address As String, ByVal Port As Integer)
    Public Receiver As ReceiveMessage

    Private tReceiver As System.Threading.Thread
    Private myUdpClient As System.Net.Sockets.UdpClient

    Private mLastError As String
    Private UdpTimer As System.Timers.Timer
    Private bUseTimer As Boolean

    Public ReadOnly Property LastError() As String
        Get
            Return mLastError
        End Get
    End Property

    Public Sub New()
        UdpTimer = New System.Timers.Timer()
        UdpTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' timeout is in milliseconds, and 0 disables it. Port 0 lets the OS pick the local port.
    ''' </summary>
    Public Sub StartSession(Optional ByVal timeout As Integer = 0)

        If timeout <> 0 Then
            UdpTimer.Interval = timeout
            bUseTimer = True
            ' Removed first, so a session started again still times out once per wait.
            RemoveHandler UdpTimer.Elapsed, AddressOf UdpTimeout
            AddHandler UdpTimer.Elapsed, New ElapsedEventHandler(AddressOf UdpTimeout)
        Else
            bUseTimer = False
        End If

        ' The timer is armed only by SendData, not here.
        UdpTimer.Enabled = False

        myUdpClient = New System.Net.Sockets.UdpClient(0)
        tReceiver = New System.Threading.Thread(AddressOf ReceiverThread)
        tReceiver.Start()

    End Sub

    ''' <summary>
    ''' Receiver is cleared before the socket closes, so the receive error that Close causes is not
    ''' passed on. The receiving thread is aborted before the socket closes: Mono's runtime fails
    ''' when the abort meets the thread while it handles the closed socket's receive errors.
    ''' </summary>
    Public Sub StopSession()
        UdpTimer.Enabled = False
        Receiver = Nothing
        tReceiver.Abort()
        tReceiver.Join(1000)
        myUdpClient.Close()
    End Sub

    ''' <summary>
    ''' Each send restarts the reply timeout, and a received message stops it. The timeout starts
    ''' before the send, so a reply that comes back at once still stops it.
    ''' </summary>
    Public Sub SendData(ByVal data() As Byte, ByVal length As Integer, ByVal IP As String, ByVal Port As Integer)

        Try
            StartReceiveTimout()
            myUdpClient.Send(data, length, IP, Port)
        Catch ex As Exception
            StopReceiveTimout()
            If Not Receiver Is Nothing Then
                Dim b(-1) As Byte
                ' A send failure reports an empty array with no address and port 0.
                Receiver.Invoke(b, "", 0)
            End If
            mLastError = "Send Error: " + ex.Message
            Console.WriteLine("Failed to Send UDP data: " + ex.Message)
        End Try

    End Sub

    Private Sub ReceiverThread()


        ' Loops until StopSession aborts the thread. Receive errors are logged and the loop
        ' continues.
        Do

            ' Receive overwrites this endpoint with the sender's address.
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse("127.0.0.1"), 0)
            Dim rBytes() As Byte

            Try
                rBytes = myUdpClient.Receive(RemoteIpEndPoint)
                StopReceiveTimout()

                If Not Receiver Is Nothing Then
                    Receiver.Invoke(rBytes, RemoteIpEndPoint.Address.ToString(), RemoteIpEndPoint.Port)
                End If

                Console.WriteLine("UDPSession: Received message from " + RemoteIpEndPoint.Address.ToString() + _
                      " on their port number " + RemoteIpEndPoint.Port.ToString())
            Catch ex As Exception
                'swallow the exception
                If Not Receiver Is Nothing Then
                    Dim b(-1) As Byte
                    Receiver.Invoke(b, RemoteIpEndPoint.Address.ToString(), RemoteIpEndPoint.Port)
                End If
                mLastError = "Receive Error: " + ex.Message
                Console.WriteLine("IGNORED receive exception: " + ex.Message)
            End Try


        Loop

    End Sub

    Private Sub StartReceiveTimout()

        If Not bUseTimer Then Exit Sub
        UdpTimer.Start()

    End Sub

    Private Sub ResetReceiveTimout()

        If Not bUseTimer Then Exit Sub
        If Not UdpTimer.Enabled Then Exit Sub
        UdpTimer.Stop()
        UdpTimer.Start()

    End Sub

    Private Sub StopReceiveTimout()

        UdpTimer.Stop()

    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, so Receiver may be called from this thread or from the
    ''' receiver thread.
    ''' </summary>
    Private Sub UdpTimeout(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

        'call the receiving sub with a timeout error
        Console.WriteLine("UDP TIMEOUT")
        If Not bUseTimer Then Exit Sub
        If Receiver Is Nothing Then Exit Sub
        Dim b(-1) As Byte
        Receiver.Invoke(b, "", 0)
        mLastError = "Receive Error: Timeout"

        ' Stopping here keeps the auto-resetting timer from firing again.
        UdpTimer.Stop()

    End Sub

End Class

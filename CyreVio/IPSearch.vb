' Scans one or more /24 networks for hosts whose MAC address matches a wildcard pattern.
' PerformIPSearch queues every address, then starts 50 worker threads that drain the shared
' synchronized queue and store matching IP/MAC pairs in a list. StatusUpdate and Complete are
' raised on the worker threads, so handlers must be attached before the search starts. Complete
' fires once, from whichever worker finishes last; IPMacPairList is only settled after that.
Imports System.Threading 'Monitor
Imports System.Text.RegularExpressions
Imports System.Text

Public Class IPSearch

    Private Class IPSearchThreadParms
        Public StartIP As Integer
        Public EndIP As Integer

        Public Sub New(ByVal StartIPAddr As Integer, ByVal EndIPAddr As Integer)
            StartIP = StartIPAddr
            EndIP = EndIPAddr
        End Sub
    End Class

    Private Class ThreadObj
        Public t As Threading.Thread
        Public Done As Boolean = False
    End Class

    Public Class IPMacObj
        Public IP As String
        Public MAC As String
    End Class

    Public Event Complete(ByVal success As Boolean)
    Public Event StatusUpdate(ByVal message As String)

    Private t1 As System.Threading.Thread

    ''' <summary>
    ''' Holds 0 while running and -1 after cancellation, because VB converts True to -1 when
    ''' CancelIPSearch stores it.
    ''' </summary>
    Private bCancel As Integer
    Private mThreadCount As Integer

    Private MACRegExpression As String

    Private NetworkID As String

    Private NetworkList As List(Of String)
    Private NetworkCount As Integer

    Private IPQueue As Queue = Queue.Synchronized(New Queue)

    Private mIPMacList As New List(Of IPMacObj)

    Private tlist As New List(Of ThreadObj)

    ''' <summary>
    ''' Returns the live list rather than a copy, so workers may still be adding to it during a
    ''' search.
    ''' </summary>
    Public ReadOnly Property IPMacPairList() As List(Of IPMacObj)
        Get
            Return mIPMacList
        End Get
    End Property

    Private Sub IPSearchThread()
        Dim ipaddr As String
        Dim macaddr As String = ""

        ' The count check and the dequeue are separate steps, so another worker can empty the
        ' queue in between. Dequeue then throws InvalidOperationException, which is caught and
        ' simply ends this worker's loop.
        Do While (IpQueueCount() <> 0)
            Try
                ipaddr = PopIP()
            Catch ex As Exception
                Exit Do
            End Try

            If (GetQualifyingMAC(ipaddr, macaddr, MACRegExpression)) Then
                RaiseEvent StatusUpdate("Found Player: " & ipaddr & ", MAC = " & macaddr)
                AddThreadSafeIPMac(ipaddr, macaddr)
            End If
            ' Cancellation is checked only after each lookup, so a worker always finishes its
            ' current address first.
            If (bCancel = -1) Then Exit Do
        Loop

        ThreadDone(Threading.Thread.CurrentThread.Name)
    End Sub

    Private Sub AddThreadSafeIPMac(ByVal IPAddr As String, ByVal MACAddr As String)
        ' Locks on the type object, which serializes these updates across all IPSearch instances,
        ' not just this one.
        Monitor.Enter(GetType(IPSearch))
        Try
            Dim i = New IPMacObj
            i.IP = IPAddr
            i.MAC = MACAddr
            mIPMacList.Add(i)
        Finally
            Monitor.Exit(GetType(IPSearch))
        End Try
    End Sub

    Private Sub ThreadDone(ByVal tname As String)
        Monitor.Enter(GetType(IPSearch))
        Try
            ' The last worker to reach zero raises Complete, reporting False if the search was
            ' cancelled.
            mThreadCount -= 1
            If (mThreadCount = 0) Then
                If (bCancel = -1) Then
                    RaiseEvent Complete(False)
                Else
                    RaiseEvent Complete(True)
                End If
            End If
        Finally
            Monitor.Exit(GetType(IPSearch))
        End Try
    End Sub

    Public Function PerformIPSearch(ByVal NetworktoScan As String, ByVal QualifyingMac As String) As Boolean
        Dim networks(0) As String
        networks(0) = NetworktoScan
        Return PerformIPSearch(networks, QualifyingMac)
    End Function

    Public Function PerformIPSearch(ByVal NetworksToScan() As String, ByVal QualifyingMac As String) As Boolean

        Dim IPBase As String
        Dim dotindex As Integer

        ' A search on the same instance starts from an empty queue, result list and thread list,
        ' so a cancelled search leaves no addresses behind and no worker is started twice.
        bCancel = 0 : mIPMacList.Clear() : ClearIPQueue() : tlist.Clear()

        ' Drops the first character of the pattern, and each "?" becomes one hex digit. For
        ' example, "X00:1A:??" becomes "00:1A:[0-9A-F][0-9A-F]", which is unanchored and matches
        ' uppercase digits only.
        QualifyingMac = QualifyingMac.Substring(1)

        Dim sb = New StringBuilder(QualifyingMac)
        sb.Replace("?", "[0-9A-F]")

        MACRegExpression = sb.ToString

        RaiseEvent StatusUpdate("Scanning for players ...")

        For i As Integer = 0 To NetworksToScan.Length - 1

            dotindex = NetworksToScan(i).LastIndexOf(".")
            IPBase = NetworksToScan(i).Remove(dotindex)

            For j As Integer = 0 To 254
                Dim newip As String = IPBase & "." & j
                PushIP(newip)
            Next
        Next

        ' Set before any thread starts, so early finishers cannot bring the count to zero
        ' prematurely.
        mThreadCount = 50

        For x As Integer = 0 To mThreadCount - 1
            Dim tobj = New ThreadObj
            tobj.Done = False
            tobj.t = New Threading.Thread(AddressOf IPSearchThread)
            tobj.t.Name = "t" & x
            tlist.Add(tobj)
        Next

        For Each Item As ThreadObj In tlist
            Item.t.Start()
        Next

        ' Returns as soon as the workers are started; results arrive only through the events.
        Return True

    End Function

    Public Sub CancelIPSearch()
        Interlocked.Exchange(bCancel, True)
    End Sub

    Private Function GetQualifyingMAC(ByVal ip As String, ByRef mac As String, ByVal regExpression As String) As Boolean
        Dim MyMAC As String = ""
        ' The mac argument stays "?" when the lookup fails, and holds the found MAC even when it
        ' does not match.
        mac = "?"
        If (NetworkUtils.GetRemoteMACAddress(ip, MyMAC, "")) Then
            mac = MyMAC
            Dim m As Match = Regex.Match(MyMAC, regExpression)
            If (m.Success) Then
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub PushIP(ByVal IP As String)
        IPQueue.Enqueue(IP)
    End Sub

    Private Function PopIP() As String
        ' Raised before Dequeue, so it still fires when the queue is already empty and Dequeue
        ' throws.
        RaiseEvent StatusUpdate("progress count")
        Return IPQueue.Dequeue
    End Function

    Private Sub ClearIPQueue()
        IPQueue.Clear()
    End Sub

    Private Function IpQueueCount() As Integer
        Return IPQueue.Count
    End Function

End Class

' Stand-in for the outside CLWebServer library: a small HTTP server that answers GET requests
' with the files an HTTPRedirector maps, one request at a time, and reports each step through
' its StatusUpdate event.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>Maps request names to local files.</summary>
Public Class HTTPRedirector

    Private ReadOnly mServerFilePath As String
    Private ReadOnly mFiles As New Dictionary(Of String, String)(StringComparer.Ordinal)
    Private ReadOnly mAnyCase As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>A non-empty serverFilePath is a folder whose files are served under their own names.</summary>
    Public Sub New(ByVal serverFilePath As String)
        mServerFilePath = If(serverFilePath, "")
    End Sub

    Public Sub Clear()
        SyncLock mFiles
            mFiles.Clear()
            mAnyCase.Clear()
        End SyncLock
    End Sub

    Public Sub Add(ByVal name As String, ByVal fullPath As String, ByVal caseSensitive As Boolean)
        SyncLock mFiles
            If caseSensitive Then mFiles(name) = fullPath Else mAnyCase(name) = fullPath
        End SyncLock
    End Sub

    ''' <summary>The local file for a request name, or Nothing.</summary>
    Public Function Resolve(ByVal name As String) As String
        SyncLock mFiles
            If mFiles.ContainsKey(name) Then Return mFiles(name)
            If mAnyCase.ContainsKey(name) Then Return mAnyCase(name)
        End SyncLock
        If mServerFilePath.Length <> 0 AndAlso Path.GetFileName(name) = name Then
            Dim candidate As String = Path.Combine(mServerFilePath, name)
            If File.Exists(candidate) Then Return candidate
        End If
        Return Nothing
    End Function

End Class

Public Class MyWebServer

    Public Enum WebServerEventType
        EventRequestStart
        EventGet
        EventProgress
        EventRequestComplete
    End Enum

    Public Class ed_http_get
        Public request_file_name As String
    End Class

    Public Class ed_download_progress
        Public downloaded_size As Long
        Public percent_complete As Integer
    End Class

    Public Class ed_request_complete
        Public ErrorOccurred As Boolean
        Public Message As String = ""
    End Class

    Public Event StatusUpdate(ByVal etype As WebServerEventType, ByVal edata As Object)

    Private ReadOnly mRedirector As HTTPRedirector
    Private ReadOnly mListener As TcpListener

    ''' <summary>Listens at once on every local address at that port.</summary>
    Public Sub New(ByVal redirector As HTTPRedirector, ByVal port As Integer)
        mRedirector = redirector
        mListener = New TcpListener(IPAddress.Any, port)
        mListener.Start()
        Dim worker As New Thread(AddressOf AcceptLoop)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub CloseServer()
        mListener.Stop()
    End Sub

    Private Sub AcceptLoop()
        While True
            Dim client As TcpClient
            Try
                client = mListener.AcceptTcpClient()
            Catch ex As Exception
                Return
            End Try
            Using client
                Serve(client.GetStream())
            End Using
        End While
    End Sub

    Private Sub Serve(ByVal stream As NetworkStream)
        Dim done As New ed_request_complete
        RaiseEvent StatusUpdate(WebServerEventType.EventRequestStart, Nothing)
        Try
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim requestLine As String = reader.ReadLine()
            While Not String.IsNullOrEmpty(reader.ReadLine())
            End While
            Dim parts() As String = If(requestLine, "").Split(" "c)
            If parts.Length < 2 OrElse parts(0) <> "GET" Then
                Reply(stream, "400 Bad Request")
                Throw New IOException("Bad request: " & requestLine)
            End If
            Dim get_data As New ed_http_get
            get_data.request_file_name = Uri.UnescapeDataString(parts(1).TrimStart("/"c))
            RaiseEvent StatusUpdate(WebServerEventType.EventGet, get_data)
            Dim localFile As String = mRedirector.Resolve(get_data.request_file_name)
            If localFile Is Nothing Then
                Reply(stream, "404 Not Found")
                Throw New FileNotFoundException("File not found: " & get_data.request_file_name)
            End If
            SendFile(stream, localFile)
        Catch ex As Exception
            done.ErrorOccurred = True
            done.Message = ex.Message
        End Try
        RaiseEvent StatusUpdate(WebServerEventType.EventRequestComplete, done)
    End Sub

    Private Shared Sub Reply(ByVal stream As Stream, ByVal status As String)
        Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Length: 0" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
    End Sub

    Private Sub SendFile(ByVal stream As Stream, ByVal localFile As String)
        Using source As FileStream = File.OpenRead(localFile)
            Dim total As Long = source.Length
            Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf &
                                                         "Content-Length: " & total & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            Dim buffer(65535) As Byte
            Dim sent As Long = 0
            Do
                Dim count As Integer = source.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                stream.Write(buffer, 0, count)
                sent += count
                Dim progress As New ed_download_progress
                progress.downloaded_size = sent
                progress.percent_complete = CInt(If(total = 0, 100, sent * 100 \ total))
                RaiseEvent StatusUpdate(WebServerEventType.EventProgress, progress)
            Loop
        End Using
    End Sub

End Class

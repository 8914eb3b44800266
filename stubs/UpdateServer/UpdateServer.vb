' Stand-in for the maker's update web site: a small web server on a loopback port that answers
' GET /update.php?v=<version without dots>&id=<product> with the XML of a CLAppUpdate.update,
' saying whether the version it was started with is newer than v.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml.Serialization

Public Class UpdateServer

    Private ReadOnly mListener As New HttpListener()
    Private ReadOnly mLatestVersion As String
    Private ReadOnly mInstaller As String
    Private ReadOnly mDescription As String

    ''' <summary>Starts answering at once on http://127.0.0.1:port/.</summary>
    Public Sub New(ByVal port As Integer, ByVal latestVersion As String, ByVal installer As String, ByVal description As String)
        mLatestVersion = latestVersion
        mInstaller = installer
        mDescription = description
        mListener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        mListener.Start()
        Dim worker As New Thread(AddressOf Serve)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        mListener.Close()
    End Sub

    ''' <summary>Versions compare as the numbers their digits make, dots left out.</summary>
    Public Function Answer(ByVal v As String) As CLAppUpdate.update
        Dim latest As Long = CLng(mLatestVersion.Replace(".", ""))
        Dim result As New CLAppUpdate.update
        result.update_available = latest > CLng(v)
        result.update_version = mLatestVersion
        result.installer = mInstaller
        result.description = mDescription
        Return result
    End Function

    Private Sub Serve()
        While mListener.IsListening
            Dim context As HttpListenerContext
            Try
                context = mListener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim v As String = context.Request.QueryString("v")
            Console.WriteLine("GET " & context.Request.RawUrl)
            Try
                If context.Request.Url.AbsolutePath <> "/update.php" Then
                    context.Response.StatusCode = 404
                Else
                    Dim body As New MemoryStream()
                    Dim writer As New XmlSerializer(GetType(CLAppUpdate.update))
                    writer.Serialize(body, Answer(v))
                    context.Response.ContentType = "text/xml"
                    context.Response.OutputStream.Write(body.ToArray(), 0, CInt(body.Length))
                End If
            Catch ex As Exception
                context.Response.StatusCode = 400
            End Try
            context.Response.Close()
        End While
    End Sub

    ''' <summary>UpdateServer PORT LATEST_VERSION INSTALLER_LINK DESCRIPTION</summary>
    Public Shared Sub Main(ByVal args() As String)
        If args.Length < 4 Then
            Console.WriteLine("usage: UpdateServer.exe PORT LATEST_VERSION INSTALLER_LINK DESCRIPTION")
            Return
        End If
        Dim server As New UpdateServer(CInt(args(0)), args(1), args(2), args(3))
        Console.WriteLine("Update server on http://127.0.0.1:" & args(0) & " offering version " & args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Class

' Stand-in for the outside CLAppUpdate library: fetches an update address on a background thread
' and reads its reply, the XML that XmlSerializer writes for an update object.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml.Serialization

Public Class update
    Public update_available As Boolean
    Public update_version As String = ""
    Public installer As String = ""
    Public description As String = ""
End Class

Public Class UpdateChecker

    Public Class UpdateResult
        Public gotError As Boolean
        Public updateObj As update
    End Class

    ''' <summary>Raised once per check, on the checking thread.</summary>
    Public Event UpdateCompleted(ByVal r As UpdateResult)

    Private mRequest As WebRequest
    Private mCanceled As Boolean

    Public Sub StartCheckUpdate(ByVal url As String)
        Dim worker As New Thread(AddressOf CheckUpdate)
        worker.IsBackground = True
        worker.Start(url)
    End Sub

    ''' <summary>A check in flight ends as a failed one.</summary>
    Public Sub CancelCheckUpdate()
        mCanceled = True
        Dim request As WebRequest = mRequest
        If request IsNot Nothing Then request.Abort()
    End Sub

    Private Sub CheckUpdate(ByVal url As Object)
        Dim result As New UpdateResult
        Try
            mRequest = WebRequest.Create(CStr(url))
            If mCanceled Then Throw New WebException("Canceled")
            Using response As WebResponse = mRequest.GetResponse()
                Using body As Stream = response.GetResponseStream()
                    result.updateObj = CType(New XmlSerializer(GetType(update)).Deserialize(body), update)
                End Using
            End Using
        Catch ex As Exception
            result.gotError = True
        End Try
        mRequest = Nothing
        RaiseEvent UpdateCompleted(result)
    End Sub

End Class

''' <summary>
''' Shows a long text in a dialog. SetTitleAndMessage stores the title and message, and Load copies
''' them into the caption and text box, so it must be called before the form is shown.
''' </summary>
Public Class DialogLongMessage

    Private mTitle As String = ""
    Private mMessage As String = ""

    Public Sub SetTitleAndMessage(ByVal Title As String, ByVal Message As String)
        mTitle = Title
        mMessage = Message
    End Sub

    Private Sub DialogLongMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = mTitle
        tbMessage.Text = mMessage
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' A status dialog that shows progress messages, which may come from another thread, and lets the
''' user cancel the work or close the dialog once it is finished. Messages added before the form
''' loads are held in a buffer under a lock and written into the text box during Load; later
''' messages are marshalled to the UI thread with Invoke. EnableOKButton switches the form into its
''' finished state, and a Cancel click raises CancelRequest for the handler last registered through
''' SetCancelRequestHandler.
''' </summary>
Public Class DialogStatus

    ' Callback when the Cancel button is pressed
    Public Delegate Sub CancelRequestHandler()
    Public Event CancelRequest As CancelRequestHandler
    Private lastCancelRequestHandler As CancelRequestHandler
    ''' <summary>
    ''' Unsubscribes the previously registered handler first, so repeated calls with non-null
    ''' handlers leave only the newest one subscribed.
    ''' </summary>
    Public Sub SetCancelRequestHandler(ByVal cancelHandler As CancelRequestHandler)
        If lastCancelRequestHandler IsNot Nothing Then
            RemoveHandler CancelRequest, lastCancelRequestHandler
        End If
        lastCancelRequestHandler = cancelHandler
        AddHandler CancelRequest, cancelHandler
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private UserTitle As String
    Private Delegate Sub AddMessageDelegate(ByVal msg As String)

    Public Sub SetTitle(ByVal title As String)
        UserTitle = title
    End Sub

    Private InitialMessage As String
    Public Sub SetInitialMessage(ByVal msg As String)
        InitialMessage = msg
    End Sub
    Private mEarlyMessages As New System.Text.StringBuilder
    Private mShown As Boolean

    Public Sub AddMessage(ByVal msg As String)
        ' Before Load the text box may not be touched from the loader's thread; the message waits.
        SyncLock mEarlyMessages
            ' Load sets mShown inside this same lock after flushing the buffer, so each message is
            ' either flushed there or appended below, never lost or written twice.
            If Not mShown Then
                mEarlyMessages.Append(msg & vbNewLine)
                Return
            End If
        End SyncLock
        If (InvokeRequired) Then
            ' The re-entered call runs on the UI thread, where mShown is already true, so it
            ' reaches AppendText.
            Invoke(New AddMessageDelegate(AddressOf AddMessage), msg)
        Else
            TextBox1.AppendText(msg & vbNewLine)
        End If
    End Sub

  
    Private Delegate Sub EnableOkButtonDelagate(ByVal enabled As Boolean)
    Public Sub EnableOKButton(ByVal enabled As Boolean)
        If (InvokeRequired) Then
            Invoke(New EnableOkButtonDelagate(AddressOf EnableOKButton), enabled)
        Else
            OK_Button.Enabled = enabled
            btnCancel.Enabled = Not enabled
            ' The two picture boxes swap visibility here, reversing the state Load sets up.
            PictureBox2.Visible = True
            PictureBox1.Visible = False
        End If
    End Sub


    Private Sub DialogStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = ""
        If InitialMessage <> "" Then
            TextBox1.AppendText(InitialMessage & vbNewLine)
        End If
        SyncLock mEarlyMessages
            TextBox1.AppendText(mEarlyMessages.ToString())
            mShown = True
        End SyncLock
        ' The initial message and the title are cleared after use, so a later Load does not show
        ' them again.
        InitialMessage = ""
        Me.Text = "       "
        If UserTitle <> "" Then
            Me.Text = UserTitle
        End If
        UserTitle = ""
        PictureBox2.Visible = False
        PictureBox1.Visible = True
    End Sub

    Private Sub RaiseCancelRequest()
        RaiseEvent CancelRequest()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseCancelRequest()
    End Sub
End Class

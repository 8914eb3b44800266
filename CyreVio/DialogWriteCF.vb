' Copies a playlist to a folder or compact flash card through the shared HD300ZXBGLoader instance
' and shows its progress. Clicking write checks that a folder is entered, switches the buttons to
' the busy state, registers FMTLEvent as the loader's handler and starts a COPY_TO_FOLDER action.
' AddMessage and EnableOKButton re-run themselves on the UI thread with Invoke when called from
' another thread. Only a completion event returns the buttons to the idle state.
#Region " DialogWriteCF "
Public Class DialogWriteCF

#Region " Instance Storage "

  ''' <summary>
  ''' Playlist to copy; it is set before InitializeComponent and passed to the loader in MakeCopy.
  ''' </summary>
  Private m_plo As PlayListObj

#End Region


#Region " Construction / Destroy "

  Public Sub New(ByVal plo As PlayListObj)
    m_plo = plo

    InitializeComponent()

    ' Idle state: write and exit are enabled, and cancel is disabled.
    EnableOKButton(True)
  End Sub

#End Region

#Region " Button handlers "
  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    Me.Close()
  End Sub

  Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
    Dim f As New FolderBrowserDialog

    f.ShowNewFolderButton = True
    ' tbFolder is bound to the PLCopyPath setting, so a chosen folder also updates that setting;
    ' a cancelled browse leaves both as they were.
    If f.ShowDialog() = DialogResult.OK Then Me.tbFolder.Text = f.SelectedPath

  End Sub


  Private Sub MakeCopy()
    Dim LoaderInst As HD300ZXBGLoader = HD300ZXBGLoader.Instance()
    ' The handler is registered again for each copy, so this dialog receives the loader events.
    LoaderInst.SetLoaderEventHandler(New HD300ZXBGLoader.LoaderEventHandler(AddressOf FMTLEvent))

    Dim parms As New HD300ZXBGLoader.CopyToFolderParms
    parms.folderPath = Me.tbFolder.Text
    parms.playList = m_plo
    Me.tbMessages.Clear()
    Me.AddMessage("Starting copy operation" & vbCrLf)
    ' The buttons stay in the busy state until FMTLEvent sees ETOperationComplete.
    LoaderInst.PerformAction("COPY_TO_FOLDER", parms)

  End Sub

#End Region


#Region " Add Message "

  Private Delegate Sub AddMessageDelegate(ByVal msg As String)

  Public Sub AddMessage(ByVal msg As String)

    If Me.InvokeRequired Then
      Dim d As New AddMessageDelegate(AddressOf AddMessage)
      Me.Invoke(d, New Object() {msg})
    Else
      If Me.tbMessages.Lines.Length > 100 Then
        Dim collection As New List(Of String)()
        Dim i As Integer
        For i = 0 To Me.tbMessages.Lines.Length - 1 - 10
          collection.Add(Me.tbMessages.Lines(i + 10))
        Next
        Me.tbMessages.ResetText()
        Me.tbMessages.Lines = collection.ToArray()
        Me.tbMessages.AppendText(msg & vbCrLf)
      Else
        Me.tbMessages.AppendText(msg & vbCrLf)
      End If

    End If

  End Sub

#End Region

#Region " EnableOKButton "

  Private Delegate Sub EnableOkButtonDelagate(ByVal enabled As Boolean)

  Public Sub EnableOKButton(ByVal enabled As Boolean)

    If Me.InvokeRequired Then
      Dim d As New EnableOkButtonDelagate(AddressOf EnableOKButton)
      Me.Invoke(d, New Object() {enabled})
    Else
      If enabled = True Then
        Me.btnWriteCFCard.Enabled = True
        Me.btnExit.Enabled = True
        Me.btnCancel.Enabled = False
      Else
        Me.btnWriteCFCard.Enabled = False
        Me.btnExit.Enabled = False
        Me.btnCancel.Enabled = True
      End If
    End If
  End Sub

#End Region

  Private Sub FMTLEvent(ByVal eo As HD300ZXBGLoader.LoaderEventObj)

    ' Every event is logged, but only completion re-enables write and exit.
    If eo.EventType = HD300ZXBGLoader.EventType.ETOperationComplete Then
      Me.AddMessage(eo.Message)
      Me.EnableOKButton(True)
    Else
      Me.AddMessage(eo.Message)
    End If

  End Sub

  Private Sub btnWriteCFCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteCFCard.Click
    ' Only an empty folder is rejected here; the path itself is not checked.
    If Me.tbFolder.Text.Length = 0 Then
      CodeProject.Dialog.MsgBox.Show(Me, "Please enter a path to a compact flash card or folder", "")
      Exit Sub
    End If
    'disable button
    Me.EnableOKButton(False)
    Me.MakeCopy()
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Dim LoaderInst As HD300ZXBGLoader = HD300ZXBGLoader.Instance()
    Me.AddMessage("Canceling operation ...")
    ' The buttons are not changed here.
    LoaderInst.Cancel()
  End Sub
End Class
#End Region

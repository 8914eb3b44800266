' Shows the files stored on one player and lets the user delete some or all of them through the
' HD300ZXBGLoader. The constructor captures the player's IP, name and disk size, and Load writes
' them to labels while the file panel stays disabled. Loader events enter through
' ExtStatusTlEvent, which sends completion to AddMessage and EnableOKButton and every other event
' to ShowLoaderEvent; these methods use Invoke to run on the UI thread. A files-on-player event
' fills the list and enables the clear buttons, which ask for confirmation and then call
' RunDeleteFiles. The form refuses to close until EnableOKButton(True) sets mAllowClose, and the
' Cancel button raises CancelRequest, which RunDeleteFiles wires to Loader.Cancel.
Imports CodeProject.Dialog

Public Class DialogFileManager
    Public Event CancelRequest As CancelRequestHandler

    Private mPlayerIP As String
    Private mPlayerName As String
    Private mInitialMessage As String
    Private UserTitle As String
    Private Loader As HD300ZXBGLoader
    ''' <summary>
    ''' A value of -1 means the size is unknown; Load and ShowLoaderEvent then show "?" instead of a
    ''' number.
    ''' </summary>
    Private mDiskSize As Long

    ''' <summary>
    ''' Only stores values here; the labels, caption and initial message reach the controls later,
    ''' in Load.
    ''' </summary>
    Public Sub New(ByVal player As PlayerObj, ByVal Title As String, ByVal initialMessage As String)

        mPlayerIP = player.IPAddress
        mPlayerName = player.PlayerName
        mDiskSize = player.DiskSize
        UserTitle = Title
        mInitialMessage = initialMessage

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private lastCancelRequestHandler As CancelRequestHandler
    ''' <summary>
    ''' Removing the previously stored handler first means repeated delete runs leave only one
    ''' ExtCancelRequested attached, so one Cancel click calls Loader.Cancel once rather than once
    ''' per run.
    ''' </summary>
    Public Sub SetCancelRequestHandler(ByVal cancelHandler As CancelRequestHandler)
        If (lastCancelRequestHandler IsNot Nothing) Then
            RemoveHandler CancelRequest, lastCancelRequestHandler
        End If
        lastCancelRequestHandler = cancelHandler
        AddHandler CancelRequest, cancelHandler
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only stores the field; Load copies it to the caption and then clears it, so a call made
    ''' after Load does not change the caption.
    ''' </summary>
    Public Sub SetTitle(ByVal title As String)
        UserTitle = title
    End Sub

    ''' <summary>
    ''' Writes the text box directly without Invoke, so it must be called on the UI thread, and it
    ''' replaces the existing text rather than appending.
    ''' </summary>
    Public Sub SetInitialMessage(ByVal msg As String)
        tbMessages.Text = msg
    End Sub

    Private Delegate Sub AddMessageDelegate(ByVal msg As String)
    ''' <summary>
    ''' Callable from any thread: when InvokeRequired, it re-enters itself on the UI thread through
    ''' a blocking Invoke.
    ''' </summary>
    Public Sub AddMessage(ByVal msg As String)
        If (InvokeRequired) Then
            Invoke(New AddMessageDelegate(AddressOf AddMessage), msg)
        Else
            ' Make sure our textbox doesn't exceed the max number of lines.
            If (tbMessages.Lines.Length > 100) Then
                Dim newLines As List(Of String) = New List(Of String)
                ' Build a list of lines that start at 10.
                For i As Integer = 0 To tbMessages.Lines.Length - 1 - 10
                    newLines.Add(tbMessages.Lines(i + 10))
                Next
                ' Reset the text box, set the lines, then add the new content.
                tbMessages.ResetText()
                tbMessages.Lines = newLines.ToArray()
                tbMessages.AppendText(msg & vbCrLf)
            Else
                ' If we're under max lines, just append new content.
                tbMessages.AppendText(msg & vbCrLf)
            End If
        End If
    End Sub

    Private Delegate Sub EnableOkButtonDelagate(ByVal enabled As Boolean)
    ''' <summary>
    ''' Keeps OK and Cancel in opposite enabled states and swaps the two picture boxes. It also sets
    ''' mAllowClose, which FormClosing reads; passing True here is the only place in this class that
    ''' lets the form close.
    ''' </summary>
    Public Sub EnableOKButton(ByVal enabled As Boolean)
        If (InvokeRequired) Then
            Invoke(New EnableOkButtonDelagate(AddressOf EnableOKButton), enabled)
        Else
            OK_Button.Enabled = enabled
            btnCancel.Enabled = (enabled = False)
            If (enabled = True) Then
                mAllowClose = True
                PictureBox2.Visible = True
                PictureBox1.Visible = False
            Else
                mAllowClose = False
                PictureBox2.Visible = False
                PictureBox1.Visible = True
            End If
        End If
    End Sub

    Private Sub DialogFileManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The initial message and title are used once and then cleared.
        If (mInitialMessage <> "") Then
            tbMessages.AppendText(mInitialMessage & vbCrLf)
        End If
        mInitialMessage = ""

        ' When no title was given, the caption becomes a run of spaces.
        Me.Text = "       "
        If (UserTitle <> "") Then
            Me.Text = UserTitle
        End If
        UserTitle = ""

        ' Set Player name.
        lblPlayerIP.Text = mPlayerIP
        lblPlayerName.Text = mPlayerName
        ' Set Disk size.
        If (mDiskSize = -1) Then
            lblDiskSize.Text = "?"
        Else
            lblDiskSize.Text = CyreVio.Utilities.FormatBigNumber(mDiskSize)
        End If
        ' The file panel stays disabled, with zero-width columns, until an ETFilesOnPlayer event
        ' arrives.
        EnableFilesOnPlayer(False)

        ' This matches the picture-box state that EnableOKButton(False) sets.
        PictureBox2.Visible = False
        PictureBox1.Visible = True
    End Sub


    Private Delegate Sub ShowLoaderEventDelegate(ByVal eo As HD300ZXBGLoader.LoaderEventObj)
    Public Sub ShowLoaderEvent(ByVal eo As HD300ZXBGLoader.LoaderEventObj)
        If (InvokeRequired) Then
            Invoke(New ShowLoaderEventDelegate(AddressOf ShowLoaderEvent), eo)
        Else
            ' ETState events are ignored, while messages and errors are both appended the same
            ' way.
            Select Case eo.EventType
                Case HD300ZXBGLoader.EventType.ETState
                Case HD300ZXBGLoader.EventType.ETMessage
                    AddMessage(eo.Message)
                Case HD300ZXBGLoader.EventType.ETError
                    AddMessage(eo.Message)
                Case HD300ZXBGLoader.EventType.ETFilesOnPlayer
                    ' EventTypeData is converted implicitly to FilesOnPlayerData.
                    Dim FilesOnPlayer As HD300ZXBGLoader.FilesOnPlayerData = eo.EventTypeData
                    PopulateFileList(FilesOnPlayer.FilesOnPlayer)
                    lblTotalSize.Text = CyreVio.Utilities.FormatBigNumber(FilesOnPlayer.FilesOnPlayer.TotalFileSize)
                    ' Example: a disk of 1000 with 1200 in files gives -200, which shows "?", as
                    ' does an unknown disk size of -1.
                    Dim FreeSpace As Long = mDiskSize - FilesOnPlayer.FilesOnPlayer.TotalFileSize
                    If (mDiskSize < 0 OrElse FreeSpace < 0) Then
                        lblFreeSpace.Text = "?"
                    Else
                        lblFreeSpace.Text = CyreVio.Utilities.FormatBigNumber(FreeSpace)
                    End If
                    EnableFilesOnPlayer(True)
            End Select
        End If
    End Sub

    Public Delegate Sub CancelRequestHandler()
    Private Sub RaiseCancelRequest()
        RaiseEvent CancelRequest()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseCancelRequest()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, one row per file, with the name in column 0 and the
    ''' formatted size in column 1, matching the widths set in EnableFilesOnPlayer.
    ''' </summary>
    Private Sub PopulateFileList(ByVal fl As SmartFileList)

        lvFilesOnPlayer.Items.Clear()
        If fl.Count <> 0 Then
            For Each sitem As SmartFileItem In fl.List
                Dim lvi As ListViewItem

                Dim szString As String = Utilities.FormatBigNumber(sitem.Size)

                lvi = lvFilesOnPlayer.Items.Add(sitem.Name)

                lvi.SubItems.Add(szString)
            Next
        End If
    End Sub

    Private Sub EnableFilesOnPlayer(ByVal enable As Boolean)
        lvFilesOnPlayer.Enabled = enable
        btnClearSelected.Enabled = enable
        btnClearAll.Enabled = enable
        lblFilesOnPlayer.Enabled = enable
        lblforTotalSize.Enabled = enable
        lblForFreeSpace.Enabled = enable
        If (enable = False) Then
            ' Zero widths hide the columns while the panel is disabled.
            lvFilesOnPlayer.Columns(0).Width = 0
            lvFilesOnPlayer.Columns(1).Width = 0
        Else
            ' We have to adjust the column width here. 
            lvFilesOnPlayer.Columns(0).Width = lvFilesOnPlayer.Width * 70 / 100.0
            lvFilesOnPlayer.Columns(1).Width = lvFilesOnPlayer.Width * 29 / 100.0
        End If
    End Sub

    Private Sub btnClearSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSelected.Click
        If (lvFilesOnPlayer.SelectedItems.Count = 0) Then
            MsgBox.Show(Me, "No Files Selected", "", MessageBoxButtons.OK)
        Else
            Dim dlgAnswer As DialogResult = MsgBox.Show(Me, "Are you sure you want to delete selected files?", "", MessageBoxButtons.YesNo)
            If (dlgAnswer = DialogResult.Yes) Then
                RunDeleteFiles(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes either every listed file or only the selected ones, by handing a DELETE_FILES
    ''' request to the loader instance, whose events then come back through ExtStatusTlEvent.
    ''' </summary>
    Private Sub RunDeleteFiles(ByVal bDeleteAll As Boolean)
        Loader = HD300ZXBGLoader.Instance
        Loader.SetLoaderEventHandler(AddressOf ExtStatusTlEvent)

        SetCancelRequestHandler(AddressOf ExtCancelRequested)

        ' Enables Cancel and blocks closing until the ETOperationComplete event re-enables OK.
        EnableOKButton(False)
        btnClearSelected.Enabled = False
        btnClearAll.Enabled = False

        ' Create file list. 
        Dim fl As SmartFileList
        ' Create Data structure.
        Dim data As HD300ZXBGLoader.DeleteFileData
        Dim plrs As New List(Of PlayerObj)
        data = New HD300ZXBGLoader.DeleteFileData

        ' This player object carries only the name and IP, and its Tag holds the list of files to
        ' delete.
        Dim tmpplayer As New PlayerObj(mPlayerName, mPlayerIP)
        fl = New SmartFileList()

        If (bDeleteAll) Then
            For Each fi As ListViewItem In lvFilesOnPlayer.Items
                ' Only the names are sent; each size is passed as 0.
                fl.Add(fi.Text, 0)
            Next
        Else
            For Each fi As ListViewItem In lvFilesOnPlayer.SelectedItems
                fl.Add(fi.Text, 0)
            Next
        End If


        tmpplayer.Tag = fl

        plrs.Add(tmpplayer)
        data.players = plrs

        Loader.PerformAction("DELETE_FILES", data)

    End Sub

    'Sub to deal with the cancellation event.
    Private Sub ExtCancelRequested()
        AddMessage("Canceling operation ...")
        ' Loader is assigned in RunDeleteFiles, which is also where this handler is attached.
        Loader.Cancel()
    End Sub

    'Sub to deal with the status events.
    Private Sub ExtStatusTlEvent(ByVal eo As HD300ZXBGLoader.LoaderEventObj)
        ' Completion is handled here because ShowLoaderEvent has no ETOperationComplete case.
        Select Case eo.EventType
            ' Completion re-enables OK and allows the dialog to close. Every other event goes to
            ' ShowLoaderEvent.
            Case HD300ZXBGLoader.EventType.ETOperationComplete
                AddMessage(eo.Message)
                EnableOKButton(True)

            Case Else
                ShowLoaderEvent(eo)
        End Select

    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAll.Click
        Dim dlgAnswer As DialogResult = MsgBox.Show(Me, "Are you sure you want to delete ALL files?", "", MessageBoxButtons.YesNo)
        If (dlgAnswer = DialogResult.Yes) Then
            RunDeleteFiles(True)
        End If
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub RunPlay(ByVal bAll As Boolean, ByVal bLoop As Boolean)

    End Sub

    Private Sub btnPlayAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnPlaySelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private mAllowClose As Boolean = False
    ''' <summary>
    ''' Cancels every close attempt, including the Close call in OK_Button_Click and the window's
    ''' close box, while mAllowClose is False.
    ''' </summary>
    Private Sub DialogFileManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (mAllowClose = False) Then
            e.Cancel = True
        End If
    End Sub
End Class

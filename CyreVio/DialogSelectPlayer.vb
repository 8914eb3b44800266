''' <summary>
''' Lists every player table row as a checkable entry and runs player operations on whichever
''' entries are checked. On load the list is rebuilt from the shared data set, and if an address was
''' preset, the first entry with that address becomes the selected item. Load, configure and status
''' each turn the checked entries into new player objects that carry the play list stored for their
''' address, then pass them to a new PlayerOpsHD300ZX object. Assigning a play list edits it in the
''' play list editor dialog and, on OK, stores the result under each checked address. The handlers
''' share the preset address and the list's check marks.
''' </summary>
Public Class DialogSelectPlayer

    ''' <summary>
    ''' Address to preselect; it stays Nothing until PresetSelectedPlayer runs, and load turns
    ''' Nothing into an empty string so FillPlayerList can read its length.
    ''' </summary>
    Private m_SelectedPlayerIP As String

    'this function must be called before ShowDialog in order to preselect a player
    Public Sub PresetSelectedPlayer(ByVal playerIP As String)
        m_SelectedPlayerIP = playerIP
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogSelectPlayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A preset address is kept; only a dialog with none starts from an empty one.
        If m_SelectedPlayerIP Is Nothing Then m_SelectedPlayerIP = ""

        FillPlayerList()
    End Sub

    Private Sub FillPlayerList()
        ' Rebuilds the list from scratch each time, adding one entry per table row, each set to
        ' show its name only.
        clbPlayers.Items.Clear()
        Dim player As PlayerObj
        Dim dro As DataRow

        For Each dro In Main.DataSet1.Tables("tbl_player").Rows
            player = New PlayerObj(dro.Item(1).ToString, dro.Item(0).ToString)
            player.ToStringFormat = PlayerObj.FORMAT_NAME_ONLY
            clbPlayers.Items.Add(player)
        Next

        ' A nonzero length converts to True, so the search runs only when an address was preset;
        ' with an empty string nothing is selected. Selection is separate from the check marks the
        ' buttons act on.
        If (m_SelectedPlayerIP.Length) Then
            For Each player In clbPlayers.Items
                If (player.IPAddress = m_SelectedPlayerIP) Then
                    clbPlayers.SelectedItem = player
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        If (clbPlayers.CheckedItems.Count = 0) Then
            NoPlayerSelectedBox()
            Return
        End If
        Dim playerObjList As New List(Of PlayerObj)
        Dim playerDataObj As PlayerDataObj
        Dim playListObj As PlayListObj

        playerDataObj = PlayerDataObj.Instance()

        ' Each checked entry is copied into a new object that also carries the play list stored
        ' for its address, so the download gets those lists rather than the bare list entries.
        For Each obj As PlayerObj In clbPlayers.CheckedItems
            playListObj = playerDataObj.GetPlayListObj(obj.IPAddress)

            playerObjList.Add(New PlayerObj(obj.PlayerName, obj.IPAddress, playListObj))
        Next

        Dim playerOps As New PlayerOpsHD300ZX
        ' The first argument is left empty, and the port comes from the application settings.
        playerOps.Initialize("", My.Settings.httpServerPort)
        playerOps.Download(playerObjList)
    End Sub

    Private Sub btnAssignPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssignPlaylist.Click
        Dim playerDataObj As PlayerDataObj
        Dim playListObj As PlayListObj
        Dim player As PlayerObj

        If (clbPlayers.CheckedItems.Count = 0) Then
            NoPlayerSelectedBox()
            Return
        End If

        ' With one player checked, the editor opens on that player's stored play list; with
        ' several, it opens on an empty new list, so one saved list ends up the same for every
        ' checked player.
        If (clbPlayers.CheckedItems.Count = 1) Then
            playerDataObj = PlayerDataObj.Instance()
            player = clbPlayers.CheckedItems(0) 'only one item so get index 0
            playListObj = playerDataObj.GetPlayListObj(player.IPAddress)
            DialogPlayListEditor.SetPlayerDescription("Play list for " & player.PlayerName & " (" & player.IPAddress & ")")
            DialogPlayListEditor.SetPlayList(playListObj)
        Else
            DialogPlayListEditor.SetPlayerDescription("Play list for multiple players")
            DialogPlayListEditor.SetPlayList(New PlayListObj)
        End If

        DialogPlayListEditor.ShowDialog()

        ' Nothing is stored unless the editor closed with OK; the editor's list is then added
        ' under each checked address in turn.
        If (DialogPlayListEditor.DialogResult = Windows.Forms.DialogResult.OK) Then
            playerDataObj = PlayerDataObj.Instance()
            For Each obj In clbPlayers.CheckedItems
                playerDataObj.AddPlayList(obj.IPAddress, DialogPlayListEditor.GetPlayListObj)
            Next
        End If
    End Sub

    Private Sub btnConfigure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        If (clbPlayers.CheckedItems.Count = 0) Then
            NoPlayerSelectedBox()
            Return
        End If

        Dim playerObjList As List(Of PlayerObj)
        playerObjList = GetPLayerObjList()

        Dim playerOps As New PlayerOpsHD300ZX
        playerOps.NewIPConfiguration(playerObjList)
    End Sub


    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click
        If (clbPlayers.CheckedItems.Count = 0) Then
            NoPlayerSelectedBox()
            Return
        End If

        Dim playerObjList As List(Of PlayerObj)
        playerObjList = GetPLayerObjList()

        Dim playerOps As New PlayerOpsHD300ZX
        playerOps.Status(playerObjList)
    End Sub

    ''' <summary>
    ''' Builds one new object per checked entry, in the list's order, each carrying the play list
    ''' stored for that address; btnConfigure_Click and btnStatus_Click share it.
    ''' </summary>
    Private Function GetPLayerObjList() As List(Of PlayerObj)
        Dim playListObj As PlayListObj
        Dim playerDataObj As PlayerDataObj = PlayerDataObj.Instance()
        Dim playerObjList As New List(Of PlayerObj)

        For Each obj As PlayerObj In clbPlayers.CheckedItems
            playListObj = playerDataObj.GetPlayListObj(obj.IPAddress)

            playerObjList.Add(New PlayerObj(obj.PlayerName, obj.IPAddress, playListObj))
        Next


        Return playerObjList
    End Function

    Private Sub NoPlayerSelectedBox()
        ' Shown with the dialog as owner whenever a button needing checked players finds none.
        CodeProject.Dialog.MsgBox.Show(Me, "No Players Selected", "")
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        Dim x As Integer

        ' Checks every entry by index; btnCheckNone_Click below clears them the same way.
        For x = 0 To clbPlayers.Items.Count - 1
            clbPlayers.SetItemChecked(x, True)
        Next
    End Sub

    Private Sub btnCheckNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckNone.Click
        Dim x As Integer

        For x = 0 To clbPlayers.Items.Count - 1
            clbPlayers.SetItemChecked(x, False)
        Next
    End Sub
End Class

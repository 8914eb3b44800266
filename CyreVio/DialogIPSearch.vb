''' <summary>
''' Scans the networks of the machine's local addresses through an IPSearch object and lets the user
''' add the addresses it finds as players. Scan creates a new IPSearch and starts it. Its
''' StatusUpdate and Complete events may arrive off the UI thread, so they are marshalled onto that
''' thread before any control is touched. mAllowClose is set together with the button states and
''' blocks closing while a scan runs. Add Players registers each found address with PlayerDataObj,
''' collects the accepted ones in NewPlayerList and refreshes the main form's tree.
''' </summary>
Public Class DialogIPSearch

    Private Delegate Sub ShowIPSearchResultsDelegate(ByVal success As Boolean)
    Private Delegate Sub AddMessageDelegate(ByVal msg As String)

    Friend WithEvents ips As IPSearch
    Private mNewPlayerList As List(Of PlayerObj)
    Private mAllowClose As Boolean = True

    ''' <summary>
    ''' Returns a new empty list instead of Nothing before the form has loaded, so callers can
    ''' iterate the result without a null check.
    ''' </summary>
    Public ReadOnly Property NewPlayerList() As List(Of PlayerObj)
        Get
            If IsNothing(mNewPlayerList) Then
                Return New List(Of PlayerObj)
            Else
                Return mNewPlayerList
            End If
        End Get
    End Property

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The Cancel button is enabled only while a scan runs, which is after ips has been
        ' created.
        ips.CancelIPSearch()
    End Sub

    Private Sub DialogIPSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ProgressBar1.Value = 0
        If IsNothing(mNewPlayerList) Then
            mNewPlayerList = New List(Of PlayerObj)
        End If
        ' Clearing on load keeps a reused form instance from reporting players or messages from an
        ' earlier showing.
        mNewPlayerList.Clear()
        tbMessages.Clear()
        EnableScanButtons(True)
        btnAddPlayers.Enabled = False
    End Sub

    Public Sub IPSComplete(ByVal success As Boolean) Handles ips.Complete
        ShowIPSearchResults(success)
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        tbMessages.Clear()
        EnableScanButtons(False)
        ProgressBar1.Value = 0

        Dim localIPs() As Net.IPAddress = NetworkUtils.GetLocalIPs()
        If localIPs.Length = 0 Then
            CodeProject.Dialog.MsgBox.Show(Me, "No network found", "")
            EnableScanButtons(True)
            Return
        End If

        Dim ipStrings(localIPs.Length - 1) As String
        For i As Integer = 0 To localIPs.Length - 1
            ipStrings(i) = localIPs(i).ToString()
        Next

        ' Each local address adds 255 to the maximum, matching one increment per "progress count"
        ' update; for example, two addresses give a maximum of 510.
        ProgressBar1.Maximum = (255 * localIPs.Length)

        'setup all the child threads and start them
        ips = New IPSearch
        ' Progress and results come back through the StatusUpdate and Complete events, which
        ' AddMessage and IPSComplete handle.
        ips.PerformIPSearch(ipStrings, "00E04C77????")
    End Sub

    Private Sub ShowIPSearchResults(ByVal success As Boolean)
        ' Complete can be raised off the UI thread, so the method calls itself again through
        ' Invoke with the same argument.
        If Me.InvokeRequired Then
            Dim d As New ShowIPSearchResultsDelegate(AddressOf ShowIPSearchResults)
            Me.Invoke(d, New Object() {success})
        Else
            ' A false result is reported as a cancellation and leaves Add Players in its previous
            ' state.
            If success = False Then
                AddMessage("Operation canceled")
                EnableScanButtons(True)
                Return
            End If

            'put results in the textbox 
            Dim msg As String = ""

            ' The count is used as a Boolean, so any nonzero count takes the found-players branch.
            If ips.IPMacPairList.Count Then
                msg = vbNewLine & " Total players found = " & ips.IPMacPairList.Count & vbNewLine
                msg &= " Select ""Add Players"" to add found players to list"
                btnAddPlayers.Enabled = True
            Else
                msg = "No players found" & vbNewLine
                btnAddPlayers.Enabled = False
            End If
            AddMessage(msg)
            EnableScanButtons(True)
        End If
    End Sub

    Public Sub AddMessage(ByVal msg As String) Handles ips.StatusUpdate
        If Me.InvokeRequired Then
            Dim d As New AddMessageDelegate(AddressOf AddMessage)
            Me.Invoke(d, New Object() {msg})
        Else
            ' Status messages containing "progress count" only advance the progress bar and are
            ' never written to the log.
            If msg.Contains("progress count") Then
                ProgressBar1.Increment(1)
            ElseIf tbMessages.Lines.Length > 1000 Then
                'drop the first 10 lines and then add new line
                Dim msgList As New List(Of String)
                For i As Integer = 0 To tbMessages.Lines.Length - 1 - 10
                    msgList.Add(tbMessages.Lines(i + 10))
                Next
                tbMessages.ResetText()
                tbMessages.Lines = msgList.ToArray()
                tbMessages.AppendText(msg & vbNewLine)

            Else
                tbMessages.AppendText(msg & vbNewLine)
            End If
        End If
    End Sub

    Private Sub EnableScanButtons(ByVal enable As Boolean)

        ' mAllowClose is set along with the Exit button, so any close request is refused while a
        ' scan is running.
        If enable Then
            btnScan.Enabled = True
            Cancel_Button.Enabled = False
            btnExit.Enabled = True
            mAllowClose = True
        Else
            btnScan.Enabled = False
            Cancel_Button.Enabled = True
            btnExit.Enabled = False
            mAllowClose = False
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The keyword overload opens the same topic, and Mono's HelpNavigator overload does nothing.
        Help.ShowHelp(Me, My.Forms.Main.HelpProvider1.HelpNamespace, "player_search_utility.htm")
    End Sub

    Private Sub btnAddPlayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPlayers.Click

        ' The loop reads the pair list of the last completed scan and stops early once the main
        ' form reports that its player limit is reached.
        For Each obj As IPSearch.IPMacObj In ips.IPMacPairList
            If My.Forms.Main.PlayerLimitReached() Then Exit For

            Dim playerData As PlayerDataObj = PlayerDataObj.Instance()

            Dim tempName As String = "scanned: " & obj.IP
            ' Only addresses that AddPlayer accepts under SKIP_IF_EXISTING are recorded, each
            ' under a placeholder name built from its IP.
            If playerData.AddPlayer(obj.IP, tempName, -1, "MB", PlayerDataObj.AddPlayerOpt.SKIP_IF_EXISTING) Then
                Dim p As New PlayerObj(tempName, obj.IP)
                ' Any earlier entry with the same IP is removed first, so this loop leaves at most
                ' one entry per address.
                For i As Integer = 0 To mNewPlayerList.Count - 1
                    If mNewPlayerList(i).IPAddress = obj.IP Then
                        mNewPlayerList.RemoveAt(i)
                        Exit For
                    End If
                Next
                mNewPlayerList.Add(p)
            End If
        Next
        My.Forms.Main.PopulateTreeView()
        Me.Close()
    End Sub

    Private Sub DialogIPSearch_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling here also blocks the window's close box while a scan is in progress.
        If mAllowClose = False Then
            e.Cancel = True
        End If
    End Sub
End Class

' Main window of a desktop tool that manages a list of networked media players, their play lists
' and per-user settings. Player data lives in DataSet1, which the PlayerDataObj singleton wraps;
' it is loaded from the ipData setting at start-up and written back to that setting after each
' add, edit, delete or search. The tree view mirrors that data under a root node titled "Media
' Players", and every child node's Tag holds its PlayerObj. Selecting a node fills the labels, and
' lblIPAddress.Text then serves as the key for the play list, load, status and file-manager
' actions. A background loader polls the players while idle and reports back through a callback
' that recolours the node icons; dialogs that change the player list stop that monitor first and
' restart it afterwards so it picks up the new list.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports CodeProject.Dialog

Public Class Main

    ''' <summary>
    ''' Compared with strictly greater-than in DefaultSetup, so on day 30 the evaluation still
    ''' counts as running, with 0 days left.
    ''' </summary>
    Public Shared EXPIRE_DAYS As Integer = 30       'evalutation period in days


    Public Shared dbase As DataSet
    ''' <summary>
    ''' Maximum number of players AddPlayers will accept; SetDSLevel sets it and PlayerLimitReached
    ''' checks it.
    ''' </summary>
    Public PlayerLimit As Integer
    ''' <summary>
    ''' Cached reference to the PlayerDataObj singleton, taken in Main_Load before any handler uses
    ''' it.
    ''' </summary>
    Private PDataObj As PlayerDataObj

    ''' <summary>
    ''' Last level-1 node hit by a mouse click; the context-menu handlers fall back to it when the
    ''' tree has no usable selection.
    ''' </summary>
    Private LastClickedNode As TreeNode
    Private tagFont As New Font("Helvetica", 8, FontStyle.Bold)


    ''' <summary>
    ''' Indexes into the tree's image list: Normal marks a player the idle monitor found, and NoComm
    ''' marks one that has not been reached.
    ''' </summary>
    Public Enum TreeNodeImgIndex
        Normal = 11
        NoComm = 6
    End Enum

    ''' <summary>
    ''' Start-up order matters: stored settings are upgraded before the window geometry is read, the
    ''' data set is filled before the tree is built from it, and a node is selected before the idle
    ''' monitor starts, because the monitor reads the selected player's IP from lblIPAddress.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Copy user settings from assembly that was referenced in config file (FIX FOR VISTA)
        If My.Settings.ShouldUpgrade = True Then
            ' Upgrade pulls in the previous settings, and clearing the flag keeps later starts
            ' from repeating the upgrade.
            My.Settings.Upgrade()
            My.Settings.ShouldUpgrade = False
        End If

        Size = My.Settings.MySize
        Location = My.Settings.MyLoc
        WindowState = My.Settings.MyState

        Text = "Quick Sign For HD300ZX"

        PDataObj = PlayerDataObj.Instance()
        ' The singleton is pointed at DataSet1 before the XML is loaded into it, so later
        ' GetPlayerObjList calls see the loaded rows.
        PDataObj.SetData(DataSet1)

        Utilities.WriteXMLToDataSet(My.Settings.ipData, DataSet1)
        PopulateTreeView()

        ' Every player starts with the "no communication" icon until the idle monitor reports it
        ' as found.
        SetAllNodeImages(TreeNodeImgIndex.NoComm)
        TreeView1.ExpandAll()

        SelectFirstTreeNode()

        StartIdleStatusMonitor()

        ' Level 3 sets PlayerLimit to 255 and hides the default-setup menu item.
        SetDSLevel(3)

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        AddPlayers()

    End Sub

    Private Sub AboutCyreVioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutCyreVioToolStripMenuItem.Click

        AboutBox1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Adds one player node under the "Media Players" root, carrying the PlayerObj in its Tag and
    ''' using the player context menu, then re-sorts the tree and refreshes the detail panel.
    ''' </summary>
    Sub AddToTreeView(ByVal p As PlayerObj)

        Dim tn As TreeNode

        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                tn = tp.Nodes.Add(p.ToString(PlayerObj.FORMAT_NAME_ONLY))
                tn.Tag = p
                tn.ContextMenuStrip = ContextMenuStrip2
                tn.ImageIndex = TreeNodeImgIndex.NoComm
                tn.SelectedImageIndex = TreeNodeImgIndex.NoComm
            End If
        Next

        TreeView1.ExpandAll()
        TreeView1.Sort()

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' Finds the node whose Tag has the same IP as p, replacing its text and Tag; the IP is the
    ''' identity, so a renamed player keeps its node.
    ''' </summary>
    Sub UpdateTreeViewNode(ByVal p As PlayerObj)

        For Each tp As TreeNode In TreeView1.Nodes
            ' Children of every root are searched, and each child's Tag is cast to PlayerObj to
            ' compare IPs.
            For Each tn In tp.Nodes
                If p.IPAddress = CType(tn.Tag, PlayerObj).IPAddress Then
                    tn.Text = p.ToString(PlayerObj.FORMAT_NAME_ONLY)
                    tn.Tag = p
                    Exit For
                End If
            Next
        Next

        TreeView1.Sort()

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' Removes the first "Media Players" child with p's IP, matching by IP rather than by object,
    ''' because the Tag may hold a different PlayerObj instance.
    ''' </summary>
    Sub DeleteFromTreeView(ByVal p As PlayerObj)
        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                For Each tn In tp.Nodes
                    If p.IPAddress = CType(tn.Tag, PlayerObj).IPAddress Then
                        tp.Nodes.Remove(tn)
                        ' Leaves the loop right after the removal so enumeration doesn't continue
                        ' over the collection it just changed.
                        Exit For
                    End If
                Next
            End If

        Next

        TreeView1.Sort()

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch: all children are cleared, and one node is added for each
    ''' player in the singleton's list, each starting with the NoComm icon.
    ''' </summary>
    Sub PopulateTreeView()

        For Each tp As TreeNode In TreeView1.Nodes
            tp.Nodes.Clear()
        Next

        Dim pobjs As PlayerDataObj = PlayerDataObj.Instance()

        Dim plist As List(Of PlayerObj) = pobjs.GetPlayerObjList()

        Dim tn As TreeNode
        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then

                For Each p As PlayerObj In plist
                    tn = tp.Nodes.Add(p.ToString(PlayerObj.FORMAT_NAME_ONLY))
                    tn.Tag = p
                    tn.ContextMenuStrip = ContextMenuStrip2
                    tn.ImageIndex = TreeNodeImgIndex.NoComm
                    tn.SelectedImageIndex = TreeNodeImgIndex.NoComm
                Next

            End If

        Next

        TreeView1.Sort()

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' Looks for the selected player node and copies its name, IP and play list into the panel,
    ''' enabling the player buttons; when no player node is selected, for example when the root is
    ''' selected or the tree is empty, the labels show "..." and the buttons are disabled.
    ''' </summary>
    Private Sub UpdateMainView()

        Dim foundSomething As Boolean = False

        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then

                For Each tn As TreeNode In tp.Nodes

                    If tn.IsSelected Then
                        btnEditPlayList.Enabled = True
                        btnLoadPlayer.Enabled = True
                        btnPlayerStatus.Enabled = True
                        btnFilemanager.Enabled = True

                        Dim pobj As PlayerObj = tn.Tag
                        ' Other handlers read this label as the current player's key, and
                        ' ConfigurationToolStripMenuItem_Click treats "..." as meaning no player
                        ' is selected.
                        lblIPAddress.Text = pobj.IPAddress
                        lblPlayerName.Text = pobj.PlayerName

                        LoadPlayListListBox(pobj.IPAddress)

                        foundSomething = True

                        cbFullPath.Enabled = True

                        Exit For

                    End If

                Next

            End If

        Next

        If Not foundSomething Then
            lblIPAddress.Text = "..."
            lblPlayerName.Text = "..."
            lbPlayList.Items.Clear()
            lbPlayList.Items.Add("...")
            btnEditPlayList.Enabled = False
            btnLoadPlayer.Enabled = False
            btnPlayerStatus.Enabled = False
            btnFilemanager.Enabled = False
            cbFullPath.Enabled = False
        End If


    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' Opens the play list editor for the selected player; only an OK result stores the edited list
    ''' back under that IP, and the panel is refreshed either way.
    ''' </summary>
    Private Sub btnEditPlayList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPlayList.Click


        Dim playList As PlayListObj

        playList = PDataObj.GetPlayListObj(lblIPAddress.Text)

        DialogPlayListEditor.SetPlayerDescription("Play list for " & lblPlayerName.Text & " (" & lblIPAddress.Text & ")")

        DialogPlayListEditor.SetPlayList(playList)

        DialogPlayListEditor.ShowDialog()

        Dim playDataObj As PlayerDataObj
        If DialogPlayListEditor.DialogResult = DialogResult.OK Then

            playDataObj = PlayerDataObj.Instance()
            playDataObj.AddPlayList(lblIPAddress.Text, DialogPlayListEditor.GetPlayListObj())

        End If

        UpdateMainView()

        TreeView1.Focus()

    End Sub

    ''' <summary>
    ''' Fills the list box with the play list for ip, showing full paths or just file names
    ''' according to cbFullPath; for example "C:\media\clip.mpg" appears as "clip.mpg" when the box
    ''' is unchecked.
    ''' </summary>
    Private Sub LoadPlayListListBox(ByVal ip As String)

        lbPlayList.Items.Clear()

        Dim playList As PlayListObj = PDataObj.GetPlayListObj(ip)

        ' An empty list gets a placeholder line so the box never appears blank.
        If playList.PlayList.Count = 0 Then
            lbPlayList.Items.Add("<empty play list>")
        Else

            Dim tmp As String
            Dim tmp2 As String

            For Each tmp In playList.PlayList
                If cbFullPath.Checked Then
                    tmp2 = tmp
                Else
                    tmp2 = System.IO.Path.GetFileName(tmp)
                End If
                lbPlayList.Items.Add(tmp2)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Setup dialog: the port is always stored on OK, and the server IP is stored only when
    ''' auto-detect is off; IsAutoIP and UserIP later expose these values.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click

        DialogSetup.txtPort.Text = My.Settings.httpServerPort

        DialogSetup.ShowDialog()

        If DialogSetup.DialogResult = System.Windows.Forms.DialogResult.OK Then

            My.Settings.httpServerPort = DialogSetup.txtPort.Text

            If DialogSetup.rbAutoDetect.Checked = True Then
                My.Settings.AutoDetect = True
            Else
                My.Settings.AutoDetect = False
                My.Settings.HTTPServerIP = DialogSetup.cbIPaddress.Text

            End If

            ' Saved only when the dialog returns OK, so cancelling leaves the stored settings
            ' unchanged.
            My.Settings.Save()

        End If

    End Sub

    ''' <summary>
    ''' Sends the selected player's play list to the device, asking for confirmation first when the
    ''' list is empty.
    ''' </summary>
    Private Sub btnLoadPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPlayer.Click

        Dim playList As PlayListObj = PDataObj.GetPlayListObj(lblIPAddress.Text)
        If playList.PlayList.Count = 0 Then

            Dim dr As DialogResult
            dr = MsgBox.Show(Me, "Are you sure you want to load an empty play list?", "", MessageBoxButtons.OKCancel)

            If dr <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

        End If


        Dim pList As New List(Of PlayerObj)

        ' The player operations take a list, so the single player is wrapped in a new PlayerObj
        ' built from the labels and its play list.
        pList.Add(New PlayerObj(lblPlayerName.Text, lblIPAddress.Text, playList))

        Dim pOpsHD300ZX As New PlayerOpsHD300ZX()

        pOpsHD300ZX.Initialize("", My.Settings.httpServerPort)

        pOpsHD300ZX.Download(pList)

    End Sub

    ''' <summary>
    ''' Selects the player node with the given IP; setting SelectedNode raises AfterSelect, which
    ''' refreshes the panel, and Exit For only leaves the inner loop.
    ''' </summary>
    Public Sub SelectTreeNode(ByVal IP As String)

        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                For Each tn As TreeNode In tp.Nodes

                    Dim pnode As PlayerObj = tn.Tag

                    If pnode.IPAddress = IP Then
                        tn.Checked = True
                        TreeView1.SelectedNode = tn
                        Exit For
                    End If
                Next
            End If

        Next

        TreeView1.Focus()

    End Sub


    ''' <summary>
    ''' Same single-player wrapping as btnLoadPlayer_Click, but requests status instead of a
    ''' download.
    ''' </summary>
    Private Sub btnPlayerStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayerStatus.Click

        Dim playList As PlayListObj = PDataObj.GetPlayListObj(lblIPAddress.Text)

        Dim pList As New List(Of PlayerObj)

        pList.Add(New PlayerObj(lblPlayerName.Text, lblIPAddress.Text, playList))

        Dim pOpsHD300ZX As New PlayerOpsHD300ZX()

        pOpsHD300ZX.Initialize("", My.Settings.httpServerPort)

        pOpsHD300ZX.Status(pList)

    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)

    End Sub

    Private Sub AddRemoveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddRemoveToolStripMenuItem.Click

        AddPlayers()

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Close()

    End Sub

    ''' <summary>
    ''' Closes the background loader before the window state and geometry are persisted.
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        HD300ZXBGLoader.Close()

        ' When the window is maximized or minimized, RestoreBounds holds the normal size and
        ' position. Saving those values means the next start opens at the normal window size; a
        ' minimized window is saved as normal, so the next start does not open minimized.
        My.Settings.MyState = If(WindowState = FormWindowState.Minimized, FormWindowState.Normal, WindowState)

        'save settings here

        If WindowState = FormWindowState.Normal Then
            'do this to bring them back to original size
            My.Settings.MySize = Size
            My.Settings.MyLoc = Location
        Else
            'do this to bring them back to original size
            My.Settings.MySize = RestoreBounds.Size
            My.Settings.MyLoc = RestoreBounds.Location
        End If

        ' This Save also writes any ipData assigned by earlier handlers that didn't save
        ' themselves.
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Expanding and collapsing swap the node's icon between two image list entries, setting both
    ''' indexes so selection doesn't change the icon.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        e.Node.ImageIndex = 2
        e.Node.SelectedImageIndex = 2
    End Sub

    Private Sub TreeView1_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        e.Node.ImageIndex = 1
        e.Node.SelectedImageIndex = 1
    End Sub

    ''' <summary>
    ''' Does nothing for an empty list; otherwise, after the user confirms, it runs the new-IP
    ''' configuration on all the players passed in.
    ''' </summary>
    Public Sub AutoConfigurationTool(ByRef newList As List(Of PlayerObj))

        If newList.Count = 0 Then
            Exit Sub
        End If

        DialogAskNewConfig.ShowDialog()

        If DialogAskNewConfig.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim pop As New PlayerOpsHD300ZX()
            pop.NewIPConfiguration(newList)

        End If

    End Sub

    ''' <summary>
    ''' The select-player dialog may change the data, so the panel is refreshed afterwards.
    ''' </summary>
    Private Sub LoadAllPlayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadAllPlayersToolStripMenuItem.Click

        DialogSelectPlayer.ShowDialog()

        UpdateMainView()

    End Sub

    ''' <summary>
    ''' The idle monitor is paused while the file manager runs for the selected player, then
    ''' restarted with the current player list.
    ''' </summary>
    Private Sub btnFilemanager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilemanager.Click

        StopIdleStatusMonitor()

        Dim pobj As PlayerObj = PDataObj.GetPlayerObj(lblIPAddress.Text)

        Dim pOpsHD300ZX As New PlayerOpsHD300ZX()

        pOpsHD300ZX.FileManager(pobj)

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' The limit is checked before anything is shown, so at the limit no dialog opens; a non-empty
    ''' LastAddedPlayerIP, tested as a number through its Length, means a player was added.
    ''' </summary>
    Public Sub AddPlayers()

        'verify dataservice level allows more players
        If PlayerLimitReached() Then
            Exit Sub
        End If

        StopIdleStatusMonitor()

        DialogAddPlayer.ShowDialog()

        If DialogAddPlayer.LastAddedPlayerIP.Length Then
            AutoConfigurationTool(DialogAddPlayer.NewPlayerList)
            SelectTreeNode(DialogAddPlayer.LastAddedPlayerIP)
        End If

        ' Persists the data set to the ipData setting in memory; the settings file is written on
        ' close or on the next Save.
        My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' Context-menu delete, with no confirmation; the target comes from the selected node, or from
    ''' LastClickedNode when nothing is selected or the selected node has no Tag, as with the root.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        StopIdleStatusMonitor()

        Dim pobj As PlayerObj

        If IsNothing(TreeView1.SelectedNode) Then
            pobj = LastClickedNode.Tag
        ElseIf IsNothing(TreeView1.SelectedNode.Tag) Then
            pobj = LastClickedNode.Tag
        Else
            pobj = TreeView1.SelectedNode.Tag
        End If

        ' The data row is removed before the tree node, and then the whole data set is written
        ' back to ipData.
        PDataObj.DeletePlayer(pobj.IPAddress)
        DeleteFromTreeView(pobj)

        My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' Context-menu edit, choosing the target player with the same fallback as the context-menu
    ''' delete; afterwards the edited player is reselected by its IP.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click

        Dim pobj As PlayerObj

        If IsNothing(TreeView1.SelectedNode) Then
            pobj = LastClickedNode.Tag
        ElseIf IsNothing(TreeView1.SelectedNode.Tag) Then
            pobj = LastClickedNode.Tag
        Else
            pobj = TreeView1.SelectedNode.Tag
        End If

        StopIdleStatusMonitor()

        DialogEditPlayer.SetPlayer(pobj.IPAddress)
        DialogEditPlayer.ShowDialog()

        My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)

        SelectTreeNode(pobj.IPAddress)

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' Hit-tests the click position and, for level-1 (player) nodes only, remembers and checks the
    ''' node, so the context menu later acts on the node that was actually clicked.
    ''' </summary>
    Private Sub TreeView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseClick

        Dim selectedNode As TreeNode = Me.TreeView1.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

        If selectedNode IsNot Nothing AndAlso selectedNode.Level = 1 Then

            ' Tag is read late-bound here, so this line relies on level-1 nodes always carrying a
            ' PlayerObj.
            Console.WriteLine(selectedNode.Tag.IPAddress)

            LastClickedNode = selectedNode

            selectedNode.Checked = True

        End If

    End Sub

    ''' <summary>
    ''' Moves the selection to the right-clicked node so the panel and labels match the player the
    ''' menu will act on.
    ''' </summary>
    Private Sub ContextMenuStrip2_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip2.Opened

        TreeView1.SelectedNode = LastClickedNode

        UpdateMainView()

    End Sub

    Private Sub cbFullPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFullPath.CheckedChanged

        LoadPlayListListBox(lblIPAddress.Text)

    End Sub

    ''' <summary>
    ''' Registers IdleStatusUpdate as the loader's callback, then starts the idle loop with the
    ''' whole current player list and the selected player's IP as the "hot" player.
    ''' </summary>
    Private Sub StartIdleStatusMonitor()

        Dim bgloader As HD300ZXBGLoader = HD300ZXBGLoader.Instance()

        bgloader.SetIdleLoopStatusHandler(AddressOf IdleStatusUpdate)

        Dim pDataObj As PlayerDataObj = PlayerDataObj.Instance()

        Dim pobjs As List(Of PlayerObj) = pDataObj.GetPlayerObjList()

        Dim cmdData As New HD300ZXBGLoader.IdleLoopData

        cmdData.players = pobjs

        cmdData.hotPlayerIP = lblIPAddress.Text

        bgloader.PerformAction("START_IDLE_LOOP", cmdData)

    End Sub

    ''' <summary>
    ''' Sends the stop command with an empty command object; callers pair it with
    ''' StartIdleStatusMonitor around anything that changes the player list.
    ''' </summary>
    Private Sub StopIdleStatusMonitor()

        Dim bgloader As HD300ZXBGLoader = HD300ZXBGLoader.Instance()

        Dim cmdData As New HD300ZXBGLoader.IdleLoopData

        bgloader.PerformAction("STOP_IDLE_LOOP", cmdData)

    End Sub

    ''' <summary>
    ''' Only idle-status events are handled: a found player gets the Normal icon and any other state
    ''' gets NoComm.
    ''' </summary>
    Private Sub IdleStatusUpdate(ByVal eo As HD300ZXBGLoader.LoaderEventObj)

        Select Case eo.EventType

            Case HD300ZXBGLoader.EventType.ETIdleStatus


                Dim istat As HD300ZXBGLoader.IdleStatus = eo.EventTypeData

                If istat.PlayerState = HD300ZXBGLoader.PlayerState.PSPlayerFound Then
                    SetPlayerState(eo.PlayerIP, TreeNodeImgIndex.Normal)
                Else
                    SetPlayerState(eo.PlayerIP, TreeNodeImgIndex.NoComm)
                End If

        End Select

    End Sub

    Private Delegate Sub SetPlayerStateDelagate(ByVal IP As String, ByVal imgIndex As Integer)

    ''' <summary>
    ''' The loader's callback can arrive off the UI thread, so the call is re-entered through
    ''' Invoke, which waits for the UI thread, before any tree node is touched.
    ''' </summary>
    Private Sub SetPlayerState(ByVal IP As String, ByVal imgIndex As Integer)
        If Me.InvokeRequired Then
            Dim d As New SetPlayerStateDelagate(AddressOf SetPlayerState)

            Me.Invoke(d, New Object() {IP, imgIndex})
        Else
            SetNodeImage(IP, imgIndex)
        End If
    End Sub

    ''' <summary>
    ''' Sets both image indexes so a node shows the same icon whether or not it is selected.
    ''' </summary>
    Private Sub SetAllNodeImages(ByVal imgIndex As Integer)

        For Each tp In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                For Each tn As TreeNode In tp.Nodes
                    tn.ImageIndex = imgIndex
                    tn.SelectedImageIndex = imgIndex
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' There is no early exit, so every player node with a matching IP is updated.
    ''' </summary>
    Private Sub SetNodeImage(ByVal IP As String, ByVal imgIndex As Integer)

        For Each tp In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                For Each tn As TreeNode In tp.Nodes
                    If CType(tn.Tag, PlayerObj).IPAddress = IP Then
                        tn.ImageIndex = imgIndex
                        tn.SelectedImageIndex = imgIndex
                    End If
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Selects only the first player node and leaves the selection empty when there are no players,
    ''' which leaves the panel showing the placeholders set by PopulateTreeView.
    ''' </summary>
    Private Sub SelectFirstTreeNode()

        For Each tp As TreeNode In TreeView1.Nodes

            If tp.Text = "Media Players" Then
                For Each tn As TreeNode In tp.Nodes
                    tn.Checked = True
                    TreeView1.SelectedNode = tn
                    Exit For
                Next
            End If


        Next

        TreeView1.Focus()

    End Sub

    ''' <summary>
    ''' Menu-bar edit: unlike the context-menu version, it refuses with a message when nothing or
    ''' only the root is selected, and it fills the dialog's text boxes directly.
    ''' </summary>
    Private Sub EditToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem1.Click

        If IsNothing(TreeView1.SelectedNode) Then
            MsgBox.Show(Me, "No Players to Edit", "Player Edit", MessageBoxButtons.OK)
            Exit Sub
        ElseIf IsNothing(TreeView1.SelectedNode.Tag) Then
            MsgBox.Show(Me, "Please select a player", "Player Edit", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim playerObj As PlayerObj = TreeView1.SelectedNode.Tag

        DialogEditPlayer.txtPlayerName.Text = playerObj.PlayerName
        DialogEditPlayer.txtIPAddress.Text = playerObj.IPAddress

        StopIdleStatusMonitor()

        DialogEditPlayer.ShowDialog()

        My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)

        SelectTreeNode(playerObj.IPAddress)

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' Menu-bar delete asks for a Yes/No confirmation and only then pauses the monitor, removes the
    ''' player from the data and the tree, and persists the change.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click

        If IsNothing(TreeView1.SelectedNode) Then
            MsgBox.Show(Me, "No Players to Delete", "Player Delete", MessageBoxButtons.OK)
            Exit Sub
        ElseIf IsNothing(TreeView1.SelectedNode.Tag) Then
            MsgBox.Show(Me, "Please select a player", "Player Delete", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim playerObj As PlayerObj = TreeView1.SelectedNode.Tag

        Dim dr As DialogResult
        dr = MsgBox.Show(Me, "Delete player " & playerObj.PlayerName & ", " & playerObj.IPAddress & "?", "Player Delete", MessageBoxButtons.YesNo)

        If dr = Windows.Forms.DialogResult.Yes Then

            StopIdleStatusMonitor()

            PDataObj.DeletePlayer(playerObj.IPAddress)
            DeleteFromTreeView(playerObj)

            My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)

            StartIdleStatusMonitor()

        End If

    End Sub

    ''' <summary>
    ''' Resets the background of every node below each root to white; ClearRecursive starts at each
    ''' root's children, so the roots themselves are never changed.
    ''' </summary>
    Private Sub ClearBackColor()

        For Each tn As TreeNode In TreeView1.Nodes
            ClearRecursive(tn)
        Next

    End Sub

    Private Sub ClearRecursive(ByVal treeNode As TreeNode)

        For Each tn As TreeNode In treeNode.Nodes
            tn.BackColor = Color.White
            ClearRecursive(tn)
        Next

    End Sub

    ''' <summary>
    ''' Owner-drawn selected nodes get a light blue fill shifted 1 pixel right, with the text drawn
    ''' in the node's own font or, if it has none, the tree's font; all other nodes use default
    ''' drawing.
    ''' </summary>
    Private Sub TreeView1_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles TreeView1.DrawNode

        Dim nodeRect As Rectangle = e.Bounds

        If (e.State And TreeNodeStates.Selected) <> 0 Then

            nodeRect.X = nodeRect.X + 1

            e.Graphics.FillRectangle(Brushes.LightBlue, nodeRect)

            Dim drawFont As Font = e.Node.NodeFont

            If drawFont Is Nothing Then
                drawFont = CType(sender, TreeView).Font
            End If

            e.Graphics.DrawString(e.Node.Text, drawFont, Brushes.Black, e.Bounds.Left + 1, e.Bounds.Top)

        Else

            e.DrawDefault = True

        End If

    End Sub

    ''' <summary>
    ''' Widens a node's bounds by its measured text width plus 6: with a text width of 40, tagWidth
    ''' is 46, so bounds X=10, W=50 become X=33 after the offset and X=10, W=96 after the inflate,
    ''' keeping the left edge and adding 46 to the width.
    ''' </summary>
    Private Function NodeBounds(ByVal node As TreeNode) As Rectangle

        ' Set the return value to the normal node bounds.
        Dim bounds As Rectangle = node.Bounds

        ' Determine the width of the tag string.
        Dim tagGraphics As Graphics = TreeView1.CreateGraphics()
        Dim tagWidth As Integer =
            CInt(tagGraphics.MeasureString(node.Text, TreeView1.Font).Width) + 6

        ' Adjust the node bounds using the tag string width.
        bounds.Offset(tagWidth \ 2, 0)
        bounds = Rectangle.Inflate(bounds, tagWidth \ 2, 0)
        tagGraphics.Dispose()

        ' Return the node bounds.
        Return bounds

    End Function

    Private Sub DeleteAllPlayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAllPlayersToolStripMenuItem.Click

        DeleteAllPlayersCommon()

    End Sub

    ''' <summary>
    ''' Shared by two menu items: after a Yes, the monitor pauses, all players are deleted, the tree
    ''' is rebuilt (empty) and the empty data set is persisted.
    ''' </summary>
    Private Sub DeleteAllPlayersCommon()
        Dim dr As New DialogResult
        dr = MsgBox.Show(Me, "Are you sure you want to delete all players?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If dr = Windows.Forms.DialogResult.Yes Then
            StopIdleStatusMonitor()
            Dim pobjs As PlayerDataObj = PlayerDataObj.Instance()
            pobjs.DeleteAllPlayers()
            PopulateTreeView()

            My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)
            StartIdleStatusMonitor()
        End If
    End Sub

    Private Sub DelateAllPlayersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelateAllPlayersToolStripMenuItem.Click

        DeleteAllPlayersCommon()

    End Sub


    ''' <summary>
    ''' Every menu starts enabled with a limit of 1, and the level then adjusts them: 0 keeps the
    ''' limit at 1, 1 also disables search, load-all, configuration and play list editing, 2 allows
    ''' 25 players and 3 allows 255; any other value keeps the defaults and leaves the setup item's
    ''' visibility unchanged.
    ''' </summary>
    Private Sub SetDSLevel(ByVal lvl As Integer)

        PlayerSearchToolStripMenuItem.Enabled = True
        LoadAllPlayersToolStripMenuItem.Enabled = True
        ConfigurationToolStripMenuItem.Enabled = True
        PlayerLimit = 1


        Select Case lvl
            Case 0
                DefaultSetupToolStripMenuItem.Visible = True
            Case 1
                DefaultSetupToolStripMenuItem.Visible = True
                PlayerSearchToolStripMenuItem.Enabled = False
                LoadAllPlayersToolStripMenuItem.Enabled = False
                ConfigurationToolStripMenuItem.Enabled = False
                btnEditPlayList.Enabled = False
            Case 2
                DefaultSetupToolStripMenuItem.Visible = False
                PlayerLimit = 25
            Case 3
                DefaultSetupToolStripMenuItem.Visible = False
                PlayerLimit = 255
        End Select


    End Sub

    ''' <summary>
    ''' Picks the level from the stored option code when it matches one of two fixed codes;
    ''' otherwise it works out how far into the evaluation period the user is, shows the register
    ''' dialog and picks the level afterwards.
    ''' </summary>
    Private Sub DefaultSetup()
        'allow re-entry of options

        Dim daysleft As Long

        If My.Settings.OptionCode = "65CE1" Then
            SetDSLevel(3)
            Exit Sub
        End If
        If My.Settings.OptionCode = "43AS2" Then
            SetDSLevel(2)
            Exit Sub
        End If

        Dim TodayDate As Date = Date.Today
        Dim esdDate As Date

        ' The start date is stored with ToBinary and read back with FromBinary, and the marker
        ' value is changed so later runs read the stored date instead of resetting it.
        If My.Settings.FLDField = "018725" Then
            'willing to bet this is the first time the app has run (versions prior to 1.0.2.0)
            My.Settings.esd = TodayDate.ToBinary
            My.Settings.FLDField = "018825"
            My.Settings.Save()
            esdDate = TodayDate
        Else
            esdDate = Date.FromBinary(My.Settings.esd)
        End If

        ' Despite its name, this is days elapsed: a start 11 days ago gives 11, so the dialog is
        ' told 30 - 11 = 19 days remain.
        daysleft = DateDiff(DateInterval.Day, esdDate, TodayDate)

        If daysleft > EXPIRE_DAYS Then
            MsgBox.Show(Me, "Sorry, " & EXPIRE_DAYS & " day evaluation period has expired", "Quick Sign", MessageBoxButtons.OK)
            DialogRegister.SetLimitedMessage(True, 0)
        Else
            DialogRegister.SetLimitedMessage(False, EXPIRE_DAYS - daysleft)
        End If

        DialogRegister.ShowDialog()

        ' The option code is read again after the dialog closes, so the level reflects whatever
        ' the setting holds at that point.
        If My.Settings.OptionCode = "65CE1" Then
            SetDSLevel(3)
        ElseIf My.Settings.OptionCode = "43AS2" Then
            SetDSLevel(2)
        ElseIf daysleft > EXPIRE_DAYS Then
            SetDSLevel(1)
        Else
            SetDSLevel(0)
        End If

    End Sub

    ''' <summary>
    ''' Presets the configuration dialog to the selected player's IP, or to an empty string when the
    ''' label shows the "..." placeholder.
    ''' </summary>
    Private Sub ConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurationToolStripMenuItem.Click

        StopIdleStatusMonitor()

        If lblIPAddress.Text <> "..." Then
            DialogConfigure.PresetSelectedPlayer(lblIPAddress.Text)
        Else
            DialogConfigure.PresetSelectedPlayer("")
        End If
        DialogConfigure.ShowDialog()

        StartIdleStatusMonitor()

    End Sub

    ''' <summary>
    ''' The search results are persisted and saved at once; a non-zero count of new players, used as
    ''' a Boolean, triggers auto-configuration and selection of the first new one.
    ''' </summary>
    Private Sub PlayerSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayerSearchToolStripMenuItem.Click

        StopIdleStatusMonitor()

        DialogIPSearch.ShowDialog()


        My.Settings.ipData = Utilities.ConvertDataSetToXML(DataSet1)
        My.Settings.Save()


        If DialogIPSearch.NewPlayerList.Count Then
            'try auto config
            AutoConfigurationTool(DialogIPSearch.NewPlayerList)
            SelectTreeNode(DialogIPSearch.NewPlayerList(0).IPAddress)
        End If

        StartIdleStatusMonitor()

    End Sub

    Private Sub DefaultSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultSetupToolStripMenuItem.Click

        DefaultSetup()

    End Sub

    ''' <summary>
    ''' Returns True when the player count is at or above PlayerLimit (for example 25 players with a
    ''' limit of 25) after telling the user; a limit of 1 adds a prompt to register.
    ''' </summary>
    Function PlayerLimitReached() As Boolean

        Dim pobjs As PlayerDataObj = PlayerDataObj.Instance()

        Dim playerCount As Integer = pobjs.GetPlayerCount()

        If playerCount >= PlayerLimit Then

            If PlayerLimit = 1 Then
                MsgBox.Show(Me, "You have reached the player limit of " & PlayerLimit & ". Please register to increase limit.", "Quick Sign", MessageBoxButtons.OK)
            Else
                MsgBox.Show(Me, "You have reached the player limit of " & PlayerLimit, "Quick Sign", MessageBoxButtons.OK)
            End If

            Return True

        Else

            Return False

        End If

    End Function

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click

        DialogCheckForUpdates.ShowDialog()

    End Sub

    ''' <summary>
    ''' Exposes the auto-detect choice made in the setup dialog to other code.
    ''' </summary>
    Public Function IsAutoIP() As Boolean

        Return My.Settings.AutoDetect

    End Function

    ''' <summary>
    ''' Server IP chosen in the setup dialog; it is only written when auto-detect is off.
    ''' </summary>
    Public Function UserIP() As String

        Return My.Settings.HTTPServerIP

    End Function


End Class

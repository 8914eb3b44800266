''' <summary>
''' Each Add stores one player at once; several can be added before the dialog closes. Main reads
''' LastAddedPlayerIP and NewPlayerList afterwards; both start empty at each showing.
''' </summary>
Public Class DialogAddPlayer

    Private mLastAddedPlayerIP As String = ""
    Private mNewPlayerList As New List(Of PlayerObj)

    Public ReadOnly Property LastAddedPlayerIP() As String
        Get
            Return mLastAddedPlayerIP
        End Get
    End Property

    Public ReadOnly Property NewPlayerList() As List(Of PlayerObj)
        Get
            Return mNewPlayerList
        End Get
    End Property

    Private Sub DialogAddPlayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mLastAddedPlayerIP = ""
        ' A new list is made rather than clearing the old one, so a list a caller kept from an
        ' earlier showing keeps its players.
        mNewPlayerList = New List(Of PlayerObj)
        txtPlayerName.Clear()
        txtIPAddress.Clear()
        ' The starting disk size is -1, so the control's Minimum must allow -1 or this assignment
        ' throws.
        nudDiskSize.Value = -1
        cbDiskUnit.SelectedItem = "GB"
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ip As String = txtIPAddress.Text.Trim()
        If Not Utilities.ValidateIPAddress(ip) Then
            CodeProject.Dialog.MsgBox.Show(Me, "Invalid IP address: " & ip, "Add Player", MessageBoxButtons.OK)
            Exit Sub
        End If
        If My.Forms.Main.PlayerLimitReached() Then Exit Sub

        Dim pData As PlayerDataObj = PlayerDataObj.Instance()
        ' This is read before AddPlayer, because after AddPlayer the IP would be present either
        ' way. GetPlayerObj must return an object even for an unknown IP.
        Dim existed As Boolean = pData.GetPlayerObj(ip).IPAddress = ip
        ' When AddPlayer returns False, the fields keep their text, so the user can correct them
        ' and press Add again.
        If Not pData.AddPlayer(ip, txtPlayerName.Text, CInt(nudDiskSize.Value), cbDiskUnit.Text, PlayerDataObj.AddPlayerOpt.PROMPT_IF_EXISTING) Then
            Exit Sub
        End If

        Dim p As PlayerObj = pData.GetPlayerObj(ip)
        ' An IP that was already known updates its node instead of adding another.
        If existed Then
            My.Forms.Main.UpdateTreeViewNode(p)
        Else
            My.Forms.Main.AddToTreeView(p)
        End If
        ' Adding the same IP twice in one showing leaves one entry, holding the latest object.
        mNewPlayerList.RemoveAll(Function(n) n.IPAddress = ip)
        mNewPlayerList.Add(p)
        mLastAddedPlayerIP = ip
        txtPlayerName.Clear()
        txtIPAddress.Clear()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

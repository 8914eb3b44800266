''' <summary>
''' The IP address is the player's key and is shown read-only; name, disk size and unit are read
''' from PlayerDataObj and stored back on OK.
''' </summary>
Public Class DialogEditPlayer

    Public Sub SetPlayer(ByVal ip As String)
        txtIPAddress.Text = ip
        txtPlayerName.Text = PlayerDataObj.Instance().GetPlayerName(ip)
    End Sub

    Private Sub DialogEditPlayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pData As PlayerDataObj = PlayerDataObj.Instance()
        nudDiskSize.Value = Math.Max(pData.GetDiskSizeInt(txtIPAddress.Text), -1)
        cbDiskUnit.SelectedItem = If(pData.GetDiskUnit(txtIPAddress.Text) = "MB", "MB", "GB")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        PlayerDataObj.Instance().UpdatePlayer(txtIPAddress.Text, txtPlayerName.Text, CInt(nudDiskSize.Value), cbDiskUnit.Text)
        My.Forms.Main.UpdateTreeViewNode(PlayerDataObj.Instance().GetPlayerObj(txtIPAddress.Text))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

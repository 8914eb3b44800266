''' <summary>
''' Shows the HTTP server setup: a port, plus either automatic IP detection or a fixed local IP.
''' Load lists the machine's local addresses, then restores the saved IP and mode from My.Settings.
''' The IP box is enabled only while the fixed option is checked, and the CheckedChanged handler
''' keeps it in step. Nothing here writes the settings back.
''' </summary>
Public Class DialogSetup

    ''' <summary>
    ''' A bad port, or a bad chosen IP, is reported and the dialog stays open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Utilities.ValidatePort(txtPort.Text) Then
            CodeProject.Dialog.MsgBox.Show(Me, "Please enter a port number from 1 to 65535", "Setup", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' AndAlso skips the IP check in auto-detect mode, so the box's text is not validated then.
        If rbFixedIP.Checked AndAlso Not Utilities.ValidateIPAddress(cbIPaddress.Text) Then
            CodeProject.Dialog.MsgBox.Show(Me, "Please enter a valid IP address", "Setup", MessageBoxButtons.OK)
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cbIPaddress.Items.Clear()
        For Each ip As Net.IPAddress In NetworkUtils.GetLocalIPs()
            cbIPaddress.Items.Add(ip.ToString())
        Next
        ' Setting Text rather than SelectedItem lets a saved IP that is missing from the local
        ' list still show.
        cbIPaddress.Text = My.Settings.HTTPServerIP
        rbAutoDetect.Checked = My.Settings.AutoDetect
        rbFixedIP.Checked = Not My.Settings.AutoDetect
        cbIPaddress.Enabled = rbFixedIP.Checked
    End Sub

    Private Sub rbFixedIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFixedIP.CheckedChanged
        cbIPaddress.Enabled = rbFixedIP.Checked
    End Sub

End Class

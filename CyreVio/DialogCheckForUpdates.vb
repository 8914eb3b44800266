' Checks for a newer release and shows the result. On load it builds a query from the product
' version and update settings, then starts a checker whose completion event may arrive off the UI
' thread and is marshalled back before updating the labels. Closing the form is refused until a
' result has arrived. A reported installer address can then be opened in the browser or copied.
Imports System.ComponentModel
Imports CodeProject.Dialog

Public Class DialogCheckForUpdates

    ''' <summary>
    ''' Created in the Load handler, so the Cancel handler relies on Load having run first.
    ''' </summary>
    Dim mUC As CLAppUpdate.UpdateChecker

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        mUC.CancelCheckUpdate()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub DialogCheckForUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableItems(False)
        lblResult.Text = ""
        LinkLabel1.Text = ""
        tbDescription.Text = ""
        lblVersions.Text = ""
        lblResult.Text = "Checking for updates ..."

        Dim vstr As String = Application.ProductVersion
        vstr = vstr.Replace(".", "")
        ' With that version the query ends in "/update.php?v=1234&id=" followed by the configured
        ' id.
        Dim updtlink As String = My.Settings.UpdateAddress + "/update.php?v=" + vstr + "&id=" + My.Settings.UpdateID
        mUC = New CLAppUpdate.UpdateChecker
        ' The handler is attached before the check starts, so an early completion is not missed.
        AddHandler mUC.UpdateCompleted, AddressOf CheckUpdateComplete
        mUC.StartCheckUpdate(updtlink)
    End Sub

    Private Delegate Sub CheckUpdateCompleteDelegate(ByVal r As CLAppUpdate.UpdateChecker.UpdateResult)
    Public Sub CheckUpdateComplete(ByVal r As CLAppUpdate.UpdateChecker.UpdateResult)
        ' Re-enters this same method through Invoke so that the controls are only touched on the
        ' thread that owns them.
        If Me.InvokeRequired Then
            Me.Invoke(New CheckUpdateCompleteDelegate(AddressOf CheckUpdateComplete), r)
        Else
            lblResult.Text = ""
            LinkLabel1.Text = ""
            tbDescription.Text = ""
            lblVersions.Text = ""
            If Not r.gotError Then
                Dim localvstr As String = Application.ProductVersion
                ' Uses the same dotless form as the query, so the two version strings shown match
                ' in style.
                localvstr = localvstr.Replace(".", "")

                Dim obj As CLAppUpdate.update = r.updateObj
                If obj.update_available Then
                    lblResult.Text = "Update available! Go to link below for update."
                    Me.LinkLabel1.Text = obj.installer
                    Dim idx As Integer = obj.description.IndexOf(vbCrLf)
                    tbDescription.Text = obj.description
                    lblVersions.Text = "Current version: " + localvstr + "   New version: " + obj.update_version
                Else
                    lblResult.Text = "No update available."
                    lblVersions.Text = "Current version: " + localvstr
                End If
            Else
                lblResult.Text = "Update connection error"
                MsgBox.Show(Me, "Update link error", "")
            End If
            ' Runs after success, "no update" and error alike, re-enabling OK and allowing the
            ' form to close.
            EnableItems(True)
        End If
    End Sub
    ''' <summary>
    ''' Stays False while a check is pending, and FormClosing cancels any close until
    ''' EnableItems(True) sets it.
    ''' </summary>
    Private mAllowClose As Boolean = False
    'enable/disable controls while thinking...
    Private Sub EnableItems(ByVal enable As Boolean)
        chkbEnableUpdate.Enabled = enable
        OK_Button.Enabled = enable
        mAllowClose = enable
    End Sub

    Private Sub DialogCheckForUpdates_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mAllowClose Then
            e.Cancel = True
        End If
    End Sub

#Region "(U)"

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If e.Button = Windows.Forms.MouseButtons.Left Then
            UseHyperlink()
        End If
    End Sub

    'Link to host
    Private Sub UseHyperlink()
        Try
            If LinkLabel1.Links.Count > 0 Then
                Dim uri As String
                uri = Me.LinkLabel1.Text
                Dim target As Global.System.Uri = Nothing
                ' Only absolute http or https addresses are opened, and any other text is ignored
                ' without a message.
                If Global.System.Uri.TryCreate(uri, Global.System.UriKind.Absolute, target) AndAlso
                   (target.Scheme = Global.System.Uri.UriSchemeHttp OrElse target.Scheme = Global.System.Uri.UriSchemeHttps) Then
                    System.Diagnostics.Process.Start(target.AbsoluteUri)
                End If
            End If
        Catch ex As Exception
            ' Any failure to start the browser is raised again as an ArgumentException that keeps
            ' the original as its inner exception.
            Throw New ArgumentException("Link error!", ex)
        End Try
    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Copies whatever the link label shows, which is an empty string when no update was
        ' offered.
        Clipboard.SetDataObject(LinkLabel1.Text)
    End Sub
#End Region

End Class

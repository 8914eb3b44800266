''' <summary>
''' Fills an About dialog from the assembly's metadata and a website setting, and lets the user open
''' or copy that website. Load sets every label once. The link click and the copy menu both read the
''' link label's text, so the address shown is the one that gets used.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' If the assembly title is empty, the title falls back to the assembly name without its
        ' extension.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", VersionNumber())
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        LinkLabel1.Text = My.Settings.CompanyWebSite
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
    Public Function VersionNumber() As String
        Return Application.ProductVersion
    End Function

    'Open link in browser shell
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Only a left click opens the address.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            UseHyperlink()
        End If
    End Sub
    Private Sub UseHyperlink()
        Try
            If LinkLabel1.Links.Count > 0 Then
                Dim addy As String = LinkLabel1.Text
                ' Process.Start hands the text to the shell, which opens it with the default
                ' handler for that kind of address.
                System.Diagnostics.Process.Start(addy)
            End If
        Catch ex As Exception
            ' A launch failure reaches the caller as an ArgumentException, with the original
            ' exception kept as the inner exception.
            Throw New ArgumentException("Link error!", ex)
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Clipboard.SetDataObject(LinkLabel1.Text)
    End Sub

End Class

''' <summary>
''' Lists the templates of a container in a checklist and removes the checked ones;
''' SetTemplateContainer must be called first, or deletion does nothing.
''' </summary>
Public Class DialogTemplateManager
    Private mTemplates As CfgTemplateContainer
    Sub SetTemplateContainer(ByVal templates As CfgTemplateContainer)
        mTemplates = templates
        ' Clearing first means a second call replaces the list rather than appending to it.
        clbTemplates.Items.Clear()
        clbTemplates.Items.AddRange(templates.GetTemplateList())
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSelected.Click
        If mTemplates Is Nothing Then Return
        For x As Integer = 0 To clbTemplates.Items.Count - 1
            If clbTemplates.GetItemChecked(x) Then
                mTemplates.RemoveTemplate(clbTemplates.Items(x))
            End If
        Next
        ' The list is rebuilt from the container after the loop rather than changed during it, so
        ' the indexes stay valid while the items are scanned.
        clbTemplates.Items.Clear()
        clbTemplates.Items.AddRange(mTemplates.GetTemplateList())
    End Sub
End Class

''' <summary>
''' Shows a caller-supplied title and message and reports whether OK or Cancel closed it. The
''' setters only store text, and the Shown handler copies it onto the form, so set both before the
''' dialog is shown.
''' </summary>
Public Class DialogInfo

    Private titleText As String            'what the title will say
    Private infoText As String              'what the information is  

    Public Sub SetTitleText(ByVal textMsg As String)
        titleText = textMsg
    End Sub

    Public Sub SetInfoText(ByVal textMsg As String)
        infoText = textMsg

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogInfo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Text set after the dialog appears is not displayed until it is shown again.
        Me.Text = titleText
        txtInfo.Text = ""
        ' Clearing first means reopening the same instance replaces the old message instead of
        ' adding to it.
        txtInfo.AppendText(infoText)
    End Sub
End Class

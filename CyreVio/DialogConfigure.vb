' Lets the user check players in a list and read, edit and send a device configuration shown in a
' property grid, and save or load that configuration as a named template or as a file. On load,
' templates are restored from a user setting and the list is filled from the shared player data,
' checking the preset player or else the first. The property grid's current object is the state
' that every button acts on, and a status text of the form "TYPE: name" records where it came
' from. GetConfigurationName parses that text back so template dialogs can preselect the current
' name. Each player operation uses a new PlayerOpsHD300ZX and shows its result through
' UpdateConfig.
Imports CodeProject.Dialog
Imports System.IO


Public Class DialogConfigure

    ''' <summary>
    ''' Created in the Load handler and restored from My.Settings there, so it is only usable once
    ''' the form has loaded. It is written back whenever templates change.
    ''' </summary>
    Private CfgTemplates As CfgTemplateContainer
    ''' <summary>
    ''' Must be set through PresetSelectedPlayer before the form loads, because Initialize reads its
    ''' Length with no check for Nothing.
    ''' </summary>
    Private m_SelectedPlayerIP As String
    ''' <summary>
    ''' Index of the preset player in clbPlayers, or -1 if it was not found. The Shown handler uses
    ''' it to scroll that player into view.
    ''' </summary>
    Private mTopVisibleIndex As Integer

    Public Sub PresetSelectedPlayer(ByVal playerIP As String)
        m_SelectedPlayerIP = playerIP
    End Sub

    ''' <summary>
    ''' Rebuilds the player list, enables the player buttons only when at least one player exists,
    ''' and resets the grid to a default configuration titled "DEFAULT".
    ''' </summary>
    Private Sub Initialize()
        clbPlayers.Items.Clear()


        Dim playerdata As PlayerDataObj = PlayerDataObj.Instance
        Dim mylist As List(Of PlayerObj) = playerdata.GetPlayerObjList

        Dim player As PlayerObj

        For Each player In mylist
            clbPlayers.Items.Add(player)
        Next

        ' Select the player with the IP m_SelectedPlayerIP (the player that is selected in the 
        ' main window) or the first player if none are selected.
        Dim gotItem As Boolean = False
        ' Reset before the search so the Shown handler skips scrolling unless a match is found
        ' below.
        mTopVisibleIndex = -1
        If clbPlayers.Items.Count <> 0 Then
            btnConfigureNow.Enabled = True
            btnReadIP.Enabled = True
            btnSendIP.Enabled = True
            If m_SelectedPlayerIP.Length <> 0 Then
                For i As Integer = 0 To clbPlayers.Items.Count - 1
                    player = CType(clbPlayers.Items(i), PlayerObj)
                    If player.IPAddress = m_SelectedPlayerIP Then
                        clbPlayers.SelectedItem = player
                        clbPlayers.SetItemChecked(i, True)
                        gotItem = True
                        mTopVisibleIndex = i
                        ' Only the first player with a matching IP is checked and selected.
                        Exit For
                    End If
                Next
            End If
            If Not gotItem Then
                ' If the preset IP is empty or matches no player, index 0 is checked. For example,
                ' with three players and no match, only the first is checked.
                clbPlayers.SetItemChecked(0, True)
            End If
        Else
            btnConfigureNow.Enabled = False
            btnReadIP.Enabled = False
            btnSendIP.Enabled = False
        End If


        Dim defaultconfig As New HD300ZXConfig
        defaultconfig.Title = "DEFAULT"
        PropertyGrid1.SelectedObject = defaultconfig
        ' The status becomes "HD300ZX: DEFAULT". btnSendIP_Click checks the Title for "DEFAULT" to
        ' warn before sending it.
        SetConfigurationNameAndType(defaultconfig.Title, "HD300ZX")

    End Sub
    
    Private Sub btnReadIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadIP.Click
        Dim oneitem As PlayerObj

        ' Reading needs exactly one checked player. Zero and more than one are rejected separately
        ' so each case gets its own message.
        If clbPlayers.CheckedItems.Count = 0 Then
            NoPlayerSelectedBox()
            Exit Sub
        End If

        If clbPlayers.CheckedItems.Count <> 1 Then
            MsgBox.Show(Me, "Please select only one player. Can only read the configuration of one player at a time.", _
                        "", MessageBoxButtons.OK)
            Exit Sub
        End If

        Dim mycfglist As New List(Of PlayerObj)
        oneitem = CType(clbPlayers.CheckedItems(0), PlayerObj)
        mycfglist.Add(oneitem)

        Dim playerops As New PlayerOpsHD300ZX
        playerops.ReadConfiguration(mycfglist)

        ' Only the first result is used. If the read produced no result, the grid keeps its
        ' current configuration.
        If playerops.ResultList.Count <> 0 Then
            Dim mycfg As New HD300ZXConfig
            mycfg.ImportString(playerops.ResultList(0).ConfigurationString)
            mycfg.Title = "IP = " & playerops.ResultList(0).IPAddress
            UpdateConfig(mycfg)
        End If


    End Sub

    Private Sub btnSendIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendIP.Click
        If clbPlayers.CheckedItems.Count = 0 Then
            NoPlayerSelectedBox()
            Exit Sub
        End If

        ' The grid object is cast to HD300ZXConfig, so a template or file object loaded into the
        ' grid must also be of that type.
        Dim mycfg As HD300ZXConfig = CType(PropertyGrid1.SelectedObject, HD300ZXConfig)
        ' Exported with LF line endings for sending. btnSaveFile_Click uses CRLF for files.
        Dim mystring As String = mycfg.ExportString(vbLf)

        If mycfg.Title = "DEFAULT" Then
            Dim result2 As System.Windows.Forms.DialogResult = MsgBox.Show(Me, "Are you sure you want to send the default configuration? Usually you should first read a configuration (from a player, template, or file), make any required changes,  and then send the configuration.", _
                "", MessageBoxButtons.YesNo)

            If result2 = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        Dim mycfglist As New List(Of PlayerObj)
        Dim listitem As Object

        For Each listitem In clbPlayers.CheckedItems
            ' Late-bound assignment that stores the same exported text on every checked player
            ' before the list is handed to SendConfiguration.
            listitem.ConfigurationString = mystring
            mycfglist.Add(CType(listitem, PlayerObj))
        Next


        Dim playerops As New PlayerOpsHD300ZX

        playerops.SendConfiguration(mycfglist)

        ' If in USB mode, then after the configuration is written to the player, it 
        ' reads the configuration back. This way if the configuration was not completely
        ' written and successful, the config will not be updated in the property grid.
        If playerops.ResultList.Count <> 0 Then
            ' This re-reads the grid object rather than using the send results. Only its Title is
            ' changed, to the IP of the first result.
            mycfg = CType(PropertyGrid1.SelectedObject, HD300ZXConfig)

            mycfg.Title = "IP = " & playerops.ResultList(0).IPAddress
            UpdateConfig(mycfg)
        End If


    End Sub


    Private Delegate Sub UpdateConfigDelegate(ByVal SelectedObj As Object)
    ''' <summary>
    ''' If called from a thread other than the form's, it re-invokes itself on the form's thread
    ''' through Invoke. The grid and status text are only changed on that thread. SelectedObj.Title
    ''' is late-bound, so the object must expose Title.
    ''' </summary>
    Private Sub UpdateConfig(ByVal SelectedObj As Object)
        If Me.InvokeRequired Then
            Dim d As New UpdateConfigDelegate(AddressOf UpdateConfig)
            Me.Invoke(d, New Object() {SelectedObj})
        Else
            PropertyGrid1.SelectedObject = SelectedObj
            SetConfigurationNameAndType(SelectedObj.Title, "HD300ZX")
        End If
    End Sub


    Private Sub btnSaveTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTemplate.Click
        DialogSaveCfgTemplate.Text = "Save Configuration Template"
        FillConfigurationTemplateComboBox()
        If DialogSaveCfgTemplate.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The typed template name becomes the grid object's Title before the object is stored.
            ' The container then holds that same object under that name.
            PropertyGrid1.SelectedObject.Title = DialogSaveCfgTemplate.txtTemplateName.Text
            CfgTemplates.AddTemplate(PropertyGrid1.SelectedObject)
            SetConfigurationNameAndType(PropertyGrid1.SelectedObject.Title, "TEMPLATE")
            ' Saved right away, so the new template survives even if the dialog is cancelled
            ' later.
            SaveConfigurationTemplates()
        End If
    End Sub


    Private Sub btnReadTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadTemplate.Click
        DialogSaveCfgTemplate.Text = "Read Configuration Template"
        FillConfigurationTemplateComboBox()
        If DialogSaveCfgTemplate.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The grid shows whatever GetTemplate returns for the chosen name. The status type
            ' changes to "TEMPLATE".
            PropertyGrid1.SelectedObject = CfgTemplates.GetTemplate(DialogSaveCfgTemplate.txtTemplateName.Text)
            SetConfigurationNameAndType(DialogSaveCfgTemplate.txtTemplateName.Text, "TEMPLATE")
        End If
    End Sub


    ''' <summary>
    ''' Fills the shared name dialog's combo box with every template name. If the current
    ''' configuration name is in the list, it is preselected. Otherwise the first entry is selected.
    ''' </summary>
    Private Sub FillConfigurationTemplateComboBox()
        DialogSaveCfgTemplate.txtTemplateName.Items.Clear()
        DialogSaveCfgTemplate.txtTemplateName.Text = ""

        Dim foundmatch As Boolean
        Dim templatelist() As String = CfgTemplates.GetTemplateList()
        Dim datum As String
        For Each datum In templatelist
            If datum = GetConfigurationName() Then
                DialogSaveCfgTemplate.txtTemplateName.Text = datum
                foundmatch = True
            End If

            DialogSaveCfgTemplate.txtTemplateName.Items.Add(datum)
        Next

        ' Items.Count is used as a Boolean here, so any nonzero count counts as true. The first
        ' item is selected only when there was no match and the list is not empty.
        If Not foundmatch And DialogSaveCfgTemplate.txtTemplateName.Items.Count Then
            DialogSaveCfgTemplate.txtTemplateName.SelectedIndex = 0
        End If
    End Sub


    Private Sub btnTManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTManager.Click
        ' The manager gets this same container, so its edits and deletions change CfgTemplates
        ' directly. That is why the list is saved afterwards.
        DialogTemplateManager.SetTemplateContainer(CfgTemplates)
        DialogTemplateManager.ShowDialog()

        Dim configname As String = GetConfigurationName()

        ' After the template manager dialog is exited, handle the case in which 
        ' the displayed configuration was deleted or changed in the template manager.
        If Not CfgTemplates.TemplateInList(configname) Then
            ClearConfigurationName()
        End If

        SaveConfigurationTemplates()
    End Sub

    Private Sub SaveConfigurationTemplates()
        ' Serializes the whole container to XML in a user setting. DialogConfigure_Load reads it
        ' back with PopulateFromXML.
        My.Settings.cfgTemplates = CfgTemplates.ConvertToXML()
    End Sub


    ''' <summary>
    ''' Returns the text after the first ": ". For example, "TEMPLATE: Office" has the colon at
    ''' index 8, so it returns the substring from index 10, "Office". Empty text gives IndexOf -1,
    ''' and 1 &lt; 0 fails, so it returns "". "FILE: " gives 6 &lt; 6, which fails, so it also
    ''' returns "".
    ''' </summary>
    Private Function GetConfigurationName() As String
        Dim s As String
        Dim filename As String = tabConfig_txtStatus.Text()
        Dim index As Integer = filename.IndexOf(":")
        If (index + 2) < filename.Length Then
            s = filename.Substring(index + 2)
        Else
            s = ""
        End If

        Return s
    End Function
    Private Sub ClearConfigurationName()
        tabConfig_txtStatus.Text = ""
    End Sub

    Private Function GetConfigurationType() As String
        Dim type As String
        Dim filename As String = tabConfig_txtStatus.Text()
        Dim index As Integer = filename.IndexOf(":")
        ' Returns the text before the first colon, for example "TEMPLATE" from "TEMPLATE: Office".
        type = filename.Substring(0, index)
        Return type
    End Function

    Private Sub SetConfigurationNameAndType(ByVal name As String, ByVal type As String)
        ' Writes the "TYPE: name" format that GetConfigurationName and GetConfigurationType parse.
        tabConfig_txtStatus.Text = type & ": " & name
    End Sub

    Private Sub DialogConfigure_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TabControl1.SelectedIndex = 0
        CfgTemplates = New CfgTemplateContainer
        ' Templates must be restored before Initialize runs, because the template buttons rely on
        ' CfgTemplates.
        CfgTemplates.PopulateFromXML(My.Settings.cfgTemplates)
        Initialize()
    End Sub

    Private Sub DialogConfigure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub


    ''' <summary>
    ''' When AllowCloseOnly is True, it only enables the status dialog's OK button so the user can
    ''' close it. Otherwise it closes the dialog. Like UpdateConfig, it marshals itself onto the
    ''' form's thread first.
    ''' </summary>
    Private Sub CloseStatusDialog(ByVal AllowCloseOnly As Boolean)
        If Me.InvokeRequired Then
            Dim d As New CloseStatusDialogDelegate(AddressOf CloseStatusDialog)
            Me.Invoke(d, New Object() {AllowCloseOnly})
        Else
            If AllowCloseOnly Then
                DialogStatus.EnableOKButton(True)
            Else
                DialogStatus.Close()
            End If
        End If

    End Sub

    Private Delegate Sub CloseStatusDialogDelegate(ByVal AllowCloseOnly As Boolean)


    Private Sub btnSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFile.Click
        Dim mysavefiledialog As New SaveFileDialog
        If mysavefiledialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim mycfg As HD300ZXConfig = CType(PropertyGrid1.SelectedObject, HD300ZXConfig)
            ' Files are written with CRLF line endings, while sending to players uses LF.
            Dim mystring As String = mycfg.ExportString(vbCrLf)

            Dim filename As String = mysavefiledialog.FileName
            Try
                Dim outstream As New StreamWriter(filename)
                outstream.Write(mystring)
                outstream.Close()

            Catch ex As Exception
                MsgBox.Show(Me, "File write error: " & ex.Message, "", MessageBoxButtons.OK)
            End Try
        End If
    End Sub

    Private Sub btnReadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadFile.Click
        Dim myopenfiledialog As New OpenFileDialog
        If myopenfiledialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim filename As String = myopenfiledialog.FileName
            Dim filecontent As String = ""
            Try
                Dim instream As New StreamReader(filename)
                filecontent = instream.ReadToEnd()
                instream.Close()

            Catch ex As Exception
                MsgBox.Show(Me, "File read error: " & ex.Message, "", MessageBoxButtons.OK)
                Exit Sub
            End Try
            Dim mycfg As New HD300ZXConfig
            ' ImportString returns False for content it cannot parse. In that case the grid and
            ' status stay unchanged.
            If mycfg.ImportString(filecontent) Then
                PropertyGrid1.SelectedObject = mycfg
                ' The full path becomes the Title and the status name, so GetConfigurationName
                ' returns the path for a file.
                mycfg.Title = filename
                SetConfigurationNameAndType(mycfg.Title, "FILE")
            Else
                MsgBox.Show(Me, "File is not valid configuration file", "", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub btnConfigureNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigureNow.Click
        Dim mycfglist As New List(Of PlayerObj)
        Dim listitem As Object

        If clbPlayers.CheckedItems.Count = 0 Then
            NoPlayerSelectedBox()
            Exit Sub
        End If

        For Each listitem In clbPlayers.CheckedItems
            mycfglist.Add(CType(listitem, PlayerObj))
        Next


        Dim playerops As New PlayerOpsHD300ZX

        ' Passes the checked players for IP configuration. This handler shows nothing afterwards.
        playerops.NewIPConfiguration(mycfglist)
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub NoPlayerSelectedBox()
        ' Shared by the read, send and configure handlers whenever no player is checked.
        MsgBox.Show(Me, "No Players Selected", "Quick Sign", MessageBoxButtons.OK)
    End Sub


    Private Sub clbPlayers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbPlayers.Click
        Console.WriteLine("CHECKED")
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        For i As Integer = 0 To clbPlayers.Items.Count - 1
            clbPlayers.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnCheckNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckNone.Click
        For i As Integer = 0 To clbPlayers.Items.Count - 1
            clbPlayers.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub DialogConfigure_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' TopIndex is set in Shown rather than during Load, so the list scrolls once the form is
        ' visible. When no preset player was found, the list's own scroll position is kept.
        If mTopVisibleIndex <> -1 Then
            clbPlayers.TopIndex = mTopVisibleIndex
        End If
    End Sub


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The keyword overload opens the same topic, and Mono's HelpNavigator overload does nothing.
        Help.ShowHelp(Me, Main.HelpProvider1.HelpNamespace, "configuration_utility.htm")
    End Sub

End Class

Imports System.IO

Public Class ConfigurationManagerTests

    <Fact>
    Public Sub TemplatesFilesAndTheOnePlayerReadRule()
        Dim folder As String = UI.NewFolder()
        Dim cfgFile As String = Path.Combine(folder, "lobby.conf"), notes As String = Path.Combine(folder, "notes.txt")
        ' This text has no bracketed setting lines, and the assertion below expects reading it to
        ' give the invalid-file message.
        File.WriteAllText(notes, "not a configuration")
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2", "Stage", "127.0.0.3"))
                   Dim fromTemplate As String = Nothing, fromFile As String = Nothing, templatesLeft As Integer = -1
                   UI.Handle(Of CyreVio.DialogConfigure)(
                       Sub(d)
                           d.TabControl1.SelectedIndex = 1
                           CType(d.PropertyGrid1.SelectedObject, CyreVio.HD300ZXConfig).PC1_Dir = "/templated"
                           d.btnSaveTemplate.PerformClick()
                           ' A fresh configuration goes into the grid, so the PC1_Dir checked next
                           ' can only have come from the template just read.
                           d.PropertyGrid1.SelectedObject = New CyreVio.HD300ZXConfig
                           d.btnReadTemplate.PerformClick()
                           fromTemplate = CType(d.PropertyGrid1.SelectedObject, CyreVio.HD300ZXConfig).PC1_Dir
                           d.btnSaveFile.PerformClick()
                           ' This read gets notes.txt, the second file chosen below, and is
                           ' refused. The next read gets lobby.conf.
                           d.btnReadFile.PerformClick()
                           d.PropertyGrid1.SelectedObject = New CyreVio.HD300ZXConfig
                           d.btnReadFile.PerformClick()
                           fromFile = CType(d.PropertyGrid1.SelectedObject, CyreVio.HD300ZXConfig).PC1_Dir
                           d.btnTManager.PerformClick()
                           ' Both players, Lobby and Stage, are checked before Read IP. That is
                           ' why the one-player-at-a-time message is expected below.
                           d.btnCheckAll.PerformClick()
                           d.btnReadIP.PerformClick()
                           d.OK_Button.PerformClick()
                       End Sub)
                   For i As Integer = 1 To 2
                       ' These are two handlers with the same name, matching the Save Template and
                       ' Read Template clicks made in the configuration dialog.
                       UI.Handle(Of CyreVio.DialogSaveCfgTemplate)(Sub(t)
                                                                       t.txtTemplateName.Text = "Lobby setup"
                                                                       t.OK_Button.PerformClick()
                                                                   End Sub)
                   Next
                   ' The file choices follow the click order: Save File writes lobby.conf, the
                   ' first Read File gets notes.txt, and the second gets lobby.conf again. The
                   ' "OK" between them belongs to the invalid-file message.
                   UI.ChooseFile(cfgFile)
                   UI.ChooseFile(notes)
                   UI.Click("OK")
                   UI.ChooseFile(cfgFile)
                   UI.Handle(Of CyreVio.DialogTemplateManager)(Sub(m)
                                                                   m.clbTemplates.SetItemChecked(0, True)
                                                                   m.btnDeleteSelected.PerformClick()
                                                                   ' Zero left after deleting the checked first item
                                                                   ' means the manager held only the one saved
                                                                   ' template.
                                                                   templatesLeft = m.clbTemplates.Items.Count
                                                                   m.OK_Button.PerformClick()
                                                               End Sub)
                   UI.Click("OK")
                   main.ConfigurationToolStripMenuItem.PerformClick()
                   Assert.Equal("/templated", fromTemplate)
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("File is not valid configuration file"))
                   Assert.Equal("/templated", fromFile)
                   Assert.Equal(0, templatesLeft)
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Can only read the configuration of one player at a time."))
               End Sub)
    End Sub

End Class

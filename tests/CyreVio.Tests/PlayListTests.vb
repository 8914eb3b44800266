Imports System.IO

Public Class PlayListTests

    ''' <summary>
    ''' Content length matters in the write-to-folder test, where a target file of equal size is
    ''' treated as already present.
    ''' </summary>
    Private Shared Function MakeFile(ByVal folder As String, ByVal name As String, Optional ByVal content As String = "data") As String
        Dim fullPath As String = Path.Combine(folder, name)
        File.WriteAllText(fullPath, content)
        Return fullPath
    End Function

    ''' <summary>
    ''' Gives the editor's entries as text in display order, so each step can be compared as one
    ''' array.
    ''' </summary>
    Private Shared Function Shown(ByVal ed As CyreVio.DialogPlayListEditor) As String()
        Return ed.lstFiles.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>Raises the list's drag handler of this name for the data; returns the effect it leaves.</summary>
    Private Shared Function Drag(ByVal ed As CyreVio.DialogPlayListEditor, ByVal handlerName As String, ByVal data As DataObject) As DragDropEffects
        ' The event allows Copy and starts with effect None, so the returned effect is whatever
        ' the handler chose; None means the data was refused.
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' The drag handlers are private instance methods of the dialog. They are found by name and
        ' invoked with the list box as sender, as the form would call them.
        Dim handler As Reflection.MethodInfo = ed.GetType().GetMethod(handlerName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        handler.Invoke(ed, {ed.lstFiles, args})
        Return args.Effect
    End Function

    Friend Shared Sub Drop(ByVal ed As CyreVio.DialogPlayListEditor, ByVal ParamArray files() As String)
        ' Drops are built as FileDrop data, the format the DragEnter check accepts with Copy.
        Drag(ed, "lstFiles_DragDrop", New DataObject(DataFormats.FileDrop, files))
    End Sub

    Private Shared Function StoredPlayList() As CyreVio.PlayListObj
        Return CyreVio.PlayerDataObj.Instance().GetPlayListObj("127.0.0.2")
    End Function

    <Fact>
    Public Sub EditorAddsSortsMovesDeletesAndChecksImageDuration()
        Dim folder As String = UI.NewFolder()
        ' Files are created in the order b, a, pic. The editor list instead fills in the order
        ' they are added: b by Browse, a by drop, pic by paste.
        Dim b As String = MakeFile(folder, "b.mpg"), a As String = MakeFile(folder, "a.mpg"), pic As String = MakeFile(folder, "pic.jpg")
        Dim spaced As String = MakeFile(folder, "my clip.mpg")
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   Dim steps As New List(Of String())
                   Dim offers As New List(Of DragDropEffects)
                   UI.Handle(Of CyreVio.DialogPlayListEditor)(
                       Sub(ed)
                           ' Full paths are off so the steps compare bare names. Turning them on
                           ' near the end shows the same entries as full paths.
                           ed.cbFullPath.Checked = False
                           ed.btnBrowse.PerformClick()
                           ' Plain text data gets None and file-drop data gets Copy, giving "None
                           ' Copy" below.
                           offers.Add(Drag(ed, "lstFiles_DragEnter", New DataObject(DataFormats.Text, a)))
                           offers.Add(Drag(ed, "lstFiles_DragEnter", New DataObject(DataFormats.FileDrop, {a, spaced})))
                           ' Only a reaches the list from this drop, since steps(0) has no entry
                           ' for "my clip.mpg". The run is also expected to show a File Error
                           ' caption.
                           Drop(ed, a, spaced)
                           Clipboard.SetText(pic)
                           ed.PasteToolStripMenuItem.PerformClick()
                           steps.Add(Shown(ed))
                           ' Ascending sort gives a, b, pic. The other sort button then gives the
                           ' reverse, pic, b, a.
                           ed.btnSortAsc.PerformClick()
                           steps.Add(Shown(ed))
                           ed.btnSort.PerformClick()
                           steps.Add(Shown(ed))
                           ' Index 2 is a. Up moves it to index 1, giving pic, a, b; Down with the
                           ' same selection moves it back, giving pic, b, a.
                           ed.lstFiles.SetSelected(2, True)
                           ed.btnUp.PerformClick()
                           steps.Add(Shown(ed))
                           ed.btnDown.PerformClick()
                           steps.Add(Shown(ed))
                           ed.lstFiles.ClearSelected()
                           ' Removing index 0 drops pic and leaves b and a, which are compared
                           ' against the created paths once full paths are on.
                           ed.lstFiles.SetSelected(0, True)
                           ed.btnClearSelected.PerformClick()
                           ed.cbFullPath.Checked = True
                           steps.Add(Shown(ed))
                           ' 7 is below 10 and not a multiple of 5, so saving must show the
                           ' duration rule. 10 passes and is the value stored.
                           ed.cboxImageDuration.Text = "7"
                           ed.btnSaveChanges.PerformClick()
                           ed.cboxImageDuration.Text = "10"
                           ed.btnSaveChanges.PerformClick()
                       End Sub)
                   ' b is the file picked through Browse, which is why b heads the list.
                   UI.ChooseFile(b)
                   UI.Click("OK")
                   UI.Click("OK")
                   main.btnEditPlayList.PerformClick()
                   Assert.Equal("None Copy", String.Join(" ", offers))
                   Assert.Equal({"b.mpg", "a.mpg", "pic.jpg"}, steps(0))
                   Assert.Equal({"a.mpg", "b.mpg", "pic.jpg"}, steps(1))
                   Assert.Equal({"pic.jpg", "b.mpg", "a.mpg"}, steps(2))
                   Assert.Equal({"pic.jpg", "a.mpg", "b.mpg"}, steps(3))
                   Assert.Equal({"pic.jpg", "b.mpg", "a.mpg"}, steps(4))
                   Assert.Equal({b, a}, steps(5))
                   Assert.Contains("File Error", UI.Seen)
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Please use numbers that are multiples of 5 from 10 to 65535 for image duration"))
                   Assert.Equal(10, StoredPlayList().ImageDuration)
                   ' The main list box shows the saved entries b and a, in that order and without
                   ' pic.
                   Assert.Equal({"b.mpg", "a.mpg"}, main.lbPlayList.Items.Cast(Of String)().ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenuOffersPasteOnlyWhenSomethingIsCopied()
        Dim folder As String = UI.NewFolder()
        Dim a As String = MakeFile(folder, "a.mpg"), b As String = MakeFile(folder, "b.mpg")
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   Dim offered As New List(Of Boolean)
                   Dim pasted() As String = Nothing
                   UI.Handle(Of CyreVio.DialogPlayListEditor)(
                       Sub(ed)
                           ed.cbFullPath.Checked = False
                           ' With the clipboard empty, Paste must be disabled when the menu opens.
                           ' After Copy of the selected a, it must be enabled, giving False then
                           ' True.
                           Clipboard.Clear()
                           ed.ContextMenuStrip1.Show(ed.lstFiles, 5, 5)
                           offered.Add(ed.PasteToolStripMenuItem.Enabled)
                           ed.ContextMenuStrip1.Close()
                           Drop(ed, a, b)
                           ed.lstFiles.SetSelected(0, True)
                           ed.CopyToolStripMenuItem.PerformClick()
                           ed.ContextMenuStrip1.Show(ed.lstFiles, 5, 5)
                           offered.Add(ed.PasteToolStripMenuItem.Enabled)
                           ' Paste appends the copied a at the end rather than at the selected
                           ' position, so the list reads a, b, a.
                           ed.PasteToolStripMenuItem.PerformClick()
                           pasted = Shown(ed)
                           ed.btnClearAll.PerformClick()
                           ed.btnCancel.PerformClick()
                       End Sub)
                   main.btnEditPlayList.PerformClick()
                   Assert.Equal({False, True}, offered)
                   Assert.Equal({"a.mpg", "b.mpg", "a.mpg"}, pasted)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveOpenAndDiscardChanges()
        Dim folder As String = UI.NewFolder()
        Dim a As String = MakeFile(folder, "a.mpg")
        Dim listFile As String = Path.Combine(folder, "show.lst")
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   Dim reopened() As String = Nothing
                   Dim result As DialogResult
                   UI.Handle(Of CyreVio.DialogPlayListEditor)(
                       Sub(ed)
                           ed.cbFullPath.Checked = False
                           Drop(ed, a)
                           ' The list is saved to show.lst, cleared and opened again. The reopened
                           ' entries therefore come from the file, not from the editor's own list.
                           ed.btnSAVE.PerformClick()
                           ed.btnClearAll.PerformClick()
                           ed.btnOPEN.PerformClick()
                           reopened = Shown(ed)
                           ed.btnClearAll.PerformClick()
                           ' A non-number duration and a cleared list make Cancel ask about
                           ' discarding. Each of the two presses asks once, so the caption is
                           ' counted twice. Only the second press ends the dialog, with result
                           ' Cancel.
                           ed.cboxImageDuration.Text = "ten"
                           ed.btnCancel.PerformClick()
                           ed.btnCancel.PerformClick()
                           result = ed.DialogResult
                       End Sub)
                   UI.ChooseFile(listFile)
                   UI.ChooseFile(listFile)
                   UI.Click("Return")
                   UI.Click("Discard")
                   main.btnEditPlayList.PerformClick()
                   Assert.Equal({"a.mpg"}, reopened)
                   Assert.Equal(2, UI.Seen.Where(Function(s) s = "Discard Changes").Count())
                   Assert.Equal(DialogResult.Cancel, result)
                   ' Discarding leaves the stored play list as it was before editing, which is
                   ' empty.
                   Assert.Empty(StoredPlayList().PlayList)
               End Sub)
    End Sub

    <Fact>
    Public Sub WriteToFolderCopiesFilesAndPlayListSkipsSameSizeAndCountsMissing()
        Dim source As String = UI.NewFolder(), card As String = UI.NewFolder()
        Dim plo As New CyreVio.PlayListObj
        ' gone.mpg is listed but never created, so writing must log it as not found.
        plo.PlayList.AddRange({MakeFile(source, "a.mpg", "movie"), MakeFile(source, "pic.jpg", "image"), Path.Combine(source, "gone.mpg")})
        plo.ImageDuration = 15
        ' The card's a.mpg holds "MOVIE", the same length as the source's "movie", so the write
        ' must report it as already existing.
        MakeFile(card, "a.mpg", "MOVIE")
        UI.Run(Sub()
                   Dim main As CyreVio.Main = UI.StartMain(UI.Players("Lobby", "127.0.0.2"))
                   CyreVio.PlayerDataObj.Instance().AddPlayList("127.0.0.2", plo)
                   Dim log As String = ""
                   UI.Handle(Of CyreVio.DialogPlayListEditor)(Sub(ed)
                                                                  ed.btnCFCard.PerformClick()
                                                                  ed.btnCancel.PerformClick()
                                                              End Sub)
                   UI.Handle(Of CyreVio.DialogWriteCF)(Sub(w)
                                                           ' An empty folder must be refused with the path
                                                           ' prompt before anything is written.
                                                           w.tbFolder.Text = ""
                                                           w.btnWriteCFCard.PerformClick()
                                                           w.tbFolder.Text = card
                                                           w.btnBrowse.PerformClick()
                                                           w.btnWriteCFCard.PerformClick()
                                                           ' btnExit becoming enabled marks the end of the
                                                           ' write, so the log is read only after that.
                                                           UI.Pump(20000, Function() w.btnExit.Enabled)
                                                           log = w.tbMessages.Text
                                                           w.btnExit.PerformClick()
                                                       End Sub)
                   UI.Click("OK")
                   main.btnEditPlayList.PerformClick()
                   Assert.Contains(UI.Seen, Function(s) s.EndsWith("Please enter a path to a compact flash card or folder"))
                   ' The log must name the missing file, report the same-size file as existing,
                   ' and contain the failure line. pic.jpg must still be copied with its content.
                   Assert.Contains("File not found: " & Path.Combine(source, "gone.mpg"), log)
                   Assert.Contains("already exists", log)
                   Assert.Contains("Copy operation failed", log)
                   Assert.Equal("image", File.ReadAllText(Path.Combine(card, "pic.jpg")))
                   ' The card's list file has one CRLF-ended line per copied entry, each a path
                   ' from the card's root. The image line carries a duration after a space, and
                   ' the missing file gets no line.
                   Assert.Equal("/a.mpg" & vbCrLf & "/pic.jpg 10" & vbCrLf, File.ReadAllText(Path.Combine(card, "play.lst")))
               End Sub)
    End Sub

End Class

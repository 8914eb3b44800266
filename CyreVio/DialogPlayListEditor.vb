' A dialog for editing a playlist, which is an ordered list of media file paths plus an image
' duration. Files arrive by drag-and-drop, the Browse dialog, clipboard paste, an opened .lst file
' or SetPlayList, and every path goes through AddListBoxItem, which rejects file names containing
' spaces. The ListBox holds PlaylistItem objects whose ToString shows either the full path or the
' file name, depending on cbFullPath. GetPlayListObj turns the current list and duration text into
' a PlayListObj for saving, for the CF card dialog and for the cancel check. That check compares
' against mInitialPLO, the object SetPlayList last loaded.
Imports Microsoft.VisualBasic.ControlChars
Imports CodeProject

Public Class DialogPlayListEditor
    Private Class PlaylistItem

        ''' <summary>
        ''' FORMAT_FULL and FORMAT_DEFAULT are both 0, so a new item shows its full path. Any value
        ''' other than 2 also falls to Case Else and shows the full path.
        ''' </summary>
        Public Const FORMAT_FULL As Integer = 0
        Public Const FORMAT_DEFAULT As Integer = 0
        Public Const FORMAT_FILENAME_ONLY As Integer = 2

        ''' <summary>
        ''' Only changes what ToString returns; FullPath is always the value that gets saved or
        ''' copied.
        ''' </summary>
        Private sFormat As Integer
        Private mFullPath As String
        Private mFilename As String

        Public Sub New(ByVal FullPath As String)
            mFullPath = FullPath
            ' GetFileName keeps the text after the last directory separator; AddListBoxItem tests
            ' this part alone for spaces.
            mFilename = IO.Path.GetFileName(FullPath)
            sFormat = FORMAT_DEFAULT
        End Sub

        Public ReadOnly Property FullPath() As String
            Get
                Return mFullPath
            End Get
        End Property

        Public ReadOnly Property FileName() As String
            Get
                Return mFilename
            End Get
        End Property

        Public Property ToStringFormat() As Integer
            Get
                Return sFormat
            End Get
            Set(ByVal Value As Integer)
                sFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' The ListBox shows this text, and SortListbox uses it as the sort key, so the cbFullPath
        ''' setting changes both the display and the sort order.
        ''' </summary>
        Public Overrides Function ToString() As String
            Select Case sFormat
                Case FORMAT_FULL
                    Return Me.FullPath
                Case FORMAT_FILENAME_ONLY
                    Return Me.FileName
                Case Else
                    Return Me.FullPath
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Baseline for the Cancel check. SetPlayList replaces it, and that includes opening a .lst
    ''' file through ReadXMLPlayList.
    ''' </summary>
    Private mInitialPLO As PlayListObj

    Private Sub DialogPlayListEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.AllowDrop = True
        lstFiles.AllowDrop = True
    End Sub

    Private Sub lstFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFiles.DragDrop
        Dim strFiles() As String
        ' The FileDrop format gives an array of full paths, one for each dropped file or folder.
        strFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
        AddFilesAndValidate(strFiles)
    End Sub

    Private Sub lstFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFiles.DragEnter
        ' Only dropped files are taken; DragDrop reads nothing else.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = Windows.Forms.DragDropEffects.Copy
        Else
            e.Effect = Windows.Forms.DragDropEffects.None
        End If
    End Sub

    Private Sub lstFiles_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFiles.DragOver
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' A failed write shows a message; the list and the baseline stay as they are.
        If (dlgSAVE.ShowDialog() <> DialogResult.OK) Then Exit Sub

        If (Not WriteXMLPlayList(dlgSAVE.FileName)) Then
            Dialog.MsgBox.Show(Me, "Unable to write file!", "", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub lstFiles_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstFiles.KeyPress
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        MoveItem("up")
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        MoveItem("down")
    End Sub

    ''' <summary>
    ''' Moves every selected item one place in the given direction while keeping their order, and
    ''' re-selects each moved item at its new index.
    ''' </summary>
    Private Sub MoveItem(ByVal action As String)

        ' ** Nothing in the ListBox to work with
        If lstFiles.Items.Count < 1 Then Return

        ' ** No current index
        If lstFiles.SelectedIndex < 0 Then Return

        Dim x, icount, i As Integer
        Dim Temp As Object

        If action = "up" Then

            icount = lstFiles.Items.Count
            ' The walk runs top to bottom, so a moved item lands at x-1, an index already passed,
            ' and is not moved again.
            For x = 0 To icount - 1

                If lstFiles.GetSelected(x) Then

                    ' If the top item is selected, nothing moves at all, so a selected block keeps
                    ' its spacing.
                    If x = 0 Then Exit For
                    Temp = lstFiles.Items(x)
                    lstFiles.Items.RemoveAt(x)
                    lstFiles.Items.Insert(x - 1, Temp)
                    lstFiles.SetSelected(x - 1, True)

                End If

            Next
        End If

        If action = "down" Then

            icount = lstFiles.Items.Count
            ' The walk runs bottom to top for the same reason: a moved item lands at i+1, which
            ' has already been visited. A forward walk would find it again and push it to the end.
            For i = icount - 1 To 0 Step -1

                If lstFiles.GetSelected(i) Then

                    ' If the last item is selected, the whole move is skipped.
                    If i = icount - 1 Then Exit For

                    Temp = lstFiles.Items(i)
                    lstFiles.Items.RemoveAt(i)
                    lstFiles.Items.Insert(i + 1, Temp)
                    lstFiles.SetSelected(i + 1, True)
                End If

            Next
        End If

    End Sub

    Private Sub btnSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveChanges.Click
        ' Only a duration that passes ValidatePL closes the dialog with OK.
        If ValidatePL() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim dr As DialogResult
        Dim plo As PlayListObj = GetPlayListObj()

        ' Compares the current state with the loaded baseline using PlayListObj.Equals.
        If Not (plo.Equals(mInitialPLO)) Then
            ' ** PLO has changed. Prompt for discard.
            dr = DialogDiscardChanges.ShowDialog()
            ' An OK from DialogDiscardChanges returns without closing, so the editor stays open;
            ' any other answer falls through to Cancel.
            If dr = Windows.Forms.DialogResult.OK Then Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' The list order becomes the playlist order. The duration is taken without validation.
    ''' </summary>
    Public Function GetPlayListObj() As PlayListObj

        Dim plo As New PlayListObj
        Dim index As Integer

        ' Val gives 0 for text that is not a number, so Cancel, Save to file and the CF card
        ' button never throw here; Save Changes checks the value through ValidatePL first.
        plo.ImageDuration = Val(cboxImageDuration.Text)

        For index = 0 To lstFiles.Items.Count - 1
            ' Items are Objects, so FullPath is late-bound. It always stores the full path,
            ' whatever the display format.
            plo.PlayList.Add(lstFiles.Items(index).FullPath)
        Next

        Return plo

    End Function

    ''' <summary>
    ''' Every path goes through AddListBoxItem, so entries whose file name has a space are dropped
    ''' without notice. The baseline stays the object that was passed in.
    ''' </summary>
    Public Sub SetPlayList(ByVal plo As PlayListObj)

        lstFiles.Items.Clear()
        Dim s As String
        For Each s In plo.PlayList()
            AddListBoxItem(s)
        Next

        ' The duration is shown as text; ValidatePL checks it again only when Save Changes is
        ' clicked.
        cboxImageDuration.Text = CStr(plo.ImageDuration)

        'Store
        mInitialPLO = plo

    End Sub

    ''' <summary>
    ''' Pasted file paths are added without reporting rejects, unlike AddFilesAndValidate.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click

        Dim s As String
        Dim strFiles() As String
        If Clipboard.GetDataObject() IsNot Nothing AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.FileDrop) Then

            ' Display the list of items from the FileDrop format.
            For Each s In Clipboard.GetDataObject().GetData(DataFormats.FileDrop)

                ' Display file name.
                AddListBoxItem(s)
            Next

        ElseIf Clipboard.ContainsText Then

            ' Display the string if the current clipboard contents
            ' are in a text format.
            s = Clipboard.GetDataObject().GetData(DataFormats.Text).ToString()

            ' Text is split on CR and each piece is trimmed of CR, LF and spaces. For example,
            ' "a.mpg" CRLF "b.mpg" CRLF gives "a.mpg", LF+"b.mpg" and LF, which become "a.mpg",
            ' "b.mpg" and an empty string that is skipped.
            strFiles = s.Split(Cr)
            For Each s In strFiles
                s = s.Trim(Cr, Lf, " "c)
                ' A non-zero Length converts to True, so empty lines are skipped.
                If s.Length Then AddListBoxItem(s)
            Next

        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, _
           ByVal e As System.ComponentModel.CancelEventArgs) _
     Handles ContextMenuStrip1.Opening
        ' Paste is enabled only when the clipboard holds file paths or text, which are the two
        ' cases the Paste handler reads.
        If Clipboard.GetDataObject IsNot Nothing AndAlso (Clipboard.GetDataObject.GetDataPresent(DataFormats.FileDrop) Or _
          Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)) Then
            Me.PasteToolStripMenuItem.Enabled = True
        Else
            Me.PasteToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles btnClearAll.Click
        ' Clears only the list; the baseline is untouched, so Cancel will see a change.
        lstFiles.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes every selected item from the list.
    ''' </summary>
    Private Sub DeletedSelected()

        Dim currItem As Object
        Dim currItList As List(Of Object) = New List(Of Object)


        ' The selection is copied first because removing items while enumerating SelectedItems
        ' would change the collection under the loop.
        For Each currItem In Me.lstFiles.SelectedItems 'Don't delete in this loop.
            currItList.Add(currItem)
        Next

        For Each currItem In currItList
            ' PlaylistItem does not override Equals, so Remove matches the exact instance. Two
            ' entries with the same path are still separate objects.
            Me.lstFiles.Items.Remove(currItem)
        Next

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

        DeletedSelected()

    End Sub

    Private Sub btnClearSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSelected.Click

        DeletedSelected()

    End Sub

    Private Sub btnOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPEN.Click

        Dim oFDlg As New OpenFileDialog

        oFDlg.Filter = "List File (*.lst)|*.lst"
        If oFDlg.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        ' A successful read replaces both the list and the cancel baseline.
        If (Not ReadXMLPlayList(oFDlg.FileName)) Then
            Dialog.MsgBox.Show(Me, "Unable to read file!", "", MessageBoxButtons.OK)
            Exit Sub
        End If

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Dim itm As PlaylistItem
        ' After Clear, GetText returns an empty string, so the text starts with CRLF. Two items
        ' give CRLF+path1+CRLF+path2, and Paste trims the empty first piece. With nothing
        ' selected, the clipboard is simply left empty.
        My.Computer.Clipboard.Clear()

        For Each itm In Me.lstFiles.SelectedItems
            My.Computer.Clipboard.SetText(My.Computer.Clipboard.GetText + vbCrLf + itm.FullPath)
        Next
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Dim itm As PlaylistItem
        My.Computer.Clipboard.Clear()

        For Each itm In Me.lstFiles.SelectedItems
            My.Computer.Clipboard.SetText(My.Computer.Clipboard.GetText + vbCrLf + itm.FullPath)
        Next

        ' The text is copied before the items are deleted, because DeletedSelected removes them
        ' from SelectedItems.
        DeletedSelected()
    End Sub

    Private Sub lstFiles_KeyDown(ByVal sender As System.Object, _
           ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstFiles.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeletedSelected()
        End If
    End Sub

    Private Sub btnSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSort.Click

        ' The plain Sort button sorts in descending order.
        SortListbox(False)

    End Sub

    ''' <summary>
    ''' Rebuilds the list ordered by each item's display text. That text is the file name or the
    ''' full path, depending on cbFullPath.
    ''' </summary>
    Private Sub SortListbox(ByVal bAscending As Boolean)

        ' ** Sort the listbox on just the filenames 
        ' ** excluding the path to the file

        Dim currSort As String
        Dim SortedList As New SortedList
        Dim itm As PlaylistItem
        Dim key As Object
        Dim t As String

        ' ** Build a sorted list
        For Each itm In Me.lstFiles.Items

            currSort = itm.ToString          ' ** For now, sort on just the filename
            ' Duplicate keys get "." appended until they are unique, so two "a.mpg" entries become
            ' the keys "a.mpg" and "a.mpg.". Both paths are kept.
            Do While SortedList.ContainsKey(currSort) 'In case is duplicate filename in different directorys
                currSort = currSort & "."             ' ** Make key unique 
            Loop

            SortedList.Add(currSort, itm.FullPath)

        Next

        ' ** Clear 'em out
        Me.lstFiles.Items.Clear()

        ' ** Re-populate
        Dim al As New List(Of String)

        For Each key In SortedList.Keys
            ' The values are full paths; the sort keys are dropped here.
            al.Add(SortedList(key).ToString)
        Next

        If bAscending Then

            ' ** Sorted list is already in Asc order
            ' ** since that's what SortedList will do

        Else

            ' ** Reverse the now Asc stringarray to Dsc
            al.Reverse()

        End If

        For Each t In al
            ' Items are re-created through AddListBoxItem, so they pick up the current display
            ' format.
            AddListBoxItem(t)
        Next

    End Sub

    ''' <summary>
    ''' Returns False and adds nothing when the file name itself contains a space. Spaces in
    ''' directory names are allowed: "C:\My Videos\a.mpg" is added, while "C:\v\my clip.mpg" is
    ''' rejected.
    ''' </summary>
    Private Function AddListBoxItem(ByVal FullFilePath As String) As Boolean
        Dim bRetVal As Boolean = True

        Dim itm As New PlaylistItem(FullFilePath)
        If cbFullPath.Checked Then
            itm.ToStringFormat = PlaylistItem.FORMAT_FULL
        Else
            itm.ToStringFormat = PlaylistItem.FORMAT_FILENAME_ONLY
        End If

        'Do not read the file names if they have spaces, because the player cannot 
        'read the spaces in the files name (it treats the spaces as equiv. to new line feed).
        If itm.FileName.IndexOf(" ") >= 0 Then
            bRetVal = False
        Else
            Me.lstFiles.Items.Add(itm)
        End If
        Return bRetVal
    End Function

    Private Sub cbFullPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFullPath.CheckedChanged

        Dim i As Integer
        ' With an empty list this is a zero-length array, so AddRange adds nothing.
        Dim itm(lstFiles.Items.Count - 1) As Object

        'Copy into array
        For i = 0 To lstFiles.Items.Count - 1
            If cbFullPath.Checked = True Then
                lstFiles.Items(i).ToStringFormat = PlaylistItem.FORMAT_FULL
            Else
                lstFiles.Items(i).ToStringFormat = PlaylistItem.FORMAT_FILENAME_ONLY
            End If
            itm(i) = lstFiles.Items(i)
        Next
        ' The same objects are cleared and added back so the ListBox redraws their text from the
        ' new ToString; the selection is lost.
        lstFiles.Items.Clear()
        lstFiles.Items.AddRange(itm)
    End Sub

    Private Function ReadXMLPlayList(ByVal file As String) As Boolean
        Dim bRetVal As Boolean = True
        Dim s As String = GetFileContents(file)
        ' An empty result covers both an empty file and a failed read, because GetFileContents
        ' returns "" on any exception.
        If s.Length = 0 Then
            Return False
        End If

        Dim plo As PlayListObj
        Try
            plo = PlayListObj.DeSerialize(s)
            SetPlayList(plo)
        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal

    End Function

    Private Function WriteXMLPlayList(ByVal file As String) As Boolean
        Dim plo As PlayListObj = GetPlayListObj()
        Dim s As String = plo.Serialize()
        ' Saves what is currently shown, including a duration that may not pass validation.
        Return SaveTextToFile(s, file)

    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim oFDlg As New OpenFileDialog

        ' The first filter entry, video and image files, is the default choice.
        oFDlg.Filter = "Video and Image files |*.mpg;*.wmv;*.ts;*.mpeg;*.avi;*.mp1;*.mp2;*.mp3;*.mp4;*.m1v;*.m2v;*.mov;*.mpa;*.mpv;*.trp;*.divx;*.jpg" & _
        "|Video files |*.mpg;*.wmv;*.ts;*.mpeg;*.avi;*.mp1;*.mp2;*.mp3;*.mp4;*.m1v;*.m2v;*.mov;*.mpa;*.mpv;*.trp;*.divx|Image files (jpeg)| *.jpg;*.jpeg|All files|*.*"
        oFDlg.Multiselect = True

        If oFDlg.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        AddFilesAndValidate(oFDlg.FileNames)
    End Sub

    Public Sub SetPlayerDescription(ByVal pd As String)
        Me.txtPlayer.Text = pd
    End Sub

    ''' <summary>
    ''' Reads the whole file as text. On any exception it puts the message in ErrInfo and returns an
    ''' empty string.
    ''' </summary>
    Private Function GetFileContents(ByVal FullPath As String, _
           Optional ByRef ErrInfo As String = "") As String
        Dim strContents As String
        Dim objReader As IO.StreamReader

        Try

            objReader = New IO.StreamReader(FullPath)

            strContents = objReader.ReadToEnd()

            objReader.Close()

            Return strContents
        Catch Ex As Exception
            ErrInfo = Ex.Message
            Return ""
        End Try

    End Function

    Private Function SaveTextToFile(ByVal strData As String, _
        ByVal FullPath As String, _
       Optional ByVal ErrInfo As String = "") As Boolean
        Dim objReader As IO.StreamWriter

        SaveTextToFile = False

        Try

            objReader = New IO.StreamWriter(FullPath)
            objReader.Write(strData)
            objReader.Close()
            SaveTextToFile = True
        Catch Ex As Exception
            ErrInfo = Ex.Message
        End Try

    End Function

    Private Function ValidatePL() As Boolean
        ' Or evaluates every test, and Val gives 0 for text that is not a number, so nothing
        ' throws. An accepted value is numeric, at least 5 and divisible by 5: 5 and 20 pass,
        ' while 3, 12 and 7.5 fail.
        If Not IsNumeric(cboxImageDuration.Text) Or Val(cboxImageDuration.Text) < 5 Or Val(cboxImageDuration.Text) Mod 5 <> 0 Then

            Dialog.MsgBox.Show(Me, "Please use numbers that are multiples of 5 from 10 to 65535 for image duration", "Invalid Input")

            Me.cboxImageDuration.Focus()
            ' The whole text is selected so the user can type over it.
            Me.cboxImageDuration.SelectionStart = 0
            Me.cboxImageDuration.SelectionLength = cboxImageDuration.Text.Length
            Return False
        End If

        Return True
    End Function

    Private Sub btnSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortAsc.Click

        SortListbox(True)

    End Sub

    Private Sub btnCFCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCFCard.Click
        Dim d As DialogWriteCF

        ' Passes a snapshot of the current list; the duration is not validated first.
        d = New DialogWriteCF(GetPlayListObj())

        d.ShowDialog()
        Return

    End Sub
    Private Sub AddFilesAndValidate(ByVal strFiles() As String)

        Dim i As Integer
        Dim sInvalid As New Collections.Generic.List(Of String)

        ' GetUpperBound(0) is -1 for an empty array, so nothing runs.
        For i = 0 To strFiles.GetUpperBound(0)
            ' Add each file to the listbox.
            If Not AddListBoxItem(strFiles(i)) Then
                sInvalid.Add(strFiles(i))
            End If
        Next

        ' Every rejected path is collected and shown together in one message after all the others
        ' have been added.
        If sInvalid.Count Then

            Dim l As DialogLongMessage
            l = New DialogLongMessage
            Dim msg As String
            Dim t As String
            msg = "File names with spaces cannot be loaded" & vbCrLf
            msg = msg & "the media player." & vbCrLf & vbCrLf
            msg = msg & "Please remove ""spaces"" from the file names below." & vbCrLf & vbCrLf
            For Each t In sInvalid
                msg = msg & t & vbCrLf
            Next

            l.SetTitleAndMessage("File Error", msg)
            l.ShowDialog(Me)
        End If

    End Sub

End Class

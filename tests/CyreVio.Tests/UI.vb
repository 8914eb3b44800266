Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test body on one UI thread, starts the main window as the program does, and answers
''' the modal dialogs a test opens, in the order queued, recording what each showed.
''' </summary>
Public Module UI

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private ReadOnly Replies As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly Handled As New HashSet(Of Form)

    ''' <summary>Caption and text of each dialog answered, "caption: text" for a message box.</summary>
    Public ReadOnly Seen As New List(Of String)

    Sub New()
        Dim ui As New Thread(Sub()
                                 For Each a As Action In Work.GetConsumingEnumerable()
                                     a()
                                 Next
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dim watcher As New Thread(AddressOf WatchDialogs)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     SyncLock Replies
                         Replies.Clear()
                     End SyncLock
                     done.Set()
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(4)) Then Throw New TimeoutException("UI thread hung")
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    Private Sub Reply(ByVal fits As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        SyncLock Replies
            Replies.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(fits, act))
        End SyncLock
    End Sub

    ''' <summary>The next dialog shown that has this button gets it clicked.</summary>
    Public Sub Click(ByVal buttonText As String)
        Reply(Function(f) Button(f, buttonText) IsNot Nothing, Sub(f) Button(f, buttonText).PerformClick())
    End Sub

    ''' <summary>The next dialog of type T shown is handed to this action, which must close it.</summary>
    Public Sub Handle(Of T As Form)(ByVal act As Action(Of T))
        Reply(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>
    ''' As Handle, once ready holds; the dialog keeps running meanwhile.
    ''' </summary>
    Public Sub HandleWhen(Of T As Form)(ByVal ready As Func(Of T, Boolean), ByVal act As Action(Of T))
        Handle(Of T)(Sub(f)
                         Dim poll As New System.Windows.Forms.Timer With {.Interval = 100}
                         AddHandler poll.Tick, Sub()
                                                   If Not ready(f) Then Return
                                                   poll.Stop()
                                                   act(f)
                                               End Sub
                         poll.Start()
                     End Sub)
    End Sub

    ''' <summary>The next file dialog shown gets this file name typed and Open or Save clicked.</summary>
    Public Sub ChooseFile(ByVal path As String)
        Reply(Function(f) f.GetType().Name = "DialogForm",
              Sub(f)
                  f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = path
                  Dim accept As Button = If(Button(f, "Open"), Button(f, "Save"))
                  accept.PerformClick()
              End Sub)
    End Sub

    ''' <summary>A folder of its own for one test's files.</summary>
    Public Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "cyrevio-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Function Button(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return c
            Dim inner As Button = Button(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Lets the UI thread handle pending messages for a while (events raised by workers).</summary>
    Public Sub Pump(ByVal milliseconds As Integer, Optional ByVal until As Func(Of Boolean) = Nothing)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < milliseconds
            If until IsNot Nothing AndAlso until() Then Exit While
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Private Sub WatchDialogs()
        While True
            Thread.Sleep(150)
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If f.Modal AndAlso f.Visible AndAlso f.IsHandleCreated AndAlso Not IsHandled(f) Then Answer(f)
                Next
            Catch ex As Exception
                ' The UI thread changed the forms meanwhile; look again.
            End Try
        End While
    End Sub

    Private Function IsHandled(ByVal dialog As Form) As Boolean
        SyncLock Handled
            Return Handled.Contains(dialog)
        End SyncLock
    End Function

    ''' <summary>A dialog is answered once per showing: hiding it makes it answerable again.</summary>
    Private Sub Answer(ByVal dialog As Form)
        SyncLock Handled
            Handled.Add(dialog)
        End SyncLock
        Dim hidden As EventHandler = Nothing
        hidden = Sub()
                     If dialog.Visible Then Return
                     RemoveHandler dialog.VisibleChanged, hidden
                     SyncLock Handled
                         Handled.Remove(dialog)
                     End SyncLock
                 End Sub
        Dim reply As Action(Of Form) = Sub(d) d.Close()
        SyncLock Replies
            Dim i As Integer = Replies.FindIndex(Function(r) r.Key(dialog))
            If i >= 0 Then reply = Replies(i).Value
            dialog.BeginInvoke(Sub()
                                   Dim msgField As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   SyncLock Seen
                                       Seen.Add(dialog.Text & If(msgField Is Nothing, "", ": " & CStr(msgField.GetValue(dialog))))
                                   End SyncLock
                                   AddHandler dialog.VisibleChanged, hidden
                                   reply(dialog)
                               End Sub)
            If i >= 0 Then Replies.RemoveAt(i)
        End SyncLock
    End Sub

    Public ReadOnly Property MainForm() As CyreVio.Main
        Get
            Return CyreVio.My.MyProject.Forms.Main
        End Get
    End Property

    ''' <summary>
    ''' Starts the main window on the given stored player list (XML of tbl_player rows), as a
    ''' fresh start of the program would.
    ''' </summary>
    Public Function StartMain(ByVal ipData As String) As CyreVio.Main
        If Not MainForm.Visible Then
            CyreVio.My.MySettings.Default.ipData = ipData
            CyreVio.My.MySettings.Default.Save()
        Else
            Restart(ipData)
        End If
        MainForm.Show()
        Pump(200)
        Seen.Clear()
        Return MainForm
    End Function

    ''' <summary>Closes the main window as the user does and starts it again, as a new process would.</summary>
    Public Sub Restart(Optional ByVal ipData As String = Nothing)
        MainForm.Close()
        CyreVio.My.MySettings.Default.Reload()
        If ipData IsNot Nothing Then
            CyreVio.My.MySettings.Default.ipData = ipData
            CyreVio.My.MySettings.Default.Save()
        End If
        GetType(CyreVio.HD300ZXBGLoader).GetField("m_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        MainForm.Show()
        Pump(200)
    End Sub

    ''' <summary>The stored player list XML for these players: name, IP, disk size in GB.</summary>
    Public Function Players(ParamArray nameAndIp() As String) As String
        Dim xml As New Text.StringBuilder("<NewDataSet>")
        For i As Integer = 0 To nameAndIp.Length - 1 Step 2
            xml.Append("<tbl_player><IP_x0020_Address>" & nameAndIp(i + 1) & "</IP_x0020_Address><Player_x0020_Name>" &
                       nameAndIp(i) & "</Player_x0020_Name><Disk_x0020_Size>1</Disk_x0020_Size><Disk_x0020_Unit>GB</Disk_x0020_Unit></tbl_player>")
        Next
        Return xml.Append("</NewDataSet>").ToString()
    End Function

    ''' <summary>"name, IP" of each player node in the tree.</summary>
    Public Function TreePlayers() As List(Of String)
        Return MainForm.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) CType(n.Tag, CyreVio.PlayerObj).ToString()).ToList()
    End Function

End Module

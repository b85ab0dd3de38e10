Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program folder (the tests' output folder, where the runner runs) and its Backups folder.
''' </summary>
Public Module Helpers

    Public ReadOnly AppFolder As String = Application.StartupPath
    Public ReadOnly BackupsFolder As String = Path.Combine(AppFolder, "Backups")

    ''' <summary>
    ''' Empties Backups, removes the general settings as on a new install, and gives a new,
    ''' empty scratch folder for the test.
    ''' </summary>
    Public Function FreshFolders() As String
        ' Objects of earlier tests are finalized now, while no window draws: libgdiplus does not
        ' take a font's release on the finalizer thread during other font work.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If Directory.Exists(BackupsFolder) Then Directory.Delete(BackupsFolder, True)
        Directory.CreateDirectory(BackupsFolder)
        File.Delete(Path.Combine(AppFolder, "GeneralConfiguration.dll"))
        Dim Scratch As String = Path.Combine(Path.GetTempPath(), "abs-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Scratch)
        Return Scratch
    End Function

    ''' <summary>
    ''' Finds a child control of the given type by its designer name, at any depth.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal Parent As Control, ByVal Name As String) As T
        Return CType(Parent.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' Calls a protected or private member, as a user's click or the form's own code would.
    ''' </summary>
    Public Function Invoke(ByVal Target As Object, ByVal Member As String, ParamArray Args() As Object) As Object
        Dim Type As Type = Target.GetType()
        Do
            For Each Method As MethodInfo In Type.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                If Method.Name = Member AndAlso Method.GetParameters().Length = Args.Length Then Return Method.Invoke(Target, Args)
            Next
            Type = Type.BaseType
        Loop While Type IsNot Nothing
        Throw New MissingMethodException(Target.GetType().Name, Member)
    End Function

    ''' <summary>
    ''' A designer member (a WithEvents control or component) by its name.
    ''' </summary>
    Public Function Member(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Dim Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim Prop As PropertyInfo = Owner.GetType().GetProperty(Name, Flags)
        If Prop IsNot Nothing Then Return CType(Prop.GetValue(Owner), T)
        Return CType(Owner.GetType().GetField(Name, Flags).GetValue(Owner), T)
    End Function

    ''' <summary>
    ''' Writes each named file (a relative path) under Root with its name as content.
    ''' </summary>
    Public Function MakeTree(ByVal Root As String, ParamArray Files() As String) As String
        For Each Name As String In Files
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Root, Name)))
            File.WriteAllText(Path.Combine(Root, Name), Name)
        Next
        Directory.CreateDirectory(Root)
        Return Root
    End Function

    ''' <summary>
    ''' The files under Root as sorted relative paths joined by spaces.
    ''' </summary>
    Public Function ListTree(ByVal Root As String) As String
        If Not Directory.Exists(Root) Then Return ""
        Return String.Join(" ", Directory.GetFiles(Root, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(Root.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Function

    ''' <summary>
    ''' Waits until the condition holds, pumping messages, for at most ten seconds.
    ''' </summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim Until As Date = Now.AddSeconds(10)
        Do Until Condition()
            If Now > Until Then Return False
            Pump(50)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Starts the program through its own Sub Main and, once its main window shows, runs Steps
    ''' inside its message loop; then ends it with the tray menu's Exit, as a user would.
    ''' </summary>
    Public Sub RunProgram(ByVal Steps As Action(Of ABS.MainScreen, MessageBoxAnswers))
        Dim Failure As Exception = Nothing
        ' A new process starts with new module state: the pop-up and the update log.
        Dim ProgramState As Type = GetType(ABS.MainScreen).Assembly.GetType("ABS.Subs")
        For Each Name As String In {"_MovingSign", "LiveUpdate"}
            Dim Field As PropertyInfo = ProgramState.GetProperty(Name, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            Field.SetValue(Nothing, Activator.CreateInstance(Field.PropertyType))
        Next
        Dim Starter As New Timer With {.Interval = 100}
        Dim Deadline As Date = Now.AddSeconds(30)
        Using Boxes As New MessageBoxAnswers
            AddHandler Starter.Tick,
                Sub()
                    Dim Program As ABS.MainScreen = Application.OpenForms.OfType(Of ABS.MainScreen).FirstOrDefault(Function(f) f.Visible)
                    If Program Is Nothing OrElse Not Member(Of Timer)(Member(Of ABS.Timer)(Program, "_WatchDogTime"), "WatchDogTime").Enabled Then
                        If Now < Deadline Then Return
                        ' A start that stops half way never starts the minute timer.
                        Starter.Stop()
                        Failure = New TimeoutException("The program did not start whole")
                        Application.ExitThread()
                        Return
                    End If
                    Starter.Stop()
                    Try
                        Steps(Program, Boxes)
                    Catch ex As Exception
                        Failure = ex
                    End Try
                    ' The process would end with the program; here its minute timer is stopped.
                    Member(Of ABS.Timer)(Program, "_WatchDogTime").StopTimer()
                    If Not Program.IsDisposed Then Member(Of MenuItem)(Program, "Mnu_Exit").PerformClick()
                End Sub
            Starter.Start()
            ABS.MainScreen.Main()
            ' Takes in the quit message that Main's Application.Exit leaves for this thread.
            Application.DoEvents()
            Starter.Dispose()
        End Using
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' Saves an enabled profile into Backups, daily at 3:00 AM unless Setup says otherwise, and
    ''' loads it back as the program holds its profiles.
    ''' </summary>
    Public Function WriteProfile(ByVal Name As String, ByVal Type As ProfilesManagement.Enumerations.BackUpType, ByVal Source As String, ByVal Destination As String, Optional ByVal Setup As Action(Of ProfilesManagement.Profiles.BackupProfileExposed) = Nothing) As ProfilesManagement.Profiles.BackupProfileExposed
        Dim Profile As New ProfilesManagement.Profiles.BackupProfileExposed With {._ProfileName = Name, ._SourceFolder = Source, ._DestinationFolder = Destination, ._ZIPtargetFile = "", ._ProfileEnabled = True,
            ._FTPdata = New ProfilesManagement.Enumerations.FTPdetails,
            ._Schedule = New ProfilesManagement.Profiles.BackupProfileSchedule With {.TypeOfBackup = Type, .Frequency = ProfilesManagement.Enumerations.BackUpFrequency.Daily, .Time = "3:00 AM", .Repetitions = "1"}}
        If Setup IsNot Nothing Then Setup(Profile)
        Assert.True(CBool(Profile.SaveProfile))
        Return New ProfilesManagement.Profiles.BackupProfileExposed(Name & ".bak")
    End Function

    ''' <summary>
    ''' Right-clicks a node of the program's profile tree, which selects it for the tree menu.
    ''' </summary>
    Public Function RightClick(ByVal Program As Control, ByVal NodeText As String) As TreeNode
        Dim Tree As TreeView = Find(Of TreeView)(Program, "BackupTree")
        Tree.ExpandAll()
        Dim Node As TreeNode = Tree.Nodes.Find(NodeText, True)(0)
        Invoke(Tree, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, Node.Bounds.X + 5, Node.Bounds.Y + 5, 0))
        Return Node
    End Function

    ''' <summary>
    ''' Clicks a menu item of the main window's menus or of a control's tree menu.
    ''' </summary>
    Public Sub ClickMenu(ByVal Owner As Object, ByVal Item As String)
        Dim Found As Object = Member(Of Object)(Owner, Item)
        If TypeOf Found Is MenuItem Then CType(Found, MenuItem).PerformClick() Else CType(Found, ToolStripMenuItem).PerformClick()
    End Sub

    Public Function LogLines(ByVal Program As ABS.MainScreen) As List(Of String)
        Return Find(Of ListView)(Program, "LogMessage").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToList()
    End Function

    ''' <summary>
    ''' One tick of the program's minute timer.
    ''' </summary>
    Public Sub Tick(ByVal Program As ABS.MainScreen)
        Invoke(Member(Of ABS.Timer)(Program, "_WatchDogTime"), "WatchDogTime_Tick", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The shown row of a restore window's tree grid with that name.
    ''' </summary>
    Public Function Row(ByVal Grid As AdvancedDataGridView.TreeGridView, ByVal Name As String) As AdvancedDataGridView.TreeGridNode
        Return Grid.Rows.Cast(Of AdvancedDataGridView.TreeGridNode).First(Function(n) CStr(n.Cells(1).Value) = Name)
    End Function

    ''' <summary>
    ''' Clicks a row's check box, as a user selects the row and clicks its box.
    ''' </summary>
    Public Sub ClickCheckBox(ByVal Grid As AdvancedDataGridView.TreeGridView, ByVal Node As AdvancedDataGridView.TreeGridNode)
        Invoke(Grid, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(0, Node.Index, 2, 2, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
        Invoke(Grid, "OnCellContentClick", New DataGridViewCellEventArgs(0, Node.Index))
    End Sub

    Public Sub Pump(Optional ByVal Milliseconds As Integer = 100)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < Until
    End Sub
End Module

''' <summary>
''' Answers the message boxes that the program opens, as a user would click their buttons, and
''' keeps their texts. Queued answers are button captions; with none queued the first button is
''' clicked.
''' </summary>
Public Class MessageBoxAnswers
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private WithEvents Watcher As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New(ParamArray Answers() As String)
        Enqueue(Answers)
    End Sub

    Public Sub Enqueue(ParamArray Answers() As String)
        For Each Answer As String In Answers
            Me.Answers.Enqueue(Answer)
        Next
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().Name <> "MessageBoxForm" OrElse Not Box.Visible Then Continue For
            Dim Answer As String = If(Answers.Count > 0, Answers.Peek(), "")
            Dim Buttons As Button() = CType(Box.GetType().GetField("buttons", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Box), Button()).Where(Function(b) b IsNot Nothing).ToArray()
            Dim Pick As Button = Buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer)
            If Pick Is Nothing Then
                ' A queued caption may not be on the box yet.
                If Answer <> "" Then Continue For
                Pick = Buttons.First()
            End If
            If Answer <> "" Then Answers.Dequeue()
            Texts.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Box)))
            Pick.PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Dispose()
    End Sub
End Class

''' <summary>
''' A real server on 127.0.0.1 and a port that it picks, sharing one folder: Debian's pyftpdlib for
''' FTP (user "user", password "secret") or Python's own HTTP server. Its output goes to a file,
''' where it tells its port.
''' </summary>
Public Class LocalServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Shared Function Ftp(ByVal Root As String) As LocalServer
        Return New LocalServer("-m pyftpdlib -i 127.0.0.1 -p 0 -w -d '{0}' -u user -P secret", Root)
    End Function

    Public Shared Function Web(ByVal Root As String) As LocalServer
        Return New LocalServer("-u -m http.server 0 --bind 127.0.0.1 --directory '{0}'", Root)
    End Function

    Private Sub New(ByVal Arguments As String, ByVal Root As String)
        Dim Output As String = Path.GetTempFileName()
        Server = Process.Start(New ProcessStartInfo("/bin/sh", "-c ""exec /usr/bin/python3 " & String.Format(Arguments, Root) & " > '" & Output & "' 2>&1""") With {.UseShellExecute = False})
        Dim Until As Date = Now.AddSeconds(10)
        Do
            Threading.Thread.Sleep(50)
            Dim Found As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(File.ReadAllText(Output), "(?:on 127\.0\.0\.1:| port )(\d+)")
            If Found.Success Then
                Port = CInt(Found.Groups(1).Value)
                Return
            End If
        Loop While Now < Until
        Throw New TimeoutException("Server did not start: " & Arguments)
    End Sub

    Public ReadOnly Property Address As String
        Get
            Return "127.0.0.1:" & Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
    End Sub
End Class

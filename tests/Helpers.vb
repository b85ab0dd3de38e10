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
    ''' Empties Backups and gives a new, empty scratch folder for the test.
    ''' </summary>
    Public Function FreshFolders() As String
        If Directory.Exists(BackupsFolder) Then Directory.Delete(BackupsFolder, True)
        Directory.CreateDirectory(BackupsFolder)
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
            Dim Method As MethodInfo = Type.GetMethod(Member, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Array.ConvertAll(Args, Function(a) a.GetType()), Nothing)
            If Method IsNot Nothing Then Return Method.Invoke(Target, Args)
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
''' keeps their texts.
''' </summary>
Public Class MessageBoxAnswers
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly Answers As New Queue(Of String)
    Private WithEvents Watcher As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New(ParamArray Answers() As String)
        For Each Answer As String In Answers
            Me.Answers.Enqueue(Answer)
        Next
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Box.GetType().Name <> "MessageBoxForm" OrElse Not Box.Visible Then Continue For
            Texts.Add(CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Box)))
            Dim Answer As String = If(Answers.Count > 0, Answers.Dequeue(), "OK")
            Dim Buttons As Button() = CType(Box.GetType().GetField("buttons", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Box), Button())
            Buttons.First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = Answer).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Watcher.Dispose()
    End Sub
End Class

''' <summary>
''' A real FTP server (Debian's pyftpdlib) on 127.0.0.1 and a free port, sharing one folder.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Root As String
    Private ReadOnly Server As Process

    Public Sub New(ByVal Root As String)
        Me.Root = Root
        Dim Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Port = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d ""{1}"" -u user -P secret", Port, Root)) With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        For Attempt As Integer = 1 To 100
            Try
                Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("FTP server did not start")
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

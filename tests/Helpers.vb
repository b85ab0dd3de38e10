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

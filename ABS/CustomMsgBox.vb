''' <summary>
''' Captions the buttons of the next message box with other words. The box still returns the
''' result of the button at that place (Yes, No or Cancel for a Yes/No/Cancel box).
''' </summary>
Public Class CustomMsgBox

    Private Shared Captions() As String
    Private Shared WithEvents Watcher As System.Windows.Forms.Timer

    ''' <summary>
    ''' Call on the thread that shows the message box, just before it. The captions go to the
    ''' box's buttons from left to right.
    ''' </summary>
    Public Shared Sub PatchMsgBox(ByVal ParamArray NewCaptions() As String)
        Captions = NewCaptions
        Watcher = New System.Windows.Forms.Timer With {.Interval = 10}
        Watcher.Start()
    End Sub

    ''' <summary>
    ''' The timer ticks inside the message box's own message loop, so the box is open by then.
    ''' </summary>
    Private Shared Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        Dim Box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
        If Box Is Nothing Then Exit Sub
        Watcher.Stop()
        Dim Buttons As List(Of Button) = Box.Controls.OfType(Of Button).OrderBy(Function(b) b.Left).ToList()
        For Index As Integer = 0 To Math.Min(Buttons.Count, Captions.Length) - 1
            Buttons(Index).Text = Captions(Index)
        Next
    End Sub
End Class

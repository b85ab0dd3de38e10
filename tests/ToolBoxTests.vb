''' <summary>
''' Shows a popup through ToolBox.Components, finds the single TaskBarNotifier it opens, and checks
''' its caption, its placement at the bottom of the working area, and that TextClick fires only for
''' clicks inside the text rectangle.
''' </summary>
Public Class ToolBoxTests

    <Fact>
    Public Sub PopUpShowsTitleAndTextAndReportsATextClick()
        Dim PopUp As New ToolBox.Components With {.PopUpTitle = "Backup done", .PopUpContent = "3 files copied", .PopUpStayDelay = "5000", .TextClickEnabled = True}
        Dim Clicked As Integer = 0
        AddHandler PopUp.TextClick, Sub(sender, e) Clicked += 1

        PopUp.ShowDefaultPopUp()
        Pump(700)
        Dim Notifier As ToolBox.TaskBarNotifier = Application.OpenForms.OfType(Of ToolBox.TaskBarNotifier).Single()
        Assert.True(Notifier.Visible)
        Assert.Equal("Backup done", Notifier.Text)
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Bottom, Notifier.Bottom)

        ' Offsetting by 2 pixels puts the click inside the rectangle rather than on its edge, and
        ' a title click must leave the counter at 0.
        Dim Title As Point = Notifier.TitleRectangle.Location + New Size(2, 2)
        Invoke(Notifier, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Title.X, Title.Y, 0))
        Assert.Equal(0, Clicked)
        Dim Text As Point = Notifier.TextRectangle.Location + New Size(2, 2)
        Invoke(Notifier, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Text.X, Text.Y, 0))
        Assert.Equal(1, Clicked)

        Invoke(Notifier, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 282, 59, 0))
        Assert.False(Notifier.Visible)
    End Sub
End Class

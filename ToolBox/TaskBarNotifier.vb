''' <summary>
''' A borderless, topmost pop-up that slides up from the bottom right of the screen, stays, and
''' slides back down. It draws a background bitmap, a close bitmap, a title and a text, and raises
''' an event when each of them is clicked while its click is enabled.
''' </summary>
Public Class TaskBarNotifier
    Inherits Form

    Public Event CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TitleClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TextClick(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' The timer drives the cycle Hidden, Appearing, Visible, Disappearing and back to Hidden. Show
    ''' and Hide are the only ways in from outside.
    ''' </summary>
    Private Enum TaskbarStates
        Hidden
        Appearing
        Visible
        Disappearing
    End Enum

    ''' <summary>
    ''' These fields are read at paint and mouse-up time. Assigning one does not invalidate, so the
    ''' change appears at the next repaint.
    ''' </summary>
    Public TitleRectangle As Rectangle
    Public TextRectangle As Rectangle
    Public CloseButtonClickEnabled As Boolean = True
    Public TitleClickEnabled As Boolean = False
    Public TextClickEnabled As Boolean = True
    Public DrawTextFocusRect As Boolean = True
    Public KeepVisibleOnMouseOver As Boolean = True
    Public ReShowOnMouseOver As Boolean = False

    Private BackgroundBitmap As Bitmap
    Private CloseBitmap As Bitmap
    Private CloseLocation As Point
    Private ContentText As String = ""
    Private State As TaskbarStates = TaskbarStates.Hidden
    Private ShowMs, StayMs, HideMs As Integer
    ''' <summary>
    ''' This is when the current phase began, and PhaseDone measures from it. While the mouse is
    ''' over a Visible pop-up, the tick resets it to lengthen the stay.
    ''' </summary>
    Private StateStarted As Date
    Private MouseOver As Boolean = False
    ''' <summary>
    ''' At a 10 ms interval, each tick moves the window one step. The timer runs only between Show
    ''' and Hide.
    ''' </summary>
    Private WithEvents AnimationTimer As New Timer With {.Interval = 10}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
        StartPosition = FormStartPosition.Manual
        ' This is the default size. SetBackgroundBitmap replaces it with the bitmap's size.
        Size = New Size(300, 160)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' The pop-up takes the size of the bitmap, and TransparentColor is not drawn.
    ''' </summary>
    Public Sub SetBackgroundBitmap(ByVal Image As Bitmap, ByVal TransparentColor As Color)
        ' A new Bitmap is made, so MakeTransparent changes the copy and not the caller's image.
        BackgroundBitmap = New Bitmap(Image)
        BackgroundBitmap.MakeTransparent(TransparentColor)
        Size = BackgroundBitmap.Size
        ' The key makes form pixels of this color see-through. Setting BackColor to the same color
        ' makes areas the bitmap leaves unpainted see-through too.
        TransparencyKey = TransparentColor
        BackColor = TransparentColor
    End Sub

    Public Sub SetCloseBitmap(ByVal Image As Bitmap, ByVal TransparentColor As Color, ByVal Position As Point)
        CloseBitmap = New Bitmap(Image)
        CloseBitmap.MakeTransparent(TransparentColor)
        CloseLocation = Position
    End Sub

    Private ReadOnly Property CloseRectangle As Rectangle
        Get
            ' An empty rectangle contains no point, so without a close bitmap a close click can
            ' never match.
            If CloseBitmap Is Nothing Then Return Rectangle.Empty
            Return New Rectangle(CloseLocation, CloseBitmap.Size)
        End Get
    End Property

    ''' <summary>
    ''' Appears over TimeToShow, stays for TimeToStay and hides over TimeToHide milliseconds.
    ''' </summary>
    Public Overloads Sub Show(ByVal Title As String, ByVal Content As String, ByVal TimeToShow As Integer, ByVal TimeToStay As Integer, ByVal TimeToHide As Integer)
        ' The title is kept in the form's Text, and OnPaint draws it in TitleRectangle.
        Text = Title
        ContentText = Content
        ShowMs = TimeToShow
        StayMs = TimeToStay
        HideMs = TimeToHide
        Dim Area As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' The pop-up is placed just below the working area's bottom, one pixel in from the right,
        ' so it starts out of sight and Appearing raises it.
        Location = New Point(Area.Right - Width - 1, Area.Bottom)
        ' An already visible pop-up only restarts its stay.
        If State = TaskbarStates.Visible Then
            SetState(TaskbarStates.Visible)
        Else
            ' A pop-up that is Hidden, Appearing or Disappearing restarts the rise from the
            ' bottom, because Location was just reset.
            SetState(TaskbarStates.Appearing)
        End If
        MyBase.Show()
        Invalidate()
    End Sub

    Public Overloads Sub Hide()
        AnimationTimer.Stop()
        ' Setting Hidden here means the next Show takes the Appearing branch.
        State = TaskbarStates.Hidden
        MyBase.Hide()
    End Sub

    Private Sub SetState(ByVal NewState As TaskbarStates)
        State = NewState
        StateStarted = Now
        AnimationTimer.Start()
    End Sub

    ''' <summary>
    ''' Fraction of the current phase that has passed, from 0 to 1.
    ''' </summary>
    Private Function PhaseDone(ByVal PhaseMs As Integer) As Double
        ' A zero or negative duration counts as already done, so that phase ends at the next tick
        ' with no division by zero.
        If PhaseMs <= 0 Then Return 1
        ' For example, with ShowMs 500 and 250 ms passed, this returns 0.5.
        Return Math.Min(1, (Now - StateStarted).TotalMilliseconds / PhaseMs)
    End Function

    Private Sub AnimationTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnimationTimer.Tick
        Dim Bottom As Integer = Screen.PrimaryScreen.WorkingArea.Bottom
        Select Case State
            Case TaskbarStates.Appearing
                ' At half done with Height 160, Top is Bottom - 80, so 80 pixels show.
                Top = Bottom - CInt(Height * PhaseDone(ShowMs))
                If PhaseDone(ShowMs) >= 1 Then SetState(TaskbarStates.Visible)
            Case TaskbarStates.Visible
                If MouseOver AndAlso KeepVisibleOnMouseOver Then
                    ' The stay keeps restarting while the mouse is over the pop-up, so the full
                    ' StayMs runs only after the mouse leaves.
                    StateStarted = Now
                ElseIf PhaseDone(StayMs) >= 1 Then
                    SetState(TaskbarStates.Disappearing)
                End If
            Case TaskbarStates.Disappearing
                If MouseOver AndAlso ReShowOnMouseOver Then
                    ' The pop-up jumps straight back to fully shown, and Visible starts a fresh
                    ' stay.
                    Top = Bottom - Height
                    SetState(TaskbarStates.Visible)
                Else
                    ' This mirrors Appearing, lowering the pop-up by the fraction of HideMs that
                    ' has passed.
                    Top = Bottom - Height + CInt(Height * PhaseDone(HideMs))
                    ' Hide also stops the timer, which ends the cycle.
                    If PhaseDone(HideMs) >= 1 Then Hide()
                End If
        End Select
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If BackgroundBitmap IsNot Nothing Then
            e.Graphics.DrawImage(BackgroundBitmap, 0, 0, BackgroundBitmap.Width, BackgroundBitmap.Height)
        Else
            e.Graphics.Clear(SystemColors.Info)
        End If
        If CloseBitmap IsNot Nothing Then e.Graphics.DrawImage(CloseBitmap, CloseRectangle)
        ' A bold font is created on each paint, and Using disposes it.
        Using TitleFont As New Font(Font, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, Text, TitleFont, TitleRectangle, Color.Black, TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
        End Using
        TextRenderer.DrawText(e.Graphics, ContentText, Font, TextRectangle, Color.Black, TextFormatFlags.WordBreak Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        ' OnMouseEnter and OnMouseLeave invalidate, so this rectangle appears and vanishes as the
        ' mouse enters and leaves.
        If DrawTextFocusRect AndAlso TextClickEnabled AndAlso MouseOver Then ControlPaint.DrawFocusRectangle(e.Graphics, TextRectangle)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        MouseOver = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        MouseOver = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Only the left button counts.
        If e.Button <> MouseButtons.Left Then Return
        ' Only the first match is raised, in the order close, title, text, so the close button
        ' wins where rectangles overlap. Hide runs before the event, so handlers see the pop-up
        ' already hidden.
        If CloseButtonClickEnabled AndAlso CloseRectangle.Contains(e.Location) Then
            Hide()
            RaiseEvent CloseButtonClick(Me, EventArgs.Empty)
        ElseIf TitleClickEnabled AndAlso TitleRectangle.Contains(e.Location) Then
            RaiseEvent TitleClick(Me, EventArgs.Empty)
        ElseIf TextClickEnabled AndAlso TextRectangle.Contains(e.Location) Then
            RaiseEvent TextClick(Me, EventArgs.Empty)
        End If
    End Sub
End Class

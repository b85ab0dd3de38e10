''' <summary>
''' A ProgressBar that writes its percentage into DisplayFormat's "{0}" over the bar. The text is
''' drawn in TextColor over the empty part and in OverlayTextColor over the filled part.
''' </summary>
Public Class ProgressbarWithPercentage
    Inherits ProgressBar

    Private _DisplayFormat As String = "{0}%"
    Private _TextColor As Color = Color.Black
    Private _OverlayTextColor As Color = Color.White
    Private _PercentageAlign As ContentAlignment = ContentAlignment.MiddleCenter

    Public Sub New()
        ' UserPaint hands all drawing to OnPaint below, so the native bar is not drawn. The other
        ' two flags make each repaint draw to a buffer first.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property DisplayFormat As String
        Get
            Return _DisplayFormat
        End Get
        Set(ByVal value As String)
            _DisplayFormat = value
            ' Each setter invalidates, so a new value shows at the next paint without any other
            ' call.
            Invalidate()
        End Set
    End Property

    Public Property TextColor As Color
        Get
            Return _TextColor
        End Get
        Set(ByVal value As Color)
            _TextColor = value
            Invalidate()
        End Set
    End Property

    Public Property OverlayTextColor As Color
        Get
            Return _OverlayTextColor
        End Get
        Set(ByVal value As Color)
            _OverlayTextColor = value
            Invalidate()
        End Set
    End Property

    Public Property PercentageAlign As ContentAlignment
        Get
            Return _PercentageAlign
        End Get
        Set(ByVal value As ContentAlignment)
            _PercentageAlign = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Value as a percent of the range from Minimum to Maximum.
    ''' </summary>
    Public Property Percentage As Integer
        Get
            ' Equal bounds would make the division below divide by zero, so an empty range reads
            ' as 0%.
            If Maximum = Minimum Then Return 0
            ' Integer division truncates. For example, Minimum 0, Maximum 3 and Value 2 give 200 \
            ' 3 = 66.
            Return CInt((Value - Minimum) * 100 \ (Maximum - Minimum))
        End Get
        Set(ByVal value As Integer)
            ' The input is clamped to 0..100 and then mapped onto the range. With Minimum 10,
            ' Maximum 20 and 55, Value becomes 10 + 550 \ 100 = 15, and Percentage then reads back
            ' 50 rather than 55.
            Me.Value = Minimum + (Maximum - Minimum) * Math.Max(0, Math.Min(100, value)) \ 100
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim Bounds As Rectangle = ClientRectangle
        ' The filled part starts at the left edge and tracks Percentage. At width 200 and 66%, it
        ' is 132 pixels wide.
        Dim Filled As New Rectangle(0, 0, Bounds.Width * Percentage \ 100, Bounds.Height)
        e.Graphics.Clear(BackColor)
        ' An empty ForeColor falls back to the system highlight color.
        Using BarBrush As New SolidBrush(If(ForeColor.IsEmpty, SystemColors.Highlight, ForeColor))
            e.Graphics.FillRectangle(BarBrush, Filled)
        End Using
        ControlPaint.DrawBorder(e.Graphics, Bounds, SystemColors.ControlDark, ButtonBorderStyle.Solid)

        ' DisplayFormat receives the percentage as argument {0}. A format with a placeholder index
        ' above 0 throws during paint.
        Dim Text As String = String.Format(_DisplayFormat, Percentage)
        Dim Flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or GetAlignFlags()
        ' The same text is drawn twice over the same bounds with opposite clips. Letters that
        ' straddle the edge of the fill are therefore split between the two colors.
        e.Graphics.SetClip(Filled, Drawing2D.CombineMode.Exclude)
        TextRenderer.DrawText(e.Graphics, Text, Font, Bounds, _TextColor, Flags)
        e.Graphics.SetClip(Filled)
        TextRenderer.DrawText(e.Graphics, Text, Font, Bounds, _OverlayTextColor, Flags)
        ' The clip is cleared so that later drawing on this Graphics is not limited to the filled
        ' part.
        e.Graphics.ResetClip()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' The filled width depends on the client width, so a resize must repaint.
        Invalidate()
    End Sub

    Private Function GetAlignFlags() As TextFormatFlags
        Dim Flags As TextFormatFlags
        ' The row of the alignment picks the vertical flag, and the second Select adds the column.
        ' For example, BottomRight gives Bottom Or Right, and any Middle value gives
        ' VerticalCenter.
        Select Case _PercentageAlign
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                Flags = TextFormatFlags.Top
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                Flags = TextFormatFlags.Bottom
            Case Else
                Flags = TextFormatFlags.VerticalCenter
        End Select
        Select Case _PercentageAlign
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                Flags = Flags Or TextFormatFlags.Left
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                Flags = Flags Or TextFormatFlags.Right
            Case Else
                Flags = Flags Or TextFormatFlags.HorizontalCenter
        End Select
        Return Flags
    End Function
End Class

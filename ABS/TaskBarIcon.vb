''' <summary>
''' The program's icon in the system tray, with its menu, its balloon tips and its clicks.
''' </summary>
Public Class TaskBarIcon
    Public Enum enumIconType
        ICON_INFO = 1
        ICON_WARNING = 2
    End Enum

    Private WithEvents Tray As New NotifyIcon
    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

    Public Property ContextMenu As ContextMenu
        Get
            Return Tray.ContextMenu
        End Get
        Set(ByVal value As ContextMenu)
            Tray.ContextMenu = value
        End Set
    End Property

    Public Property Icon As Icon
        Get
            Return Tray.Icon
        End Get
        Set(ByVal value As Icon)
            Tray.Icon = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return Tray.Visible
        End Get
        Set(ByVal value As Boolean)
            Tray.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Shows Text under Title beside the tray icon for the given seconds; the title is also the
    ''' icon's tooltip.
    ''' </summary>
    Public Sub ShowNotifyBalloonTip(ByVal Text As String, ByVal Title As String, ByVal IconType As enumIconType, ByVal Seconds As Integer)
        Tray.Text = Left(Title, 63)
        Tray.ShowBalloonTip(Seconds * 1000, Title, Text, If(IconType = enumIconType.ICON_WARNING, ToolTipIcon.Warning, ToolTipIcon.Info))
    End Sub

    ''' <summary>
    ''' Only the left button's click is handed on: the right button opens the tray menu.
    ''' </summary>
    Private Sub Tray_Click(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Tray.MouseClick
        If e.Button = MouseButtons.Left Then RaiseEvent Click(Me, e)
    End Sub

    Private Sub Tray_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Tray.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub
End Class

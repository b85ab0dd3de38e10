' Hosts a BackupResults control in a 400 by 400 window and relays its events to the caller. One
' constructor loads the control from a folder path, and the other loads it from a backup profile
' whose name it remembers. An OK click is forwarded with the control's current selection. A Cancel
' click and any closing of the form both raise CancelButtonPressed with the remembered name, and
' Cancel then disposes the form and control.
Imports ProfilesManagement


Public Class RestoreUI
    Implements IDisposable

    'constructor parmList:
    '-resotrePath = the folder path where all backups must be displayed
    '-OK event returns a Tree of filenames and the selected to restore one
    '-LoadedProfile> the currently loaded backup profile

    Public Event OKButtonPressed(ByVal tmpList As ArrayList)
    ''' <summary>
    ''' Carries ProfileLoaded, which stays empty after the path constructor unless LoadedProfile is
    ''' set.
    ''' </summary>
    Public Event CancelButtonPressed(ByVal ProfileName As String)
    ''' <summary>
    ''' WithEvents on UI and UIcontrol is what lets the Handles clauses on Closing and
    ''' HandleInternalEvents attach.
    ''' </summary>
    Public WithEvents UI As System.Windows.Forms.Form
    Public WithEvents UIcontrol As BackupResults
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)

    Private ProfileLoaded As String
    Public Sub New(ByVal Path As String, ByVal Title As String)

        UI = New Form
        UIcontrol = New BackupResults
        ProfileLoaded = ""

        UI.Width = 400
        UI.Height = 400
        UI.MinimizeBox = False
        UI.MaximizeBox = False

        UIcontrol.LoadHDmode = Path
        UIcontrol.RestoreTitle = Title
        UIcontrol.Dock = Windows.Forms.DockStyle.Fill
        ' The form's minimum width is the control's minimum width plus 30, and its minimum height
        ' is the control's minimum height plus the OK button's height plus 10; a 300 by 200
        ' control with a 23 pixel button gives 330 by 233.
        UI.MinimumSize = New Size(UIcontrol.MinimumSize.Width + 30, UIcontrol.MinimumSize.Height + UIcontrol.ok.Height + 10)

        UI.DialogResult = Windows.Forms.DialogResult.OK
        AddHandler UIcontrol.ResultsOkClicked, AddressOf HandleOKButtonPressed
        AddHandler UIcontrol.ResultsCancelClicked, AddressOf HandleCancelButtonPressed

        UI.Controls.Add(UIcontrol)

    End Sub
    ''' <summary>
    ''' Profile mode: profile must be a BackupProfileExposed or DirectCast throws, and _ProfileName
    ''' is read through late binding on the Object.
    ''' </summary>
    Public Sub New(ByVal profile As Object, ByVal Title As String)

        UI = New Form
        UIcontrol = New BackupResults
        ProfileLoaded = ""

        UI.Width = 400
        UI.Height = 400
        UI.MinimizeBox = False
        UI.MaximizeBox = False
        ' A Manual start position makes the form open where Left and Top place it.
        UI.StartPosition = FormStartPosition.Manual

        UIcontrol.SetProfileToLoadTree = DirectCast(profile, ProfilesManagement.Profiles.BackupProfileExposed)
        ProfileLoaded = profile._ProfileName
        UIcontrol.RestoreTitle = Title
        UIcontrol.Dock = Windows.Forms.DockStyle.Fill
        UI.MinimumSize = New Size(UIcontrol.MinimumSize.Width + 30, UIcontrol.MinimumSize.Height + UIcontrol.ok.Height + 10)


        UI.DialogResult = Windows.Forms.DialogResult.OK
        AddHandler UIcontrol.ResultsOkClicked, AddressOf HandleOKButtonPressed
        AddHandler UIcontrol.ResultsCancelClicked, AddressOf HandleCancelButtonPressed

        UI.Controls.Add(UIcontrol)

    End Sub


#Region "exposed properties to Modify Interface's look"
    Public WriteOnly Property Left As Integer
        Set(ByVal value As Integer)
            UI.Left = value
        End Set
    End Property
    Public WriteOnly Property Top As Integer
        Set(ByVal value As Integer)
            UI.Top = value
        End Set
    End Property
    Public WriteOnly Property SetIcon As Icon
        Set(ByVal value As Icon)
            UI.Icon = value
        End Set
    End Property
    ''' <summary>
    ''' The Object value is converted to text when it is assigned to the form caption.
    ''' </summary>
    Public WriteOnly Property SetTitle As Object
        Set(ByVal value As Object)
            UI.Text = value
        End Set
    End Property
    Public WriteOnly Property HideTitle As Boolean
        Set(ByVal value As Boolean)
            UIcontrol.HideTitle = value
        End Set
    End Property
    Public Property LoadedProfile As String
        Get
            Return ProfileLoaded
        End Get
        Set(ByVal value As String)
            ProfileLoaded = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Ignores the list the control passes and sends GetSelectedItems, read at the moment of the
    ''' click.
    ''' </summary>
    Private Sub HandleOKButtonPressed(ByVal tmpList As ArrayList)
        RaiseEvent OKButtonPressed(UIcontrol.GetSelectedItems)
    End Sub
    ''' <summary>
    ''' Raises the event before disposing, so handlers run while UI and UIcontrol still exist.
    ''' </summary>
    Private Sub HandleCancelButtonPressed()
        RaiseEvent CancelButtonPressed(ProfileLoaded)
        Me.Dispose()
    End Sub
    Private Sub HandleInternalEvents(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType) Handles UIcontrol.BackupEventAlert
        RaiseEvent BackupEventAlert(Message, ErrorType)
    End Sub
    Private Sub Closing() Handles UI.FormClosing
        RaiseEvent CancelButtonPressed(ProfileLoaded)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Repeated Dispose calls do nothing, and a call with disposing False skips the form and
        ' control.
        If Not Me.disposedValue Then
            If disposing Then
                Me.UI.Dispose()
                Me.UIcontrol.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

' Hosts a ConfigurationScreen for one profile and reports the outcome through two events. A caller
' names the profile with loadProfile; Save gets the full profile from the screen, saves it and
' disposes the form, while Cancel and closing the window raise CloseConfiguration with a message
' built from the profile name.
Imports Nini
Imports ProfilesManagement

Public Class ProfileConfiguration
    Public Event CloseConfiguration(ByVal ProfileName As String)
    Public Event SavedConfiguration(ByVal ProfileName As String)

    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        Dim SaveProfile As Profiles.BackupProfileExposed = ConfigurationScreen.ShowGetFullProfile
        ' The handler is attached before saving so alerts raised during the save appear as message
        ' boxes.
        AddHandler SaveProfile.BackupEventAlert, AddressOf ProfileEventHandler

        ' On failure the form stays open and neither event is raised.
        If Not SaveProfile.SaveProfile Then
            MsgBox("ABS failed to save the profile", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Me.Dispose()

        ' The name comes from the local SaveProfile reference rather than from
        ' ConfigurationScreen.
        RaiseEvent SavedConfiguration(SaveProfile._ProfileName & ": Confirguration was Closed and Saved")
        RaiseEvent CloseConfiguration("")
    End Sub

    ''' <summary>
    ''' ErrorType is ignored, so every alert is shown as critical.
    ''' </summary>
    Private Sub ProfileEventHandler(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
        MsgBox(Message, MsgBoxStyle.Critical, "Error Saving Profile")
    End Sub


    Public Sub loadProfile(ByVal Profile As String)
        ConfigurationScreen.LoadProfileFromName = Profile
        ConfigurationScreen.title = "Profile: " & Profile
        Me.Text = Profile & "       | Profile Configuration: "
    End Sub


    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' Raised before Dispose so the profile name can still be read from ConfigurationScreen.
        RaiseEvent CloseConfiguration(ConfigurationScreen.ShowGetFullProfile._ProfileName & ": Confirguration was Canceled")
        Me.Dispose()
    End Sub

    Private Sub ProfileConfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RaiseEvent CloseConfiguration(ConfigurationScreen.ShowGetFullProfile._ProfileName & ": Configuration Closed NOT saved")
    End Sub
End Class

''' <summary>
''' Shared display state for profile nodes: GetNodeIcon picks an icon from a profile's health, its
''' enabled flag and _RunningBackupProfile, while CheckFileExist, only when _DisplayAdvance is on,
''' looks under the startup folder's Backups directory for a companion file of a profile.
''' </summary>
Module Subs

    ''' <summary>
    ''' GetNodeIcon compares this name with each profile's name.
    ''' </summary>
    Public _RunningBackupProfile As String
    Public _DisplayType As DisplayMode = DisplayMode.EnableDisable
    Public _DisplayAdvance As Boolean = False
    Public _InformationIconType As ProfilesManagement.Enumerations.ProfileIcons = ProfilesManagement.Enumerations.ProfileIcons.TimedProfile
    Public _BackupProfiles As New ProfilesManagement.Profiles.BackupProfileItems

    Public Function GetNodeIcon(Profile As ProfilesManagement.Profiles.BackupProfileExposed) As ProfilesManagement.Enumerations.ProfileIcons

        GetNodeIcon = ProfilesManagement.Enumerations.ProfileIcons.Profile_OK
        ' Health is checked first, so a profile that is not OK shows Profile_Broken whether or not
        ' it is enabled.
        If Profile._ProfileOK = True Then
            If Profile._ProfileEnabled = True Then GetNodeIcon = ProfilesManagement.Enumerations.ProfileIcons.Profile_OK Else GetNodeIcon = ProfilesManagement.Enumerations.ProfileIcons.Profile_Disabled
        Else
            GetNodeIcon = ProfilesManagement.Enumerations.ProfileIcons.Profile_Broken
        End If
        ' Checked last, so the running profile shows RunProfile even when broken or disabled.
        If Profile._ProfileName = _RunningBackupProfile Then GetNodeIcon = ProfilesManagement.Enumerations.ProfileIcons.RunProfile

    End Function

    Public Function CheckFileExist(ProfileName As String, Extension As String) As String

        Dim AppPath As String
        ' With advanced display off, no disk check is made, and the result matches a missing file.
        If _DisplayAdvance = False Then Return ""
        AppPath = Application.StartupPath
        ' Names keep their case, as file names do: "Daily.bak" with ".log" gives "Daily.log".
        ' Every ".bak" is replaced, and a name without ".bak" is checked as it is.
        If System.IO.File.Exists(AppPath & "\Backups\" & ProfileName.Replace(".bak", Extension)) Then
            CheckFileExist = ProfileName.Replace(".bak", Extension)
        Else
            CheckFileExist = ""
        End If

    End Function

End Module

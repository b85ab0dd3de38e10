Namespace Profiles
''' <summary>
''' Holds the profiles in a Hashtable keyed by the caller's key. Schedule clashes are checked on
''' Add, and the clashing profile is flagged.
''' </summary>
Public Class BackupProfileItems

    Private Profiles As New Collections.Hashtable()
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As Enumerations.LogType)
    Public NewDetectedDrive As New DriveDetails 'used by usb profiles
    Public Sub Clear()
        Profiles.Clear()
    End Sub

    ''' <summary>
    ''' A clashing profile is still stored, but with _ProfileOK False and a conflict text, so
    ''' GetAllEnabledProfiles leaves it out.
    ''' </summary>
    Public Sub Add(ByVal Key As Object, ByVal Value As BackupProfileExposed)

        'Check if Time and Days(month|week) are not the samme as some other profile (start by hour - minutes - dates)
        Dim ProfileConflicted As String = CheckScheduleExists(Value)

        If (ProfileConflicted <> "") Then
            'Next profile will be loaded but not saved 
            Value._ProfileOK = False
            Value._ProfileTimeConflict = Value._ProfileName & " | time: " & ProfileConflicted
            RaiseEvent BackupEventAlert("The profile: " & Value._ProfileName & "was NOT loaded. Has same Date signature than: " & ProfileConflicted, Enumerations.LogType.Warning)
        End If
        ' Hashtable.Add throws on a key that is already present.
        Profiles.Add(Key, Value)

    End Sub

    Public Sub Remove(ByVal Key As Object)
        Profiles.Remove(Key)
    End Sub

    ''' <summary>
    ''' The new entry is built from NewKey and stored under its _ProfileName. Any settings of the
    ''' old profile are not carried over.
    ''' </summary>
    Public Sub Rename(ByVal Key As Object, ByVal NewKey As Object)
        Profiles.Remove(Key)
        Dim BackupProfileExposed As New BackupProfileExposed(NewKey)
        Profiles.Add(BackupProfileExposed._ProfileName, BackupProfileExposed)
    End Sub

    Default Public ReadOnly Property GetProfile(ByVal ProfileName As String) As BackupProfileExposed
        Get
            Return CType(Profiles(ProfileName), BackupProfileExposed)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return Profiles.Count
        End Get
    End Property

    Public ReadOnly Property ContainsProfile(ByVal ProfileName As String) As Boolean

        Get

            Return Profiles.ContainsKey(ProfileName)


        End Get

    End Property

#Region "Other methodes"
    Public ReadOnly Property GetAllProfileNames() As Collections.ICollection

        Get

            Return Profiles.Keys

        End Get

    End Property

    Public ReadOnly Property GetAllEnabledProfiles() As ArrayList

        Get
            Dim ProfileList As New ArrayList
            For Each oEntry As DictionaryEntry In Profiles
                ' Only profiles that are enabled, marked OK and free of conflicts count as active
                ' here and in everything built on this list.
                If (oEntry.Value._ProfileEnabled And oEntry.Value._ProfileOK And oEntry.Value._ProfileTimeConflict = "") Then
                    ProfileList.Add(oEntry.Value)
                End If
            Next
            Return ProfileList
        End Get

    End Property
    Public Function IsBackupRuningProfile() As Boolean

        Dim Profile As BackupProfileExposed
        Dim Result As Boolean = False
        For Each Profile In Me.GetAllEnabledProfiles
            If Profile._ProfileTimeStatus = Enumerations.ProfileTimerStatus.Working Then
                Result = True
                Exit For
            End If
        Next
        Return Result

    End Function
    Public ReadOnly Property GetAllProfiles() As Collections.ICollection

        Get

            Return Profiles.Values

        End Get

    End Property
#End Region

#Region "Schedule methodes"

    Public Function GetNextScheduledProfiles(ByVal NbrProfilesToShow As Byte) As String
        Dim NewString As String = ""
        'Modify profiles scheduled by QUEUE
        Dim ArrayToOrganize As New Hashtable 'array to sort 
        Dim ArrayToOrder As New ArrayList

        'Load all active profiles
        For Each Profile As BackupProfileExposed In Me.GetAllEnabledProfiles
            ' The countdown in minutes is the hashtable key. Two active profiles due in the same
            ' minute would make Add throw; Add keeps clashing profiles out of the active list.
            Dim CountDown As Integer = Profile._Schedule.GetProfileCountDown
            ArrayToOrganize.Add(CountDown, Profile)
            ArrayToOrder.Add(CountDown)
        Next

        'sort all active profiles by scheduled time
        ArrayToOrder.Sort()

        'Add the first scheduled profiles to the string
        If ArrayToOrder.Count > 0 Then
            ' With NbrProfilesToShow of 0 the loop does not run. With fewer profiles than asked
            ' for, it stops at the last one.
            For index = 0 To NbrProfilesToShow - 1
                If index <= ArrayToOrder.Count - 1 Then
                    ' Only the text before "|" is shown, which drops the "Target Day" part of
                    ' ScheduleFormatted.
                    NewString = NewString & ArrayToOrganize.Item(ArrayToOrder.Item(index))._ProfileName & ":  " & _
                                ArrayToOrganize.Item(ArrayToOrder.Item(index))._Schedule.ScheduleFormatted.split("|")(0) & ControlChars.NewLine
                Else

                    Exit For
                End If

            Next
        End If


        Return NewString
    End Function

    ''' <summary>
    ''' 'Check if Time and Days(month|week) are not the samme as some other profile (start by hour - minutes - dates)
    ''' </summary>
    ''' <param name="ProfileToCheck"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckScheduleExists(ByVal ProfileToCheck As BackupProfileExposed) As String
        'Modify profiles scheduled by QUEUE
        Dim ArrayToOrganize As New Hashtable 'array to sort 
        Dim FoundDuplicate As String = ""

        Try

            For Each oEntry As BackupProfileExposed In GetAllEnabledProfiles
                ' Profiles held already may have come to share a countdown since they were added;
                ' the first is kept, as the clash is not the checked profile's.
                Dim CountDown As Integer = oEntry._Schedule.GetProfileCountDown
                If Not ArrayToOrganize.ContainsKey(CountDown) Then ArrayToOrganize.Add(CountDown, oEntry)

            Next

            'Check if same schedule exists:
            ArrayToOrganize.Add(ProfileToCheck._Schedule.GetProfileCountDown, ProfileToCheck)
        Catch ex As Exception
            ' Names the active profile that already holds that countdown, plus the checked
            ' profile's time.
            FoundDuplicate = ArrayToOrganize(ProfileToCheck._Schedule.GetProfileCountDown)._ProfileName & " (" & ProfileToCheck._Schedule.Time & ")"
        End Try

        Return FoundDuplicate

    End Function
#End Region

#Region "Specific Profiles"
    ''' <summary>
    ''' Goes over all profiles, enabled or not. A profile matches on the drive serial. A profile
    ''' with no serial matches when the first segment of its destination, before "\", equals the
    ''' drive letter.
    ''' </summary>
    Public Function GetAllExternalStorageProfiles() As ArrayList

        Dim ProfileList As New ArrayList

        For Each Profile As BackupProfileExposed In Profiles.Values
            'filter by Disk Drive Signature; a drive without one is matched by its letter
            If NewDetectedDrive.DiskUniqueNumberIdentifier <> "" And NewDetectedDrive.DiskUniqueNumberIdentifier = Profile._NonUIsupported.DriveSerialNumber Then
                ProfileList.Add(Profile)
            ElseIf Profile._NonUIsupported.DriveSerialNumber = "" And _
                Profile._DestinationFolder.Split("\"c)(0) = NewDetectedDrive.DriveLetter Then

                ProfileList.Add(Profile)
            End If
        Next

        Return ProfileList

    End Function

#End Region

End Class
End Namespace

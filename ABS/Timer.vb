' Runs minute-aligned scheduling: a Windows Forms timer ticks about one second after each minute
' boundary, checks each enabled backup profile's schedule, and raises events for the host to start
' backups, log alerts and do per-minute work. Nothing ticks until StartTimer is called, and each
' tick realigns the next interval.
Imports System.Threading
Imports ProfilesManagement
Imports Profiles = ProfilesManagement.Profiles
Imports System.Windows.Forms

Public Class Timer
    WithEvents WatchDogTime As System.Windows.Forms.Timer
    Public Event BackupTimesUp(ByVal ProfileName As String)
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As Enumerations.LogType)
    Public Event MinuteTimerUp()
    Public Sub New()
        Me.WatchDogTime = New System.Windows.Forms.Timer
        Me.WatchDogTime.Enabled = True
        Me.WatchDogTime.Stop()
    End Sub
    Public Property Interval() As Integer
        Get
            Return WatchDogTime.Interval
        End Get
        Set(ByVal value As Integer)
            Me.WatchDogTime.Interval = value
        End Set
    End Property
    Public Sub StartTimer()
        ' At 12:00:45 this gives 61000 - 45000 = 16000 ms, so the tick lands at 12:01:01.
        WatchDogTime.Interval = 61000 - (Now.Second * 1000)
        Me.WatchDogTime.Start()
    End Sub
    Public Sub StopTimer()
        Me.WatchDogTime.Stop()
    End Sub

    Private Sub WatchDogTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles WatchDogTime.Tick
        Dim Backup As Profiles.BackupProfileExposed
        If Now.Second >= 1800 Then
            Exit Sub
        End If
        For Each Backup In Subs._BackupProfiles.GetAllEnabledProfiles
            If Backup._Schedule.IsTimePassed() Then
                Backup._ProfileTimeStatus = Enumerations.ProfileTimerStatus.MarkedToWork
            End If
            ' A profile left MarkedToWork while another backup runs keeps that status here, so
            ' later ticks check it again.
            If Backup._ProfileTimeStatus = Enumerations.ProfileTimerStatus.MarkedToWork And Subs._BackupProfiles.IsBackupRuningProfile() = False Then
                RaiseEvent BackupTimesUp(Backup._ProfileName)
                RaiseEvent BackupEventAlert(" ", Enumerations.LogType.Warning)
                RaiseEvent BackupEventAlert("Profile is UP... .ııll|̲̅̅●̲̅̅|̲̅̅=̲̅̅|̲̅̅●̲̅̅|llıı.♫♪   Backup NOW!!!     §- " & Backup._ProfileName, Enumerations.LogType.Warning)
            End If
        Next
        If Subs.LiveUpdate.ShouldLiveUpdateRun() Then
            ' Handlers of BackupTimesUp must tell this name apart from real profile names.
            RaiseEvent BackupTimesUp("CheckSoftwareUpdate")
        End If
        RaiseEvent MinuteTimerUp()
        ' Recomputed on every tick so drift cannot accumulate across minutes.
        WatchDogTime.Interval = 61000 - (Now.Second * 1000)
        Application.DoEvents()
    End Sub
End Class

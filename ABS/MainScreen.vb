' Runs the main window of a profile-driven backup tool. It loads backup profiles from the
' "Backups" folder under the program directory and shows their schedules and a leveled event log.
' It starts backups, resyncs and restores when the user, the watchdog timer or a USB drive arrival
' asks for one. Runs go through RunProfile, which sets ScreenMode to PrepareToWork, drives a
' BackupCore engine held in the WithEvents field Backup, and then passes through PrepareToRest to
' Resting. Engine, timer, watcher and restore-window events all reach LogIt through
' UpdateProgressBarLogMessage, which moves calls from other threads onto the UI thread. USB
' arrival is caught in WndProc, the drive is identified over WMI on a thread-pool thread, and
' matching external-storage profiles are then run one after another.
Imports ProfilesManagement.Profiles
Imports ProfilesManagement.Enumerations
Imports Controls
Imports Controls.Log
Imports BackupTreeView.BackupTreeView
Imports BackupCore
Imports System.Reflection
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices


Public Class MainScreen

    ''' <summary>
    ''' Tray icon that keeps the program reachable while the window is hidden; LoadForm gives it the
    ''' context menu and icon, and SetScreenIcons swaps its icon on pause and resume.
    ''' </summary>
    Private WithEvents _TaskBarNotify As New TaskBarIcon
    Public WithEvents _MainScreenConf As New GeneralConfiguration
    ''' <summary>
    ''' Scheduler whose BackupTimesUp event names the profile to run, or asks for an update check,
    ''' and whose MinuteTimerUp event refreshes the clock and schedule.
    ''' </summary>
    Private WithEvents _WatchDogTime As New Timer
    ''' <summary>
    ''' Folder watcher that ProcessActiveSync points at each enabled sync profile's source and
    ''' destination paths.
    ''' </summary>
    Private WithEvents Sync As New FileWatcher
    ''' <summary>
    ''' Set while the program is paused and cleared on resume, both in SetScreenIcons.
    ''' </summary>
    Private _StopEveryThing As Boolean = False

    ''' <summary>
    ''' Current screen state; read and written through the ScreenMode property, which also updates
    ''' icons and layout.
    ''' </summary>
    Public _ScreenStatus As Enumerations.MainScreenMode = MainScreenMode.Resting

    ''' <summary>
    ''' Windows message sent when devices are added or removed (0x219).
    ''' </summary>
    Private Const WM_DEVICECHANGE As Integer = 537
    ''' <summary>
    ''' wParam of a WM_DEVICECHANGE message when a device has arrived.
    ''' </summary>
    Private Const DBT_DEVICEARRIVAL As Integer = &H8000
    ''' <summary>
    ''' wParam of a WM_DEVICECHANGE message when a device has been removed.
    ''' </summary>
    Private Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    ''' <summary>
    ''' The device type of a broadcast that names drive letters; other devices carry no unit mask.
    ''' </summary>
    Private Const DBT_DEVTYP_VOLUME As Integer = 2

    ''' <summary>
    ''' Busy flag for USB arrival: WndProc sets it once it starts handling a drive, and
    ''' GetDriveSerial runs its WMI query only while it is set and clears it first.
    ''' USBdetectedProcessProfiles and RunProfile also clear it when they finish.
    ''' </summary>
    Private SafetyWndProcWorkAllowed As Boolean = False
    ''' <summary>
    ''' Drive letter with colon, such as "E:", written by WndProc and read on the worker thread by
    ''' GetDriveSerial and its callback.
    ''' </summary>
    Private DriveLetterDetected As String = ""
    ''' <summary>
    ''' Kept in a field so the async callback can call EndInvoke on the same delegate instance.
    ''' </summary>
    Dim mDeleg As FriendlyGetDriveSerial
    ''' <summary>
    ''' True while profiles are processed for a plugged-in drive; RunProfile then resyncs instead of
    ''' running a plain backup, and Analyzing picks its banner rule from it.
    ''' </summary>
    Private ReSyncWork As Boolean = False
    ''' <summary>
    ''' Mirrors the engine's BackupInProgress event; the USB worker spins on it until the engine
    ''' reports it is no longer running.
    ''' </summary>
    Private StopProcessFlag As Boolean = True
    ''' <summary>
    ''' Timestamped lines gathered by LogIt while a profile runs, later passed to
    ''' WriteProfileActivityLog.
    ''' </summary>
    Private ActiveRunningProfileLog As New ArrayList
    ''' <summary>
    ''' Name of the profile being run or restored; an empty string means nothing is running, and
    ''' LogIt then empties the gathered lines.
    ''' </summary>
    Private ActiveRunningProfile As String = ""
    Private WithEvents Backup As Exposed
    ''' <summary>
    ''' Count of open profile editor windows, used to cascade new ones; it goes up on open and down
    ''' on close, never below zero.
    ''' </summary>
    Private OpenedScreenWindows As Byte = 0
    ''' <summary>
    ''' Restore window for incremental backups; set to Nothing once it reports OK or Cancel, which
    ''' also detaches its event handlers.
    ''' </summary>
    Private WithEvents Restore As BackupResults.RestoreUI

    '''''''''''''''''' Screen Render Logic ''''''''''''''''''''''''''''

#Region "Windows Proc handling  and USB detection  "
    ''' <summary>
    ''' Managed layout of the volume broadcast that Windows passes in lParam with device-change
    ''' messages, read with Marshal.PtrToStructure.
    ''' </summary>
    Private Structure DEV_BROADCAST_VOLUME
        Dim dbcv_size As Integer
        Dim dbcv_devicetype As Integer
        Dim dbcv_reserved As Integer
        ''' <summary>
        ''' Bit mask of drive letters, where bit 0 is A, bit 1 is B, and so on.
        ''' </summary>
        Dim dbcv_unitmask As Integer
        Dim dbcv_flags As Short
    End Structure

#Region " Device Removal"
    Public Delegate Function FriendlyGetDriveSerial() As String
    Public Delegate Sub ThreadSafeLoadProfilesInMemory()


#End Region

#Region " Unit Mask "

    ''' <summary>
    ''' Maps a single-bit unit mask to its drive letter by checking each power of two from A to Z.
    ''' For a mask of 16, which is 2^4, it returns "E". A mask with more than one bit set matches no
    ''' power, and the function then returns the default Char.
    ''' </summary>
    Private Function GetDriveLetterFromMask(ByRef Unit As Integer) As Char

        Dim i As Integer
        Dim value As Integer
        For i = 0 To 25
            ' 2 ^ i yields a Double that is converted to Integer here, which is exact for i up to
            ' 25.
            value = 2 ^ i
            If Unit = value Then
                GetDriveLetterFromMask = Chr(Asc("A") + i)
                Exit Function
            End If
        Next i

    End Function

    ''' <summary>
    ''' Listens for device-change messages to notice USB drives coming and going, then hands every
    ''' message on to the base form.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        'Catch the WM_DEVICECHANGE message , look at the pointer that was sent to us, and get the info we need from the device that was removed.
        If m.Msg = WM_DEVICECHANGE Then
            ' Profiles are reloaded on every device-change message, whatever its wParam, so
            ' profiles on removed or new drives are re-read from disk.
            LoadProfilesInMemory()
            Select Case m.WParam

                Case DBT_DEVICEARRIVAL
                    ' A drive is already being handled, so this arrival is dropped and the method
                    ' returns before reaching the base WndProc.
                    If SafetyWndProcWorkAllowed Then Exit Sub
                    Dim Volume As DEV_BROADCAST_VOLUME = Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME))
                    ' Only volume broadcasts carry a unit mask; other device types leave the
                    ' Select without starting the drive lookup.
                    If Volume.dbcv_devicetype <> DBT_DEVTYP_VOLUME Then Exit Select
                    DriveLetterDetected = GetDriveLetterFromMask(Volume.dbcv_unitmask) & ":"
                    Subs.ShowMovingSign2("      Looks like a USB device (" & DriveLetterDetected & ") arrived!" & vbCrLf & "ABS will refresh the profiles", "External Storage...", 5500)
                    LogIt("USB Drive arrived (" & DriveLetterDetected & ")... ABS will refresh the profiles", LogType.Information)
                    ' Raised before the async lookup starts, so a second arrival during the lookup
                    ' is ignored and GetDriveSerial knows it may run.
                    SafetyWndProcWorkAllowed = True
                    mDeleg = New FriendlyGetDriveSerial(AddressOf GetDriveSerial)
                    Dim myCallBack As New AsyncCallback(AddressOf FriendlyGetDriveSerialCallback)
                    ' BeginInvoke runs GetDriveSerial on a thread-pool thread so the WMI query
                    ' does not block the message loop; the callback runs there too when the lookup
                    ' ends.
                    mDeleg.BeginInvoke(myCallBack, New Object())

                Case DBT_DEVICEREMOVECOMPLETE
                    Subs.ShowMovingSign2("      Looks like a USB device was Un-plugged!" & vbCrLf & "ABS will refresh the profiles", "External Storage...", 5500)
                    LogIt("USB Drive unpluged... ABS will refresh the profiles", LogType.Information)
                    ' Removal clears the stored drive details so no profile keeps the unplugged
                    ' drive as the current one.
                    _BackupProfiles.NewDetectedDrive.Clean()
                    Application.DoEvents()

            End Select
        End If
        MyBase.WndProc(m)
    End Sub


#End Region

    ''' <summary>
    ''' Runs on the thread-pool thread after GetDriveSerial finishes. It splits the
    ''' "serial|model|type" result into the shared new-drive record. When the lookup found nothing
    ''' the text is "||", so all three fields become empty strings. It then waits in a busy loop
    ''' before processing the external-storage profiles.
    ''' </summary>
    Private Sub FriendlyGetDriveSerialCallback(ByVal ar As System.IAsyncResult)
        ' EndInvoke returns GetDriveSerial's result and must be paired with the BeginInvoke call
        ' made in WndProc.
        Dim ReturnValue As String = mDeleg.EndInvoke(ar)
        _BackupProfiles.NewDetectedDrive.DriveLetter = DriveLetterDetected
        _BackupProfiles.NewDetectedDrive.DiskUniqueNumberIdentifier = ReturnValue.Split("|")(0)
        _BackupProfiles.NewDetectedDrive.DriveModel = ReturnValue.Split("|")(1)
        _BackupProfiles.NewDetectedDrive.DriveType = ReturnValue.Split("|")(2)
        Dim icount, jcount As Integer
        ' The nested loops only spend time (about 10^8 empty iterations) before the profiles are
        ' processed.
        For icount = 1 To 100000   'use this simply to create some delay.
            For jcount = 1 To 1000  'use this simply to create some delay.
            Next
        Next
        ' Still on the worker thread, so the method below uses Invoke for any work that touches
        ' the form.
        USBdetectedProcessProfiles()

    End Sub

    ''' <summary>
    ''' Finds the drive whose logical disk name equals DriveLetterDetected by walking WMI from each
    ''' physical disk to its partitions to its logical disks. It returns "serial|model|interface".
    ''' It does nothing unless the busy flag is set, and it clears the flag before querying.
    ''' </summary>
    Private Function GetDriveSerial() As String
        Dim DriveSerial As String = ""
        Dim DriveModel As String = ""
        Dim DriveType As String = ""
        If SafetyWndProcWorkAllowed Then
            SafetyWndProcWorkAllowed = False

            Try
                Dim Disks As New Management.ManagementObjectSearcher("select * from win32_diskdrive")
                For Each Win32Disk As Management.ManagementObject In Disks.Get
                    For Each Win32Partition As Management.ManagementObject In Win32Disk.GetRelated("Win32_DiskPartition")
                        For Each Win32LogicalDisk As Management.ManagementObject In Win32Partition.GetRelated("Win32_LogicalDisk")


                            ' Win32_LogicalDisk names have the same "E:" form as
                            ' DriveLetterDetected, so a plain comparison matches the drive.
                            If DriveLetterDetected = Win32LogicalDisk.Item("Name") Then
                                DriveType = Win32Disk.Item("InterfaceType")
                                Select Case DriveType
                                    Case "USB"
                                        ' USB serials come from the PnP device ID split on both
                                        ' backslash and ampersand, taking the second-to-last
                                        ' piece. For example, "USBSTOR\DISK&VEN_A&PROD_B\SER123&0"
                                        ' gives "SER123".
                                        Dim PnPDeviceIDParts() As String = Win32Disk.Item("PnPDeviceID").Split("\&".ToCharArray)
                                        DriveSerial = PnPDeviceIDParts(PnPDeviceIDParts.Length - 2)
                                    Case "IDE"
                                        ' Other interface types set no serial, so the result
                                        ' begins with "|".
                                        DriveSerial = Win32Disk.Item("SerialNumber")
                                End Select
                                DriveModel = Win32Disk.Item("Model")
                                ' Returns at the first logical disk that matches.
                                Return DriveSerial & "|" & DriveModel & "|" & DriveType
                            End If

                        Next
                    Next
                Next
            Catch ex As Exception

            End Try
        End If
        ' Reached with no match, with the flag already cleared, or after a swallowed WMI error;
        ' any field not found stays empty.
        Return DriveSerial & "|" & DriveModel & "|" & DriveType
    End Function

    ''' <summary>
    ''' Rebuilds the shared profile collection from every *.bak file in the Backups folder, creating
    ''' the folder if needed. It re-registers folder watching per profile, hands the collection to
    ''' the tree view and refreshes the schedule panel. It runs at load, after saves, deletes and
    ''' reloads, and on each device-change message.
    ''' </summary>
    Private Sub LoadProfilesInMemory()
        LogIt("Loading Profiles ", LogType.Debug)
        'Load Profiles into memory
        Dim Profile As BackupProfileExposed
        Dim ProfilesDir As New DirectoryInfo(Application.StartupPath & "\Backups")

        If ProfilesDir.Exists = False Then Directory.CreateDirectory(Application.StartupPath & "\Backups")

        ' The collection is emptied first, so profiles whose files were removed disappear after a
        ' reload.
        _BackupProfiles.Clear()
        For Each foundfile As FileInfo In ProfilesDir.GetFiles("*.bak")
            Profile = New BackupProfileExposed(foundfile.Name)
            Try
                ' A profile that Add rejects is logged as a warning and left out, while the
                ' remaining files are still loaded.
                _BackupProfiles.Add(Profile._ProfileName, Profile)
            Catch ex As Exception
                LogIt("Profile: " & Profile._ProfileName & " is missing information or damaged! will be ommited. Delete manually @" & Application.StartupPath & "\Backup\" & Profile._ProfileName, LogType.Warning)
            End Try
            ' Called for every file, including rejected ones; ProcessActiveSync logs and returns
            ' when it cannot build the profile's paths.
            ProcessActiveSync(Profile._ProfileName)
        Next
        ' The tree view gets the same collection instance, so later changes to it show after
        ' RefreshTree.
        BackupTreeView.SetBackupProfileDatabase = _BackupProfiles
        LogIt("Profiles Re/Loaded Sucessfully", LogType.Information)
        UpdateScheduleLog()
    End Sub
    ''' <summary>
    ''' The engine raises this with True while working and False when done;
    ''' USBdetectedProcessProfiles waits on the copy kept here.
    ''' </summary>
    Private Sub ProfileWorking(ByVal BackupRunning As Boolean) Handles Backup.BackupInProgress
        StopProcessFlag = BackupRunning
    End Sub

    ''' <summary>
    ''' Runs on the thread-pool thread after a drive is identified. It walks the external-storage
    ''' profiles, decides per profile whether to sync it, points each chosen profile at the new
    ''' drive letter, and runs it on the UI thread. It waits for each run to end before moving to
    ''' the next profile.
    ''' </summary>
    Private Sub USBdetectedProcessProfiles()

        Dim ThreadSafeCall As CrossThreadRunProfile
        Dim ThreadSafeMessage As CrossThreadEventHandler
        For Each Profile As BackupProfileExposed In _BackupProfiles.GetAllExternalStorageProfiles

            ' Profiles already set to sync on plug-in run without asking.
            If (Profile._AdvanceOptions.USBautoSyncAndBackupOnPlugIn) Then
                ReSyncWork = True
            Else
                ' The labels passed are Yes, No and Always, and the Cancel result is handled as
                ' the third choice.
                CustomMsgBox.PatchMsgBox("Yes", "No", "Always")
                ' OkCancel (1) ORed with AbortRetryIgnore (2) gives style 3, the Yes/No/Cancel
                ' button set.
                Dim response As MsgBoxResult = MsgBox("Do you want to Sync & Backup profile: " & vbCrLf & _
                                            "     " & Profile._ProfileName, _
                                            MsgBoxStyle.Information _
                                            Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, _
                                            "Sync & Backup to external USB")

                If response = MsgBoxResult.Yes Or _
                    response = MsgBoxResult.Cancel Then

                    If response = MsgBoxResult.Cancel Then

                        ' The third choice also turns on automatic sync for this profile and saves
                        ' it, so later plug-ins skip the question.
                        Profile._AdvanceOptions.USBautoSyncAndBackupOnPlugIn = True
                        Dim Saved As Boolean = Profile.SaveProfile
                    End If
                    LogIt("External USB Sync and Backup, profile: " & Profile._ProfileName, LogType.Debug)
                    ReSyncWork = True
                Else
                    ReSyncWork = False
                End If
            End If

            If (ReSyncWork) Then

                ' Compares the destination's first path segment with the new letter. A destination
                ' "E:\Backup" with a drive now at "F:" differs, so the destination is rewritten.
                If Profile._DestinationFolder.Split("\")(0) <> _BackupProfiles.NewDetectedDrive.DriveLetter Then

                    Dim messageTrap As String = "Drive Letter for Drive " & _BackupProfiles.NewDetectedDrive.DriveModel & _
                        " was adjusted from " & Profile._DestinationFolder.Split("\")(0) & _
                        " To " & _BackupProfiles.NewDetectedDrive.DriveLetter

                    ThreadSafeMessage = New CrossThreadEventHandler(AddressOf UpdateProgressBarLogMessage)
                    ' Invoke blocks this worker until the UI thread has logged the message.
                    Me.Invoke(ThreadSafeMessage, New Object() {messageTrap, LogType.Warning})

                    ' Only the letter stored in the profile's drive properties is replaced, so
                    ' "E:\Backup" becomes "F:\Backup" only when that stored letter is "E:".
                    Profile._DestinationFolder = Profile._DestinationFolder.Replace( _
                        Profile._NonUIsupported.DriveProperties.DriveLetter, _
                        _BackupProfiles.NewDetectedDrive.DriveLetter)
                    If Profile.SaveProfile Then
                    End If

                End If

                ' The profile now refers to the drive record just filled by the callback.
                Profile._NonUIsupported.DriveProperties = _BackupProfiles.NewDetectedDrive
                If Profile._NonUIsupported.DriveSerialNumber = "" Then Profile._NonUIsupported.DriveProperties = _BackupProfiles.NewDetectedDrive


                ThreadSafeCall = New CrossThreadRunProfile(AddressOf RunProfile)
                ' RunProfile touches controls, so it is invoked on the UI thread; Invoke returns
                ' when RunProfile returns.
                Me.Invoke(ThreadSafeCall, New Object() {Profile._ProfileName})
                ' Waits until the engine has reported through BackupInProgress that it is no
                ' longer working, pumping messages meanwhile.
                Do While StopProcessFlag
                    Application.DoEvents()
                Loop
                WriteProfileActivityLog(ActiveRunningProfileLog, Profile._ProfileName)
            End If
        Next
        ' Resets the arrival state so the next plug-in is handled and later runs are plain
        ' backups.
        SafetyWndProcWorkAllowed = False
        ReSyncWork = False
    End Sub
    ''' <summary>
    ''' Rebuilds the schedule panel text from the profiles that are both enabled and OK. Each
    ''' profile gets a divider, its name, its formatted schedule and blank separator lines. It then
    ''' updates the panel's tooltip with the next scheduled profiles. It runs on resize, every
    ''' minute, and after loads, renames, deletes and toggles.
    ''' </summary>
    Public Sub UpdateScheduleLog()
        Dim ScheduleContent As String = ""
        Dim ProfileEntry As String = ""

        For Each Profile As BackupProfileExposed In _BackupProfiles.GetAllProfiles
            If (Profile._ProfileEnabled And Profile._ProfileOK) Then
                ProfileEntry = getDivisorLine("")
                ProfileEntry &= Profile._ProfileName & "       Ƹ̴Ӂ̴Ʒ zz z" & vbCrLf
                ProfileEntry &= vbCrLf
                ProfileEntry &= Profile._Schedule.ScheduleFormatted & vbCrLf
                ProfileEntry &= vbCrLf
            End If
            ' For skipped profiles ProfileEntry is still empty here, so they add nothing.
            ScheduleContent &= ProfileEntry
            ProfileEntry = ""
        Next

        ScheduleLog.SelectionLength = 0
        ScheduleLog.Text = ScheduleContent
        ' CByte throws an OverflowException if the configured maximum is above 255.
        BoxSchedule.TipToolGroupIcon = "Upcoming Scheduled Backup" & vbCrLf & _BackupProfiles.GetNextScheduledProfiles(CByte(_MainScreenConf.MaxDisplayedSchedule))
    End Sub
    ''' <summary>
    ''' Builds a divider line sized to the schedule box. It measures how many characters of a
    ''' 400-bar template fit in the box's client area on one line, scales that by measured width
    ''' over control width, and halves it to get the bars on each side of the centre ornament.
    ''' </summary>
    Private Function getDivisorLine(ByVal Line As String) As String
        Dim x As Font = ScheduleLog.Font
        Dim r As Rectangle = ScheduleLog.ClientRectangle
        Dim charsFitted As Integer
        Dim linesFilled As Integer = 1
        Dim sf As StringFormat
        Dim cSize As New SizeF
        Dim stuff As String = ""
        Dim Template = "回" & stuff.PadLeft(200, "▬"c) & "๑۩۩๑" & stuff.PadLeft(200, "▬"c) & "回"
        Using g As Graphics = ScheduleLog.CreateGraphics()
            sf = New StringFormat(StringFormatFlags.NoWrap)
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Near
            sf.Trimming = StringTrimming.EllipsisCharacter
            ' NoWrap with ellipsis trimming keeps the measurement to one line, so charsFitted
            ' counts the characters that fit across it.
            cSize = g.MeasureString(Template, x, r.Size, sf, charsFitted, linesFilled)
        End Using
        ' For example, 120 characters fitted, a measured width of 400 and a control width of 420
        ' give Int(114.28) = 114, halved to 57 bars per side.
        charsFitted = CInt(Int(charsFitted * cSize.Width / ScheduleLog.Width) / 2)
        ' The right side gets one bar fewer than the left.
        Return "回" & stuff.PadLeft(charsFitted, "▬"c) & "๑۩۩๑" & stuff.PadLeft(charsFitted - 1, "▬"c) & "回" & vbCrLf
    End Function

    ''' <summary>
    ''' Re-measures the dividers whenever the form changes size.
    ''' </summary>
    Private Sub AdjustAfterResize() Handles Me.Resize
        UpdateScheduleLog()
    End Sub

    ''' <summary>
    ''' Checks for a newer version once the configured number of days has passed since the last
    ''' check, announces it if found, and stores the check time. Any exception is logged as an
    ''' error, which also switches the screen to the error state through LogIt.
    ''' </summary>
    Public Sub LiveUpdate()
        Try
            ' Shows the internet icon while the check runs; the early exit below returns before
            ' the reset to Resting.
            ScreenMode = MainScreenMode.Internet
            LogIt("Check if " & _MainScreenConf.UpdateInterval & " days passed since last Update?", LogType.Information)
            If Subs.LiveUpdate.ShouldLiveUpdateRun = False Then
                LogIt("No need to check for updates. " & _MainScreenConf.UpdateInterval & " days has not passed", LogType.Information)
                Exit Sub
            End If
            LogIt("Yes! ABS is searching the web for updates!", LogType.Information)
            LogIt("Preparing the web query", LogType.Information)
            LogIt("Creating a Web Connection ", LogType.Debug)

            If Subs.LiveUpdate.DoWeHaveNewUpdate = True Then
                ShowMovingSign("New Update Available, please update your copy of Automatic Backup", "Live Update Available", 6000)
                LogIt("There is an newer version of ABS, ready for update process", LogType.Information)
            Else
                LogIt("There is no new version of ABS at this time", LogType.Information)

            End If
            ' The time is written only after a completed query, so a failed check is retried at
            ' the next chance.
            Subs.LiveUpdate.WriteLastUpdateChecked(GetNowTime.ToString())

            ScreenMode = MainScreenMode.Resting
        Catch ex As Exception
            LogIt("ABS failed to check updates! Check internet, and report issue" & vbCrLf & ex.Message, LogType.Errors)
            MsgBox("ABS failed to check updates! Check internet, and report issue" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Live Update Process Failed")
        End Try
    End Sub
    Private Function ComponentVersion(Optional ByVal GetBuild As Boolean = True) As String
        Dim assem As Version = Assembly.GetExecutingAssembly().GetName().Version
        If GetBuild Then
            Return assem.Major & "." & assem.Minor & "." & assem.Build
        Else
            Return CStr(assem.Revision)
        End If
    End Function
    ''' <summary>
    ''' Central logger: sets the status badge or screen mode for the message type and writes the
    ''' message to the on-screen log if the slider allows it. While a profile runs, it also keeps a
    ''' timestamped copy for that profile's activity log.
    ''' </summary>
    Public Sub LogIt(ByVal Message As String, ByVal type As LogType)

        Select Case type
            Case LogType.Information
                BoxLogFile.ImageBadgeGroup = Icons16.Images("information.png")
            Case LogType.Warning
                ' Warnings and errors switch ScreenMode, which changes the main icon and badge
                ' until the user acknowledges them.
                ScreenMode = MainScreenMode.SystemWarning
            Case LogType.Errors
                ScreenMode = MainScreenMode.SystemError
            Case LogType.Folder, LogType.General, LogType.Debug
                BoxLogFile.ImageBadgeGroup = Icons16.Images("information.png")
        End Select
        ' Compares the LogType's numeric value with the slider position 1 to 6, so a message is
        ' shown only when its type value is at or below the chosen level.
        If LogFileDetailLevel.Value >= type Then
            Log1.AddLine(GetNowTime.ToString(_CurrentDateFormat), Message, type, ActiveRunningProfile)
            Application.DoEvents()
        End If

        ' Every call made while no profile is active empties the buffer, so only lines logged
        ' during a run reach WriteProfileActivityLog.
        If ActiveRunningProfile = "" Then
            ActiveRunningProfileLog.Clear()
        Else

            ' Buffered lines keep their type name, as in "<time> - Warning | message", with the
            ' time in the current date format.
            ActiveRunningProfileLog.Add(GetNowTime.ToString(_CurrentDateFormat) & " - " & type.ToString & " | " & Message)
        End If

    End Sub
    ''' <summary>
    ''' The second path is the destination plus the source's last folder: source "C:\Data\Docs" with
    ''' destination "E:\Backup" gives "E:\Backup\Docs". A source without a path separator or an
    ''' unknown profile throws here and is only logged at debug level.
    ''' </summary>
    Private Sub ProcessActiveSync(ByVal Profile As String)

        ' The first path is the profile's source folder.
        Dim SyncPath1, SyncPath2 As String
        Dim TempProf As BackupProfileExposed = _BackupProfiles.GetProfile(Profile)
        Try
            SyncPath1 = TempProf._SourceFolder
            SyncPath2 = TempProf._DestinationFolder & SyncPath1.Substring(SyncPath1.LastIndexOfAny("\/".ToCharArray))
        Catch
            LogIt("Profile: " & Profile & " have invalid Src or Dst path", LogType.Debug)
            Exit Sub
        End Try

        ' Both paths are deactivated first, so a disabled profile, or one whose sync type changed,
        ' ends with no stale watch.
        Sync.DeActivateSyncPath(SyncPath1)
        Sync.DeActivateSyncPath(SyncPath2)
        ' A profile that is not enabled stays unwatched.
        If (TempProf.IsProfileEnabled) = False Then Exit Sub

        ' Only the three sync types register watches; the source side watches toward the
        ' destination and the destination side watches back. Other backup types register nothing.
        Select Case TempProf._Schedule.TypeOfBackup
            Case BackUpType.SyncBothWays
                Sync.ActivateSyncPath(SyncPath1, SyncPath2, ActiveFolder.ActiveFolderType.Source)
                Sync.ActivateSyncPath(SyncPath2, SyncPath1, ActiveFolder.ActiveFolderType.Destination)
            Case BackUpType.SyncOnlyDestination
                Sync.ActivateSyncPath(SyncPath2, SyncPath1, ActiveFolder.ActiveFolderType.Destination)
            Case BackUpType.SyncOnlySource
                Sync.ActivateSyncPath(SyncPath1, SyncPath2, ActiveFolder.ActiveFolderType.Source)
        End Select
    End Sub

    ''' <summary>
    ''' Enables Run only when a profile is selected in the tree and at least one profile is enabled;
    ''' any exception leaves the button as it was.
    ''' </summary>
    Private Sub ComputeEnableRunButton()
        Try
            ' Not binds tighter than And and looser than =, so this reads as (Not (SelectedProfile
            ' = "")) And (count > 0).
            ProfileRun.Enabled = Not BackupTreeView.SelectedProfile = "" And _BackupProfiles.GetAllEnabledProfiles.Count > 0
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Lists each ready drive with its file system, free space and total size in the drive-analysis
    ''' text box.
    ''' </summary>
    Private Sub GetSpaceInDrives()
        Dim Space As String = ""
        Dim di As DriveInfo()

        'Get a list of the drives available on this machine.
        'Loop through each drive and determine the name, drive type, 
        'format, available free space and total size.
        di = DriveInfo.GetDrives()
        For Each d As DriveInfo In di
            ' Drives that are not ready, such as empty readers, are skipped because their format
            ' and size properties cannot be read.
            If d.IsReady Then
                Space &= d.Name & " (" & d.DriveFormat & ") " & _
                    vbCrLf & "   -> Free Space: " & FormatBytes(d.AvailableFreeSpace) & _
                    vbCrLf & "   -> Total Space: " & FormatBytes(d.TotalSize) & vbCrLf
            End If
        Next
        ' The whole text replaces the box content at once.
        HDanalysis.Text = Space
    End Sub

    ''' <summary>
    ''' Formats a byte count with the largest of GB, MB or KB it reaches, using binary steps of 1024
    ''' and two decimals. For example, 1572864 gives "1.50 MB" and 500 gives "500 Bytes".
    ''' </summary>
    Private Function FormatBytes(ByVal Bytes As Object) As String
        Dim Result As String = ""
        If Bytes >= 1073741824 Then
            Result = Format(Bytes / 1024 / 1024 / 1024, "#0.00") & " GB"
        ElseIf Bytes >= 1048576 Then
            Result = Format(Bytes / 1024 / 1024, "#0.00") & " MB"
        ElseIf Bytes >= 1024 Then
            Result = Format(Bytes / 1024, "#0.00") & " KB"
        ElseIf Bytes < 1024 Then
            ' Values under 1024 are cut to a whole number with Fix and get no decimals.
            Result = Fix(Bytes) & " Bytes"
        End If
        Return Result
    End Function

#End Region


    '''''''''''''''''' Screen Render Logic ''''''''''''''''''''''''''''

#Region "Main Screen Render events"

#Region "Screen Form Buttons & Screen Load login "


    ''' <summary>
    ''' Sets up the form at load, in this order: toolbar buttons go onto the banner, the update
    ''' alerts are hooked up, the tray icon is shown, the title and log level are set, profiles are
    ''' loaded, updated files are renamed and an update check runs. It then reads the startup
    ''' registry entry and starts the watchdog timer.
    ''' </summary>
    Private Sub LoadForm() Handles MyBase.Load

        ' Making the buttons children of the banner places them on top of it.
        ProfileAdd.Parent = BannerTop
        ProfileRun.Parent = BannerTop
        ShutDown.Parent = BannerTop
        ' Update-check messages go through the same path as engine messages, so they are
        ' marshalled and logged the same way.
        AddHandler Subs.LiveUpdate.BackupEventAlert, AddressOf UpdateProgressBarLogMessage
        LogIt(" ABS loaded, preparing screen", LogType.Information)
        ' Puts the layout into its resting sizes before any run can happen.
        CleanScreenAfterWork()
        _TaskBarNotify.ContextMenu = TaskBarMenu
        _TaskBarNotify.Icon = Me.Icon
        _TaskBarNotify.Visible = True
        _TaskBarNotify.ShowNotifyBalloonTip("Automatic Backup Ver: " & _MainScreenConf.Ver, "Backup Info", TaskBarIcon.enumIconType.ICON_INFO, 4)
        Me.Text = "Automatic Backup - Main Screen   |  " & _
                  "Ver: " & ComponentVersion() & _
                  "  Rev." & ComponentVersion(False) & _
                  "       " & GetNowTime.ToString("", New  _
                          System.Globalization.CultureInfo(_SystemOSculture))
        Version.Text = "Ver: " & _MainScreenConf.Ver
        SetLogLevel(_MainScreenConf.DefaultLogLevel)
        ComputeEnableRunButton()
        LoadProfilesInMemory()
        ' Replaces any downloaded .ex_ files with their .exe names before the next update check
        ' runs.
        LastUpdateFixFileNames()

        LiveUpdate()
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        ' The menu check mirrors whether the per-user Run key has an "AutomaticBackup" value.
        If key.GetValue("AutomaticBackup") = Nothing Then
            Mnu_RunOnStartup.Checked = False
        Else
            Mnu_RunOnStartup.Checked = True
        End If
        key.Close()
        ' Scheduled runs can only start after profiles are loaded, since the timer is started
        ' last.
        _WatchDogTime.StartTimer()
        ScreenMode = MainScreenMode.Resting
        ' The legend text matches the badge colours drawn by the tree view for each profile state.
        BoxProfiles.TipToolGroupIcon = "Badges:" & vbCrLf & "         Pink: OK/Disabled" & vbCrLf _
                & "         Blue: OK/Enabled" & vbCrLf & "         Red : Bad/Missing info"

    End Sub
    ''' <summary>
    ''' Opens a blank profile editor, cascaded from the main window by 30 pixels right and 20 pixels
    ''' down for each editor already open. Closing and saving are reported back through the two
    ''' handlers.
    ''' </summary>
    Private Sub AddBackupProfile() Handles ProfileAdd.Click, BackupTreeView.ProfileToAddNew
        Dim BackupProfile As New ProfileConfiguration
        BackupProfile.Left = Me.Left + 140 + (30 * OpenedScreenWindows)
        BackupProfile.Top = Me.Top + 60 + (20 * OpenedScreenWindows)
        OpenedScreenWindows += 1
        AddHandler BackupProfile.CloseConfiguration, AddressOf ConfigurationClosed
        AddHandler BackupProfile.SavedConfiguration, AddressOf ConfigurationSaved
        LogIt("New profile configuration started", LogType.Information)
        ' Show is not modal, so several editors can be open at once.
        BackupProfile.Show()


    End Sub

    ''' <summary>
    ''' The field initializers, including _MainScreenConf, have run before this body, so the
    ''' configured log capacity is available here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Log1.MaxNbrEvents = _MainScreenConf.MaxLogMemory
    End Sub

    ''' <summary>
    ''' Entry point: warns when another instance of the program seems to be running, and starts the
    ''' message loop on the default MainScreen instance unless the user declines.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Dim ReturnMsgBox As MsgBoxResult = MsgBoxResult.Cancel
        Dim DisplayDupProcessWarning As Boolean = False
        Dim RunApplication As Boolean = False

        ' The count includes this process when the program runs under that process name.
        Select Case System.Diagnostics.Process.GetProcessesByName("AutomaticBackup").Length
            Case 0
                DisplayDupProcessWarning = False
            Case 1
                ' A single match that started within the last 5 seconds is taken as this process.
                ' A single match started 12 seconds ago gives 12 > 5, so a warning is shown.
                Dim CheckDate As DateTime = System.Diagnostics.Process.GetProcessesByName("AutomaticBackup")(0).StartTime
                If Math.Abs(DateDiff(DateInterval.Second, Now, CheckDate)) > 5 Then
                    DisplayDupProcessWarning = True
                Else
                    DisplayDupProcessWarning = False
                End If
            ' Two or more matches always mean another instance is running.
            Case Else
                DisplayDupProcessWarning = True
        End Select

        If DisplayDupProcessWarning Then

            ReturnMsgBox = MsgBox("There is another instance of Automatic Backup running in the background. Do you want to proceed?", _
                                  MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Multiple Instances detected")
            If ReturnMsgBox = MsgBoxResult.No Then
                RunApplication = False
            Else
                RunApplication = True
            End If
        Else
            RunApplication = True
        End If


        If RunApplication Then
            Try
                Application.EnableVisualStyles()
                ' Blocks until the main form's message loop ends; ShutDown_Click disposes the form
                ' to get here.
                Application.Run(My.Forms.MainScreen)
                Application.Exit()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            Application.Exit()
        End If

    End Sub


#End Region


#Region "Main Screen Events Rendering"

    ''' <summary>
    ''' Screen state. Setting it changes the icons, and PrepareToRest and PrepareToWork also reset
    ''' or enlarge the layout. Callers set PrepareToRest and then Resting, so cleanup runs before
    ''' the final icons are cleared.
    ''' </summary>
    Private Property ScreenMode() As MainScreenMode
        Get
            Return _ScreenStatus
        End Get
        Set(ByVal value As MainScreenMode)
            _ScreenStatus = value
            SetScreenIcons(value)
            Select Case value
                Case MainScreenMode.PrepareToRest
                    ' Clearing the active profile here means the next LogIt call empties the
                    ' per-run log buffer.
                    ActiveRunningProfile = ""
                    Me.Cursor = Cursors.Default
                    CleanScreenAfterWork()
                Case MainScreenMode.PrepareToWork
                    Me.Cursor = Cursors.WaitCursor
                    PrepareScreenForWork()
            End Select

            ' The log badge can be clicked to acknowledge only while the screen shows something
            ' other than Resting.
            BoxLogFile.EnableBadgeClick = value <> MainScreenMode.Resting
            ' Reads back the value just stored, which gives the main icon a hand cursor whenever
            ' it can be clicked to acknowledge.
            If (ScreenMode = MainScreenMode.Resting) Then
                BackupIcon.Cursor = Cursors.Default
            Else
                BackupIcon.Cursor = Cursors.Hand
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies the visual state for a screen mode. Paused and Resumed also stop or restart the
    ''' watchdog timer and hide the window or restore the panels. Work modes set the main icon and
    ''' the log and schedule badges.
    ''' </summary>
    Private Sub SetScreenIcons(ByVal Status As MainScreenMode)
        Dim DrawIcon As System.Drawing.Bitmap

        Select Case Status
            Case MainScreenMode.Paused
                ' Stopping the watchdog while paused means no scheduled profile runs until Resumed
                ' restarts it.
                _WatchDogTime.StopTimer()
                _StopEveryThing = True
                DrawIcon = CType(Icons16.Images("time.png"), System.Drawing.Bitmap)
                ' The tray icon is built from the bitmap's native icon handle.
                _TaskBarNotify.Icon = System.Drawing.Icon.FromHandle(DrawIcon.GetHicon)
                _TaskBarNotify.ShowNotifyBalloonTip("Automatic Backup has been STOPPED ", "BackUp Information", TaskBarIcon.enumIconType.ICON_WARNING, 4)
                ' The menu check shows the paused state, and Mnu_PauseRestart_Click reads it to
                ' decide which way to toggle.
                Mnu_PauseRestart.Checked = True
                BoxProfiles.BoxExpanded = False
                BoxSchedule.BoxExpanded = False
                PausedBanner1.Visible = True
                PausedBanner2.Visible = True
                Me.Hide()

            Case MainScreenMode.Resumed
                _TaskBarNotify.Icon = Me.Icon
                Mnu_PauseRestart.Checked = False
                BoxProfiles.BoxExpanded = True
                BoxSchedule.BoxExpanded = True
                PausedBanner1.Visible = False
                PausedBanner2.Visible = False
                _TaskBarNotify.ShowNotifyBalloonTip("Automatic Backup has been STARTED sucessfully ", "BackUp Information", TaskBarIcon.enumIconType.ICON_INFO, 4)
                _StopEveryThing = False
                _WatchDogTime.StartTimer()

            ' Resting clears every badge, which is how acknowledged warnings and errors disappear.
            Case MainScreenMode.Resting
                BackupIcon.Image = Nothing
                BoxSchedule.ImageBadgeGroup = Nothing
                BoxLogFile.ImageBadgeGroup = Nothing
            Case MainScreenMode.Working
                BackupIcon.Image = Icons32.Images("working.png")
            Case MainScreenMode.PrepareToWork
                BackupIcon.Image = Icons32.Images("analizing.png")
            Case MainScreenMode.PrepareToRest
                BackupIcon.Image = Icons32.Images("thinking.png")
                BoxSchedule.ImageBadgeGroup = Nothing
            Case MainScreenMode.WorkingFTP
                BackupIcon.Image = Icons32.Images("working.png")
                BoxLogFile.ImageBadgeGroup = Icons16.Images("ftp.png")
                BoxSchedule.ImageBadgeGroup = Icons16.Images("time.png")
            Case MainScreenMode.WorkingSync
                BackupIcon.Image = Icons32.Images("working.png")
                BoxLogFile.ImageBadgeGroup = Icons16.Images("directcopy.png")
                BoxSchedule.ImageBadgeGroup = Icons16.Images("time.png")
            Case MainScreenMode.WorkingZip
                BackupIcon.Image = Icons32.Images("working.png")
                BoxLogFile.ImageBadgeGroup = Icons16.Images("zip.png")
                BoxSchedule.ImageBadgeGroup = Icons16.Images("time.png")

            Case MainScreenMode.Internet
                BackupIcon.Image = Icons32.Images("bell.png")
            Case MainScreenMode.SystemError
                BackupIcon.Image = Icons32.Images("error.png")
                BoxLogFile.ImageBadgeGroup = Icons16.Images("error.png")
            Case MainScreenMode.SystemWarning
                BackupIcon.Image = Icons32.Images("warning.png")
                BoxLogFile.ImageBadgeGroup = Icons16.Images("warning.png")
            Case MainScreenMode.Live_Update
                BackupIcon.Image = Icons32.Images("update.png")
        End Select

    End Sub

    ''' <summary>
    ''' Closing the window only hides it, so the program keeps running in the tray; exiting goes
    ''' through ShutDown_Click.
    ''' </summary>
    Private Sub MainScreen_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Keeps each group box's expanded height tied to the split container, with the log box 30
    ''' pixels taller.
    ''' </summary>
    Private Sub HandleScreenResizeEvent() Handles Me.Resize
        BoxProfiles.MaximizedHeight = SplitContainer.Height
        BoxSchedule.MaximizedHeight = SplitContainer.Height
        BoxLogFile.MaximizedHeight = SplitContainer.Height + 30
    End Sub

    ''' <summary>
    ''' Shows the progress bar and shrinks the lower banner to make room for it. The Run button
    ''' turns into Cancel and stays enabled so a run can be stopped.
    ''' </summary>
    Private Sub PrepareScreenForWork()
        ProgressBar.Visible = True
        ProgressBar.Top = Me.Height - ProgressBar.Height - 38
        ' 63 pixels are taken here against 38 at rest, so the split area is 25 pixels shorter
        ' during work. With a 600 pixel form and a 100 pixel top banner, it is 399 pixels against
        ' 424.
        BannerDown.Height = Me.Height - BannerTop.Height - 63
        SplitContainer.Height = BannerDown.Height - 38
        HandleScreenResizeEvent()

        ' ProfileRun_Click tells Run from Cancel by this text.
        ProfileRun.Text = "Cancel"
        ProfileRun.Enabled = True
        ProgressBar.DisplayFormat = "Wait Folder structure is being analyzed, this could take several seconds..."

    End Sub
    ''' <summary>
    ''' Undoes PrepareScreenForWork: hides and resets the progress bar, restores the resting
    ''' heights, and sets the button back to Run.
    ''' </summary>
    Private Sub CleanScreenAfterWork()
        ProgressBar.Visible = False
        BannerDown.Height = Me.Height - BannerTop.Height - 38
        SplitContainer.Height = BannerDown.Height - 38
        HandleScreenResizeEvent()

        ProfileRun.Text = "Run"
        ActiveRunningProfile = ""
        ProgressBar.Value = 0
        ProgressBar.DisplayFormat = ""
        ' Only a log box taller than 27 pixels is stretched to the new split height plus 30.
        If BoxLogFile.Height > 27 Then BoxLogFile.Height = SplitContainer.Height + 30
    End Sub

    ''' <summary>
    ''' Dragging the slider changes the log level at once and updates the box title.
    ''' </summary>
    Private Sub LogFileDetailLevel_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles LogFileDetailLevel.Scroll
        SetLogLevel(LogFileDetailLevel.Value)
    End Sub

    ''' <summary>
    ''' Puts a title on the log box for levels 1 to 6 and moves the slider to the given value; other
    ''' values leave the title unchanged.
    ''' </summary>
    Private Sub SetLogLevel(ByVal LogValue As Integer)
        Select Case LogValue
            Case 1
                BoxLogFile.Title = "Log File: 1-Errors Only"
            Case 2
                BoxLogFile.Title = "Log File: 2-Warning Only"
            Case 3
                BoxLogFile.Title = "Log File: 3-Information Only"
            Case 4
                BoxLogFile.Title = "Log File: 4-Folders Scanned"
            Case 5
                BoxLogFile.Title = "Log File: 5-Files Scanned"
            Case 6
                BoxLogFile.Title = "Log File: 6-ALL MESSAGES"
        End Select
        LogFileDetailLevel.Value = LogValue

    End Sub

    ''' <summary>
    ''' When the log box expands it is anchored at the bottom too, so it stretches with the form,
    ''' and the log control fills it less 34 pixels; collapsed, it keeps only its top and sides
    ''' anchored.
    ''' </summary>
    Private Sub AdjustLogFileControl(ByVal BoxState As CustomGroupBox.GroupBoxState) Handles BoxLogFile.GroupBoxSizeChanged
        If BoxState = CustomGroupBox.GroupBoxState.Expanded Then
            LogFileDetailLevel.Left = 186
            BoxLogFile.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Log1.Height = BoxLogFile.Height - 34
        Else
            LogFileDetailLevel.Left = 158
            BoxLogFile.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        End If
    End Sub


    ''' <summary>
    ''' A click on the badge asks to return the screen to Resting, clearing warning and error
    ''' badges; it does nothing if already Resting. A click elsewhere on the title asks to clear the
    ''' log lines.
    ''' </summary>
    Private Sub AcknowledgeWarnings(ByVal ItemClicked As CustomGroupBox.TitleControl) Handles BoxLogFile.TitleClicked
        Dim response As MsgBoxResult
        If ItemClicked = CustomGroupBox.TitleControl.GroupBadge Then
            If ScreenMode = MainScreenMode.Resting Then Exit Sub
            response = MsgBox("Do you want to clear the Events Notifications?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Notification Acknoledge")
            If response = MsgBoxResult.Yes Then ScreenMode = MainScreenMode.Resting
        Else
            response = MsgBox("Do you want to clear the Events log messages", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Notification Acknoledge")
            If response = MsgBoxResult.Yes Then Log1.CleanScreen()
        End If
    End Sub

    ''' <summary>
    ''' The main status icon works as a shortcut for acknowledging the badge.
    ''' </summary>
    Private Sub BackupIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackupIcon.Click

        Call AcknowledgeWarnings(CustomGroupBox.TitleControl.GroupBadge)

    End Sub


    ''' <summary>
    ''' Signature used to marshal log messages onto the UI thread with Invoke.
    ''' </summary>
    Public Delegate Sub CrossThreadEventHandler(ByVal Message As String, ByVal ErrorType As LogType)
    ''' <summary>
    ''' Signature used to run a profile on the UI thread from the USB worker.
    ''' </summary>
    Public Delegate Sub CrossThreadRunProfile(ByVal ProfileName As String)

    ''' <summary>
    ''' Single entry for messages from the configuration, watchdog, sync watcher, backup engine and
    ''' restore window. Progress messages set the bar, and all others are logged on the UI thread.
    ''' </summary>
    Private Sub UpdateProgressBarLogMessage(ByVal Message As String, ByVal EventType As LogType) Handles _MainScreenConf.BackupEventAlert, _WatchDogTime.BackupEventAlert, Sync.BackupEventAlert, Backup.BackupEventAlert, Restore.BackupEventAlert

        ' Progress messages carry the percentage as text: "42.7" goes through Int to 42 and
        ' becomes the bar value.
        If EventType = LogType.WorkingBarValue Then
            ProgressBar.Value = CInt(Int(Message))
            ProgressBar.DisplayFormat = "{0}% Working on profile " & ActiveRunningProfile
            Application.DoEvents()
            ' Progress updates return here without being logged or checked for thread.
            Exit Sub
        End If

        ' Messages raised on other threads are re-sent to the UI thread, and Invoke waits until
        ' they are logged.
        If Me.InvokeRequired Then
            Dim ThreadSafeCall As New CrossThreadEventHandler(AddressOf UpdateProgressBarLogMessage)
            Me.Invoke(ThreadSafeCall, New Object() {Message, EventType})
            Exit Sub
        End If

        LogIt(Message, EventType)
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' The watchdog raises a due profile name, or the reserved name "CheckSoftwareUpdate" to ask
    ''' for an update check instead of a run.
    ''' </summary>
    Private Sub ScheduleTimeIsUp(ByVal Profile As String) Handles _WatchDogTime.BackupTimesUp
        If Profile = "CheckSoftwareUpdate" Then
            LiveUpdate()
            Exit Sub
        End If
        ' A blank line separates this run's messages in the log.
        LogIt(" ", LogType.Information)
        RunProfile(Profile)

    End Sub
    ''' <summary>
    ''' Every minute the clock in the title is redrawn in the OS culture's default format and the
    ''' schedule text is rebuilt.
    ''' </summary>
    Private Sub MinuteIsUp() Handles _WatchDogTime.MinuteTimerUp

        Me.Text = "Automatic Backup - Main Screen   |  " & _
                      "Ver: " & ComponentVersion() & _
                      "  Rev." & ComponentVersion(False) & _
                      "       " & GetNowTime.ToString("", New  _
                              System.Globalization.CultureInfo(_SystemOSculture))

        UpdateScheduleLog()
    End Sub
    ''' <summary>
    ''' Run is enabled only for a selected profile that is enabled, and its tooltip names the
    ''' profile.
    ''' </summary>
    Private Sub ProfileClicked(ByVal ProfileSelected As String) Handles BackupTreeView.ProfileClicked
        If Not ProfileSelected = "" Then
            If _BackupProfiles.GetProfile(ProfileSelected)._ProfileEnabled Then
                ProfileRun.Enabled = True
                ToolTip.SetToolTip(ProfileRun, "Run Profile: " & ProfileSelected)
            Else
                ProfileRun.Enabled = False
            End If
        Else
            ProfileRun.Enabled = False
        End If
    End Sub

#End Region

#End Region


    '''''''''''''''''' CORE ACTIONS LOGIC ''''''''''''''''''''''''''''

#Region "Restore/Backup Generic Logic: Run,Add,Edit&Delete profiles Logic"


#Region "Run backup Logic"

    ''' <summary>
    ''' The schedule panel holds text only for enabled, healthy profiles, so an empty panel is taken
    ''' to mean nothing is scheduled.
    ''' </summary>
    Private Sub Mnu_NextBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_NextBackUp.Click
        If Not ScheduleLog.Text.Trim = "" Then
            MsgBox(_BackupProfiles.GetNextScheduledProfiles(CByte(_MainScreenConf.MaxDisplayedSchedule)), MsgBoxStyle.Information)
            LogIt("Next Schedule" & vbCrLf & _BackupProfiles.GetNextScheduledProfiles(CByte(_MainScreenConf.MaxDisplayedSchedule)), LogType.Information)
        Else
            MsgBox("There's no Backup Jobs scheduled at this time", MsgBoxStyle.Information)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Handles runs started from the tree view and from the Run button.
    ''' </summary>
    Private Sub UserExecutedRunProfile(ByVal ProfileToRun As String) Handles BackupTreeView.ProfileToRun
        LogIt(" ", LogType.Information)
        LogIt("Profile manually executed: " & ProfileToRun, LogType.Information)
        RunProfile(ProfileToRun)
    End Sub

    ''' <summary>
    ''' The button's text, set by the screen layout methods, decides between starting a run and
    ''' cancelling one.
    ''' </summary>
    Private Sub ProfileRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileRun.Click
        If ProfileRun.Text = "Run" Then

            UserExecutedRunProfile(BackupTreeView.SelectedProfile)

        Else
            ' Only raises the stop flag of the engine of the last run or restore, if one ran; the
            ' operation ends when the backup code checks it. The click is processed at all only
            ' because the run pumps messages.
            If Backup IsNot Nothing Then Backup.StopBackupProcess = True
            ' The percentage shown is the progress bar value when Cancel was clicked.
            LogIt("Backup operation for " & ActiveRunningProfile & " was cancelled at " & ProgressBar.Value & "%", LogType.Information)
            MsgBox("Backup operation for " & ActiveRunningProfile & " was cancelled at " & ProgressBar.Value & "%", MsgBoxStyle.Exclamation, "Backup operation cancelled")
        End If


    End Sub


    ''' <summary>
    ''' Handles the engine's folder-analysis event: shows the waiting sign while analysis runs. When
    ''' it ends, it shows a run banner and switches to Working. During a USB resync, profiles set to
    ''' sync on plug-in get no banner.
    ''' </summary>
    Private Sub Analyzing(ByVal Status As BackupCore.Exposed.ProcessStatus)
        If Status = BackupCore.Exposed.ProcessStatus.Started Then
            Waiting.Visible = True
            Application.DoEvents()
        Else
            Waiting.Visible = False
            Application.DoEvents()
            If ReSyncWork Then
                ' ActiveRunningProfile is set by RunProfile before the engine starts, so the
                ' lookup finds the profile being run.
                If Not _BackupProfiles.GetProfile(ActiveRunningProfile)._AdvanceOptions.USBautoSyncAndBackupOnPlugIn Then
                    ShowMovingSign2("Profile : " & ActiveRunningProfile, "Running Backup", 5500)
                End If
            Else
                ' Show the message for single profile backup job only
                ShowMovingSign2("Profile : " & ActiveRunningProfile, "Running Backup", 5500)
            End If
            Application.DoEvents()
            ScreenMode = MainScreenMode.Working
        End If

    End Sub


    ''' <summary>
    ''' Runs one profile on the UI thread from start to end. It sets the working state, switches the
    ''' log date format and level to the profile's own, and lets a new engine resync or back up. It
    ''' then writes the profile's activity log and puts everything back.
    ''' </summary>
    Private Sub RunProfile(ByVal ProfileToRun As String)

        ScreenMode = MainScreenMode.PrepareToWork
        ' Marks the profile as working so its state shows it is running until it is set back to
        ' Resting below.
        _BackupProfiles.GetProfile(ProfileToRun)._ProfileTimeStatus = ProfileTimerStatus.Working
        _CurrentDateFormat = _BackupProfiles.GetProfile(ProfileToRun)._NonUIsupported.LogDateFormat

        ' Assigning the WithEvents field hooks this engine's BackupEventAlert and BackupInProgress
        ' events to their handlers; the analyzing event needs AddHandler here.
        Backup = New Exposed(_BackupProfiles.GetProfile(ProfileToRun))
        AddHandler Backup.AnalyzingFileStructure, AddressOf Analyzing
        Application.DoEvents()
        ActiveRunningProfile = ProfileToRun
        ' The user's slider level is saved so the profile's own level applies only for this run.
        Dim logLevelHold As Byte = CByte(LogFileDetailLevel.Value)
        LogFileDetailLevel.Value = Convert.ToByte(_BackupProfiles.GetProfile(ProfileToRun)._NonUIsupported.LogDetailLevel)
        ' Set by the USB path, where the engine syncs both folders instead of running a scheduled
        ' backup.
        If ReSyncWork Then
            Backup.ReSyncSourceAndDestination()
        Else
            Backup.DoBackup()
        End If
        Application.DoEvents()
        ' Must come before PrepareToRest, which clears ActiveRunningProfile and lets the next log
        ' call empty the buffer.
        WriteProfileActivityLog(ActiveRunningProfileLog, ProfileToRun)
        ' Log timestamps go back to the general date format once the run is over.
        _CurrentDateFormat = _MainScreenConf.GeneralDateFormat
        _BackupProfiles.GetProfile(ProfileToRun)._ProfileTimeStatus = ProfileTimerStatus.Resting
        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting
        LogFileDetailLevel.Value = logLevelHold
        BackupTreeView.RefreshTree()
        ' Clears the USB busy flag so a later plug-in is handled again.
        SafetyWndProcWorkAllowed = False
    End Sub


    ''' <summary>
    ''' The tree view sends "new~old". For example, "Work~Home.bak" renames "Home.bak" to
    ''' "Work.bak", since a new name not ending in "bak" gets ".bak" added. The file is renamed
    ''' before the collection, so a failed file rename leaves both unchanged.
    ''' </summary>
    Private Sub RenameBackupProfile(ByVal NewAndOldProfileName As String) Handles BackupTreeView.ProfileToRenamed

        Dim NewProfileName, OldProfileName As String
        OldProfileName = NewAndOldProfileName.Split("~")(1)
        NewProfileName = NewAndOldProfileName.Split("~")(0)
        If Not NewProfileName.ToLower().EndsWith("bak") Then
            NewProfileName = NewProfileName & ".bak"
        End If
        Try
            Rename(Application.StartupPath & "\Backups\" & OldProfileName, _
                    Application.StartupPath & "\Backups\" & NewProfileName)
            _BackupProfiles.Rename(OldProfileName, NewProfileName)
            LogIt("ABS Profile got renamed from: " & OldProfileName & " to:" & _
                  NewProfileName & " Sucessfully", LogType.Information)

        Catch ex As Exception
            MsgBox("Error renaming profile! the old name will be used. Check spell" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            LogIt("Error renaming profile! the old name will be used. Check spell", LogType.Errors)
        End Try

        UpdateScheduleLog()
    End Sub
    ''' <summary>
    ''' Deletes a profile's .bak file and its matching .scn file, then reloads all profiles from
    ''' disk.
    ''' </summary>
    Private Sub DeleteProfile(ByVal ProfileToDelete As String) Handles BackupTreeView.ProfileToDeleted

        ScreenMode = MainScreenMode.PrepareToWork

        File.Delete(Application.StartupPath & "\Backups\" & ProfileToDelete)
        ' Swaps the last four characters for ".scn", so "Home.bak" becomes "Home.scn".
        ProfileToDelete = ProfileToDelete.Substring(0, ProfileToDelete.Length - 4) & ".scn"
        If File.Exists(Application.StartupPath & "\Backups\" & ProfileToDelete) Then
            File.Delete(Application.StartupPath & "\Backups\" & ProfileToDelete)
        End If
        ' Rebuilds the .bak name from the .scn name for the log line.
        LogIt("The File: " & ProfileToDelete.Substring(0, ProfileToDelete.Length - 4) & ".bak was deleted sucessfuly", LogType.Information)
        LoadProfilesInMemory()
        UpdateScheduleLog()

        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting
        ComputeEnableRunButton()
    End Sub
    ''' <summary>
    ''' Opens the editor loaded with an existing profile, cascaded like new editors.
    ''' </summary>
    Private Sub EditProfile(ByVal ProfileName As String) Handles BackupTreeView.ProfileToEdit
        Dim EditBackupProfile As New ProfileConfiguration
        EditBackupProfile.loadProfile(ProfileName)
        EditBackupProfile.Left = Me.Left + 140 + (30 * OpenedScreenWindows)
        EditBackupProfile.Top = Me.Top + 60 + (20 * OpenedScreenWindows)
        OpenedScreenWindows += 1
        AddHandler EditBackupProfile.CloseConfiguration, AddressOf ConfigurationClosed
        AddHandler EditBackupProfile.SavedConfiguration, AddressOf ConfigurationSaved
        EditBackupProfile.Show()
        LogIt(ProfileName & "Backup Profile Opened for edition", LogType.Information)

    End Sub
    ''' <summary>
    ''' Keeps the cascade counter at zero or above even if more closes than opens are reported.
    ''' </summary>
    Private Sub ConfigurationClosed(ByVal Message As String)
        If OpenedScreenWindows > 0 Then OpenedScreenWindows -= 1
        LogIt(Message, LogType.Information)
    End Sub
    ''' <summary>
    ''' A save reloads every profile from disk, so the tree, schedule and sync watches pick up the
    ''' change.
    ''' </summary>
    Private Sub ConfigurationSaved(ByVal Message As String)
        LogIt(Message, LogType.Information)
        LoadProfilesInMemory()
        ComputeEnableRunButton()
    End Sub

    ''' <summary>
    ''' Toggles the profile's enabled flag and saves it. A failed save is logged and shown, and the
    ''' in-memory flag stays toggled. The tree, schedule, sync watches and Run button are then
    ''' refreshed.
    ''' </summary>
    Private Sub EnableDisable(ByVal ProfileName As String) Handles BackupTreeView.ProfileToEnableDisable
        _BackupProfiles.GetProfile(ProfileName)._ProfileEnabled = Not (_BackupProfiles.GetProfile(ProfileName)._ProfileEnabled)
        If Not _BackupProfiles.GetProfile(ProfileName).SaveProfile Then
            LogIt("ABS Failed to Enable profile " & ProfileName, LogType.Folder)
            MsgBox("ABS Failed to Enable profile " & ProfileName & ". Please report this problem", MsgBoxStyle.Critical)
        End If
        BackupTreeView.RefreshTree()
        If _BackupProfiles.GetProfile(ProfileName)._ProfileEnabled Then
            LogIt("Profile " & ProfileName & " is now Enabled", LogType.Information)
        Else
            LogIt("Profile " & ProfileName & " is now Disabled", LogType.Information)
        End If
        UpdateScheduleLog()
        ' Turning a sync profile off removes its folder watches, and turning it on adds them
        ' again.
        ProcessActiveSync(ProfileName)
        ComputeEnableRunButton()

    End Sub

    ''' <summary>
    ''' Explains a profile's health badge. A profile that is not OK and has no time conflict shows
    ''' its reported problem; one with a conflict shows the text after "|" with "time:" removed. A
    ''' conflict text "Other|time:08:30" shows "08:30".
    ''' </summary>
    Private Sub GetProfileHealthError(ByVal ProfileName As String) Handles BackupTreeView.ProfileHealth
        If Not _BackupProfiles.GetProfile(ProfileName)._ProfileOK Then
            If _BackupProfiles.GetProfile(ProfileName)._ProfileTimeConflict = "" Then
                MsgBox("Profile : ' " & _BackupProfiles.GetProfile(ProfileName)._ProfileName & _
                       " ' is corrupted or missing data" & vbCrLf & "Please Check ( " & _
                       _BackupProfiles.GetProfile(ProfileName).GetProfileProblem.ToString & _
                       " ). If the destination is an USB or Lan Shared folder, make sure they are available", _
                       MsgBoxStyle.Exclamation, "Backup Profile have errors, please check")
                LogIt("Profile : ' " & _BackupProfiles.GetProfile(ProfileName)._ProfileName & _
                      " ' is corrupted or missing data" & vbCrLf & "Please Check ( " & _
                      _BackupProfiles.GetProfile(ProfileName).GetProfileProblem.ToString & _
                      " ). If the destination is an USB or Lan Shared folder, make sure they are available", LogType.Warning)
            Else
                MsgBox("Profile : ' " & _BackupProfiles.GetProfile(ProfileName)._ProfileName & _
                       " have a time conlict with " & _
                       _BackupProfiles.GetProfile(ProfileName)._ProfileTimeConflict.Split("|")(1).Replace("time:", ""), _
                       MsgBoxStyle.Exclamation, "Backup Profile have errors, please check")
                LogIt("Profile : ' " & _BackupProfiles.GetProfile(ProfileName)._ProfileName & _
                      " have a time conlict with " & _
                      _BackupProfiles.GetProfile(ProfileName)._ProfileTimeConflict.Split("|")(1).Replace("time:", ""), LogType.Warning)
            End If
        Else
            MsgBox("Profile : ' " & _BackupProfiles.GetProfile(ProfileName)._ProfileName & _
                   " ' is OK" & vbCrLf & " ( " & _
                   _BackupProfiles.GetProfile(ProfileName).GetProfileProblem.ToString & " )", _
                   MsgBoxStyle.Exclamation, "Backup Profile Health Indicator")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds profiles from disk on request from the tree view, showing the working cursor while
    ''' it loads.
    ''' </summary>
    Private Sub ReloadProfiles() Handles BackupTreeView.ReloadProfilesFromDisk
        ScreenMode = MainScreenMode.PrepareToWork
        LogIt("Reloading profiles process initiated...", LogType.Information)
        LoadProfilesInMemory()
        ComputeEnableRunButton()
        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting
    End Sub

#End Region

    ''' <summary>
    ''' Restores a ZIP profile at once through the engine. Other types open the restore window, and
    ''' the copy happens later in HandleOKButtonPressed. The screen returns to Resting either way,
    ''' since the window is not modal.
    ''' </summary>
    Private Sub RestoreBackup(ByVal ProfileName As String) Handles BackupTreeView.ProfileToRestore

        ScreenMode = MainScreenMode.PrepareToWork
        ActiveRunningProfile = ProfileName
        LogIt("Restore operation initiated, Profile: " & ProfileName, LogType.Information)
        If _BackupProfiles.GetProfile(ProfileName)._Schedule.TypeOfBackup = BackUpType.ZIP Then
            ShowMovingSign2("Profile : " & ActiveRunningProfile & vbCrLf & "Copying Files to Source Folder", "Restoring Backup", 5500)
            ScreenMode = MainScreenMode.Working
            LogIt("Unzip backup Initiated..." & ProfileName, LogType.Information)
            ' The new engine is assigned to the WithEvents field, so its alerts reach the log and
            ' Cancel can stop it.
            Backup = New Exposed(_BackupProfiles.GetProfile(ProfileName))
            Backup.RestoreZipBackup()
            Application.DoEvents()
        Else
            LogIt("Restore backup Initiated..." & ProfileName, LogType.Information)
            ShowRestoreUI(ProfileName)
        End If

        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting
    End Sub

    ''' <summary>
    ''' Checks that the backed-up folder exists for non-FTP profiles, then opens the restore window
    ''' next to the main form. Any failure to build the window is logged and shown to the user.
    ''' </summary>
    Private Sub ShowRestoreUI(ByVal ProfileName As String)
        Dim DestinationFolderToCheck = _BackupProfiles.GetProfile(ProfileName)._DestinationFolder
        Dim SourceFolderToCheck = _BackupProfiles.GetProfile(ProfileName)._SourceFolder
        Try
            ' Same path rule as ProcessActiveSync. If this throws, the check is skipped and the
            ' restore window is still attempted. An FTP backup is on its server, where the
            ' restore window looks for it.
            DestinationFolderToCheck = DestinationFolderToCheck & SourceFolderToCheck.Substring(SourceFolderToCheck.LastIndexOfAny("\/".ToCharArray))
            If Directory.Exists(DestinationFolderToCheck) = False And _BackupProfiles.GetProfile(ProfileName)._Schedule.TypeOfBackup <> BackUpType.FTP Then
                Me.Cursor = Cursors.Default
                LogIt("Destination folder does not exist. Check Profile configuration" & ProfileName, LogType.Warning)
                MsgBox("Destination folder does not exist. Check Profile configuration" & ProfileName, MsgBoxStyle.Exclamation, "Restore Error")
                Exit Sub
            End If
        Catch ex As Exception
        End Try


        Try

            ' The window gets the profile and a caption naming the source folder that files are
            ' restored into.
            Restore = New BackupResults.RestoreUI(_BackupProfiles.GetProfile(ProfileName), "To: " & _BackupProfiles.GetProfile(ProfileName)._SourceFolder)

            Restore.SetIcon = Me.Icon
            Restore.SetTitle = "from -> " & ProfileName & "(Destination)"
            Restore.Left = Me.Location.X + 200
            Restore.Top = Me.Location.Y + 50
            Restore.UI.Show()
            Me.Cursor = Cursors.Default
            LogIt("Restore files loaded sucessfully, Profile: " & ProfileName, LogType.Information)
        Catch ex As Exception
            LogIt("ABS failed to display Restore UI. Profile: " & ProfileName & vbCrLf & ex.Message, LogType.Errors)
            MsgBox("Destination folder does not exist. Check Profile configuration" & ProfileName, MsgBoxStyle.Critical, "Restore Error")
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Starts the incremental restore of the files chosen in the restore window. The profile name
    ''' is read before the window is disposed, and the field is cleared so its events stop arriving.
    ''' </summary>
    Private Sub HandleOKButtonPressed(ByVal RestoreList As ArrayList) Handles Restore.OKButtonPressed
        ShowMovingSign2("Profile : " & ActiveRunningProfile & vbCrLf & "Copying Files to Source Folder", "Restoring Backup", 5500)
        ScreenMode = MainScreenMode.Working
        LogIt("Restore operation initiated, Profile: " & Restore.LoadedProfile, LogType.Information)
        Dim ProfileToRestore As String = Restore.LoadedProfile
        Restore.Dispose()
        Restore = Nothing
        Backup = New Exposed(_BackupProfiles.GetProfile(ProfileToRestore))
        ' Runs on the UI thread, so the screen returns to Resting only after the restore call
        ' returns.
        Backup.RestoreIncrementalBackup(RestoreList)
        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting

    End Sub
    ''' <summary>
    ''' Clearing the field detaches its handlers before the screen returns to Resting.
    ''' </summary>
    Private Sub HandleCancelButtonPressed(ByVal ProfileName As String) Handles Restore.CancelButtonPressed
        LogIt("Restore Operation aborted, Profile: " & ProfileName, LogType.Information)
        Restore = Nothing
        ScreenMode = MainScreenMode.PrepareToRest
        ScreenMode = MainScreenMode.Resting
    End Sub
#Region "Run on Windows Startup"
    ''' <summary>
    ''' Clicking or double-clicking the tray icon shows the hidden window again.
    ''' </summary>
    Private Sub Mnu_Restore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_Restore.Click, _TaskBarNotify.Click, _TaskBarNotify.DoubleClick
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Toggles the per-user Run registry value that starts the program with Windows. The value
    ''' holds the executable path, and deleting it does not throw when it is absent.
    ''' </summary>
    Private Sub Mnu_RunOnStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_RunOnStartup.Click
        Mnu_RunOnStartup.Checked = Not Mnu_RunOnStartup.Checked
        ' CreateSubKey opens the existing key for writing, or creates it if missing.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        If Mnu_RunOnStartup.Checked Then
            key.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            key.SetValue("AutomaticBackup", Application.ExecutablePath)
            LogIt("Automatic Backup has been set to start automatically when windows STARTS", LogType.Information)
        Else
            key.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            key.DeleteValue("AutomaticBackup", False)
            LogIt("Automatic Backup has been set to start on user demand ONLY", LogType.Information)
        End If
        key.Close()
    End Sub
#End Region

#Region " Pause & Restart"

    ''' <summary>
    ''' The three skip items only show a not-ready notice.
    ''' </summary>
    Private Sub Mnu_Skip3Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_SkipNext.Click, Mnu_Skip2Next.Click, Mnu_Skip3Next.Click
        ShowMovingSign("If you want this write me @ support@backup.example", "Feature not ready yet!", 6000)
    End Sub

    ''' <summary>
    ''' The check mark is True while paused, set by SetScreenIcons, so a click on a checked item
    ''' resumes and a click on an unchecked one pauses.
    ''' </summary>
    Private Sub Mnu_PauseRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_PauseRestart.Click
        If Mnu_PauseRestart.Checked Then
            ScreenMode = MainScreenMode.Resumed
            LogIt("Automatic Backup has been RESUMED", LogType.Information)

        Else
            ScreenMode = MainScreenMode.Paused
            LogIt("Automatic Backup has been PAUSED", LogType.Information)
        End If
    End Sub
#End Region


#Region "Menu Bar Clicking Events"

    Private Sub Mnu_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Update.Click, UpdateButton.Click
        Try
            LogIt("Live Update process Started", LogType.Information)
            ' The update program gets the update source and the install folder, quoted as it may
            ' hold spaces.
            System.Diagnostics.Process.Start("LiveUpdate.exe", _MainScreenConf.InternetUpdate & " """ & Application.StartupPath & """")
        Catch ex As Exception
            ' Failures to start the update program, such as a missing file, are logged as errors
            ' and shown.
            LogIt("ABS failed to lauch LiveUpdate.exe." & ex.Message, LogType.Errors)
            MsgBox("ABS failed to lauch LiveUpdate.exe." & ex.Message, MsgBoxStyle.Critical, "Error Launching update")

        End Try
    End Sub
    ''' <summary>
    ''' Opens the configured feed page in a new borderless tool window filled by a browser control;
    ''' the page loads in the background after Show.
    ''' </summary>
    Private Sub RSSfeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RSSfeed.Click
        LogIt(GetNowTime() & " RSS feed screen is gathering information", LogType.Information)
        Dim childFormLoader As New Form()
        Dim webBrowserToLoadRSS As New WebBrowser()

        webBrowserToLoadRSS.Dock = DockStyle.Fill
        webBrowserToLoadRSS.Location = New Point(0, 0)
        webBrowserToLoadRSS.MinimumSize = New Size(20, 20)
        webBrowserToLoadRSS.Name = "WebBrowser1"
        webBrowserToLoadRSS.ScrollBarsEnabled = False
        webBrowserToLoadRSS.Size = New Size(710, 510)
        webBrowserToLoadRSS.TabIndex = 0
        ' UriKind.Absolute makes a relative or malformed configured address throw here.
        webBrowserToLoadRSS.Url = New System.Uri(_MainScreenConf.RssInternetWebSite, System.UriKind.Absolute)


        With childFormLoader
            .Text = "LOADING...   " & _MainScreenConf.RssInternetWebSite & "   please wait!!!"
            .Width = 790
            .Height = 590

            .Controls.Add(webBrowserToLoadRSS)
            .AutoSize = True
            .AutoScroll = False
            .VerticalScroll.Visible = False
            .HorizontalScroll.Visible = False
            .FormBorderStyle = FormBorderStyle.FixedToolWindow
            .StartPosition = FormStartPosition.CenterScreen
        End With
        childFormLoader.Show()
        LogIt(GetNowTime() & " Screen is constructed. The information may delayed based on internet speed", LogType.Information)
    End Sub
    Private Sub Mnu_ReleaseNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_ReleaseNotes.Click
        Try
            ' A missing or unopenable notes file is logged as a warning instead of shown as an
            ' error.
            ProfilesManagement.Desktop.Open(Application.StartupPath & "\ReleaseNotes.txt")
        Catch ex As Exception
            LogIt("Release notes file missing!", LogType.Warning) ' have warning icon
        End Try
    End Sub

    Private Sub Mnu_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_About.Click
        ProfilesManagement.Desktop.Open(_MainScreenConf.InternetWebSite)
    End Sub
    Private Sub Mnu_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_Help.Click
        ProfilesManagement.Desktop.Open(_MainScreenConf.InternetHelp)
    End Sub

#End Region

#Region "Hard Drive space anlysis"

    ''' <summary>
    ''' Shows the work icon without changing the layout, fills in the drive report, then returns to
    ''' Resting.
    ''' </summary>
    Private Sub RefreshHDinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshHDinfo.Click
        ' Calling SetScreenIcons directly changes only the icon and skips the layout change that
        ' setting ScreenMode to PrepareToWork would bring.
        SetScreenIcons(MainScreenMode.PrepareToWork)
        Me.Cursor = Cursors.WaitCursor
        HDanalysis.Text = "Calculating free space in drives"
        Application.DoEvents()
        GetSpaceInDrives()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
        ScreenMode = MainScreenMode.Resting
    End Sub
#End Region

    ''' <summary>
    ''' Each .ex_ file replaces the matching .exe: "LiveUpdate.ex_" deletes "LiveUpdate.exe" and is
    ''' renamed to "LiveUpdate.exe". Deleting a missing file does not throw.
    ''' </summary>
    Private Sub LastUpdateFixFileNames()
        ' Becomes True after the first rename, so the success message appears at most once per
        ' start.
        Dim Updated As Boolean = False
        For Each foundfile As String In Directory.GetFiles(Application.StartupPath)
            Dim extension As String = Path.GetExtension(foundfile).ToLower()
            If extension = ".ex_" Then
                'In case ther is a newer version we kill it before we rename it!
                File.Delete(foundfile.Replace(Path.GetExtension(foundfile), ".exe"))

                ' The .ex_ file takes the .exe name after the old one is gone, since Rename fails
                ' if the target exists.
                Rename(foundfile, foundfile.Replace(Path.GetExtension(foundfile), ".exe"))
                Updated = True
            End If
            Application.DoEvents()
        Next
        ' Nothing is shown when no .ex_ file was found, which is the usual start.
        If Updated Then

            MsgBox("Congratulations! ABS was updated sucessfully to version " & _MainScreenConf.Ver, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Update process completed")
            LogIt("Congratulations! ABS was updated sucessfully to version " & _MainScreenConf.Ver, LogType.Information)
        End If
    End Sub


#Region "close screen"
    ''' <summary>
    ''' Real exit path, since closing the window only hides it.
    ''' </summary>
    Private Sub ShutDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutDown.Click, Mnu_Exit.Click
        ' Hiding the tray icon first stops it from staying in the notification area after exit.
        _TaskBarNotify.Visible = False

        ' Disposing the main form ends the Application.Run loop in Main, which then calls
        ' Application.Exit.
        Dispose()
    End Sub

#End Region


End Class

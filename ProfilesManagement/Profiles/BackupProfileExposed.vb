' Holds one backup profile's settings in public fields and moves them between memory and an INI
' file under the Backups folder beside the application, using Nini's IniConfigSource. Loading
' reads the plain keys first, then parses the pipe-joined schedule and FTP strings into objects,
' and finally runs the health checks that decide _ProfileOK. Saving writes the same keys back in
' the same field order, so the reader can split them by position. A companion .scn file with the
' profile's base name is read line by line to compare the recorded destination and drive serial
' with the current ones. Health answers combine the schedule's own check with file-system checks
' on the source, destination and ZIP name.
Imports System.IO
Imports Nini.Config
Imports System.Security.Cryptography

Namespace Profiles
Public Class BackupProfileExposed
    Private Enum ScanSections As Integer
        Source = 1
        Destination = 2
        SerialNumber = 5
    End Enum
    'When loading an existing profile from disk, it holds his name
    Public _ProfileName As String
    ' public since Ui is reading it
    Public _ZIPtargetFile As String

#Region "All Constructors And Events"
    Public Sub New(ByVal ProfileName As String)
        Dim Result As Boolean = False
        ' ReadProfileFile returns False on any exception, and fields it set before the failure
        ' keep their new values.
        Result = ReadProfileFile(ProfileName)
        ' The profile counts as OK only if the file was read and its health is exactly Good. A
        ' date-time conflict therefore also clears _ProfileOK, even if ReadProfileFile had set it.
        ' A file that was not read may have left no schedule, so its health is not asked.
        If Result AndAlso Me.GetProfileProblem = Enumerations.ProfileHealth.Good Then
            Me._ProfileOK = True
        Else
            Me._ProfileOK = False
        End If
    End Sub
    ''' <summary>
    ''' Works out the culture's date order by parsing "01-02-03". If the month comes out as 1, month
    ''' comes first and M/d/yyyy is used; any other month picks d/M/yyyy. Only this constructor sets
    ''' _SystemDateFormat, and it loads no file.
    ''' </summary>
    Public Sub New()
        If DateAndTime.Month(CDate("01-02-03")) = 1 Then
            _SystemDateFormat = ("M/d/yyyy")
        Else
            _SystemDateFormat = ("d/M/yyyy")
        End If

    End Sub
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As Enumerations.LogType)

    Public _SourceFolder As String = ""
    Public _DestinationFolder As String = ""
    Public _ProfileEnabled As Boolean = False
    Public _AdvanceOptions As New AdvanceOptions
    Public _NonUIsupported As New NonGuiSupportedOptions
    ''' <summary>
    ''' Stays Nothing until ReadProfileFile or a caller assigns it, and the health and timer
    ''' properties dereference it, so they need a loaded or filled-in schedule.
    ''' </summary>
    Public _Schedule As BackupProfileSchedule
    Public _FTPdata As Enumerations.FTPdetails
    Public _ProfileOK As Boolean = False
    ''' <summary>
    ''' Empty means no conflict. Any other text makes GetProfileProblem report
    ''' ProfileDateTimeConflict, even when schedule and paths are Good.
    ''' </summary>
    Public _ProfileTimeConflict As String = ""
    Public _ProfileTimeStatus As Enumerations.ProfileTimerStatus

    Public ReadOnly Property IsProfileEnabled() As Boolean
        Get
            Return Me._ProfileEnabled
        End Get
    End Property
    ''' <summary>
    ''' Once the schedule time has passed, MarkedToWork wins over the stored status. Otherwise the
    ''' stored status is returned. If the stored status is itself MarkedToWork, the getter ends
    ''' without a Return, and VB then yields the enum's default value.
    ''' </summary>
    Public ReadOnly Property GetProfileTimerStatus As Enumerations.ProfileTimerStatus
        Get
            If _Schedule.IsTimePassed = True Then
                Return Enumerations.ProfileTimerStatus.MarkedToWork
            Else

                If Me._ProfileTimeStatus <> Enumerations.ProfileTimerStatus.MarkedToWork Then
                    Return Me._ProfileTimeStatus
                End If

            End If

        End Get
    End Property
    ''' <summary>
    ''' The non-short-circuit And runs both checks every time, and GetProfileFilePathHealth touches
    ''' the file system.
    ''' </summary>
    Public ReadOnly Property IsProfileHealthy() As Boolean
        Get
            ' Health codes up to Good count as healthy. Codes from Bad up are problems.
            If Me.GetProfileFilePathHealth <= Enumerations.ProfileHealth.Good And Me._Schedule.IsScheduleHealthy <= Enumerations.ProfileHealth.Good Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' Schedule problems take priority over path problems. For example, a schedule coded Bad
    ''' together with a missing destination returns the schedule's code. The time-conflict text is
    ''' only consulted when both parts are exactly Good.
    ''' </summary>
    Public ReadOnly Property GetProfileProblem() As Enumerations.ProfileHealth
        Get
            If Me._Schedule.IsScheduleHealthy = Enumerations.ProfileHealth.Good And Me.GetProfileFilePathHealth = Enumerations.ProfileHealth.Good Then
                If Me._ProfileTimeConflict = "" Then
                    Return Enumerations.ProfileHealth.Good
                Else
                    Return Enumerations.ProfileHealth.ProfileDateTimeConflict
                End If

            Else
                If Me._Schedule.IsScheduleHealthy >= Enumerations.ProfileHealth.Bad Then

                    Return Me._Schedule.IsScheduleHealthy

                Else
                    Dim Temp As Enumerations.ProfileHealth = Me.GetProfileFilePathHealth

                    If Temp >= Enumerations.ProfileHealth.Bad Then

                        Return Temp

                    Else
                        ' Neither part is Good, yet neither code is Bad or more, so there is no
                        ' specific problem to report.
                        Return Enumerations.ProfileHealth.FailToLoadOrComputeProfile
                    End If

                End If
            End If

        End Get
    End Property
#End Region


#Region "Profile read write and backup engine"
    ''' <summary>
    ''' The property has no declared type, so it returns the Boolean from SaveProfileToDisk as
    ''' Object. Reading it writes the file for _ProfileName.
    ''' </summary>
    Public ReadOnly Property SaveProfile()
        Get
            Return SaveProfileToDisk(_ProfileName)
        End Get
    End Property
    ''' <summary>
    ''' Reading this property reloads every field from the named file. It can set _ProfileOK to True
    ''' but never clears it.
    ''' </summary>
    Public ReadOnly Property ReadProfile(ByVal ProfileName As String) As Boolean
        Get
            Return ReadProfileFile(ProfileName)
        End Get
    End Property
    ''' <summary>
    ''' A missing .scn file or a bad line gives "". That differs from any non-empty destination, so
    ''' "" is returned; with an empty _DestinationFolder the result is "no".
    ''' </summary>
    Public Function DetinationPathChanged() As String
        'Had to check if the destination location has changed
        Dim Temp As String = GetLineFromScan(ScanSections.Destination)
        If Temp = _DestinationFolder Then Return "no"
        Return Temp
    End Function
    ''' <summary>
    ''' An empty stored serial or an empty scan result counts as the same drive, so a profile with
    ''' no .scn file passes. Otherwise the scan serial is compared with the first pipe-separated
    ''' field of GetDriveSerial, trimmed.
    ''' </summary>
    Public Function AreWeWorkingWithTheLastUsedDrive() As Boolean

        Dim Temp As String = GetLineFromScan(ScanSections.SerialNumber)
        If _NonUIsupported.DriveSerialNumber = "" Or Temp = "" Then Return True

        If Temp = _NonUIsupported.GetDriveSerial.Split("|")(0).Trim() Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Private Area"


    ''' <summary>
    ''' Fields are address|port|user|password, the order SaveProfileToDisk joins them in. With fewer
    ''' than four fields the indexing throws, and ReadProfileFile turns that into a False result.
    ''' </summary>
    Private Function GetFtpDetails(ByVal FTP_String As String) As Enumerations.FTPdetails
        Dim Temp As New Enumerations.FTPdetails
        Temp.FTPaddress = FTP_String.Split("|")(0)
        Temp.FTPport = FTP_String.Split("|")(1)
        Temp.FTPuser = FTP_String.Split("|")(2)
        Temp.FTPpassword = FTP_String.Split("|")(3)
        Return Temp
    End Function


    ''' <summary>
    ''' Each later check overwrites Result, so only one code comes back, with precedence
    ''' destination, then source, then ZIP name. For example, a ZIP name with an invalid character
    ''' plus a missing source gives SourceMissing. Directory.Exists is False for an empty path, so
    ''' blank folders count as missing.
    ''' </summary>
    Private Function GetProfileFilePathHealth() As Enumerations.ProfileHealth
        Dim invalids As Char() = Path.GetInvalidFileNameChars()
        Dim Result As Enumerations.ProfileHealth = Enumerations.ProfileHealth.Good
        Dim Temp As String

        If Me._Schedule.TypeOfBackup = Enumerations.BackUpType.ZIP Then
            Temp = Me._ZIPtargetFile
            If Temp.IndexOfAny(invalids) > -1 Then Result = Enumerations.ProfileHealth.ZIPMissingOrIncorrect
        End If
        If IO.Directory.Exists(Me._SourceFolder) = False Then Result = Enumerations.ProfileHealth.SourceMissing
        If IO.Directory.Exists(Me._DestinationFolder) = False Then Result = Enumerations.ProfileHealth.DestinationMissing
        Return Result
    End Function

    ''' <summary>
    ''' The .bak extension is added when absent, compared case-insensitively, so "Docs" and
    ''' "Docs.BAK" both work. Any exception while writing makes the result False.
    ''' </summary>
    Private Function SaveProfileToDisk(ByVal ProfileName As String) As Boolean
        Try
            'Check if file extension is present or not
            If Path.GetExtension(ProfileName).ToLower <> ".bak" Then ProfileName = ProfileName & ".bak"

            ' Dispose closes the stream File.Create returns, so the new empty file is not held
            ' open when IniConfigSource loads it.
            If File.Exists(_ApplicationStartupPath & "\Backups\" & ProfileName) = False Then File.Create(_ApplicationStartupPath & "\Backups\" & ProfileName).Dispose()


            ' The source loads the existing file, so keys this method does not write survive the
            ' save.
            Dim source As IniConfigSource = New IniConfigSource(_ApplicationStartupPath & "\Backups\" & ProfileName)
            Try
                source.AddConfig("BackUp Details")
            Catch ex As Exception
                'config already added
            End Try
            Try
                source.AddConfig("Advance Options")
            Catch ex As Exception
                'config already added
            End Try
            Try
                source.AddConfig("NonUI Supported")
            Catch ex As Exception
                'config already added
            End Try


            source.Configs("BackUp Details").Set("SourceFolder", Me._SourceFolder.ToString)
            source.Configs("BackUp Details").Set("DestinationFolder", Me._DestinationFolder.ToString)
            source.Configs("BackUp Details").Set("ZipFileName", Me._ZIPtargetFile.ToString)
            ' Six pipe fields in the order type|frequency|time|day|repetitions|month. GetSchedule
            ' reads them back by index, and the enums are stored by name for Enum.Parse.
            source.Configs("BackUp Details").Set("ScheduleBackUp", _
                                                 Me._Schedule.TypeOfBackup.ToString & "|" & _
                                                 Me._Schedule.Frequency.ToString & "|" & _
                                                 Me._Schedule.Time & "|" & _
                                                 Me._Schedule.DayOfTheWeek.ToString & "|" & _
                                                 Me._Schedule.Repetitions.ToString & "|" & _
                                                 Me._Schedule.MonthName.ToString)

            source.Configs("BackUp Details").Set("FTPlogIN", _
                                                 Me._FTPdata.FTPaddress.ToString & "|" & _
                                                 Me._FTPdata.FTPport.ToString & "|" & _
                                                 Me._FTPdata.FTPuser.ToString & "|" & _
                                                 Me._FTPdata.FTPpassword.ToString)

            ' Boolean.ToString gives "True" or "False", which CBool reads back on load.
            source.Configs("BackUp Details").Set("BackUpEnabled", Me._ProfileEnabled.ToString)


            source.Configs("Advance Options").Set("OverWriteNewest", Me._AdvanceOptions.OverWriteNewest.ToString)
            source.Configs("Advance Options").Set("AutomaticGetNewFiles", _AdvanceOptions.AutomaticGetNewFiles.ToString)
            source.Configs("Advance Options").Set("DeleteFilesAtDestination", Me._AdvanceOptions.DeleteFilesFromDestination.ToString)
            source.Configs("Advance Options").Set("DeleteFoldersAtDestination", Me._AdvanceOptions.DeleteFoldersFromDestination.ToString)
            source.Configs("Advance Options").Set("EncriptionEnabled", Me._AdvanceOptions.EncriptionEnabled.ToString)
            source.Configs("Advance Options").Set("TimeMachineEnabled", Me._AdvanceOptions.TimeMachineEnabled.ToString)
            source.Configs("Advance Options").Set("TimeMachineVersions", Me._AdvanceOptions.TimeMachineVersions.ToString)
            source.Configs("Advance Options").Set("BackupFilters", Me._AdvanceOptions.GetAllFilterInOneLineString().ToString)
            source.Configs("Advance Options").Set("IncludeEverythingInsideTheList", Me._AdvanceOptions.IncludeEverythingInsideTheList.ToString)
            source.Configs("Advance Options").Set("USBautoSyncAndBackupOnPlugIn", Me._AdvanceOptions.USBautoSyncAndBackupOnPlugIn.ToString)
            ' Enum.Parse on load accepts either an enum name or a numeric string, so both forms
            ' this ToString could produce read back.
            source.Configs("Advance Options").Set("BackupMode", Me._AdvanceOptions.BackUpMode.ToString)
            source.Configs("NonUI Supported").Set("EncriptionExtension", Me._NonUIsupported.EncriptionExtension.ToString)
            source.Configs("NonUI Supported").Set("EncriptionPasswordKey", Me._NonUIsupported.EncriptionPasswordKey.ToString)

            source.Configs("NonUI Supported").Set("LiveSyncIncludeSubdirectories", Me._NonUIsupported.LiveSyncIncludeSubdirectories.ToString)
            source.Configs("NonUI Supported").Set("LiveSyncOneFilter", Me._NonUIsupported.LiveSyncOneFilter.ToString)

            source.Configs("NonUI Supported").Set("LogDateFormat", Me._NonUIsupported.LogDateFormat.ToString)
            source.Configs("NonUI Supported").Set("LogOverWriteDetailLevel", Me._NonUIsupported.LogDetailLevel.ToString)
            source.Configs("NonUI Supported").Set("CPUsleepTimeMilSec", Me._NonUIsupported.CPUsleepTimeMilSec.ToString)
            source.Configs("NonUI Supported").Set("SyncFolderTimeDifferenceOffset", Me._NonUIsupported.SyncFolderTimeDifferenceOffset.ToString)


            ' AreWeWorkingWithTheLastUsedDrive skips the drive comparison while this value is
            ' empty.
            source.Configs("NonUI Supported").Set("DiskUniqueNumberIdentifier", Me._NonUIsupported.DriveSerialNumber.ToString)

            ' Save writes back to the same path the source was opened from.
            source.Save()


        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' The name is used as given, with no .bak added, and stored in _ProfileName for later saves
    ''' and .scn lookups. A missing "BackUp Details" section or a bad BackUpEnabled value fails the
    ''' whole read, because those reads sit outside the inner Try.
    ''' </summary>
    Private Function ReadProfileFile(ByVal ProfileName As String) As Boolean
        Try
            Dim ConfigSource As IniConfigSource = New IniConfigSource(_ApplicationStartupPath & "\Backups\" & ProfileName)
            Dim Schedule As String = ""
            Dim FTPdetails As String = ""

            Me._ProfileName = ProfileName
            'Source
            Me._SourceFolder = ConfigSource.Configs("BackUp Details").Get("SourceFolder")
            'Destination
            Me._DestinationFolder = ConfigSource.Configs("BackUp Details").Get("DestinationFolder")

            ' The drive letter is the text before the first backslash: "E:\Backups\Docs" gives
            ' "E:", while a path starting with "\\" gives "".
            Me._NonUIsupported.DriveProperties.DriveLetter = Me._DestinationFolder.Split("\")(0)

            'ZIP destination
            Me._ZIPtargetFile = ConfigSource.Configs("BackUp Details").Get("ZipFileName")

            'Backup status
            Me._ProfileEnabled = CBool(ConfigSource.Configs("BackUp Details").Get("BackUpEnabled"))

            'AdvanceOptions
            Try
                Me._AdvanceOptions.OverWriteNewest = CBool(ConfigSource.Configs("Advance Options").Get("OverWriteNewest"))
                Me._AdvanceOptions.AutomaticGetNewFiles = CBool(ConfigSource.Configs("Advance Options").Get("AutomaticGetNewFiles"))
                Me._AdvanceOptions.DeleteFilesFromDestination = CBool(ConfigSource.Configs("Advance Options").Get("DeleteFilesAtDestination"))
                Me._AdvanceOptions.DeleteFoldersFromDestination = CBool(ConfigSource.Configs("Advance Options").Get("DeleteFoldersAtDestination"))
                Me._AdvanceOptions.EncriptionEnabled = CBool(ConfigSource.Configs("Advance Options").Get("EncriptionEnabled"))
                Me._AdvanceOptions.TimeMachineEnabled = CBool(ConfigSource.Configs("Advance Options").Get("TimeMachineEnabled"))
                ' CByte only takes 0 to 255. A larger value throws, and the inner Catch then
                ' leaves every option after it unread, keeping the earlier values.
                Me._AdvanceOptions.TimeMachineVersions = CByte(ConfigSource.Configs("Advance Options").Get("TimeMachineVersions"))
                Me._AdvanceOptions.USBautoSyncAndBackupOnPlugIn = CBool(ConfigSource.Configs("Advance Options").Get("USBautoSyncAndBackupOnPlugIn"))
                Me._AdvanceOptions.LoadFilters(ConfigSource.Configs("Advance Options").Get("BackupFilters"))
                Me._AdvanceOptions.IncludeEverythingInsideTheList = CBool(ConfigSource.Configs("Advance Options").Get("IncludeEverythingInsideTheList"))
                Me._AdvanceOptions.BackUpMode = CInt([Enum].Parse(GetType(Enumerations.BackUpMode), ConfigSource.Configs("Advance Options").Get("BackupMode")))

                'NonUIspport
                Me._NonUIsupported.EncriptionExtension = ConfigSource.Configs("NonUI Supported").Get("EncriptionExtension")
                Me._NonUIsupported.EncriptionPasswordKey = ConfigSource.Configs("NonUI Supported").Get("EncriptionPasswordKey")

                'Live Sync one filter
                Me._NonUIsupported.LiveSyncIncludeSubdirectories = CBool(ConfigSource.Configs("NonUI Supported").Get("LiveSyncIncludeSubdirectories"))
                Me._NonUIsupported.LiveSyncOneFilter = ConfigSource.Configs("NonUI Supported").Get("LiveSyncOneFilter")

                'Logging formatting options
                Me._NonUIsupported.LogDateFormat = ConfigSource.Configs("NonUI Supported").Get("LogDateFormat")
                Me._NonUIsupported.LogDetailLevel = CInt(ConfigSource.Configs("NonUI Supported").Get("LogOverWriteDetailLevel"))
                Me._NonUIsupported.CPUsleepTimeMilSec = Int(ConfigSource.Configs("NonUI Supported").Get("CPUsleepTimeMilSec"))
                Me._NonUIsupported.SyncFolderTimeDifferenceOffset = Convert.ToDouble(ConfigSource.Configs("NonUI Supported").Get("SyncFolderTimeDifferenceOffset"))

                Me._NonUIsupported.DriveSerialNumber = ConfigSource.Configs("NonUI Supported").Get("DiskUniqueNumberIdentifier")
            Catch ex As Exception
                'If Crypto is added, it cant read previous bak files
            End Try

            'Get Schedule & FTP data
            Schedule = ConfigSource.Configs("BackUp Details").Get("ScheduleBackUp")
            ' A missing key yields Nothing, and splitting it in GetSchedule or GetFtpDetails
            ' throws. The read then returns False, and _Schedule keeps its earlier value.
            FTPdetails = ConfigSource.Configs("BackUp Details").Get("FTPlogIN")

            'process it
            Me._Schedule = GetSchedule(Schedule)
            Me._FTPdata = GetFtpDetails(FTPdetails)

            ' The countdown is computed only for a healthy profile. An unhealthy one leaves
            ' _ProfileOK untouched, so the named constructor decides it again from
            ' GetProfileProblem.
            If Me.IsProfileHealthy Then
                Me._Schedule.GetProfileCountDown()
                Me._ProfileOK = True
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Empty enum fields leave the new schedule's defaults in place. Time and Repetitions are
    ''' copied even when empty. Fewer than six fields throws, which the caller catches.
    ''' </summary>
    Private Function GetSchedule(ByVal Schedule_String As String) As BackupProfileSchedule
        Dim Result As New BackupProfileSchedule

        If Schedule_String.Split("|")(0) <> "" Then
            Result.TypeOfBackup = CInt([Enum].Parse(GetType(Enumerations.BackUpType), Schedule_String.Split("|")(0)))
        End If
        If Schedule_String.Split("|")(1) <> "" Then
            Result.Frequency = CInt([Enum].Parse(GetType(Enumerations.BackUpFrequency), Schedule_String.Split("|")(1)))
        End If
        Result.Time = Schedule_String.Split("|")(2)
        ' A time with three colon parts is rebuilt with a space before the third, so "10:30:PM"
        ' becomes "10:30 PM". Two-part times are kept as they are.
        If Result.Time.Split(":").Length > 2 Then Result.Time = Result.Time.Split(":")(0) & ":" & Result.Time.Split(":")(1) & " " & Result.Time.Split(":")(2)
        If Schedule_String.Split("|")(3) <> "" Then
            Result.DayOfTheWeek = CInt([Enum].Parse(GetType(Enumerations.Days), Schedule_String.Split("|")(3)))
        End If
        Result.Repetitions = Schedule_String.Split("|")(4)
        If Schedule_String.Split("|")(5) <> "" Then
            Result.MonthName = CInt([Enum].Parse(GetType(Enumerations.Months), Schedule_String.Split("|")(5)))
        End If

        Return Result
    End Function


    Private Function GetLineFromScan(ByVal Section As ScanSections) As String
        Dim FN As Integer = 0
        Try
            Dim ProfileNameNoExt As String = Path.GetFileNameWithoutExtension(_ProfileName)
            ProfileNameNoExt = ProfileNameNoExt & ".scn"
            FN = FreeFile()
            FileOpen(FN, _ApplicationStartupPath & "\Backups\" & ProfileNameNoExt, OpenMode.Input, OpenAccess.Read)
            Dim linestr As String = ""
            For fi As Integer = 1 To Section
                linestr = LineInput(FN)
            Next

            If Section = ScanSections.SerialNumber Then
                Dim Result As String = linestr.ToString.Split("=")(1).Split("|")(0).Trim
                FileClose(FN)
                Return Result
            End If

            FileClose(FN)
            Dim ResultString As String = linestr.ToString.Split("=")(1).Trim

            Return ResultString
        Catch ex As Exception
            ' FreeFile never returns 0, so FN above 0 means a handle was taken and must be closed.
            ' A missing file, too few lines or a line without "=" all end here with "".
            If FN > 0 Then FileClose(FN)
            Return ""
        End Try


    End Function
#End Region


End Class
End Namespace

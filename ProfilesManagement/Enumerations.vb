''' <summary>
''' This contains all the enum for the whole program.
''' </summary>
Public Class Enumerations
    ''' <summary>
    ''' A new instance counts as a plain file to back up, since DoBackup starts True and Directory
    ''' starts False. FileDate stays DateTime.MinValue until it is set.
    ''' </summary>
    Public Class BackupFileElements
        ''' <summary>
        ''' Contains the name of the File without Path
        ''' </summary>
        Public TrueFileName As String = ""

        ''' <summary>
        ''' Contains name of the file and its backup prefix.
        ''' </summary>
        Public BackUpFileName As String = ""

        ''' <summary>
        ''' Has the Date of last modification of the file
        ''' </summary>
        Public FileDate As DateTime

        ''' <summary>
        ''' False if the file must not be backed up, otherwise must be  True
        ''' </summary>
        Public DoBackup As Boolean = True

        ''' <summary>
        ''' Checks if the file is a dirctory than "Must be True". If is just a normal file than is false.
        ''' </summary>
        Public Directory As Boolean = False
    End Class

    ''' <summary>
    ''' The port is kept as text, not a number, so a value that is not numeric is not rejected here.
    ''' The default "21" is the standard FTP control port.
    ''' </summary>
    Public Class FTPdetails

        ''' <summary>
        ''' The Address of the FTP server.
        ''' </summary>
        Public FTPaddress As String = ""
        ''' <summary>
        ''' Contains the port number what is used foe to connect to any FTP server.
        ''' </summary>
        Public FTPport As String = "21"
        ''' <summary>
        ''' The user name for the FTP server.
        ''' </summary>
        Public FTPuser As String = ""
        ''' <summary>
        ''' The Password for the FTP server.
        ''' </summary>
        Public FTPpassword As String = ""
    End Class

    ''' <summary>
    ''' What Type of profile do we have.
    ''' </summary>
    Public Enum ProfileTimerStatus
        ''' <summary>
        ''' The Profile has no Timer associated.
        ''' </summary>
        Resting = 1
        ''' <summary>
        ''' The Profile is marked to be worked but waiting for the first slot
        ''' </summary>
        MarkedToWork = 2
        ''' <summary>
        ''' The profile is recently paused or the parent has got paused.
        ''' </summary>
        Pasued = 3
        ''' <summary>
        ''' The profile is working or about to work.
        ''' </summary>
        Working = 4
    End Enum

    ''' <summary>
    ''' What Type of backup do we have.
    ''' </summary>
    Public Enum BackUpType
        ''' <summary>
        ''' The source directory is copied in the destination location
        ''' </summary>
        DirectCopy = 1
        ''' <summary>
        ''' The source directory is copied in the destination location and zipped.
        ''' </summary>
        ZIP = 2
        FTP = 3
        ''' <summary>
        ''' The source directory and destination directory are synchronized
        ''' </summary>
        SyncBothWays = 4
        ''' <summary>
        ''' Profile can't be added or edited from the user it must be set by the soft
        ''' The source directory and destination directory are synchronized
        ''' </summary>
        SyncOnlySource = 5
        ''' <summary>
        ''' Profile can't be added or edited from the user it must be set by the soft
        ''' The source directory and destination directory are synchronized
        ''' </summary>
        SyncOnlyDestination = 6
    End Enum

    ''' <summary>
    ''' Details for Incremental and Non-incremental backups. Live backup always appends.
    ''' </summary>
    Public Enum BackUpMode
        ''' <summary>
        ''' The new backup is new directory with date and time ad preffix for the name of the directory that must backup.
        ''' </summary>
        Incremental = 1
        ''' <summary>
        ''' The backup overwrites the previously backup of the directory.
        ''' </summary>
        NonIncremental = 2
        ''' <summary>
        ''' Last modification of file is tracked and direct backup is done.
        ''' </summary>
        Live = 3
    End Enum

    ''' <summary>
    ''' How ofter the profile should be back up. All times are set and calculated from every run.
    ''' </summary>
    Public Enum BackUpFrequency
        ''' <summary>
        ''' No member is 0, so a field of this type left at its default holds a value with no name
        ''' here. The same holds for every enum in this class that starts at 1.
        ''' </summary>
        Daily = 1
        Weekly = 2
        Monthly = 3
        Yearly = 4
    End Enum

    ''' <summary>
    ''' What type of log details we want
    ''' </summary>
    Public Enum LogType
        ''' <summary>
        ''' The program will log every error in the backup driver.
        ''' </summary>
        Errors = 1
        ''' <summary>
        ''' The same with Errors and in addition the log file will log every file that got backer up.
        ''' </summary>
        Warning = 2
        ''' <summary>
        ''' The same with Warning and in addition the log file will log every info.
        ''' </summary>
        Information = 3
        ''' <summary>
        ''' The same with Allfiles and only the folders is logged with the same perfix logged in the main hintory file.
        ''' </summary>
        Folders = 4
        ''' <summary>
        ''' The same with Warning and in addition the log file will log every file that got backer up.
        ''' </summary>
        Allfiles = 5
        ''' <summary>
        ''' The same with Information and all te other messages that were for warnings and errors and same information about the driver.
        ''' </summary>
        AllMessages = 6
        ''' <summary>
        ''' Increment a global variable every time Log file is called
        ''' </summary>
        Counter = 10
        Critical = 1
        ErrorEvent = 1
        [Error] = 1
        WarningEvent = 2
        Info = 3
        InfoEvent = 3
        ImportatntInfoEvent = 3
        Success = 3
        Complete = 3
        Normal = 3
        General = 3
        Folder = 4
        File = 5
        Action = 5
        Debug = 6
        ''' <summary>
        ''' A percent for the progress bar, never logged.
        ''' </summary>
        ProgressBar = 7
        WorkingBarValue = 7
    End Enum

    ''' <summary>
    ''' These values start at 1 and do not share numbers with ProfileIcons, so the two enums must
    ''' not be cast into each other.
    ''' </summary>
    Public Enum Icons
        FaceSmiling = 1
        FaceError = 2
        FaceSleep = 3
        Folder = 4
        LightBulb = 5
        Lighting = 6
    End Enum

    ''' <summary>
    ''' Unlike Icons, this list starts at 0 and runs without gaps to 21. A new member should take 22
    ''' to keep it gapless.
    ''' </summary>
    Public Enum ProfileIcons
        Profiles = 0
        Active = 1
        NotActive = 2
        Broken = 3
        Scann = 4
        LogFile = 5
        TimedProfile = 6
        LiveProfile = 7
        YearMonthDay = 8
        Encripted = 9
        Profile_OK = 10
        Profile_Disabled = 11
        Profile_Broken = 12
        RunProfile = 13
        EditProfile = 14
        EnableProfile = 15
        DisableProfile = 16
        RenameProfile = 17
        HealthProfile = 18
        Reload = 19
        Deleted = 20
        Restore = 21
    End Enum

    ''' <summary>
    ''' Check what the problem of the profile
    ''' </summary>
    Public Enum ProfileHealth
        ''' <summary>
        ''' Good and Bad are general states. Every value from 3 up names one specific cause.
        ''' </summary>
        Good = 1
        Bad = 2
        SourceChanged = 3
        SourceMissing = 4
        DestinationChanged = 5
        DestinationMissing = 6
        FTPMissingOrIncomplete = 7
        ZIPMissingOrIncorrect = 8
        FailToLoadOrComputeProfile = 9
        MissingTypeOfBackup = 10
        MissingFrequency = 11
        MissingOrIncorrectTime = 12
        MissingOrIncorrectDay = 13
        MissingOrIncorrectMonth = 14
        MissingOrIncorrectRepetitions = 15
        ProfileDateTimeConflict = 16
    End Enum

    ''' <summary>
    ''' Sunday is 0 and Saturday 6, the same numbering as System.DayOfWeek, so a cast between the
    ''' two keeps the day. Renumbering these would break that match.
    ''' </summary>
    Public Enum Days
        Sunday = 0
        Monday = 1
        Tuesday = 2
        Wednesday = 3
        Thursday = 4
        Friday = 5
        Saturday = 6
    End Enum

    ''' <summary>
    ''' January is 1 and December 12, the same range as DateTime.Month. Unlike Days, no member is 0.
    ''' </summary>
    Public Enum Months
        January = 1
        February = 2
        March = 3
        April = 4
        May = 5
        June = 6
        July = 7
        August = 8
        September = 9
        October = 10
        November = 11
        December = 12
    End Enum

End Class

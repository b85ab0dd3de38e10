Imports System.IO
Imports ProfilesManagement
Imports ProfilesManagement.Profiles

''' <summary>
''' Tests that build BackupProfileExposed, BackupProfileSchedule and BackupProfileItems directly in
''' memory or from .bak files, then check loading, health, countdowns and conflicts.
''' </summary>
Public Class ProfilesManagementTests

    ''' <summary>
    ''' Defaults are Monday, repetitions "1" (kept as a string), January and DirectCopy, so a test
    ''' only passes the fields its frequency needs.
    ''' </summary>
    Private Shared Function NewSchedule(ByVal Frequency As Enumerations.BackUpFrequency, ByVal Time As String, Optional ByVal Day As Enumerations.Days = Enumerations.Days.Monday, Optional ByVal Repetitions As String = "1", Optional ByVal Month As Enumerations.Months = Enumerations.Months.January) As BackupProfileSchedule
        Return New BackupProfileSchedule With {.TypeOfBackup = Enumerations.BackUpType.DirectCopy, .Frequency = Frequency, .Time = Time, .DayOfTheWeek = Day, .Repetitions = Repetitions, .MonthName = Month}
    End Function

    ''' <summary>
    ''' An enabled, OK profile held in memory, as MainScreen keeps them.
    ''' </summary>
    Private Shared Function NewProfile(ByVal Name As String, ByVal Schedule As BackupProfileSchedule) As BackupProfileExposed
        ' Only name, schedule and the two flags are set. Folders stay empty, so profiles made here
        ' test scheduling and drive matching only.
        Return New BackupProfileExposed With {._ProfileName = Name, ._Schedule = Schedule, ._ProfileEnabled = True, ._ProfileOK = True}
    End Function

    <Fact>
    Public Sub SavedProfileLoadsBackWithTheSameSettings()
        Dim Scratch As String = FreshFolders()
        Dim Source As String = Directory.CreateDirectory(Path.Combine(Scratch, "src")).FullName
        Dim Destination As String = Directory.CreateDirectory(Path.Combine(Scratch, "dst")).FullName
        Dim Profile As New BackupProfileExposed With {._ProfileName = "roundtrip", ._SourceFolder = Source, ._DestinationFolder = Destination, ._ZIPtargetFile = "", ._ProfileEnabled = True,
            ._Schedule = NewSchedule(Enumerations.BackUpFrequency.Weekly, "9:30 PM", Enumerations.Days.Tuesday),
            ._FTPdata = New Enumerations.FTPdetails With {.FTPaddress = "127.0.0.1", .FTPport = "2121", .FTPuser = "user", .FTPpassword = "secret"}}
        ' Overrides the DirectCopy that NewSchedule set, so FTP is what must survive the save.
        Profile._Schedule.TypeOfBackup = Enumerations.BackUpType.FTP
        Profile._AdvanceOptions.EncriptionEnabled = True
        Profile._AdvanceOptions.DeleteFilesFromDestination = True
        Profile._AdvanceOptions.TimeMachineVersions = 5
        ' The filters are given with a space after the comma but read back as "*.txt,*.doc", as
        ' asserted further down.
        Profile._AdvanceOptions.LoadFilters("*.txt, *.doc")
        Profile._AdvanceOptions.IncludeEverythingInsideTheList = False
        Profile._NonUIsupported.SyncFolderTimeDifferenceOffset = 2

        ' The result is converted with CBool before asserting. The profile is reloaded by its name
        ' plus ".bak".
        Assert.True(CBool(Profile.SaveProfile))
        Dim Loaded As New BackupProfileExposed("roundtrip.bak")

        Assert.True(Loaded._ProfileOK)
        Assert.Equal(Source, Loaded._SourceFolder)
        Assert.Equal(Destination, Loaded._DestinationFolder)
        Assert.True(Loaded._ProfileEnabled)
        Assert.Equal(Enumerations.BackUpType.FTP, Loaded._Schedule.TypeOfBackup)
        Assert.Equal(Enumerations.BackUpFrequency.Weekly, Loaded._Schedule.Frequency)
        Assert.Equal("9:30 PM", Loaded._Schedule.Time)
        Assert.Equal(Enumerations.Days.Tuesday, Loaded._Schedule.DayOfTheWeek)
        ' The four FTP fields are joined with "|" so one assertion checks them all.
        Assert.Equal("127.0.0.1|2121|user|secret", String.Join("|", Loaded._FTPdata.FTPaddress, Loaded._FTPdata.FTPport, Loaded._FTPdata.FTPuser, Loaded._FTPdata.FTPpassword))
        Assert.True(Loaded._AdvanceOptions.EncriptionEnabled)
        Assert.True(Loaded._AdvanceOptions.DeleteFilesFromDestination)
        Assert.Equal(5, CInt(Loaded._AdvanceOptions.TimeMachineVersions))
        Assert.Equal("*.txt,*.doc", Loaded._AdvanceOptions.GetAllFilterInOneLineString())
        Assert.False(Loaded._AdvanceOptions.IncludeEverythingInsideTheList)
        ' Set as Integer 2 and compared as 2.0.
        Assert.Equal(2.0, Loaded._NonUIsupported.SyncFolderTimeDifferenceOffset)
    End Sub

    ''' <summary>
    ''' ScheduleBackUp holds pipe-separated fields. Each case blanks one field that its frequency
    ''' needs, and expects the matching health value.
    ''' </summary>
    <Theory>
    <InlineData("DirectCopy|Daily||||", Enumerations.ProfileHealth.MissingOrIncorrectTime)>
    <InlineData("DirectCopy||10:00 AM|||", Enumerations.ProfileHealth.MissingFrequency)>
    <InlineData("DirectCopy|Monthly|10:00 AM|Monday||", Enumerations.ProfileHealth.MissingOrIncorrectRepetitions)>
    Public Sub ProfileWithABrokenScheduleLoadsAsNotOk(ByVal ScheduleLine As String, ByVal Problem As Enumerations.ProfileHealth)
        Dim Scratch As String = FreshFolders()
        ' The profile file is written by hand in the INI layout that loading expects, with
        ' FTPlogIN holding only the port 21.
        File.WriteAllLines(Path.Combine(BackupsFolder, "broken.bak"), {"[BackUp Details]", "SourceFolder = " & Scratch, "DestinationFolder = " & Scratch,
                           "ZipFileName = ", "ScheduleBackUp = " & ScheduleLine, "FTPlogIN = |21||", "BackUpEnabled = True"})

        Dim Loaded As New BackupProfileExposed("broken.bak")

        Assert.False(Loaded._ProfileOK)
        Assert.Equal(Problem, Loaded.GetProfileProblem)
    End Sub

    <Fact>
    Public Sub ProfileWithAMissingFolderNamesIt()
        Dim Scratch As String = FreshFolders()
        ' Only the source is missing here, so SourceMissing is reported.
        Dim Profile As New BackupProfileExposed With {._SourceFolder = Path.Combine(Scratch, "gone"), ._DestinationFolder = Scratch, ._ZIPtargetFile = "",
                                                    ._Schedule = NewSchedule(Enumerations.BackUpFrequency.Daily, "10:00 AM")}
        Assert.Equal(Enumerations.ProfileHealth.SourceMissing, Profile.GetProfileProblem)
        ' The source is still missing, yet DestinationMissing is now expected. With both folders
        ' gone, the destination problem is the one named.
        Profile._DestinationFolder = Path.Combine(Scratch, "gone")
        Assert.Equal(Enumerations.ProfileHealth.DestinationMissing, Profile.GetProfileProblem)
        ' Loading a .bak that does not exist must give a profile that is not OK.
        Assert.False(New BackupProfileExposed("gone.bak")._ProfileOK)
    End Sub

    <Fact>
    Public Sub ScheduleGivesCountdownAndTextForEachFrequency()
        ' The h:mm tt format drops seconds, so the countdown lands between 118 and 120 minutes
        ' rather than exactly 120.
        Dim InTwoHours As String = Now.AddHours(2).ToString("h:mm tt", New Globalization.CultureInfo("en-US"))

        Dim Daily As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Daily, InTwoHours)
        Assert.InRange(Daily.GetProfileCountDown(), 118, 120)
        Assert.StartsWith("Daily @" & InTwoHours & " in ( ", Daily.ScheduleFormatted)
        Assert.False(Daily.IsTimePassed())

        ' The day after the scheduled moment's own day, in case two hours ahead crosses midnight.
        ' Saturday (6) plus 1, mod 7, wraps to Sunday (0).
        Dim Tomorrow As Enumerations.Days = CType((CInt(Now.AddHours(2).DayOfWeek) + 1) Mod 7, Enumerations.Days)
        Dim Weekly As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Weekly, InTwoHours, Tomorrow)
        ' The same time tomorrow is one day (1440 minutes) plus about two hours away.
        Assert.InRange(Weekly.GetProfileCountDown(), 1440 + 118, 1440 + 120)
        Assert.StartsWith("Weekly Every " & Tomorrow.ToString() & " @" & InTwoHours, Weekly.ScheduleFormatted)

        Dim Monthly As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Monthly, InTwoHours, Enumerations.Days.Friday, "2")
        ' The second Friday can be up to about two months off, hence 70 days. Adding one minute
        ' covers the dropped seconds, so Target falls on the scheduled Friday.
        Assert.InRange(Monthly.GetProfileCountDown(), 0, 70 * 1440)
        Assert.StartsWith("Monthly Every 2 Friday @" & InTwoHours, Monthly.ScheduleFormatted)
        Dim Target As Date = Now.AddMinutes(Monthly.GetProfileCountDown() + 1)
        Assert.Equal(DayOfWeek.Friday, Target.DayOfWeek)

        Dim Yearly As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Yearly, InTwoHours, Enumerations.Days.Sunday, "1", Enumerations.Months.March)
        ' The next Sunday in March can be up to a year off, hence the 372-day bound.
        Assert.InRange(Yearly.GetProfileCountDown(), 0, 372 * 1440)
        Assert.StartsWith("Yearly Every March @" & InTwoHours, Yearly.ScheduleFormatted)
        Target = Now.AddMinutes(Yearly.GetProfileCountDown() + 1)
        Assert.Equal(3, Target.Month)
        Assert.Equal(DayOfWeek.Sunday, Target.DayOfWeek)
    End Sub

    <Fact>
    Public Sub WeeklyRunsTodayWhileItsTimeIsAheadAndAWeekOnOnceItHasPassed()
        Dim Clock As New Globalization.CultureInfo("en-US")
        Dim Ahead As Date = Now.AddHours(2)
        ' Today's weekday with a time still ahead must run today, not a week from now.
        Assert.InRange(NewSchedule(Enumerations.BackUpFrequency.Weekly, Ahead.ToString("h:mm tt", Clock), CType(Ahead.DayOfWeek, Enumerations.Days)).GetProfileCountDown(), 118, 120)

        Dim Passed As Date = Now.AddMinutes(-90)
        Dim Weekly As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Weekly, Passed.ToString("h:mm tt", Clock), CType(Passed.DayOfWeek, Enumerations.Days))
        ' For a time 90 minutes past on today's weekday, the next run is 10080 minutes on, less 90
        ' to 92. IsTimePassed stays False once the run has moved on.
        Assert.InRange(Weekly.GetProfileCountDown(), 7 * 1440 - 92, 7 * 1440 - 90)
        Assert.False(Weekly.IsTimePassed())
    End Sub

    <Fact>
    Public Sub ScheduleHealthNamesWhatIsMissing()
        Assert.Equal(Enumerations.ProfileHealth.Good, NewSchedule(Enumerations.BackUpFrequency.Yearly, "10:00 AM", Enumerations.Days.Friday, "2", Enumerations.Months.May).IsScheduleHealthy())
        ' Frequency 0, "25:99", day 9, repetitions "0" and month 0 each trip only the one check
        ' named in their own assertion.
        Assert.Equal(Enumerations.ProfileHealth.MissingFrequency, NewSchedule(0, "10:00 AM").IsScheduleHealthy())
        Assert.Equal(Enumerations.ProfileHealth.MissingOrIncorrectTime, NewSchedule(Enumerations.BackUpFrequency.Daily, "25:99").IsScheduleHealthy())
        Assert.Equal(Enumerations.ProfileHealth.MissingOrIncorrectDay, NewSchedule(Enumerations.BackUpFrequency.Weekly, "10:00 AM", CType(9, Enumerations.Days)).IsScheduleHealthy())
        Assert.Equal(Enumerations.ProfileHealth.MissingOrIncorrectRepetitions, NewSchedule(Enumerations.BackUpFrequency.Monthly, "10:00 AM", Enumerations.Days.Friday, "0").IsScheduleHealthy())
        Assert.Equal(Enumerations.ProfileHealth.MissingOrIncorrectMonth, NewSchedule(Enumerations.BackUpFrequency.Yearly, "10:00 AM", Enumerations.Days.Friday, "1", 0).IsScheduleHealthy())
    End Sub

    <Fact>
    Public Sub ProfilesDueInTheSameMinuteConflictAndDueOnesAreListedInOrder()
        Dim Clock As New Globalization.CultureInfo("en-US")
        Dim Items As New BackupProfileItems
        Dim Alerts As New List(Of String)
        ' Collects every alert message, so the test can count how many conflicts were raised.
        AddHandler Items.BackupEventAlert, Sub(Message, Type) Alerts.Add(Message)

        Items.Add("late.bak", NewProfile("late.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, Now.AddHours(3).ToString("h:mm tt", Clock))))
        Items.Add("early.bak", NewProfile("early.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, Now.AddHours(1).ToString("h:mm tt", Clock))))
        ' clash.bak is due in the same minute as early.bak and is added after it. It is therefore
        ' the one marked not OK, with conflict text naming early.bak.
        Items.Add("clash.bak", NewProfile("clash.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, Now.AddHours(1).ToString("h:mm tt", Clock))))

        Assert.False(Items("clash.bak")._ProfileOK)
        Assert.StartsWith("clash.bak | time: early.bak", Items("clash.bak")._ProfileTimeConflict)
        Assert.Single(Alerts)
        ' Only two profiles count as enabled, because the conflicted clash.bak is left out.
        Assert.Equal(2, Items.GetAllEnabledProfiles.Count)

        ' Lines are joined with newlines, earliest first. The limit caps them: 5 gives both
        ' remaining profiles, 1 gives only early.bak.
        Dim Listed As String() = Items.GetNextScheduledProfiles(5).Split({ControlChars.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(2, Listed.Length)
        Assert.StartsWith("early.bak:  Daily @", Listed(0))
        Assert.StartsWith("late.bak:  Daily @", Listed(1))
        Assert.Single(Items.GetNextScheduledProfiles(1).Split({ControlChars.NewLine}, StringSplitOptions.RemoveEmptyEntries))

        ' Two held profiles that have come to be due in the same minute are not the next one's clash.
        Items("late.bak")._Schedule.Time = Items("early.bak")._Schedule.Time
        ' late and early now share a minute, but other.bak is due two hours ahead, apart from
        ' both, and must stay OK.
        Items.Add("other.bak", NewProfile("other.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, Now.AddHours(2).ToString("h:mm tt", Clock))))
        Assert.True(Items("other.bak")._ProfileOK)
    End Sub

    <Fact>
    Public Sub ExternalStorageProfilesMatchTheDriveSerialOrLetter()
        Dim Items As New BackupProfileItems
        ' serial.bak matches on DriveSerialNumber, while letter.bak relies only on its E:
        ' destination. other.bak on G: should match neither.
        Dim BySerial As BackupProfileExposed = NewProfile("serial.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, "1:00 AM"))
        BySerial._NonUIsupported.DriveSerialNumber = "ABC123"
        BySerial._DestinationFolder = "F:\Backup"
        Dim ByLetter As BackupProfileExposed = NewProfile("letter.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, "2:00 AM"))
        ByLetter._DestinationFolder = "E:\Backup"
        Dim OtherDrive As BackupProfileExposed = NewProfile("other.bak", NewSchedule(Enumerations.BackUpFrequency.Daily, "3:00 AM"))
        OtherDrive._DestinationFolder = "G:\Backup"
        Items.Add("serial.bak", BySerial)
        Items.Add("letter.bak", ByLetter)
        Items.Add("other.bak", OtherDrive)

        Items.NewDetectedDrive.DriveLetter = "E:"
        Assert.Equal({"letter.bak"}, Items.GetAllExternalStorageProfiles().Cast(Of BackupProfileExposed).Select(Function(p) p._ProfileName))
        ' The detected drive keeps letter E:, so once its serial is also ABC123, both letter.bak
        ' and serial.bak match, giving 2.
        Items.NewDetectedDrive.DiskUniqueNumberIdentifier = "ABC123"
        Assert.Equal(2, Items.GetAllExternalStorageProfiles().Count)
    End Sub

    <Fact>
    Public Sub MonthlyAndYearlyRunsThatHavePassedMoveToTheSameOccurrenceNextTime()
        ' 23:00 on the last day of this month, by which time any second weekday of this month has
        ' passed.
        Dim Last As New Date(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month), 23, 0, 0)
        For Each Day As DayOfWeek In [Enum].GetValues(GetType(DayOfWeek))
            Dim Schedule As BackupProfileSchedule = NewSchedule(Enumerations.BackUpFrequency.Monthly, "11:00 PM", CType(Day, Enumerations.Days), "2", CType(Now.Month, Enumerations.Months))
            ' Expected value: 23:00 on the 1st of next month, plus days to the first matching
            ' weekday, plus 7 for the second one. If the 1st is a Wednesday (3) and Day is Friday
            ' (5), that is (5-3+7) mod 7 + 7 = 9 days, giving the 10th.
            Dim NextMonth As Date = New Date(Last.Year, Last.Month, 1, 23, 0, 0).AddMonths(1)
            ' GetDateToNextWeekDay is reached by reflection, with repetitions passed as a Byte.
            Assert.Equal(NextMonth.AddDays((Day - NextMonth.DayOfWeek + 7) Mod 7 + 7), CDate(Invoke(Schedule, "GetDateToNextWeekDay", CType(Day, Enumerations.Days), Last, CByte(2), Enumerations.BackUpFrequency.Monthly)))
            Schedule.Frequency = Enumerations.BackUpFrequency.Yearly
            ' Yearly moves to the same month one year on, then uses the same second-weekday
            ' arithmetic.
            Dim NextYear As Date = New Date(Last.Year + 1, Last.Month, 1, 23, 0, 0)
            Assert.Equal(NextYear.AddDays((Day - NextYear.DayOfWeek + 7) Mod 7 + 7), CDate(Invoke(Schedule, "GetDateToNextWeekDay", CType(Day, Enumerations.Days), Last, CByte(2), Enumerations.BackUpFrequency.Yearly)))
        Next
    End Sub

    <Fact>
    Public Sub NowIsReadBackWhateverTheCulture()
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Both assemblies have a Subs module with GetNowTime; each is fetched by reflection so
        ' both can be called under a changed culture.
        Dim ProgramNow As Reflection.MethodInfo = GetType(ABS.MainScreen).Assembly.GetType("ABS.Subs").GetMethod("GetNowTime")
        Dim LibraryNow As Reflection.MethodInfo = GetType(BackupProfileExposed).Assembly.GetType("ProfilesManagement.Subs").GetMethod("GetNowTime")
        ' The program's module sets up its settings, and their culture, on its first use.
        ProgramNow.Invoke(Nothing, Nothing)
        ' The culture is switched only after the first call. Both methods must still return a time
        ' within two seconds of Now.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal(Now, CDate(ProgramNow.Invoke(Nothing, Nothing)), TimeSpan.FromSeconds(2))
            Assert.Equal(Now, CDate(LibraryNow.Invoke(Nothing, {""})), TimeSpan.FromSeconds(2))
            ' With the "yyyyMMdd" format, the library must return today's date with no time part.
            Assert.Equal(Today, CDate(LibraryNow.Invoke(Nothing, {"yyyyMMdd"})))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub
End Class

' Works out when a backup profile's schedule next falls due, as minutes from now, and checks that
' the schedule's fields are usable. GetProfileCountDown places the stored time on today's date and
' picks the next daily, weekly, monthly or yearly occurrence through the private date helpers. As
' a side effect it also stores a readable description with the countdown in ScheduleFormatted. The
' constructor switches the thread to en-US so the M/d/yyyy strings built here parse back through
' CDate.
Imports System.Globalization
Imports System.Threading

Namespace Profiles
Public Class BackupProfileSchedule

    Public TypeOfBackup As Enumerations.BackUpType
    Public Frequency As Enumerations.BackUpFrequency
    Public Time As String
    Public DayOfTheWeek As Enumerations.Days
    ''' <summary>
    ''' Parsed as a number: which occurrence of DayOfTheWeek in the month (1 = first) for monthly
    ''' and yearly schedules.
    ''' </summary>
    Public Repetitions As String
    Public MonthName As Enumerations.Months
    Public ScheduleFormatted As String
    ''' <summary>
    ''' Culture name captured before the constructor switches the thread, used only to display the
    ''' target day.
    ''' </summary>
    Private _SystemOSculture As String

    Public Sub New()
        _SystemOSculture = CultureInfo.CurrentCulture.Name
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

#Region "Schedule Methods"

    Public Function GetProfileCountDown() As Integer

        Dim ScheduleFormatted As String = ""
        Dim Time = Me.Time
        Dim InitialDate = CDate(Nothing)
        Dim TargetDate As String = ""
        Dim TotalElapseDaysInMinutes As Integer = 0

        Dim Increment As Integer = 0

        'Format Schedule in necessary format
        Dim NowDate As String = Now.ToString("M/d/yyyy", New System.Globalization.CultureInfo("en-US"))
        Dim DayTimeSplitor As String = " "
        Dim MyTime As Date = CDate(Me.Time)
        ' Today's date with the schedule's hour and minute and seconds zeroed; every frequency
        ' case starts from this base.
        InitialDate = CDate(NowDate & DayTimeSplitor & MyTime.ToString("h:mm:00 tt", New System.Globalization.CultureInfo("en-US")))

        Select Case Me.Frequency

            Case Enumerations.BackUpFrequency.Daily


                'if expired add one day
                If (DateDiff(DateInterval.Second, InitialDate, GetNowTime("")) < 0) Then Increment = 0 Else Increment = 1
                ' DateDiff gives now minus the base, so a 14:30 schedule checked at 13:00 stays
                ' today, while at 15:00, or exactly 14:30, it moves to tomorrow 14:30.
                TargetDate = DateAdd(DateInterval.Day, Increment, InitialDate).ToString()
                ScheduleFormatted = "Daily @" & Time

            Case Enumerations.BackUpFrequency.Weekly


                ' On the scheduled weekday this returns today while the schedule time is still
                ' ahead, otherwise the same day next week.
                TargetDate = CStr(GetNextWeekDay(Me.DayOfTheWeek, InitialDate))
                ScheduleFormatted = "Weekly Every " & System.Enum.GetName(GetType(Enumerations.Days), Me.DayOfTheWeek) & " @" & Time

            Case Enumerations.BackUpFrequency.Monthly


                TargetDate = Me.GetDateToNextWeekDay(Me.DayOfTheWeek, InitialDate, Me.Repetitions, Enumerations.BackUpFrequency.Monthly).ToString()
                ScheduleFormatted = "Monthly Every " & Me.Repetitions & " " & System.Enum.GetName(GetType(Enumerations.Days), Me.DayOfTheWeek) & " @" & Time

            Case Enumerations.BackUpFrequency.Yearly


                ' Uses MonthName as stored, unlike the monthly case, where the helper overwrites
                ' it with the current month.
                TargetDate = Me.GetDateToNextWeekDay(Me.DayOfTheWeek, InitialDate, Me.Repetitions, Enumerations.BackUpFrequency.Yearly).ToString()
                ScheduleFormatted = "Yearly Every " & System.Enum.GetName(GetType(Enumerations.Months), Me.MonthName) & " @" & Time


        End Select


        'return the next time in minutes
        TotalElapseDaysInMinutes = CInt(DateDiff(DateInterval.Minute, GetNowTime(""), CDate(TargetDate)))
        ' GetNextScheduledProfiles lists the text before the bar; the rest gives the target day in
        ' the OS culture.
        Me.ScheduleFormatted = ScheduleFormatted & " in ( " & GetHrsInFormat(CStr(TotalElapseDaysInMinutes)) & " )    |  Target Day: " & CDate(TargetDate).ToString("", New System.Globalization.CultureInfo(_SystemOSculture))

        ' Zero or negative once the target time is reached.
        Return TotalElapseDaysInMinutes

    End Function

    ''' <summary>
    ''' Picks a unit by the size in hours: 90 minutes gives "1.5 hrs", and 1500 minutes (25 hours)
    ''' gives "1Days 1Hrs". Months count as 30 days.
    ''' </summary>
    Private Function GetHrsInFormat(ByVal Minutes As String) As String

        Dim Hours As Double = CDbl(Minutes) / 60
        Dim Formated As String = ""

        If Hours <= 0.01 Then
            Formated = "Now..."
        ElseIf Hours >= 0.0 And Hours <= 0.9999999 Then
            Formated = CDbl(Minutes).ToString("#0.0 Min")
        ElseIf Hours >= 1.0 And Hours <= 24.0 Then
            Formated = Hours.ToString("#0.0 hrs")
        ElseIf Hours >= 25.0 And Hours <= 744.0 Then
            Formated = Int(Hours / 24.0) & "Days " & Int((Hours - Int(Hours / 24.0) * 24)) & "Hrs"
        ElseIf Hours >= 745.0 And Hours <= 8765.0 Then
            Formated = Int(Hours / 24.0 / 30.0) & "Months " & Int(((((Hours / 24.0 / 30.0) - Int(Hours / 24.0 / 30.0)) * 30))) & " Days"
        Else
            'overfolw
        End If

        Return Formated

    End Function

    ''' <summary>
    ''' Returns the Increment-th TargetWeekday of MonthName's month, moving into next year when that
    ''' month is already behind, and keeps DateInf's time of day.
    ''' </summary>
    Private Function GetDateToNextWeekDay(ByVal TargetWeekday As Enumerations.Days, ByVal DateInf As Date, ByVal Increment As Byte, ByVal BackUpFrequency As Enumerations.BackUpFrequency) As Date

        ' For monthly schedules the next statement overwrites the MonthName field with the current
        ' month, so the month step below stays in this month.
        Dim AdjustedDate As Date = CDate(Nothing)

        'if scheduled is monthly, use the current month
        If Frequency = Enumerations.BackUpFrequency.Monthly Then MonthName = Now.Month

        'Month name calculation & adjustement
        'determinated next day week to fall : AdjustedDate
        If (Me.MonthName - DateInf.Month) >= 0 Then
            AdjustedDate = DateAdd(DateInterval.Month, (Me.MonthName - DateInf.Month), DateInf)
        Else
            'on next year, add 1 year and the negative days (i.e. change of month)
            'e.g current month is November Target Month is jan:
            'next jan 1st = DateAdd(DateInterval.Month, +1 + (-10), Now)
            AdjustedDate = DateAdd(DateInterval.Month, (Me.MonthName - DateInf.Month) + 12, DateInf)
        End If

        'place it as first day of the month 
        If DateInf.Day > 1 Then
            AdjustedDate = DateAdd(DateInterval.Day, -AdjustedDate.Day + 1, AdjustedDate)
        End If

        'Find if the next day is found ()
        If AdjustedDate.DayOfWeek <> TargetWeekday Then

            If (TargetWeekday - AdjustedDate.DayOfWeek) > 0 Then
                ' Target weekday later in the week: move ahead by the difference, e.g. from a
                ' Monday to a Thursday is +3.
                AdjustedDate = DateAdd(DateInterval.Day, (TargetWeekday - AdjustedDate.DayOfWeek), AdjustedDate)
            Else
                ' Earlier weekday: wrap into next week, e.g. Thursday to Monday is 7 - 3 = 4 days.
                AdjustedDate = DateAdd(DateInterval.Day, 7 - Math.Abs(TargetWeekday - AdjustedDate.DayOfWeek), AdjustedDate)
            End If

        End If


        If Increment > 1 Then
            ' Add whole weeks to reach the requested occurrence, e.g. Increment 2 adds 7 days to
            ' the first match.
            AdjustedDate = DateAdd(DateInterval.Day, (Increment - 1) * 7, AdjustedDate)
        End If

        ' The occurrence lies before today's schedule time, so move it to the next month or year.
        If DateDiff(DateInterval.Second, DateInf, AdjustedDate) < 0 Then
            'find that this month is not possible, and find next one
            Select Case BackUpFrequency

                Case Enumerations.BackUpFrequency.Monthly
                    ' 4 weeks keep the weekday; one more week where that is still an earlier
                    ' occurrence in next month, or this month's fifth.
                    AdjustedDate = DateAdd(DateInterval.Day, 7 * 4, AdjustedDate)
                    ' E.g. a 2nd Tuesday on the 10th of a 31-day month plus 28 days is the 7th of
                    ' next month, a 1st occurrence, so 7 more days give the 14th.
                    If (AdjustedDate.Day - 1) \ 7 + 1 <> Increment Then AdjustedDate = DateAdd(DateInterval.Day, 7, AdjustedDate)

                Case Enumerations.BackUpFrequency.Yearly
                    ' 52 weeks keep the weekday; one more week where that is an earlier occurrence.
                    AdjustedDate = DateAdd(DateInterval.Day, 7 * 52, AdjustedDate)
                    ' 364 days shift the calendar date back by one or two, so the occurrence index
                    ' is rechecked as in the monthly case.
                    If (AdjustedDate.Day - 1) \ 7 + 1 <> Increment Then AdjustedDate = DateAdd(DateInterval.Day, 7, AdjustedDate)
            End Select

        End If


        Return AdjustedDate
    End Function

    Private Function GetNextWeekDay(ByVal TargetWeekday As Enumerations.Days, ByVal DateInf As Date) As Date


        Dim AdjustedDate As Date = DateInf
        Dim Diiferential As Double
        Diiferential = (TargetWeekday - DateInf.DayOfWeek)

        If DateInf.DayOfWeek <> TargetWeekday Then
            'Find if the next day is found ()

            If (Diiferential > 0) Then
                AdjustedDate = DateAdd(DateInterval.Day, Diiferential, DateInf)
            Else
                ' E.g. from Friday (5) to Monday (1) the difference is -4, giving 3 days ahead.
                AdjustedDate = DateAdd(DateInterval.Day, 7 + Diiferential, DateInf)
            End If

        ElseIf DateDiff(DateInterval.Second, DateInf, GetNowTime("")) >= 0 Then
            ' Also reached when the time equals now exactly, so a run due this very second is
            ' pushed a week.
            AdjustedDate = DateAdd(DateInterval.Day, 7, DateInf)
        End If

        Return AdjustedDate

    End Function
#End Region

    ''' <summary>
    ''' Also recalculates ScheduleFormatted through GetProfileCountDown; true once less than one
    ''' minute remains.
    ''' </summary>
    Public Function IsTimePassed() As Boolean

        If (GetProfileCountDown() < 1) Then
            Return True
        Else

            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks run in sequence and each failure overwrites the result, so the last failing check is
    ''' returned. A bad TypeOfBackup is reported only if no later check fails.
    ''' </summary>
    Public Function IsScheduleHealthy() As Enumerations.ProfileHealth

        Dim SchedulerOK As Enumerations.ProfileHealth = Enumerations.ProfileHealth.Good

        'Desable not schedule defined on xml
        If Not ((Me.TypeOfBackup >= 1) And (Me.TypeOfBackup <= 6)) Then
            SchedulerOK = Enumerations.ProfileHealth.MissingTypeOfBackup
        End If
        ' Time, day, month and repetitions are checked only once Frequency is in the range 1 to 4;
        ' daily schedules need only a parsable Time.
        If Not ((Me.Frequency >= 1) And (Me.Frequency <= 4)) Then
            SchedulerOK = Enumerations.ProfileHealth.MissingFrequency
        ElseIf Not (IsDate(Me.Time)) Then
            SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectTime
        Else

            Select Case Me.Frequency

                Case Enumerations.BackUpFrequency.Weekly


                    If Not ((Me.DayOfTheWeek >= 0) And (Me.DayOfTheWeek <= 6)) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectDay


                Case Enumerations.BackUpFrequency.Monthly


                    If Not ((Me.DayOfTheWeek >= 0) And (Me.DayOfTheWeek <= 6)) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectDay
                    If (Me.Repetitions = "") OrElse (Int(Me.Repetitions) = 0) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectRepetitions

                Case Enumerations.BackUpFrequency.Yearly


                    If Not ((Me.DayOfTheWeek >= 0) And (Me.DayOfTheWeek <= 6)) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectDay
                    If Not ((Me.MonthName >= 1) And (Me.MonthName <= 12)) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectMonth
                    If (Me.Repetitions = "") OrElse (Int(Me.Repetitions) = 0) Then SchedulerOK = Enumerations.ProfileHealth.MissingOrIncorrectRepetitions

            End Select
        End If
        Return SchedulerOK
    End Function
End Class
End Namespace

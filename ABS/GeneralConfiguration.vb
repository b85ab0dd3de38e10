' Loads the program's settings from an INI file beside the executable, falling back to the field
' initializers for anything missing. The constructor switches the thread to en-US, reads each key
' through GetKey, saves the file only if GetKey added or defaulted something, and then restores
' the culture captured in Subs. GetKey makes sure the www, General, Update and Backup sections
' exist before reading or seeding a key. It raises BackupEventAlert to report created sections and
' load failures. GetCheckupdateAddress builds the update-info address from InternetUpdate and
' UpdateInfoFile.
Imports Nini.Config

Public Class GeneralConfiguration
    Public Ver As String = "2.5 Family"
    Public InternetUpdate As String = "http://updateserver.example/backup-update.zip"
    Public InternetWebSite As String = "http://automaticbackup.example"
    Public InternetHelp As String = "http://userguide.example"
    Public RssInternetWebSite As String = "http://RSS-AUTOMATICBACKUP.example"
    Public InternetNews As String = ""
    Public UpdateInfoFile As String = "update.ini"
    Public UpdateInterval As Integer = 45
    Public LastUpdate As Date
    Public LastUpdateChecked As Date
    Public MaxLogMemory As Integer = 1000
    Public GeneralDateFormat As String = "MMM-dd hh:mm-t"
    Public MaxDisplayedSchedule As Integer = 5
    Public DefaultLogLevel As Integer = 3
    Private SyncFolderTimeDifferenceOffset As Double = 0.6
    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
    ''' <summary>
    ''' Set by GetKey whenever it adds a section or key, or replaces an empty value, so the
    ''' constructor writes the file back only when its contents changed.
    ''' </summary>
    Private ShouldWeSave As Boolean = False

    Sub New()
        ' Dates are formatted and parsed, and numbers converted, under en-US from here until the
        ' culture is restored at the end of the constructor, so the file's text does not depend on
        ' the machine's regional settings.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        ' Formats the current time as en-US text and reads it back with CDate under the same
        ' culture, so the default written to the file parses cleanly on later loads.
        LastUpdate = CDate(Now.ToString("", New System.Globalization.CultureInfo("en-US")))
        LastUpdateChecked = CDate(Now.ToString("", New System.Globalization.CultureInfo("en-US")))
        Dim CurrentVer As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Ver = CurrentVer.Major & "." & CurrentVer.Minor & "." & CurrentVer.Build
        Try
            ' IniConfigSource needs an existing file to load, so an empty one is created, and the
            ' FileStream from File.Create is disposed at once to release its handle.
            If Not System.IO.File.Exists(Application.StartupPath & "\GeneralConfiguration.dll") Then System.IO.File.Create(Application.StartupPath & "\GeneralConfiguration.dll").Dispose()
            Dim Ini As New IniConfigSource(Application.StartupPath & "\GeneralConfiguration.dll")
            InternetUpdate = GetKey("www", "InternetUpdate", InternetUpdate, Ini)
            InternetWebSite = GetKey("www", "InternetWebSite", InternetWebSite, Ini)
            RssInternetWebSite = GetKey("www", "RssInternetWebSite", RssInternetWebSite, Ini)
            InternetNews = GetKey("www", "InternetNews", InternetNews, Ini)
            UpdateInfoFile = GetKey("www", "UpdateInfoFile", UpdateInfoFile, Ini)
            InternetHelp = GetKey("www", "InternetHelp", InternetHelp, Ini)
            ' GetKey returns text, and Int converts it numerically and drops any fraction, so
            ' "45.9" becomes 45.
            UpdateInterval = Int(GetKey("Update", "UpdateInterval", UpdateInterval, Ini))
            LastUpdate = CDate(GetKey("Update", "LastUpdate", LastUpdate, Ini))
            LastUpdateChecked = CDate(GetKey("Update", "LastUpdateChecked", LastUpdateChecked, Ini))

            GeneralDateFormat = GetKey("General", "DateFormat", GeneralDateFormat, Ini)
            MaxDisplayedSchedule = Int(GetKey("General", "MaxDisplayedSchedule", MaxDisplayedSchedule, Ini))
            DefaultLogLevel = Int(GetKey("General", "DefaultLogLevel", DefaultLogLevel, Ini))
            MaxLogMemory = Int(GetKey("General", "MaxLogMemory", MaxLogMemory, Ini))

            SyncFolderTimeDifferenceOffset = Convert.ToDouble(GetKey("Backup", "SyncFolderTimeDifferenceOffset", SyncFolderTimeDifferenceOffset, Ini))

            ' A first run against an empty file adds all four sections and every key, so the file
            ' is saved filled with the defaults.
            If ShouldWeSave Then Ini.Save()
            Try
                ' Publishes the format to the module-wide _CurrentDateFormat in Subs.
                _CurrentDateFormat = GeneralDateFormat
            Catch ex As Exception
            End Try
        Catch ex As Exception
            RaiseEvent BackupEventAlert("ABS failed to load configuration settings from ini file", ProfilesManagement.Enumerations.LogType.[Error])
        End Try
        ' Restores the culture name recorded by Subs when its module was initialised. This line
        ' runs whether loading succeeded or failed.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(_SystemOSculture)
    End Sub


    ''' <summary>
    ''' Returns the stored value of iniKey in iniSection, or DefaulValue when the key is missing or
    ''' empty. A missing key is also written with the default, so the next save persists it.
    ''' </summary>
    Private Function GetKey(ByVal iniSection As String, ByVal iniKey As String, ByVal DefaulValue As String, ByVal ini As IniConfigSource) As String
        Dim ValueToReturn As String = ""

        ' All four sections are checked on every call, so the Configs.Item lookup below always
        ' finds the requested section when it is one of these four.
        If ini.Configs("www") Is Nothing Then
            ini.AddConfig("www")
            RaiseEvent BackupEventAlert("ABS - Created a deafult configuration for section www", ProfilesManagement.Enumerations.LogType.Info)
            ShouldWeSave = True
        End If

        If ini.Configs("General") Is Nothing Then
            ini.AddConfig("General")
            RaiseEvent BackupEventAlert("ABS - Created a deafult configuration for section General", ProfilesManagement.Enumerations.LogType.Info)
            ShouldWeSave = True
        End If

        If ini.Configs("Update") Is Nothing Then
            ini.AddConfig("Update")
            RaiseEvent BackupEventAlert("ABS - Created a deafult configuration for section Update", ProfilesManagement.Enumerations.LogType.Info)
            ShouldWeSave = True
        End If

        If ini.Configs("Backup") Is Nothing Then
            ini.AddConfig("Backup")
            RaiseEvent BackupEventAlert("ABS - Created a deafult configuration for section Backup", ProfilesManagement.Enumerations.LogType.Info)
            ShouldWeSave = True
        End If

        If ini.Configs.Item(iniSection).Contains(iniKey) Then
            ValueToReturn = ini.Configs.Item(iniSection).Get(iniKey)
        Else
            ini.Configs.Item(iniSection).Set(iniKey, DefaulValue)
            ShouldWeSave = True
            ValueToReturn = DefaulValue
        End If

        ' A key that exists with an empty value yields the default in memory. The file keeps the
        ' empty value, so the same thing happens on each load.
        If ValueToReturn = "" Then
            ValueToReturn = DefaulValue
            ShouldWeSave = True
        End If

        Return ValueToReturn
    End Function
    Public Function GetCheckupdateAddress() As String
        ' Keeps everything before the last slash and appends the info file name, so "a/b/c.zip"
        ' with "update.ini" gives "a/b/update.ini". A value with no slash makes LastIndexOf return
        ' -1, and Substring then throws.
        Return InternetUpdate.Substring(0, InternetUpdate.LastIndexOf("/")) & "/" & UpdateInfoFile
    End Function
End Class

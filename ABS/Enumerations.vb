''' <summary>
''' Adds a screen-mode enumeration, numbered 1 to 13, to the enumerations inherited from
''' ProfilesManagement.Enumerations, so both are reachable through one class.
''' </summary>
Public Class Enumerations
    Inherits ProfilesManagement.Enumerations
    Public Enum MainScreenMode
        Resting = 1
        Working = 2
        PrepareToWork = 3
        PrepareToRest = 4
        SystemError = 5
        SystemWarning = 6
        WorkingFTP = 7
        WorkingSync = 8
        WorkingZip = 9
        Live_Update = 10
        Paused = 11
        Resumed = 12
        Internet = 13
    End Enum

End Class

''' <summary>
''' Members start at 1, so a zero (default) MainScreenMode matches no named state.
''' </summary>
Public Class Enumerations
    Public Enum MainScreenMode
        Resting = 1
        Working = 2
        PrepareToWork = 3
        PrepareToRest = 4
        SystemError = 5
        SystemWarning = 6
        ftp = 7
        directcopy = 8
        zip = 9
        live = 10
        Paused = 11
        Resumed = 12
        Internet = 13
    End Enum

End Class

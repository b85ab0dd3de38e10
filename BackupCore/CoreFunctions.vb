''' <summary>
''' Settings shared by the backup engine's classes.
''' </summary>
Module CoreFunctions
    ''' <summary>
    ''' Seconds within which a file's write time counts as unchanged. Exposed sets it for a resync
    ''' and back to 0 afterwards.
    ''' </summary>
    Public SyncFolderTimeDifferenceOffset As Double = 0
End Module

Imports BackupCore.Enumerations

''' <summary>
''' One file found at the source, with its PathObject. Its status changes are told to the folder
''' that holds it.
''' </summary>
Public Class FileItem
    Public FileObject As PathObject
    Public Event FileStatusChanged(ByVal FileStatus As BackupObjectStatus)

    Public Sub New(ByVal FullPath As String, ByVal BackupRootPath As String)
        FileObject = New PathObject(FullPath, BackupRootPath)
    End Sub

    ''' <summary>
    ''' NoChange when the write time is within CoreFunctions.SyncFolderTimeDifferenceOffset seconds
    ''' of the scanned date, Updated when newer and Outdated when older.
    ''' </summary>
    Public Function GetObjectStatus(ByVal DateToCompare As DateTime) As BackupObjectStatus
        Dim diff As Long = DateDiff(DateInterval.Second, DateToCompare, FileObject.LastTimeWrittenDate)
        Dim Status As BackupObjectStatus
        If Math.Abs(diff) <= CoreFunctions.SyncFolderTimeDifferenceOffset Then
            Status = BackupObjectStatus.NoChange
        ElseIf diff > 0 Then
            Status = BackupObjectStatus.Updated
        Else
            Status = BackupObjectStatus.Outdated
        End If
        RaiseEvent FileStatusChanged(Status)
        Return Status
    End Function
End Class

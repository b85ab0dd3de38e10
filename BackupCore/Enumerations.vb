''' <summary>
''' Holds shared enumerations for the kind of entry (folder or file), an item's backup status, and
''' the outcome of comparing two dates.
''' </summary>
Public Class Enumerations

#Region "Enumerations"
    Public Enum ObjectType
        Folder = 1
        File = 2
    End Enum

    ''' <summary>
    ''' Numbering does not follow declaration order: NoChange is 2 and Created is 1, so stored or
    ''' compared values depend on these numbers.
    ''' </summary>
    Public Enum BackupObjectStatus
        NoChange = 2
        Created = 1
        Updated = 3
        Outdated = 4
        Deleted = 5
        SkipedError = 6
        SkipedFilter = 7
        AllItems = 8
    End Enum

    Public Enum DateComparison
        IamNew = 1
        IamOld = 2
        WeAreTheSame = 3
    End Enum
#End Region
End Class

' Describes one backed-up file or folder, built either from a live path or from a saved profile
' line. Text containing "|" is read as a relative path, object type, status and last write time,
' separated by "|". Any other text is treated as a full path under BaseRootPath.
Option Strict On
Imports IO = System.IO

Public Class PathObject
    Public ObjectName As String
    Public ObjectFullPath As String
    Public ObjectRelativePath As String
    Public ObjectStatus As Enumerations.BackupObjectStatus
    Public LastTimeWrittenDate As Date
    Public ObjectType As Enumerations.ObjectType
    Public BackedUpDate As Date = Nothing

    Public Sub New()

    End Sub
    Public Sub New(FullPath As String, BaseRootPath As String)
        If FullPath.Contains("|") Then
            ProcessProfileLine(FullPath, BaseRootPath)
        Else
            CreateNewObject(FullPath, BaseRootPath)
        End If
    End Sub
    Private Sub CreateNewObject(FullPath As String, BaseRootPath As String)
        ' Example: "C:\Src\docs\a.txt" under "C:\Src" gives the relative path "\docs\a.txt", a
        ' full path rebuilt from both, and the name "a.txt".
        ObjectRelativePath = FullPath.Replace(BaseRootPath, "")
        ObjectFullPath = BaseRootPath & ObjectRelativePath
        ObjectName = ObjectRelativePath.Substring(ObjectRelativePath.LastIndexOf("\") + 1)
        ObjectStatus = Enumerations.BackupObjectStatus.Created

        Dim dirPath As New IO.DirectoryInfo(FullPath)
        If (dirPath.Attributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory Then
            ObjectType = Enumerations.ObjectType.Folder
            LastTimeWrittenDate = IO.Directory.GetLastWriteTime(FullPath)
        Else
            ObjectType = Enumerations.ObjectType.File
            LastTimeWrittenDate = IO.File.GetLastWriteTime(FullPath)
        End If
    End Sub
    Private Sub ProcessProfileLine(ReadLine As String, BackupRoot As String)
        ObjectRelativePath = ReadLine.Split("|"c)(0)
        ObjectFullPath = BackupRoot & ObjectRelativePath
        ObjectName = ObjectFullPath.Substring(ObjectFullPath.LastIndexOf("\") + 1)
        ' Enum.Parse throws on a name that is not a member, and a line with fewer than four fields
        ' fails on indexing. The date is converted using the current culture.
        ObjectType = CType([Enum].Parse(GetType(Enumerations.ObjectType), ReadLine.Split("|"c)(1)), Enumerations.ObjectType)
        ObjectStatus = CType([Enum].Parse(GetType(Enumerations.BackupObjectStatus), ReadLine.Split("|"c)(2)), Enumerations.BackupObjectStatus)
        LastTimeWrittenDate = CType(ReadLine.Split("|"c)(3), Date)
    End Sub
End Class

' Holds one monitored pair: the watched path, its paired path, the watcher on it, and whether the
' watched side is the source or the destination.
Option Strict On
Imports System.IO
Imports VB = Microsoft.VisualBasic
Public Class ActiveFolder
    Public Src As String
    Public Dst As String
    Public Folder As FileSystemWatcher
    Public FolderType As ActiveFolderType = ActiveFolderType.Source
    Public Enum ActiveFolderType
        Source = 1
        Destination = 2
    End Enum
    Public Sub New(ByVal Source As String, ByVal destination As String, Optional ByVal FldrType As ActiveFolderType = ActiveFolderType.Source)
        Src = Source
        Dst = destination
        FolderType = FldrType
    End Sub
End Class

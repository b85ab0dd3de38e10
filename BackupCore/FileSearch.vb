Imports System.IO

''' <summary>
''' Lists the files of one folder that pass the profile's filter list, such as "*.txt" or "*.*".
''' </summary>
Public Class FileSearch
    Public SearchExtensions As New ArrayList
    ''' <summary>
    ''' True keeps only the files that match the list; False only those that match none of it.
    ''' </summary>
    Public LookInSideTheFilterListOnly As Boolean = True

    Public Function Search(ByVal Folder As String) As FileInfo()
        Dim Found As New List(Of FileInfo)
        For Each Candidate As FileInfo In New DirectoryInfo(Folder).GetFiles()
            If IsInList(Candidate.Name) = LookInSideTheFilterListOnly Then Found.Add(Candidate)
        Next
        Return Found.ToArray()
    End Function

    ''' <summary>
    ''' Patterns compare without case, and "*.*" takes every name, also one with no dot.
    ''' </summary>
    Private Function IsInList(ByVal FileName As String) As Boolean
        For Each Pattern As String In SearchExtensions
            Pattern = Pattern.Trim()
            If Pattern = "*.*" OrElse (Pattern <> "" AndAlso FileName.ToLowerInvariant() Like Pattern.ToLowerInvariant()) Then Return True
        Next
        Return False
    End Function
End Class

' Holds a profile's advanced backup settings as public fields with defaults. The file filter
' patterns live in a list that starts as the single pattern *.* and can be replaced from, or
' written back to, one comma-separated line.
Namespace Profiles
 Public Class AdvanceOptions
     Public EncriptionEnabled As Boolean = False
     Public OverWriteNewest As Boolean = True
     Public AutomaticGetNewFiles As Boolean = False
     Public DeleteFilesFromDestination As Boolean = False
     Public DeleteFoldersFromDestination As Boolean = False
     Public TimeMachineEnabled As Boolean = False
     Public TimeMachineVersions As Byte = 3
     Public FilterList As New ArrayList 'default: *.* means all file included
     Public IncludeEverythingInsideTheList As Boolean = True
     Public USBautoSyncAndBackupOnPlugIn As Boolean = False
     Public BackUpMode As Enumerations.BackUpMode = Enumerations.BackUpMode.Incremental

     Public Sub New()
         FilterList.Add("*.*")
     End Sub

     ''' <summary>
     ''' Replaces the whole list, trimming each comma-separated piece, so " *.txt, *.doc" gives
     ''' "*.txt" and "*.doc".
     ''' </summary>
     Public Sub LoadFilters(ByVal StringLine As String)
         FilterList.Clear()
         For Each Spliter As String In StringLine.Split(","c)
             FilterList.Add(Spliter.Trim)
         Next
     End Sub

     ''' <summary>
     ''' True only when the list holds exactly one entry, *.*.
     ''' </summary>
     Public Function IsFilterDefaultOne() As Boolean
         If FilterList.Count > 1 Then
             Return False
         Else
             If FilterList(0) <> "*.*" Then
                 Return False
             Else
                 Return True
             End If

         End If
     End Function
     Public Function GetAllFilterInOneLineString() As String
         Dim NewString As String = ""
         For Each Filter As String In FilterList
             NewString += Filter & ","
         Next
         ' Drops the comma added after the last filter, so LoadFilters can read the result back.
         Return NewString.Remove(NewString.Length - 1, 1)
     End Function
 End Class
End Namespace

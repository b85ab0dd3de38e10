''' <summary>
''' Opens a web address or a file with the desktop's opener (xdg-open), as the Windows shell opens
''' them for Process.Start; the Mono runtime here does not hand addresses and documents to the
''' desktop. A file that is not there throws, as the shell does.
''' </summary>
Public Module Desktop
    Public Function Open(ByVal Target As String) As Process
        If Not Target.Contains("://") Then
            Target = IO.Path.GetFullPath(Target)
            If Not IO.File.Exists(Target) Then Throw New IO.FileNotFoundException("Cannot find the specified file", Target)
        End If
        Return Process.Start(New ProcessStartInfo("xdg-open", """" & Target & """") With {.UseShellExecute = False})
    End Function
End Module

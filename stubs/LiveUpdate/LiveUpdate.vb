' Stand-in for the external LiveUpdate.exe updater: it downloads the update package (a zip) and
' unpacks its files into the program folder, where the program's next start renames each .ex_ to
' .exe. Arguments: the package address and the program folder; without them it takes the
' InternetUpdate setting from GeneralConfiguration.dll in its own folder, and that folder.
Imports System.IO
Imports System.IO.Compression

Module LiveUpdate
    Function Main(ByVal Args() As String) As Integer
        Dim ProgramFolder As String = If(Args.Length > 1, Args(1), AppDomain.CurrentDomain.BaseDirectory)
        Dim Address As String = If(Args.Length > 0, Args(0), ReadUpdateAddress(ProgramFolder))
        Dim Package As String = Path.GetTempFileName()
        Try
            Using Client As New Net.WebClient
                Client.DownloadFile(Address, Package)
            End Using
            Using Update As ZipArchive = ZipFile.OpenRead(Package)
                For Each Entry As ZipArchiveEntry In Update.Entries
                    Dim Target As String = Path.Combine(ProgramFolder, Entry.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(Target))
                    If Entry.Name <> "" Then Entry.ExtractToFile(Target, True)
                Next
            End Using
            Console.WriteLine("Update from " & Address & " unpacked into " & ProgramFolder)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("Update from " & Address & " failed: " & ex.Message)
            Return 1
        Finally
            File.Delete(Package)
        End Try
    End Function

    Private Function ReadUpdateAddress(ByVal ProgramFolder As String) As String
        For Each Line As String In File.ReadAllLines(Path.Combine(ProgramFolder, "GeneralConfiguration.dll"))
            If Line.Trim().StartsWith("InternetUpdate") Then Return Line.Substring(Line.IndexOf("="c) + 1).Trim()
        Next
        Return ""
    End Function
End Module

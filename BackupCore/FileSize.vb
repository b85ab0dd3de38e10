''' <summary>
''' Readable file sizes for the restore window, such as "512 bytes", "1.5 KB" or "2.25 MB".
''' </summary>
Public Class FileSize

    Public Function GetSizeFormatted(ByVal FilePath As String) As String
        Return ConvertSize(New IO.FileInfo(FilePath).Length)
    End Function

    Public Function ConvertSize(ByVal Bytes As Long) As String
        Dim Units As String() = {"bytes", "KB", "MB", "GB", "TB"}
        Dim Size As Double = Bytes
        Dim Unit As Integer = 0
        While Size >= 1024 AndAlso Unit < Units.Length - 1
            Size /= 1024
            Unit += 1
        End While
        If Unit = 0 Then Return Bytes & " bytes"
        Return Size.ToString("0.##") & " " & Units(Unit)
    End Function
End Class

' Stand-in for the outside INI library Nini (Nini.Config): the members that ABS calls, over a
' plain INI text file ("[Section]" headers and "key = value" lines).
Imports System.Collections.Specialized
Imports System.IO

Namespace Nini.Config

    Public Class IniConfig
        Friend ReadOnly Keys As New OrderedDictionary(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property Name As String

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Function Contains(key As String) As Boolean
            Return Keys.Contains(key)
        End Function

        ''' <summary>Nothing when the key is missing.</summary>
        Public Function [Get](key As String) As String
            Return CStr(Keys(key))
        End Function

        Public Sub [Set](key As String, value As Object)
            Keys(key) = If(value Is Nothing, "", value.ToString())
        End Sub
    End Class

    Public Class ConfigCollection
        Private ReadOnly Sections As New OrderedDictionary(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Nothing when the section is missing.</summary>
        Default Public ReadOnly Property Item(name As String) As IniConfig
            Get
                Return CType(Sections(name), IniConfig)
            End Get
        End Property

        Friend Function Add(name As String) As IniConfig
            ' Throws ArgumentException for a section that is already there.
            Dim config As New IniConfig(name)
            Sections.Add(name, config)
            Return config
        End Function

        Friend ReadOnly Property All As ICollection
            Get
                Return Sections.Values
            End Get
        End Property
    End Class

    Public Class IniConfigSource
        Private ReadOnly FilePath As String
        Public ReadOnly Property Configs As New ConfigCollection

        ''' <summary>Loads the file; a missing file throws FileNotFoundException.</summary>
        Public Sub New(filePath As String)
            Me.FilePath = filePath
            Dim current As IniConfig = Nothing
            For Each rawLine As String In File.ReadAllLines(filePath)
                Dim line As String = rawLine.Trim()
                If line = "" OrElse line.StartsWith(";") OrElse line.StartsWith("#") Then Continue For
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    Dim name As String = line.Substring(1, line.Length - 2).Trim()
                    current = If(Configs(name), Configs.Add(name))
                ElseIf current IsNot Nothing Then
                    Dim equals As Integer = line.IndexOf("="c)
                    If equals < 0 Then
                        current.Set(line, "")
                    Else
                        current.Set(line.Substring(0, equals).Trim(), line.Substring(equals + 1).Trim())
                    End If
                End If
            Next
        End Sub

        Public Function AddConfig(name As String) As IniConfig
            Return Configs.Add(name)
        End Function

        Public Sub Save()
            Save(FilePath)
        End Sub

        ''' <summary>
        ''' This stub writes only the parsed sections and keys back, so any comment or blank line
        ''' read from the file is lost on save. Nini instead keeps the comments of a loaded INI file
        ''' when it saves it.
        ''' </summary>
        Public Sub Save(path As String)
            Using writer As New StreamWriter(path, False)
                For Each config As IniConfig In Configs.All
                    writer.WriteLine("[" & config.Name & "]")
                    For Each entry As DictionaryEntry In config.Keys
                        writer.WriteLine(entry.Key & " = " & entry.Value)
                    Next
                    writer.WriteLine()
                Next
            End Using
        End Sub
    End Class

End Namespace

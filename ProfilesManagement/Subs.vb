Imports System
Imports System.Collections


Imports System.Security.Cryptography
Imports System.IO
Imports System.Globalization
Imports System.Reflection


Module Subs

#Region "Global Variables used within all modules and sub modules and classes"
  ''' <summary>
  ''' <para>This represents the holder for the system date format.</para>
  ''' </summary>
  Public _SystemDateFormat As String = ""

  ''' <summary>
  ''' <para>This represents the holder for actual product path which is used to avoid invalid relative path due to the assembly being executed from sub folders.</para>
  ''' <para>When assembly is called the path will always be initiated and having that variable with that path</para>
  ''' <para>value means we can use absolute path for generic configuration file by default.</para>
  ''' </summary>
  Public _ApplicationStartupPath As String = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetName().CodeBase).Replace("file:\", "").Replace("file:", "")

#End Region

#Region "Time common listener"
  ''' <summary>
  ''' <para>Available as subber of time to adjust only based on given request. When no format is required to be returned,</para>
  ''' <para>with an empty string, then the funtion will return the default System Date format based on machine regional settings.</para>
  ''' </summary>
  Public Function GetNowTime(Optional ByVal format As String = "") As Date
    ' The result is a Date, so the format only shapes an intermediate string. Parts that the
    ' format omits are lost; for example, "hh:mm" drops the seconds.
    If format = "" Then
      ' The en-US text is read back with the same en-US rules.
      Return Date.Parse(Now.ToString("", New CultureInfo("en-US")), New CultureInfo("en-US"))
    Else
      Return Date.ParseExact(Now.ToString(format), format, CultureInfo.CurrentCulture)
    End If
  End Function
#End Region

End Module

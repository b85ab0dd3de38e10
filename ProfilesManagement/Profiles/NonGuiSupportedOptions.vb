Imports System.IO
Imports Nini.Config
Imports System.Management

Namespace Profiles
''' <summary>
''' <para>This holds generic configuration settings.</para>
''' </summary>
Public Class NonGuiSupportedOptions

  ''' <summary>
  ''' <para>Represents the File encrytion extension.</para>
  ''' </summary>
  Private EncExtension As String = ".enc"

  ''' <summary>
  ''' <para>Represents the File encryption key.</para>
  ''' </summary>
  Private PasswordKey As String = ""

  ''' <summary>
  ''' <para>Represents the status for the Include subdirectories option within the Livesync profile during execution.</para>
  ''' </summary>
  Private LiveSyncIncSubd As Boolean = True

  ''' <summary>
  ''' <para>Represents the filter for the Livesync Add File memeber for LiveSync profile during execution.</para>
  ''' </summary>
  Private LiveSyncFilter As String = "*.*"

  ''' <summary>
  ''' <para>Represents the log file detail level.</para>
  ''' </summary>
  Private DetailLogLevel As Byte = 3

  ''' <summary>
  ''' <para>Describes the log file event date format.</para>
  ''' </summary>
  Private DLogFormat As String = "[MMM-dd]hh:mm-t"

  ''' <summary>
  ''' <para>Represents the sleep time between peek checks for an allowed CPU idle.</para>
  ''' </summary>
  Private CPUsleepTime As Integer = 10

  ''' <summary>
  ''' <para>Represents the allowed time difference between 2 same files to be considered the same file.</para>
  ''' </summary>
  Private SyncTimeDifferenceOffset As Double

  ''' <summary>
  ''' <para>Represents the destination drive to execute the profile on.</para>
  ''' </summary>
  Private TargetDrive As New DriveDetails

  ''' <summary>
  ''' <para>Sets or gets the File enc extension.</para>
  ''' </summary>
  Public Property EncriptionExtension() As String
    Get
      Return EncExtension
    End Get
    Set(ByVal value As String)
      ' Only Nothing falls back to ".enc"; an empty string is stored as given.
      If value Is Nothing Then
        EncExtension = ".enc"
      Else
        EncExtension = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the File enc password key.</para>
  ''' </summary>
  Public Property EncriptionPasswordKey() As String
    Get
      Return PasswordKey
    End Get
    Set(ByVal value As String)
      ' Nothing becomes an empty key, so the getter never returns Nothing.
      If value Is Nothing Then
        PasswordKey = ""
      Else
        PasswordKey = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the enablement status for Include subdirectories option within the Livesync profile.</para>
  ''' </summary>
  Public Property LiveSyncIncludeSubdirectories() As Boolean
    Get
      Return LiveSyncIncSubd
    End Get
    Set(ByVal value As Boolean)
      If value.ToString = "" Then
        LiveSyncIncSubd = True
      Else
        LiveSyncIncSubd = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the filter for the Livesync Add File memeber for LiveSync profile during execution.</para>
  ''' </summary>
  Public Property LiveSyncOneFilter() As String
    Get
      Return LiveSyncFilter
    End Get
    Set(ByVal value As String)
      ' Nothing restores the match-all "*.*" filter; any other text, including empty, is kept.
      If value Is Nothing Then
        LiveSyncFilter = "*.*"
      Else
        LiveSyncFilter = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the log file event date format.</para>
  ''' </summary>
  Public Property LogDateFormat() As String
    Get
      Return DLogFormat
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        DLogFormat = "[MMM-dd]hh:mm-t"
      Else
        DLogFormat = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the log file detail level.</para>
  ''' </summary>
  Public Property LogDetailLevel() As Integer
    Get
      Return DetailLogLevel
    End Get
    Set(ByVal value As Integer)
      ' Zero selects the default level 3, and anything above 6 is capped at 6. Negative values are
      ' not clamped, and converting them to the Byte field raises an OverflowException.
      If value = 0 Then
        DetailLogLevel = 3 ' default value
      Else
        If value > 6 Then
          DetailLogLevel = 6 ' maximum value
        Else
          DetailLogLevel = value
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the CPU idle pick check period.</para>
  ''' </summary>
  Public Property CPUsleepTimeMilSec() As Integer
    Get
      Return CPUsleepTime
    End Get
    Set(ByVal value As Integer)
      ' Zero becomes 1 so that a sleep period is never zero. Negative values are stored unchanged.
      If value = 0 Then
        CPUsleepTime = 1
      Else
        CPUsleepTime = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Represents the allowed time diffrence between 2 same files to be considered the same file (shift).</para>
  ''' </summary>
  Public Property SyncFolderTimeDifferenceOffset() As Double
    Get
      Return SyncTimeDifferenceOffset
    End Get
    Set(ByVal value As Double)
      If value = 0 Then
        Dim generalConfig As IniConfigSource = New IniConfigSource(_ApplicationStartupPath & "\" & "GeneralConfiguration.dll")
        SyncTimeDifferenceOffset = Convert.ToDouble(generalConfig.Configs("Backup").Get("SyncFolderTimeDifferenceOffset"))
      Else
        SyncTimeDifferenceOffset = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Retrieves the requested drive Serial number and Model so as to identify the same drive even the minute letter changes is caused by Cloning the drive and the overridding the originial one.</para>
  ''' </summary>
  Public Function GetDriveSerial() As String
    Dim IntrfaceType As String = ""
    Dim DriveSerial As String = ""
    Dim DriveModel As String = ""
    Try
      ' Each physical disk is walked to its partitions and then to its logical disks, which maps a
      ' drive letter back to the hardware it sits on.
      Dim HDData As New ManagementObjectSearcher("select * from win32_diskdrive")
      For Each hd As ManagementObject In HDData.Get
        For Each diskPart As ManagementObject In hd.GetRelated("Win32_DiskPartition")
          For Each logicDisk As ManagementObject In diskPart.GetRelated("Win32_LogicalDisk")
            ' WMI reports Name as a letter and colon, such as "E:", so DriveLetter must use that
            ' exact form. "E:\" never matches.
            If TargetDrive.DriveLetter = logicDisk("Name") Then
              IntrfaceType = hd("InterfaceType")
              Select Case IntrfaceType
                Case "USB"
                  ' The PnP ID is split on both '\' and '&', and the second-to-last piece is used.
                  ' For example, "USBSTOR\DISK&VEN_A&PROD_B\12345&0" gives "12345".
                  Dim pnpDeviceIDFull As String() = hd("PnPDeviceID").Split("\&".ToCharArray)
                  DriveSerial = pnpDeviceIDFull(pnpDeviceIDFull.Length - 2)
                Case "IDE"
                  DriveSerial = hd("SerialNumber")
                ' Other interface types leave the serial empty, which gives results like
                ' "|Model|SCSI".
                Case Else
              End Select
              DriveModel = hd("Model")
              ' Only the first matching logical disk is used. The result format is
              ' "serial|model|interface".
              Return DriveSerial & "|" & DriveModel & "|" & IntrfaceType
            End If
          Next
        Next
      Next
    Catch ex As Exception

    End Try
    ' This is reached when no disk matched or when any exception was swallowed. An unmatched
    ' letter yields "||".
    Return DriveSerial & "|" & DriveModel & "|" & IntrfaceType
  End Function

  ''' <summary>
  ''' <para>Sets or gets the requested drive serial number.</para>
  ''' </summary>
  Public Property DriveSerialNumber() As String
    Get
      Return TargetDrive.DiskUniqueNumberIdentifier
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        TargetDrive.DiskUniqueNumberIdentifier = ""
      Else
        TargetDrive.DiskUniqueNumberIdentifier = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' <para>Sets or gets the requested drive properties.</para>
  ''' </summary>
  Public Property DriveProperties() As DriveDetails
    Get
      Return TargetDrive
    End Get
    Set(ByVal value As DriveDetails)
      ' The caller's instance is stored, not a copy, so later changes made through either
      ' reference are shared.
      TargetDrive = value
    End Set
  End Property
End Class

''' <summary>
''' <para>Handles requested drive properties.</para>
''' </summary>
Public Class DriveDetails

  ''' <summary>
  ''' <para>Represents the unique drive serial number.</para>
  ''' </summary>
  Public DiskUniqueNumberIdentifier As String = ""

  ''' <summary>
  ''' <para>Represents the drive model as decoded from the OS.</para>
  ''' </summary>
  Public DriveModel As String = "NotDecoded"

  ''' <summary>
  ''' <para>Represents the requested drive letter.</para>
  ''' </summary>
  Public DriveLetter As String = ""

  ''' <summary>
  ''' <para>Represents the drive type as decoded from the OS.</para>
  ''' </summary>
  Public DriveType As String = "NotDecoded"

  ''' <summary>
  ''' <para>Determines if the given drive is the one deemed as destination in Profile configuration.</para>
  ''' </summary>
  Public Function IsThisTheNewArrivedDriveMyDestination(ByVal NewDetectedDrive As String) As Boolean
    ' This is an exact, case-sensitive comparison with no trimming.
    If DiskUniqueNumberIdentifier = NewDetectedDrive Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' <para>Cleans values for the requested drive which consists of resetting back to default the properties.</para>
  ''' </summary>
  Public Sub Clean()
    ' These must stay the same as the field initializers above so that a cleaned instance equals a
    ' new one.
    DiskUniqueNumberIdentifier = ""
    DriveModel = "NotDecoded"
    DriveLetter = ""
    DriveType = "NotDecoded"
  End Sub
End Class
End Namespace

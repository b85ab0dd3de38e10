' Produces small shell icons as bitmaps for files and folders. GetIcon asks the Windows shell for
' the icon handle of a path through SHGetFileInfo, copies it into a managed Bitmap and then frees
' the native handle. GetFTPicon and GetHDicon first map a remote or backup path to a local one.
' They return the shell icon when that file or folder exists there, and a resource image
' otherwise.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms


Public Class ExtractIcon

    ''' <summary>
    ''' Fills psfi for the given path; with SHGFI_ICON set, hIcon receives an icon handle that the
    ''' caller must free with DestroyIcon.
    ''' </summary>
    <DllImport("Shell32.dll")> _
    Public Shared Function SHGetFileInfo( _
    ByVal pszPath As String, ByVal dwFileAttributes As UInt32, _
    ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Int32, _
    ByVal uFlags As UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' Frees an icon handle that the shell made.
    ''' </summary>
    <DllImport("User32.dll")> _
    Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Const SHGFI_ICON As Integer = &H100
    Const SHGFI_SMALLICON As Integer = &H1
    Const SHGFI_LARGEICON As Integer = &H0

    ''' <summary>
    ''' GetIcon tests only for Small_16x16; any other value, Big_32x32 included, yields the shell's
    ''' large icon.
    ''' </summary>
    Public Enum IconSize
        Small_16x16 = &H1
        Big_32x32 = &H2
    End Enum

    ''' <summary>
    ''' Sequential layout and the fixed 256 and 80 character buffers let the marshaller match the
    ''' native structure that SHGetFileInfo writes into.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SHFILEINFO
        Public hIcon As IntPtr ' : icon
        Public iIcon As Integer ' : icoIndex
        Public dwAttributes As UInteger ' : SFGAO_ flags
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure

    Public Function GetIcon(ByVal GetIconPath As String, ByVal Size As IconSize) As Bitmap

        Dim tmpIcon As System.Drawing.Icon
        Dim shfi As SHFILEINFO = New SHFILEINFO()

        If Size = IconSize.Small_16x16 Then
            SHGetFileInfo(GetIconPath, 0, shfi, _
              Marshal.SizeOf(shfi), SHGFI_ICON Or SHGFI_SMALLICON)
            tmpIcon = System.Drawing.Icon.FromHandle(shfi.hIcon)
        Else
            SHGetFileInfo(GetIconPath, 0, shfi, _
              Marshal.SizeOf(shfi), SHGFI_ICON)
            tmpIcon = System.Drawing.Icon.FromHandle(shfi.hIcon)
        End If

        ' ToBitmap makes a managed copy, so the icon wrapper and the native handle can both be
        ' released afterwards; Icon.FromHandle does not own the handle, hence the explicit
        ' DestroyIcon.
        GetIcon = tmpIcon.ToBitmap()
        tmpIcon.Dispose()
        DestroyIcon(shfi.hIcon)

    End Function

    Public Function GetFTPicon(ByVal FTPpath As String, ByVal LocalBasePath As String, ByVal IsFolder As Boolean) As Bitmap
        Dim TargetPath As String
        ' Joins the parts without adding a separator: base "C:\Mirror" and "/site/a.txt" give
        ' "C:\Mirror\site\a.txt".
        TargetPath = LocalBasePath & FTPpath.Replace("/", "\")
        ' Missing targets fall back to resource images: add for folders and arrow_right for files.
        If IsFolder Then
            If Directory.Exists(TargetPath) Then
                Return GetIcon(TargetPath, IconSize.Small_16x16)
            Else
                Return My.Resources.add
            End If
        Else
            If File.Exists(TargetPath) Then
                Return GetIcon(TargetPath, IconSize.Small_16x16)
            Else
                Return My.Resources.arrow_right
            End If
        End If
    End Function
    ''' <summary>
    ''' Swaps the destination root plus the source's last folder for the source path. With
    ''' SrcBasePath "C:\Data\Docs" and DstRootPath "D:\Bak", "D:\Bak\Docs\x.txt" becomes
    ''' "C:\Data\Docs\x.txt". SrcBasePath must contain a path separator, otherwise Substring(-1) throws.
    ''' </summary>
    Public Function GetHDicon(ByVal BackupPath As String, ByVal SrcBasePath As String, ByVal DstRootPath As String, ByVal IsFolder As Boolean) As Bitmap
        Dim TargetPath As String
        TargetPath = BackupPath.Replace(DstRootPath & SrcBasePath.Substring(SrcBasePath.LastIndexOfAny("\/".ToCharArray)), SrcBasePath)
        If IsFolder Then
            If Directory.Exists(TargetPath) Then
                Return GetIcon(TargetPath, IconSize.Small_16x16)
            Else
                Return My.Resources.add
            End If
        Else
            If File.Exists(TargetPath) Then
                Return GetIcon(TargetPath, IconSize.Small_16x16)
            Else
                Return My.Resources.arrow_right
            End If
        End If
    End Function


End Class

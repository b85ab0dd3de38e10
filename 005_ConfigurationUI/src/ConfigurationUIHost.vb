Imports Profiles = ProfilesManagement.Profiles
Imports System.IO

Partial Public Class ConfigurationUI
    Inherits System.Windows.Forms.UserControl

    Private _Navigation As Short = 0
    Private FolderSyncNode As New TreeNode
    Private ZipNode As New TreeNode
    Private FTPnode As New TreeNode
    Private ScheduleNode As New TreeNode
    Private BackupProfile As New Profiles.BackupProfileExposed
    ''' <summary>
    ''' The whole path is lowercased, not only the prefix. The Replace only removes the "file:\"
    ''' form the CodeBase takes after GetDirectoryName.
    ''' </summary>
    Private ApplicationStartupPath As String = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).ToLower.Replace("file:\", "")
    ''' <summary>
    ''' Field initializers run in declaration order, so this reads the profile created just above;
    ''' moving it above BackupProfile would dereference Nothing. It holds the default profile's
    ''' value, not one loaded later.
    ''' </summary>
    Private tmpDeleteFileSelection As Boolean = BackupProfile._AdvanceOptions.DeleteFilesFromDestination

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' GetNames lists the names ordered by underlying value, not by declaration.
        DayX.DataSource = System.Enum.GetNames(GetType(ProfilesManagement.Enumerations.Days))
        MonthX.DataSource = System.Enum.GetNames(GetType(ProfilesManagement.Enumerations.Months))

        ' Clears any designer-made nodes so the menu holds only the keys added below.
        TreeMenu.Nodes.Clear()

        TreeMenu.Nodes.Add("FileConfiguration", "File Configuration", 0, 0)
        TreeMenu.Nodes("FileConfiguration").Nodes.Add("AdvanceConfiguration", "Advance Configuration", 1, 1)
        TreeMenu.Nodes.Add("TypeofBackup", "Type of Backup", 4, 4)
        TreeMenu.Nodes.Add("Schedule", "Schedule", 8, 8)
        TreeMenu.Nodes.Add("FolderSyncronization", "Folder Syncronization", 3, 3)
        TreeMenu.Nodes.Add("FileZipName", "File Zip Name", 2, 2)
        TreeMenu.Nodes.Add("FTPLoginDetails", "FTP Login Details", 5, 5)
        TreeMenu.Nodes.Add("FolderConfiguration", "Folder Configuration", 6, 6)

        TreeMenu.Nodes("FolderConfiguration").Nodes.Add("BackupFilters", "Backup Filters", 7, 7)
        TreeMenu.Nodes.Add("Status", "Status", 9, 9)

        ' These key lookups must follow the Add calls. The key indexer returns Nothing for an
        ' unknown key, so renaming a key above breaks these fields.
        FolderSyncNode = TreeMenu.Nodes("FolderSyncronization")
        ZipNode = TreeMenu.Nodes("FileZipName")
        FTPnode = TreeMenu.Nodes("FTPLoginDetails")
        ScheduleNode = TreeMenu.Nodes("Schedule")

        FixTypeOfBackupNodes()

        ExistingProfiles.Items.Clear()
        ' GetFiles throws if the Backups folder does not exist, which fails the constructor. Only
        ' file names are listed, not full paths.
        Dim profileslist As New DirectoryInfo(Application.StartupPath & "\Backups")
        ' A three-letter extension pattern also matches longer extensions that start with "bak".
        Dim profileFiles() As FileInfo = profileslist.GetFiles("*.bak")
        For Each profile As FileInfo In profileFiles
            ExistingProfiles.Items.Add(profile.Name)
        Next
    End Sub



    ''' <summary>
    ''' Each Get copies the current screen values into BackupProfile before returning it, so reading
    ''' this property changes the stored profile. The same instance is returned, not a copy.
    ''' </summary>
    Public Property ShowGetFullProfile() As ProfilesManagement.Profiles.BackupProfileExposed
        Get
            GetAllInformationFromScreen()
            Return BackupProfile
        End Get
        Set(ByVal value As ProfilesManagement.Profiles.BackupProfileExposed)
            ' The caller's instance is kept, and later reads of this property write the screen
            ' values into it.
            BackupProfile = value
            LoadProfile(BackupProfile)
        End Set
    End Property

    Public Property title() As String
        Get
            title = ConfigurationTitle.Text
        End Get
        Set(ByVal value As String)

            ConfigurationTitle.Text = value

        End Set
    End Property


    Public WriteOnly Property LoadProfileFromName() As String
        Set(ByVal value As String)
            Dim tmp As New ProfilesManagement.Profiles.BackupProfileExposed(value)
            BackupProfile = tmp
            LoadProfile(BackupProfile)
            BackupProfile._Schedule.GetProfileCountDown()
        End Set
    End Property


    Public Sub AddNewProfile()
        ' Only the name box changes, while BackupProfile and the other controls keep their current
        ' values.
        ProfileName.Text = "NewProfile.bak"
    End Sub
End Class

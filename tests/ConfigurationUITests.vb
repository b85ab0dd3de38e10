Imports System.IO
Imports Enumerations = ProfilesManagement.Enumerations
Imports ProfilesManagement.Profiles

Public Class ConfigurationUITests

    ''' <summary>
    ''' The profile configuration window as the main window opens it, and its screen.
    ''' </summary>
    Private Shared Function OpenScreen(ByRef Window As ABS.ProfileConfiguration, Optional ByVal Profile As String = "") As ConfigurationUI.ConfigurationUI
        ' loadProfile runs before Show, so the saved values are already in place when the window
        ' first appears. An empty name opens a new, blank profile.
        Window = New ABS.ProfileConfiguration
        If Profile <> "" Then Window.loadProfile(Profile)
        Window.Show()
        Return Find(Of ConfigurationUI.ConfigurationUI)(Window, "ConfigurationScreen")
    End Function

    ''' <summary>
    ''' Sets Text directly, so change handlers run, but no key events are sent.
    ''' </summary>
    Private Shared Sub Type(ByVal Screen As Control, ByVal Box As String, ByVal Text As String)
        Find(Of Control)(Screen, Box).Text = Text
    End Sub

    ''' <summary>
    ''' Check boxes toggle and radio buttons are set to checked. Anything else must be a Button,
    ''' otherwise CType throws an InvalidCastException.
    ''' </summary>
    Private Shared Sub Click(ByVal Screen As Control, ByVal Name As String)
        Dim Target As Control = Find(Of Control)(Screen, Name)
        If TypeOf Target Is CheckBox Then
            CType(Target, CheckBox).Checked = Not CType(Target, CheckBox).Checked
        ElseIf TypeOf Target Is RadioButton Then
            CType(Target, RadioButton).Checked = True
        Else
            CType(Target, Button).PerformClick()
        End If
    End Sub

    Private Shared Function Pages(ByVal Screen As Control) As String
        ' Only top-level node Names are listed, so child pages such as "BackupFilters" do not
        ' appear.
        Return String.Join(",", Find(Of TreeView)(Screen, "TreeMenu").Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))
    End Function

    <Fact>
    Public Sub NewProfileIsSavedWithTheValuesOnScreen()
        Dim Scratch As String = FreshFolders()
        Dim Window As ABS.ProfileConfiguration = Nothing
        Dim Screen As ConfigurationUI.ConfigurationUI = OpenScreen(Window)
        Dim Browse As Button = Find(Of Button)(Screen, "BrowseSourceFolder")
        ' A layout check: the browse button's right edge has to fall inside its parent's client
        ' width.
        Assert.InRange(Browse.Right, 0, Browse.Parent.ClientSize.Width)
        Type(Screen, "ProfileName", "nightly")
        Type(Screen, "SourceFolder", MakeTree(Path.Combine(Scratch, "src")))
        Type(Screen, "DestinationFolder", MakeTree(Path.Combine(Scratch, "dst")))
        Click(Screen, "DirectCopy")
        Click(Screen, "Daily")
        ' Hour, Min and AmPm are stored together as the schedule time, so "9", "30" and "PM"
        ' become "9:30 PM".
        Type(Screen, "Hour", "9")
        Type(Screen, "Min", "30")
        Type(Screen, "AmPm", "PM")
        ' EnableProfile is a button. Its caption turning to "Disable Profile" shows that the
        ' profile is now enabled.
        Click(Screen, "EnableProfile")
        Assert.Equal("Disable Profile", Find(Of Button)(Screen, "EnableProfile").Text)
        Click(Window, "Save")
        ' Saving closes and disposes the window.
        Assert.True(Window.IsDisposed)

        ' The profile is read back by name plus ".bak", so "nightly" is found as "nightly.bak".
        Dim Saved As New BackupProfileExposed("nightly.bak")
        Assert.True(Saved._ProfileOK)
        Assert.True(Saved._ProfileEnabled)
        Assert.Equal(Path.Combine(Scratch, "src"), Saved._SourceFolder)
        Assert.Equal(Path.Combine(Scratch, "dst"), Saved._DestinationFolder)
        Assert.Equal(Enumerations.BackUpType.DirectCopy, Saved._Schedule.TypeOfBackup)
        Assert.Equal(Enumerations.BackUpFrequency.Daily, Saved._Schedule.Frequency)
        Assert.Equal("9:30 PM", Saved._Schedule.Time)
    End Sub

    <Fact>
    Public Sub SavedProfileIsShownAndItsChangesAreSaved()
        Dim Scratch As String = FreshFolders()
        ' The profile is saved directly, without the window, so that the screen is tested on
        ' loading an existing file: FTP, Yearly, March, Friday.
        Dim Profile As New BackupProfileExposed With {._ProfileName = "weekly", ._SourceFolder = MakeTree(Path.Combine(Scratch, "src")), ._DestinationFolder = MakeTree(Path.Combine(Scratch, "dst")),
            ._ZIPtargetFile = "", ._ProfileEnabled = True, ._FTPdata = New Enumerations.FTPdetails With {.FTPaddress = "127.0.0.1:2121", .FTPuser = "me"},
            ._Schedule = New BackupProfileSchedule With {.TypeOfBackup = Enumerations.BackUpType.FTP, .Frequency = Enumerations.BackUpFrequency.Yearly, .Time = "7:05 AM",
                                                        .DayOfTheWeek = Enumerations.Days.Friday, .Repetitions = "2", .MonthName = Enumerations.Months.March}}
        Profile._AdvanceOptions.EncriptionEnabled = True
        Profile._AdvanceOptions.LoadFilters("*.doc")
        Profile._AdvanceOptions.IncludeEverythingInsideTheList = False
        Assert.True(CBool(Profile.SaveProfile))

        Dim Window As ABS.ProfileConfiguration = Nothing
        Dim Screen As ConfigurationUI.ConfigurationUI = OpenScreen(Window, "weekly.bak")
        Assert.True(Find(Of RadioButton)(Screen, "FTP").Checked)
        Assert.True(Find(Of RadioButton)(Screen, "Yearly").Checked)
        ' The minutes keep their leading zero: "7:05 AM" splits into "7", "05" and "AM".
        Assert.Equal("7|05|AM|Friday|2|March", String.Join("|", {"Hour", "Min", "AmPm", "DayX", "FreqX", "MonthX"}.Select(Function(b) Find(Of Control)(Screen, b).Text)))
        ' MonthX is enabled under Yearly; under Monthly it is disabled.
        Assert.True(Find(Of Control)(Screen, "MonthX").Enabled)
        Assert.Equal("127.0.0.1:2121|me", Find(Of Control)(Screen, "FTP_url").Text & "|" & Find(Of Control)(Screen, "FTP_user").Text)
        Assert.True(Find(Of CheckBox)(Screen, "Encription").Checked)
        ' IncludeEverythingInsideTheList being False shows up as the "EveryThingButList" radio
        ' button.
        Assert.True(Find(Of RadioButton)(Screen, "EveryThingButList").Checked)
        Assert.Equal("*.doc", Find(Of Control)(Screen, "FilterList").Text)
        Assert.Equal("Disable Profile", Find(Of Button)(Screen, "EnableProfile").Text)
        Assert.StartsWith("Yearly Every March @7:05 AM", Find(Of Control)(Screen, "CurrentSchedule").Text)

            ' Switching the reopened profile to Zip and saving overwrites "weekly.bak". The month,
            ' the encryption and the filter mode survive the save, as the asserts below check.
            Click(Screen, "Zip")
            Type(Screen, "ZipFileName", "weekly.zip")
            Click(Window, "Save")

        Dim Saved As New BackupProfileExposed("weekly.bak")
        Assert.Equal(Enumerations.BackUpType.ZIP, Saved._Schedule.TypeOfBackup)
        Assert.Equal("weekly.zip", Saved._ZIPtargetFile)
        Assert.Equal(Enumerations.Months.March, Saved._Schedule.MonthName)
        Assert.True(Saved._AdvanceOptions.EncriptionEnabled)
        Assert.False(Saved._AdvanceOptions.IncludeEverythingInsideTheList)

        ' The file text is taken before editing: after Cancel it must be unchanged, and no file
        ' may exist under the typed new name.
        Dim Before As String = File.ReadAllText(Path.Combine(BackupsFolder, "weekly.bak"))
        Screen = OpenScreen(Window, "weekly.bak")
        Click(Screen, "DirectCopy")
        Type(Screen, "ProfileName", "other")
        Click(Window, "Cancel")
        Assert.Equal(Before, File.ReadAllText(Path.Combine(BackupsFolder, "weekly.bak")))
        Assert.False(File.Exists(Path.Combine(BackupsFolder, "other.bak")))
    End Sub

    <Fact>
    Public Sub SideTreeFollowsTheTypeAndNavigationWalksItsPages()
        FreshFolders()
        Dim Window As ABS.ProfileConfiguration = Nothing
        ' Window is listed in the Using block as a Form, so it is disposed when the test ends
        ' without anything being saved.
        Using Screen As ConfigurationUI.ConfigurationUI = OpenScreen(Window), Closer As Form = Window
            ' ZIP adds FileZipName after Schedule, and FTP adds FTPLoginDetails there. LiveSync
            ' replaces Schedule with FolderSyncronization.
            Assert.Equal("FileConfiguration,TypeofBackup,Schedule,FolderConfiguration,Status", Pages(Screen))
            Click(Screen, "Zip")
            Assert.Equal("FileConfiguration,TypeofBackup,Schedule,FileZipName,FolderConfiguration,Status", Pages(Screen))
            Click(Screen, "FTP")
            Assert.Equal("FileConfiguration,TypeofBackup,Schedule,FTPLoginDetails,FolderConfiguration,Status", Pages(Screen))
            Click(Screen, "LiveSync")
            Assert.Equal("FileConfiguration,TypeofBackup,FolderSyncronization,FolderConfiguration,Status", Pages(Screen))

            Dim Tabs As TabControl = Find(Of TabControl)(Screen, "TabMenu")
            ' Tab names are not the same as side-tree node names ("TypeOfBackup" against
            ' "TypeofBackup", "FolderSync" against "FolderSyncronization").
            Assert.Equal("FileConfiguration", Tabs.SelectedTab.Name)
            Assert.False(Find(Of Button)(Screen, "NavPrev").Enabled)
            Click(Screen, "NavNext")
            Click(Screen, "NavNext")
            Click(Screen, "NavNext")
            ' Three NavNext clicks from the first tab reach FolderSync. The step label counts 7
            ' steps, which is not the number of top-level nodes in the side tree.
            Assert.Equal("FolderSync", Tabs.SelectedTab.Name)
            Assert.Equal("Folder Syncronization", Find(Of Label)(Screen, "MenuTitle").Text)
            Assert.Equal("Step 4 of 7", Find(Of Label)(Screen, "StepLabel").Text)
            Click(Screen, "NavPrev")
            Assert.Equal("TypeOfBackup", Tabs.SelectedTab.Name)
            ' BackupFilters is a child node, found with searchAllChildren. Selecting it switches
            ' the tabs to FileFilter.
            Find(Of TreeView)(Screen, "TreeMenu").SelectedNode = Find(Of TreeView)(Screen, "TreeMenu").Nodes.Find("BackupFilters", True)(0)
            Assert.Equal("FileFilter", Tabs.SelectedTab.Name)

            ' The filter group stays disabled until EnableFilters is checked.
            Assert.False(Find(Of Control)(Screen, "GroupBox12").Enabled)
            Click(Screen, "EnableFilters")
            Assert.True(Find(Of Control)(Screen, "GroupBox12").Enabled)
            Click(Screen, "DirectCopy")
            Find(Of TreeView)(Screen, "TreeMenu").SelectedNode = Find(Of TreeView)(Screen, "TreeMenu").Nodes("Schedule")
            Click(Screen, "Monthly")
            ' Under Monthly, DayX is enabled and FreqX is visible, but MonthX is disabled.
            Assert.True(Find(Of Control)(Screen, "DayX").Enabled And Find(Of Control)(Screen, "FreqX").Visible And Not Find(Of Control)(Screen, "MonthX").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CopyPropertiesFromFillsTheScreenAndKeepsTheName()
        Dim Scratch As String = FreshFolders()
        Dim Template As New BackupProfileExposed With {._ProfileName = "template", ._SourceFolder = MakeTree(Path.Combine(Scratch, "src")), ._DestinationFolder = MakeTree(Path.Combine(Scratch, "dst")),
            ._ZIPtargetFile = "t.zip", ._FTPdata = New Enumerations.FTPdetails,
            ._Schedule = New BackupProfileSchedule With {.TypeOfBackup = Enumerations.BackUpType.ZIP, .Frequency = Enumerations.BackUpFrequency.Weekly, .Time = "6:15 PM", .DayOfTheWeek = Enumerations.Days.Sunday, .Repetitions = "1"}}
        Assert.True(CBool(Template.SaveProfile))

        Dim Window As ABS.ProfileConfiguration = Nothing
        Using Screen As ConfigurationUI.ConfigurationUI = OpenScreen(Window), Closer As Form = Window
            Type(Screen, "ProfileName", "copy")
            ' Picking an existing profile copies its settings but keeps the name already typed.
            ' Its ZIP type also brings back the FileZipName page.
            Find(Of ComboBox)(Screen, "ExistingProfiles").SelectedItem = "template.bak"
            Assert.Equal("copy", Find(Of Control)(Screen, "ProfileName").Text)
            Assert.Equal(Path.Combine(Scratch, "src"), Find(Of Control)(Screen, "SourceFolder").Text)
            Assert.Equal("t.zip", Find(Of Control)(Screen, "ZipFileName").Text)
            Assert.True(Find(Of RadioButton)(Screen, "Weekly").Checked)
            Assert.Contains("FileZipName", Pages(Screen))
        End Using
    End Sub
End Class

' Builds a WinForms TreeNode hierarchy that groups every backup profile from Subs._BackupProfiles
' under category nodes, in one of four groupings: enabled state and health, schedule frequency,
' live versus scheduled, or encryption. Each public get function calls its matching private loader
' and then returns the shared BTree root. Every loader follows the same steps: clear the root, add
' fixed category nodes with tooltips, place each profile under a category keyed by its name, then
' attach up to three log-file children (.scn, .log, .del) found through Subs.CheckFileExist. Only
' one grouping exists at a time, because all loaders rebuild the same node.
Imports System.Windows.Forms
Imports ProfilesManagement


Public Class BackupTree

    ''' <summary>
    ''' Single root reused by every view. Each get call clears and refills it, so the same instance
    ''' is handed back each time, and a node obtained earlier changes when another view is
    ''' requested.
    ''' </summary>
    Private BTree As New TreeNode

    Event ProfileTreeLoadError(ByVal ProfileName As String)


#Region "Get TreeView from Profiles"

    ''' <summary>
    ''' Rebuilds the root grouped into Active, Dormant and, when needed, Broken, and returns it.
    ''' </summary>
    Function getTreeEnableDisable() As TreeNode
        LoadTreeEnableDisable()
        Return BTree
    End Function
    ''' <summary>
    ''' Rebuilds the root grouped by schedule frequency, with live-mode profiles under Outside
    ''' Schedule.
    ''' </summary>
    Function getTreeByYearMonthDay() As TreeNode
        LoadTreeFrequency()
        Return BTree
    End Function
    ''' <summary>
    ''' Rebuilds the root grouped into Live-Sync and Scheduled profiles.
    ''' </summary>
    Function getTreeByScheduleOrLive()
        LoadTreeScheduleLive()
        Return BTree
    End Function
    ''' <summary>
    ''' Rebuilds the root grouped by whether encryption is enabled.
    ''' </summary>
    Function getTreeByEncriptedOrNot() As TreeNode
        LoadTreeEncriptedOrNot()
        Return BTree
    End Function
#End Region


#Region "Load Trees"

    Private Sub LoadTreeEnableDisable()
        ' Clearing first keeps a second call from stacking new categories and profiles on top of
        ' the nodes left by the previous view.
        BTree.Nodes.Clear()

        BTree.Text = "Profiles"
        BTree.ImageIndex = Enumerations.ProfileIcons.Profiles
        ' The third argument is the image index into the TreeView's ImageList. Log children use
        ' Scann for .scn, LogFile for .log and Deleted for .del in every view.
        BTree.Nodes.Add("Active", "Active Profiles", Enumerations.ProfileIcons.Active)
        BTree.Nodes("Active").ToolTipText = "All Profiles that are healthy to be executed and " & vbNewLine & _
        "there is no information missing"

        ' Active and Dormant are always present, even when no profile falls under them, unlike
        ' Broken.
        BTree.Nodes.Add("Dormant", "Dormant Profiles", Enumerations.ProfileIcons.NotActive)
        BTree.Nodes("Dormant").ToolTipText = "This profiles will not be executed on their respective target times" & vbNewLine & _
        "you can activate changing the Enable/Disable status"


        ' Key of the category the current profile is placed under, reused below so its log
        ' children attach beneath that same category.
        Dim _ParentDir As String = ""

        ' Profiles appear in the order GetAllProfiles yields them; nothing here sorts the tree.
        For Each Profiles As ProfilesManagement.Profiles.BackupProfileExposed In Subs._BackupProfiles.GetAllProfiles


            ' Enabled and healthy goes to Active, enabled but not OK goes to Broken, and disabled
            ' goes to Dormant whatever its health, so a disabled profile with missing information
            ' still lands in Dormant.
            If Profiles._ProfileEnabled = True Then
                If Profiles._ProfileOK = True Then
                    _ParentDir = "Active"
                Else
                    _ParentDir = "Broken"
                    ' Broken is created on the first enabled but unhealthy profile, so it appears
                    ' only when such a profile exists and always after Active and Dormant.
                    If BTree.Nodes.ContainsKey("Broken") = False Then
                        BTree.Nodes.Add("Broken", "Broken Profiles", Enumerations.ProfileIcons.Broken)
                        BTree.Nodes("Broken").ToolTipText = "This profiles are not monitored for execution, as some information" & vbNewLine & "is missing or the file .BAK is damaged or cannot be read."
                    End If
                End If
            Else
                _ParentDir = "Dormant"
            End If

            ' The profile name is both key and label. Key lookups return the first matching node,
            ' so if two profiles shared a name, all their log children would be attached under the
            ' first one.
            BTree.Nodes(_ParentDir).Nodes.Add(Profiles._ProfileName.ToString, Profiles._ProfileName.ToString, GetNodeIcon(Profiles))

            ' A non-empty result from CheckFileExist counts as the file being present, and that
            ' string becomes the child's key and label. The call is repeated for the add and for
            ' the tooltip lookup, so it must return the same string each time, or the lookup
            ' returns Nothing and setting ToolTipText throws.
            If Subs.CheckFileExist(Profiles._ProfileName, ".scn") <> "" Then
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Enumerations.ProfileIcons.Scann)
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".scn")).ToolTipText = "Last Backup scan logfile"
            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".log") <> "" Then
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".log"), Subs.CheckFileExist(Profiles._ProfileName, ".log"), Enumerations.ProfileIcons.LogFile)
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".log")).ToolTipText = "Last Backup activities logfile"

            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".del") <> "" Then
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".del"), Subs.CheckFileExist(Profiles._ProfileName, ".del"), Enumerations.ProfileIcons.Deleted)
                BTree.Nodes(_ParentDir).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".del")).ToolTipText = "Last Backup deleted itmes logfile"

            End If
        Next

    End Sub
    Private Sub LoadTreeFrequency()

        BTree.Nodes.Clear()

        BTree.Text = "Profiles"
        BTree.ImageIndex = Enumerations.ProfileIcons.Profiles
        ' The four category keys must match the text of Frequency.ToString. The lookup ignores
        ' case but not spelling, so a frequency named anything else makes BTree.Nodes(...) return
        ' Nothing and the Add below throws. All four share one icon and exist even when empty.
        BTree.Nodes.Add("Daily", "Daily Profiles", Enumerations.ProfileIcons.YearMonthDay)
        BTree.Nodes("Daily").ToolTipText = "Daily Profiles if active will be executed everyday" & vbNewLine & "At the designated time"


        BTree.Nodes.Add("Weekly", "Weekly Profiles", Enumerations.ProfileIcons.YearMonthDay)
        BTree.Nodes("Weekly").ToolTipText = "Weekly Profiles if active will be executed every week at the designated day" & vbNewLine & "on the designated time"

        BTree.Nodes.Add("Monthly", "Monthly Profiles", Enumerations.ProfileIcons.YearMonthDay)
        BTree.Nodes("Monthly").ToolTipText = "Montly Profiles if active will be executed every Month" & vbNewLine & "at the designated day, on the designated time"

        BTree.Nodes.Add("Yearly", "Yearly Profiles", Enumerations.ProfileIcons.YearMonthDay)
        BTree.Nodes("Yearly").ToolTipText = "Yearly Profiles if active will be executed every year" & vbNewLine & "on the target month, at the designated day, on the designated time"


        For Each Profiles As ProfilesManagement.Profiles.BackupProfileExposed In Subs._BackupProfiles.GetAllProfiles

            ' Defaults to the frequency category and is overwritten with "Other" for live
            ' profiles, so the log children follow the profile to where it was actually placed.
            Dim _Parent As String = Profiles._Schedule.Frequency.ToString

            ' Profiles in Live mode go under "Other" whatever their frequency,
            ' because they do not run on the schedule.
            If Profiles._AdvanceOptions.BackUpMode <> Enumerations.BackUpMode.Live Then
                BTree.Nodes(Profiles._Schedule.Frequency.ToString).Nodes.Add(Profiles._ProfileName.ToString, Profiles._ProfileName.ToString, GetNodeIcon(Profiles))
            Else
                ' TreeNodeCollection key lookups ignore case, so checking for "other" finds the
                ' "Other" node, and the group is created only once, on the first live profile. It
                ' is added without an image index, so it shows the TreeView's default image.
                If BTree.Nodes.ContainsKey("other") = False Then
                    BTree.Nodes.Add("Other", "Outside Schedule")
                    BTree.Nodes("Other").ToolTipText = "Profiles not affected by schedule" & vbNewLine & "this profiles are considered as live backup profiles"
                End If
                BTree.Nodes("Other").Nodes.Add(Profiles._ProfileName.ToString, Profiles._ProfileName.ToString, GetNodeIcon(Profiles))
                _Parent = "Other"

            End If


            ' Same log-child steps as the enable/disable view, but the parent is looked up through
            ' _Parent rather than the frequency, which is what makes live profiles resolve to
            ' "Other".
            If Subs.CheckFileExist(Profiles._ProfileName, ".scn") <> "" Then
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Enumerations.ProfileIcons.Scann)
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".scn")).ToolTipText = "Last Backup scan logfile"
            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".log") <> "" Then
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".log"), Subs.CheckFileExist(Profiles._ProfileName, ".log"), Enumerations.ProfileIcons.LogFile)
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".log")).ToolTipText = "Last Backup activities logfile"

            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".del") <> "" Then
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".del"), Subs.CheckFileExist(Profiles._ProfileName, ".del"), Enumerations.ProfileIcons.Deleted)
                BTree.Nodes(_Parent).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".del")).ToolTipText = "Last Backup deleted logfile"

            End If
        Next

    End Sub
    Private Sub LoadTreeScheduleLive()
        BTree.Nodes.Clear()

        BTree.Text = "Profiles"
        BTree.ImageIndex = Enumerations.ProfileIcons.Profiles
        BTree.Nodes.Add("Live", "Live-Sync Profiles", Enumerations.ProfileIcons.LiveProfile)
        BTree.Nodes("Live").ToolTipText = "These profiles do not depend on schedule, but rather in actions" & vbNewLine & "When a file is created at the target, then ABS will copy real time to destination"

        BTree.Nodes.Add("Schedule", "Scheduled Profiles", Enumerations.ProfileIcons.TimedProfile)
        BTree.Nodes("Schedule").ToolTipText = "The backup is only executed at the schedule target date and time" & vbNewLine & "This is more like an offline backup"

        ' Key of the category chosen for the current profile, either "Live" or "Schedule".
        Dim _Schedule As String = ""

        For Each Profiles As ProfilesManagement.Profiles.BackupProfileExposed In Subs._BackupProfiles.GetAllProfiles


            ' The split tests whether the name of _Schedule.TypeOfBackup contains "Sync", using a
            ' case-sensitive Contains. The frequency view instead uses _AdvanceOptions.BackUpMode,
            ' so the two views can place the same profile differently when those settings
            ' disagree. Every other TypeOfBackup value goes to Scheduled.
            If Profiles._Schedule.TypeOfBackup.ToString.Contains("Sync") = True Then
                _Schedule = "Live"
            Else
                _Schedule = "Schedule"
            End If

            ' Both categories are added before the loop, so this lookup always finds a parent.
            BTree.Nodes(_Schedule).Nodes.Add(Profiles._ProfileName.ToString, Profiles._ProfileName.ToString, GetNodeIcon(Profiles))

            If Subs.CheckFileExist(Profiles._ProfileName, ".scn") <> "" Then
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Enumerations.ProfileIcons.Scann)
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".scn")).ToolTipText = "Last Backup scan logfile"
            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".log") <> "" Then
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".log"), Subs.CheckFileExist(Profiles._ProfileName, ".log"), Enumerations.ProfileIcons.LogFile)
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".log")).ToolTipText = "Last Backup activities logfile"

            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".del") <> "" Then
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".del"), Subs.CheckFileExist(Profiles._ProfileName, ".del"), Enumerations.ProfileIcons.Deleted)
                BTree.Nodes(_Schedule).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".del")).ToolTipText = "Last Backup deleted itmes logfile"

            End If
        Next

    End Sub
    Private Sub LoadTreeEncriptedOrNot()

        BTree.Nodes.Clear()

        BTree.Text = "Profiles"
        BTree.ImageIndex = Enumerations.ProfileIcons.Profiles
        BTree.Nodes.Add("Encripted", "Encripted Profiles", Enumerations.ProfileIcons.Encripted)
        BTree.Nodes("Encripted").ToolTipText = "The backup will encript the files and write them to the destination" & vbNewLine & "REMEMBER if password is lost data cannot be recovered"

        ' The unencrypted group reuses the root's Profiles icon rather than an icon of its own.
        BTree.Nodes.Add("NotEncripted", "Not Encripted Profiles", Enumerations.ProfileIcons.Profiles)
        BTree.Nodes("NotEncripted").ToolTipText = "Data is copy from Source to Destination and files can be copy or accessed" & vbNewLine & "delete or retrieved by anyone who has access to that folder"

        ' Key of the category for the current profile, set from the encryption flag alone.
        Dim Encripted As String = ""

        For Each Profiles As ProfilesManagement.Profiles.BackupProfileExposed In Subs._BackupProfiles.GetAllProfiles

            ' Only EncriptionEnabled decides the group. Both groups are created up front, so each
            ' appears even when no profile is in it.
            If Profiles._AdvanceOptions.EncriptionEnabled = True Then
                Encripted = "Encripted"
            Else
                Encripted = "NotEncripted"
            End If

            BTree.Nodes(Encripted).Nodes.Add(Profiles._ProfileName.ToString, Profiles._ProfileName.ToString, GetNodeIcon(Profiles))

            ' Log children follow the same pattern as the other views. Only the tooltip texts
            ' differ here.
            If Subs.CheckFileExist(Profiles._ProfileName, ".scn") <> "" Then
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Subs.CheckFileExist(Profiles._ProfileName, ".scn"), Enumerations.ProfileIcons.Scann)
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".scn")).ToolTipText = "Last Backup scan logfile"

            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".log") <> "" Then
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".log"), Subs.CheckFileExist(Profiles._ProfileName, ".log"), Enumerations.ProfileIcons.LogFile)
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".log")).ToolTipText = "Last Backup scan activities logfile"

            End If

            If Subs.CheckFileExist(Profiles._ProfileName, ".del") <> "" Then
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes.Add(Subs.CheckFileExist(Profiles._ProfileName, ".del"), Subs.CheckFileExist(Profiles._ProfileName, ".del"), Enumerations.ProfileIcons.Deleted)
                BTree.Nodes(Encripted).Nodes(Profiles._ProfileName.ToString).Nodes(Subs.CheckFileExist(Profiles._ProfileName, ".del")).ToolTipText = "Last Backup scan deleted itmes logfile"

            End If
        Next

    End Sub

#End Region


End Class

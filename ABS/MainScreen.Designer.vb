<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainScreen))
        Me.BannerTop = New System.Windows.Forms.PictureBox
        Me.BackupIcon = New System.Windows.Forms.PictureBox
        Me.ProfileRun = New System.Windows.Forms.Button
        Me.Version = New System.Windows.Forms.Label
        Me.ShutDown = New System.Windows.Forms.Button
        Me.ProfileAdd = New System.Windows.Forms.Button
        Me.MainTitle = New System.Windows.Forms.Label
        Me.BannerPicture = New System.Windows.Forms.PictureBox
        Me.Icons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.BannerDown = New System.Windows.Forms.PictureBox
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.BoxProfiles = New Controls.CustomGroupBox
        Me.BackupTreeView = New BackupTreeView.BackupTreeView
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.HDanalysis = New System.Windows.Forms.Label
        Me.RefreshHDinfo = New System.Windows.Forms.Button
        Me.BoxSchedule = New Controls.CustomGroupBox
        Me.ScheduleLog = New System.Windows.Forms.TextBox
        Me.PausedBanner2 = New System.Windows.Forms.Label
        Me.PausedBanner1 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.UpdateLink = New System.Windows.Forms.LinkLabel
        Me.UpdateButton = New System.Windows.Forms.Button
        Me.TaskBarMenu = New System.Windows.Forms.ContextMenu
        Me.Mnu_Restore = New System.Windows.Forms.MenuItem
        Me.Mnu_RunOnStartup = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.Mnu_NextBackUp = New System.Windows.Forms.MenuItem
        Me.Mnu_Skip = New System.Windows.Forms.MenuItem
        Me.Mnu_SkipNext = New System.Windows.Forms.MenuItem
        Me.Mnu_Skip2Next = New System.Windows.Forms.MenuItem
        Me.Mnu_Skip3Next = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.Mnu_PauseRestart = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.Mnu_Update = New System.Windows.Forms.MenuItem
        Me.RSSfeed = New System.Windows.Forms.MenuItem
        Me.Mnu_ReleaseNotes = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.Mnu_Help = New System.Windows.Forms.MenuItem
        Me.Mnu_About = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.Mnu_Exit = New System.Windows.Forms.MenuItem
        Me.Icons32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar = New Controls.ProgressbarWithPercentage
        Me.BoxLogFile = New Controls.CustomGroupBox
        Me.Log1 = New Controls.Log
        Me.LogFileDetailLevel = New System.Windows.Forms.HScrollBar
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Waiting = New System.Windows.Forms.PictureBox
        CType(Me.BannerTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BackupIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BannerPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BannerDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.BoxProfiles.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BoxSchedule.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BoxLogFile.SuspendLayout()
        CType(Me.Waiting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BannerTop
        '
        Me.BannerTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BannerTop.BackColor = System.Drawing.Color.White
        Me.BannerTop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BannerTop.Location = New System.Drawing.Point(0, 0)
        Me.BannerTop.Name = "BannerTop"
        Me.BannerTop.Size = New System.Drawing.Size(674, 62)
        Me.BannerTop.TabIndex = 2
        Me.BannerTop.TabStop = False
        '
        'BackupIcon
        '
        Me.BackupIcon.BackColor = System.Drawing.Color.White
        Me.BackupIcon.Location = New System.Drawing.Point(156, 27)
        Me.BackupIcon.Name = "BackupIcon"
        Me.BackupIcon.Size = New System.Drawing.Size(24, 24)
        Me.BackupIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BackupIcon.TabIndex = 17
        Me.BackupIcon.TabStop = False
        Me.BackupIcon.Tag = "internal"
        '
        'ProfileRun
        '
        Me.ProfileRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProfileRun.BackColor = System.Drawing.Color.White
        Me.ProfileRun.Enabled = False
        Me.ProfileRun.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ProfileRun.Location = New System.Drawing.Point(499, 17)
        Me.ProfileRun.Name = "ProfileRun"
        Me.ProfileRun.Size = New System.Drawing.Size(80, 28)
        Me.ProfileRun.TabIndex = 16
        Me.ProfileRun.Text = "Run"
        Me.ProfileRun.UseVisualStyleBackColor = False
        '
        'Version
        '
        Me.Version.BackColor = System.Drawing.Color.White
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.ForeColor = System.Drawing.Color.DimGray
        Me.Version.Location = New System.Drawing.Point(69, 35)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(99, 16)
        Me.Version.TabIndex = 15
        Me.Version.Text = "Ver: 1.0.0"
        '
        'ShutDown
        '
        Me.ShutDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShutDown.BackColor = System.Drawing.Color.White
        Me.ShutDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ShutDown.Location = New System.Drawing.Point(585, 17)
        Me.ShutDown.Name = "ShutDown"
        Me.ShutDown.Size = New System.Drawing.Size(80, 28)
        Me.ShutDown.TabIndex = 14
        Me.ShutDown.Text = "Shut Down"
        Me.ToolTip.SetToolTip(Me.ShutDown, "Turnoff ABS software completly")
        Me.ShutDown.UseVisualStyleBackColor = False
        '
        'ProfileAdd
        '
        Me.ProfileAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProfileAdd.BackColor = System.Drawing.Color.Transparent
        Me.ProfileAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ProfileAdd.Location = New System.Drawing.Point(412, 17)
        Me.ProfileAdd.Name = "ProfileAdd"
        Me.ProfileAdd.Size = New System.Drawing.Size(80, 28)
        Me.ProfileAdd.TabIndex = 13
        Me.ProfileAdd.Text = "New Profile"
        Me.ToolTip.SetToolTip(Me.ProfileAdd, "Add a new profile to the ABS queue")
        Me.ProfileAdd.UseVisualStyleBackColor = False
        '
        'MainTitle
        '
        Me.MainTitle.AutoSize = True
        Me.MainTitle.BackColor = System.Drawing.Color.White
        Me.MainTitle.Font = New System.Drawing.Font("Arial", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.MainTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.MainTitle.Location = New System.Drawing.Point(65, 2)
        Me.MainTitle.Name = "MainTitle"
        Me.MainTitle.Size = New System.Drawing.Size(211, 26)
        Me.MainTitle.TabIndex = 12
        Me.MainTitle.Text = "Automatic Backups"
        '
        'BannerPicture
        '
        Me.BannerPicture.Image = CType(resources.GetObject("BannerPicture.Image"), System.Drawing.Image)
        Me.BannerPicture.Location = New System.Drawing.Point(5, 3)
        Me.BannerPicture.Name = "BannerPicture"
        Me.BannerPicture.Size = New System.Drawing.Size(53, 55)
        Me.BannerPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BannerPicture.TabIndex = 11
        Me.BannerPicture.TabStop = False
        '
        'Icons16
        '
        Me.Icons16.ImageStream = CType(resources.GetObject("Icons16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons16.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons16.Images.SetKeyName(0, "Idle.png")
        Me.Icons16.Images.SetKeyName(1, "information.png")
        Me.Icons16.Images.SetKeyName(2, "working.png")
        Me.Icons16.Images.SetKeyName(3, "time.png")
        Me.Icons16.Images.SetKeyName(4, "timeup.png")
        Me.Icons16.Images.SetKeyName(5, "warning.png")
        Me.Icons16.Images.SetKeyName(6, "error.png")
        Me.Icons16.Images.SetKeyName(7, "ftp.png")
        Me.Icons16.Images.SetKeyName(8, "directcopy.png")
        Me.Icons16.Images.SetKeyName(9, "zip.png")
        '
        'BannerDown
        '
        Me.BannerDown.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BannerDown.BackColor = System.Drawing.Color.Gray
        Me.BannerDown.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BannerDown.Location = New System.Drawing.Point(2, 62)
        Me.BannerDown.Name = "BannerDown"
        Me.BannerDown.Size = New System.Drawing.Size(672, 265)
        Me.BannerDown.TabIndex = 19
        Me.BannerDown.TabStop = False
        '
        'SplitContainer
        '
        Me.SplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer.Location = New System.Drawing.Point(3, 94)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.BoxProfiles)
        Me.SplitContainer.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer.Panel1.Controls.Add(Me.HDanalysis)
        Me.SplitContainer.Panel1.Controls.Add(Me.RefreshHDinfo)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.BoxSchedule)
        Me.SplitContainer.Panel2.Controls.Add(Me.PausedBanner2)
        Me.SplitContainer.Panel2.Controls.Add(Me.PausedBanner1)
        Me.SplitContainer.Panel2.Controls.Add(Me.PictureBox3)
        Me.SplitContainer.Panel2.Controls.Add(Me.UpdateLink)
        Me.SplitContainer.Panel2.Controls.Add(Me.UpdateButton)
        Me.SplitContainer.Size = New System.Drawing.Size(664, 227)
        Me.SplitContainer.SplitterDistance = 220
        Me.SplitContainer.TabIndex = 21
        '
        'BoxProfiles
        '
        Me.BoxProfiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoxProfiles.BackColor = System.Drawing.Color.Gray
        Me.BoxProfiles.BoxExpanded = True
        Me.BoxProfiles.Controls.Add(Me.BackupTreeView)
        Me.BoxProfiles.EnableBadgeClick = False
        Me.BoxProfiles.EnableTitleClick = False
        Me.BoxProfiles.GroupIconClickEnable = False
        Me.BoxProfiles.HideGroupIconWhenMinimized = True
        Me.BoxProfiles.ImageBadgeGroup = Nothing
        Me.BoxProfiles.ImageGroup = CType(resources.GetObject("BoxProfiles.ImageGroup"), System.Drawing.Image)
        Me.BoxProfiles.Location = New System.Drawing.Point(0, 0)
        Me.BoxProfiles.MaximizedHeight = 239
        Me.BoxProfiles.Name = "BoxProfiles"
        Me.BoxProfiles.Size = New System.Drawing.Size(220, 227)
        Me.BoxProfiles.TabIndex = 21
        Me.BoxProfiles.TipToolBadge = ""
        Me.BoxProfiles.TipToolGroupIcon = ""
        Me.BoxProfiles.TipToolTitle = ""
        Me.BoxProfiles.Title = "Backup Profiles"
        '
        'BackupTreeView
        '
        Me.BackupTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackupTreeView.BackColor = System.Drawing.Color.Transparent
        Me.BackupTreeView.ColapseDisabledProfiles = True
        Me.BackupTreeView.DisplayAdvance = True
        Me.BackupTreeView.DisplayIcon = True
        Me.BackupTreeView.DisplayIconType = ProfilesManagement.Enumerations.ProfileIcons.TimedProfile
        Me.BackupTreeView.DisplayInformation = True
        Me.BackupTreeView.DisplayType = Global.BackupTreeView.BackupTreeView.DisplayMode.EnableDisable
        Me.BackupTreeView.Location = New System.Drawing.Point(7, 30)
        Me.BackupTreeView.Name = "BackupTreeView"
        Me.BackupTreeView.Size = New System.Drawing.Size(210, 193)
        Me.BackupTreeView.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(47, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Hard Drive free space Analysis"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'HDanalysis
        '
        Me.HDanalysis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HDanalysis.BackColor = System.Drawing.Color.Transparent
        Me.HDanalysis.Location = New System.Drawing.Point(28, 69)
        Me.HDanalysis.Name = "HDanalysis"
        Me.HDanalysis.Size = New System.Drawing.Size(190, 122)
        Me.HDanalysis.TabIndex = 23
        Me.HDanalysis.Text = "Click Refresh to get info"
        '
        'RefreshHDinfo
        '
        Me.RefreshHDinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshHDinfo.Location = New System.Drawing.Point(67, 196)
        Me.RefreshHDinfo.Name = "RefreshHDinfo"
        Me.RefreshHDinfo.Size = New System.Drawing.Size(75, 23)
        Me.RefreshHDinfo.TabIndex = 24
        Me.RefreshHDinfo.Text = "Refresh"
        Me.RefreshHDinfo.UseVisualStyleBackColor = True
        '
        'BoxSchedule
        '
        Me.BoxSchedule.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoxSchedule.BackColor = System.Drawing.Color.Transparent
        Me.BoxSchedule.BoxExpanded = True
        Me.BoxSchedule.Controls.Add(Me.ScheduleLog)
        Me.BoxSchedule.EnableBadgeClick = True
        Me.BoxSchedule.EnableTitleClick = False
        Me.BoxSchedule.GroupIconClickEnable = True
        Me.BoxSchedule.HideGroupIconWhenMinimized = True
        Me.BoxSchedule.ImageBadgeGroup = Nothing
        Me.BoxSchedule.ImageGroup = CType(resources.GetObject("BoxSchedule.ImageGroup"), System.Drawing.Image)
        Me.BoxSchedule.Location = New System.Drawing.Point(0, 0)
        Me.BoxSchedule.MaximizedHeight = 239
        Me.BoxSchedule.Name = "BoxSchedule"
        Me.BoxSchedule.Size = New System.Drawing.Size(440, 227)
        Me.BoxSchedule.TabIndex = 22
        Me.BoxSchedule.TipToolBadge = ""
        Me.BoxSchedule.TipToolGroupIcon = ""
        Me.BoxSchedule.TipToolTitle = ""
        Me.BoxSchedule.Title = "Next Backup Schedule"
        '
        'ScheduleLog
        '
        Me.ScheduleLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScheduleLog.Location = New System.Drawing.Point(7, 30)
        Me.ScheduleLog.Multiline = True
        Me.ScheduleLog.Name = "ScheduleLog"
        Me.ScheduleLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ScheduleLog.Size = New System.Drawing.Size(430, 194)
        Me.ScheduleLog.TabIndex = 13
        '
        'PausedBanner2
        '
        Me.PausedBanner2.AutoSize = True
        Me.PausedBanner2.Location = New System.Drawing.Point(7, 69)
        Me.PausedBanner2.Name = "PausedBanner2"
        Me.PausedBanner2.Size = New System.Drawing.Size(246, 13)
        Me.PausedBanner2.TabIndex = 27
        Me.PausedBanner2.Text = "Resume ABS from Taskbar -> Click again in Pause"
        Me.PausedBanner2.Visible = False
        '
        'PausedBanner1
        '
        Me.PausedBanner1.AutoSize = True
        Me.PausedBanner1.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PausedBanner1.ForeColor = System.Drawing.Color.DarkRed
        Me.PausedBanner1.Location = New System.Drawing.Point(3, 30)
        Me.PausedBanner1.Name = "PausedBanner1"
        Me.PausedBanner1.Size = New System.Drawing.Size(247, 39)
        Me.PausedBanner1.TabIndex = 26
        Me.PausedBanner1.Text = "ABS is Paused"
        Me.PausedBanner1.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(320, 84)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(80, 80)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 24
        Me.PictureBox3.TabStop = False
        '
        'UpdateLink
        '
        Me.UpdateLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateLink.BackColor = System.Drawing.Color.Transparent
        Me.UpdateLink.Location = New System.Drawing.Point(276, 201)
        Me.UpdateLink.Name = "UpdateLink"
        Me.UpdateLink.Size = New System.Drawing.Size(195, 22)
        Me.UpdateLink.TabIndex = 25
        Me.UpdateLink.TabStop = True
        Me.UpdateLink.Text = "backup.example"
        '
        'UpdateButton
        '
        Me.UpdateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.UpdateButton.Location = New System.Drawing.Point(307, 170)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(106, 28)
        Me.UpdateButton.TabIndex = 23
        Me.UpdateButton.Text = "Check Updates"
        '
        'TaskBarMenu
        '
        Me.TaskBarMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Mnu_Restore, Me.Mnu_RunOnStartup, Me.MenuItem4, Me.Mnu_NextBackUp, Me.Mnu_Skip, Me.MenuItem10, Me.Mnu_PauseRestart, Me.MenuItem12, Me.Mnu_Update, Me.RSSfeed, Me.Mnu_ReleaseNotes, Me.MenuItem6, Me.Mnu_Help, Me.Mnu_About, Me.MenuItem2, Me.Mnu_Exit})
        '
        'Mnu_Restore
        '
        Me.Mnu_Restore.DefaultItem = True
        Me.Mnu_Restore.Index = 0
        Me.Mnu_Restore.Text = "Restore Screen"
        '
        'Mnu_RunOnStartup
        '
        Me.Mnu_RunOnStartup.Index = 1
        Me.Mnu_RunOnStartup.Text = "Run on Windows Startup"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "-"
        '
        'Mnu_NextBackUp
        '
        Me.Mnu_NextBackUp.Index = 3
        Me.Mnu_NextBackUp.Text = "Show Next Backup Time"
        '
        'Mnu_Skip
        '
        Me.Mnu_Skip.Index = 4
        Me.Mnu_Skip.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Mnu_SkipNext, Me.Mnu_Skip2Next, Me.Mnu_Skip3Next})
        Me.Mnu_Skip.Text = "Skip BackUp"
        '
        'Mnu_SkipNext
        '
        Me.Mnu_SkipNext.Index = 0
        Me.Mnu_SkipNext.Text = "Next"
        '
        'Mnu_Skip2Next
        '
        Me.Mnu_Skip2Next.Index = 1
        Me.Mnu_Skip2Next.Text = "Next 2 in a Row"
        '
        'Mnu_Skip3Next
        '
        Me.Mnu_Skip3Next.Index = 2
        Me.Mnu_Skip3Next.Text = "Next 3 in a Row"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'Mnu_PauseRestart
        '
        Me.Mnu_PauseRestart.Index = 6
        Me.Mnu_PauseRestart.Text = "Pause BackUp"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 7
        Me.MenuItem12.Text = "-"
        '
        'Mnu_Update
        '
        Me.Mnu_Update.Index = 8
        Me.Mnu_Update.Text = "Check for Update"
        '
        'RSSfeed
        '
        Me.RSSfeed.Index = 9
        Me.RSSfeed.Text = "RSS feed and News"
        '
        'Mnu_ReleaseNotes
        '
        Me.Mnu_ReleaseNotes.Index = 10
        Me.Mnu_ReleaseNotes.Text = "View Release Notes"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 11
        Me.MenuItem6.Text = "-"
        '
        'Mnu_Help
        '
        Me.Mnu_Help.Index = 12
        Me.Mnu_Help.Text = "Help"
        '
        'Mnu_About
        '
        Me.Mnu_About.Index = 13
        Me.Mnu_About.Text = "ABS Website"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 14
        Me.MenuItem2.Text = "-"
        '
        'Mnu_Exit
        '
        Me.Mnu_Exit.Index = 15
        Me.Mnu_Exit.Text = "Exit"
        '
        'Icons32
        '
        Me.Icons32.ImageStream = CType(resources.GetObject("Icons32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons32.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons32.Images.SetKeyName(0, "information.png")
        Me.Icons32.Images.SetKeyName(1, "bell.png")
        Me.Icons32.Images.SetKeyName(2, "working.png")
        Me.Icons32.Images.SetKeyName(3, "analizing.png")
        Me.Icons32.Images.SetKeyName(4, "thinking.png")
        Me.Icons32.Images.SetKeyName(5, "update.png")
        Me.Icons32.Images.SetKeyName(6, "warning.png")
        Me.Icons32.Images.SetKeyName(7, "error.png")
        Me.Icons32.Images.SetKeyName(8, "tornado.png")
        Me.Icons32.Images.SetKeyName(9, "searching.png")
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(0, 329)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.OverlayTextColor = System.Drawing.Color.Black
        Me.ProgressBar.Percentage = 0
        Me.ProgressBar.PercentageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProgressBar.Size = New System.Drawing.Size(674, 23)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar.TabIndex = 22
        Me.ProgressBar.TextColor = System.Drawing.Color.DimGray
        '
        'BoxLogFile
        '
        Me.BoxLogFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoxLogFile.BackColor = System.Drawing.Color.Gray
        Me.BoxLogFile.BoxExpanded = False
        Me.BoxLogFile.Controls.Add(Me.Log1)
        Me.BoxLogFile.Controls.Add(Me.LogFileDetailLevel)
        Me.BoxLogFile.EnableBadgeClick = False
        Me.BoxLogFile.EnableTitleClick = False
        Me.BoxLogFile.GroupIconClickEnable = True
        Me.BoxLogFile.HideGroupIconWhenMinimized = True
        Me.BoxLogFile.ImageBadgeGroup = Nothing
        Me.BoxLogFile.ImageGroup = CType(resources.GetObject("BoxLogFile.ImageGroup"), System.Drawing.Image)
        Me.BoxLogFile.Location = New System.Drawing.Point(3, 64)
        Me.BoxLogFile.MaximizedHeight = 270
        Me.BoxLogFile.Name = "BoxLogFile"
        Me.BoxLogFile.Size = New System.Drawing.Size(664, 27)
        Me.BoxLogFile.TabIndex = 20
        Me.BoxLogFile.TipToolBadge = ""
        Me.BoxLogFile.TipToolGroupIcon = "Click here to clean log file"
        Me.BoxLogFile.TipToolTitle = ""
        Me.BoxLogFile.Title = "Log File: 3-Information Only"
        '
        'Log1
        '
        Me.Log1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Log1.Location = New System.Drawing.Point(6, 30)
        Me.Log1.MaxNbrEvents = 500
        Me.Log1.Name = "Log1"
        Me.Log1.ShowAllColumns = False
        Me.Log1.ShowGroups = True
        Me.Log1.Size = New System.Drawing.Size(654, 0)
        Me.Log1.TabIndex = 16
        '
        'LogFileDetailLevel
        '
        Me.LogFileDetailLevel.LargeChange = 1
        Me.LogFileDetailLevel.Location = New System.Drawing.Point(150, 7)
        Me.LogFileDetailLevel.Maximum = 6
        Me.LogFileDetailLevel.Minimum = 1
        Me.LogFileDetailLevel.Name = "LogFileDetailLevel"
        Me.LogFileDetailLevel.Size = New System.Drawing.Size(36, 15)
        Me.LogFileDetailLevel.TabIndex = 15
        Me.LogFileDetailLevel.Tag = "internal"
        Me.LogFileDetailLevel.Value = 3
        '
        'Waiting
        '
        Me.Waiting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Waiting.BackColor = System.Drawing.Color.White
        Me.Waiting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Waiting.Image = CType(resources.GetObject("Waiting.Image"), System.Drawing.Image)
        Me.Waiting.Location = New System.Drawing.Point(87, 130)
        Me.Waiting.Name = "Waiting"
        Me.Waiting.Size = New System.Drawing.Size(511, 98)
        Me.Waiting.TabIndex = 24
        Me.Waiting.TabStop = False
        Me.Waiting.Visible = False
        '
        'MainScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(674, 352)
        Me.Controls.Add(Me.Waiting)
        Me.Controls.Add(Me.BackupIcon)
        Me.Controls.Add(Me.MainTitle)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.BoxLogFile)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.BannerDown)
        Me.Controls.Add(Me.ProfileRun)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ShutDown)
        Me.Controls.Add(Me.ProfileAdd)
        Me.Controls.Add(Me.BannerPicture)
        Me.Controls.Add(Me.BannerTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 378)
        Me.Name = "MainScreen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Automatic Backup - Main Screen"
        CType(Me.BannerTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BackupIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BannerPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BannerDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel1.PerformLayout()
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        Me.SplitContainer.ResumeLayout(False)
        Me.BoxProfiles.ResumeLayout(False)
        Me.BoxProfiles.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BoxSchedule.ResumeLayout(False)
        Me.BoxSchedule.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BoxLogFile.ResumeLayout(False)
        Me.BoxLogFile.PerformLayout()
        CType(Me.Waiting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BannerTop As System.Windows.Forms.PictureBox
    Friend WithEvents BackupIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ProfileRun As System.Windows.Forms.Button
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents ShutDown As System.Windows.Forms.Button
    Friend WithEvents ProfileAdd As System.Windows.Forms.Button
    Friend WithEvents MainTitle As System.Windows.Forms.Label
    Friend WithEvents BannerPicture As System.Windows.Forms.PictureBox
    Friend WithEvents BoxLogFile As Controls.CustomGroupBox
    Friend WithEvents Icons16 As System.Windows.Forms.ImageList
    Friend WithEvents LogFileDetailLevel As System.Windows.Forms.HScrollBar
    Friend WithEvents BannerDown As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents BoxProfiles As Controls.CustomGroupBox
    Friend WithEvents BoxSchedule As Controls.CustomGroupBox
    Friend WithEvents ScheduleLog As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar As Controls.ProgressbarWithPercentage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents UpdateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents TaskBarMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Mnu_Restore As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_RunOnStartup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_NextBackUp As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Skip As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_SkipNext As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Skip2Next As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Skip3Next As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_PauseRestart As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Update As System.Windows.Forms.MenuItem
    Friend WithEvents RSSfeed As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_ReleaseNotes As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_About As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents Icons32 As System.Windows.Forms.ImageList
    Friend WithEvents BackupTreeView As BackupTreeView.BackupTreeView
    Friend WithEvents PausedBanner2 As System.Windows.Forms.Label
    Friend WithEvents PausedBanner1 As System.Windows.Forms.Label
    Friend WithEvents Log1 As Controls.Log
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents HDanalysis As System.Windows.Forms.Label
    Friend WithEvents RefreshHDinfo As System.Windows.Forms.Button
    Friend WithEvents Waiting As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents Mnu_Help As System.Windows.Forms.MenuItem

End Class

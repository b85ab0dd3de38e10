Partial Class ConfigurationUI
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigurationUI))
        Me.TreeMenu = New System.Windows.Forms.TreeView
        Me.TreeElements = New System.Windows.Forms.ImageList(Me.components)
        Me.StepLabel = New System.Windows.Forms.Label
        Me.ConfigurationTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.EnableProfile = New System.Windows.Forms.Button
        Me.MenuTitle = New System.Windows.Forms.Label
        Me.PictureBox19 = New System.Windows.Forms.PictureBox
        Me.TabMenu = New System.Windows.Forms.TabControl
        Me.FileConfiguration = New System.Windows.Forms.TabPage
        Me.Hint1 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ProfileName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ExistingProfiles = New System.Windows.Forms.ComboBox
        Me.AdvanceFileConfiguration = New System.Windows.Forms.TabPage
        Me.PictureBox21 = New System.Windows.Forms.PictureBox
        Me.EnableAdvanceOptions = New System.Windows.Forms.CheckBox
        Me.Hint2 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.DeleteFiles = New System.Windows.Forms.CheckBox
        Me.Encription = New System.Windows.Forms.CheckBox
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.AutomaticGetNewFiles = New System.Windows.Forms.RadioButton
        Me.OverwriteNewFilesInDestination = New System.Windows.Forms.RadioButton
        Me.DeleteFolders = New System.Windows.Forms.CheckBox
        Me.TimeMachineBackup = New System.Windows.Forms.CheckBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.TimeMachineVersions = New System.Windows.Forms.NumericUpDown
        Me.TypeOfBackup = New System.Windows.Forms.TabPage
        Me.Hint4 = New System.Windows.Forms.Label
        Me.PictureBox20 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Zip = New System.Windows.Forms.RadioButton
        Me.DirectCopy = New System.Windows.Forms.RadioButton
        Me.LiveSync = New System.Windows.Forms.RadioButton
        Me.FTP = New System.Windows.Forms.RadioButton
        Me.Schedule = New System.Windows.Forms.TabPage
        Me.Hint3 = New System.Windows.Forms.Label
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.AmPm = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Min = New System.Windows.Forms.ComboBox
        Me.Hour = New System.Windows.Forms.ComboBox
        Me.FreqX = New System.Windows.Forms.ComboBox
        Me.DayX = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.MonthX = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Daily = New System.Windows.Forms.RadioButton
        Me.Monthly = New System.Windows.Forms.RadioButton
        Me.Weekly = New System.Windows.Forms.RadioButton
        Me.Yearly = New System.Windows.Forms.RadioButton
        Me.FolderSync = New System.Windows.Forms.TabPage
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.BiDirectional = New System.Windows.Forms.RadioButton
        Me.SourceOnly = New System.Windows.Forms.RadioButton
        Me.DestinationOnly = New System.Windows.Forms.RadioButton
        Me.ZipSettings = New System.Windows.Forms.TabPage
        Me.Label17 = New System.Windows.Forms.Label
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.ZipFileName = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.FTPSettings = New System.Windows.Forms.TabPage
        Me.Label18 = New System.Windows.Forms.Label
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox14 = New System.Windows.Forms.PictureBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.FTP_port = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.FTP_password = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.FTP_user = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.FTP_url = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.FolderSetting = New System.Windows.Forms.TabPage
        Me.USBdetected = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.PictureBox15 = New System.Windows.Forms.PictureBox
        Me.PictureBox16 = New System.Windows.Forms.PictureBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.BrowseDestinationFolder = New System.Windows.Forms.Button
        Me.BrowseSourceFolder = New System.Windows.Forms.Button
        Me.DestinationFolder = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.SourceFolder = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.FileFilter = New System.Windows.Forms.TabPage
        Me.EnableFilters = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.PictureBox17 = New System.Windows.Forms.PictureBox
        Me.PictureBox18 = New System.Windows.Forms.PictureBox
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.EveryThingButList = New System.Windows.Forms.RadioButton
        Me.EveryThingInsideList = New System.Windows.Forms.RadioButton
        Me.FilterList = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Status = New System.Windows.Forms.TabPage
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label22 = New System.Windows.Forms.Label
        Me.PictureBox22 = New System.Windows.Forms.PictureBox
        Me.CurrentSchedule = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.NavNext = New System.Windows.Forms.Button
        Me.NavPrev = New System.Windows.Forms.Button
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMenu.SuspendLayout()
        Me.FileConfiguration.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.AdvanceFileConfiguration.SuspendLayout()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeMachineVersions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TypeOfBackup.SuspendLayout()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.Schedule.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.FolderSync.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.ZipSettings.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.FTPSettings.SuspendLayout()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.FolderSetting.SuspendLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.FileFilter.SuspendLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.Status.SuspendLayout()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeMenu
        '
        Me.TreeMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeMenu.ImageIndex = 0
        Me.TreeMenu.ImageList = Me.TreeElements
        Me.TreeMenu.Location = New System.Drawing.Point(12, 44)
        Me.TreeMenu.Name = "TreeMenu"
        Me.TreeMenu.Scrollable = False
        Me.TreeMenu.SelectedImageIndex = 0
        Me.TreeMenu.Size = New System.Drawing.Size(179, 217)
        Me.TreeMenu.TabIndex = 0
        '
        'TreeElements
        '
        Me.TreeElements.ImageStream = CType(resources.GetObject("TreeElements.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeElements.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeElements.Images.SetKeyName(0, "bookmark.png")
        Me.TreeElements.Images.SetKeyName(1, "calculator_edit.png")
        Me.TreeElements.Images.SetKeyName(2, "compress.png")
        Me.TreeElements.Images.SetKeyName(3, "arrow_switch.png")
        Me.TreeElements.Images.SetKeyName(4, "construction.png")
        Me.TreeElements.Images.SetKeyName(5, "disconnect.png")
        Me.TreeElements.Images.SetKeyName(6, "folder_edit.png")
        Me.TreeElements.Images.SetKeyName(7, "filter_add.png")
        Me.TreeElements.Images.SetKeyName(8, "data_chooser.png")
        Me.TreeElements.Images.SetKeyName(9, "flag_blue.png")
        '
        'StepLabel
        '
        Me.StepLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StepLabel.AutoSize = True
        Me.StepLabel.BackColor = System.Drawing.SystemColors.Window
        Me.StepLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepLabel.Location = New System.Drawing.Point(67, 240)
        Me.StepLabel.Name = "StepLabel"
        Me.StepLabel.Size = New System.Drawing.Size(65, 15)
        Me.StepLabel.TabIndex = 4
        Me.StepLabel.Text = "Step 1 of 4"
        '
        'ConfigurationTitle
        '
        Me.ConfigurationTitle.AutoSize = True
        Me.ConfigurationTitle.BackColor = System.Drawing.SystemColors.Control
        Me.ConfigurationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfigurationTitle.Location = New System.Drawing.Point(11, 18)
        Me.ConfigurationTitle.Name = "ConfigurationTitle"
        Me.ConfigurationTitle.Size = New System.Drawing.Size(152, 20)
        Me.ConfigurationTitle.TabIndex = 5
        Me.ConfigurationTitle.Text = "Profile Configuration"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.EnableProfile)
        Me.GroupBox1.Controls.Add(Me.MenuTitle)
        Me.GroupBox1.Controls.Add(Me.PictureBox19)
        Me.GroupBox1.Controls.Add(Me.TabMenu)
        Me.GroupBox1.Location = New System.Drawing.Point(206, -5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(446, 299)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'EnableProfile
        '
        Me.EnableProfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnableProfile.Location = New System.Drawing.Point(297, 15)
        Me.EnableProfile.Name = "EnableProfile"
        Me.EnableProfile.Size = New System.Drawing.Size(143, 23)
        Me.EnableProfile.TabIndex = 5
        Me.EnableProfile.Text = "Enable Profile"
        Me.EnableProfile.UseVisualStyleBackColor = True
        '
        'MenuTitle
        '
        Me.MenuTitle.AutoSize = True
        Me.MenuTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuTitle.Location = New System.Drawing.Point(7, 17)
        Me.MenuTitle.Name = "MenuTitle"
        Me.MenuTitle.Size = New System.Drawing.Size(59, 18)
        Me.MenuTitle.TabIndex = 4
        Me.MenuTitle.Text = "Label21"
        '
        'PictureBox19
        '
        Me.PictureBox19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox19.Location = New System.Drawing.Point(3, 14)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(440, 24)
        Me.PictureBox19.TabIndex = 3
        Me.PictureBox19.TabStop = False
        '
        'TabMenu
        '
        Me.TabMenu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabMenu.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabMenu.Controls.Add(Me.FileConfiguration)
        Me.TabMenu.Controls.Add(Me.AdvanceFileConfiguration)
        Me.TabMenu.Controls.Add(Me.TypeOfBackup)
        Me.TabMenu.Controls.Add(Me.Schedule)
        Me.TabMenu.Controls.Add(Me.FolderSync)
        Me.TabMenu.Controls.Add(Me.ZipSettings)
        Me.TabMenu.Controls.Add(Me.FTPSettings)
        Me.TabMenu.Controls.Add(Me.FolderSetting)
        Me.TabMenu.Controls.Add(Me.FileFilter)
        Me.TabMenu.Controls.Add(Me.Status)
        Me.TabMenu.Location = New System.Drawing.Point(3, 16)
        Me.TabMenu.Name = "TabMenu"
        Me.TabMenu.SelectedIndex = 0
        Me.TabMenu.Size = New System.Drawing.Size(440, 280)
        Me.TabMenu.TabIndex = 1
        Me.TabMenu.TabStop = False
        '
        'FileConfiguration
        '
        Me.FileConfiguration.BackColor = System.Drawing.SystemColors.Control
        Me.FileConfiguration.BackgroundImage = My.Resources.Resources.Background
        Me.FileConfiguration.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FileConfiguration.Controls.Add(Me.Hint1)
        Me.FileConfiguration.Controls.Add(Me.PictureBox2)
        Me.FileConfiguration.Controls.Add(Me.PictureBox1)
        Me.FileConfiguration.Controls.Add(Me.GroupBox3)
        Me.FileConfiguration.Location = New System.Drawing.Point(4, 25)
        Me.FileConfiguration.Name = "FileConfiguration"
        Me.FileConfiguration.Padding = New System.Windows.Forms.Padding(3)
        Me.FileConfiguration.Size = New System.Drawing.Size(432, 251)
        Me.FileConfiguration.TabIndex = 0
        Me.FileConfiguration.Text = "File Configuration"
        '
        'Hint1
        '
        Me.Hint1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Hint1.BackColor = System.Drawing.Color.Transparent
        Me.Hint1.Location = New System.Drawing.Point(46, 124)
        Me.Hint1.Name = "Hint1"
        Me.Hint1.Size = New System.Drawing.Size(378, 122)
        Me.Hint1.TabIndex = 21
        Me.Hint1.Text = resources.GetString("Hint1.Text")
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox2.Location = New System.Drawing.Point(8, 123)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 20
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.books
        Me.PictureBox1.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.ProfileName)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.ExistingProfiles)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(418, 104)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "            Profile Name"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 71)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Copy Properties from"
        '
        'ProfileName
        '
        Me.ProfileName.Location = New System.Drawing.Point(90, 25)
        Me.ProfileName.Name = "ProfileName"
        Me.ProfileName.Size = New System.Drawing.Size(313, 20)
        Me.ProfileName.TabIndex = 13
        Me.ToolTip.SetToolTip(Me.ProfileName, "Type the name you would like for the profile")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Profile Name"
        '
        'ExistingProfiles
        '
        Me.ExistingProfiles.Location = New System.Drawing.Point(127, 67)
        Me.ExistingProfiles.Name = "ExistingProfiles"
        Me.ExistingProfiles.Size = New System.Drawing.Size(276, 21)
        Me.ExistingProfiles.TabIndex = 11
        Me.ToolTip.SetToolTip(Me.ExistingProfiles, "Profile List:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                 If you are creating o" & _
                "r editing an existing profile" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ABS can use or copy the setting" & _
                "s from others profiles." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'AdvanceFileConfiguration
        '
        Me.AdvanceFileConfiguration.BackgroundImage = My.Resources.Resources.Background
        Me.AdvanceFileConfiguration.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AdvanceFileConfiguration.Controls.Add(Me.PictureBox21)
        Me.AdvanceFileConfiguration.Controls.Add(Me.EnableAdvanceOptions)
        Me.AdvanceFileConfiguration.Controls.Add(Me.Hint2)
        Me.AdvanceFileConfiguration.Controls.Add(Me.PictureBox3)
        Me.AdvanceFileConfiguration.Controls.Add(Me.GroupBox4)
        Me.AdvanceFileConfiguration.Location = New System.Drawing.Point(4, 25)
        Me.AdvanceFileConfiguration.Name = "AdvanceFileConfiguration"
        Me.AdvanceFileConfiguration.Padding = New System.Windows.Forms.Padding(3)
        Me.AdvanceFileConfiguration.Size = New System.Drawing.Size(432, 251)
        Me.AdvanceFileConfiguration.TabIndex = 1
        Me.AdvanceFileConfiguration.Text = "Advance File Configuration"
        Me.AdvanceFileConfiguration.UseVisualStyleBackColor = True
        '
        'PictureBox21
        '
        Me.PictureBox21.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox21.Image = My.Resources.Resources.books
        Me.PictureBox21.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox21.TabIndex = 23
        Me.PictureBox21.TabStop = False
        '
        'EnableAdvanceOptions
        '
        Me.EnableAdvanceOptions.AutoSize = True
        Me.EnableAdvanceOptions.BackColor = System.Drawing.Color.Transparent
        Me.EnableAdvanceOptions.Location = New System.Drawing.Point(276, 13)
        Me.EnableAdvanceOptions.Name = "EnableAdvanceOptions"
        Me.EnableAdvanceOptions.Size = New System.Drawing.Size(144, 17)
        Me.EnableAdvanceOptions.TabIndex = 24
        Me.EnableAdvanceOptions.Text = "Enable Advance Options"
        Me.EnableAdvanceOptions.UseVisualStyleBackColor = False
        '
        'Hint2
        '
        Me.Hint2.BackColor = System.Drawing.Color.Transparent
        Me.Hint2.Location = New System.Drawing.Point(49, 114)
        Me.Hint2.Name = "Hint2"
        Me.Hint2.Size = New System.Drawing.Size(378, 132)
        Me.Hint2.TabIndex = 22
        Me.Hint2.Text = resources.GetString("Hint2.Text")
        Me.Hint2.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox3.Location = New System.Drawing.Point(8, 114)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.DeleteFiles)
        Me.GroupBox4.Controls.Add(Me.Encription)
        Me.GroupBox4.Controls.Add(Me.GroupBox13)
        Me.GroupBox4.Controls.Add(Me.DeleteFolders)
        Me.GroupBox4.Controls.Add(Me.TimeMachineBackup)
        Me.GroupBox4.Controls.Add(Me.PictureBox7)
        Me.GroupBox4.Controls.Add(Me.TimeMachineVersions)
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(416, 95)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Tag = " "
        Me.GroupBox4.Text = "            General Options  "
        '
        'DeleteFiles
        '
        Me.DeleteFiles.AutoSize = True
        Me.DeleteFiles.Location = New System.Drawing.Point(278, 50)
        Me.DeleteFiles.Name = "DeleteFiles"
        Me.DeleteFiles.Size = New System.Drawing.Size(81, 17)
        Me.DeleteFiles.TabIndex = 22
        Me.DeleteFiles.Text = "Delete Files"
        Me.ToolTip.SetToolTip(Me.DeleteFiles, "If Enabled," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Files deleted in the ""Source"" will be dele" & _
                "ted in ""Destination""," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If a file" & _
                " is deleted from a folder then when ABS will delete the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "same file from the " & _
                """Destination"" folder.")
        Me.DeleteFiles.UseVisualStyleBackColor = True
        '
        'Encription
        '
        Me.Encription.AutoSize = True
        Me.Encription.Location = New System.Drawing.Point(26, 50)
        Me.Encription.Name = "Encription"
        Me.Encription.Size = New System.Drawing.Size(109, 17)
        Me.Encription.TabIndex = 19
        Me.Encription.Text = "Enable Encription"
        Me.ToolTip.SetToolTip(Me.Encription, resources.GetString("Encription.ToolTip"))
        Me.Encription.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.AutomaticGetNewFiles)
        Me.GroupBox13.Controls.Add(Me.OverwriteNewFilesInDestination)
        Me.GroupBox13.Location = New System.Drawing.Point(24, 62)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(377, 46)
        Me.GroupBox13.TabIndex = 25
        Me.GroupBox13.TabStop = False
        '
        'AutomaticGetNewFiles
        '
        Me.AutomaticGetNewFiles.AutoSize = True
        Me.AutomaticGetNewFiles.Location = New System.Drawing.Point(16, 12)
        Me.AutomaticGetNewFiles.Name = "AutomaticGetNewFiles"
        Me.AutomaticGetNewFiles.Size = New System.Drawing.Size(165, 17)
        Me.AutomaticGetNewFiles.TabIndex = 24
        Me.AutomaticGetNewFiles.Text = "Get new files from Destination"
        Me.ToolTip.SetToolTip(Me.AutomaticGetNewFiles, resources.GetString("AutomaticGetNewFiles.ToolTip"))
        Me.AutomaticGetNewFiles.UseVisualStyleBackColor = True
        '
        'OverwriteNewFilesInDestination
        '
        Me.OverwriteNewFilesInDestination.AutoSize = True
        Me.OverwriteNewFilesInDestination.Checked = True
        Me.OverwriteNewFilesInDestination.Location = New System.Drawing.Point(188, 12)
        Me.OverwriteNewFilesInDestination.Name = "OverwriteNewFilesInDestination"
        Me.OverwriteNewFilesInDestination.Size = New System.Drawing.Size(182, 17)
        Me.OverwriteNewFilesInDestination.TabIndex = 23
        Me.OverwriteNewFilesInDestination.TabStop = True
        Me.OverwriteNewFilesInDestination.Text = "Overwrite new files at Destination"
        Me.ToolTip.SetToolTip(Me.OverwriteNewFilesInDestination, "If ABS finds a newer file in Destination than the one in Source," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the backup process will overwrite the " & _
                "newer file in Destination" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "with the older version in Source")
        Me.OverwriteNewFilesInDestination.UseVisualStyleBackColor = True
        '
        'DeleteFolders
        '
        Me.DeleteFolders.AutoSize = True
        Me.DeleteFolders.Location = New System.Drawing.Point(278, 27)
        Me.DeleteFolders.Name = "DeleteFolders"
        Me.DeleteFolders.Size = New System.Drawing.Size(94, 17)
        Me.DeleteFolders.TabIndex = 21
        Me.DeleteFolders.Text = "Delete Folders"
        Me.ToolTip.SetToolTip(Me.DeleteFolders, resources.GetString("DeleteFolders.ToolTip"))
        Me.DeleteFolders.UseVisualStyleBackColor = True
        '
        'TimeMachineBackup
        '
        Me.TimeMachineBackup.AutoSize = True
        Me.TimeMachineBackup.Location = New System.Drawing.Point(26, 27)
        Me.TimeMachineBackup.Name = "TimeMachineBackup"
        Me.TimeMachineBackup.Size = New System.Drawing.Size(178, 17)
        Me.TimeMachineBackup.TabIndex = 15
        Me.TimeMachineBackup.Text = "Enable a Time Machine Backup"
        Me.ToolTip.SetToolTip(Me.TimeMachineBackup, "This Option will keep up to 10 versions of the same file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "or folder. This option will affect al" & _
                "l type of backups." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "While recovering data, the user can" & _
                " opt to recover any" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the last X backups.")
        Me.TimeMachineBackup.UseVisualStyleBackColor = True
        '
        'PictureBox7
        '
        Me.PictureBox7.Enabled = False
        Me.PictureBox7.Image = My.Resources.Resources.application_cascade
        Me.PictureBox7.Location = New System.Drawing.Point(206, 27)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.TabIndex = 17
        Me.PictureBox7.TabStop = False
        Me.PictureBox7.Visible = False
        '
        'TimeMachineVersions
        '
        Me.TimeMachineVersions.Location = New System.Drawing.Point(226, 25)
        Me.TimeMachineVersions.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TimeMachineVersions.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TimeMachineVersions.Name = "TimeMachineVersions"
        Me.TimeMachineVersions.Size = New System.Drawing.Size(37, 20)
        Me.TimeMachineVersions.TabIndex = 16
        Me.TimeMachineVersions.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.TimeMachineVersions.Visible = False
        '
        'TypeOfBackup
        '
        Me.TypeOfBackup.BackgroundImage = My.Resources.Resources.Background
        Me.TypeOfBackup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TypeOfBackup.Controls.Add(Me.Hint4)
        Me.TypeOfBackup.Controls.Add(Me.PictureBox20)
        Me.TypeOfBackup.Controls.Add(Me.PictureBox5)
        Me.TypeOfBackup.Controls.Add(Me.PictureBox4)
        Me.TypeOfBackup.Controls.Add(Me.GroupBox5)
        Me.TypeOfBackup.Location = New System.Drawing.Point(4, 25)
        Me.TypeOfBackup.Name = "TypeOfBackup"
        Me.TypeOfBackup.Size = New System.Drawing.Size(432, 251)
        Me.TypeOfBackup.TabIndex = 3
        Me.TypeOfBackup.Text = "Type Of Backup"
        Me.TypeOfBackup.UseVisualStyleBackColor = True
        '
        'Hint4
        '
        Me.Hint4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Hint4.BackColor = System.Drawing.Color.Transparent
        Me.Hint4.Location = New System.Drawing.Point(46, 99)
        Me.Hint4.Name = "Hint4"
        Me.Hint4.Size = New System.Drawing.Size(378, 150)
        Me.Hint4.TabIndex = 37
        Me.Hint4.Text = resources.GetString("Hint4.Text")
        '
        'PictureBox20
        '
        Me.PictureBox20.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox20.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox20.Location = New System.Drawing.Point(8, 99)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox20.TabIndex = 26
        Me.PictureBox20.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox5.Location = New System.Drawing.Point(8, 99)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.TabIndex = 26
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Image = My.Resources.Resources.calendar
        Me.PictureBox4.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.TabIndex = 25
        Me.PictureBox4.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.Zip)
        Me.GroupBox5.Controls.Add(Me.DirectCopy)
        Me.GroupBox5.Controls.Add(Me.LiveSync)
        Me.GroupBox5.Controls.Add(Me.FTP)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(416, 81)
        Me.GroupBox5.TabIndex = 24
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "             Select Backup Method"
        '
        'Zip
        '
        Me.Zip.BackColor = System.Drawing.Color.Transparent
        Me.Zip.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.Zip, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Zip.Location = New System.Drawing.Point(246, 48)
        Me.Zip.Name = "Zip"
        Me.Zip.Size = New System.Drawing.Size(164, 28)
        Me.Zip.TabIndex = 5
        Me.Zip.Tag = "ZIP"
        Me.Zip.Text = "Zip Package"
        Me.ToolTip.SetToolTip(Me.Zip, "No Features" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Just direct Zip process")
        Me.Zip.UseVisualStyleBackColor = False
        '
        'DirectCopy
        '
        Me.DirectCopy.BackColor = System.Drawing.Color.Transparent
        Me.DirectCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.DirectCopy, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.DirectCopy.Location = New System.Drawing.Point(70, 19)
        Me.DirectCopy.Name = "DirectCopy"
        Me.DirectCopy.Size = New System.Drawing.Size(164, 27)
        Me.DirectCopy.TabIndex = 4
        Me.DirectCopy.Tag = "DirectCopy"
        Me.DirectCopy.Text = "Direct Copy"
        Me.ToolTip.SetToolTip(Me.DirectCopy, "Method Includes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Incremental Backup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Encription" & _
                "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Time Machine")
        Me.DirectCopy.UseVisualStyleBackColor = False
        '
        'LiveSync
        '
        Me.LiveSync.BackColor = System.Drawing.Color.Transparent
        Me.LiveSync.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.LiveSync, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.LiveSync.Location = New System.Drawing.Point(70, 47)
        Me.LiveSync.Name = "LiveSync"
        Me.LiveSync.Size = New System.Drawing.Size(170, 28)
        Me.LiveSync.TabIndex = 7
        Me.LiveSync.Tag = ""
        Me.LiveSync.Text = "Realtime Folder Synchronization"
        Me.ToolTip.SetToolTip(Me.LiveSync, "No Features" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Just direct copy")
        Me.LiveSync.UseVisualStyleBackColor = False
        '
        'FTP
        '
        Me.FTP.BackColor = System.Drawing.Color.Transparent
        Me.FTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.FTP, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.FTP.Location = New System.Drawing.Point(246, 19)
        Me.FTP.Name = "FTP"
        Me.FTP.Size = New System.Drawing.Size(164, 28)
        Me.FTP.TabIndex = 6
        Me.FTP.Tag = "FTP"
        Me.FTP.Text = "FTP"
        Me.ToolTip.SetToolTip(Me.FTP, "Method Includes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Incremental Backup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Encription" & _
                "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Time Machine")
        Me.FTP.UseVisualStyleBackColor = False
        '
        'Schedule
        '
        Me.Schedule.BackgroundImage = My.Resources.Resources.Background
        Me.Schedule.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Schedule.Controls.Add(Me.Hint3)
        Me.Schedule.Controls.Add(Me.PictureBox6)
        Me.Schedule.Controls.Add(Me.PictureBox8)
        Me.Schedule.Controls.Add(Me.GroupBox7)
        Me.Schedule.Controls.Add(Me.GroupBox6)
        Me.Schedule.Location = New System.Drawing.Point(4, 25)
        Me.Schedule.Name = "Schedule"
        Me.Schedule.Size = New System.Drawing.Size(432, 251)
        Me.Schedule.TabIndex = 2
        Me.Schedule.Text = "Schedule"
        Me.Schedule.UseVisualStyleBackColor = True
        '
        'Hint3
        '
        Me.Hint3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Hint3.BackColor = System.Drawing.Color.Transparent
        Me.Hint3.Location = New System.Drawing.Point(49, 140)
        Me.Hint3.Name = "Hint3"
        Me.Hint3.Size = New System.Drawing.Size(378, 109)
        Me.Hint3.TabIndex = 36
        Me.Hint3.Text = resources.GetString("Hint3.Text")
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Image = My.Resources.Resources._date
        Me.PictureBox6.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.TabIndex = 33
        Me.PictureBox6.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox8.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox8.Location = New System.Drawing.Point(8, 140)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox8.TabIndex = 35
        Me.PictureBox8.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox7.Controls.Add(Me.AmPm)
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.Min)
        Me.GroupBox7.Controls.Add(Me.Hour)
        Me.GroupBox7.Controls.Add(Me.FreqX)
        Me.GroupBox7.Controls.Add(Me.DayX)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Controls.Add(Me.Label9)
        Me.GroupBox7.Controls.Add(Me.MonthX)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Location = New System.Drawing.Point(138, 13)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(289, 121)
        Me.GroupBox7.TabIndex = 34
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Date Configuration"
        '
        'AmPm
        '
        Me.AmPm.Items.AddRange(New Object() {"AM", "PM"})
        Me.AmPm.Location = New System.Drawing.Point(158, 84)
        Me.AmPm.Name = "AmPm"
        Me.AmPm.Size = New System.Drawing.Size(47, 21)
        Me.AmPm.TabIndex = 28
        Me.AmPm.Text = "AM"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 87)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 14)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Time"
        '
        'Min
        '
        Me.Min.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.Min.Location = New System.Drawing.Point(97, 84)
        Me.Min.Name = "Min"
        Me.Min.Size = New System.Drawing.Size(43, 21)
        Me.Min.TabIndex = 33
        Me.Min.Text = "1"
        '
        'Hour
        '
        Me.Hour.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.Hour.Location = New System.Drawing.Point(49, 84)
        Me.Hour.Name = "Hour"
        Me.Hour.Size = New System.Drawing.Size(40, 21)
        Me.Hour.TabIndex = 34
        Me.Hour.Text = "1"
        '
        'FreqX
        '
        Me.FreqX.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.FreqX.Location = New System.Drawing.Point(243, 55)
        Me.FreqX.Name = "FreqX"
        Me.FreqX.Size = New System.Drawing.Size(40, 21)
        Me.FreqX.TabIndex = 38
        Me.FreqX.Text = "1"
        Me.FreqX.Visible = False
        '
        'DayX
        '
        Me.DayX.Enabled = False
        Me.DayX.Location = New System.Drawing.Point(49, 55)
        Me.DayX.Name = "DayX"
        Me.DayX.Size = New System.Drawing.Size(194, 21)
        Me.DayX.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 14)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Day"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 14)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Month"
        '
        'MonthX
        '
        Me.MonthX.Enabled = False
        Me.MonthX.Location = New System.Drawing.Point(49, 25)
        Me.MonthX.Name = "MonthX"
        Me.MonthX.Size = New System.Drawing.Size(194, 21)
        Me.MonthX.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(89, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 14)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = ":"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.Daily)
        Me.GroupBox6.Controls.Add(Me.Monthly)
        Me.GroupBox6.Controls.Add(Me.Weekly)
        Me.GroupBox6.Controls.Add(Me.Yearly)
        Me.ErrorProvider.SetIconAlignment(Me.GroupBox6, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(124, 121)
        Me.GroupBox6.TabIndex = 32
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "             Frequency"
        '
        'Daily
        '
        Me.Daily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.Daily, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Daily.Location = New System.Drawing.Point(27, 23)
        Me.Daily.Name = "Daily"
        Me.Daily.Size = New System.Drawing.Size(97, 20)
        Me.Daily.TabIndex = 28
        Me.Daily.Tag = "Daily"
        Me.Daily.Text = "Daily"
        '
        'Monthly
        '
        Me.Monthly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.Monthly, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Monthly.Location = New System.Drawing.Point(27, 71)
        Me.Monthly.Name = "Monthly"
        Me.Monthly.Size = New System.Drawing.Size(97, 21)
        Me.Monthly.TabIndex = 30
        Me.Monthly.Tag = "Monthly"
        Me.Monthly.Text = "Monthly"
        '
        'Weekly
        '
        Me.Weekly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.Weekly, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Weekly.Location = New System.Drawing.Point(27, 47)
        Me.Weekly.Name = "Weekly"
        Me.Weekly.Size = New System.Drawing.Size(97, 21)
        Me.Weekly.TabIndex = 29
        Me.Weekly.Tag = "Weekly"
        Me.Weekly.Text = "Weekly"
        '
        'Yearly
        '
        Me.Yearly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ErrorProvider.SetIconAlignment(Me.Yearly, System.Windows.Forms.ErrorIconAlignment.MiddleLeft)
        Me.Yearly.Location = New System.Drawing.Point(27, 95)
        Me.Yearly.Name = "Yearly"
        Me.Yearly.Size = New System.Drawing.Size(97, 21)
        Me.Yearly.TabIndex = 31
        Me.Yearly.Tag = "Yearly"
        Me.Yearly.Text = "Yearly"
        '
        'FolderSync
        '
        Me.FolderSync.BackgroundImage = My.Resources.Resources.Background
        Me.FolderSync.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FolderSync.Controls.Add(Me.Label12)
        Me.FolderSync.Controls.Add(Me.PictureBox10)
        Me.FolderSync.Controls.Add(Me.PictureBox9)
        Me.FolderSync.Controls.Add(Me.GroupBox8)
        Me.FolderSync.Location = New System.Drawing.Point(4, 25)
        Me.FolderSync.Name = "FolderSync"
        Me.FolderSync.Size = New System.Drawing.Size(432, 251)
        Me.FolderSync.TabIndex = 4
        Me.FolderSync.Text = "Folder Sync"
        Me.FolderSync.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(46, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(378, 174)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = resources.GetString("Label12.Text")
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox10.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox10.Location = New System.Drawing.Point(8, 75)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox10.TabIndex = 28
        Me.PictureBox10.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox9.Image = My.Resources.Resources.BiDirectional1
        Me.PictureBox9.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox9.TabIndex = 27
        Me.PictureBox9.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox8.Controls.Add(Me.BiDirectional)
        Me.GroupBox8.Controls.Add(Me.SourceOnly)
        Me.GroupBox8.Controls.Add(Me.DestinationOnly)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(417, 56)
        Me.GroupBox8.TabIndex = 26
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "             Select Backup Method"
        '
        'BiDirectional
        '
        Me.BiDirectional.BackColor = System.Drawing.Color.Transparent
        Me.BiDirectional.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BiDirectional.Location = New System.Drawing.Point(61, 19)
        Me.BiDirectional.Name = "BiDirectional"
        Me.BiDirectional.Size = New System.Drawing.Size(111, 27)
        Me.BiDirectional.TabIndex = 3
        Me.BiDirectional.Tag = ""
        Me.BiDirectional.Text = "Bi-Directional"
        Me.BiDirectional.UseVisualStyleBackColor = False
        '
        'SourceOnly
        '
        Me.SourceOnly.BackColor = System.Drawing.Color.Transparent
        Me.SourceOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SourceOnly.Location = New System.Drawing.Point(178, 19)
        Me.SourceOnly.Name = "SourceOnly"
        Me.SourceOnly.Size = New System.Drawing.Size(111, 28)
        Me.SourceOnly.TabIndex = 4
        Me.SourceOnly.Tag = ""
        Me.SourceOnly.Text = "Source Only"
        Me.SourceOnly.UseVisualStyleBackColor = False
        '
        'DestinationOnly
        '
        Me.DestinationOnly.BackColor = System.Drawing.Color.Transparent
        Me.DestinationOnly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DestinationOnly.Location = New System.Drawing.Point(295, 19)
        Me.DestinationOnly.Name = "DestinationOnly"
        Me.DestinationOnly.Size = New System.Drawing.Size(124, 28)
        Me.DestinationOnly.TabIndex = 5
        Me.DestinationOnly.Tag = ""
        Me.DestinationOnly.Text = "Destination Only"
        Me.DestinationOnly.UseVisualStyleBackColor = False
        '
        'ZipSettings
        '
        Me.ZipSettings.BackgroundImage = My.Resources.Resources.Background
        Me.ZipSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ZipSettings.Controls.Add(Me.Label17)
        Me.ZipSettings.Controls.Add(Me.PictureBox11)
        Me.ZipSettings.Controls.Add(Me.PictureBox12)
        Me.ZipSettings.Controls.Add(Me.GroupBox9)
        Me.ZipSettings.Location = New System.Drawing.Point(4, 25)
        Me.ZipSettings.Name = "ZipSettings"
        Me.ZipSettings.Size = New System.Drawing.Size(432, 251)
        Me.ZipSettings.TabIndex = 5
        Me.ZipSettings.Text = "Zip Settings"
        Me.ZipSettings.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(45, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(378, 174)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Type the ZIP file name. DO NOT add the full path, this will be configured at the " & _
            "Folder Configuration" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This should be co" & _
            "mpliant with windows file naiming conventions" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox11.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox11.Location = New System.Drawing.Point(8, 75)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox11.TabIndex = 31
        Me.PictureBox11.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox12.Image = My.Resources.Resources.ZIP
        Me.PictureBox12.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox12.TabIndex = 30
        Me.PictureBox12.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox9.Controls.Add(Me.ZipFileName)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(415, 56)
        Me.GroupBox9.TabIndex = 29
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "             Zip File Name"
        '
        'ZipFileName
        '
        Me.ZipFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZipFileName.Location = New System.Drawing.Point(129, 24)
        Me.ZipFileName.Name = "ZipFileName"
        Me.ZipFileName.Size = New System.Drawing.Size(280, 20)
        Me.ZipFileName.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(51, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 17)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Zip File Name"
        '
        'FTPSettings
        '
        Me.FTPSettings.BackgroundImage = My.Resources.Resources.Background
        Me.FTPSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FTPSettings.Controls.Add(Me.Label18)
        Me.FTPSettings.Controls.Add(Me.PictureBox13)
        Me.FTPSettings.Controls.Add(Me.PictureBox14)
        Me.FTPSettings.Controls.Add(Me.GroupBox10)
        Me.FTPSettings.Location = New System.Drawing.Point(4, 25)
        Me.FTPSettings.Name = "FTPSettings"
        Me.FTPSettings.Size = New System.Drawing.Size(432, 251)
        Me.FTPSettings.TabIndex = 6
        Me.FTPSettings.Text = "FTP Settings"
        Me.FTPSettings.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(46, 120)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(378, 129)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "Specify the Server URL, Port, user and password." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The password WILL b" & _
            "e visible. ABS will encript this value in future implementations"
        '
        'PictureBox13
        '
        Me.PictureBox13.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox13.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox13.Location = New System.Drawing.Point(8, 120)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox13.TabIndex = 34
        Me.PictureBox13.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox14.Image = My.Resources.Resources.computer_go
        Me.PictureBox14.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox14.TabIndex = 33
        Me.PictureBox14.TabStop = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox10.Controls.Add(Me.FTP_port)
        Me.GroupBox10.Controls.Add(Me.Label11)
        Me.GroupBox10.Controls.Add(Me.FTP_password)
        Me.GroupBox10.Controls.Add(Me.Label6)
        Me.GroupBox10.Controls.Add(Me.FTP_user)
        Me.GroupBox10.Controls.Add(Me.Label5)
        Me.GroupBox10.Controls.Add(Me.FTP_url)
        Me.GroupBox10.Controls.Add(Me.Label4)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(415, 101)
        Me.GroupBox10.TabIndex = 32
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "             Zip File Name"
        '
        'FTP_port
        '
        Me.FTP_port.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FTP_port.Location = New System.Drawing.Point(363, 21)
        Me.FTP_port.Name = "FTP_port"
        Me.FTP_port.Size = New System.Drawing.Size(46, 20)
        Me.FTP_port.TabIndex = 12
        Me.FTP_port.Text = "21"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(339, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 20)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Port"
        '
        'FTP_password
        '
        Me.FTP_password.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FTP_password.Location = New System.Drawing.Point(104, 73)
        Me.FTP_password.Name = "FTP_password"
        Me.FTP_password.Size = New System.Drawing.Size(305, 20)
        Me.FTP_password.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(51, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 17)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Password"
        '
        'FTP_user
        '
        Me.FTP_user.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FTP_user.Location = New System.Drawing.Point(104, 47)
        Me.FTP_user.Name = "FTP_user"
        Me.FTP_user.Size = New System.Drawing.Size(305, 20)
        Me.FTP_user.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(51, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "User"
        '
        'FTP_url
        '
        Me.FTP_url.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FTP_url.Location = New System.Drawing.Point(103, 21)
        Me.FTP_url.Name = "FTP_url"
        Me.FTP_url.Size = New System.Drawing.Size(233, 20)
        Me.FTP_url.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(51, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "URL"
        '
        'FolderSetting
        '
        Me.FolderSetting.BackgroundImage = My.Resources.Resources.Background
        Me.FolderSetting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FolderSetting.Controls.Add(Me.USBdetected)
        Me.FolderSetting.Controls.Add(Me.Label19)
        Me.FolderSetting.Controls.Add(Me.PictureBox15)
        Me.FolderSetting.Controls.Add(Me.PictureBox16)
        Me.FolderSetting.Controls.Add(Me.GroupBox11)
        Me.FolderSetting.Location = New System.Drawing.Point(4, 25)
        Me.FolderSetting.Name = "FolderSetting"
        Me.FolderSetting.Size = New System.Drawing.Size(432, 251)
        Me.FolderSetting.TabIndex = 7
        Me.FolderSetting.Text = "Folder Setting"
        Me.FolderSetting.UseVisualStyleBackColor = True
        '
        'USBdetected
        '
        Me.USBdetected.AutoSize = True
        Me.USBdetected.BackColor = System.Drawing.Color.Transparent
        Me.USBdetected.Location = New System.Drawing.Point(127, 116)
        Me.USBdetected.Name = "USBdetected"
        Me.USBdetected.Size = New System.Drawing.Size(285, 17)
        Me.USBdetected.TabIndex = 13
        Me.USBdetected.Text = "USB auto Re-Sync and Backup once drive is detected"
        Me.USBdetected.UseVisualStyleBackColor = False
        Me.USBdetected.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(45, 130)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(378, 119)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'PictureBox15
        '
        Me.PictureBox15.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox15.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox15.Location = New System.Drawing.Point(8, 130)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox15.TabIndex = 37
        Me.PictureBox15.TabStop = False
        '
        'PictureBox16
        '
        Me.PictureBox16.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox16.Image = My.Resources.Resources.folder_find
        Me.PictureBox16.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox16.TabIndex = 36
        Me.PictureBox16.TabStop = False
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox11.Controls.Add(Me.BrowseDestinationFolder)
        Me.GroupBox11.Controls.Add(Me.BrowseSourceFolder)
        Me.GroupBox11.Controls.Add(Me.DestinationFolder)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.SourceFolder)
        Me.GroupBox11.Controls.Add(Me.Label15)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(415, 111)
        Me.GroupBox11.TabIndex = 35
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "             Source and Destination Folder Configuration"
        '
        'BrowseDestinationFolder
        '
        Me.BrowseDestinationFolder.Location = New System.Drawing.Point(381, 75)
        Me.BrowseDestinationFolder.Name = "BrowseDestinationFolder"
        Me.BrowseDestinationFolder.Size = New System.Drawing.Size(29, 23)
        Me.BrowseDestinationFolder.TabIndex = 12
        Me.BrowseDestinationFolder.Text = "..."
        Me.BrowseDestinationFolder.UseVisualStyleBackColor = True
        '
        'BrowseSourceFolder
        '
        Me.BrowseSourceFolder.Location = New System.Drawing.Point(381, 39)
        Me.BrowseSourceFolder.Name = "BrowseSourceFolder"
        Me.BrowseSourceFolder.Size = New System.Drawing.Size(29, 23)
        Me.BrowseSourceFolder.TabIndex = 11
        Me.BrowseSourceFolder.Text = "..."
        Me.BrowseSourceFolder.UseVisualStyleBackColor = True
        '
        'DestinationFolder
        '
        Me.DestinationFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DestinationFolder.Location = New System.Drawing.Point(10, 78)
        Me.DestinationFolder.Name = "DestinationFolder"
        Me.DestinationFolder.Size = New System.Drawing.Size(363, 20)
        Me.DestinationFolder.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(7, 65)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(152, 17)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Destination (Usually Remote)"
        '
        'SourceFolder
        '
        Me.SourceFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SourceFolder.Location = New System.Drawing.Point(10, 41)
        Me.SourceFolder.Name = "SourceFolder"
        Me.SourceFolder.Size = New System.Drawing.Size(363, 20)
        Me.SourceFolder.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(7, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(152, 20)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Source Folder (Usually Local)"
        '
        'FileFilter
        '
        Me.FileFilter.BackColor = System.Drawing.SystemColors.Control
        Me.FileFilter.BackgroundImage = My.Resources.Resources.Background
        Me.FileFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FileFilter.Controls.Add(Me.EnableFilters)
        Me.FileFilter.Controls.Add(Me.Label20)
        Me.FileFilter.Controls.Add(Me.PictureBox17)
        Me.FileFilter.Controls.Add(Me.PictureBox18)
        Me.FileFilter.Controls.Add(Me.GroupBox12)
        Me.FileFilter.Location = New System.Drawing.Point(4, 25)
        Me.FileFilter.Name = "FileFilter"
        Me.FileFilter.Size = New System.Drawing.Size(432, 251)
        Me.FileFilter.TabIndex = 8
        Me.FileFilter.Text = "File Filter"
        '
        'EnableFilters
        '
        Me.EnableFilters.AutoSize = True
        Me.EnableFilters.BackColor = System.Drawing.Color.Transparent
        Me.EnableFilters.Location = New System.Drawing.Point(317, 13)
        Me.EnableFilters.Name = "EnableFilters"
        Me.EnableFilters.Size = New System.Drawing.Size(89, 17)
        Me.EnableFilters.TabIndex = 9
        Me.EnableFilters.Text = "Enable Filters"
        Me.EnableFilters.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(45, 130)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(378, 119)
        Me.Label20.TabIndex = 41
        Me.Label20.Text = resources.GetString("Label20.Text")
        Me.Label20.Visible = False
        '
        'PictureBox17
        '
        Me.PictureBox17.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox17.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox17.Location = New System.Drawing.Point(8, 130)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox17.TabIndex = 40
        Me.PictureBox17.TabStop = False
        Me.PictureBox17.Visible = False
        '
        'PictureBox18
        '
        Me.PictureBox18.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox18.Image = My.Resources.Resources.filter_add
        Me.PictureBox18.Location = New System.Drawing.Point(18, 3)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox18.TabIndex = 39
        Me.PictureBox18.TabStop = False
        '
        'GroupBox12
        '
        Me.GroupBox12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox12.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox12.Controls.Add(Me.EveryThingButList)
        Me.GroupBox12.Controls.Add(Me.EveryThingInsideList)
        Me.GroupBox12.Controls.Add(Me.FilterList)
        Me.GroupBox12.Controls.Add(Me.Label14)
        Me.GroupBox12.Enabled = False
        Me.GroupBox12.Location = New System.Drawing.Point(8, 13)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(415, 111)
        Me.GroupBox12.TabIndex = 38
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "             Select Extensions to Exclude or Include"
        '
        'EveryThingButList
        '
        Me.EveryThingButList.AutoSize = True
        Me.EveryThingButList.Location = New System.Drawing.Point(226, 74)
        Me.EveryThingButList.Name = "EveryThingButList"
        Me.EveryThingButList.Size = New System.Drawing.Size(152, 17)
        Me.EveryThingButList.TabIndex = 8
        Me.EveryThingButList.Text = "Everything outside the List "
        Me.EveryThingButList.UseVisualStyleBackColor = True
        '
        'EveryThingInsideList
        '
        Me.EveryThingInsideList.AutoSize = True
        Me.EveryThingInsideList.Checked = True
        Me.EveryThingInsideList.Location = New System.Drawing.Point(73, 74)
        Me.EveryThingInsideList.Name = "EveryThingInsideList"
        Me.EveryThingInsideList.Size = New System.Drawing.Size(119, 17)
        Me.EveryThingInsideList.TabIndex = 7
        Me.EveryThingInsideList.TabStop = True
        Me.EveryThingInsideList.Text = "Everthing inside List"
        Me.EveryThingInsideList.UseVisualStyleBackColor = True
        '
        'FilterList
        '
        Me.FilterList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterList.Location = New System.Drawing.Point(73, 26)
        Me.FilterList.Multiline = True
        Me.FilterList.Name = "FilterList"
        Me.FilterList.Size = New System.Drawing.Size(336, 42)
        Me.FilterList.TabIndex = 6
        Me.FilterList.Text = "*.*"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(7, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 28)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Extensions List"
        '
        'Status
        '
        Me.Status.BackgroundImage = My.Resources.Resources.Background
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Status.Controls.Add(Me.LinkLabel1)
        Me.Status.Controls.Add(Me.Label22)
        Me.Status.Controls.Add(Me.PictureBox22)
        Me.Status.Controls.Add(Me.CurrentSchedule)
        Me.Status.Location = New System.Drawing.Point(4, 25)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(432, 251)
        Me.Status.TabIndex = 9
        Me.Status.Text = "Status"
        Me.Status.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(129, 226)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(163, 13)
        Me.LinkLabel1.TabIndex = 45
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "AutomaticBackup.example"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(47, 14)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(89, 13)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Current Schedule"
        '
        'PictureBox22
        '
        Me.PictureBox22.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox22.Image = My.Resources.Resources.lightbulb_off
        Me.PictureBox22.Location = New System.Drawing.Point(8, 3)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox22.TabIndex = 43
        Me.PictureBox22.TabStop = False
        '
        'CurrentSchedule
        '
        Me.CurrentSchedule.BackColor = System.Drawing.Color.Transparent
        Me.CurrentSchedule.Location = New System.Drawing.Point(47, 47)
        Me.CurrentSchedule.Name = "CurrentSchedule"
        Me.CurrentSchedule.Size = New System.Drawing.Size(377, 119)
        Me.CurrentSchedule.TabIndex = 42
        Me.CurrentSchedule.Text = "Next Backups"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.NavNext)
        Me.GroupBox2.Controls.Add(Me.NavPrev)
        Me.GroupBox2.Controls.Add(Me.StepLabel)
        Me.GroupBox2.Controls.Add(Me.ConfigurationTitle)
        Me.GroupBox2.Controls.Add(Me.TreeMenu)
        Me.GroupBox2.Location = New System.Drawing.Point(3, -5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 299)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'NavNext
        '
        Me.NavNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NavNext.Location = New System.Drawing.Point(116, 268)
        Me.NavNext.Name = "NavNext"
        Me.NavNext.Size = New System.Drawing.Size(75, 23)
        Me.NavNext.TabIndex = 7
        Me.NavNext.Text = "Next"
        Me.NavNext.UseVisualStyleBackColor = True
        '
        'NavPrev
        '
        Me.NavPrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NavPrev.Enabled = False
        Me.NavPrev.Location = New System.Drawing.Point(12, 268)
        Me.NavPrev.Name = "NavPrev"
        Me.NavPrev.Size = New System.Drawing.Size(75, 23)
        Me.NavPrev.TabIndex = 6
        Me.NavPrev.Text = "Previous"
        Me.NavPrev.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'ToolTip
        '
        Me.ToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'ConfigurationUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "ConfigurationUI"
        Me.Size = New System.Drawing.Size(656, 298)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMenu.ResumeLayout(False)
        Me.FileConfiguration.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.AdvanceFileConfiguration.ResumeLayout(False)
        Me.AdvanceFileConfiguration.PerformLayout()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeMachineVersions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TypeOfBackup.ResumeLayout(False)
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.Schedule.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.FolderSync.ResumeLayout(False)
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.ZipSettings.ResumeLayout(False)
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.FTPSettings.ResumeLayout(False)
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.FolderSetting.ResumeLayout(False)
        Me.FolderSetting.PerformLayout()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.FileFilter.ResumeLayout(False)
        Me.FileFilter.PerformLayout()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

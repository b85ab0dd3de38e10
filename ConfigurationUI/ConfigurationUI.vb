' Declares the fields of a Windows Forms user control that edits backup profiles, along with a
' delegate and event the control uses to report alerts. Its screens are pages of a tab control
' named TabMenu: file, advanced file, schedule, backup type, folder sync, zip, FTP, folder, filter
' and status. A tree menu and previous/next buttons sit beside the tabs. Every control is a
' WithEvents field, so handlers elsewhere in the partial class can bind to them through Handles
' clauses. Dispose releases the designer's component container before it hands off to the base
' control.
#Region "Imports"

Imports System.Xml.XPath
Imports Microsoft.Win32
Imports System.Net.Mail
Imports ProfilesManagement.Profiles
Imports System.IO
Imports System.ComponentModel


#End Region


''' <summary>
''' Handlers of BackupEventAlert must match this signature: a message text and a LogType value from
''' ProfilesManagement.Enumerations, which sorts the alert by kind.
''' </summary>
Public Delegate Sub BackupEventAlertEventHandler(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConfigurationUI
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Tree-shaped menu beside the tab pages; TreeElements below is the image list that can supply
    ''' its node icons.
    ''' </summary>
    Friend WithEvents TreeMenu As System.Windows.Forms.TreeView
    Friend WithEvents TreeElements As System.Windows.Forms.ImageList
    Friend WithEvents StepLabel As System.Windows.Forms.Label
    Friend WithEvents ConfigurationTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Holds every configuration page as a TabPage, from FileConfiguration through Status, so the
    ''' wizard's screens are tabs of this one control.
    ''' </summary>
    Friend WithEvents TabMenu As System.Windows.Forms.TabControl
    Friend WithEvents FileConfiguration As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Free-text profile name, shown next to the ExistingProfiles combo box that lists profiles to
    ''' choose from.
    ''' </summary>
    Friend WithEvents ProfileName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ExistingProfiles As System.Windows.Forms.ComboBox
    Friend WithEvents AdvanceFileConfiguration As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Check box paired with TimeMachineVersions, the numeric up-down whose value range is set by
    ''' its Minimum and Maximum properties.
    ''' </summary>
    Friend WithEvents TimeMachineBackup As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents TimeMachineVersions As System.Windows.Forms.NumericUpDown
    Friend WithEvents Schedule As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Time-of-day pickers for the schedule: Hour, Min and AmPm give a 12-hour clock time, while
    ''' FreqX, DayX and MonthX choose the repeat interval, day and month.
    ''' </summary>
    Friend WithEvents AmPm As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Min As System.Windows.Forms.ComboBox
    Friend WithEvents Hour As System.Windows.Forms.ComboBox
    Friend WithEvents FreqX As System.Windows.Forms.ComboBox
    Friend WithEvents DayX As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Frequency choices on the schedule page; radio buttons that share a parent container allow
    ''' only one checked at a time.
    ''' </summary>
    Friend WithEvents Daily As System.Windows.Forms.RadioButton
    Friend WithEvents Monthly As System.Windows.Forms.RadioButton
    Friend WithEvents Weekly As System.Windows.Forms.RadioButton
    Friend WithEvents Yearly As System.Windows.Forms.RadioButton
    Friend WithEvents TypeOfBackup As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Backup type choices: direct copy, live sync, zip or FTP; the ZipSettings and FTPSettings
    ''' pages below hold the settings for the last two.
    ''' </summary>
    Friend WithEvents DirectCopy As System.Windows.Forms.RadioButton
    Friend WithEvents LiveSync As System.Windows.Forms.RadioButton
    Friend WithEvents Zip As System.Windows.Forms.RadioButton
    Friend WithEvents FTP As System.Windows.Forms.RadioButton
    Friend WithEvents FolderSync As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Sync direction choices on the FolderSync page: both ways, source only or destination only.
    ''' </summary>
    Friend WithEvents BiDirectional As System.Windows.Forms.RadioButton
    Friend WithEvents SourceOnly As System.Windows.Forms.RadioButton
    Friend WithEvents DestinationOnly As System.Windows.Forms.RadioButton
    Friend WithEvents ZipSettings As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents ZipFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents FTPSettings As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox14 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Text boxes for the FTP address, user, password and port; the port arrives as text, not as a
    ''' number.
    ''' </summary>
    Friend WithEvents FTP_port As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents FTP_password As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FTP_user As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FTP_url As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FolderSetting As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox15 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox16 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Buttons on the folder page; FolderBrowser, the shared folder dialog declared further down,
    ''' can fill the source and destination text boxes.
    ''' </summary>
    Friend WithEvents BrowseDestinationFolder As System.Windows.Forms.Button
    Friend WithEvents BrowseSourceFolder As System.Windows.Forms.Button
    Friend WithEvents DestinationFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents SourceFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents FileFilter As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox17 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox18 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Filter modes: take everything except what FilterList names, or only what it names;
    ''' EnableFilters switches filtering on or off.
    ''' </summary>
    Friend WithEvents EveryThingButList As System.Windows.Forms.RadioButton
    Friend WithEvents EveryThingInsideList As System.Windows.Forms.RadioButton
    Friend WithEvents FilterList As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox19 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox20 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Previous and next buttons that step through the wizard pages.
    ''' </summary>
    Friend WithEvents NavNext As System.Windows.Forms.Button
    Friend WithEvents NavPrev As System.Windows.Forms.Button
    Friend WithEvents Hint1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Shows an error icon beside a control whose input is invalid, through ErrorProvider.SetError.
    ''' </summary>
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Hint2 As System.Windows.Forms.Label
    Friend WithEvents Hint3 As System.Windows.Forms.Label
    Friend WithEvents MonthX As System.Windows.Forms.ComboBox
    Friend WithEvents Hint4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Shared tooltip component; each control's tip text is set on this single instance.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox21 As System.Windows.Forms.PictureBox
    Friend WithEvents Encription As System.Windows.Forms.CheckBox
    Friend WithEvents MenuTitle As System.Windows.Forms.Label
    ''' <summary>
    ''' A single folder dialog shared by both browse buttons.
    ''' </summary>
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents PictureBox22 As System.Windows.Forms.PictureBox
    Friend WithEvents CurrentSchedule As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents EnableFilters As System.Windows.Forms.CheckBox
    Friend WithEvents EnableAdvanceOptions As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A button, not a check box, so enabling a profile is an action taken on click rather than a
    ''' stored checked state.
    ''' </summary>
    Friend WithEvents EnableProfile As System.Windows.Forms.Button
    ''' <summary>
    ''' New-file handling choices: fetch new files automatically, or overwrite newer files in the
    ''' destination.
    ''' </summary>
    Friend WithEvents AutomaticGetNewFiles As System.Windows.Forms.RadioButton
    Friend WithEvents OverwriteNewFilesInDestination As System.Windows.Forms.RadioButton
    Friend WithEvents DeleteFiles As System.Windows.Forms.CheckBox
    Friend WithEvents DeleteFolders As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Check box for acting when a USB device is detected.
    ''' </summary>
    Friend WithEvents USBdetected As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Raised with RaiseEvent, passing both the message and the LogType; listeners attach through
    ''' AddHandler or a WithEvents field of this control's type.
    ''' </summary>
    Public Event BackupEventAlert As BackupEventAlertEventHandler

    'This paths will contain the current startup path for the application.

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class cleans up even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from a finalizer, so managed objects such as
            ' the container must not be touched; components is also Nothing if no designer
            ' component was ever added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs for both managed and finalizer disposal, so the base control always releases
            ' its window handle and child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

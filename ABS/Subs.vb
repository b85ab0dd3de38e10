''' <summary>
''' Module-wide state and helpers shared across the program: the profile collection, the live-update
''' logger, the popup component, the OS culture name and the current date format. Popups are shown
''' through the shared _MovingSign component. Clicking its text launches the updater only when the
''' title marks an available live update. Events from LiveUpdate are re-raised as the module's own
''' BackupEventAlert. Per-profile activity logs are written as plain text files under the Backups
''' folder.
''' </summary>
Module Subs
    Public _BackupProfiles As New ProfilesManagement.Profiles.BackupProfileItems
    Public WithEvents LiveUpdate As New LiveUpdateLog
    Public WithEvents _MovingSign As New ToolBox.Components
    ''' <summary>
    ''' Captured when the module is first used, so it holds the culture that was current at that
    ''' moment. GeneralConfiguration restores it after temporarily switching to en-US.
    ''' </summary>
    Public _SystemOSculture As String = System.Globalization.CultureInfo.CurrentCulture.Name
    Public _CurrentDateFormat As String = ""

    ''' <summary>
    ''' Formats the current time and parses it back, both under en-US, so the result does not depend
    ''' on the thread culture. Precision is reduced to whole seconds.
    ''' </summary>
    Public Function GetNowTime() As Date
        Return Date.Parse(Now.ToString("", New System.Globalization.CultureInfo("en-US")), New System.Globalization.CultureInfo("en-US"))
    End Function

    Private Sub ShowMovingSign_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MovingSign.TextClick
        ' The title must match this exact text. Popups with any other title ignore the click.
        If _MovingSign.PopUpTitle = "Live Update Available" Then Call Process.Start("LiveUpdate.exe")
    End Sub

    Public Sub ShowMovingSign(ByVal Message As String, ByVal Title As String, ByVal timer As Integer)
        With _MovingSign
            .PopUpStayDelay = timer
            .TextClickEnabled = True
            .PopUpContent = Message
            .PopUpTitle = Title
            .ShowDefaultPopUp()
            ' Lets pending window messages run so the popup can paint before the caller continues.
            Application.DoEvents()
        End With
    End Sub

    Public Sub ShowMovingSign2(ByVal Message As String, ByVal Title As String, ByVal timer As Integer)
        Try
            With _MovingSign
                ' Loads the skin and close images from the startup folder. If either file is
                ' missing, the Bitmap constructor throws, and the error is reported by the message
                ' box below.
                .ChangePopUpPicture(New Bitmap(IO.Path.Combine(Application.StartupPath, "skin.bmp")), New Rectangle(120, 47, 100, 20), New Rectangle(40, 65, 230, 30))
                .ChangeClosePicture(New Bitmap(IO.Path.Combine(Application.StartupPath, "close.bmp")), 280, 43)
                .PopUpHideDelay = 150
                .PopUpStayDelay = timer
                .TextClickEnabled = True
                .PopUpContent = Message
                .PopUpTitle = Title
                .ShowPopUp()
                Application.DoEvents()
            End With
        Catch ex As Exception
            MsgBox("Internal minor error, ShowMovingSign2 failed to start." & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Event BackupEventAlert(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType)
    Private Sub EventHandler(ByVal Message As String, ByVal ErrorType As ProfilesManagement.Enumerations.LogType) Handles LiveUpdate.BackupEventAlert
        RaiseEvent BackupEventAlert(Message, ErrorType)
    End Sub
    Public Sub WriteProfileActivityLog(ByVal FullLog As ArrayList, ByVal ProfileName As String)
        Try
            ' Strips any extension from the profile name, so "Daily.xml" writes to
            ' "Backups\Daily.log" under the startup folder.
            Dim LogPath As String = Application.StartupPath & "\Backups\" & IO.Path.GetFileNameWithoutExtension(ProfileName) & ".log"
            Dim fnum As Integer = FreeFile()
            ' Output mode replaces any existing log, so each call keeps only the lines passed in.
            FileOpen(fnum, LogPath, OpenMode.Output, OpenAccess.Write)
            For Each lineofLog As String In FullLog
                PrintLine(fnum, lineofLog)
            Next
            FileClose(fnum)
        Catch ex As Exception
            MsgBox("ABS failed to write detailed log for " & ProfileName, MsgBoxStyle.Critical, "Failed to write .log file")
        End Try

    End Sub
End Module

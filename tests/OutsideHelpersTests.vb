Imports System.IO
Imports Enumerations = ProfilesManagement.Enumerations
Imports LogType = ProfilesManagement.Enumerations.LogType

''' <summary>
''' Each test points the program's web settings at a local server it starts itself, runs the
''' program, and checks the log lines, message-box texts, open forms or files that result.
''' </summary>
Public Class OutsideHelpersTests

    ''' <summary>
    ''' General settings whose web addresses all point at the local server.
    ''' </summary>
    Private Shared Sub WriteSettings(ByVal Server As LocalServer, ByVal LastChecked As Date)
        ' Base address with a trailing slash. Every web setting below appends its own path to it,
        ' so the update zip, site, help and RSS page are all served from the one local server.
        Dim Web As String = "http://" & Server.Address & "/"
        ' The settings are written as INI text even though the file name ends in .dll.
        ' LastUpdateChecked uses a fixed en-US pattern, independent of the thread culture, which
        ' is the same pattern the first test's date-only check reads back.
        File.WriteAllLines(Path.Combine(AppFolder, "GeneralConfiguration.dll"), {"[www]", "InternetUpdate = " & Web & "abs.zip", "InternetWebSite = " & Web & "site",
            "InternetHelp = " & Web & "help", "RssInternetWebSite = " & Web & "rss.html", "UpdateInfoFile = update.ini",
            "[Update]", "UpdateInterval = 45", "LastUpdateChecked = " & LastChecked.ToString("M/d/yyyy h:mm:ss tt", New Globalization.CultureInfo("en-US"))})
    End Sub

    ''' <summary>
    ''' Matches on both visibility and exact title. It returns Nothing when no such notifier is
    ''' shown, which is what Assert.NotNull relies on.
    ''' </summary>
    Private Shared Function PopUp(ByVal Title As String) As ToolBox.TaskBarNotifier
        Return Application.OpenForms.OfType(Of ToolBox.TaskBarNotifier).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = Title)
    End Function

    <Fact>
    Public Sub UpdateCheckAsksTheServerOnceWhenDueAndTellsWhatItHas()
        Dim Scratch As String = FreshFolders()
        Dim Site As String = MakeTree(Path.Combine(Scratch, "site"))
        ' The server starts by offering 9.9.9; later runs swap in 1.0.0 and 0.11.0, both of which
        ' must be reported as not newer.
        File.WriteAllText(Path.Combine(Site, "update.ini"), "9.9.9" & vbCrLf)
        Dim Server As LocalServer = LocalServer.Web(Site)
        Try
            ' LastChecked is set 100 days back, past UpdateInterval of 45, so the check runs at
            ' start-up.
            WriteSettings(Server, Now.AddDays(-100))
            RunProgram(Sub(Program, Boxes)
                           Assert.Contains("There is an newer version of ABS, ready for update process", LogLines(Program))
                           Assert.NotNull(PopUp("Live Update Available"))
                           ' Only the date part is matched, to show the run rewrote
                           ' LastUpdateChecked to today without depending on the clock time.
                           Assert.Contains("LastUpdateChecked = " & Now.ToString("M/d/yyyy", New Globalization.CultureInfo("en-US")), File.ReadAllText(Path.Combine(AppFolder, "GeneralConfiguration.dll")))

                           ' Assert.Single with a value requires exactly one matching line. The
                           ' start-up check followed by one Tick must therefore not start a second
                           ' web search.
                           Tick(Program)
                           Assert.Single(LogLines(Program), "Yes! ABS is searching the web for updates!")
                       End Sub)

            File.WriteAllText(Path.Combine(Site, "update.ini"), "1.0.0" & vbCrLf)
            ' The settings must be rewritten before each run because the previous run moved
            ' LastUpdateChecked to now.
            WriteSettings(Server, Now.AddDays(-100))
            RunProgram(Sub(Program, Boxes) Assert.Contains("There is no new version of ABS at this time", LogLines(Program)))
            ' An older version with a two-digit minor number.
            File.WriteAllText(Path.Combine(Site, "update.ini"), "0.11.0" & vbCrLf)
            WriteSettings(Server, Now.AddDays(-100))
            RunProgram(Sub(Program, Boxes) Assert.Contains("There is no new version of ABS at this time", LogLines(Program)))

            ' With the server disposed, the configured addresses no longer answer. The run must
            ' log the connection error without raising any message box.
            Server.Dispose()
            WriteSettings(Server, Now.AddDays(-100))
            RunProgram(Sub(Program, Boxes)
                           Assert.Contains("Update connection Error, Check internet connectivity or firewall state", LogLines(Program))
                           Assert.Empty(Boxes.Texts)
                       End Sub)
        Finally
            ' Runs even when an assertion above throws, so the server does not outlive the test.
            Server.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateNowAndThePopUpRunTheUpdaterAndTheNextStartRenamesItsFiles()
        Dim Scratch As String = FreshFolders()
        Dim Site As String = MakeTree(Path.Combine(Scratch, "site"))
        File.WriteAllText(Path.Combine(Site, "update.ini"), "9.9.9" & vbCrLf)
        ' The package holds a single Sample.ex_, zipped as abs.zip, which is the name
        ' InternetUpdate points at.
        Dim Package As String = MakeTree(Path.Combine(Scratch, "package"), "Sample.ex_")
        Compression.ZipFile.CreateFromDirectory(Package, Path.Combine(Site, "abs.zip"))
        Dim Sample As String = Path.Combine(AppFolder, "Sample.ex_")
        Using Server As LocalServer = LocalServer.Web(Site)
            WriteSettings(Server, Now.AddDays(-100))
            RunProgram(Sub(Program, Boxes)
                           ' The updater is judged to have run when Sample.ex_ appears in
                           ' AppFolder. The file is deleted so the pop-up click must produce it a
                           ' second time on its own.
                           ClickMenu(Program, "Mnu_Update")
                           Assert.True(WaitFor(Function() File.Exists(Sample)))
                           File.Delete(Sample)

                           Dim Notice As ToolBox.TaskBarNotifier = PopUp("Live Update Available")
                           ' The click lands two pixels inside TextRectangle so the mouse-up falls
                           ' on the notifier's text.
                           Invoke(Notice, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, Notice.TextRectangle.X + 2, Notice.TextRectangle.Y + 2, 0))
                           Assert.True(WaitFor(Function() File.Exists(Sample)))
                       End Sub)
        End Using
        ' A second start with no server: the downloaded .ex_ must be renamed to .exe and the
        ' success box shown. Finally removes Sample.exe so later tests do not find it.
        Try
            RunProgram(Sub(Program, Boxes)
                           Assert.True(File.Exists(Path.Combine(AppFolder, "Sample.exe")))
                           Assert.False(File.Exists(Sample))
                           Assert.Contains("Congratulations! ABS was updated sucessfully to version 1.0.0", Boxes.Texts)
                       End Sub)
        Finally
            File.Delete(Path.Combine(AppFolder, "Sample.exe"))
        End Try
    End Sub

    <Fact>
    Public Sub AboutHelpReleaseNotesAndLogFilesReachTheDesktopOpener()
        Dim Scratch As String = FreshFolders()
        Dim Opened As String = Path.Combine(Scratch, "opened.log")
        Dim SearchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' A stubs folder four levels above AppFolder goes first on PATH, using ':' as the
        ' separator, so the desktop opener found there is used. XDG_OPEN_LOG names the file the
        ' test later reads back.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(AppFolder, "..", "..", "..", "..", "stubs")) & ":" & SearchPath)
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Opened)
        Dim ReleaseNotes As String = Path.Combine(AppFolder, "ReleaseNotes.txt")
        ' Deleting the notes first sends the first menu click down the missing-file branch.
        File.Delete(ReleaseNotes)
        Dim Source As String = MakeTree(Path.Combine(Scratch, "src"), "a.txt")
        ' A profile named Daily plus Daily.log in BackupsFolder gives the backup tree a log node
        ' to double-click.
        WriteProfile("Daily", Enumerations.BackUpType.DirectCopy, Source, MakeTree(Path.Combine(Scratch, "dst")))
        File.WriteAllText(Path.Combine(BackupsFolder, "Daily.log"), "log")
        Try
            Using Server As LocalServer = LocalServer.Web(Scratch)
                WriteSettings(Server, Now)
                RunProgram(Sub(Program, Boxes)
                               ClickMenu(Program, "Mnu_ReleaseNotes")
                               ' The missing-file click opens nothing. That is why four lines are
                               ' expected overall: notes, site from About, help, and the log.
                               Assert.Equal("Release notes file missing!", LogLines(Program).Last())
                               File.WriteAllText(ReleaseNotes, "notes")
                               ClickMenu(Program, "Mnu_ReleaseNotes")
                               ClickMenu(Program, "Mnu_About")
                               ClickMenu(Program, "Mnu_Help")
                               Dim Tree As TreeView = Find(Of TreeView)(Program, "BackupTree")
                               Tree.ExpandAll()
                               Dim LogNode As TreeNode = Tree.Nodes.Find("Daily.log", True)(0)
                               Invoke(Tree, "OnDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, LogNode.Bounds.X + 5, LogNode.Bounds.Y + 5, 0))

                               Dim Web As String = "http://" & Server.Address & "/"
                               ' Waits for all four lines because the openers may finish later
                               ' than the clicks. Both sides are sorted, so the order of the calls
                               ' does not matter.
                               Assert.True(WaitFor(Function() File.Exists(Opened) AndAlso File.ReadAllLines(Opened).Length = 4))
                               Assert.Equal({ReleaseNotes, Web & "site", Web & "help", Path.Combine(BackupsFolder, "Daily.log")}.OrderBy(Function(l) l), File.ReadAllLines(Opened).OrderBy(Function(l) l))
                           End Sub)
            End Using
        Finally
            ' PATH is restored and the release notes removed, even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", SearchPath)
            File.Delete(ReleaseNotes)
        End Try
    End Sub

    <Fact>
    Public Sub RssItemOpensItsWindowOnTheConfiguredAddress()
        Dim Scratch As String = FreshFolders()
        File.WriteAllText(Path.Combine(Scratch, "rss.html"), "<html><body>news</body></html>")
        Using Server As LocalServer = LocalServer.Web(Scratch)
            WriteSettings(Server, Now)
            RunProgram(Sub(Program, Boxes)
                           ClickMenu(Program, "RSSfeed")
                           Dim Address As String = "http://" & Server.Address & "/rss.html"
                           ' Single fails on zero or several matches. The title must carry exactly
                           ' the RssInternetWebSite address, and the window's first control must
                           ' be a WebBrowser.
                           Dim Window As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "LOADING...   " & Address & "   please wait!!!")
                           Assert.IsType(Of WebBrowser)(Window.Controls(0))
                           Window.Close()
                           Assert.Empty(Boxes.Texts)
                       End Sub)
        End Using
    End Sub
End Class

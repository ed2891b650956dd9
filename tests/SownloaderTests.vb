Imports System.IO
Imports Sownloader
Imports Xunit

''' <summary>
''' Sownloader's start, settings set-up, log and main window, through INIManager as welcome calls it
''' and through Sownloader.exe as a user starts it; config.ini lies in a fresh folder for each test.
''' </summary>
Public Class SownloaderTests
    Implements IDisposable

    ''' <summary>
    ''' Folders.NewConfigHome points XDG_CONFIG_HOME at a new temp folder, and xUnit builds a new
    ''' instance of this class for each test, so every test gets its own empty config home and its
    ''' own config.ini under ordner\Sownloader.
    ''' </summary>
    Private ReadOnly ordner As String = Folders.NewConfigHome()
    Private ReadOnly iniPfad As String = Path.Combine(ordner, "Sownloader", "config.ini")
    ''' <summary>
    ''' The log, the covers folder, the temp folder and Supdater.exe lie in the build folder or the
    ''' system temp folder, not in ordner, so they carry over between tests and each test resets
    ''' what it relies on.
    ''' </summary>
    Private ReadOnly logPfad As String = Path.Combine(Application.StartupPath, "sownloader.log")
    Private ReadOnly covers As String = Path.Combine(Application.StartupPath, "covers")
    Private ReadOnly tempOrdner As String = Path.Combine(Path.GetTempPath(), "Sownloader")
    Private ReadOnly supdaterExe As String = Path.Combine(Application.StartupPath, "Supdater.exe")
    ''' <summary>
    ''' Field initializers run in declaration order, so this INIDatei computes its default Pfad
    ''' after NewConfigHome has set XDG_CONFIG_HOME, and WertLesen then reads the same file as
    ''' iniPfad.
    ''' </summary>
    Private ReadOnly ini As New INIDatei

    Public Sub New()
        ' Each test starts without a log, so assertions on its lines and line count see only what
        ' this test's runs wrote.
        File.Delete(logPfad)
    End Sub

    ''' <summary>A Supdater that a test started and left open is ended with it.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs after every test, so a Supdater left open cannot be counted by the next
        ' test's SupdaterProcesses.
        SupdaterProcesses().ForEach(Sub(p) p.Kill())
    End Sub

    <Fact>
    Public Sub FirstStart_CreatesFoldersWritesEveryDefaultAndLogsEachCreation()
        ' Both folders are removed so that CheckINIValues has to create them and log each
        ' creation.
        If Directory.Exists(covers) Then Directory.Delete(covers, True)
        If Directory.Exists(tempOrdner) Then Directory.Delete(tempOrdner, True)

        Assert.True(New INIManager().CheckINIValues())

        Assert.True(Directory.Exists(covers))
        Assert.True(Directory.Exists(tempOrdner))
        ' The exact comparison pins the order of both sections and of every key, and the empty
        ' values of the ID3 keys; save_path follows the machine's MyMusic folder.
        Assert.Equal({"[Settings]", "default_page=http://smule.com",
                      "save_path=" & Environment.GetFolderPath(Environment.SpecialFolder.MyMusic),
                      "keep_focused=False", "clear_temp=True", "bitrate=192k", "video_size=600x600",
                      "show_id3tag_window=True", "add_year=True",
                      "[ID3Tags]", "Method=Manually", "Artist=", "Title=", "App=Sing! Karaoke", "Year="},
                     File.ReadAllLines(iniPfad))
        Dim log() As String = File.ReadAllLines(logPfad)
        ' One line for the new log, then one per folder in creation order; the %appdata% folder is
        ' new because the fresh config home has no Sownloader folder yet.
        Assert.Equal(4, log.Length)
        Assert.Matches("^\[INFORMATION - .+\] Created logfile$", log(0))
        Assert.EndsWith("] Created directory: %appdata%\Sownloader", log(1))
        Assert.EndsWith("] Created directory: covers", log(2))
        Assert.EndsWith("] Created directory: %temp%\Sownloader", log(3))
    End Sub

    <Fact>
    Public Sub LaterStart_KeepsTheUsersValuesFillsEmptyKeysAndLogsNothing()
        ' All three folders exist beforehand, so this start has nothing to create and nothing to
        ' log.
        Directory.CreateDirectory(Path.GetDirectoryName(iniPfad))
        Directory.CreateDirectory(covers)
        Directory.CreateDirectory(tempOrdner)
        ' bitrate holds a user value that must survive, default_page is present but empty and must
        ' be filled, and the [ID3Tags] section is missing entirely and must be added.
        File.WriteAllLines(iniPfad, {"[Settings]", "bitrate=320k", "default_page="})
        ' Appending nothing creates the log empty, since the constructor deleted it, so logVorher
        ' is the baseline that a silent start leaves unchanged.
        File.AppendAllText(logPfad, "")
        Dim logVorher As String = File.ReadAllText(logPfad)

        Call New INIManager().CheckINIValues()

        Assert.Equal("320k", ini.WertLesen("Settings", "bitrate", "", 1024))
        Assert.Equal("http://smule.com", ini.WertLesen("Settings", "default_page", "", 1024))
        Assert.Equal("Manually", ini.WertLesen("ID3Tags", "Method", "", 1024))
        Assert.Equal(logVorher, File.ReadAllText(logPfad))
    End Sub

    <Fact>
    Public Sub Start_WithoutUpdateServer_LogsTheFailureThenShowsTheMainWindow()
        ' No UpdateServer runs here, so the version request fails; lblVersion shows 3.0.2 because
        ' ProgramRun runs Main in its own AppDomain with Sownloader's own product version.
        Using run As New ProgramRun("Sownloader.exe")
            Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Visible("welcome")))
            Assert.Equal("3.0.2", run.Forms.Text("welcome", "lblVersion"))
            Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Visible("Sownloader") AndAlso Not run.Forms.Visible("welcome")))
            Assert.Contains("] Update version information failed:", File.ReadAllText(logPfad))

            ' Closing the main window ends the program, and Exited confirms that its Main thread
            ' has returned.
            run.Forms.Close("Sownloader")
            Assert.True(ProgramRun.WaitUntil(Function() run.Exited))
        End Using
    End Sub

    ''' <summary>Starts Sownloader.exe and waits until its main window shows.</summary>
    Private Shared Sub StartToMainWindow()
        ' Disposing the run exits the program if it still runs, so each call is one full start;
        ' the callers check files and log right after, relying on the update check and updater
        ' install being done once the main window shows.
        Using run As New ProgramRun("Sownloader.exe")
            Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Visible("Sownloader")))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_WritesBothVersionsAndLogsTheAnswer()
        ' The answer 3.0.2 equals the program's own 3.0.2, so nothing is newer: both versions are
        ' stored, skipVersion gets 1.0.0 and no Supdater is started.
        Using server As New UpdateServer("3.0.2")
            StartToMainWindow()
        End Using
        Assert.Equal("3.0.2", ini.WertLesen("Information", "version", "", 1024))
        Assert.Equal("3.0.2", ini.WertLesen("Information", "latestVersion", "", 1024))
        Assert.Equal("1.0.0", ini.WertLesen("Information", "skipVersion", "", 1024))
        ' The elapsed time is matched as hh:mm:ss with a fraction, the usual text form of a
        ' TimeSpan.
        Assert.Matches("\] Update version information was succussful:3\.0\.2 elapsed time \d\d:\d\d:\d\d\.\d+", File.ReadAllText(logPfad))
        Assert.Empty(SupdaterProcesses())
    End Sub

    <Fact>
    Public Sub UpdateCheck_AnswerThatIsNoVersion_LogsTheFailureThenShowsTheMainWindow()
        Using server As New UpdateServer("abc")
            StartToMainWindow()
        End Using
        Assert.Contains("] Update version information failed:abc", File.ReadAllText(logPfad))
    End Sub

    <Fact>
    Public Sub UpdaterInstall_UnpacksAMissingOrOlderSupdaterAndLeavesTheCurrentOne()
        Using server As New UpdateServer("3.0.2")
            ' First start: no Supdater.exe, so it is unpacked from Supdater.zip and the log says
            ' Extract.
            File.Delete(supdaterExe)
            StartToMainWindow()
            Assert.Equal("1.4.0", FileVersionInfo.GetVersionInfo(supdaterExe).ProductVersion)
            Assert.Contains("] Extract Supdater.zip", File.ReadAllText(logPfad))

            File.Delete(supdaterExe)
            ' Second start: the file now carries the version info of another assembly, which the
            ' start replaces and logs as Update Supdater.
            File.Copy(Path.Combine(Application.StartupPath, "Sownloader.FileHandler.dll"), supdaterExe)
            StartToMainWindow()
            Assert.Equal("1.4.0", FileVersionInfo.GetVersionInfo(supdaterExe).ProductVersion)
            Assert.Contains("] Update Supdater", File.ReadAllText(logPfad))

            ' Third start: Supdater.exe is already 1.4.0, so it must stay untouched; an unchanged
            ' last write time shows it was not rewritten.
            Dim marke As New Date(2001, 1, 1)
            File.SetLastWriteTimeUtc(supdaterExe, marke)
            StartToMainWindow()
            Assert.Equal(marke, File.GetLastWriteTimeUtc(supdaterExe))
        End Using
        ' After each of the three starts the downloaded zip is gone again.
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "Supdater.zip")))
    End Sub

    ''' <summary>A folder in the way of Supdater.zip makes writing it fail, as a read-only folder would for a user.</summary>
    <Fact>
    Public Sub UpdaterInstall_ThatCannotWriteItsZip_LogsTheErrorThenShowsTheMainWindow()
        Dim zip As String = Path.Combine(Application.StartupPath, "Supdater.zip")
        Dim gesichert As String = supdaterExe & ".bak"
        ' Moving the real Supdater.exe aside forces the first start to extract, and the folder
        ' named Supdater.zip makes that write fail.
        File.Move(supdaterExe, gesichert)
        Directory.CreateDirectory(zip)
        Try
            Using server As New UpdateServer("3.0.2")
                StartToMainWindow()
                ' The second start takes the update path for a file with other version info and
                ' fails the same way, hence two logged errors.
                File.Copy(Path.Combine(Application.StartupPath, "Sownloader.FileHandler.dll"), supdaterExe)
                StartToMainWindow()
            End Using
        Finally
            ' The folder is removed and the real Supdater.exe restored even when an assertion
            ' fails, so later tests find the build folder as before.
            Directory.Delete(zip)
            File.Delete(supdaterExe)
            File.Move(gesichert, supdaterExe)
        End Try
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(File.ReadAllText(logPfad), "\] Error while extracting Supdater\.exe:").Count)
    End Sub

    <Fact>
    Public Sub UpdatePrompt_StartsSupdaterForANewerVersionUnlessItWasSkipped()
        ' 3.0.3 is newer than the program's own 3.0.2, so the start launches Supdater; those
        ' processes are killed so the second start is checked on its own.
        Using server As New UpdateServer("3.0.3")
            StartToMainWindow()
            Dim gestartet As List(Of Process) = SupdaterProcesses()
            Assert.NotEmpty(gestartet)
            gestartet.ForEach(Sub(p) p.Kill())

            ' With skipVersion equal to the offered version, the start must not launch Supdater.
            ini.WertSchreiben("Information", "skipVersion", "3.0.3")
            StartToMainWindow()
            Assert.Empty(SupdaterProcesses())
        End Using
    End Sub

    ''' <summary>The Supdater.exe processes started from the build folder, found by their command line.</summary>
    Private Function SupdaterProcesses() As List(Of Process)
        Dim found As New List(Of Process)
        For Each proc As Process In Process.GetProcesses()
            ' Reads the Linux /proc command line of each process; where that file is missing the
            ' process is skipped, and a match needs the full path of this build folder's
            ' Supdater.exe.
            Dim cmdline As String = Path.Combine("/proc", proc.Id.ToString(), "cmdline")
            If File.Exists(cmdline) AndAlso File.ReadAllText(cmdline).Contains(supdaterExe) Then found.Add(proc)
        Next
        Return found
    End Function
End Class

Imports System.IO
Imports Supdater
Imports Xunit

''' <summary>
''' Supdater.exe as a user starts it and clicks through it, then the rules of INIDatei and
''' ClassUnzip that both programs rest on. config.ini lies in a fresh folder for each test.
''' </summary>
Public Class SupdaterTests
    ''' <summary>
    ''' A fresh config home per test instance, as in SownloaderTests.
    ''' </summary>
    Private ReadOnly ordner As String = Folders.NewConfigHome()
    Private ReadOnly iniPfad As String = Path.Combine(ordner, "Sownloader", "config.ini")

    Private Function StartSupdater(config As String) As ProgramRun
        Directory.CreateDirectory(Path.GetDirectoryName(iniPfad))
        ' Nothing leaves config.ini absent so that tests can check Supdater's fallbacks.
        If config IsNot Nothing Then File.WriteAllText(iniPfad, config)
        Dim run As New ProgramRun("Supdater.exe")
        ' updateUI_Load ends by replacing the designer's 5.0.3: the window is shown and loaded.
        Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Visible("updateUI") AndAlso run.Forms.Text("updateUI", "lblNewVersion") <> "5.0.3"))
        ' The caller owns the run and must dispose it, which ends Supdater if it is still open.
        Return run
    End Function

    <Fact>
    Public Sub Start_ShowsOwnInstalledAndLatestVersionFromConfig()
        ' lblVer shows Supdater's own product version, since its Main runs in an AppDomain of its
        ' own, while the other two labels come from config.ini.
        Using run = StartSupdater("[Information]" & vbLf & "version=3.0.2" & vbLf & "latestVersion=3.0.3" & vbLf)
            Assert.Equal("1.4.0", run.Forms.Text("updateUI", "lblVer"))
            Assert.Equal("3.0.2", run.Forms.Text("updateUI", "lblInstalledVersion"))
            Assert.Equal("3.0.3", run.Forms.Text("updateUI", "lblNewVersion"))
        End Using
    End Sub

    <Fact>
    Public Sub Start_WithoutConfig_FallsBackToSownloaderExeThenUnknown()
        ' Without config.ini the installed version falls back to the version of Sownloader.exe
        ' beside Supdater, and the latest version to Unknown.
        Using run = StartSupdater(Nothing)
            Assert.Equal("3.0.2", run.Forms.Text("updateUI", "lblInstalledVersion"))
            Assert.Equal("Unknown", run.Forms.Text("updateUI", "lblNewVersion"))
        End Using

        Dim exe As String = Path.Combine(Application.StartupPath, "Sownloader.exe")
        ' With Sownloader.exe renamed, the fallback finds nothing and shows Unknown; Finally
        ' renames it back for the other tests.
        File.Move(exe, exe & ".bak")
        Try
            Using run = StartSupdater(Nothing)
                Assert.Equal("Unknown", run.Forms.Text("updateUI", "lblInstalledVersion"))
            End Using
        Finally
            File.Move(exe & ".bak", exe)
        End Try
    End Sub

    <Fact>
    Public Sub RemindMeLater_Exits()
        Using run = StartSupdater(Nothing)
            run.Forms.Click("updateUI", "btnLater")
            Assert.True(ProgramRun.WaitUntil(Function() run.Exited))
        End Using
    End Sub

    <Fact>
    Public Sub SkipThisVersion_StoresLatestVersionAndExits()
        ' Skip stores latestVersion as skipVersion; WertSchreiben inserts it after the section's
        ' last entry, and the exact lines show nothing else is written.
        Using run = StartSupdater("[Information]" & vbLf & "latestVersion=3.0.4" & vbLf)
            run.Forms.Click("updateUI", "btnSkip")
            Assert.True(ProgramRun.WaitUntil(Function() run.Exited))
        End Using
        Assert.Equal({"[Information]", "latestVersion=3.0.4", "skipVersion=3.0.4"}, File.ReadAllLines(iniPfad))
    End Sub

    <Fact>
    Public Sub DownloadNow_UnpacksTheUpdateBesideSupdaterThenCloseExits()
        ' The server's zip holds update.txt, and the download unpacks it into the build folder
        ' beside Supdater.exe.
        Using server As New UpdateServer("3.0.3", ZipBytes("update.txt", "3.0.3"))
            Using run = StartSupdater(Nothing)
                run.Forms.Click("updateUI", "btnDownload")
                Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Text("updateUI", "lblProgress") = "Sownloader has been successfully updated."))
                Assert.Equal("3.0.3", File.ReadAllText(Path.Combine(Application.StartupPath, "update.txt")))
                Assert.Equal("Close", run.Forms.Text("updateUI", "btnCancel"))
                run.Forms.Click("updateUI", "btnCancel")
                Assert.True(ProgramRun.WaitUntil(Function() run.Exited))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CancelDuringADownload_ReportsItAndEnablesTheButtons()
        ' With stall the server sends 1000 of 1000000 announced bytes, so progress reads 0% (1000
        ' / 1000000 is 0.1%) and the download never ends by itself.
        Using server As New UpdateServer("3.0.3", {}, stall:=True)
            Using run = StartSupdater(Nothing)
                run.Forms.Click("updateUI", "btnDownload")
                Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Text("updateUI", "lblProgress") = "Downloading... (0%)"))
                run.Forms.Click("updateUI", "btnCancel")
                ' The label and buttons are checked without waiting, so cancelling updates them
                ' before Click returns; only the progress bar is waited for.
                Assert.Equal("Update has been canceled.", run.Forms.Text("updateUI", "lblProgress"))
                AssertButtonsEnabled(run)
                Assert.Equal("Close", run.Forms.Text("updateUI", "btnCancel"))
                Assert.True(ProgramRun.WaitUntil(Function() Not run.Forms.Visible("updateUI", "ProgressBarDownload")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FailedDownloadOrUnpack_ReportsItAndEnablesTheButtons()
        ' No server runs yet, so the request fails and the download is reported as failed.
        Using run = StartSupdater(Nothing)
            run.Forms.Click("updateUI", "btnDownload")
            Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Text("updateUI", "lblProgress") = "Download failed. Please try again."))
            AssertButtonsEnabled(run)

            ' In the same run a retry gets bytes that are no zip, so the download succeeds and
            ' unpacking fails.
            Using server As New UpdateServer("3.0.3", Text.Encoding.ASCII.GetBytes("no zip"))
                run.Forms.Click("updateUI", "btnDownload")
                Assert.True(ProgramRun.WaitUntil(Function() run.Forms.Text("updateUI", "lblProgress") = "Extraction failed. Please try again."))
                AssertButtonsEnabled(run)
            End Using
        End Using
    End Sub

    Private Shared Sub AssertButtonsEnabled(run As ProgramRun)
        Assert.True(run.Forms.Enabled("updateUI", "btnLater"))
        Assert.True(run.Forms.Enabled("updateUI", "btnDownload"))
        Assert.True(run.Forms.Enabled("updateUI", "btnSkip"))
    End Sub

    <Fact>
    Public Sub INIDatei_WertLesen_GivesTheDefaultForAMissingFileSectionOrKey()
        ' Pfad is set directly; the first read happens before the folder exists and must give the
        ' default.
        Dim ini As New INIDatei With {.Pfad = iniPfad}
        Assert.Equal("d", ini.WertLesen("A", "x", "d", 1024))
        Directory.CreateDirectory(Path.GetDirectoryName(iniPfad))
        ' The spaces around key and value are trimmed, names match in any case, y lies in [B] and
        ' not [A], and section C is missing.
        File.WriteAllLines(iniPfad, {"[A]", "x = 1 ", "[B]", "y=2"})
        Assert.Equal("1", ini.WertLesen("a", "X", "d", 1024))
        Assert.Equal("d", ini.WertLesen("A", "y", "d", 1024))
        Assert.Equal("d", ini.WertLesen("C", "x", "d", 1024))
    End Sub

    <Fact>
    Public Sub INIDatei_WertSchreiben_CreatesReplacesAndKeepsOtherEntries()
        Dim ini As New INIDatei With {.Pfad = iniPfad}
        Directory.CreateDirectory(Path.GetDirectoryName(iniPfad))
        ' x creates [A], y appends [B], z is inserted after x because that is [A]'s last entry,
        ' Nothing is stored as z=, and x is then replaced in place.
        ini.WertSchreiben("A", "x", "1")
        ini.WertSchreiben("B", "y", "2")
        ini.WertSchreiben("A", "z", Nothing)
        ini.WertSchreiben("A", "x", "3")
        Assert.Equal({"[A]", "x=3", "z=", "[B]", "y=2"}, File.ReadAllLines(iniPfad))
        Assert.Equal("3", ini.WertLesen("A", "x", "", 1024))
    End Sub

    <Fact>
    Public Sub ClassUnzip_OverwritesFilesAlreadyThereAndRaisesUnzipFinishd()
        Dim zip As String = Path.Combine(ordner, "update.zip")
        Dim ziel As String = Path.Combine(ordner, "install")
        Directory.CreateDirectory(ziel)
        ' a.txt already exists with other text and must be overwritten, and sub/b.txt needs its
        ' folder created.
        File.WriteAllText(Path.Combine(ziel, "a.txt"), "old")
        File.WriteAllBytes(zip, ZipBytes("a.txt", "new", "sub/b.txt", "b"))
        Dim finished As Boolean = False
        Dim unzip As New ClassUnzip(zip, ziel)
        ' The event is raised before UnzipNow returns, so finished can be checked right after the
        ' call.
        AddHandler unzip.UnzipFinishd, Sub() finished = True
        unzip.UnzipNow()
        Assert.True(finished)
        Assert.Equal("new", File.ReadAllText(Path.Combine(ziel, "a.txt")))
        Assert.Equal("b", File.ReadAllText(Path.Combine(ziel, "sub", "b.txt")))
    End Sub
End Class

Imports System.IO
Imports Sownloader
Imports Xunit

''' <summary>
''' Sownloader's start, settings set-up, log and main window, through INIManager as welcome calls it
''' and through Sownloader.exe as a user starts it; config.ini lies in a fresh folder for each test.
''' </summary>
Public Class SownloaderTests
    Private ReadOnly ordner As String = Folders.NewConfigHome()
    Private ReadOnly iniPfad As String = Path.Combine(ordner, "Sownloader", "config.ini")
    Private ReadOnly logPfad As String = Path.Combine(Application.StartupPath, "sownloader.log")
    Private ReadOnly covers As String = Path.Combine(Application.StartupPath, "covers")
    Private ReadOnly tempOrdner As String = Path.Combine(Path.GetTempPath(), "Sownloader")

    <Fact>
    Public Sub FirstStart_CreatesFoldersWritesEveryDefaultAndLogsEachCreation()
        File.Delete(logPfad)
        If Directory.Exists(covers) Then Directory.Delete(covers, True)
        If Directory.Exists(tempOrdner) Then Directory.Delete(tempOrdner, True)

        Assert.True(New INIManager().CheckINIValues())

        Assert.True(Directory.Exists(covers))
        Assert.True(Directory.Exists(tempOrdner))
        Assert.Equal({"[Settings]", "default_page=http://smule.com",
                      "save_path=" & Environment.GetFolderPath(Environment.SpecialFolder.MyMusic),
                      "keep_focused=False", "clear_temp=True", "bitrate=192k", "video_size=600x600",
                      "show_id3tag_window=True", "add_year=True",
                      "[ID3Tags]", "Method=Manually", "Artist=", "Title=", "App=Sing! Karaoke", "Year="},
                     File.ReadAllLines(iniPfad))
        Dim log() As String = File.ReadAllLines(logPfad)
        Assert.Equal(4, log.Length)
        Assert.Matches("^\[INFORMATION - .+\] Created logfile$", log(0))
        Assert.EndsWith("] Created directory: %appdata%\Sownloader", log(1))
        Assert.EndsWith("] Created directory: covers", log(2))
        Assert.EndsWith("] Created directory: %temp%\Sownloader", log(3))
    End Sub

    <Fact>
    Public Sub LaterStart_KeepsTheUsersValuesFillsEmptyKeysAndLogsNothing()
        Directory.CreateDirectory(Path.GetDirectoryName(iniPfad))
        Directory.CreateDirectory(covers)
        Directory.CreateDirectory(tempOrdner)
        File.WriteAllLines(iniPfad, {"[Settings]", "bitrate=320k", "default_page="})
        File.AppendAllText(logPfad, "")
        Dim logVorher As String = File.ReadAllText(logPfad)

        Call New INIManager().CheckINIValues()

        Dim ini As New INIDatei
        Assert.Equal("320k", ini.WertLesen("Settings", "bitrate", "", 1024))
        Assert.Equal("http://smule.com", ini.WertLesen("Settings", "default_page", "", 1024))
        Assert.Equal("Manually", ini.WertLesen("ID3Tags", "Method", "", 1024))
        Assert.Equal(logVorher, File.ReadAllText(logPfad))
    End Sub

    <Fact>
    Public Sub Start_WithoutUpdateServer_LogsTheFailureThenShowsTheMainWindow()
        Using run As New ProgramRun("Sownloader.exe")
            Assert.True(ProgramRun.WaitUntil(Function() run.Visible("welcome")))
            Assert.Equal("3.0.2", run.Text("welcome", "lblVersion"))
            Assert.True(ProgramRun.WaitUntil(Function() run.Visible("Sownloader") AndAlso Not run.Visible("welcome")))
            Assert.Contains("] Update version information failed:", File.ReadAllText(logPfad))

            run.Close("Sownloader")
            Assert.True(ProgramRun.WaitUntil(Function() run.Exited))
        End Using
    End Sub
End Class

Namespace Sownloader
Public Class welcome

    Dim inidatei As New INIDatei
    Dim logfile As New Logfile
    Dim INIManager As New INIManager
    Dim currentversion_DownloadString_Client As New Net.WebClient
    Dim stopWatch As New Stopwatch
    Dim creationMessage1 As String = "Extract Supdater.zip"
    Dim creationMessage2 As String = "Update Supdater"
    Dim downloadMessage1 As String = "Update version information was succussful:"
    Dim downloadMessage2 As String = "Update version information failed:"
    Dim SupdaterMessage1 As String = "Error while extracting Supdater.exe:"
    ''' <summary>
    ''' An existing Supdater.exe whose product version is below this (for example 1.3.2) is
    ''' overwritten from the embedded Supdater resource; 1.4.0 or newer is left alone.
    ''' </summary>
    Dim SupdaterLatestVersion As New Version(1, 4, 0)
    ''' <summary>
    ''' The running program's version, stored in the INI file and compared with the downloaded
    ''' latest version to decide whether to launch Supdater.exe.
    ''' </summary>
    Dim Version As New Version(Application.ProductVersion)

    Private WithEvents Swn As Sownloader

    ''' <summary>
    ''' Startup runs the INI checks and then the asynchronous version download. Every result path
    ''' ends by enabling TimerLoad, which switches to the main form.
    ''' </summary>
    Private Sub Welcome_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Parenting the labels to the picture box makes them draw on top of its image.
        lblVersion.Parent = PictureBox1
        lblStatus.Parent = PictureBox1

        lblVersion.Text = Application.ProductVersion

        INIManager.CheckINIValues()
        DownloadVersionString()
    End Sub

    Private Sub DownloadVersionString()

        ' A new download starts only while this client is not busy. The request itself goes
        ' through a separate client.
        If Not currentversion_DownloadString_Client.IsBusy Then
            Using web As New Net.WebClient
                web.Proxy = Nothing 'speed up programm loading
                Try
                    web.Headers("User-Agent") = "Mozilla/5.0"
                    web.DownloadStringAsync(New Uri("http://updates.example/version.txt"))
                    AddHandler web.DownloadStringCompleted, AddressOf Currentversion_DownloadString_Client_DownloadCompleted
                    ' This measures the time until the completion handler runs, which is logged on
                    ' success.
                    stopWatch.Start()
                Catch ex As Exception
                    logfile.TaskMessage(downloadMessage2 + ex.ToString)
                    lblStatus.Text = "Loading..."
                    TimerLoad.Enabled = True
                End Try
            End Using
        Else
        End If
    End Sub

    ''' <summary>
    ''' A failed download skips the updater checks and opens the main form. On success, the handler
    ''' records versions, makes sure an up-to-date Supdater.exe exists, and launches it when a
    ''' newer, unskipped version is published.
    ''' </summary>
    Private Sub Currentversion_DownloadString_Client_DownloadCompleted(sender As Object, e As Net.DownloadStringCompletedEventArgs)
        If e.Error IsNot Nothing Then
            logfile.TaskMessage(downloadMessage2 + e.Error.ToString)
            lblStatus.Text = "Loading..."
            TimerLoad.Enabled = True

        Else
            stopWatch.Stop()
            Dim ts = stopWatch.Elapsed
            ' Milliseconds / 10 is a floating-point division rounded by the "00" format. For
            ' example, 1234 ms becomes 00:00:01.23.
            Dim elapsedTime As String = String.Format("{0:00}:{1:00}:{2:00}.{3:00}",
                                     ts.Hours, ts.Minutes, ts.Seconds,
                                     ts.Milliseconds / 10)

            lblStatus.Text = "Updating version information..."
            inidatei.WertSchreiben("Information", "version", Version.ToString)
            ' The raw response is stored before it is validated below.
            inidatei.WertSchreiben("Information", "latestVersion", e.Result)
            logfile.TaskMessage(downloadMessage1 + e.Result + " elapsed time " + elapsedTime)

            If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Supdater.exe")) = False Then
                Try
                    IO.File.WriteAllBytes(IO.Path.Combine(Application.StartupPath, "Supdater.zip"), My.Resources.Supdater)
                    lblStatus.Text = "Extracting updater..."
                    Dim CU As New ClassUnzip(IO.Path.Combine(Application.StartupPath, "Supdater.zip"), Application.StartupPath)
                    ' Unziped deletes the zip and enables TimerLoad, so a successful extraction
                    ' still reaches the main form.
                    AddHandler CU.UnzipFinishd, AddressOf Unziped
                    CU.UnzipNow()
                    logfile.TaskMessage(creationMessage1)
                Catch ex As Exception
                    logfile.TaskMessage(SupdaterMessage1 + vbNewLine + ex.ToString)
                    TimerLoad.Enabled = True
                End Try

            Else
                Dim filename As String = IO.Path.Combine(Application.StartupPath, "Supdater.exe")
                Dim versionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(filename)
                Dim supdaterVersion As New Version(versionInfo.ProductVersion)

                If supdaterVersion < SupdaterLatestVersion Then
                    lblStatus.Text = "Updating Supdater.exe..."
                    Try
                        IO.File.WriteAllBytes(IO.Path.Combine(Application.StartupPath, "Supdater.zip"), My.Resources.Supdater)
                        Dim CU As New ClassUnzip(IO.Path.Combine(Application.StartupPath, "Supdater.zip"), Application.StartupPath)
                        AddHandler CU.UnzipFinishd, AddressOf Unziped
                        CU.UnzipNow()
                        logfile.TaskMessage(creationMessage2)
                    Catch ex As Exception
                        logfile.TaskMessage(SupdaterMessage1 + vbNewLine + ex.ToString)
                        TimerLoad.Enabled = True
                    End Try
                End If
            End If
            lblStatus.Text = "Loading..."


            ' In VB an empty string equals Nothing, so a missing or empty skipVersion is set to
            ' 1.0.0.
            If inidatei.WertLesen("Information", "skipVersion", "", 1024) = Nothing Then
                inidatei.WertSchreiben("Information", "skipVersion", "1.0.0")
            End If

            Dim latestVersion As Version = Nothing
            ' A response that is not three non-negative integers is logged as a failure and opens
            ' the main form without the updater.
            If Not TryParseVersion(e.Result, latestVersion) Then
                logfile.TaskMessage(downloadMessage2 + e.Result)
                TimerLoad.Enabled = True
                Return
            End If
            '-------------
            Dim skipVersionParts() As String = Split(inidatei.WertLesen("Information", "skipVersion", "", 1024), ".")
            ' This needs at least three numeric parts in skipVersion. Otherwise the indexing or
            ' CInt throws.
            Dim skipVersion As New Version(CInt(skipVersionParts(0)), CInt(skipVersionParts(1)), CInt(skipVersionParts(2)))

            ' Supdater runs only for a newer, unskipped version. For example, running 1.2.0 with
            ' latest 1.3.0 and skipVersion 1.3.0 starts nothing.
            If Version < latestVersion Then
                If latestVersion = skipVersion Then
                    TimerLoad.Enabled = True
                Else
                    Process.Start(IO.Path.Combine(Application.StartupPath, "Supdater.exe"))
                    TimerLoad.Enabled = True
                End If
            Else
                TimerLoad.Enabled = True
            End If

        End If

    End Sub


    Private Sub TimerLoad_Tick(sender As Object, e As EventArgs) Handles TimerLoad.Tick
        ' Disabling first makes the timer fire once, even if several paths enabled it.
        TimerLoad.Enabled = False
        Me.Hide()
        Swn = New Sownloader()
        Swn.Show()
    End Sub

    Private Sub Unziped()
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Supdater.zip"))
        TimerLoad.Enabled = True
    End Sub

    Private Function TryParseVersion(text As String, ByRef result As Version) As Boolean
        If text Is Nothing Then Return False
        Dim parts() As String = Split(text, ".")
        Dim major, minor, build As Integer
        If parts.Length < 3 OrElse
           Not Integer.TryParse(parts(0), major) OrElse major < 0 OrElse
           Not Integer.TryParse(parts(1), minor) OrElse minor < 0 OrElse
           Not Integer.TryParse(parts(2), build) OrElse build < 0 Then
            Return False
        End If
        result = New Version(major, minor, build)
        Return True
    End Function
End Class
End Namespace

Imports System.IO
Imports System.Net
Imports System.ComponentModel

Public Class updateUI
    ''' <summary>
    ''' The archive comes from this fixed address and is saved in the user's temp folder under the
    ''' same file name, which the completion handler rebuilds with Path.Combine to find it.
    ''' </summary>
    Dim downloadURL As New Uri("http://downloads.example/Sownloader.zip")
    Private WithEvents Web As New WebClient
    ''' <summary>
    ''' Config path under the roaming application data folder; the Load handler creates its parent
    ''' folder so later writes have a directory.
    ''' </summary>
    Dim iniPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader/config.ini")
    Dim inidatei As New INIDatei 'Instanzierung

    ''' <summary>
    ''' Starts the download without blocking the form and returns at once; progress and the result
    ''' arrive through the Web event handlers below.
    ''' </summary>
    Private Sub DownloadSownloader()
        With Web

            .Headers("User-Agent") = "Mozilla/4.0"
            .Proxy = Nothing
            .DownloadFileAsync(downloadURL, My.Computer.FileSystem.SpecialDirectories.Temp + "\Sownloader.zip")
        End With
    End Sub

    ''' <summary>
    ''' Exits without writing anything, so nothing records that this version was declined.
    ''' </summary>
    Private Sub btnLater_Click(sender As Object, e As EventArgs) Handles btnLater.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Records the offered version shown in lblNewVersion, which may be "Unknown", as skipVersion
    ''' before exiting.
    ''' </summary>
    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        inidatei.Pfad = iniPath

        inidatei.WertSchreiben("Information", "skipVersion", lblNewVersion.Text)
        Application.Exit()
    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        ' Every running process with this name is ended before the download begins, ahead of
        ' extraction into the startup folder.
        For Each proc As Process In Process.GetProcessesByName("Sownloader")
            proc.Kill()
        Next

        DownloadSownloader()

        ' During the download only Cancel stays usable; the completion handler re-enables the
        ' other buttons on failure.
        btnLater.Enabled = False 'Buttons deaktivieren
        btnDownload.Enabled = False
        btnSkip.Enabled = False
        btnCancel.Enabled = True

        lblProgress.Visible = True 'ProgressBar
        ProgressBarDownload.Visible = True

        btnCancel.Visible = True
        btnCancel.Text = "Cancel"
    End Sub

    Private Sub btnWebsite_Click(sender As Object, e As EventArgs) Handles btnWebsite.Click
        System.Diagnostics.Process.Start("http://downloads.example/sownloader")
    End Sub

    ''' <summary>
    ''' The caption doubles as state: "Cancel" while downloading, "Close" after a cancel or a
    ''' finished extraction; any other caption makes the click do nothing.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If btnCancel.Text = "Cancel" Then
            ' CancelAsync only requests the stop; DownloadFileCompleted still fires with Cancelled
            ' set and then hides the progress bar.
            Web.CancelAsync()

            lblProgress.Text = "Update has been canceled."
            btnLater.Enabled = True
            btnDownload.Enabled = True
            btnSkip.Enabled = True

            btnCancel.Text = "Close"
        ElseIf btnCancel.Text = "Close" Then
            Application.Exit()
        End If
    End Sub

    Private Sub updateUI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader")) Then
            Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader"))
        End If

        btnCancel.Enabled = False
        lblProgress.Visible = False
        ProgressBarDownload.Visible = False
        btnCancel.Visible = False

        lblVer.Text = Application.ProductVersion

        inidatei.Pfad = iniPath

        ' The "=" comparison with vbNullString treats Nothing and an empty string alike; in that
        ' case the product version of the executable in the startup folder is used if the file
        ' exists, else "Unknown" stays.
        If inidatei.WertLesen("Information", "version", "", 1024) = vbNullString Then
            lblInstalledVersion.Text = "Unknown"

            If File.Exists(Path.Combine(Application.StartupPath, "Sownloader.exe")) Then
                lblInstalledVersion.Text = FileVersionInfo.GetVersionInfo(Path.Combine(Application.StartupPath, "Sownloader.exe")).ProductVersion
            End If

        Else
            lblInstalledVersion.Text = inidatei.WertLesen("Information", "version", "", 1024)
        End If

        ' Same fallback to "Unknown" for the offered version, without any file check.
        If inidatei.WertLesen("Information", "latestVersion", "", 1024) = vbNullString Then
            lblNewVersion.Text = "Unknown"
        Else
            lblNewVersion.Text = inidatei.WertLesen("Information", "latestVersion", "", 1024)
        End If
    End Sub

    Private Sub Web_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles Web.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100, matching the bar's default range; 512 of 2048
        ' bytes gives 25 and the label "Downloading... (25%)".
        ProgressBarDownload.Value = e.ProgressPercentage
        lblProgress.Text = "Downloading... (" & e.ProgressPercentage & "%)"
    End Sub

    Private Sub Web_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles Web.DownloadFileCompleted
        Web.Dispose()
        If e.Cancelled Then
            lblProgress.Text = "Update has been canceled."
            ProgressBarDownload.Visible = False
        ElseIf e.Error Is Nothing Then
            Try
                Dim unziper As New ClassUnzip(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "Sownloader.zip"), Application.StartupPath)

                lblProgress.Text = "Download finished. Extract files..."

                ' The handler is attached before UnzipNow so it is already in place when
                ' extraction runs.
                AddHandler unziper.UnzipFinishd, AddressOf Unziped

                unziper.UnzipNow()
            Catch ex As Exception
                lblProgress.Text = "Extraction failed. Please try again."
                btnCancel.Visible = False
                btnLater.Enabled = True
                btnDownload.Enabled = True
                btnSkip.Enabled = True
            End Try
        Else
            lblProgress.Text = "Download failed. Please try again."
            ProgressBarDownload.Value = 0
            ProgressBarDownload.Visible = False
            btnCancel.Visible = False
            btnLater.Enabled = True
            btnDownload.Enabled = True
            btnSkip.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs when ClassUnzip raises UnzipFinishd; the "Close" caption makes the next click on
    ''' btnCancel exit.
    ''' </summary>
    Private Sub Unziped()
        lblProgress.Text = "Sownloader has been successfully updated."
        btnCancel.Text = "Close"
    End Sub
End Class

' Makes sure the program's working folders exist and that config.ini in the user's
' application-data folder has a value for every expected setting. CheckINIValues is the entry
' point. It first calls CheckForAppdataDirectory, which creates any missing folder and logs each
' one it creates. If the file exists, it then fills in only the blank keys; if not, it writes the
' full default set. All reads and writes go through the INIDatei instance, while the existence
' test uses iniPfad.
Imports System.IO
Imports System.Windows.Forms
Namespace Sownloader
Public Class INIManager
    Private INIDatei           As New INIDatei
    Private logfile            As New Logfile
    Private creationMessage1   As String = "Created directory: %appdata%\Sownloader"
    Private creationMessage2   As String = "Created directory: covers"
    Private creationMessage3   As String = "Created directory: %temp%\Sownloader"
    ''' <summary>
    ''' Full path of config.ini inside the Sownloader folder under ApplicationData; it is used only
    ''' for the File.Exists test that chooses between filling gaps and writing every default.
    ''' </summary>
    Private iniPfad            As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "Sownloader/config.ini")

    ''' <summary>
    ''' Creates up to three folders: Sownloader under application data, covers beside the
    ''' executable, and Sownloader under the temp folder. A message is logged only when a folder is
    ''' actually created. It always returns True, so an error from CreateDirectory surfaces as an
    ''' exception rather than as False.
    ''' </summary>
    Private Function CheckForAppdataDirectory() As Boolean
        ' The application-data folder has to exist before anything can be written into it, which
        ' is why CheckINIValues calls this method before touching the settings.
        If Not Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader")) Then
            Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader"))
            logfile.TaskMessage(creationMessage1)
        Else
            'do nothing
        End If

        ' The covers folder is resolved against Application.StartupPath, so its location follows
        ' the executable rather than the user profile.
        If Not Directory.Exists(Path.Combine(Application.StartupPath, "covers")) Then
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "covers"))
            logfile.TaskMessage(creationMessage2)
        Else
            'do nothing
        End If

        If Not Directory.Exists(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "Sownloader")) Then
            Directory.CreateDirectory(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "Sownloader"))
            logfile.TaskMessage(creationMessage3)
        Else
            'do nothing
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each key is read with an empty default and a 1024-character buffer. A missing or empty value
    ''' counts as unset and receives its default, while any value the user has set is left alone.
    ''' For example, a bitrate of "320k" stays, but an empty bitrate becomes "192k". The method
    ''' returns True on every path.
    ''' </summary>
    Public Function CheckINIValues() As Boolean
        If CheckForAppdataDirectory() = True Then
            ' The branch is chosen by whether the file exists; a missing file skips the per-key
            ' reads and gets every default written at once.
            If File.Exists(iniPfad) Then
                'Settings
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "default_page", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "default_page", "http://smule.com")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "save_path", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "save_path", Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "keep_focused", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "keep_focused", "False")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "clear_temp", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "clear_temp", "True")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "bitrate", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "bitrate", "192k")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "video_size", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "video_size", "600x600")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "show_id3tag_window", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "show_id3tag_window", "True")
                Else
                    'do nothing
                End If

                If String.IsNullOrEmpty(INIDatei.WertLesen("Settings", "add_year", "", 1024)) Then
                    INIDatei.WertSchreiben("Settings", "add_year", "True")
                Else
                    'do nothing
                End If

                'ID3Tags
                If String.IsNullOrEmpty(INIDatei.WertLesen("ID3Tags", "Method", "", 1024)) Then
                    INIDatei.WertSchreiben("ID3Tags", "Method", "Manually")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("ID3Tags", "Artist", "", 1024)) Then
                    ' Artist, Title and Year are written with Nothing rather than with text, and
                    ' the key is written again whenever it reads back empty.
                    INIDatei.WertSchreiben("ID3Tags", "Artist", Nothing)
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("ID3Tags", "Title", "", 1024)) Then
                    INIDatei.WertSchreiben("ID3Tags", "Title", Nothing)
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("ID3Tags", "App", "", 1024)) Then
                    INIDatei.WertSchreiben("ID3Tags", "App", "Sing! Karaoke")
                Else
                    'do nothing
                End If
                If String.IsNullOrEmpty(INIDatei.WertLesen("ID3Tags", "Year", "", 1024)) Then
                    INIDatei.WertSchreiben("ID3Tags", "Year", Nothing)
                Else
                    'do nothing
                End If
            Else
                'Settings
                INIDatei.WertSchreiben("Settings", "default_page", "http://smule.com")
                ' These values repeat the fill-in defaults above, so a changed default has to be
                ' edited in both branches to keep new and repaired files the same.
                INIDatei.WertSchreiben("Settings", "save_path", Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
                INIDatei.WertSchreiben("Settings", "keep_focused", "False")
                INIDatei.WertSchreiben("Settings", "clear_temp", "True")
                INIDatei.WertSchreiben("Settings", "bitrate", "192k")
                INIDatei.WertSchreiben("Settings", "video_size", "600x600")
                INIDatei.WertSchreiben("Settings", "show_id3tag_window", "True")
                INIDatei.WertSchreiben("Settings", "add_year", "True")
                'ID3Tags
                INIDatei.WertSchreiben("ID3Tags", "Method", "Manually")
                INIDatei.WertSchreiben("ID3Tags", "Artist", Nothing)
                INIDatei.WertSchreiben("ID3Tags", "Title", Nothing)
                INIDatei.WertSchreiben("ID3Tags", "App", "Sing! Karaoke")
                INIDatei.WertSchreiben("ID3Tags", "Year", Nothing)
            End If
        Else
            'do nothing
        End If

        Return True
    End Function
End Class
End Namespace

Imports System.IO

''' <summary>
''' Gives each test a fresh folder as %appdata% (XDG_CONFIG_HOME under Mono), so that config.ini
''' starts empty.
''' </summary>
Public Module Folders
    Public Function NewConfigHome() As String
        Dim ordner As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
        Return ordner
    End Function
End Module

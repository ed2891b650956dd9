Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Gives each test a fresh folder as %appdata% (XDG_CONFIG_HOME under Mono), so that config.ini
''' starts empty, and makes the zips that the programs unpack.
''' </summary>
Public Module Folders
    Public Function NewConfigHome() As String
        Dim ordner As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
        Return ordner
    End Function

    ''' <summary>A zip of the given entries: name, text, name, text...</summary>
    Public Function ZipBytes(ParamArray entries() As String) As Byte()
        Dim stream As New MemoryStream
        Using archiv As New ZipArchive(stream, ZipArchiveMode.Create)
            For i As Integer = 0 To entries.Length - 1 Step 2
                Using writer As New StreamWriter(archiv.CreateEntry(entries(i)).Open())
                    writer.Write(entries(i + 1))
                End Using
            Next
        End Using
        Return stream.ToArray()
    End Function
End Module

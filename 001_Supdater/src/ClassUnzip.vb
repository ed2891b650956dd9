Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Unpacks a zip into a folder, replacing files that are already there: both programs compile this
''' one copy to install an update over an existing install.
''' </summary>
Public Class ClassUnzip
    Private ReadOnly zipDatei As String
    Private ReadOnly zielOrdner As String

    Public Event UnzipFinishd()

    Public Sub New(zipDatei As String, zielOrdner As String)
        Me.zipDatei = zipDatei
        Me.zielOrdner = zielOrdner
    End Sub

    Public Sub UnzipNow()
        Using archiv As ZipArchive = ZipFile.OpenRead(zipDatei)
            For Each eintrag As ZipArchiveEntry In archiv.Entries
                Dim ziel As String = Path.Combine(zielOrdner, eintrag.FullName)
                Directory.CreateDirectory(Path.GetDirectoryName(ziel))
                If eintrag.Name <> "" Then eintrag.ExtractToFile(ziel, True)
            Next
        End Using
        RaiseEvent UnzipFinishd()
    End Sub
End Class

Imports System.IO

''' <summary>
''' Reads and writes a plain INI file ([section] lines, then key=value lines). Both programs compile
''' this one copy: Sownloader fills config.ini, Supdater reads and writes the same file.
''' </summary>
Public Class INIDatei
    ''' <summary>
    ''' The file. Sownloader never sets it, so it starts at the config.ini in %appdata%\Sownloader.
    ''' </summary>
    Public Pfad As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Sownloader/config.ini")

    ''' <summary>
    ''' Returns the stored value, else the default, cut to BufferLaenge - 1 characters as a
    ''' buffer of that length would hold. Section and key names match in any case.
    ''' </summary>
    Public Function WertLesen(Sektion As String, Schluessel As String, Standardwert As String, BufferLaenge As Integer) As String
        Dim wert As String = Standardwert
        If File.Exists(Pfad) Then
            Dim zeilen As New List(Of String)(File.ReadAllLines(Pfad))
            Dim index As Integer = FindeSchluessel(zeilen, Sektion, Schluessel, Nothing)
            If index >= 0 Then wert = zeilen(index).Substring(zeilen(index).IndexOf("=") + 1).Trim()
        End If
        Return Left(wert, BufferLaenge - 1)
    End Function

    ''' <summary>
    ''' Creates the file, the section and the key as needed and replaces a value already there;
    ''' a value of Nothing is stored empty. All other lines stay as they are.
    ''' </summary>
    Public Sub WertSchreiben(Sektion As String, Schluessel As String, Wert As String)
        Dim zeilen As New List(Of String)
        If File.Exists(Pfad) Then zeilen.AddRange(File.ReadAllLines(Pfad))
        Dim eintrag As String = Schluessel & "=" & Wert
        Dim einfuegen As Integer
        Dim index As Integer = FindeSchluessel(zeilen, Sektion, Schluessel, einfuegen)
        If index >= 0 Then
            zeilen(index) = eintrag
        ElseIf einfuegen >= 0 Then
            zeilen.Insert(einfuegen, eintrag)
        Else
            zeilen.Add("[" & Sektion & "]")
            zeilen.Add(eintrag)
        End If
        File.WriteAllLines(Pfad, zeilen)
    End Sub

    ''' <summary>
    ''' Returns the line of the key in the section, or -1. einfuegen gets the line after the
    ''' section's last entry, or -1 when the section is missing.
    ''' </summary>
    Private Function FindeSchluessel(zeilen As List(Of String), Sektion As String, Schluessel As String, ByRef einfuegen As Integer) As Integer
        einfuegen = -1
        For i As Integer = 0 To zeilen.Count - 1
            Dim zeile As String = zeilen(i).Trim()
            If zeile.StartsWith("[") AndAlso zeile.EndsWith("]") Then
                If einfuegen >= 0 Then Exit For
                If String.Equals(zeile.Substring(1, zeile.Length - 2).Trim(), Sektion, StringComparison.OrdinalIgnoreCase) Then einfuegen = i + 1
            ElseIf einfuegen >= 0 AndAlso zeile <> "" Then
                If zeile.Contains("=") AndAlso String.Equals(zeile.Substring(0, zeile.IndexOf("=")).Trim(), Schluessel, StringComparison.OrdinalIgnoreCase) Then Return i
                einfuegen = i + 1
            End If
        Next
        Return -1
    End Function
End Class

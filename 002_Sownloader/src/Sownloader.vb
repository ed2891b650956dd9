Namespace Sownloader
''' <summary>
''' The main window that welcome shows once loading is done. welcome stays hidden behind it, so
''' closing this window ends the program.
''' </summary>
Public Class Sownloader

    Private Sub Sownloader_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub
End Class
End Namespace

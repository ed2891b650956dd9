Namespace My
    ''' <summary>
    ''' The start of Supdater: the update window is the main form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Supdater.updateUI
        End Sub
    End Class
End Namespace

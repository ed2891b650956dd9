Namespace My
    ''' <summary>
    ''' The start of Sownloader: the welcome splash is the main form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Sownloader.welcome
        End Sub
    End Class
End Namespace

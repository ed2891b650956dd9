Namespace My.Resources
    ''' <summary>
    ''' The program's own resources (My Project/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The zip of the updater, Supdater.exe, that welcome installs beside Sownloader.exe.
        ''' </summary>
        Friend ReadOnly Property Supdater() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Supdater"), Byte())
            End Get
        End Property
    End Module
End Namespace

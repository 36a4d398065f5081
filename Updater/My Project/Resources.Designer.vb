Namespace My.Resources

    ''' <summary>
    ''' Resursi projekta (My Project\Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Updater.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' Pozadina forme Updater.
        ''' </summary>
        Friend ReadOnly Property updater() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("updater"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

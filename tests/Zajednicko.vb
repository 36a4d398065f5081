<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Mono's registry for the tests lives in a temporary folder, set before the first registry access.
''' </summary>
Module Zajednicko
    Sub PripremiRegistar()
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", NovaMapa())
        End If
    End Sub

    Function NovaMapa() As String
        Dim mapa As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(mapa)
        Return mapa
    End Function
End Module

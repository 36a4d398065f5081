Public Class Class1
    ''' <summary>
    ''' Folder programa koji nije registriran, bez zavrsnog separatora; u njemu je config.xml.
    ''' </summary>
    Public ReadOnly Property Pdd() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        End Get
    End Property
End Class

Imports Tipovi

''' <summary>
''' The registry folder is set only once per process and is shared by all tests. Each constructor
''' points the program path at a new folder, so every test starts with its own config.xml.
''' </summary>
Public Class OpcijeTests
    Private ReadOnly mapa As String

    Public Sub New()
        PripremiRegistar()
        mapa = NovaMapa()
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Infarkt\PutniNalogNET\Path", "Path", mapa)
    End Sub

    Private Function NovaOpcije() As Opcije
        Return New Opcije("Tvrtka", "Adresa", "Sjediste")
    End Function

    <Fact>
    Public Sub SpremljeneOpcijeCitaNovaInstanca()
        Dim o = NovaOpcije()
        ' Every setter is expected to persist at once, because a second instance reads the values
        ' back without any explicit save.
        o.NalogSaZadacomTekst = "bez zadace"
        o.BojaKm = Color.FromArgb(10, 20, 30, 40)
        o.PanNalLijevo = New Size(7, 700)
        o.LogoSirina = 7.25D
        ' The ampersand, angle brackets and quotes check that the value survives escaping into an
        ' XML attribute.
        o.BackupPath = "A&B <x> ""y"""
        o.InozemniIspisProracun = False

        Dim nova = NovaOpcije()
        Assert.Equal(Color.FromArgb(10, 20, 30, 40).ToArgb(), nova.BojaKm.ToArgb())
        Assert.Equal(New Size(7, 700), nova.PanNalLijevo)
        Assert.Equal(7.25D, nova.LogoSirina)
        Assert.Equal("A&B <x> ""y""", nova.BackupPath)
        Assert.False(nova.InozemniIspisProracun)
        Assert.Equal("bez zadace", nova.NalogSaZadacomTekst)
    End Sub

    <Fact>
    Public Sub BezRegistraConfigJeUMapiPrograma()
        ' With no registry key, config.xml is expected in the test assembly's base folder instead
        ' of the per-test folder.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Infarkt")
        Dim config As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & "\config.xml"
        Try
            NovaOpcije().FarbanjeMode = 2
            Assert.True(IO.File.Exists(config))
            Assert.False(IO.File.Exists(mapa & "\config.xml"))
            Assert.Equal(2, NovaOpcije().FarbanjeMode)
        Finally
            ' That folder is shared by all tests, so the file is removed even when an assertion
            ' fails.
            IO.File.Delete(config)
        End Try
    End Sub

    <Fact>
    Public Sub NecitljiveVrijednostiDajuZamjenske()
        ' Every attribute is malformed, either unparsable or with the wrong number of parts. The
        ' assertions below expect a fallback value for each.
        IO.File.WriteAllText(mapa & "\config.xml", "<?xml version=""1.0""?><root><Opcije BojaKm=""1;2;x;4"" Boja1=""1;2"" " &
            "PanNalLijevo=""a;b"" PanNalDesno=""1;2;3"" FarbanjeMode=""x"" Borders=""x"" AutoProvjeraNalogDatumDjelatnik=""x"" LogoSirina=""x"" " &
            "AutoIspisPregledaoBlagajnik=""300"" InozemniIspisProracun=""x"" /></root>")
        Dim o = NovaOpcije()
        Assert.Equal(Color.Red, o.BojaKm)
        Assert.Equal(Color.Gold, o.Boja1)
        Assert.Equal(New Size(4, 635), o.PanNalLijevo)
        Assert.Equal(New Size(4, 300), o.PanNalDesno)
        Assert.Equal(0, o.FarbanjeMode)
        Assert.True(o.Borders)
        Assert.False(o.AutoProvjeraNalogDatumDjelatnik)
        Assert.Equal(6D, o.LogoSirina)
        ' A value of 300 is expected to be replaced by 1.
        Assert.Equal(1, o.AutoIspisPregledaoBlagajnik)
        Assert.False(o.InozemniIspisProracun)

        IO.File.WriteAllText(mapa & "\config.xml", "<root><Opcije FarbanjeMode=""1"" /></root>")
        ' A file without the XML declaration is still read, and this value is expected to come
        ' back as 4.
        Assert.Equal(4, NovaOpcije().FarbanjeMode)
    End Sub

    <Fact>
    Public Sub FormatXmlEscapiraTekstZaAtribut()
        Dim o = NovaOpcije()
        ' The apostrophe is expected to stay unescaped, while &, <, > and the double quote become
        ' entities.
        Assert.Equal("A&amp;B&lt;c&gt;&quot;d&quot;'", o.FormatXml("A&B<c>""d""'"))
        Assert.Equal(String.Empty, o.FormatXml(Nothing))
    End Sub
End Class

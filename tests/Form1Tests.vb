Imports System.Net
Imports Microsoft.Win32
Imports Updater

''' <summary>
''' Form1 as the program shows it, against the update server stand-in (python3's http.server through a proxy)
''' and the installer stand-in from stubs/Instalacija. A timer closes the message boxes and keeps their texts.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The updater only ever asks for this address; the default proxy set in PokreniServer sends
    ''' those requests to the local Python server.
    ''' </summary>
    Private Const Url As String = "http://www.app-updates.example/Instalacije/PutniNalog/"
    Private ReadOnly mapa As String = NovaMapa()
    Private ReadOnly korijen As String = NovaMapa()
    Private ReadOnly posluzitelj As String = korijen & "/" & Url.Replace("//", "/")
    Private ReadOnly instalater As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Instalacija.exe")
    Private ReadOnly poruke As New List(Of String)
    ''' <summary>
    ''' The timer only fires while messages are pumped, by Cekaj or by a modal message box loop. It
    ''' then closes message boxes so a test never blocks on one.
    ''' </summary>
    Private ReadOnly zatvarac As New Timer With {.Interval = 100}
    Private server As Process
    Private forma As Form1

    Public Sub New()
        PripremiRegistar()
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Drabera\PutniNalogNET\Path", "Path", mapa)
        Using kljuc = Registry.LocalMachine.CreateSubKey("SOFTWARE\Drabera\PutniNalogNET\Version")
            kljuc.SetValue("Version", "1.0.0.0")
            kljuc.Flush()
        End Using
        IO.Directory.CreateDirectory(posluzitelj)
        ' The executable in the program folder is Instalacija.exe under the program's file name.
        IO.File.Copy(instalater, mapa & "/Putni nalog .NET.exe")
        ' Clears the command-line arguments left by a previous test, so the form starts without an
        ' automatic check.
        Argumenti()
        ' Callbacks that the form posts to its UI context then run on this test thread when
        ' messages are pumped.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AddHandler zatvarac.Tick, Sub()
                                      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          If TypeOf f IsNot Form1 Then
                                              ' Every form other than Form1 is taken to be a
                                              ' message box, and its text is read from the
                                              ' non-public field msgbox_text. Another form type
                                              ' without that field would throw here.
                                              poruke.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)))
                                              f.Close()
                                          End If
                                      Next
                                  End Sub
        zatvarac.Start()
    End Sub

    Private Sub PokreniServer(verzija As String, Optional saInstalaterom As Boolean = True)
        IO.File.WriteAllText(posluzitelj & "Verzija.txt", verzija & vbLf)
        If saInstalaterom Then IO.File.Copy(instalater, posluzitelj & "PutniUpdate.exe")
        ' Binding to port 0 lets the system pick a free port, which is released straight away so
        ' python3 can bind it.
        Dim slusac As New Sockets.TcpListener(IPAddress.Loopback, 0)
        slusac.Start()
        Dim port As Integer = CType(slusac.LocalEndpoint, IPEndPoint).Port
        slusac.Stop()
        server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory " & korijen) With {.UseShellExecute = False})
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        ' The server is ready once a TCP connection to the port succeeds.
        Cekaj(Function()
                  Try
                      Using klijent As New Sockets.TcpClient("127.0.0.1", port)
                      End Using
                      Return True
                  Catch ex As Exception
                      Return False
                  End Try
              End Function)
    End Sub

    ''' <summary>
    ''' Returns after 30 seconds even if the condition is still false, so a timeout shows up as a
    ''' failed assertion afterwards. DoEvents keeps timers and form events running.
    ''' </summary>
    Private Shared Sub Cekaj(uvjet As Func(Of Boolean))
        Dim kraj As Date = Date.Now.AddSeconds(30)
        Do Until uvjet() OrElse Date.Now > kraj
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Sets My.Application.CommandLineArgs of the updater, as its command line would.</summary>
    Private Shared Sub Argumenti(ParamArray argumenti As String())
        ' The application object sits behind a non-public static property of the updater's
        ' My.MyProject.
        Dim aplikacija = GetType(Form1).Assembly.GetType("Updater.My.MyProject").GetProperty("Application", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(aplikacija, Array.AsReadOnly(argumenti))
    End Sub

    Private Sub Pokazi()
        forma = New Form1()
        forma.Show()
    End Sub

    Private Function Gumb(ime As String) As Button
        Return CType(forma.Controls(ime), Button)
    End Function

    <Theory>
    <InlineData("1.0.0.0", "1.0.1.0", "Nadogradnja za aplikaciju je pronađena na poslužitelju", True)>
    <InlineData("1.0.0.0", "1.0.0.0", "Nadogradnja za aplikaciju nije pronađena na poslužitelju", False)>
    <InlineData("1.0.0.15", "1.0.1.0", "Nadogradnja za aplikaciju je pronađena na poslužitelju", True)>
    <InlineData(Nothing, "1.0.1.0", "Nadogradnja za aplikaciju je pronađena na poslužitelju", True)>
    Public Sub ProvjeraUsporedujeVerzije(instalirana As String, verzija As String, poruka As String, instalirajOmogucen As Boolean)
        ' Deleting the whole key tree leaves no installed version in the registry, and the form is
        ' still expected to find the update.
        If instalirana Is Nothing Then
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Drabera\PutniNalogNET")
        Else
            Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Drabera\PutniNalogNET\Version", "Version", instalirana)
        End If
        PokreniServer(verzija)
        Pokazi()
        ' The button starts in the opposite state, so the last assertion proves that the check set
        ' it.
        Gumb("btnInstaliraj").Enabled = Not instalirajOmogucen
        Gumb("btnProvijeri").PerformClick()
        ' Exactly one message must have been shown.
        Assert.Equal({poruka}, poruke)
        Assert.Equal(instalirajOmogucen, Gumb("btnInstaliraj").Enabled)
    End Sub

    <Fact>
    Public Sub AutomatskaProvjeraBezNoveVerzijeNeInstalira()
        PokreniServer("1.0.0.0")
        ' With the argument "1", the form runs the check on its own when shown, so the test waits
        ' for the message instead of clicking.
        Argumenti("1")
        Pokazi()
        Cekaj(Function() poruke.Count > 0)
        Assert.Equal({"Nadogradnja za aplikaciju nije pronađena na poslužitelju"}, poruke)
        Assert.False(IO.File.Exists(mapa & "/PutniUpdate.exe"))
    End Sub

    <Fact>
    Public Sub NedostupanPosluziteljJavljaIznimku()
        ' No server is started for this proxy, so every request fails. The expected text is taken
        ' from the same failing request made directly.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:9")
        Dim ocekivano = Assert.Throws(Of WebException)(Sub() Call New WebClient().OpenRead(Url & "Verzija.txt")).Message
        Pokazi()
        Gumb("btnProvijeri").PerformClick()
        Assert.Equal({ocekivano}, poruke)
    End Sub

    <Fact>
    Public Sub InstalacijaPokreceInstalerIZatvaraFormu()
        PokreniServer("1.0.1.0")
        Pokazi()
        Gumb("btnInstaliraj").PerformClick()
        ' The form closes itself after the installer finishes.
        Cekaj(Function() forma.IsDisposed)
        Assert.Equal({"Nadogradnja je uspješno završena."}, poruke)
        Assert.True(IO.File.Exists(mapa & "/PutniUpdate.exe"))
        ' Mono keeps each registry key as a values.xml file in lower-case folders under
        ' MONO_REGISTRY_PATH. The installer run with /VERYSILENT wrote the version served on the
        ' server there.
        Dim registar As String = Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") & "/LocalMachine/software/drabera/putninalognet/version/values.xml"
        Assert.Contains(">1.0.1.0<", IO.File.ReadAllText(registar))
    End Sub

    <Fact>
    Public Sub NeuspjeliDownloadJavljaGresku()
        ' Without PutniUpdate.exe on the server, the download request fails.
        PokreniServer("1.0.1.0", saInstalaterom:=False)
        Pokazi()
        Gumb("btnInstaliraj").PerformClick()
        Cekaj(Function() poruke.Count > 0)
        Assert.StartsWith("Download nije završen: ", poruke.Single())
        Assert.False(forma.IsDisposed)
    End Sub

    <Fact>
    Public Sub OdustaniZatvaraFormu()
        Pokazi()
        Gumb("btnClose").PerformClick()
        Assert.True(forma.IsDisposed)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        zatvarac.Dispose()
        If forma IsNot Nothing Then forma.Dispose()
        ' Without this the python3 process would outlive the test.
        If server IsNot Nothing Then server.Kill()
    End Sub
End Class

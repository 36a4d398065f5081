' Stand-in for the installer PutniUpdate.exe and for the installed program "Putni nalog .NET.exe",
' which are not part of this project. With /VERYSILENT it records its own assembly version (the one the
' server stand-in's Verzija.txt names) as the installed Version in the registry, as the installer does;
' without it, it says that the program started.
Module Program
    Sub Main(ByVal args As String())
        If args.Contains("/VERYSILENT") Then
            Dim verzija As String = GetType(Program).Assembly.GetName().Version.ToString()
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Drabera\PutniNalogNET\Version", "Version", verzija)
            Console.WriteLine("Instalirana verzija " & verzija)
        Else
            Console.WriteLine("Putni nalog .NET je pokrenut.")
        End If
    End Sub
End Module

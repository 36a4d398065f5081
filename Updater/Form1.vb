''' <summary>
''' Checks whether a newer version of the installed application exists and, if so, downloads and
''' silently runs its installer. Form1_Load reads the install folder and current version from the
''' registry into strPath and strVerzijaStara. Form1_Shown may start the check from a command-line
''' argument. btnProvijeri_Click compares the server's version line with strVerzijaStara and enables
''' or clicks btnInstaliraj. That button starts an asynchronous download into strPath, whose
''' completion handler runs the installer, waits for it, then launches the updated application and
''' closes this form.
''' </summary>
Public Class Form1
    Private strPath As String
    Private autoProvijera As Boolean
    Private strVerzijaStara As String

    Private Sub webClient_DownloadFileCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles klijent.DownloadFileCompleted
        ' Without a download error, the installer is run with a silent switch and the progress bar
        ' counts two steps: installer started, then installer exited.
        If e.Error Is Nothing Then
            'Install new version
            lbOpis.Text = "Instaliram nadogradnju ..."
            progres.Value = 0
            progres.Maximum = 2

            Dim myProcess As New Process
            With myProcess
                .StartInfo.FileName = strPath & "\PutniUpdate.exe"
                .StartInfo.Arguments = "/VERYSILENT"
                .Start()
            End With
            progres.Value += 1
            ' Busy-waits while pumping window messages so the form keeps repainting until the
            ' installer ends.
            While Not myProcess.HasExited
                Application.DoEvents()
            End While
            progres.Value += 1
            ' A non-zero exit code counts as a failed update, so the form stays open and the
            ' application is not restarted.
            If myProcess.ExitCode <> 0 Then
                MessageBox.Show("Nadogradnja nije uspjela: " & myProcess.ExitCode, "Nadogradnja", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lbOpis.Text = String.Empty
                Exit Sub
            End If

            MessageBox.Show("Nadogradnja je uspješno završena.", "Nadogradnja", MessageBoxButtons.OK, MessageBoxIcon.Information)


            myProcess = New Process
            With myProcess
                .StartInfo.FileName = strPath & "\Putni nalog .NET.exe"
                .Start()
            End With

            Me.Close()
        Else
            MessageBox.Show("Download nije završen: " & e.Error.Message)
            lbOpis.Text = String.Empty
        End If
    End Sub

    Private Sub webClient_DownloadProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles klijent.DownloadProgressChanged
        lbDoci.Text = e.ProgressPercentage & " %"
        ' Percentages from 0 to 100 fit the Maximum of 100 set when the download starts.
        progres.Value = e.ProgressPercentage
    End Sub

    Private Sub btnProvijeri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProvijeri.Click
        Try
            lbOpis.Text = "Kontaktiram poslužitelj ..."
            progres.Value = 0
            progres.Maximum = 2

            ' Only the first line of the server file is used, and it must hold a four-part dotted
            ' version.
            Dim stream = klijent.OpenRead("http://www.app-updates.example/Instalacije/PutniNalog/Verzija.txt")
            Dim reader As New System.IO.StreamReader(stream)
            Dim strLine As String = reader.ReadLine
            reader.Close()
            stream.Close()

            Application.DoEvents()

            Dim strVerzija() As String
            lbOpis.Text = "Provjeravam verziju ..."
            progres.Value += 1

            strVerzija = strLine.Split(".".ToCharArray)

            Dim verzijaNova As New Version(strVerzija(0), strVerzija(1), strVerzija(2), strVerzija(3))

            strVerzija = strVerzijaStara.Split(".".ToCharArray)
            Dim verzijaStara As New Version(strVerzija(0), strVerzija(1), strVerzija(2), strVerzija(3))

            If verzijaNova > verzijaStara Then
                If autoProvijera Then
                    ' PerformClick does nothing on a disabled button, so the button must be
                    ' enabled before the automatic install can start.
                    btnInstaliraj.Enabled = True   'trigerat će instalacija
                    btnInstaliraj.PerformClick()
                Else
                    MsgBox("Nadogradnja za aplikaciju je pronađena na poslužitelju", MsgBoxStyle.Information)
                    btnInstaliraj.Enabled = True
                End If
            Else
                MsgBox("Nadogradnja za aplikaciju nije pronađena na poslužitelju", MsgBoxStyle.Information)
                btnInstaliraj.Enabled = False
            End If

            lbOpis.Text = String.Empty
            progres.Value = 0
        Catch ex As Exception
            progres.Value = 0
            lbOpis.Text = String.Empty
            MsgBox(ex.Message)
        Finally
            ' The form is re-enabled whether the check succeeded or failed.
            Me.Enabled = True
        End Try
    End Sub

    Private Sub btnInstaliraj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstaliraj.Click
        lbDoci.Text = String.Empty

        Dim myUri As New Uri("http://www.app-updates.example/Instalacije/PutniNalog/PutniUpdate.exe")

        progres.Value = 0
        progres.Maximum = 100
        lbOpis.Text = "Download nadogradnje ..."

        Application.DoEvents()

        ' The call returns at once, and the download reports through the progress and completion
        ' handlers.
        klijent.DownloadFileAsync(myUri, strPath & "\PutniUpdate.exe")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' The close goes ahead even if cancelling the download throws.
            klijent.CancelAsync()
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub btnInstaliraj_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstaliraj.EnabledChanged
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Process.Start("http://www.product-info.example/Verzije.html")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objValue As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Drabera\PutniNalogNET\Path", "Path", Nothing)

        ' The key is read from the native registry view first, then from the Wow6432Node view.
        If Not objValue Is Nothing Then
            'OS 32bit
            strPath = objValue.ToString
            objValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Drabera\PutniNalogNET\Version", "Version", Nothing)
            strVerzijaStara = objValue.ToString

        Else
            'OS 64bit
            objValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Drabera\PutniNalogNET\Path", "Path", Nothing)
            If Not objValue Is Nothing Then
                strPath = objValue.ToString
                objValue = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\Drabera\PutniNalogNET\Version", "Version", Nothing)
                strVerzijaStara = objValue.ToString

            Else
                ' Without registry entries, the updater's own folder is taken from its CodeBase
                ' URI.
                Dim strCustomPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
                Dim intPos As Integer = strCustomPath.IndexOf(":")
                ' Drops the text up to the first colon plus the separator after it, leaving a
                ' local folder path.
                strPath = strCustomPath.Substring(intPos + 2)
                strVerzijaStara = "0.0.0.0"
            End If
        End If
    End Sub

    Private Sub Form1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Nothing starts automatically unless exactly one argument is given.
        If My.Application.CommandLineArgs.Count = 1 Then
            Dim strParam As String = My.Application.CommandLineArgs.Item(0).ToString
            Select Case strParam
                Case "1"
                    Application.DoEvents()
                    autoProvijera = True
                    btnProvijeri.PerformClick()
                    ' The check and the download start run synchronously inside PerformClick, so
                    ' this disables the install button while the download runs.
                    btnInstaliraj.Enabled = False
                Case Else
                    ' The button is enabled first, and the check then enables or disables it by
                    ' its result.
                    btnInstaliraj.Enabled = True
                    Application.DoEvents()
                    btnProvijeri.PerformClick()     'Trigerat će provjeru verzije
            End Select
        End If
    End Sub

End Class

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Form1 je glavna forma; argumenti komandne linije dolaze do Form1_Shown.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Updater.Form1
        End Sub
    End Class
End Namespace

Imports Renderer

Public Class ToolKalendarTests
    <Fact>
    Public Sub PrikazujeDatumKaoDdMmYyyy()
        ' The item is hosted on a shown form so the picker has a handle before its text is read.
        Dim kalendar As New ToolKalendar()
        Dim traka As New ToolStrip()
        traka.Items.Add(kalendar)
        Using forma As New Form()
            forma.Controls.Add(traka)
            forma.Show()
            kalendar.DateTimePicker.Value = New Date(2026, 3, 7)
            Assert.Equal("07.03.2026", kalendar.DateTimePicker.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PromjenaDatumaJavljaStavkuKaoPosiljatelja()
        Dim kalendar As New ToolKalendar()
        Dim posiljatelj As Object = Nothing
        ' The handler records the sender, which must be the ToolKalendar item itself and not the
        ' inner picker.
        AddHandler kalendar.DateChanged, Sub(s, e) posiljatelj = s
        ' Moving the value by a day guarantees a real change, so the event fires.
        kalendar.DateTimePicker.Value = kalendar.DateTimePicker.Value.AddDays(1)
        Assert.Same(kalendar, posiljatelj)
    End Sub
End Class

' Wraps a DateTimePicker so it can sit in a ToolStrip, shows dates as day.month.year, and
' re-raises the picker's value changes as DateChanged with this item as sender.
Imports System.Windows.Forms

Public Class ToolKalendar
    Inherits ToolStripControlHost

    Public Sub New()
        MyBase.New(New DateTimePicker())
        ' CustomFormat is only used while Format is Custom, so both are set here.
        CType(Control, DateTimePicker).Format = DateTimePickerFormat.Custom
        CType(Control, DateTimePicker).CustomFormat = "dd.MM.yyyy"
    End Sub

    Public ReadOnly Property DateTimePicker() As DateTimePicker
        Get
            Return CType(Control, DateTimePicker)
        End Get
    End Property

    Protected Overrides Sub OnSubscribeControlEvents(c As Control)
        MyBase.OnSubscribeControlEvents(c)

        Dim dateTimePicker = CType(c, DateTimePicker)
        AddHandler dateTimePicker.ValueChanged, New EventHandler(AddressOf HandleDateChanged)
    End Sub

    Protected Overrides Sub OnUnsubscribeControlEvents(c As Control)
        MyBase.OnUnsubscribeControlEvents(c)

        Dim dateTimePicker = CType(c, DateTimePicker)
        ' RemoveHandler matches on target and method, so this new delegate detaches the one added
        ' in OnSubscribeControlEvents.
        RemoveHandler dateTimePicker.ValueChanged, New EventHandler(AddressOf HandleDateChanged)
    End Sub

    Public Event DateChanged As EventHandler

    Private Sub HandleDateChanged(sender As Object, e As EventArgs)
        RaiseEvent DateChanged(Me, e)
    End Sub
End Class

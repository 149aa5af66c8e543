''' <summary>
''' Date box: a text box (a direct child, which the shell's paste check recognises) where a date is
''' typed, and a drop-down calendar beside it. Value is Nothing while the box is empty.
''' </summary>
Public Class WICDateTimePicker
    Inherits UserControl

    Private ReadOnly txtDate As New TextBox()
    Private ReadOnly dtpCalendar As New DateTimePicker()
    Private _value As Date?
    Private _readOnly As Boolean

    Public Event ValueChanged As EventHandler

    Public Sub New()
        dtpCalendar.Format = DateTimePickerFormat.Short
        dtpCalendar.Dock = DockStyle.Right
        dtpCalendar.Width = 18
        dtpCalendar.TabStop = False
        txtDate.Dock = DockStyle.Fill
        AddHandler dtpCalendar.CloseUp, AddressOf OnCalendarCloseUp
        AddHandler txtDate.Validating, AddressOf OnTextValidating
        Controls.Add(txtDate)
        Controls.Add(dtpCalendar)
        Size = New Size(100, 20)
    End Sub

    Public Property Value() As Date?
        Get
            Return _value
        End Get
        Set(ByVal value As Date?)
            If value.HasValue Then value = value.Value.Date
            txtDate.Text = If(value.HasValue, value.Value.ToShortDateString(), "")
            If Nullable.Equals(value, _value) Then Return
            _value = value
            RaiseEvent ValueChanged(Me, System.EventArgs.Empty)
        End Set
    End Property

    ''' <summary>When True the date cannot be changed.</summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            txtDate.ReadOnly = value
            dtpCalendar.Enabled = Not value
        End Set
    End Property

    Private Sub OnCalendarCloseUp(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not _readOnly Then Value = dtpCalendar.Value
    End Sub

    ''' <summary>A typed date is taken; an empty box clears the value; anything else keeps focus.</summary>
    Private Sub OnTextValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim typed As Date
        If txtDate.Text.Trim() = "" Then
            Value = Nothing
        ElseIf Date.TryParse(txtDate.Text, typed) Then
            Value = typed
        Else
            e.Cancel = True
        End If
    End Sub
End Class

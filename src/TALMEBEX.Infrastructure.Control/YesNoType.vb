''' <summary>
''' A Yes / No choice: Value is True (Yes), False (No) or Nothing (neither chosen).
''' </summary>
Public Class YesNoType
    Inherits UserControl

    Private ReadOnly rbYes As New RadioButton()
    Private ReadOnly rbNo As New RadioButton()
    Private _readOnly As Boolean

    Public Event ValueChanged As EventHandler

    ''' <summary>
    ''' Both radio buttons sit directly in this control, so checking one unchecks the other.
    ''' </summary>
    Public Sub New()
        rbYes.Text = "Yes"
        rbYes.SetBounds(0, 0, 50, 22)
        rbNo.Text = "No"
        rbNo.SetBounds(55, 0, 50, 22)
        AddHandler rbYes.CheckedChanged, AddressOf OnChoice
        AddHandler rbNo.CheckedChanged, AddressOf OnChoice
        Controls.Add(rbYes)
        Controls.Add(rbNo)
        Size = New Size(110, 22)
    End Sub

    Public Property Value() As Boolean?
        Get
            If rbYes.Checked Then Return True
            If rbNo.Checked Then Return False
            ' Neither checked, as after setting Nothing, reads as Nothing.
            Return Nothing
        End Get
        Set(ByVal value As Boolean?)
            ' Nothing unchecks both; True or False checks one button and clears the other.
            rbYes.Checked = value.HasValue AndAlso value.Value
            rbNo.Checked = value.HasValue AndAlso Not value.Value
        End Set
    End Property

    ''' <summary>When True the choice cannot be changed.</summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            rbYes.Enabled = Not value
            rbNo.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' CheckedChanged fires on the button losing its check and on the one gaining it; only the
    ''' gaining one raises ValueChanged, so switching Yes to No raises once and clearing to Nothing
    ''' raises nothing.
    ''' </summary>
    Private Sub OnChoice(ByVal sender As Object, ByVal e As System.EventArgs)
        If CType(sender, RadioButton).Checked Then RaiseEvent ValueChanged(Me, System.EventArgs.Empty)
    End Sub
End Class

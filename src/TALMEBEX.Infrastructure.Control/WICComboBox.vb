''' <summary>
''' Combo box of the forms: can be made read only, may refuse an empty choice, and carries its full
''' and active lists and the accepted type of its text.
''' </summary>
Public Class WICComboBox
    Inherits ComboBox

    Private _readOnly As Boolean
    Private _allowNull As Boolean = True

    ''' <summary>When True the choice cannot be changed (the box is disabled).</summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            Enabled = Not value
        End Set
    End Property

    ''' <summary>When True the Delete key clears the choice.</summary>
    Public Property AllowNull() As Boolean
        Get
            Return _allowNull
        End Get
        Set(ByVal value As Boolean)
            _allowNull = value
        End Set
    End Property

    ''' <summary>The full list of items (active and inactive).</summary>
    Public Property MyList() As Object

    ''' <summary>The list of active items.</summary>
    Public Property MyActiveList() As Object

    ''' <summary>What the text of the box accepts.</summary>
    Public Property Type() As AcceptedType

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso _allowNull AndAlso Not _readOnly Then
            SelectedIndex = -1
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If DropDownStyle <> ComboBoxStyle.DropDownList AndAlso Not Char.IsControl(e.KeyChar) AndAlso
            Not Validation.AcceptedTypeValidator.IsAcceptedChar(e.KeyChar, Type) Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class

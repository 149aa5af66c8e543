Imports System.ComponentModel
Imports TALMEBEX.Infrastructure.Control.Validation

''' <summary>
''' Extender a form holds: gives each control an accepted type (typed characters outside it are
''' refused in text boxes) and a never-resize flag.
''' </summary>
<ProvideProperty("ValueType", GetType(System.Windows.Forms.Control)),
 ProvideProperty("NeverResize", GetType(System.Windows.Forms.Control))>
Public Class WICExtender
    Inherits Component
    Implements IExtenderProvider

    Private ReadOnly _valueTypes As New Dictionary(Of System.Windows.Forms.Control, AcceptedType)
    Private ReadOnly _neverResize As New Dictionary(Of System.Windows.Forms.Control, Boolean)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adding itself to the designer's container lets the form dispose it with its other
    ''' components.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>
    ''' Every control receives the ValueType and NeverResize properties in the designer.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
        Return TypeOf extendee Is System.Windows.Forms.Control
    End Function

    <DefaultValue(AcceptedType.WeakString)>
    Public Function GetValueType(ByVal control As System.Windows.Forms.Control) As AcceptedType
        Dim result As AcceptedType = AcceptedType.WeakString
        ' TryGetValue resets result to the enum's zero, WeakString, when the control is not
        ' registered.
        If control IsNot Nothing Then _valueTypes.TryGetValue(control, result)
        Return result
    End Function

    Public Sub SetValueType(ByVal control As System.Windows.Forms.Control, ByVal value As AcceptedType)
        ' The handler is added only on first registration, so repeated sets never hook KeyPress
        ' twice; controls that are not TextBoxBase keep their type but get no key filtering.
        If Not _valueTypes.ContainsKey(control) AndAlso TypeOf control Is TextBoxBase Then
            AddHandler control.KeyPress, AddressOf OnKeyPress
        End If
        _valueTypes(control) = value
    End Sub

    <DefaultValue(False)>
    Public Function GetNeverResize(ByVal control As System.Windows.Forms.Control) As Boolean
        Dim result As Boolean = False
        If control IsNot Nothing Then _neverResize.TryGetValue(control, result)
        Return result
    End Function

    Public Sub SetNeverResize(ByVal control As System.Windows.Forms.Control, ByVal value As Boolean)
        _neverResize(control) = value
    End Sub

    ''' <summary>
    ''' The type is looked up on each key press, so a later SetValueType takes effect at once.
    ''' </summary>
    Private Sub OnKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Control characters such as Backspace and Ctrl+V always pass, so editing and pasting
        ' still work; pasted text is not checked here.
        If Char.IsControl(e.KeyChar) Then Return
        If Not AcceptedTypeValidator.IsAcceptedChar(e.KeyChar, GetValueType(CType(sender, System.Windows.Forms.Control))) Then
            e.Handled = True
        End If
    End Sub
End Class

' Stand-in for Microsoft.Practices.EnterpriseLibrary.Validation (outside code not served by any registry): only the members this program calls.

Namespace Microsoft.Practices.EnterpriseLibrary.Validation

    ''' <summary>One validation failure: its message, the object checked, the member key, a tag and the validator that found it.</summary>
    Public Class ValidationResult
        Private ReadOnly _message As String
        Private ReadOnly _target As Object
        Private ReadOnly _key As String
        Private ReadOnly _tag As String
        Private ReadOnly _validator As Validator

        Public Sub New(ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Validator)
            _message = message
            _target = target
            _key = key
            _tag = tag
            _validator = validator
        End Sub

        Public ReadOnly Property Message() As String
            Get
                Return _message
            End Get
        End Property

        Public ReadOnly Property Target() As Object
            Get
                Return _target
            End Get
        End Property

        Public ReadOnly Property Key() As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Tag() As String
            Get
                Return _tag
            End Get
        End Property

        Public ReadOnly Property Validator() As Validator
            Get
                Return _validator
            End Get
        End Property
    End Class

    ''' <summary>Base of the validators that report a <see cref="ValidationResult"/>.</summary>
    Public MustInherit Class Validator
    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators

    ''' <summary>Marks a class that validates itself.</summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public NotInheritable Class HasSelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace

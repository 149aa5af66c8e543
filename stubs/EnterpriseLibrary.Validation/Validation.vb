' Stand-in for Microsoft.Practices.EnterpriseLibrary.Validation (outside code not served by any registry): only the members this program calls.
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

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

    ''' <summary>The failures collected by a validation; valid when empty.</summary>
    Public Class ValidationResults
        Implements IEnumerable(Of ValidationResult)

        Private ReadOnly _results As New List(Of ValidationResult)

        Public Sub AddResult(ByVal result As ValidationResult)
            _results.Add(result)
        End Sub

        Public ReadOnly Property IsValid() As Boolean
            Get
                Return _results.Count = 0
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return _results.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of ValidationResult) Implements IEnumerable(Of ValidationResult).GetEnumerator
            Return _results.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _results.GetEnumerator()
        End Function
    End Class

    ''' <summary>Base of the validators: checks an object and adds its failures to the results.</summary>
    Public MustInherit Class Validator
        Public Function Validate(ByVal target As Object) As ValidationResults
            Dim results As New ValidationResults()
            DoValidate(target, target, Nothing, results)
            Return results
        End Function

        Public MustOverride Sub DoValidate(ByVal objectToValidate As Object, ByVal currentTarget As Object, ByVal key As String, ByVal validationResults As ValidationResults)
    End Class

    ''' <summary>Runs the <see cref="SelfValidationAttribute"/> methods of a type marked <see cref="HasSelfValidationAttribute"/>.</summary>
    Public Class SelfValidationValidator
        Inherits Validator

        Public Overrides Sub DoValidate(ByVal objectToValidate As Object, ByVal currentTarget As Object, ByVal key As String, ByVal validationResults As ValidationResults)
            If objectToValidate Is Nothing Then Return
            Dim t As Type = objectToValidate.GetType()
            If Not t.IsDefined(GetType(HasSelfValidationAttribute), True) Then Return
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                Dim ps As ParameterInfo() = m.GetParameters()
                If m.IsDefined(GetType(SelfValidationAttribute), True) AndAlso ps.Length = 1 AndAlso ps(0).ParameterType Is GetType(ValidationResults) Then
                    m.Invoke(objectToValidate, New Object() {validationResults})
                End If
            Next
        End Sub
    End Class

    ''' <summary>Entry point: validates an object through its self-validation methods.</summary>
    Public NotInheritable Class Validation
        Private Sub New()
        End Sub

        Public Shared Function Validate(Of T)(ByVal target As T) As ValidationResults
            Return New SelfValidationValidator().Validate(target)
        End Function
    End Class

End Namespace

Namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators

    ''' <summary>Marks a class whose <see cref="SelfValidationAttribute"/> methods check it.</summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=True)>
    Public NotInheritable Class HasSelfValidationAttribute
        Inherits Attribute
    End Class

    ''' <summary>Marks a method Sub(results As ValidationResults) that checks its object.</summary>
    <AttributeUsage(AttributeTargets.Method, Inherited:=True)>
    Public NotInheritable Class SelfValidationAttribute
        Inherits Attribute
    End Class

End Namespace

' The project's own contract of the system-parameter source, as the shell layout and About presenters call it.

Namespace SystemParameterController.Interface.BusinessEntities

    ''' <summary>
    ''' One named system parameter; a text value, a numeric value, or both.
    ''' </summary>
    <Serializable()>
    Public Class cSystemParameter
        Public Property Name As String
        Public Property CharacterValue As String
        Public Property NumericValue As Decimal?
    End Class

End Namespace

Namespace SystemParameterController.Interface.Services

    Public Interface ISystemParameterService
        ''' <summary>The parameter of that name, or Nothing when there is none.</summary>
        Function GetSystemParameter(ByVal name As String) As Global.SystemParameterController.Interface.BusinessEntities.cSystemParameter
    End Interface

End Namespace

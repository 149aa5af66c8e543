' Adds nothing to Exception but its type, so callers can catch it on its own; each constructor
' passes its arguments to the base unchanged.
Namespace Services
    ''' <summary>
    ''' Base exception for Entity translator (anticorruption layer)
    ''' </summary>
    ''' <remarks></remarks>

    <Serializable()> Public Class EntityTranslatorException
        Inherits Exception

#Region "Constructors"
        Public Sub New()

            MyBase.New()

        End Sub

        Public Sub New(ByVal message As String)

            MyBase.New(message)

        End Sub

        Public Sub New(ByVal message As String, ByVal innerException As Exception)

            MyBase.New(message, innerException)

        End Sub
#End Region

    End Class
End Namespace

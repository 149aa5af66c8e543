Imports Microsoft.Practices.EnterpriseLibrary.Validation
Namespace BusinessEntities
    ''' <summary>
    ''' This is a WIC implementaion of ValidationResult, supporting parameters in the message 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class WICValidationResult
        Inherits ValidationResult
        Implements IDisposable

        ''' <summary>
        ''' The list is held by reference, so changes the caller makes to it after construction
        ''' appear in Parameters.
        ''' </summary>
        Private _parameters As List(Of String)
        Public ReadOnly Property Parameters() As String()
            Get
                ' Copies into a new array on each read. Throws if the object was constructed with
                ' Nothing for parameters.
                Return _parameters.ToArray
            End Get
        End Property

        Public Sub New(ByVal parameters As List(Of String), ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Validator)
            MyBase.New(message, target, key, tag, validator)
            _parameters = parameters
        End Sub

        ''' <summary>
        ''' Nothing is released here; Dispose only marks the object as disposed.
        ''' </summary>
        Private disposedValue As Boolean = False
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If
            Me.disposedValue = True
        End Sub


#Region " IDisposable Support "
        'This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
End Namespace

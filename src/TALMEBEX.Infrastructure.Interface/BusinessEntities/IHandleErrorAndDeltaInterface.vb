Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace BusinessEntities

    ''' <remarks>This interface assumes the composite key pattern at the DataClasses level for DB artifacts</remarks>
    Public Interface IHandleErrorAndDeltaInterface

        'function to handle download errors
        Function GetError(ByVal errorId As Integer) As String
        ''' <summary>
        ''' Download takes raw bytes and yields one string, while the upload counterpart takes a
        ''' string and returns an array.
        ''' </summary>
        Function GetDataInDelta(ByVal byteData As Byte()) As String

        ' function to handle upload errors
        Function UploadDataInDelta(ByVal data As String) As String()

    End Interface

End Namespace

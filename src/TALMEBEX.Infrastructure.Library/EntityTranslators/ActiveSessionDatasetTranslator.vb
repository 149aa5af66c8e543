' Converts the active-session container to and from the service-side dataset, using the shared
' translator service for each array of sessions. Going out, the dataset is stamped with the
' SessionID given to the constructor. Coming back, fresh client lists are built from the
' translated arrays. Service messages and the session ID are not carried over in either direction.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.BusinessEntities
Imports service = TALMEBEX.Services.Security.BusinessObjects

Namespace EntityTranslators
    Public Class ActiveSessionDatasetTranslator
        Inherits EntityMapperTranslator(Of cActiveSessionDatasetEntity, service.ActiveSessionDatasetEntity)

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The session ID stored here is written into every dataset that BusinessToService
        ''' produces. With the parameterless constructor, it stays Guid.Empty unless it is assigned
        ''' later.
        ''' </summary>
        Public Sub New(ByVal sessionId As System.Guid)
            MyBase.New()
            Me._SessionID = sessionId
        End Sub

#End Region

#Region " Properties "

        Public Overridable Property SessionID() As Guid

#End Region

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cActiveSessionDatasetEntity) As service.ActiveSessionDatasetEntity
            Dim result As New service.ActiveSessionDatasetEntity
            'Replicate the ArrayLists
            result.SessionID = SessionID
            ' ToArray hands over plain arrays. Each element is converted by whatever translator
            ' the service resolves for the session types.
            result.ActiveSessionList = service.Translate(Of service.ActiveSession())(value.cActiveSessionList.ToArray)
            result.ActiveSessionDeletedList = service.Translate(Of service.ActiveSession())(value.cActiveSessionDeletedList.ToArray)

            Return result
        End Function

        ''' <summary>
        ''' The result starts with new, empty lists from the container's initialisers. The
        ''' translated arrays then replace those lists outright.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As service.ActiveSessionDatasetEntity) As cActiveSessionDatasetEntity
            Dim result As New cActiveSessionDatasetEntity

            'Replicate the ArrayLists
            Dim activeSAry As cActiveSession() = service.Translate(Of cActiveSession())(value.ActiveSessionList)
            result.cActiveSessionList = New ClientList(Of cActiveSession)(activeSAry)
            Dim activeSDelAry As cActiveSession() = service.Translate(Of cActiveSession())(value.ActiveSessionDeletedList)
            result.cActiveSessionDeletedList = New ClientList(Of cActiveSession)(activeSDelAry)

            Return result
        End Function

    End Class

End Namespace

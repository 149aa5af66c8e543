Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports service = TALMEBEX.Services.Security.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Maps a cLoginDatasetEntity to the service LoginDatasetEntity and back, through the
    ''' BusinessToService and ServiceToBusiness overrides of EntityMapperTranslator.
    ''' </summary>
    Public Class LoginDatasetTranslator
        Inherits EntityMapperTranslator(Of cLoginDatasetEntity, service.LoginDatasetEntity)

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Use this constructor when the outgoing entity must carry a session; otherwise SessionID
        ''' keeps its default unless set through the property.
        ''' </summary>
        Public Sub New(ByVal sessionId As System.Guid)
            MyBase.New()
            ' Assigns the backing field of the SessionID auto-property directly, which
            ' BusinessToService later copies onto the service entity.
            Me._SessionID = sessionId
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' SessionID flows only outward: ServiceToBusiness never reads the incoming entity's
        ''' SessionID, so it is not carried back into the business entity.
        ''' </summary>
        Public Overridable Property SessionID() As Guid

#End Region

        ''' <summary>
        ''' Sends both the current and the deleted lists, so removals reach the service along with
        ''' changes.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cLoginDatasetEntity) As TALMEBEX.Services.Security.BusinessObjects.LoginDatasetEntity
            Dim result As New service.LoginDatasetEntity
            'Replicate the ArrayLists
            result.SessionID = SessionID
            ' ClientList is turned into an array so the translator service can map each element to
            ' its service type.
            result.StaffClinicsList = service.Translate(Of service.StaffClinics())(value.cStaffClinicsList.ToArray())
            result.StaffClinicsDeletedList = service.Translate(Of service.StaffClinics())(value.cStaffClinicsDeletedList.ToArray())
            ' Permissions follow the same pattern as staff clinics, with the current and deleted
            ' lists translated separately so each keeps its own role.
            result.StaffRoleUnitPermissionsList = service.Translate(Of service.StaffRoleUnitPermissions())(value.cStaffRoleUnitPermissionsList.ToArray())
            result.StaffRoleUnitPermissionsDeletedList = service.Translate(Of service.StaffRoleUnitPermissions())(value.cStaffRoleUnitPermissionsDeletedList.ToArray())

            Return result
        End Function

        ''' <summary>
        ''' Each translated array is wrapped in a new ClientList, replacing the lists the new entity
        ''' started with.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As service.LoginDatasetEntity) As cLoginDatasetEntity
            Dim result As New cLoginDatasetEntity

            'Replicate the ArrayLists
            Dim stfCliAry As cStaffClinics() = service.Translate(Of cStaffClinics())(value.StaffClinicsList)
            ' Current and deleted rows stay in separate lists, so the business entity can still
            ' tell removals apart from rows that remain.
            result.cStaffClinicsList = New ClientList(Of cStaffClinics)(stfCliAry)
            Dim stfCliDelAry As cStaffClinics() = service.Translate(Of cStaffClinics())(value.StaffClinicsDeletedList)
            result.cStaffClinicsDeletedList = New ClientList(Of cStaffClinics)(stfCliDelAry)

            ' Each permissions array is translated element by element into
            ' cStaffRoleUnitPermissions before it is wrapped.
            Dim stfRU_PermissionAry As cStaffRoleUnitPermissions() = service.Translate(Of cStaffRoleUnitPermissions())(value.StaffRoleUnitPermissionsList)
            result.cStaffRoleUnitPermissionsList = New ClientList(Of cStaffRoleUnitPermissions)(stfRU_PermissionAry)
            Dim stfRU_PermissionDelAry As cStaffRoleUnitPermissions() = service.Translate(Of cStaffRoleUnitPermissions())(value.StaffRoleUnitPermissionsDeletedList)
            result.cStaffRoleUnitPermissionsDeletedList = New ClientList(Of cStaffRoleUnitPermissions)(stfRU_PermissionDelAry)

            ' Only the four lists are filled from the service entity; nothing else on value is
            ' copied into the result.
            Return result
        End Function

    End Class

End Namespace

' The project's own contract of the security service: the entities it sends and receives, with the members the entity translators of TALMEBEX.Infrastructure.Library read and write.

Namespace TALMEBEX.Services.Security.BusinessObjects

    ''' <summary>
    ''' A user's clinics (each with its roles) and the unit permissions of those roles.
    ''' </summary>
    <Serializable()>
    Public Class LoginDatasetEntity
        Public Property SessionID As Guid
        Public Property StaffClinicsList As StaffClinics() = New StaffClinics() {}
        Public Property StaffClinicsDeletedList As StaffClinics() = New StaffClinics() {}
        Public Property StaffRoleUnitPermissionsList As StaffRoleUnitPermissions() = New StaffRoleUnitPermissions() {}
        Public Property StaffRoleUnitPermissionsDeletedList As StaffRoleUnitPermissions() = New StaffRoleUnitPermissions() {}
    End Class

    ''' <summary>
    ''' One clinic a staff member is assigned to: ID is the assignment, Cln_ID the clinic, LA_ID
    ''' the local agency, StfP_ID the staff member.
    ''' </summary>
    <Serializable()>
    Public Class StaffClinics
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property LA_ID As Guid
        Public Property FFClinicID As Integer
        Public Property FFLocalAgencyID As Short
        Public Property Name As String
        Public Property StfP_ID As Guid
        Public Property Status As String
        Public Property Cln_ID As Guid
        Public Property LocalAgencyName As String
        Public Property InventoryPointIn As Boolean?
        Public Property DisconnectedClinicIn As Boolean?
        Public Property NDTComputerNm As String
        Public Property NDTInstanceNm As String
        Public Property SeparateSnapshotIn As Boolean
        Public Property AutoDialerIn As Boolean
        Public Property AllowLogonIn As Boolean
        Public Property AuthorizationKey As String
        Public Property ScheduleIntervalNr As Short?
        Public Property StaffRolesList As StaffRoles() = New StaffRoles() {}
        Public Property StaffRolesDeletedList As StaffRoles() = New StaffRoles() {}
    End Class

    ''' <summary>
    ''' A role held at one clinic assignment (ClnStfp_ID is the StaffClinics.ID).
    ''' </summary>
    <Serializable()>
    Public Class StaffRoles
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ClnStfp_ID As Guid
        Public Property ID As Guid
        Public Property Role_ID As Guid
        Public Property Name As String
    End Class

    ''' <summary>
    ''' What a role may do in one unit, at state, local agency and clinic scope.
    ''' </summary>
    <Serializable()>
    Public Class StaffRoleUnitPermissions
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property Unit_ID As Guid?
        Public Property Role_ID As Guid?
        Public Property StateNewIn As Boolean?
        Public Property StateEditIn As Boolean?
        Public Property StateEditTodayIn As Boolean?
        Public Property StateDeleteIn As Boolean?
        Public Property StateDeleteTodayIn As Boolean?
        Public Property StateViewIn As Boolean?
        Public Property StateExecuteIn As Boolean?
        Public Property LANewIn As Boolean?
        Public Property LAEditIn As Boolean?
        Public Property LAEditTodayIn As Boolean?
        Public Property LADeleteIn As Boolean?
        Public Property LADeleteTodayIn As Boolean?
        Public Property LAViewIn As Boolean?
        Public Property LAExecuteIn As Boolean?
        Public Property ClinicNewIn As Boolean?
        Public Property ClinicEditIn As Boolean?
        Public Property ClinicEditTodayIn As Boolean?
        Public Property ClinicDeleteIn As Boolean?
        Public Property ClinicDeleteTodayIn As Boolean?
        Public Property ClinicViewIn As Boolean?
        Public Property ClinicExecuteIn As Boolean?
        Public Property Name As String
        Public Property BusinessServiceCd As String
        Public Property TodayIn As Boolean
        Public Property DisconnectedIn As Boolean
        Public Property TaskIn As Boolean
        Public Property StateIn As Boolean?
        Public Property LAIn As Boolean?
        Public Property ClinicIn As Boolean?
    End Class

    ''' <summary>
    ''' Sessions to save, and sessions to delete.
    ''' </summary>
    <Serializable()>
    Public Class ActiveSessionDatasetEntity
        Public Property SessionID As Guid
        Public Property ActiveSessionList As ActiveSession() = New ActiveSession() {}
        Public Property ActiveSessionDeletedList As ActiveSession() = New ActiveSession() {}
    End Class

    ''' <summary>
    ''' A logon of a staff member (StfP_ID) at a clinic (Cln_ID); Status "A" while active. Times are UTC.
    ''' </summary>
    <Serializable()>
    Public Class ActiveSession
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property Status As String
        Public Property StfP_ID As Guid
        Public Property Cln_ID As Guid
        Public Property InsertDt As DateTime
        Public Property ModifyDt As DateTime
        Public Property PreventTimeoutIn As Boolean
    End Class

End Namespace

' Three translators convert staff clinic, staff role and role-unit permission records between the
' business-entity types and the security service types. Each one inherits EntityMapperTranslator,
' whose Translate checks the requested target type and calls BusinessToService or
' ServiceToBusiness. Business-to-service copies the isNew and isChanged flags along with the data
' fields. Service-to-business copies the same data fields and also records each one in
' OriginalValues under its property name. The clinic translator passes its two nested role lists
' back through the IEntityTranslatorService it was given, so role translation has to be reachable
' from that service too.
Option Explicit On
Option Strict On

Imports System
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.Security.BusinessObjects

Namespace EntityTranslators
	''' <summary>
	''' Maps cStaffClinics to and from StaffClinics, including the nested active and deleted role
	''' lists.
	''' </summary>
	Public Class StaffClinicsTranslator
		Inherits EntityMapperTranslator(Of TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffClinics, TALMEBEX.Services.Security.BusinessObjects.StaffClinics)

		''' <summary>
		''' Guid set by the second constructor or by the StfpID property. It is left at its default
		''' when the parameterless constructor is used.
		''' </summary>
		Private _stfpId As Guid

		Public Sub New()
            MyBase.new()
		End Sub

		''' <summary>
		''' Stores the given Guid so it can be read back through StfpID. Otherwise it behaves the
		''' same as the parameterless constructor.
		''' </summary>
		Public Sub New(ByVal stfpId As Guid)
            MyBase.new()
			_stfpId = stfpId
		End Sub

        ''' <summary>
        ''' Overridable, so a derived translator can change how the stored Guid is read or written.
        ''' </summary>
        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#Region " Basic Mapper "

        ''' <summary>
        ''' Builds a new service object field by field from the business entity. value and both of
        ''' its role lists must be non-null, because every member access and each ToArray call would
        ''' otherwise throw a NullReferenceException.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffClinics) As TALMEBEX.Services.Security.BusinessObjects.StaffClinics

            Dim result As TALMEBEX.Services.Security.BusinessObjects.StaffClinics = New TALMEBEX.Services.Security.BusinessObjects.StaffClinics
            ' The change-tracking flags are copied only in this direction. ServiceToBusiness never
            ' sets isNew or isChanged on the objects it builds.
            result.isNew = value.isNew
            result.isChanged = value.isChanged

            result.ID = value.ID
            result.LA_ID = value.LA_ID
            result.FFClinicID = value.FFClinicID
            result.FFLocalAgencyID = value.FFLocalAgencyID
            result.Name = value.Name
            result.StfP_ID = value.StfP_ID
            result.Status = value.Status
            result.Cln_ID = value.Cln_ID
            result.LocalAgencyName = value.LocalAgencyName
            result.InventoryPointIn = value.InventoryPointIn
            result.DisconnectedClinicIn = value.DisconnectedClinicIn
            result.NDTComputerNm = value.NDTComputerNm
            result.NDTInstanceNm = value.NDTInstanceNm
            result.SeparateSnapshotIn = value.SeparateSnapshotIn
            result.AutoDialerIn = value.AutoDialerIn
            result.AllowLogonIn = value.AllowLogonIn
            result.AuthorizationKey = value.AuthorizationKey
            result.ScheduleIntervalNr = value.ScheduleIntervalNr

            ' ToArray takes a snapshot of each business list. The service is asked for a
            ' StaffRoles array, so whatever handles that request decides how each element is
            ' converted. Active roles and deleted roles are translated separately so the service
            ' side can tell them apart.
            result.StaffRolesList = service.Translate(Of TALMEBEX.Services.Security.BusinessObjects.StaffRoles())(value.cStaffRolesList.ToArray)
            result.StaffRolesDeletedList = service.Translate(Of TALMEBEX.Services.Security.BusinessObjects.StaffRoles())(value.cStaffRolesDeletedList.ToArray)

            Return result


        End Function

		''' <summary>
		''' Builds a fresh business entity. Each field is assigned and then recorded in
		''' OriginalValues with the same value, so right after translation the current values and
		''' OriginalValues match.
		''' </summary>
		Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.Security.BusinessObjects.StaffClinics) As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffClinics

			Dim result As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffClinics = New TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffClinics
            ' Cleared before any Add so that OriginalValues holds only the entries recorded here,
            ' whatever the new object started with.
            result.OriginalValues.Clear()
            result.ID = value.ID
            ' The key strings match the property names exactly. When a property is added or
            ' renamed, update the assignment, this key and the matching line in BusinessToService
            ' together.
            result.OriginalValues.Add("ID", value.ID)
            result.LA_ID = value.LA_ID
            result.OriginalValues.Add("LA_ID", value.LA_ID)
            result.FFClinicID = value.FFClinicID
            result.OriginalValues.Add("FFClinicID", value.FFClinicID)
            result.FFLocalAgencyID = value.FFLocalAgencyID
            result.OriginalValues.Add("FFLocalAgencyID", value.FFLocalAgencyID)
            result.Name = value.Name
            result.OriginalValues.Add("Name", value.Name)
            result.StfP_ID = value.StfP_ID
            result.OriginalValues.Add("StfP_ID", value.StfP_ID)
            result.Status = value.Status
            result.OriginalValues.Add("Status", value.Status)
            result.Cln_ID = value.Cln_ID
            result.OriginalValues.Add("Cln_ID", value.Cln_ID)
            result.LocalAgencyName = value.LocalAgencyName
            result.OriginalValues.Add("LocalAgencyName", value.LocalAgencyName)
            result.InventoryPointIn = value.InventoryPointIn
            result.OriginalValues.Add("InventoryPointIn", value.InventoryPointIn)
            result.DisconnectedClinicIn = value.DisconnectedClinicIn
            result.OriginalValues.Add("DisconnectedClinicIn", value.DisconnectedClinicIn)
            result.NDTComputerNm = value.NDTComputerNm
            result.OriginalValues.Add("NDTComputerNm", value.NDTComputerNm)
            result.NDTInstanceNm = value.NDTInstanceNm
            result.OriginalValues.Add("NDTInstanceNm", value.NDTInstanceNm)
            result.SeparateSnapshotIn = value.SeparateSnapshotIn
            result.OriginalValues.Add("SeparateSnapshotIn", value.SeparateSnapshotIn)
            result.AutoDialerIn = value.AutoDialerIn
            result.OriginalValues.Add("AutoDialerIn", value.AutoDialerIn)
            result.AllowLogonIn = value.AllowLogonIn
            result.OriginalValues.Add("AllowLogonIn", value.AllowLogonIn)
            result.AuthorizationKey = value.AuthorizationKey
            result.OriginalValues.Add("AuthorizationKey", value.AuthorizationKey)
            result.ScheduleIntervalNr = value.ScheduleIntervalNr
            result.OriginalValues.Add("ScheduleIntervalNr", value.ScheduleIntervalNr)

            ' The translated array is appended item by item into the entity's existing list rather
            ' than assigned over it. If the service returns Nothing, the For Each throws a
            ' NullReferenceException.
            Dim oStaffRolesList As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles() = service.Translate(Of TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles())(value.StaffRolesList)
            For Each clsItem As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles In oStaffRolesList
                result.cStaffRolesList.Add(clsItem)
            Next

            ' Same append pattern for deleted roles, which keeps them in cStaffRolesDeletedList
            ' and out of the active list.
            Dim oStaffRolesDeletedList As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles() = service.Translate(Of TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles())(value.StaffRolesDeletedList)
            For Each clsItem As TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles In oStaffRolesDeletedList
                result.cStaffRolesDeletedList.Add(clsItem)
            Next

			Return result

		End Function

#End Region


	End Class

    ''' <summary>
    ''' Maps a single role row between cStaffRoles and StaffRoles. StaffClinicsTranslator relies on
    ''' the service to apply this kind of mapping to each element of a role list.
    ''' </summary>
    Public Class StaffRolesTranslator
        Inherits EntityMapperTranslator(Of TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoles, TALMEBEX.Services.Security.BusinessObjects.StaffRoles)


        Private _stfpId As Guid

        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Stores the given Guid for the StfpID property and otherwise matches the parameterless
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            MyBase.new()
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#Region " Basic Mapper "

        ''' <summary>
        ''' Copies the two change-tracking flags and four data fields. There are no nested
        ''' collections, so the service argument is not used here.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffRoles) As TALMEBEX.Services.Security.BusinessObjects.StaffRoles
            Dim result As TALMEBEX.Services.Security.BusinessObjects.StaffRoles = New TALMEBEX.Services.Security.BusinessObjects.StaffRoles
            result.isNew = value.isNew
            result.isChanged = value.isChanged

            result.ClnStfp_ID = value.ClnStfp_ID
            result.ID = value.ID
            result.Role_ID = value.Role_ID
            result.Name = value.Name

            Return result

        End Function

        ''' <summary>
        ''' Builds a business role and records each of its four fields in OriginalValues right after
        ''' assigning it. isNew and isChanged are not set here.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TALMEBEX.Services.Security.BusinessObjects.StaffRoles) As cStaffRoles

            Dim result As cStaffRoles = New cStaffRoles
            ' Clearing first keeps exactly four OriginalValues entries, one for each field copied
            ' below.
            result.OriginalValues.Clear()
            result.ClnStfp_ID = value.ClnStfp_ID
            result.OriginalValues.Add("ClnStfp_ID", value.ClnStfp_ID)
            result.ID = value.ID
            result.OriginalValues.Add("ID", value.ID)
            result.Role_ID = value.Role_ID
            result.OriginalValues.Add("Role_ID", value.Role_ID)
            result.Name = value.Name
            result.OriginalValues.Add("Name", value.Name)

            Return result

        End Function

#End Region

    End Class

    ''' <summary>
    ''' Maps role-unit permission rows. Each row carries seven flags in each of three groups (State,
    ''' LA, Clinic), plus the name, the service code and eight further flags.
    ''' </summary>
    Public Class StaffRoleUnitPermissionsTranslator
        Inherits EntityMapperTranslator(Of TALMEBEX.Infrastructure.Interface.BusinessEntities.cStaffRoleUnitPermissions, TALMEBEX.Services.Security.BusinessObjects.StaffRoleUnitPermissions)

        Private _stfpId As Guid

        Public Sub New()
            MyBase.new()
        End Sub

        ''' <summary>
        ''' Stores the given Guid for the StfpID property and otherwise matches the parameterless
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal stfpId As Guid)
            MyBase.new()
            _stfpId = stfpId
        End Sub

        Public Overridable Property StfpID() As Guid
            Get
                Return _stfpId
            End Get
            Set(value As Guid)
                _stfpId = value
            End Set
        End Property

#Region " Basic Mapper "
        ''' <summary>
        ''' Straight field copy with no nested translation, so the service argument is unused. Every
        ''' flag group must be copied in full, because any property not listed here keeps the value
        ''' it gets from the StaffRoleUnitPermissions constructor.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cStaffRoleUnitPermissions) As TALMEBEX.Services.Security.BusinessObjects.StaffRoleUnitPermissions

            Dim result As TALMEBEX.Services.Security.BusinessObjects.StaffRoleUnitPermissions = New TALMEBEX.Services.Security.BusinessObjects.StaffRoleUnitPermissions
            result.isNew = value.isNew
            result.isChanged = value.isChanged

            result.ID = value.ID
            result.Unit_ID = value.Unit_ID
            result.Role_ID = value.Role_ID
            ' The State block lists New, Edit, EditToday, Delete, DeleteToday, View and Execute.
            ' The LA and Clinic blocks below repeat the same seven suffixes in the same order.
            result.StateNewIn = value.StateNewIn
            result.StateEditIn = value.StateEditIn
            result.StateEditTodayIn = value.StateEditTodayIn
            result.StateDeleteIn = value.StateDeleteIn
            result.StateDeleteTodayIn = value.StateDeleteTodayIn
            result.StateViewIn = value.StateViewIn
            result.StateExecuteIn = value.StateExecuteIn
            result.LANewIn = value.LANewIn
            result.LAEditIn = value.LAEditIn
            result.LAEditTodayIn = value.LAEditTodayIn
            result.LADeleteIn = value.LADeleteIn
            result.LADeleteTodayIn = value.LADeleteTodayIn
            result.LAViewIn = value.LAViewIn
            result.LAExecuteIn = value.LAExecuteIn
            result.ClinicNewIn = value.ClinicNewIn
            result.ClinicEditIn = value.ClinicEditIn
            result.ClinicEditTodayIn = value.ClinicEditTodayIn
            result.ClinicDeleteIn = value.ClinicDeleteIn
            result.ClinicDeleteTodayIn = value.ClinicDeleteTodayIn
            result.ClinicViewIn = value.ClinicViewIn
            result.ClinicExecuteIn = value.ClinicExecuteIn
            ' After the three seven-flag groups come Name, BusinessServiceCd and the eight flags
            ' TodayIn through ClinicIn.
            result.Name = value.Name
            result.BusinessServiceCd = value.BusinessServiceCd
            result.TodayIn = value.TodayIn
            result.DisconnectedIn = value.DisconnectedIn
            result.TaskIn = value.TaskIn
            result.StateIn = value.StateIn
            result.LAIn = value.LAIn
            result.ClinicIn = value.ClinicIn

            Return result

        End Function

        ''' <summary>
        ''' Mirrors BusinessToService field for field and in the same order, recording each value in
        ''' OriginalValues as it is assigned. The flags are not carried over in this direction.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As StaffRoleUnitPermissions) As cStaffRoleUnitPermissions

            Dim result As New cStaffRoleUnitPermissions
            ' Cleared first so that OriginalValues ends with exactly the thirty-three entries
            ' added below: ID, Unit_ID, Role_ID, twenty-one group flags, Name, BusinessServiceCd
            ' and seven further flags.
            result.OriginalValues.Clear()
            result.ID = value.ID
            result.OriginalValues.Add("ID", value.ID)
            result.Unit_ID = value.Unit_ID
            result.OriginalValues.Add("Unit_ID", value.Unit_ID)
            result.Role_ID = value.Role_ID
            result.OriginalValues.Add("Role_ID", value.Role_ID)
            result.StateNewIn = value.StateNewIn
            result.OriginalValues.Add("StateNewIn", value.StateNewIn)
            result.StateEditIn = value.StateEditIn
            result.OriginalValues.Add("StateEditIn", value.StateEditIn)
            result.StateEditTodayIn = value.StateEditTodayIn
            result.OriginalValues.Add("StateEditTodayIn", value.StateEditTodayIn)
            result.StateDeleteIn = value.StateDeleteIn
            result.OriginalValues.Add("StateDeleteIn", value.StateDeleteIn)
            result.StateDeleteTodayIn = value.StateDeleteTodayIn
            result.OriginalValues.Add("StateDeleteTodayIn", value.StateDeleteTodayIn)
            result.StateViewIn = value.StateViewIn
            result.OriginalValues.Add("StateViewIn", value.StateViewIn)
            result.StateExecuteIn = value.StateExecuteIn
            result.OriginalValues.Add("StateExecuteIn", value.StateExecuteIn)
            result.LANewIn = value.LANewIn
            result.OriginalValues.Add("LANewIn", value.LANewIn)
            result.LAEditIn = value.LAEditIn
            result.OriginalValues.Add("LAEditIn", value.LAEditIn)
            result.LAEditTodayIn = value.LAEditTodayIn
            result.OriginalValues.Add("LAEditTodayIn", value.LAEditTodayIn)
            result.LADeleteIn = value.LADeleteIn
            result.OriginalValues.Add("LADeleteIn", value.LADeleteIn)
            result.LADeleteTodayIn = value.LADeleteTodayIn
            result.OriginalValues.Add("LADeleteTodayIn", value.LADeleteTodayIn)
            result.LAViewIn = value.LAViewIn
            result.OriginalValues.Add("LAViewIn", value.LAViewIn)
            result.LAExecuteIn = value.LAExecuteIn
            result.OriginalValues.Add("LAExecuteIn", value.LAExecuteIn)
            result.ClinicNewIn = value.ClinicNewIn
            result.OriginalValues.Add("ClinicNewIn", value.ClinicNewIn)
            result.ClinicEditIn = value.ClinicEditIn
            result.OriginalValues.Add("ClinicEditIn", value.ClinicEditIn)
            result.ClinicEditTodayIn = value.ClinicEditTodayIn
            result.OriginalValues.Add("ClinicEditTodayIn", value.ClinicEditTodayIn)
            result.ClinicDeleteIn = value.ClinicDeleteIn
            result.OriginalValues.Add("ClinicDeleteIn", value.ClinicDeleteIn)
            result.ClinicDeleteTodayIn = value.ClinicDeleteTodayIn
            result.OriginalValues.Add("ClinicDeleteTodayIn", value.ClinicDeleteTodayIn)
            result.ClinicViewIn = value.ClinicViewIn
            result.OriginalValues.Add("ClinicViewIn", value.ClinicViewIn)
            result.ClinicExecuteIn = value.ClinicExecuteIn
            result.OriginalValues.Add("ClinicExecuteIn", value.ClinicExecuteIn)
            result.Name = value.Name
            result.OriginalValues.Add("Name", value.Name)
            result.BusinessServiceCd = value.BusinessServiceCd
            result.OriginalValues.Add("BusinessServiceCd", value.BusinessServiceCd)
            result.TodayIn = value.TodayIn
            result.OriginalValues.Add("TodayIn", value.TodayIn)
            result.DisconnectedIn = value.DisconnectedIn
            result.OriginalValues.Add("DisconnectedIn", value.DisconnectedIn)
            result.TaskIn = value.TaskIn
            result.OriginalValues.Add("TaskIn", value.TaskIn)
            result.StateIn = value.StateIn
            result.OriginalValues.Add("StateIn", value.StateIn)
            result.LAIn = value.LAIn
            result.OriginalValues.Add("LAIn", value.LAIn)
            result.ClinicIn = value.ClinicIn
            result.OriginalValues.Add("ClinicIn", value.ClinicIn)

            Return result

        End Function

#End Region

    End Class

End Namespace

' Represents one clinic in a staff member's login data, with the clinic's Guids, numbers, name,
' agency name and settings flags, the roles held there and a list of roles marked deleted. Two
' read-only properties build display text from the numbers and the name. CheckIfSaveNeeded and
' RemoveUnchanged combine this object's own isNew and isChanged flags with the same calls on each
' cStaffRoles entry, and cLoginDatasetEntity calls both for every clinic it holds. CloneMe builds
' a new clinic with the same values and a cloned copy of each live role.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators


Namespace BusinessEntities
<Serializable(), HasSelfValidation()> _
Partial Public Class cStaffClinics
    Inherits cWICBusinessObject

#Region " Properties "
    ''' <summary>
    ''' Empty unless both the agency and clinic numbers are non-zero; otherwise agency-clinic
    ''' followed by the name, e.g. FFLocalAgencyID 12, FFClinicID 305 and Name "North" give "12-305
    ''' North". The zero test reads the backing fields while the text comes from the overridable
    ''' properties, so a derived override changes the text but not the test.
    ''' </summary>
    Public ReadOnly Property ClinicName() As String
        Get
            Dim s As String = String.Empty
            If _FFLocalAgencyID <> 0 AndAlso _FFClinicID <> 0 Then
                s = FFLocalAgencyID.ToString + "-" + FFClinicID.ToString + " " + Name
            End If
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Needs only a non-zero clinic number; with the values above it gives "305 North", and a zero
    ''' FFClinicID gives an empty string even when Name is set.
    ''' </summary>
    Public ReadOnly Property ClinicIDClinicName() As String
        Get
            Dim s As String = String.Empty
            If _FFClinicID <> 0 Then
                s = _FFClinicID.ToString + " " + Name
            End If
            Return s
        End Get
    End Property
    ''' <summary>
    ''' Maps a Guid to a list of role-unit permissions. CloneMe does not copy it, and neither
    ''' CheckIfSaveNeeded nor RemoveUnchanged looks at it. The read-only property hands out this
    ''' same dictionary, so callers fill it in place.
    ''' </summary>
    Private _roleUnits As New Dictionary(Of Guid, ClientList(Of cStaffRoleUnitPermissions))
    Public ReadOnly Property RoleUnits() As Dictionary(Of Guid, ClientList(Of cStaffRoleUnitPermissions))
        Get
            Return _roleUnits
        End Get
    End Property

#Region " ID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: ID
    '**********************************************************************
    Private _ID As System.Guid

    Public Overridable Property ID() As System.Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As System.Guid)
            _ID = Value
        End Set
    End Property

#End Region

#Region " LA_ID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: LA
    '**********************************************************************
    Private _LA_ID As System.Guid

    Public Overridable Property LA_ID() As System.Guid
        Get
            Return _LA_ID
        End Get
        Set(ByVal Value As System.Guid)
            _LA_ID = Value
        End Set
    End Property

#End Region

#Region " FFClinicID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '**********************************************************************
    Private _FFClinicID As System.Int32

    ''' <summary>
    ''' A value of zero is read by ClinicName and ClinicIDClinicName as no number, and both then
    ''' return an empty string.
    ''' </summary>
    Public Overridable Property FFClinicID() As System.Int32
        Get
            Return _FFClinicID
        End Get
        Set(ByVal Value As System.Int32)
            _FFClinicID = Value
        End Set
    End Property

#End Region

#Region " FFLocalAgencyID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '**********************************************************************
    Private _FFLocalAgencyID As System.Int16

    ''' <summary>
    ''' Int16, so it holds at most 32767; cUserApplicationSettings keeps the same number as Integer,
    ''' which accepts this value without a cast but needs a narrowing conversion going the other
    ''' way.
    ''' </summary>
    Public Overridable Property FFLocalAgencyID() As System.Int16
        Get
            Return _FFLocalAgencyID
        End Get
        Set(ByVal Value As System.Int16)
            _FFLocalAgencyID = Value
        End Set
    End Property

#End Region

#Region " Name "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '**********************************************************************
    Private _Name As System.String

    ''' <summary>
    ''' When Name is Nothing the display properties still return text, because string concatenation
    ''' treats Nothing as an empty string, giving "12-305 " in the example above.
    ''' </summary>
    Public Overridable Property Name() As System.String
        Get
            Return _Name
        End Get
        Set(ByVal Value As System.String)
            _Name = Value
        End Set
    End Property

#End Region

#Region " StfP_ID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: StfP
    '**********************************************************************
    Private _StfP_ID As System.Guid

    Public Overridable Property StfP_ID() As System.Guid
        Get
            Return _StfP_ID
        End Get
        Set(ByVal Value As System.Guid)
            _StfP_ID = Value
        End Set
    End Property

#End Region

#Region " Status "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: Status
    '**********************************************************************
    Private _Status As System.String

    Public Overridable Property Status() As System.String
        Get
            Return _Status
        End Get
        Set(ByVal Value As System.String)
            _Status = Value
        End Set
    End Property

#End Region

#Region " Cln_ID "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: Cln
    '**********************************************************************
    Private _Cln_ID As System.Guid

    Public Overridable Property Cln_ID() As System.Guid
        Get
            Return _Cln_ID
        End Get
        Set(ByVal Value As System.Guid)
            _Cln_ID = Value
        End Set
    End Property

#End Region

#Region " LocalAgencyName "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: LocalAgencyName
    '**********************************************************************
    Private _LocalAgencyName As System.String

    Public Overridable Property LocalAgencyName() As System.String
        Get
            Return _LocalAgencyName
        End Get
        Set(ByVal Value As System.String)
            _LocalAgencyName = Value
        End Set
    End Property

#End Region

#Region " InventoryPointIn "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: InventoryPointIn
    '**********************************************************************
    Private _InventoryPointIn As Nullable(Of System.Boolean)

    ''' <summary>
    ''' Nullable, so the flag has three states; an If test treats Nothing as False, and HasValue
    ''' separates an unset flag from an explicit False.
    ''' </summary>
    Public Overridable Property InventoryPointIn() As Nullable(Of System.Boolean)
        Get
            Return _InventoryPointIn
        End Get
        Set(ByVal Value As Nullable(Of System.Boolean))
            _InventoryPointIn = Value
        End Set
    End Property

#End Region

#Region " DisconnectedClinicIn "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: DisconnectedClinicIn
    '**********************************************************************
    Private _DisconnectedClinicIn As Nullable(Of System.Boolean)

    ''' <summary>
    ''' Nullable like InventoryPointIn, while SeparateSnapshotIn, AutoDialerIn and AllowLogonIn
    ''' below are plain Booleans that default to False and cannot be left unset.
    ''' </summary>
    Public Overridable Property DisconnectedClinicIn() As Nullable(Of System.Boolean)
        Get
            Return _DisconnectedClinicIn
        End Get
        Set(ByVal Value As Nullable(Of System.Boolean))
            _DisconnectedClinicIn = Value
        End Set
    End Property

#End Region

#Region " NDTComputerNm "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: NDTComputerNm
    '**********************************************************************
    Private _NDTComputerNm As System.String

    Public Overridable Property NDTComputerNm() As System.String
        Get
            Return _NDTComputerNm
        End Get
        Set(ByVal Value As System.String)
            _NDTComputerNm = Value
        End Set
    End Property

#End Region

#Region " NDTInstanceNm "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: NDTInstanceNm
    '**********************************************************************
    Private _NDTInstanceNm As System.String

    Public Overridable Property NDTInstanceNm() As System.String
        Get
            Return _NDTInstanceNm
        End Get
        Set(ByVal Value As System.String)
            _NDTInstanceNm = Value
        End Set
    End Property

#End Region

#Region " SeparateSnapshotIn "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: SeparateSnapshotIn
    '**********************************************************************
    Private _SeparateSnapshotIn As System.Boolean

    Public Overridable Property SeparateSnapshotIn() As System.Boolean
        Get
            Return _SeparateSnapshotIn
        End Get
        Set(ByVal Value As System.Boolean)
            _SeparateSnapshotIn = Value
        End Set
    End Property

#End Region

#Region " AutoDialerIn "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: AutoDialerIn
    '**********************************************************************
    Private _AutoDialerIn As System.Boolean

    Public Overridable Property AutoDialerIn() As System.Boolean
        Get
            Return _AutoDialerIn
        End Get
        Set(ByVal Value As System.Boolean)
            _AutoDialerIn = Value
        End Set
    End Property

#End Region

#Region " AllowLogonIn "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: AllowLogonIn
    '**********************************************************************
    Private _AllowLogonIn As System.Boolean

    Public Overridable Property AllowLogonIn() As System.Boolean
        Get
            Return _AllowLogonIn
        End Get
        Set(ByVal Value As System.Boolean)
            _AllowLogonIn = Value
        End Set
    End Property

#End Region

#Region " AuthorizationKey "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: AuthorizationKey
    '**********************************************************************
    Private _AuthorizationKey As System.String

    Public Overridable Property AuthorizationKey() As System.String
        Get
            Return _AuthorizationKey
        End Get
        Set(ByVal Value As System.String)
            _AuthorizationKey = Value
        End Set
    End Property

#End Region

#Region " ScheduleIntervalNr "
    '**********************************************************************
    '** Summary: This Property has no Management Rule.
    '** Database Table Column: ScheduleIntervalNr
    '**********************************************************************
    Private _ScheduleIntervalNr As Nullable(Of System.Int16)

    ''' <summary>
    ''' Nothing means no interval is stored; reading .Value in that state throws, so use HasValue or
    ''' GetValueOrDefault, which returns 0.
    ''' </summary>
    Public Overridable Property ScheduleIntervalNr() As Nullable(Of System.Int16)
        Get
            Return _ScheduleIntervalNr
        End Get
        Set(ByVal Value As Nullable(Of System.Int16))
            _ScheduleIntervalNr = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Both role lists start empty; the methods below iterate them without a Nothing check, so
    ''' assigning Nothing through the setters makes those methods throw.
    ''' </summary>
    Private _cStaffRolesList As New ClientList(Of cStaffRoles)
    Private _cStaffRolesDeletedList As New ClientList(Of cStaffRoles)
    Public Overridable Property cStaffRolesList() As ClientList(Of cStaffRoles)
        Get
            Return _cStaffRolesList
        End Get
        Set(ByVal value As ClientList(Of cStaffRoles))
            _cStaffRolesList = value
        End Set
    End Property

    ''' <summary>
    ''' Roles in this list make CheckIfSaveNeeded return True by their presence alone, and CloneMe
    ''' leaves the clone's deleted list empty.
    ''' </summary>
    Public Overridable Property cStaffRolesDeletedList() As ClientList(Of cStaffRoles)
        Get
            Return _cStaffRolesDeletedList
        End Get
        Set(ByVal value As ClientList(Of cStaffRoles))
            _cStaffRolesDeletedList = value
        End Set
    End Property

#End Region


    Public Overridable Function CheckIfSaveNeeded() As Boolean
        ' A clinic that needs its own save skips the role scan; otherwise the first role returning
        ' True ends the loop, which keeps saveNeeded from being overwritten by a later False.
        Dim saveNeeded As Boolean = Me.isNew OrElse Me.isChanged
        If Not saveNeeded Then
            For Each cStaffRoles As cStaffRoles In _cStaffRolesList
                saveNeeded = cStaffRoles.CheckIfSaveNeeded()
                If saveNeeded Then Exit For
            Next
        End If
        ' Any queued role deletion forces a save, whether or not the deleted entry is new.
        saveNeeded = saveNeeded OrElse _cStaffRolesDeletedList.Count > 0

        Return saveNeeded

    End Function
    Public Overridable Function RemoveUnchanged() As Boolean
        ' Starts from this clinic's own state. An unchanged clinic whose roles are all dropped
        ' returns True, and its parent then removes it; a new or changed clinic still returns
        ' False after its unchanged roles are pruned.
        Dim removedAll As Boolean = Not (Me.isNew OrElse Me.isChanged)
        Dim i As Integer
        i = 0
        ' Remove-or-advance walk: i stays put after RemoveAt because the next role shifts into
        ' slot i. Example: roles [R1 unchanged, R2 unchanged] are both removed at i=0, the loop
        ' ends at Count 0, and removedAll keeps its starting value.
        Do While (i <= _cStaffRolesList.Count - 1)
            If _cStaffRolesList(i).RemoveUnchanged() Then
                Dim removedRole As cStaffRoles = _cStaffRolesList(i)
                _cStaffRolesList.RemoveAt(i)
                removedRole.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        i = 0
        Do While i <= _cStaffRolesDeletedList.Count - 1
            ' A deleted role still flagged isNew is dropped and disposed; any other deleted role
            ' stays queued and makes the result False.
            If _cStaffRolesDeletedList(i).isNew Then
                Dim removedRole As cStaffRoles = _cStaffRolesDeletedList(i)
                _cStaffRolesDeletedList.RemoveAt(i)
                removedRole.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        Return removedAll

    End Function
    Public Overridable Function CloneMe() As cStaffClinics
        ' Copies each of the 18 settable non-list properties declared in this file. Guid, integer
        ' and Nullable values are copied outright; strings are shared references, and because .NET
        ' strings are immutable a later change to one object's string property leaves the other
        ' unchanged.
        Dim clonedObject As New cStaffClinics
        With clonedObject
            .ID = _ID
            .LA_ID = _LA_ID
            .FFClinicID = _FFClinicID
            .FFLocalAgencyID = _FFLocalAgencyID
            .Name = _Name
            .StfP_ID = _StfP_ID
            .Status = _Status
            .Cln_ID = _Cln_ID
            .LocalAgencyName = _LocalAgencyName
            .InventoryPointIn = _InventoryPointIn
            .DisconnectedClinicIn = _DisconnectedClinicIn
            .NDTComputerNm = _NDTComputerNm
            .NDTInstanceNm = _NDTInstanceNm
            .SeparateSnapshotIn = _SeparateSnapshotIn
            .AutoDialerIn = _AutoDialerIn
            .AllowLogonIn = _AllowLogonIn
            .AuthorizationKey = _AuthorizationKey
            .ScheduleIntervalNr = _ScheduleIntervalNr
        End With
        ' Live roles are cloned one by one, so the copy holds separate role objects.
        ' cStaffRolesDeletedList, RoleUnits and the isNew and isChanged flags are not carried
        ' over.
        For Each roles As cStaffRoles In Me._cStaffRolesList
            clonedObject.cStaffRolesList.Add(roles.CloneMe)
        Next
        Return clonedObject
    End Function

End Class
End Namespace

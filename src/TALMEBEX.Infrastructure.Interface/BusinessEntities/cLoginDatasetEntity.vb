' Keeps a cached login dataset: a version number, a connected flag, the time it was cached,
' service messages, and the staff clinics and role-unit permissions, each with a companion list of
' deleted entries. CheckIfSaveNeeded reports True when any live clinic or permission, or any role
' under a clinic, is new or changed, or when either deleted list has entries. RemoveUnchanged
' prunes the same four lists in place and disposes each entry it drops. Both methods walk down
' into cStaffClinics, which walks down into its cStaffRoles.
Option Explicit On

Namespace BusinessEntities
<Serializable()>
Public Class cLoginDatasetEntity
    Public Property VersionNr() As Integer
        Get
            Return _versionNr
        End Get
        Set(ByVal value As Integer)
            _versionNr = value
        End Set
    End Property

    Public Property Connected() As Boolean
        Get
            Return _connected
        End Get
        Set(ByVal value As Boolean)
            _connected = value
        End Set
    End Property

    Public Property DateCached() As Date
        Get
            Return _dateCached
        End Get
        Set(ByVal value As Date)
            _dateCached = value
        End Set
    End Property

    ''' <summary>
    ''' Neither CheckIfSaveNeeded nor RemoveUnchanged reads this list, so messages added here never
    ''' make a save needed and are never pruned.
    ''' </summary>
    Public Overridable Property cServiceMessages() As ClientList(Of String)
        Get
            Return _cServiceMessages
        End Get
        Set(ByVal value As ClientList(Of String))
            _cServiceMessages = value
        End Set
    End Property

    Public Overridable Property cStaffClinicsList() As ClientList(Of cStaffClinics)
        Get
            Return _cStaffClinicsList
        End Get
        Set(ByVal value As ClientList(Of cStaffClinics))
            _cStaffClinicsList = value
        End Set
    End Property

    ''' <summary>
    ''' Deleted clinics count only by number in CheckIfSaveNeeded and by isNew in RemoveUnchanged;
    ''' their own change flags are never consulted.
    ''' </summary>
    Public Overridable Property cStaffClinicsDeletedList() As ClientList(Of cStaffClinics)
        Get
            Return _cStaffClinicsDeletedList
        End Get
        Set(ByVal value As ClientList(Of cStaffClinics))
            _cStaffClinicsDeletedList = value
        End Set
    End Property

    Public Overridable Property cStaffRoleUnitPermissionsList() As ClientList(Of cStaffRoleUnitPermissions)
        Get
            Return _cStaffRoleUnitPermissionsList
        End Get
        Set(ByVal value As ClientList(Of cStaffRoleUnitPermissions))
            _cStaffRoleUnitPermissionsList = value
        End Set
    End Property

    Public Overridable Property cStaffRoleUnitPermissionsDeletedList() As ClientList(Of cStaffRoleUnitPermissions)
        Get
            Return _cStaffRoleUnitPermissionsDeletedList
        End Get
        Set(ByVal value As ClientList(Of cStaffRoleUnitPermissions))
            _cStaffRoleUnitPermissionsDeletedList = value
        End Set
    End Property


    Public Sub New()
    End Sub

    Private _versionNr As Integer
    Private _connected As Boolean
    Private _dateCached As Date
    ''' <summary>
    ''' Each list field starts as an empty ClientList, so both methods below iterate without a
    ''' Nothing check; a setter given Nothing makes those methods throw when they reach that list.
    ''' </summary>
    Private _cServiceMessages As New ClientList(Of String)
    Private _cStaffClinicsList As New ClientList(Of cStaffClinics)
    Private _cStaffClinicsDeletedList As New ClientList(Of cStaffClinics)
    Private _cStaffRoleUnitPermissionsList As New ClientList(Of cStaffRoleUnitPermissions)
    Private _cStaffRoleUnitPermissionsDeletedList As New ClientList(Of cStaffRoleUnitPermissions)

    Public Overridable Function CheckIfSaveNeeded() As Boolean
        Dim saveNeeded As Boolean = False

        'cServiceMessageList: testing each message is not really needed,self.isChanged in the presentation layer
        '                     is enough, the xtraListBox is read only.

        'cStaffClinicsList
        If Not saveNeeded Then
            ' saveNeeded is overwritten on every pass, so the Exit For on the first True is what
            ' stops a later unchanged clinic from turning it back to False.
            For Each cStaffClinics As cStaffClinics In _cStaffClinicsList
                saveNeeded = cStaffClinics.CheckIfSaveNeeded()
                If saveNeeded Then Exit For
            Next
        End If
        ' A queued clinic deletion forces a save even when every live clinic is unchanged.
        saveNeeded = saveNeeded OrElse _cStaffClinicsDeletedList.Count > 0

        If Not saveNeeded Then
            For Each cStaffRoleUnitPermissions As cStaffRoleUnitPermissions In _cStaffRoleUnitPermissionsList
                saveNeeded = cStaffRoleUnitPermissions.CheckIfSaveNeeded()
                If saveNeeded Then Exit For
            Next
        End If
        saveNeeded = saveNeeded OrElse _cStaffRoleUnitPermissionsDeletedList.Count > 0

        Return saveNeeded

    End Function
    Public Overridable Function RemoveUnchanged() As Boolean
        Dim removedAll As Boolean = True
        Dim i As Integer

        i = 0
        ' The index moves on only when an entry is kept, because RemoveAt shifts later entries
        ' down. Example: [A unchanged, B changed, C unchanged] removes A at i=0, keeps B and moves
        ' to i=1, then removes C, leaving [B] and removedAll False.
        Do While i <= _cStaffClinicsList.Count - 1
            If _cStaffClinicsList(i).RemoveUnchanged() Then
                Dim removedClinic As cStaffClinics = _cStaffClinicsList(i)
                _cStaffClinicsList.RemoveAt(i)
                removedClinic.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        i = 0
        Do While i <= _cStaffClinicsDeletedList.Count - 1
            ' Deleted entries still flagged isNew are dropped; the others stay and keep removedAll
            ' False. Running this before CheckIfSaveNeeded can change that method's answer: a
            ' deleted list holding one new entry and nothing else reports True before and False
            ' after.
            If _cStaffClinicsDeletedList(i).isNew Then
                Dim removedClinic As cStaffClinics = _cStaffClinicsDeletedList(i)
                _cStaffClinicsDeletedList.RemoveAt(i)
                removedClinic.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        i = 0
        Do While i <= _cStaffRoleUnitPermissionsList.Count - 1
            If _cStaffRoleUnitPermissionsList(i).RemoveUnchanged() Then
                Dim removedPermission As cStaffRoleUnitPermissions = _cStaffRoleUnitPermissionsList(i)
                _cStaffRoleUnitPermissionsList.RemoveAt(i)
                removedPermission.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        i = 0
        Do While i <= _cStaffRoleUnitPermissionsDeletedList.Count - 1
            If _cStaffRoleUnitPermissionsDeletedList(i).isNew Then
                Dim removedPermission As cStaffRoleUnitPermissions = _cStaffRoleUnitPermissionsDeletedList(i)
                _cStaffRoleUnitPermissionsDeletedList.RemoveAt(i)
                removedPermission.Dispose()
            Else
                i = i + 1
                removedAll = False
            End If
        Loop

        ' True exactly when all four pruned lists have ended up empty, because every kept entry
        ' clears removedAll.
        Return removedAll

    End Function

End Class
End Namespace

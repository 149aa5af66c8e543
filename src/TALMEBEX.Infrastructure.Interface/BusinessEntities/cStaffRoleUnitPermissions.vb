' Holds one permission entry that ties an optional unit Guid and an optional role Guid to a set of
' action flags. The flags come in three parallel groups, State, LA and Clinic, each with New,
' Edit, EditToday, Delete, DeleteToday, View and Execute. StateIn, LAIn and ClinicIn, a name, a
' business service code and three plain Boolean indicators complete the entry. CheckIfSaveNeeded
' and RemoveUnchanged answer from the entry's isNew and isChanged flags alone, and
' cLoginDatasetEntity calls them for each permission it holds. CloneMe copies the entry property
' by property.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
<Serializable(), HasSelfValidation()> _
Partial Public Class cStaffRoleUnitPermissions
   Inherits cWICBusinessObject

#Region " Properties "

#Region " ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '**********************************************************************
   Private _ID As System.Guid

   ''' <summary>
   ''' A plain Guid, so an unset ID reads as Guid.Empty rather than Nothing.
   ''' </summary>
   Public Overridable Property ID() As System.Guid
      Get
         Return _ID
      End Get
      Set(ByVal Value As System.Guid)
         _ID = Value
      End Set
   End Property

#End Region

#Region " Unit_ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: Unit
   '**********************************************************************
   Private _Unit_ID As Nullable(Of System.Guid)

   ''' <summary>
   ''' Nothing means no unit is attached. Comparing this with a plain Guid yields a Nullable Boolean
   ''' that is Nothing when this value is Nothing, and an If test treats that result as False.
   ''' </summary>
   Public Overridable Property Unit_ID() As Nullable(Of System.Guid)
      Get
         Return _Unit_ID
      End Get
      Set(ByVal Value As Nullable(Of System.Guid))
         _Unit_ID = Value
      End Set
   End Property

#End Region

#Region " Role_ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '**********************************************************************
   Private _Role_ID As Nullable(Of System.Guid)

   ''' <summary>
   ''' Nullable here but a plain Guid in cStaffRoles.Role_ID, so matching a permission to a role
   ''' must handle the Nothing case described for Unit_ID; check HasValue before reading .Value,
   ''' which throws when the value is empty.
   ''' </summary>
   Public Overridable Property Role_ID() As Nullable(Of System.Guid)
      Get
         Return _Role_ID
      End Get
      Set(ByVal Value As Nullable(Of System.Guid))
         _Role_ID = Value
      End Set
   End Property

#End Region

#Region " StateNewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateNewIn
   '**********************************************************************
   Private _StateNewIn As Nullable(Of Boolean)

   ''' <summary>
   ''' Every flag in the three action groups has three states. In an If test Nothing counts as
   ''' False. With AndAlso and OrElse, Nothing AndAlso False is False, Nothing OrElse True is True,
   ''' and the other mixes with Nothing stay Nothing. GetValueOrDefault turns Nothing into False.
   ''' </summary>
   Public Overridable Property StateNewIn() As Nullable(Of Boolean)
      Get
         Return _StateNewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateNewIn = Value
      End Set
   End Property

#End Region

#Region " StateEditIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateEditIn
   '**********************************************************************
   Private _StateEditIn As Nullable(Of Boolean)

   ''' <summary>
   ''' The setter stores the value as given, and nothing in this class keeps StateEditIn in step
   ''' with StateEditTodayIn or with StateIn.
   ''' </summary>
   Public Overridable Property StateEditIn() As Nullable(Of Boolean)
      Get
         Return _StateEditIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateEditIn = Value
      End Set
   End Property

#End Region

#Region " StateEditTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateEditTodayIn
   '**********************************************************************
   Private _StateEditTodayIn As Nullable(Of Boolean)

   Public Overridable Property StateEditTodayIn() As Nullable(Of Boolean)
      Get
         Return _StateEditTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateEditTodayIn = Value
      End Set
   End Property

#End Region

#Region " StateDeleteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateDeleteIn
   '**********************************************************************
   Private _StateDeleteIn As Nullable(Of Boolean)

   Public Overridable Property StateDeleteIn() As Nullable(Of Boolean)
      Get
         Return _StateDeleteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateDeleteIn = Value
      End Set
   End Property

#End Region

#Region " StateDeleteTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateDeleteTodayIn
   '**********************************************************************
   Private _StateDeleteTodayIn As Nullable(Of Boolean)

   Public Overridable Property StateDeleteTodayIn() As Nullable(Of Boolean)
      Get
         Return _StateDeleteTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateDeleteTodayIn = Value
      End Set
   End Property

#End Region

#Region " StateViewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateViewIn
   '**********************************************************************
   Private _StateViewIn As Nullable(Of Boolean)

   ''' <summary>
   ''' View and Execute close each group. Together with New, Edit, EditToday, Delete and DeleteToday
   ''' they make seven nullable flags per group, 21 across State, LA and Clinic.
   ''' </summary>
   Public Overridable Property StateViewIn() As Nullable(Of Boolean)
      Get
         Return _StateViewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateViewIn = Value
      End Set
   End Property

#End Region

#Region " StateExecuteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateExecuteIn
   '**********************************************************************
   Private _StateExecuteIn As Nullable(Of Boolean)

   Public Overridable Property StateExecuteIn() As Nullable(Of Boolean)
      Get
         Return _StateExecuteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateExecuteIn = Value
      End Set
   End Property

#End Region

#Region " LANewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LANewIn
   '**********************************************************************
   Private _LANewIn As Nullable(Of Boolean)

   ''' <summary>
   ''' Start of the LA group, which repeats the seven State actions one for one. An action added to
   ''' one group needs a matching property in each group and a line in CloneMe, because CloneMe
   ''' copies only the properties it names.
   ''' </summary>
   Public Overridable Property LANewIn() As Nullable(Of Boolean)
      Get
         Return _LANewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LANewIn = Value
      End Set
   End Property

#End Region

#Region " LAEditIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LAEditIn
   '**********************************************************************
   Private _LAEditIn As Nullable(Of Boolean)

   Public Overridable Property LAEditIn() As Nullable(Of Boolean)
      Get
         Return _LAEditIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LAEditIn = Value
      End Set
   End Property

#End Region

#Region " LAEditTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LAEditTodayIn
   '**********************************************************************
   Private _LAEditTodayIn As Nullable(Of Boolean)

   Public Overridable Property LAEditTodayIn() As Nullable(Of Boolean)
      Get
         Return _LAEditTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LAEditTodayIn = Value
      End Set
   End Property

#End Region

#Region " LADeleteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LADeleteIn
   '**********************************************************************
   Private _LADeleteIn As Nullable(Of Boolean)

   Public Overridable Property LADeleteIn() As Nullable(Of Boolean)
      Get
         Return _LADeleteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LADeleteIn = Value
      End Set
   End Property

#End Region

#Region " LADeleteTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LADeleteTodayIn
   '**********************************************************************
   Private _LADeleteTodayIn As Nullable(Of Boolean)

   Public Overridable Property LADeleteTodayIn() As Nullable(Of Boolean)
      Get
         Return _LADeleteTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LADeleteTodayIn = Value
      End Set
   End Property

#End Region

#Region " LAViewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LAViewIn
   '**********************************************************************
   Private _LAViewIn As Nullable(Of Boolean)

   Public Overridable Property LAViewIn() As Nullable(Of Boolean)
      Get
         Return _LAViewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LAViewIn = Value
      End Set
   End Property

#End Region

#Region " LAExecuteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LAExecuteIn
   '**********************************************************************
   Private _LAExecuteIn As Nullable(Of Boolean)

   Public Overridable Property LAExecuteIn() As Nullable(Of Boolean)
      Get
         Return _LAExecuteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LAExecuteIn = Value
      End Set
   End Property

#End Region

#Region " ClinicNewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicNewIn
   '**********************************************************************
   Private _ClinicNewIn As Nullable(Of Boolean)

   ''' <summary>
   ''' Start of the Clinic group, the third copy of the same seven actions, all nullable like the
   ''' State and LA flags.
   ''' </summary>
   Public Overridable Property ClinicNewIn() As Nullable(Of Boolean)
      Get
         Return _ClinicNewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicNewIn = Value
      End Set
   End Property

#End Region

#Region " ClinicEditIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicEditIn
   '**********************************************************************
   Private _ClinicEditIn As Nullable(Of Boolean)

   Public Overridable Property ClinicEditIn() As Nullable(Of Boolean)
      Get
         Return _ClinicEditIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicEditIn = Value
      End Set
   End Property

#End Region

#Region " ClinicEditTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicEditTodayIn
   '**********************************************************************
   Private _ClinicEditTodayIn As Nullable(Of Boolean)

   Public Overridable Property ClinicEditTodayIn() As Nullable(Of Boolean)
      Get
         Return _ClinicEditTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicEditTodayIn = Value
      End Set
   End Property

#End Region

#Region " ClinicDeleteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicDeleteIn
   '**********************************************************************
   Private _ClinicDeleteIn As Nullable(Of Boolean)

   Public Overridable Property ClinicDeleteIn() As Nullable(Of Boolean)
      Get
         Return _ClinicDeleteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicDeleteIn = Value
      End Set
   End Property

#End Region

#Region " ClinicDeleteTodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicDeleteTodayIn
   '**********************************************************************
   Private _ClinicDeleteTodayIn As Nullable(Of Boolean)

   Public Overridable Property ClinicDeleteTodayIn() As Nullable(Of Boolean)
      Get
         Return _ClinicDeleteTodayIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicDeleteTodayIn = Value
      End Set
   End Property

#End Region

#Region " ClinicViewIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicViewIn
   '**********************************************************************
   Private _ClinicViewIn As Nullable(Of Boolean)

   Public Overridable Property ClinicViewIn() As Nullable(Of Boolean)
      Get
         Return _ClinicViewIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicViewIn = Value
      End Set
   End Property

#End Region

#Region " ClinicExecuteIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicExecuteIn
   '**********************************************************************
   Private _ClinicExecuteIn As Nullable(Of Boolean)

   Public Overridable Property ClinicExecuteIn() As Nullable(Of Boolean)
      Get
         Return _ClinicExecuteIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicExecuteIn = Value
      End Set
   End Property

#End Region

#Region " Name "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: Name
   '**********************************************************************
   Private _Name As System.String

   ''' <summary>
   ''' CloneMe copies this as a shared string reference; strings are immutable, so changing one
   ''' entry's Name does not change the clone's.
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

#Region " BusinessServiceCd "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: BusinessServiceCd
   '**********************************************************************
   Private _BusinessServiceCd As System.String

   ''' <summary>
   ''' The setter does no checking, so Nothing and an empty string are both accepted and stay
   ''' distinct.
   ''' </summary>
   Public Overridable Property BusinessServiceCd() As System.String
      Get
         Return _BusinessServiceCd
      End Get
      Set(ByVal Value As System.String)
         _BusinessServiceCd = Value
      End Set
   End Property

#End Region

#Region " TodayIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: TodayIn
   '**********************************************************************
   Private _TodayIn As Boolean

   ''' <summary>
   ''' A plain Boolean, unlike the action flags, so it defaults to False and cannot be left unset;
   ''' DisconnectedIn and TaskIn work the same way.
   ''' </summary>
   Public Overridable Property TodayIn() As Boolean
      Get
         Return _TodayIn
      End Get
      Set(ByVal Value As Boolean)
         _TodayIn = Value
      End Set
   End Property

#End Region

#Region " DisconnectedIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: DisconnectedIn
   '**********************************************************************
   Private _DisconnectedIn As Boolean

   Public Overridable Property DisconnectedIn() As Boolean
      Get
         Return _DisconnectedIn
      End Get
      Set(ByVal Value As Boolean)
         _DisconnectedIn = Value
      End Set
   End Property

#End Region

#Region " TaskIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: TaskIn
   '**********************************************************************
   Private _TaskIn As Boolean

   Public Overridable Property TaskIn() As Boolean
      Get
         Return _TaskIn
      End Get
      Set(ByVal Value As Boolean)
         _TaskIn = Value
      End Set
   End Property

#End Region

#Region " StateIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: StateIn
   '**********************************************************************
   Private _StateIn As Nullable(Of Boolean)

   ''' <summary>
   ''' Group-level flag for the State actions, nullable like them. StateIn, LAIn and ClinicIn are
   ''' separate stored values and are not computed from the seven actions in their group.
   ''' </summary>
   Public Overridable Property StateIn() As Nullable(Of Boolean)
      Get
         Return _StateIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _StateIn = Value
      End Set
   End Property

#End Region

#Region " LAIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: LAIn
   '**********************************************************************
   Private _LAIn As Nullable(Of Boolean)

   Public Overridable Property LAIn() As Nullable(Of Boolean)
      Get
         Return _LAIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _LAIn = Value
      End Set
   End Property

#End Region

#Region " ClinicIn "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClinicIn
   '**********************************************************************
   Private _ClinicIn As Nullable(Of Boolean)

   Public Overridable Property ClinicIn() As Nullable(Of Boolean)
      Get
         Return _ClinicIn
      End Get
      Set(ByVal Value As Nullable(Of Boolean))
         _ClinicIn = Value
      End Set
   End Property

#End Region

#End Region

#Region " Methods "


    ''' <summary>
    ''' A permission has no children, so its save state is only its own flags: new or changed gives
    ''' True. cLoginDatasetEntity stops its scan at the first entry that returns True.
    ''' </summary>
    Public Overridable Function CheckIfSaveNeeded() As Boolean
        Return Me.isNew OrElse Me.isChanged
    End Function

    ''' <summary>
    ''' The exact opposite of CheckIfSaveNeeded: with isNew and isChanged both False it returns
    ''' True, and cLoginDatasetEntity then removes and disposes the entry; if either flag is True it
    ''' returns False and the entry stays.
    ''' </summary>
    Public Overridable Function RemoveUnchanged() As Boolean
        Return Not (Me.isNew OrElse Me.isChanged)
    End Function

    ''' <summary>
    ''' Copies all 32 properties declared in this file into a new instance, reading Me's private
    ''' fields, so a derived class's getter overrides are bypassed. It always creates a
    ''' cStaffRoleUnitPermissions, so cloning a derived instance yields the base type, and isNew and
    ''' isChanged are not copied.
    ''' </summary>
    Public Overridable Function CloneMe() As cStaffRoleUnitPermissions
        Dim clonedObject As New cStaffRoleUnitPermissions
        With clonedObject
            .ID = _ID
            ' Copying a Nullable keeps Nothing as Nothing, so an entry without a unit clones to an
            ' entry without a unit.
            .Unit_ID = _Unit_ID
            .Role_ID = _Role_ID
            .StateNewIn = _StateNewIn
            .StateEditIn = _StateEditIn
            .StateEditTodayIn = _StateEditTodayIn
            .StateDeleteIn = _StateDeleteIn
            .StateDeleteTodayIn = _StateDeleteTodayIn
            .StateViewIn = _StateViewIn
            .StateExecuteIn = _StateExecuteIn
            .LANewIn = _LANewIn
            .LAEditIn = _LAEditIn
            .LAEditTodayIn = _LAEditTodayIn
            .LADeleteIn = _LADeleteIn
            .LADeleteTodayIn = _LADeleteTodayIn
            .LAViewIn = _LAViewIn
            .LAExecuteIn = _LAExecuteIn
            .ClinicNewIn = _ClinicNewIn
            .ClinicEditIn = _ClinicEditIn
            .ClinicEditTodayIn = _ClinicEditTodayIn
            .ClinicDeleteIn = _ClinicDeleteIn
            .ClinicDeleteTodayIn = _ClinicDeleteTodayIn
            .ClinicViewIn = _ClinicViewIn
            .ClinicExecuteIn = _ClinicExecuteIn
            .Name = _Name
            .BusinessServiceCd = _BusinessServiceCd
            .TodayIn = _TodayIn
            .DisconnectedIn = _DisconnectedIn
            .TaskIn = _TaskIn
            .StateIn = _StateIn
            .LAIn = _LAIn
            .ClinicIn = _ClinicIn
        End With
        Return clonedObject
    End Function

#End Region

End Class
End Namespace

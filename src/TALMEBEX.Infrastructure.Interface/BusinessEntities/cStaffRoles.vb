' Represents one entry in a clinic's role lists, with a ClnStfp_ID Guid, its own ID, the role's
' Guid and a name. It is the leaf under cStaffClinics, which asks each role whether it needs
' saving, removes it when it is unchanged, and clones it when the clinic is cloned.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators

Namespace BusinessEntities
<Serializable(), HasSelfValidation()> _
Partial Public Class cStaffRoles
   Inherits cWICBusinessObject

#Region " Properties "

#Region " ClnStfp_ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: ClnStfp
   '**********************************************************************
   Private _ClnStfp_ID As System.Guid

   Public Overridable Property ClnStfp_ID() As System.Guid
      Get
         Return _ClnStfp_ID
      End Get
      Set(ByVal Value As System.Guid)
         _ClnStfp_ID = Value
      End Set
   End Property

#End Region

#Region " ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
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

#Region " Role_ID "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: Role
   '**********************************************************************
   Private _Role_ID As System.Guid

   ''' <summary>
   ''' A plain Guid defaulting to Guid.Empty, whereas cStaffRoleUnitPermissions keeps Role_ID as a
   ''' nullable Guid.
   ''' </summary>
   Public Overridable Property Role_ID() As System.Guid
      Get
         Return _Role_ID
      End Get
      Set(ByVal Value As System.Guid)
         _Role_ID = Value
      End Set
   End Property

#End Region

#Region " Name "
   '**********************************************************************
   '** Summary: This Property has no Management Rule.
   '** Database Table Column: Name
   '**********************************************************************
   Private _Name As System.String

   Public Overridable Property Name() As System.String
      Get
         Return _Name
      End Get
      Set(ByVal Value As System.String)
         _Name = Value
      End Set
   End Property

#End Region

#End Region

#Region " Methods "

    ''' <summary>
    ''' A role has no children, so the answer is only its own isNew or isChanged. RemoveUnchanged
    ''' returns exactly the opposite, and cStaffClinics drops and disposes the role when that
    ''' returns True.
    ''' </summary>
    Public Overridable Function CheckIfSaveNeeded() As Boolean
        Return Me.isNew OrElse Me.isChanged
    End Function

    Public Overridable Function RemoveUnchanged() As Boolean
        Return Not (Me.isNew OrElse Me.isChanged)
    End Function

    ''' <summary>
    ''' Always creates a cStaffRoles and copies the four properties declared here; the isNew and
    ''' isChanged flags are not copied.
    ''' </summary>
    Public Overridable Function CloneMe() As cStaffRoles
        Dim clonedObject As New cStaffRoles
        With clonedObject
            .ClnStfp_ID = _ClnStfp_ID
            .ID = _ID
            .Role_ID = _Role_ID
            .Name = _Name
        End With
        Return clonedObject
    End Function
#End Region

End Class
End Namespace

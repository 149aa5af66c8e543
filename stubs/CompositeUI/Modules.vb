' Stand-in for Microsoft.Practices.CompositeUI modules and Microsoft.Practices.CompositeUI.Services (outside code not served by any registry): only the members this program calls.
Option Strict On

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>The start of a module: built through the root work item, then Load is called.</summary>
    Public MustInherit Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

    ''' <summary>Names the module an assembly holds.</summary>
    <AttributeUsage(AttributeTargets.Assembly)>
    Public NotInheritable Class ModuleAttribute
        Inherits Attribute

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    ''' <summary>Names a module this assembly's module needs.</summary>
    <AttributeUsage(AttributeTargets.Assembly, AllowMultiple:=True)>
    Public NotInheritable Class ModuleDependencyAttribute
        Inherits Attribute

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.Services

    ''' <summary>Signs the user on; the shell application calls it before the shell is created.</summary>
    Public Interface IAuthenticationService
        Sub Authenticate()
    End Interface

End Namespace

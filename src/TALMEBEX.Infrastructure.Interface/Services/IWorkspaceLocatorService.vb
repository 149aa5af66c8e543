' Declares a lookup that, given a work item and a smart part, returns the workspace that holds the
' smart part.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Services

    Public Interface IWorkspaceLocatorService

        Function FindContainingWorkspace(ByVal workItem As WorkItem, ByVal smartPart As Object) As IWorkspace

    End Interface

End Namespace

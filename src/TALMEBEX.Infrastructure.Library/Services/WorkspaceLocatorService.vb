Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Microsoft.Practices.CompositeUI.SmartParts

Namespace Services

    Public Class WorkspaceLocatorService
        Implements IWorkspaceLocatorService

        Public Function FindContainingWorkspace(ByVal workItem As WorkItem, ByVal smartPart As Object) As IWorkspace Implements IWorkspaceLocatorService.FindContainingWorkspace

            ' Searches the given work item first, then each parent in turn, so the nearest work
            ' item holding the smart part wins; Nothing means no ancestor's workspace contains it.
            While Not workItem Is Nothing

                For Each entry As KeyValuePair(Of String, IWorkspace) In workItem.Workspaces
                    If entry.Value.SmartParts.Contains(smartPart) Then
                        Return entry.Value
                    End If
                Next

                ' Only the local copy of the ByVal parameter changes here.
                workItem = workItem.Parent
            End While

            Return Nothing
        End Function

    End Class

End Namespace

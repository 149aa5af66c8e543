' Declares the check that decides whether a named action may run for a given caller and target
' within a work item.
Imports Microsoft.Practices.CompositeUI

Namespace Services

    Public Delegate Sub ActionDelegate(ByVal caller As Object, ByVal target As Object)

    Public Interface IActionCondition

        Function CanExecute(ByVal action As String, ByVal context As WorkItem, ByVal caller As Object, ByVal target As Object) As Boolean

    End Interface

End Namespace

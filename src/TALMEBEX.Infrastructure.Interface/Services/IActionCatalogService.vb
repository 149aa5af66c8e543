Namespace Services
    ''' <summary>
    ''' The action catalog a work item may hold; WorkItemController hands it on.
    ''' </summary>
    Public Interface IActionCatalogService
    End Interface
End Namespace

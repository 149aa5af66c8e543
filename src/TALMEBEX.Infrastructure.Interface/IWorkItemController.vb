''' <summary>
''' Contract for a controller that starts its work through one Run call.
''' </summary>
Public Interface IWorkItemController

    Sub Run()

End Interface

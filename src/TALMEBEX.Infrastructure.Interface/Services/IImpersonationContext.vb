' Declares a disposable impersonation handle that carries arbitrary state and can be undone.
Namespace Services

    Public Interface IImpersonationContext
        Inherits IDisposable

        Property State() As Object
        Sub Undo()

    End Interface

End Namespace

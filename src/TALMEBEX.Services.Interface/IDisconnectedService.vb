' The project's own contract of the local disconnected-server (NDT) services, as LoginViewPresenter.DetermineHost calls it.

Namespace TALMEBEX.DisconnectedServices.Interface.Services

    ''' <summary>
    ''' Starts and stops the local services used when working disconnected.
    ''' </summary>
    Public Interface IDisconnectedService
        Sub StartServices()
        Sub StopServices()
    End Interface

End Namespace

' Stand-in for the local disconnected-server (NDT) services behind IDisconnectedService (not to be had here): only keeps whether they run.
Imports TALMEBEX.DisconnectedServices.Interface.Services

Namespace TALMEBEX.Services.Stubs

    Public Class DisconnectedService
        Implements IDisconnectedService

        ''' <summary>True after StartServices, False after StopServices (and at first).</summary>
        Public Property IsRunning As Boolean

        Public Sub StartServices() Implements IDisconnectedService.StartServices
            IsRunning = True
        End Sub

        Public Sub StopServices() Implements IDisconnectedService.StopServices
            IsRunning = False
        End Sub
    End Class

End Namespace

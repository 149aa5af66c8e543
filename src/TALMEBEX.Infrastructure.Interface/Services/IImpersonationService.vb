Imports Microsoft.Practices.CompositeUI.Services

Namespace Services

    ''' <summary>
    ''' Defines the impersonation interface
    ''' </summary>
    ''' <remarks>
    ''' This authentication service allows a workitem to run as if it where different user. The effective roles
    ''' or claims of the impersonated user will be applied. The caller may impersonated multiple identities to form 
    ''' a stack. The impersonation close is controled by the return value of the <see cref="Impersonate"/> method by calling
    ''' Dispose or Undo. Disposing and undo will also close and nested impersonation closes.
    ''' </remarks>
    Public Interface IImpersonationService

        ''' <summary>
        ''' The authentication service used by the impersonation service to establish the impersonated identity.
        ''' </summary>
        ReadOnly Property AuthenticationService() As IAuthenticationService
        ''' <summary>
        ''' Each call adds an identity to the stack. Dispose or Undo on the returned context ends
        ''' it, and ending an outer context also ends the nested ones.
        ''' </summary>
        Function Impersonate() As IImpersonationContext

    End Interface

End Namespace

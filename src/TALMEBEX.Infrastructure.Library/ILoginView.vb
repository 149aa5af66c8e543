''' <summary>
''' The view LoginViewPresenter drives: the logon dialog (LoginForm), LoginView and ChangeClinic.
''' </summary>
Public Interface ILoginView
    ''' <summary>
    ''' The properties are write-only, so the presenter can set them but cannot read them back
    ''' through this interface.
    ''' </summary>
    WriteOnly Property LoginAgain As Boolean
    WriteOnly Property LoginWithSSO As Boolean
    WriteOnly Property UserName As String

    Sub BindData()
    Sub BindApplicationSettingsData()
    Sub ShowMessage(ByVal message As String)
    Sub EnableRefreshLink(ByVal enable As Boolean)
    Sub EnableLoginButton(ByVal enable As Boolean)
    Sub EnableChangePasswordLink(ByVal enable As Boolean)
    Sub SetForLoginAgain(ByVal userId As String, ByVal clinicId As Guid)
    Sub SetMode(ByVal connectedMode As Boolean)
    ''' <summary>
    ''' This is the only member that hands a value back to the presenter; every other member only
    ''' pushes data or state into the view.
    ''' </summary>
    Function IsConnectedNDT() As Boolean
    Sub AdjustChangePasswordPanel()
    Sub AllowResetPassword()
    Sub ClearFields()
End Interface

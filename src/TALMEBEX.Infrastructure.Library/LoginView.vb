' Login form hosted as a CompositeUI smart part that exposes its state to a LoginViewPresenter
' through ILoginView. The presenter is injected through the Presenter property and links itself
' back to this view. When the form loads, the presenter is told the view is ready before the base
' Load processing runs.
Imports System.Windows.Forms

<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class LoginView
    Implements ILoginView

    Dim _presenter As LoginViewPresenter = Nothing
    ''' <summary>
    ''' CreateNew tells ObjectBuilder to build a new presenter for each view and pass it to this
    ''' setter.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
    Public WriteOnly Property Presenter() As LoginViewPresenter
        Set(ByVal value As LoginViewPresenter)
            _presenter = value
            ' This back-reference lets the presenter call the ILoginView members on this instance.
            _presenter.View = Me
        End Set
    End Property


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter must already be injected, or this throws. Calling it before MyBase.OnLoad
        ' means it runs before any Load event handlers.
        _presenter.OnViewReady()
        MyBase.OnLoad(e)

    End Sub

    Public Sub BindData() Implements ILoginView.BindData
    End Sub


    Public Sub ShowMessage(ByVal message As String) Implements ILoginView.ShowMessage
    End Sub

    Public Sub EnableRefreshLink(ByVal enable As Boolean) Implements ILoginView.EnableRefreshLink
    End Sub

    Public Sub EnableLoginButton(ByVal enable As Boolean) Implements ILoginView.EnableLoginButton
    End Sub

    Public Sub SetForLoginAgain(ByVal userId As String, ByVal clinicId As System.Guid) Implements ILoginView.SetForLoginAgain
    End Sub

    Public Sub SetMode(ByVal connectedMode As Boolean) Implements ILoginView.SetMode
    End Sub
    Public Sub EnableChangePasswordLink(ByVal enable As Boolean) Implements ILoginView.EnableChangePasswordLink
    End Sub
    Public Function IsConnectedNDT() As Boolean Implements ILoginView.IsConnectedNDT
    End Function

    Public Sub AdjustChangePasswordPanel() Implements ILoginView.AdjustChangePasswordPanel
    End Sub

    Public Sub AllowResetPassword() Implements ILoginView.AllowResetPassword
    End Sub
    Public Sub ClearFields() Implements ILoginView.ClearFields
    End Sub

    Public Sub BindApplicationSettingsData() Implements ILoginView.BindApplicationSettingsData
    End Sub


    
    ''' <summary>
    ''' These auto-properties let the presenter read and set login state directly.
    ''' </summary>
    Public Property LoginAgain As Boolean Implements ILoginView.LoginAgain
    Public Property LoginWithSSO As Boolean Implements ILoginView.LoginWithSSO
    Public Property UserName As String Implements ILoginView.UserName
End Class

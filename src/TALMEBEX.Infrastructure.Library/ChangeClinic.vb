' Shows the clinics in the presenter's data as a list and saves the chosen clinic through the
' presenter, closing with OK only when the save succeeds. ObjectBuilder injects the presenter
' through Presenter, which links it back to this view. OnLoad then signals the presenter. The
' ILoginView members fill the list, report status and read settings.
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

<SmartPart()> _
Public Class ChangeClinic
    Implements ILoginView

    ''' <summary>
    ''' Must be injected before the form loads, since OnLoad, BindData, OnOkClick and IsConnectedNDT
    ''' all dereference it.
    ''' </summary>
    Private _presenter As LoginViewPresenter = Nothing
    Private _isConnectedNDT As Boolean


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The base load runs first, so the presenter is signalled only after normal form loading.
        _presenter.OnViewReady()
    End Sub

   <CreateNew()> _
   Public WriteOnly Property Presenter() As LoginViewPresenter
      Set(ByVal value As LoginViewPresenter)
         ' The back-reference lets the presenter call this view's ILoginView methods, such as
         ' BindData and ShowMessage.
         _presenter = value
         _presenter.View = Me
      End Set
   End Property

    Private Sub OnSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstClinics.SelectedIndexChanged
        ' OK stays enabled only while a clinic is selected.
        btnOK.Enabled = lstClinics.SelectedValue IsNot Nothing
    End Sub

    Public Sub BindData() Implements ILoginView.BindData
        bsClinic.DataSource = _presenter.Data
        ' The list binds through bsClinic to the cStaffClinicsList member of the data, so
        ' SelectedItem is a cStaffClinics row.
        bsClinic.DataMember = "cStaffClinicsList"
        lstClinics.DataSource = bsClinic
        ' With no data, OK stays disabled even if the list reports a selection.
        btnOK.Enabled = _presenter.Data IsNot Nothing AndAlso lstClinics.SelectedValue IsNot Nothing
    End Sub

    Private Sub OnOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' btnOK carries no DialogResult (Mono closes the dialog before Click runs), so the dialog
        ' stays open when the save fails and closes with OK only when it succeeds.
        If _presenter.SaveUserApplicationSettings(CType(lstClinics.SelectedItem, cStaffClinics), True) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public Sub EnableLoginButton(ByVal enable As Boolean) Implements ILoginView.EnableLoginButton
    End Sub

    Public Sub EnableRefreshLink(ByVal enable As Boolean) Implements ILoginView.EnableRefreshLink
    End Sub

    Public Sub ShowMessage(ByVal message As String) Implements ILoginView.ShowMessage
        tslStatus.Text = message
    End Sub

    Public Sub SetForLoginAgain(ByVal userId As String, ByVal clinicId As Guid) Implements ILoginView.SetForLoginAgain
    End Sub


    Public Sub SetMode(ByVal connectedMode As Boolean) Implements ILoginView.SetMode
    End Sub

    Public Sub EnableChangePasswordLink(ByVal enable As Boolean) Implements ILoginView.EnableChangePasswordLink
    End Sub

   Public Function IsConnectedNDT() As Boolean Implements ILoginView.IsConnectedNDT
      ' Reads the flag from the presenter's stored settings on every call.
      Return _presenter.GetUserApplicationSettings().ConnecetdNDT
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
    ''' These properties are set by callers; this dialog does not read them.
    ''' </summary>
    Public Property LoginAgain As Boolean Implements ILoginView.LoginAgain
    Public Property LoginWithSSO As Boolean Implements ILoginView.LoginWithSSO
    Public Property UserName As String Implements ILoginView.UserName
End Class

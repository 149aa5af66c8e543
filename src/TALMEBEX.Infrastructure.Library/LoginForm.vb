' Runs the logon window: it collects a user ID, password, optional token and clinic, and leaves
' authentication, password changes, clinic unlocking and saving settings to LoginViewPresenter,
' which drives the form back through ILoginView. The presenter is injected through the Presenter
' property, which also sets its View, so it must exist before OnLoad runs. OnLoad picks either the
' single sign-on path, which hides every input and clicks Logon itself, or the manual path. On the
' manual path, Tab keys and the connect checkbox call Authenticate(sender), which stores its
' result in _authenticationAttempted, and OnLogonClick reads that result before unlocking the
' clinic and closing with DialogResult.OK. A settings panel widens the form to edit printer,
' server, agency, clinic and sync values, and can restore the local database from a backup file.
Imports System.ServiceModel
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports System.Threading
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.ProxyServices
Imports TALMEBEX.Infrastructure.Control.Validation
Imports Microsoft.Practices.CompositeUI.SmartParts

Imports System.ComponentModel
Imports System.Drawing
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports System
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Control

''' <summary>
''' The form is marked as a smart part so the CompositeUI host can show it. The presenter reaches it
''' only through the ILoginView members.
''' </summary>
<SmartPart()> _
Public Class LoginForm
    Inherits System.Windows.Forms.Form
    Implements ILoginView

#Region " Private Members "

    ''' <summary>
    ''' Most members use this without a null check, so the Presenter setter must run before the form
    ''' loads. Only SetMode and BindLAandClinic tolerate Nothing.
    ''' </summary>
    Private _presenter As LoginViewPresenter = Nothing
    ''' <summary>
    ''' True after a session timeout. In that state the user ID, clinic and connect checkbox are
    ''' locked, the title says "Session Timeout", and password change is refused.
    ''' </summary>
    Private _loginAgain As Boolean = False
    ''' <summary>
    ''' The connection mode reported by the presenter. chkConnect is read relative to it: when this
    ''' is True, a checked box means the target is not connected; when False, a checked box means
    ''' the target is connected.
    ''' </summary>
    Private _connected As Boolean = False
    ''' <summary>
    ''' Defaults to "A", and CanChangePassword always refuses for "A". The value goes to the
    ''' presenter only when the target is connected; offline attempts pass Nothing instead.
    ''' </summary>
    Private _authenticationType As String = "A"
    ''' <summary>
    ''' Set from the "UseToken" app setting being exactly "1". A token is only required when the
    ''' target connection is connected.
    ''' </summary>
    Private _toUseToken As Boolean = False
    ''' <summary>
    ''' Tracks whether the window is active. Authenticate(sender) ignores Tab and checkbox events
    ''' that arrive while it is not.
    ''' </summary>
    Private _active As Boolean = False
    ''' <summary>
    ''' The trimmed values from the last submitted attempt. UserIdAndPasswordChanged compares the
    ''' text boxes against them so that unchanged credentials are not sent again.
    ''' </summary>
    Private _prevUserId As String = String.Empty
    Private _prevPassword As String = String.Empty
    Private _prevToken As String = String.Empty
    Private _loginWithSSO As Boolean
    Private _userName As String
    ''' <summary>
    ''' Nothing means no attempt has been made since the credential boxes were last edited. A
    ''' positive value is success, and OnLogonClick also accepts -7 from an earlier attempt.
    ''' </summary>
    Private _authenticationAttempted As Integer?
    ''' <summary>
    ''' Holds the disconnected server name while the connected radio button is chosen, so that
    ''' OnDisconnectedChecked can put it back.
    ''' </summary>
    Private _prevServerName As String
    ''' <summary>
    ''' These three fields are filled from fields 2, 3 and 4 of the decrypted sync settings file.
    ''' OnRestore uses the agency and clinic IDs to build its connection string, so they reflect the
    ''' last read of that file.
    ''' </summary>
    Private _agencyId As Int16
    Private _clinicId As Integer
    Private _environment As String
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Setting True asks the presenter to prepare for a repeat logon, so the presenter must already
    ''' be injected.
    ''' </summary>
    Public WriteOnly Property LoginAgain As Boolean Implements ILoginView.LoginAgain
        Set(ByVal value As Boolean)
            _loginAgain = value
            If value Then
                _presenter.SetForLoginAgain()
            End If
        End Set
    End Property

    Public WriteOnly Property LoginWithSSO As Boolean Implements ILoginView.LoginWithSSO
        Set(ByVal value As Boolean)
            _loginWithSSO = value
        End Set
    End Property

    ''' <summary>
    ''' Used on the SSO path: Authenticate() passes this name to the presenter without a password.
    ''' </summary>
    Public WriteOnly Property UserName As String Implements ILoginView.UserName
        Set(ByVal value As String)
            _userName = value
            txtUserID.Text = _userName
        End Set
    End Property

    ''' <summary>
    ''' ObjectBuilder's CreateNew attribute has the container build a new presenter and inject it
    ''' here. The setter links the presenter back to this view so that its calls reach the form.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
          Public WriteOnly Property Presenter() As LoginViewPresenter
        Set(ByVal value As LoginViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region " Events "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The base logon size is 500 by 292. The change-password panel needs a height of 362, and
        ' the settings panel needs a width of 1000 and a height of 412.
        Me.Size = New Drawing.Size(500, 292)
        Me.CenterToScreen()

        ' The logo is loaded only when the image exists in the startup folder, so a missing file
        ' leaves the picture box empty instead of failing.
        If System.IO.File.Exists(Application.StartupPath & "\TALMEBEX_WIC Original.jpg") Then
            picLogo.ImageLocation = (Application.StartupPath & "\TALMEBEX_WIC Original.jpg")
        End If

        ' SSO path: every input is hidden and the presenter authenticates the name given through
        ' UserName. On success the Logon button is shown before PerformClick, because PerformClick
        ' raises Click only on a button that can be selected, which requires it to be visible.
        If _loginWithSSO Then
            Me.Text = String.Concat("Authorizing To Use ", System.Configuration.ConfigurationManager.AppSettings("AppName"))
            txtUserID.Visible = False
            txtPassword.Visible = False
            txtToken.Visible = False
            cboClinicList.Visible = False
            chkConnect.Visible = False
            picAppSettings.Visible = False
            PasswordLabel.Visible = False
            UsernameLabel.Visible = False
            lblClinicList.Visible = False
            llbChangePassword.Visible = False
            btnLogon.Visible = False

            _presenter.OnViewReady()
            If Me.Authenticate() > 0 Then
                btnLogon.Visible = True
                btnLogon.PerformClick()
            Else
                ' On a failed SSO attempt the message label is moved into the middle of the
                ' emptied window and the cancel button is shifted, leaving Cancel as the only
                ' action.
                lblMessage.Visible = True
                lblMessage.Location = New Point(140, 100)
                btnCancel.Location = New Point(40, 3)
            End If
        Else
            ' The token setting is read only on the manual path. When the key is absent,
            ' _toUseToken stays False.
            If System.Configuration.ConfigurationManager.AppSettings("UseToken") IsNot Nothing Then
                _toUseToken = System.Configuration.ConfigurationManager.AppSettings("UseToken").Equals("1")
            End If

            ' Repeat logon: the mouse is unlocked for this dialog, and the checkbox is restored
            ' from the presenter. In connected mode it shows the NDT choice; otherwise it shows
            ' the stored connection method. Focus goes to the password box because the user ID is
            ' fixed.
            If _loginAgain Then
                If System.Configuration.ConfigurationManager.AppSettings("AppName") IsNot Nothing Then
                    Me.Text = String.Concat("Session Timeout - Relogon to ", System.Configuration.ConfigurationManager.AppSettings("AppName"))
                End If
                _presenter.MyTempUnlockMouse()
                _connected = _presenter.GetCurrentConnectionMode()
                If _connected Then
                    chkConnect.Checked = _presenter.GetNDTConnected()
                Else
                    chkConnect.Checked = _presenter.GetCurrentConnectionMethod()
                End If

                txtPassword.Focus()
            Else
                If System.Configuration.ConfigurationManager.AppSettings("AppName") IsNot Nothing Then
                    Me.Text = String.Concat("Logon to ", System.Configuration.ConfigurationManager.AppSettings("AppName"))
                End If
                txtUserID.Focus()
                ' First logon: the presenter loads application settings and config, and returns
                ' the connection mode it found.
                _connected = _presenter.SetApplicationSettingsAndAppConfig()
            End If

            If System.Configuration.ConfigurationManager.AppSettings("Authentication") Is Nothing Then
                _authenticationType = "A"
            Else
                _authenticationType = System.Configuration.ConfigurationManager.AppSettings("Authentication")
            End If

            ' The layout and mode are set before OnViewReady, so the presenter starts with the
            ' host already chosen by SetMode's DetermineHost call.
            SetLogonScreen(_connected)
            SetMode(_connected)
            _presenter.OnViewReady()
        End If
    End Sub

    ''' <summary>
    ''' Focus calls made in OnLoad run before the form is visible, so the user ID box is focused
    ''' again once the form is shown. On a repeat logon the password focus set in OnLoad is kept.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        Me.Refresh()
        If Not _loginAgain Then
            txtUserID.Focus()
        End If
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        _active = True
    End Sub

    Protected Overrides Sub OnDeactivate(ByVal e As System.EventArgs)
        MyBase.OnDeactivate(e)
        _active = False
    End Sub

#Region " General Events "

    ''' <summary>
    ''' SSO overload: it authenticates the stored user name with the configured type and keeps the
    ''' result so that the Logon click can check it.
    ''' </summary>
    Private Function Authenticate() As Integer
        _authenticationAttempted = _presenter.Authenticate(_userName, _authenticationType)
        Return _authenticationAttempted
    End Function

    ''' <summary>
    ''' Runs only while the form is active, and only when the credentials differ from the last
    ''' attempt or the connect checkbox raised the event. It works out the target connection, may
    ''' block the attempt when no NDT server is set up, checks that every required box is filled,
    ''' and then calls one of four presenter overloads. The overload depends on whether a token is
    ''' used and whether the target is connected.
    ''' </summary>
    Private Sub Authenticate(ByVal sender As System.Windows.Forms.Control)
        If _active Then
            'check to see if either userid or password changed.
            If Me.UserIdAndPasswordChanged OrElse sender Is chkConnect Then
                Dim allowAuthentication As Boolean = True
                Dim isConnected As Boolean = _connected 'default to the current
                If _connected Then
                    ' Example: when _connected is True and the box is checked, the target is
                    ' False, meaning the disconnected NDT server. That target needs NDT server
                    ' details, which are checked next.
                    isConnected = Not Me.chkConnect.Checked
                    If chkConnect.Checked Then
                        If Not _presenter.IsNDTAvailable Then
                            allowAuthentication = False
                            txtUserID.Text = String.Empty
                            txtPassword.Text = String.Empty
                            ' Clearing the remembered values makes the next entry count as a
                            ' change, so authentication runs again after the server is set up.
                            _prevUserId = String.Empty
                            _prevPassword = String.Empty
                            _presenter.ResetLogin("NDT Server information is missing – Please click Application Settings icon to establish.")
                        End If
                    Else
                        ShowMessage("Ready")
                    End If
                Else
                    'not currently connected to remote host. get connection to be used from check of connect box.
                    isConnected = chkConnect.Checked
                End If

                ' Only a checkbox change moves the layout and switches hosts, because only it
                ' changes the target connection.
                If sender Is chkConnect Then
                    'determine the host to be used.
                    Me.SetLogonScreen(isConnected)
                    _presenter.DetermineHost(isConnected)
                End If

                Dim isReady As Boolean = False

                ' A token is required only when tokens are enabled and the target is connected. In
                ' every other case the user ID and password are enough.
                If Not _toUseToken OrElse Not isConnected Then
                    isReady = (Not Me.txtUserID.Text.Trim.Equals(String.Empty) AndAlso Not Me.txtPassword.Text.Trim.Equals(String.Empty))
                Else

                    isReady = (Not Me.txtUserID.Text.Trim.Equals(String.Empty) AndAlso Not Me.txtPassword.Text.Trim.Equals(String.Empty) AndAlso Not Me.txtToken.Text.Trim.Equals(String.Empty))
                End If

                If Not isReady Then
                    ' When the NDT check has already blocked the attempt, its own message is kept
                    ' instead of being replaced by the "enter fields" prompt.
                    If allowAuthentication Then
                        If Not _toUseToken OrElse Not isConnected Then
                            _presenter.ResetLogin("Enter User ID and Password")
                        Else
                            _presenter.ResetLogin("Enter User ID,  Password, and Token")
                        End If
                    End If
                Else
                    If allowAuthentication Then
                        ' Cancel stays disabled during the attempt. It is re-enabled by
                        ' EnableLoginButton(Boolean), which always turns it on.
                        btnCancel.Enabled = False
                        ' The values are remembered before the call, so tabbing again with the
                        ' same values does not repeat the attempt, whatever the outcome.
                        _prevUserId = Me.txtUserID.Text.Trim
                        _prevPassword = Me.txtPassword.Text.Trim
                        _prevToken = Me.txtToken.Text.Trim

                        If Not _toUseToken OrElse Not isConnected Then
                            ' The authentication type is sent only for a connected target. An
                            ' offline attempt passes Nothing.
                            If isConnected Then
                                _authenticationAttempted = _presenter.Authenticate(Me.txtUserID.Text.Trim, Me.txtPassword.Text.Trim, isConnected, _authenticationType)
                            Else
                                _authenticationAttempted = _presenter.Authenticate(Me.txtUserID.Text.Trim, Me.txtPassword.Text.Trim, isConnected, Nothing)
                            End If
                        Else
                            If isConnected Then
                                _authenticationAttempted = _presenter.Authenticate(Me.txtUserID.Text.Trim, Me.txtPassword.Text.Trim, _toUseToken, txtToken.Text.Trim, isConnected, _authenticationType)
                            Else
                                _authenticationAttempted = _presenter.Authenticate(Me.txtUserID.Text.Trim, Me.txtPassword.Text.Trim, _toUseToken, txtToken.Text.Trim, isConnected, Nothing)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each field counts as changed when exactly one of its remembered and current values is empty,
    ''' or when both are non-empty and their trimmed forms differ. If both are empty, the field is
    ''' unchanged. Example: remembered "jdoe" and current "jdoe " trim to the same text, so they are
    ''' not a change. Remembered "" and current "  " are a change, because only the raw text is
    ''' tested for emptiness.
    ''' </summary>
    Private Function UserIdAndPasswordChanged() As Boolean

        Dim changed As Boolean

        If Not String.IsNullOrEmpty(_prevUserId) OrElse Not String.IsNullOrEmpty(Me.txtUserID.Text) Then
            If Not String.IsNullOrEmpty(_prevUserId) AndAlso Not String.IsNullOrEmpty(Me.txtUserID.Text) Then
                If Not _prevUserId.Trim.Equals(Me.txtUserID.Text.Trim) Then
                    changed = True
                End If
            Else
                changed = True
            End If
        End If

        If Not changed Then
            If Not String.IsNullOrEmpty(_prevPassword) OrElse Not String.IsNullOrEmpty(Me.txtPassword.Text) Then
                If Not String.IsNullOrEmpty(_prevPassword) AndAlso Not String.IsNullOrEmpty(Me.txtPassword.Text) Then
                    If Not _prevPassword.Trim.Equals(Me.txtPassword.Text.Trim) Then
                        changed = True
                    End If
                Else
                    changed = True
                End If
            End If
        End If

        ' The target connection is derived the same way as in Authenticate(sender). The token is
        ' compared only when tokens are used and the target is connected, which matches the fields
        ' the form actually shows.
        Dim isConnected As Boolean = _connected 'default to the current
        If _connected Then
            isConnected = Not Me.chkConnect.Checked
        Else
            'not currently connected to remote host. get connection to be used from check of connect box.
            isConnected = Me.chkConnect.Checked
        End If

        If Not changed AndAlso _toUseToken Then

            If isConnected Then
                If Not String.IsNullOrEmpty(_prevToken) OrElse Not String.IsNullOrEmpty(Me.txtToken.Text) Then
                    If Not String.IsNullOrEmpty(_prevToken) AndAlso Not String.IsNullOrEmpty(Me.txtToken.Text) Then
                        If Not _prevToken.Trim.Equals(Me.txtToken.Text.Trim) Then
                            changed = True
                        End If
                    Else
                        changed = True
                    End If
                End If
            End If
        End If

        Return changed

    End Function

    ''' <summary>
    ''' Password change is refused for authentication type "A" and on a repeat logon. In both
    ''' connection modes it also requires the connect checkbox to be checked, and it requires the
    ''' presenter to report that system parameters are available.
    ''' </summary>
    Private Function CanChangePassword() As Boolean
        Dim _canChangePassword As Boolean = False

        If Not _authenticationType.Equals("A") Then

            _canChangePassword = Not _loginAgain

            'allow offline user to change password from local database
            If _connected Then
                _canChangePassword = _canChangePassword AndAlso Not chkConnect.Checked
            Else
                _canChangePassword = _canChangePassword AndAlso chkConnect.Checked
            End If
            _canChangePassword = _canChangePassword AndAlso _presenter.IsSystemParametersAvailable
        Else
            _canChangePassword = False
        End If

        Return _canChangePassword

    End Function

    ''' <summary>
    ''' Toggles the change-password panel. Opening it grows the form to a height of 362, locks the
    ''' user ID and password boxes, and disables Logon until both new-password boxes are filled. The
    ''' prompt says "expired" when the link is disabled, which is the state AllowResetPassword opens
    ''' it from.
    ''' </summary>
    Private Sub PullChangePasswordPanelUpDown()
        Dim _pullDown As Boolean = Not pnlChangePassword.Visible
        pnlChangePassword.Visible = _pullDown
        chkConnect.Enabled = Not _pullDown

        If _pullDown Then
            If Me.Height < 362 Then Me.Size = New Drawing.Size(500, 362)
            Me.CenterToScreen()
            txtUserID.Enabled = False
            txtPassword.Enabled = False
            EnableLoginButton(False)
            If llbChangePassword.Enabled Then
                ShowMessage("Please enter New Password and Confirm New Password")
            Else
                ShowMessage("Password is expired. Please enter New Password and Confirm New Password")
            End If

            txtNewPassword.Focus()
        Else
            ' The form shrinks back to a height of 292 only when it is shorter than 412. Example:
            ' at 362 it shrinks, but at 412, with the settings panel open, the size is left alone.
            If Me.Height < 412 Then Me.Size = New Drawing.Size(500, 292)
            Me.CenterToScreen()
            txtNewPassword.Text = String.Empty
            txtConfirmNewPassword.Text = String.Empty
            txtUserID.Enabled = True
            txtPassword.Enabled = True
            EnableLoginButton(True)

            ShowMessage("Ready")
        End If


    End Sub

    ''' <summary>
    ''' SSO saves settings with the selected clinic and closes. On the manual path, an
    ''' authentication result must exist or be created here. After that, a clinic must be selected,
    ''' any requested password change must succeed, and UnlockClinic must return "Ready". Only then
    ''' are settings saved and the form hidden with OK.
    ''' </summary>
    Private Sub OnLogonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogon.Click
        Dim clinic As cStaffClinics

        'handles SSO window login
        If _loginWithSSO Then
            clinic = cboClinicList.SelectedItem
            ' btnLogon carries no DialogResult (Mono closes the dialog before Click runs), so only a
            ' success sets OK and closes the form; every failure path keeps DialogResult None.
            If _presenter.SaveUserApplicationSettings(txtUserID.Text.Trim, "P@ssword123", clinic, _connected OrElse chkConnect.Checked) Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Visible = False
                Application.DoEvents()
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            'if some kind of app settings change was made, then validate and save.
            If pnlApplicationSettings.Visible Then
                ' Pending edits in the open settings panel are saved first, so authentication uses
                ' the newly saved host settings.
                Me.SaveApplicationSettings()
            End If

            Dim canContinue As Boolean = False

            'to continue, make sure user name and pw are not blank / changed and authenticate.
            If Not _authenticationAttempted.HasValue Then
                ' Nothing means the credentials were edited after the last attempt, or no attempt
                ' has happened yet. Because the sender is the Logon button and not chkConnect,
                ' this authenticates only when the credentials differ from the last attempt and
                ' the window is active. Otherwise the result stays Nothing and the click does
                ' nothing.
                Me.Authenticate(sender)
                canContinue = _authenticationAttempted.HasValue AndAlso _authenticationAttempted.Value > 0
            Else
                ' Once a result exists it is reused without another server call. Only a positive
                ' value or -7 lets the logon continue.
                canContinue = ((_authenticationAttempted.Value > 0) OrElse (_authenticationAttempted.Value = -7))

            End If

            If canContinue Then
                Dim readyToLog As Boolean = cboClinicList.SelectedItem IsNot Nothing

                Dim password As String = txtPassword.Text.Trim
                ' With the password panel open, the new and confirm values must match exactly. The
                ' new password must then pass the presenter's strength check, and the change must
                ' succeed against the current password, before the clinic is unlocked.
                If pnlChangePassword.Visible AndAlso readyToLog Then
                    readyToLog = txtNewPassword.Text.Equals(txtConfirmNewPassword.Text)
                    If readyToLog Then
                        If _presenter.EnsurePasswordStrength(txtNewPassword.Text) Then
                            If Not _presenter.ChangePassword(txtUserID.Text.Trim, password, txtNewPassword.Text.Trim) Then
                                readyToLog = False
                            End If
                        Else
                            readyToLog = False
                        End If
                    Else
                        ShowMessage("New Password and Confirm New Password do not match")
                    End If
                End If

                If readyToLog Then
                    Dim selectedClinic As cStaffClinics = cboClinicList.SelectedItem
                    ' The presenter returns "Ready" when the clinic may be opened. Any other text
                    ' is shown in the status bar and keeps the dialog open.
                    Dim message As String = _presenter.UnlockClinic(selectedClinic.FFLocalAgencyID, selectedClinic.FFClinicID)


                    If message.Equals("Ready") Then


                        If _presenter.SaveUserApplicationSettings(txtUserID.Text.Trim, password, selectedClinic, _connected OrElse chkConnect.Checked) Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            ' The form is hidden and pending messages are processed so that it
                            ' disappears before the caller goes on.
                            Me.Visible = False
                            Application.DoEvents()
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.None
                        End If
                    Else
                        ShowMessage(message)
                        Me.DialogResult = Windows.Forms.DialogResult.None
                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If  'readyToLog


                ' The mouse is locked again only after a successful repeat logon, which undoes the
                ' unlock done in OnLoad.
                If Not Me.DialogResult.Equals(Windows.Forms.DialogResult.None) Then
                    If _loginAgain Then
                        _presenter.MyTempRelockMouse()
                    End If
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Doubles the width to show the settings panel beside the logon area, and hides the settings
    ''' icon until Exit or Save closes the panel.
    ''' </summary>
    Private Sub OnApplicationSettingsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picAppSettings.Click
        Me.Size = New Drawing.Size(1000, 412)
        picAppSettings.Visible = False
        pnlApplicationSettings.Visible = True
        Me.CenterToScreen()

        _presenter.ShowApplicationSettings()
    End Sub

    Private Sub OnChangePasswordRequested(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbChangePassword.LinkClicked
        PullChangePasswordPanelUpDown()
    End Sub

    ''' <summary>
    ''' Draws a two-pixel highlight line at x=499, separating the 500-pixel logon area from the
    ''' settings panel, down to the logon height of 362.
    ''' </summary>
    Private Sub pnlApplicationSettings_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlApplicationSettings.Paint
        If pnlApplicationSettings.Visible Then
            Dim g As Graphics = e.Graphics
            Dim p = New Pen(System.Drawing.SystemBrushes.Highlight)
            p.Width = 2
            g.DrawLine(p, 499, 0, 499, 362)
            p.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Runs on every edit of the user ID, password or token. It enables Logon when the required
    ''' boxes are non-blank, with the token required only for a connected target. It also clears the
    ''' stored result, so the next Logon click authenticates again. Unlike the Boolean overload, it
    ''' does not check that a clinic is selected.
    ''' </summary>
    Private Sub EnableLoginButton(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtUserID.TextChanged, txtPassword.TextChanged, txtToken.TextChanged


        Dim enable As Boolean = Not String.IsNullOrWhiteSpace(txtUserID.Text) AndAlso Not String.IsNullOrWhiteSpace(txtPassword.Text)

        Dim isConnected As Boolean = _connected 'default to the current
        If _connected Then
            isConnected = Not Me.chkConnect.Checked
        Else
            'not currently connected to remote host. get connection to be used from check of connect box.
            isConnected = Me.chkConnect.Checked
        End If

        If _toUseToken Then
            If isConnected Then
                enable = enable AndAlso Not String.IsNullOrWhiteSpace(txtToken.Text)
            End If
        End If
        btnLogon.Enabled = enable

        _authenticationAttempted = Nothing

    End Sub

    ''' <summary>
    ''' While the password panel is open, Logon depends only on both new-password boxes being
    ''' non-blank.
    ''' </summary>
    Private Sub EnableLoginButtonForNewPassword(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPassword.TextChanged, txtConfirmNewPassword.TextChanged
        btnLogon.Enabled = (Not String.IsNullOrWhiteSpace(txtNewPassword.Text) AndAlso Not String.IsNullOrWhiteSpace(txtConfirmNewPassword.Text))

    End Sub

    ''' <summary>
    ''' A checkbox change always re-evaluates, even when the credentials are unchanged, because
    ''' Authenticate treats chkConnect as a reason to switch hosts.
    ''' </summary>
    Private Sub OnUserIdPasswordEntered(ByVal sender As Object, ByVal e As EventArgs) Handles _
        chkConnect.CheckedChanged

        Me.Authenticate(sender)

    End Sub

    Private Sub OnUserIdPasswordEntered(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles _
       txtUserID.PreviewKeyDown, txtPassword.PreviewKeyDown, txtToken.PreviewKeyDown

        ' KeyData must equal Tab alone. Shift+Tab carries the Shift modifier, so it does not
        ' trigger authentication.
        If e.KeyData = Keys.Tab Then
            Me.Authenticate(sender)
        End If

    End Sub

    ''' <summary>
    ''' Logon is enabled whenever a clinic value is selected. When the form is not connected, the
    ''' presenter is asked about the selected clinic, and the checkbox is enabled unless this is a
    ''' repeat logon.
    ''' </summary>
    Private Sub OnLoginClinicChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClinicList.SelectedIndexChanged
        btnLogon.Enabled = Not cboClinicList.SelectedValue Is Nothing
        'chkConnect enabled logic moved from form to control
        If Not _connected AndAlso cboClinicList.SelectedItem IsNot Nothing Then
            If _presenter.GetStatusOnClinic(CType(cboClinicList.SelectedItem, cStaffClinics)) Then
                chkConnect.Enabled = Not _loginAgain
            Else
                chkConnect.Enabled = Not _loginAgain
            End If
        End If
    End Sub

#End Region

#End Region

#Region " Public Methods "
    Public Sub AdjustChangePasswordPanel() Implements ILoginView.AdjustChangePasswordPanel
        ' ResetLogin closes an open change-password panel; a closed one stays closed, since
        ' opening it would disable the user ID and password boxes with nothing to close it.
        If pnlChangePassword.Visible Then
            PullChangePasswordPanelUpDown()
        End If
    End Sub
    ''' <summary>
    ''' Opens the password panel when a change is allowed; otherwise it explains that the user
    ''' cannot reset it. Because the panel toggles, calling this while it is open closes it.
    ''' </summary>
    Public Sub AllowResetPassword() Implements ILoginView.AllowResetPassword
        If CanChangePassword() Then

            PullChangePasswordPanelUpDown()
        Else
            ShowMessage("Password is expired and cannot be reset by you. Please contact Help Desk.")
        End If
    End Sub

    Public Sub BindData() Implements ILoginView.BindData
        'databind the combo box.
        Dim datasource As cLoginDatasetEntity = _presenter.Data

        ' The clinic combo shows the "cStaffClinicsList" table of the presenter's data through
        ' bsLogin. Logon is enabled only when data exists and a clinic is selected.
        bsLogin.DataSource = datasource
        bsLogin.DataMember = "cStaffClinicsList"

        btnLogon.Enabled = Not datasource Is Nothing AndAlso Not cboClinicList.SelectedValue Is Nothing

        ' On a repeat logon, the clinic Guid saved in Tag by SetForLoginAgain selects the same
        ' clinic.
        If _loginAgain Then
            'preselect clinic
            cboClinicList.SelectedValue = cboClinicList.Tag
        Else
            'if not loginAgain then attempt to preselect previously logged in clinic 
            Dim lastClinicID = _presenter.GetLastClinicIDLoggedIn()


            ' The last clinic used is tried first. If no list item matches it, or there was none,
            ' the first clinic is selected when the list is not empty.
            If Not lastClinicID.Equals(Nothing) Then
                cboClinicList.SelectedValue = lastClinicID 'last logged on clinic.

                If cboClinicList.SelectedItem Is Nothing Then
                    If cboClinicList.Items.Count > 0 Then
                        cboClinicList.SelectedItem = cboClinicList.Items(0)
                    End If
                End If
            Else
                'no last logged in clinic, if there are any items in drop down box, select the first one.
                If cboClinicList.Items.Count > 0 Then
                    cboClinicList.SelectedItem = cboClinicList.Items(0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empties the three credential boxes and the remembered password and token. The remembered
    ''' user ID is kept.
    ''' </summary>
    Public Sub ClearFields() Implements ILoginView.ClearFields
        txtUserID.Text = String.Empty
        txtPassword.Text = String.Empty
        txtToken.Text = String.Empty
        _prevPassword = String.Empty
        _prevToken = String.Empty
    End Sub

    Public Sub EnableChangePasswordLink(ByVal enable As Boolean) Implements ILoginView.EnableChangePasswordLink

        ' The link is enabled only when the caller allows it and the rules in CanChangePassword
        ' also allow it.
        llbChangePassword.Enabled = CanChangePassword() AndAlso enable

    End Sub

    Public Sub EnableLoginButton(ByVal enable As Boolean) Implements ILoginView.EnableLoginButton
        ' Requires a selected clinic, and requires both new-password boxes to be filled while the
        ' password panel is open. Cancel is always re-enabled here, which undoes the disable in
        ' Authenticate(sender).
        Dim canLogOn As Boolean = enable AndAlso Not cboClinicList.SelectedValue Is Nothing
        If pnlChangePassword.Visible Then
            canLogOn = canLogOn AndAlso Not String.IsNullOrEmpty(txtNewPassword.Text) AndAlso Not String.IsNullOrEmpty(txtConfirmNewPassword.Text)
        End If
        btnLogon.Enabled = canLogOn
        btnCancel.Enabled = True
    End Sub

    Public Sub EnableRefreshLink(ByVal enable As Boolean) Implements ILoginView.EnableRefreshLink

    End Sub

    ''' <summary>
    ''' True only in connected mode with the checkbox checked, which is the state the checkbox
    ''' labels "Use Disconnected NDT Server".
    ''' </summary>
    Public Function IsConnectedNDT() As Boolean Implements ILoginView.IsConnectedNDT
        Dim returnValue As Boolean = False
        If _connected Then
            returnValue = chkConnect.Checked
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Fixes the user ID and clinic and blocks password change and the settings panel. The clinic
    ''' Guid goes into Tag so that BindData can select it once the list is bound.
    ''' </summary>
    Public Sub SetForLoginAgain(ByVal userId As String, ByVal clinicId As Guid) Implements ILoginView.SetForLoginAgain

        txtUserID.ReadOnly = True
        txtUserID.TabStop = False
        cboClinicList.ReadOnly = True
        cboClinicList.TabStop = False

        llbChangePassword.Enabled = False

        picAppSettings.Enabled = False

        txtUserID.Text = userId
        cboClinicList.Tag = clinicId
    End Sub

    ''' <summary>
    ''' Picks one of two layouts. Without the token row, the user ID, password and clinic rows sit
    ''' at y=84, 119 and 154. With the token row, they tighten to y=81, 107, 132 (token) and 158.
    ''' </summary>
    Private Sub SetLogonScreen(ByVal connected As Boolean)
        If Not _toUseToken OrElse Not connected Then
            lblToken.Visible = False
            txtToken.Visible = False
            UsernameLabel.Location = New System.Drawing.Point(144, 87)
            txtUserID.Location = New System.Drawing.Point(189, 84)
            PasswordLabel.Location = New System.Drawing.Point(133, 122)
            txtPassword.Location = New System.Drawing.Point(189, 119)
            llbChangePassword.Location = New System.Drawing.Point(354, 122)
            lblClinicList.Location = New System.Drawing.Point(137, 157)
            cboClinicList.Location = New System.Drawing.Point(189, 154)
        Else
            UsernameLabel.Location = New System.Drawing.Point(144, 84)
            txtUserID.Location = New System.Drawing.Point(189, 81)
            PasswordLabel.Location = New System.Drawing.Point(133, 110)
            txtPassword.Location = New System.Drawing.Point(189, 107)
            llbChangePassword.Location = New System.Drawing.Point(354, 110)
            lblToken.Location = New System.Drawing.Point(134, 135)
            txtToken.Location = New System.Drawing.Point(189, 132)
            lblClinicList.Location = New System.Drawing.Point(137, 161)
            cboClinicList.Location = New System.Drawing.Point(189, 158)
            lblToken.Visible = True
            txtToken.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the mode, labels the checkbox with the alternative connection, and locks it on a
    ''' repeat logon. The parameter is then reused for the target connection derived from the
    ''' checkbox. Example: if connectedMode is True and the box is checked, the presenter is told
    ''' False.
    ''' </summary>
    Public Sub SetMode(ByVal connectedMode As Boolean) Implements ILoginView.SetMode
        _connected = connectedMode

        If _connected Then
            chkConnect.Text = "Use Disconnected NDT Server"
            chkConnect.Enabled = Not (_loginAgain)
        Else
            chkConnect.Text = "Use Central Server via the Internet"
            chkConnect.Enabled = Not (_loginAgain)
        End If

        If _connected Then
            connectedMode = (Not chkConnect.Checked)
        Else
            connectedMode = chkConnect.Checked
        End If
        If _presenter IsNot Nothing Then _presenter.DetermineHost(connectedMode)
    End Sub

#End Region
    ''' <summary>
    ''' SSO shows messages in the central label because the status strip is not part of that layout.
    ''' All other messages go to the status strip.
    ''' </summary>
    Public Sub ShowMessage(ByVal message As String) Implements ILoginView.ShowMessage
        If _loginWithSSO Then
            lblMessage.Text = message
        Else
            tslStatus.Text = message
        End If
    End Sub

#Region " Application Settings "

    ''' <summary>
    ''' Adds every installed printer and selects the system default. The list is not cleared first,
    ''' so each call appends another copy.
    ''' </summary>
    Private Sub LoadPrinters()
        Dim myprintdocument As New Drawing.Printing.PrintDocument
        Dim DefaultPrinter As String = myprintdocument.PrinterSettings.PrinterName

        Try
            For Each sprinter As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                cboMICRPrinter.Items.Add(sprinter)
                If sprinter = DefaultPrinter Then
                    cboMICRPrinter.SelectedIndex = cboMICRPrinter.Items.IndexOf(sprinter)
                End If
            Next

        Catch ex As Exception
            ShowMessage("Error while reading printers")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the sync settings file from the parent of the startup folder, decrypts it, and splits
    ''' it on ";". The file needs at least six fields. Example: fields 2 and 3 as "12" and "345"
    ''' give agency 12 and clinic 345, and restore is enabled only when field 4 matches the AppName
    ''' setting (ignoring case) and the agency is above zero. Non-numeric ID fields make the
    ''' conversion throw.
    ''' </summary>
    Private Sub EnableRestoreButton()
        Dim enabled As Boolean = False
        Dim syncSettingsFilePath As String = System.IO.Directory.GetParent(Application.StartupPath).ToString() & "\" & System.Configuration.ConfigurationManager.AppSettings("SyncSettingsFile")
        If File.Exists(syncSettingsFilePath) Then
            Dim syncSettings As String = ReadAndDecryptFile(syncSettingsFilePath)
            Dim parsedGeneralInfo As String() = syncSettings.Split(";")
            If (parsedGeneralInfo.Length >= 6) Then
                _agencyId = Convert.ToInt16(parsedGeneralInfo(2).Trim())
                _clinicId = Convert.ToInt32(parsedGeneralInfo(3).Trim())
                _environment = parsedGeneralInfo(4)
                enabled = (System.Configuration.ConfigurationManager.AppSettings("AppName").Equals(_environment, StringComparison.CurrentCultureIgnoreCase) AndAlso _agencyId > 0)
            End If

        End If
        btnRestore.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Reads the whole file and decrypts it with CryptTool. Any failure is passed on to the caller.
    ''' The reader and the stream are closed in every case.
    ''' </summary>
    Private Function ReadAndDecryptFile(ByVal filepath As String) As String
        Dim readFile As FileStream = Nothing
        Dim readStream As StreamReader = Nothing
        Dim readDecryptedText As String = ""
        Dim cryptTool As CryptTool = New CryptTool()
        Try

            readFile = New FileStream(filepath, FileMode.Open)
            If Not readFile Is Nothing Then
                readStream = New StreamReader(readFile)

                Dim dataToRead As String = readStream.ReadToEnd()
                readDecryptedText = cryptTool.Decrypt(dataToRead)

            End If


        Catch ex As Exception

            Throw ex
        Finally
            If Not readStream Is Nothing Then
                readStream.Close()
            End If
            If Not readFile Is Nothing Then
                readFile.Close()
            End If

        End Try
        Return readDecryptedText
    End Function

    ''' <summary>
    ''' Binds the agency and clinic lists for the mode chosen by the radio buttons. bsClinics uses
    ''' bsAgencies with the member "Clinics", so the clinic list follows the selected agency.
    ''' Disconnected settings select the saved IDs, while connected settings select the 0 entries.
    ''' </summary>
    Private Sub BindLAandClinic()


        If Not _presenter Is Nothing Then
            If Not _presenter.ApplicationSettingsData Is Nothing Then
                Dim connectedMode As Boolean = rdoConnected.Checked

                Dim data = _presenter.GetStaffClinics(connectedMode)

                bsAgencies.DataSource = data
                bsClinics.DataSource = bsAgencies
                bsClinics.DataMember = "Clinics"


                cboLocalAgency.DataSource = bsAgencies
                cboClinic.DataSource = bsClinics

                If Not _presenter.ApplicationSettingsData.Connected Then
                    cboLocalAgency.SelectedValue = _presenter.ApplicationSettingsData.SynchFFLAId
                    cboClinic.SelectedValue = _presenter.ApplicationSettingsData.SynchFFClinicId
                Else
                    'set to default when connected
                    cboLocalAgency.SelectedValue = 0
                    cboClinic.SelectedValue = 0
                End If
                EnableClinicDropDown()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In disconnected mode the clinic list is enabled only when an agency other than 0 is selected
    ''' and that agency has more than one clinic. Example: an agency with a single clinic leaves it
    ''' disabled. In connected mode it is always enabled.
    ''' </summary>
    Private Sub EnableClinicDropDown()

        If rdoDisconnected.Checked Then
            Dim enabled As Boolean = False


            ' The agency combo's values must be Short for this DirectCast to succeed.
            If Not cboLocalAgency.SelectedValue Is Nothing AndAlso DirectCast(cboLocalAgency.SelectedValue, Short) <> 0 Then
                enabled = CType(cboLocalAgency.SelectedItem, cStaffLocalAgency).Clinics.Count > 1
            End If
            cboClinic.Enabled = enabled

        Else
            cboClinic.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Starts from the presenter's settings, or from new settings when there are none. The sync
    ''' agency and clinic are reset to 0 and Guid.Empty, then set only for a non-zero selection.
    ''' Timeout and connection count become 0 when their text does not parse. The sync config is
    ''' saved first, then the app settings, then the app config file.
    ''' </summary>
    Private Sub SaveApplicationSettings()

        Dim settings As cApplicationSettings = _presenter.ApplicationSettingsData
        If settings Is Nothing Then settings = New cApplicationSettings
        settings.MICRPrinter = cboMICRPrinter.Text
        settings.Connected = rdoConnected.Checked
        settings.DisconnectedServer = txtDisconnectedServer.Text
        settings.SynchFFLAId = 0S
        settings.SynchLA = Guid.Empty
        settings.SynchFFClinicId = 0
        settings.SynchClinic = Guid.Empty


        If Not cboLocalAgency.SelectedValue Is Nothing AndAlso DirectCast(cboLocalAgency.SelectedValue, Short) <> 0 Then
            settings.SynchFFLAId = DirectCast(cboLocalAgency.SelectedValue, Short)
            settings.SynchLA = CType(cboLocalAgency.SelectedItem, cStaffLocalAgency).ID
        End If


        If Not cboClinic.SelectedValue Is Nothing AndAlso DirectCast(cboClinic.SelectedValue, Integer) <> 0 Then
            settings.SynchFFClinicId = DirectCast(cboClinic.SelectedValue, Integer)
            settings.SynchClinic = CType(cboClinic.SelectedItem, cStaffClinics).Cln_ID
        End If


        settings.Key = txtAuthorizationKey.Text.Trim
        Dim timeOut As Integer = 0
        Integer.TryParse(txtTimeout.Text, timeOut)

        Dim noSynchRequests As Integer = 0
        Integer.TryParse(txtConnection.Text, noSynchRequests)

        _presenter.SaveSyncConfigFile(timeOut, noSynchRequests)
        _presenter.SaveAppSettings(settings)
        _presenter.SaveAppConfigFile(settings)

    End Sub

    Public Sub BindApplicationSettingsData() Implements ILoginView.BindApplicationSettingsData
        'bind the printer list.
        Dim _myprintdocument As New Drawing.Printing.PrintDocument
        Dim _defaultPrinter As String = _myprintdocument.PrinterSettings.PrinterName

        Try
            ' The printer list is rebuilt on every bind, and the default printer is selected as
            ' each entry is added.
            cboMICRPrinter.Items.Clear()
            For Each sprinter As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                cboMICRPrinter.Items.Add(sprinter)
                If (sprinter = _defaultPrinter) Then
                    cboMICRPrinter.SelectedIndex = cboMICRPrinter.Items.IndexOf(sprinter)
                End If
            Next

        Catch ex As Exception
            ShowMessage("Error while reading printers")
        End Try

        If Not _presenter.ApplicationSettingsData Is Nothing Then

            If Not _presenter.ApplicationSettingsData.MICRPrinter Is Nothing Then
                ' A saved printer overrides the default. IndexOf returns -1 when that printer is
                ' no longer installed, which leaves nothing selected.
                cboMICRPrinter.SelectedIndex = cboMICRPrinter.Items.IndexOf(_presenter.ApplicationSettingsData.MICRPrinter)
            End If


            ' Setting a radio button raises its CheckedChanged handler when the state changes,
            ' which rebinds the lists and resets the logon prompt.
            If _presenter.ApplicationSettingsData.Connected Then
                rdoConnected.Checked = True
            Else
                rdoDisconnected.Checked = True
            End If

            If Not _presenter.ApplicationSettingsData.Connected Then

                txtDisconnectedServer.Text = _presenter.ApplicationSettingsData.DisconnectedServer

            Else
                txtDisconnectedServer.Text = String.Empty

            End If

            Me.BindLAandClinic()
        End If

        'Bind Synchronization Data
        ''Read the values from SyncConfig 

        If Not _presenter.SyncConfig Is Nothing Then
            ' Missing sync keys leave their boxes empty, and SaveApplicationSettings then saves
            ' them as 0.
            If _presenter.SyncConfig.ContainsKey("DBBackupTimeout") Then

                txtTimeout.Text = _presenter.SyncConfig.Item("DBBackupTimeout").ToString()
            Else
                txtTimeout.Text = String.Empty
            End If

            If _presenter.SyncConfig.ContainsKey("maxconnection") Then

                txtConnection.Text = _presenter.SyncConfig.Item("maxconnection").ToString()
            Else
                txtConnection.Text = String.Empty
            End If
        End If
        Dim enabled As Boolean = False
        Dim syncSettingsFilePath As String = System.IO.Directory.GetParent(Application.StartupPath).ToString() & "\" & System.Configuration.ConfigurationManager.AppSettings("SyncSettingsFile")
        Dim databseBackupFile As String = System.Configuration.ConfigurationManager.AppSettings("DatabaseBackupFilePath") & System.Configuration.ConfigurationManager.AppSettings("DBBackupFile")
        ' The same rule as EnableRestoreButton, but the backup file named by
        ' "DatabaseBackupFilePath" and "DBBackupFile" must also exist. This call also refreshes
        ' the agency and clinic IDs that OnRestore uses.
        If System.IO.File.Exists(syncSettingsFilePath) AndAlso System.IO.File.Exists(databseBackupFile) Then
            Dim syncSettings As String = ReadAndDecryptFile(syncSettingsFilePath)
            Dim parsedGeneralInfo As String() = syncSettings.Split(";")
            If (parsedGeneralInfo.Length >= 6) Then
                _agencyId = Convert.ToInt16(parsedGeneralInfo(2).Trim())
                _clinicId = Convert.ToInt32(parsedGeneralInfo(3).Trim())
                _environment = parsedGeneralInfo(4)
                enabled = (System.Configuration.ConfigurationManager.AppSettings("AppName").Equals(_environment, StringComparison.CurrentCultureIgnoreCase) AndAlso _agencyId > 0)
            End If

        End If
        btnRestore.Enabled = enabled
        cboMICRPrinter.Focus()

    End Sub

    ''' <summary>
    ''' Closes the panel without saving. The size returns to 362 or 292 depending on the password
    ''' panel, and the connection mode is read again from the presenter, which undoes any mode
    ''' change made by the radio buttons.
    ''' </summary>
    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picExit.Click
        If pnlChangePassword.Visible Then
            Me.Size = New Drawing.Size(500, 362)
        Else
            Me.Size = New Drawing.Size(500, 292)
        End If


        Me.CenterToScreen()
        picAppSettings.Visible = True
        pnlApplicationSettings.Visible = False

        _connected = _presenter.GetCurrentConnectionMode()
        Dim isConnected As Boolean = _connected 'default to the current
        If _connected Then
            isConnected = Not Me.chkConnect.Checked
        Else
            'not currently connected to remote host. get connection to be used from check of connect box.
            isConnected = Me.chkConnect.Checked
        End If
        SetLogonScreen(isConnected)
        Me.SetMode(_connected)
        If Not _toUseToken OrElse Not isConnected Then
            ' The second argument True is passed on every reset triggered from the settings panel.
            ' The prompt asks for a token only when one is required.
            _presenter.ResetLogin("Ready", True)
        Else
            _presenter.ResetLogin("Enter User ID, Password and Token", True)
        End If
        txtUserID.Focus()
    End Sub

    ''' <summary>
    ''' Saves the panel and then resets the logon prompt. Unlike Exit, it keeps _connected as the
    ''' radio handlers left it through SetMode, instead of asking the presenter.
    ''' </summary>
    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSave.Click
        If pnlChangePassword.Visible Then
            Me.Size = New Drawing.Size(500, 362)
        Else
            Me.Size = New Drawing.Size(500, 292)
        End If
        Me.CenterToScreen()
        picAppSettings.Visible = True
        pnlApplicationSettings.Visible = False
        Me.SaveApplicationSettings()

        Dim isConnected As Boolean = _connected 'default to the current
        If _connected Then
            isConnected = Not Me.chkConnect.Checked
        Else
            'not currently connected to remote host. get connection to be used from check of connect box.
            isConnected = Me.chkConnect.Checked
        End If

        If Not _toUseToken OrElse Not isConnected Then
            _presenter.ResetLogin("Ready", True)
        Else
            _presenter.ResetLogin("Enter User ID, Password and Token", True)
        End If
        txtUserID.Focus()
    End Sub

    ''' <summary>
    ''' After confirmation, restores the local database from the configured backup file. The file
    ''' path is passed as a SQL parameter. The connection string comes from CryptTool using the
    ''' agency and clinic IDs from the last sync-file read. The mouse is locked during the restore
    ''' and unlocked in Finally, even when the restore fails.
    ''' </summary>
    Private Sub OnRestore(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click

        Dim backUpFilePath As String = System.Configuration.ConfigurationManager.AppSettings("DatabaseBackupFilePath") & System.Configuration.ConfigurationManager.AppSettings("DBBackupFile")
        Dim result As DialogResult = MessageBox.Show("Restoring the local database with old data may produce error during normal use of the application in clinics and/or during the next upload process" & vbCrLf & _
                                                     "Restore takes few minutes to complete depending on the volume of data" & vbCrLf & _
                                                     "Do you really want to restore the database?", _
                                                     "Local WIC DB Restore", MessageBoxButtons.YesNo)
        If result = Windows.Forms.DialogResult.Yes Then
            If System.IO.File.Exists(backUpFilePath) Then

                Dim restoreSql As String = "restore database WIC from disk=@backupFile with replace"

                Try
                    ShowMessage("Restoring Local WIC Database...")
                    _presenter.LockTheMouse()
                    Using sqlCon As New System.Data.SqlClient.SqlConnection()
                        Dim crypto As New CryptTool
                        sqlCon.ConnectionString = crypto.GetAutoGeneratedMasterConnectSting(_agencyId, _clinicId)
                        sqlCon.Open()
                        Dim timeOut As Integer = 180
                        ' The timeout defaults to 180 seconds. Blank text keeps 180, and text that
                        ' does not parse (where TryParse would leave 0) is set back to 180.
                        ' Example: "600" gives 600, and "abc" gives 180.
                        If Not String.IsNullOrWhiteSpace(txtTimeout.Text) AndAlso Not Integer.TryParse(txtTimeout.Text.Trim(), timeOut) Then
                            timeOut = 180
                        End If


                        Using sqlCmd As System.Data.SqlClient.SqlCommand = sqlCon.CreateCommand()
                            sqlCmd.Connection = sqlCon
                            sqlCmd.CommandText = restoreSql
                            sqlCmd.CommandType = CommandType.Text
                            sqlCmd.Parameters.AddWithValue("@backupFile", backUpFilePath)
                            sqlCmd.CommandTimeout = timeOut
                            sqlCmd.ExecuteNonQuery()

                        End Using
                        sqlCon.Close()
                        ShowMessage("Restore is done")

                    End Using
                Catch ex As System.Data.SqlClient.SqlException
                    ShowMessage(ex.Message)
                Catch ex As Exception
                    ShowMessage(ex.Message)
                Finally
                    _presenter.UnlockTheMouse()
                End Try

            Else
                ShowMessage("Local WIC DB file does not exist to backup")
            End If
        End If

    End Sub

    Private Sub OnLocalAgencySelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLocalAgency.SelectedValueChanged
        EnableClinicDropDown()
    End Sub

    ''' <summary>
    ''' With the connected radio chosen, a clinic's NDT computer name fills the server box. The
    ''' authorization key can be typed only when that name matches this machine after trimming and
    ''' lower-casing. The key is cleared on each change.
    ''' </summary>
    Private Sub OnClinicChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClinic.SelectedValueChanged
        If Not cboClinic.SelectedItem Is Nothing Then
            Dim selectedClinic As cStaffClinics = cboClinic.SelectedItem
            If rdoConnected.Checked Then

                If selectedClinic.FFClinicID <> 0 Then
                    If Not selectedClinic.NDTComputerNm Is Nothing Then
                        txtDisconnectedServer.Text = selectedClinic.NDTComputerNm
                        If selectedClinic.NDTComputerNm.Trim.ToLower.Equals(Environment.MachineName.ToLower()) Then
                            txtAuthorizationKey.Enabled = True
                        Else
                            txtAuthorizationKey.Enabled = False
                        End If
                        txtAuthorizationKey.Text = String.Empty
                    Else
                        txtDisconnectedServer.Text = String.Empty
                        txtAuthorizationKey.Text = String.Empty
                        txtAuthorizationKey.Enabled = False
                    End If
                Else
                    txtDisconnectedServer.Text = String.Empty
                    txtAuthorizationKey.Text = String.Empty
                    txtAuthorizationKey.Enabled = False
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Both radio buttons raise CheckedChanged on a switch, so this acts only for the one that
    ''' became checked. It remembers and clears the server name, enables the key only for a clinic
    ''' whose NDT computer is this machine, and rebinds the lists. It then sets connected mode, in
    ''' which a checked box means the target is not connected.
    ''' </summary>
    Private Sub OnConnectedChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoConnected.CheckedChanged
        If rdoConnected.Checked Then
            txtDisconnectedServer.Enabled = False
            _prevServerName = txtDisconnectedServer.Text.Trim
            txtDisconnectedServer.Text = String.Empty


            If Not cboLocalAgency.SelectedValue Is Nothing AndAlso DirectCast(cboLocalAgency.SelectedValue, Short) <> 0 AndAlso Not cboClinic.SelectedValue Is Nothing AndAlso DirectCast(cboClinic.SelectedValue, Integer) <> 0 Then
                Dim selectedClinic As cStaffClinics = cboClinic.SelectedItem
                If Not selectedClinic.NDTComputerNm Is Nothing AndAlso selectedClinic.NDTComputerNm.Equals(Environment.MachineName, StringComparison.CurrentCultureIgnoreCase) Then
                    txtAuthorizationKey.Enabled = True
                    txtDisconnectedServer.Text = selectedClinic.NDTComputerNm
                End If
            End If
            lblServerType.Text = "NDT Server"

            Me.BindLAandClinic()

            Dim isConnected As Boolean = Not chkConnect.Checked

            SetLogonScreen(isConnected)
            Me.SetMode(True)

            If Not _presenter Is Nothing Then

                If Not _toUseToken OrElse Not isConnected Then
                    _presenter.ResetLogin("Enter User ID and Password", True)
                Else
                    _presenter.ResetLogin("Enter User ID, Password and Token", True)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Puts back the server name remembered on the switch to connected, disables the key box, and
    ''' rebinds. In disconnected mode a checked box means the target is connected, so SetLogonScreen
    ''' receives the checkbox state directly.
    ''' </summary>
    Private Sub OnDisconnectedChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoDisconnected.CheckedChanged
        If rdoDisconnected.Checked Then
            txtAuthorizationKey.Enabled = False
            txtDisconnectedServer.Enabled = True
            txtDisconnectedServer.Text = _prevServerName
            lblServerType.Text = "Disconnected Server"
            Me.BindLAandClinic()

            Dim isConnected As Boolean = chkConnect.Checked

            SetLogonScreen(isConnected)
            Me.SetMode(False)
            If Not _presenter Is Nothing Then

                If Not _toUseToken OrElse Not isConnected Then
                    _presenter.ResetLogin("Enter User ID and Password", True)
                Else
                    _presenter.ResetLogin("Enter User ID, Password and Token", True)
                End If

            End If
        End If

    End Sub
#End Region
End Class
